Imports AtooNext.Sage50c

''' <summary>The jobs that read the open sample company.</summary>
Public Class ReadingJobsTests
    Inherits OnOpenCompany

    <Fact>
    Public Sub Liste_Article_fills_the_grid_and_the_details_of_ART0003_and_AR0001()
        Dim form As New Form_Articles
        ' Form_Articles fills itself from its own timer. Filled shows the form, pumps messages for
        ' three seconds, then returns the text of TextBox1.
        Dim text = Filled(form)
        Dim grid = Control(Of DataGridView)(form, "DataGridView1")
        ' The placeholder new row is skipped, and each row is rendered as its first cell, a space,
        ' then its second cell.
        Dim rows = grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) $"{r.Cells(0).Value} {r.Cells(1).Value}").ToList
        Assert.Equal({"AR0001 DISTRIBUTEUR CRYSTAL 450ML", "AR0002 RECHARGE SAVON 1L", "ART0003 KIT HYGIENE BUREAU", "ART0008 LOGICIEL SUIVI HYGIENE"}, rows)
        Dim bar = CType(Control(Of StatusStrip)(form, "StatusStrip1").Items("ToolStripProgressBar1"), ToolStripProgressBar)
        ' The progress bar ends at 4, one step for each of the four rows above.
        Assert.Equal(4, bar.Value)
        Assert.Contains("  Fournisseur = F0002 - Logiciels Démo", text)
        Assert.Contains("Stock Reél Article ART0003  pour le dépôt DEP0001 = 12", text)
        Assert.Contains("NmcGetFieldIdValStr(1) Composant = ART0008", text)
        ' Probes of fields or indexes that do not exist are written into the text as "N'existe
        ' pas" or "Existe pas !", and these lines check that.
        Assert.Contains("DepGetFieldIdValStr.Champ (0) = N'existe pas", text)
        Assert.Contains("Field 45 - kWgcFidArticlePhoto = Photo", text)
        Assert.Contains(" kWgcFidArticleDescLong  = Distributeur de savon Crystal 450 ml, livré par palette de 24.", text)
        Assert.Contains(" kWgcFidArticleStockRDepots(0,0)   = Dépôt", text)
        Assert.Contains(" kWgcFidArticleTblDepotArticle(2,3)   = 50", text)
        Assert.Contains(" kWgcFidArticleTblDepotArticle(2,4)   = Existe pas !", text)
        form.Close()
    End Sub

    <Fact>
    Public Sub Liste_Fournisseurs_shows_the_suppliers_and_probes_the_fields_of_ART0008()
        Dim form As New Form_Fournisseurs
        Dim text = Filled(form)
        Assert.Contains("  Fournisseur = F0001 - Hygiène Pro - 12345678900011", text)
        Assert.Contains("  Fournisseur = F0003 - Emballages Martin - 45678912300033", text)
        Assert.Contains("               PV HT = 89", text)
        Assert.Contains(" Champ 1 = ART0008", text)
        Assert.Contains(" Champ 5 = N'existe pas", text)
        ' The photo line ends straight after "= ", so ART0008 has an empty photo value.
        Assert.Contains(" kWgcFidArticlePhoto   = " & vbCrLf, text)
        form.Close()
    End Sub

    <Fact>
    Public Sub Liste_Commandes_ACHAT_prints_the_supplier_orders_only()
        ' Printed captures Debug.Print through a listener added to Trace.Listeners. Splitting on
        ' both line endings and dropping empty entries leaves exactly the printed records.
        Dim output = Printed(AddressOf ListerCommandeAchats)
        Assert.Equal({", CF0001, F0001", ", CF0002, F0002"}, output.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub Liste_Commandes_Ventes_reads_the_first_document_of_client_001_then_the_next()
        Dim output = Printed(AddressOf ListerCommandeVentes)
        ' Exactly three lines are expected: two header texts, then the next document read after
        ' the first one.
        Assert.Equal({"Client", "Livrée", " Document = BC0002, 99"}, output.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub Liste_Promo_and_Liste_Depots_print_each_record()
        ' The date in this line follows the fr-FR culture that CopyOfCompany sets for every test.
        Assert.Contains("PROMO2, Soldes logiciels, Non, 01/10/2027 00:00:00", Printed(AddressOf ListerPromos))
        Dim depots = Printed(AddressOf ListerDepots)
        Assert.Contains("DEP0001, Dépôt principal, DEP0001, Dépôt principal", depots)
        Assert.Contains("DEP0003, Entrepôt Nord, DEP0003, Entrepôt Nord", depots)
    End Sub

    <Fact>
    Public Sub Detail_Client_prints_the_field_lists_the_contacts_and_the_documents()
        Dim output = Printed(Sub() DetailClient("CL0001"))
        Assert.Contains("Field 78 - kWgcFidCliGrilleTarif = Grille tarifaire", output)
        Assert.Contains("12 - kWgcFidCtcOrdre", output)
        Assert.Contains("Nom = MARTIN Claire", output)
        Assert.Contains("Portable = 06 00 00 00 04", output)
        Assert.Contains("001 - BC0001", output)
        Assert.Contains("CL0001 - BC0003", output)
        ' For a code that does not exist, the field list is still printed, but no contact lines
        ' appear.
        Dim unknown = Printed(Sub() DetailClient("XX9999"))
        Assert.Contains("Field 1 - kWgcFidCliCode = Code", unknown)
        Assert.DoesNotContain("Fonction = ", unknown)
    End Sub

    <Fact>
    Public Sub Afficher_shows_the_picture_of_the_article_typed()
        ' A fresh Form1 is shown so that Button14 can respond to PerformClick.
        Dim main As New Form1
        main.Show()
        Dim box = Control(Of PictureBox)(main, "PictureBox1")
        ' Types the article code, clicks Button14, and returns any message box texts.
        Dim show = Function(code As String)
                       Control(Of TextBox)(main, "TextBoxCodeArticle").Text = code
                       Return Answered(Sub() Control(Of Button)(main, "Button14").PerformClick())
                   End Function
        ' The company was opened directly rather than through Ouvrir, so GroupBox2 is enabled here
        ' by hand, as Ouvrir would do.
        Control(Of GroupBox)(main, "GroupBox2").Enabled = Application.Instance.IsOpen
        Assert.Empty(show("AR0001"))
        Assert.Equal(New Drawing.Size(48, 48), box.Image.Size)
        show("ART0008")
        Assert.Null(box.Image)
        show("AR0001")
        ' AR0001 is shown before each of these checks, so the assertions prove that a missing
        ' picture, an unknown code or an empty code clears the earlier image.
        show("INCONNU")
        Assert.Null(box.Image)
        show("AR0001")
        Assert.Equal({"Vous devez spécifier un code article !"}, show(""))
        Assert.Null(box.Image)
        main.Close()
    End Sub
End Class
