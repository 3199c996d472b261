''' <summary>
''' Shows the main form modally and repairs text whose UTF-8 bytes were read as single-byte
''' characters, by turning each character back into its byte and decoding the bytes as UTF-8.
''' </summary>
Module Module_Main

    Sub Main()
        Application.EnableVisualStyles()
        Dim oFormulaire As Form = New Form1()
        oFormulaire.ShowDialog()
    End Sub

    Public Function DecodeUTF8(strUTFString As String) As String
        Dim bytUTF() As Byte = StringToByteArray(strUTFString)
        Dim chrUTF As Char()
        Dim j As Object
        Dim sZwi As String = ""

        chrUTF = Text.Encoding.UTF8.GetChars(bytUTF)

        For j = 0 To UBound(chrUTF)
            sZwi = sZwi & chrUTF(j)
        Next
        DecodeUTF8 = sZwi

    End Function

    Private Function StringToByteArray(ByVal strString As String) As Byte()

        ' For an empty string the upper bound is -1, so the array is empty and DecodeUTF8 returns
        ' "".
        Dim bytReturn(Len(strString) - 1) As Byte
        Dim i As Object
        For i = 0 To UBound(bytReturn)
            bytReturn(i) = Asc(Mid(strString, i + 1, 1))
        Next i
        Return bytReturn
    End Function
End Module
