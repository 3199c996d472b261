' Replacement for the wrapper library AtooNext.Sage50c, which can't be had here. It opens a company of
' the host application (the stand-in in sggComLib.vb and WGestCom.vb), lists the company files, hands
' out the host's engines and prices an article for a client through an order line, as the host does.
Imports sggComLib

Namespace AtooNext.Sage50c

    Namespace Classes

        Public Class Database
            Public Property Path As String
        End Class

        Public Class CustomerProductPrice
            Public Property PrixUnitaireHT As Double
            Public Property TauxRemise As Double
        End Class

    End Namespace

    Public Class Application
        Public Shared ReadOnly Property Instance As New Application

        ''' <summary>Why the last OpenFile or TestDatabase failed.</summary>
        Public Property ErrorMessage As String = ""
        Public ReadOnly Property CielApp As New HostApplication

        Public ReadOnly Property CielSoc As Societe
            Get
                Return Societe.Current
            End Get
        End Property

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return Societe.Current IsNot Nothing
            End Get
        End Property

        ''' <summary>The company files with extension ext in the Data folder beside the program.</summary>
        Public Function getDatabases(ext As String) As List(Of Classes.Database)
            Dim folder = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data")
            If Not IO.Directory.Exists(folder) Then Return New List(Of Classes.Database)
            Return IO.Directory.GetFiles(folder, "*." & ext).OrderBy(Function(f) f).Select(Function(f) New Classes.Database With {.Path = f}).ToList
        End Function

        ''' <summary>Opens the company in place of the one open; exclusive is left to the host, which
        ''' serves one user here.</summary>
        Public Function OpenFile(path As String, user As String, password As String, exclusive As Boolean) As Boolean
            CloseDatabase()
            Societe.Current = Opened(path, user, password)
            Return IsOpen
        End Function

        ''' <summary>Checks that the company opens for this user and password, without keeping it.</summary>
        Public Function TestDatabase(path As String, user As String, password As String) As Boolean
            Return Opened(path, user, password) IsNot Nothing
        End Function

        ''' <summary>The company, or Nothing with the reason in ErrorMessage.</summary>
        Private Function Opened(path As String, user As String, password As String) As Societe
            Try
                Return Societe.Open(path, user, password)
            Catch ex As Exception
                ErrorMessage = ex.Message
                Return Nothing
            End Try
        End Function

        Public Sub CloseDatabase()
            Societe.Current = Nothing
        End Sub

        Public Function CreateWgcEngClient() As WGestCom.WgcEngClient
            Return New WGestCom.WgcEngClient
        End Function

        Public Function CreateWgcEngPieceCli() As WGestCom.WgcEngPieceCli
            Return New WGestCom.WgcEngPieceCli
        End Function

        Public Function CreateWgcEngLineCli() As WGestCom.WgcEngLineCli
            Return New WGestCom.WgcEngLineCli
        End Function

        Public Function CreateWgcEngRegCli() As WGestCom.WgcEngRegCli
            Return New WGestCom.WgcEngRegCli
        End Function

        Public Function CreateWgcEngArticle() As WGestCom.WgcEngArticle
            Return New WGestCom.WgcEngArticle
        End Function

        Public Function CreateCtaEngCompte() As WGestCom.CtaEngCompte
            Return New WGestCom.CtaEngCompte
        End Function

        ''' <summary>Creates the account in the open company's chart of accounts.</summary>
        Public Function CreateCustomerAccountingNumber(number As String, label As String) As Boolean
            Dim account = CreateCtaEngCompte()
            account.Create()
            account.Code = number
            account.SetFieldIdValStr(2, label)
            Return account.Save(CielApp.CreateVerif())
        End Function

        ''' <summary>The price and discount rate that the host gives an order line of this client for
        ''' this article and quantity.</summary>
        Public Function getCustomerProductPrice(client As String, article As String, quantity As Double) As Classes.CustomerProductPrice
            Dim piece = CreateWgcEngPieceCli()
            piece.Create(WGestCom.eWgcType.kWgcTypeCde)
            piece.Client = client
            Dim line = CreateWgcEngLineCli()
            line.Article = article
            line.Quantite = quantity
            piece.AddLine(line)
            piece.LoadLine(1, line)
            Return New Classes.CustomerProductPrice With {.PrixUnitaireHT = line.PUHT, .TauxRemise = line.TauxRemise}
        End Function
    End Class

End Namespace
