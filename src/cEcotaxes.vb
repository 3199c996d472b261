''' <summary>
''' The eco-taxes of the company, kept by code so that Form_Articles can look an amount up. Montant
''' gives the amount as text with two decimals and a point, like the "0.00" of a blank code, and
''' "0.00" for a code it does not hold.
''' </summary>
Public Class cEcotaxes
    Private ReadOnly Montants As New Dictionary(Of String, Double)

    Public Sub Add(Code As String, Famille As String, Libelle As String, Montant As Double)
        Montants(Code) = Montant
    End Sub

    Public Function Montant(Code As String) As String
        Dim Valeur As Double = 0
        Montants.TryGetValue(Code, Valeur)
        Return Valeur.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
