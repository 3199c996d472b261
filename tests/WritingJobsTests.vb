Imports AtooNext.Sage50c

''' <summary>The jobs that write into the open sample company, each
''' checked by opening the company file again.</summary>
Public Class WritingJobsTests
    Inherits OnOpenCompany

    ''' <summary>
    ''' Reads any field of an engine as a string, through late binding on Object. This lets the same
    ''' helper serve orders, lines, articles, clients and payments; the text stays "" if the call
    ''' sets nothing.
    ''' </summary>
    Private Shared Function Field(engine As Object, id As Integer) As String
        Dim text As String = ""
        engine.GetFieldIdValStr(id, text)
        Return text
    End Function

    <Fact>
    Public Sub Creer_Commande_creates_CLI0013_once_and_saves_an_order_for_0002406_each_time()
        ' PrintedSilently asserts that no message box appeared and returns the Debug.Print output
        ' of the first run.
        Dim output = PrintedSilently(AddressOf CreerPieceClient)
        Assert.Contains("RG0002, 1, Virement, VIR", output)
        Assert.Contains("Field 2 - Spare User 2 = Champ perso 2 ", output)
        Assert.DoesNotContain("Spare User 3", output)
        ' The second run must also show no message. It adds another order, so both BC0004 and
        ' BC0005 exist afterwards, while CLI0013 is created only once.
        Assert.Empty(Answered(AddressOf CreerPieceClient))
        ' Reopening reads the company back from disk, so the following checks see saved data and
        ' not objects held in memory.
        Reopen(Path)
        Dim client = Application.Instance.CreateWgcEngClient
        Assert.True(client.Load("CLI0013"))
        Assert.Equal("Client CLI00013", client.Name)
        Assert.Equal(1, client.CtcNb)
        Assert.Equal(4, Application.Instance.CielSoc.OpenTable(97003).NbN)
        Dim order = Application.Instance.CreateWgcEngPieceCli
        Assert.True(order.Load("BC0004"))
        ' order keeps BC0005, the last one loaded, and every check below reads that second order.
        Assert.True(order.Load("BC0005"))
        Assert.Equal("0002406", order.Client)
        Assert.Equal("RE0138", Field(order, 53))
        Assert.Equal("Champ Perso 1", Field(order, 201))
        Dim line = Application.Instance.CreateWgcEngLineCli
        order.LoadLine(1, line)
        Assert.Equal(("", "Un commentaire"), (line.Article, line.Description))
        order.LoadLine(2, line)
        Assert.Equal(("AR0001", 2.0, 75.0, 5.0, "7,5"), (line.Article, line.Quantite, line.PUHT, line.TauxRemise, Field(line, 20)))
        Assert.Equal("142,5", Field(order, 36))
    End Sub

    <Fact>
    Public Sub Creer_Article_creates_ATSC_GC_2P_then_updates_it()
        Dim output = PrintedSilently(AddressOf CreerArticle)
        Assert.Contains("Accessoires - AT01", output)
        Assert.Contains("Code article par defaut : AR0005", output)
        Reopen(Path)
        Dim article = Application.Instance.CreateWgcEngArticle
        Assert.True(article.Load("ATSC-GC-2P"))
        Assert.Equal(("DemoLink GesCom Pro 2P", 40.23, 189.0, 226.04), (article.Libelle, article.PAHT, article.PVHT, article.PVTTC))
        Assert.Equal(("19,6", "99", "Description longue en Espagnol"), (Field(article, 35), Field(article, 39), Field(article, 130)))
        Assert.Empty(Answered(AddressOf CreerArticle))
        Reopen(Path)
        article = Application.Instance.CreateWgcEngArticle
        article.Load("ATSC-GC-2P")
        ' After the update, field 39 reads "9" instead of "99" and field 4 holds the long
        ' description, while PVHT stays at 189.
        Assert.Equal(("9", "Description longue du logiciel DemoLink GesCom monoposte", 189.0), (Field(article, 39), Field(article, 4), article.PVHT))
        Assert.Equal(5, Application.Instance.CielSoc.OpenTable(97002).NbN)
    End Sub

    <Fact>
    Public Sub Creer_Client_creates_account_411011_and_DEMOSOFT_which_Creer_Prospect_then_leaves()
        ' Run in this order, CreerProspect leaves the client that CreerClient made as it was.
        ' Field 128 stays "0" and field 46 keeps account 411011, unlike the prospect-only test
        ' below.
        Assert.Empty(Answered(AddressOf CreerClient))
        Assert.Empty(Answered(AddressOf CreerProspect))
        Reopen(Path)
        Assert.True(Application.Instance.CreateCtaEngCompte.Exist("411011"))
        Dim client = Application.Instance.CreateWgcEngClient
        Assert.True(client.Load("DEMOSOFT"))
        Assert.Equal(("0", "411011", "contact@demosoft.example"), (Field(client, 128), Field(client, 46), Field(client, 54)))
        ' Loads the first contact, then reads its field 3 through the ByRef argument.
        client.CtcLoad(1)
        Dim contact As String = ""
        client.CtcGetFieldIdValStr(3, contact)
        Assert.Equal("Directeur Technique", contact)
    End Sub

    <Fact>
    Public Sub Creer_Prospect_creates_DEMOSOFT_as_a_prospect_without_an_account()
        Assert.Empty(Answered(AddressOf CreerProspect))
        Reopen(Path)
        Dim client = Application.Instance.CreateWgcEngClient
        Assert.True(client.Load("DEMOSOFT"))
        Assert.Equal(("1", "41101100"), (Field(client, 128), Field(client, 46)))
        Assert.False(Application.Instance.CreateCtaEngCompte.Exist("411011"))
    End Sub

    <Fact>
    Public Sub Creer_Reglements_saves_the_cheque_only_once_CLI0013_exists()
        Assert.Empty(Answered(AddressOf CreerReglements))
        ' Before CLI0013 exists, the first run shows nothing and the table still counts 2 records,
        ' so no payment is saved.
        Assert.Equal(2, Application.Instance.CielSoc.OpenTable(97012).NbN)
        ' This creates CLI0013; its message texts are not checked.
        Answered(AddressOf CreerPieceClient)
        ' Now that CLI0013 exists, the second run saves the cheque as RG0003.
        Assert.Empty(Answered(AddressOf CreerReglements))
        Reopen(Path)
        Dim payment = Application.Instance.CreateWgcEngRegCli
        Assert.True(payment.Load("RG0003"))
        Assert.Equal(("CLI0013", 221.45, "CHQ", "CD0007"), (payment.Tiers, payment.Montant, payment.ModePayment, Field(payment, 50)))
    End Sub

    <Fact>
    Public Sub Test_shows_the_price_of_AR0001_for_CLI0013_at_quantities_1_and_5()
        ' Creates CLI0013 first, because the Test button prices AR0001 for that client.
        Answered(AddressOf CreerPieceClient)
        Dim main As New Form1
        main.Show()
        ' Enabled by hand because the company was opened directly and not through Ouvrir.
        Control(Of GroupBox)(main, "GroupBox1").Enabled = Application.Instance.IsOpen
        ' Both quantities, 1 and 5, are expected to give 75 € with a 0% discount.
        Assert.Equal({"Prix de vente Client = 'CLI0013', (Article = 'AR0001', Qté = 1) = 75 €, remise 0%",
                      "Prix de vente Client = 'CLI0013', (Article = 'AR0001', Qté = 5) = 75 €, remise 0%"},
                     Answered(Sub() Control(Of Button)(main, "ButtonTest").PerformClick()))
        main.Close()
    End Sub
End Class
