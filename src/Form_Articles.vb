''' <summary>
''' Lists data from the Sage 50c commercial tables into a text log and a grid, probing articles,
''' depots and reference tables. Loading the form creates the eco-tax collection and starts a timer,
''' and the first tick runs FillDatagridView, so the heavy reading happens after the form has shown.
''' FillDatagridView does nothing unless the Sage 50c application instance reports itself open.
''' Otherwise it lists suppliers, details one fixed article, dumps the article table's field
''' metadata and stock cells, then adds one grid row per article while advancing the progress bar.
''' The listing helpers fetch a table and loop with For Each, reading fields from the table object
''' itself rather than from the loop variable. All text output goes through AddText into TextBox1.
''' </summary>
Public Class Form_Articles
    ''' <summary>
    ''' Created in Form_Articles_Load. It stays Nothing until then, so DetailEcoTaxes and
    ''' MontantEcoTaxe must not run before the form has loaded.
    ''' </summary>
    Dim EcoTaxes As cEcotaxes
    Private Sub Form_Articles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EcoTaxes = New cEcotaxes
        ' Defers the data fill to the first timer tick instead of doing it inside the Load
        ' handler.
        TimerStart.Enabled = True
    End Sub
    Private Sub TimerStart_Tick(sender As Object, e As EventArgs) Handles TimerStart.Tick
        ' Disabled before filling so the tick handler runs the fill only once, even though the
        ' fill can take long and calls DoEvents.
        TimerStart.Enabled = False
        FillDatagridView()
    End Sub
    Private Sub DetailEcoTaxes()
        Dim ecotaxe As WGestCom.WgcTableEcoTaxes
        ecotaxe = CielGetTableEcoTaxes()
        ' The loop variable is never used; each pass adds the code, family, label and amount that
        ' the ecotaxe object currently exposes.
        For Each itm As Integer In ecotaxe
            EcoTaxes.Add(ecotaxe.fldCode, ecotaxe.fldFamille, ecotaxe.fldLibelle, ecotaxe.fldMontant)
        Next
    End Sub
    Private Sub Marques()
        Dim m As WGestCom.WgcTableMarque
        m = CielGetTableMarque()
        ' An empty line separates this block from earlier output in the text box; the other
        ' listing helpers do the same.
        AddText("")
        For Each itm As Integer In m
            AddText("             Marque = " & m.fldMarque & " - " & m.fldID.ToString)
        Next

    End Sub
    Private Sub ModeDePaiement()
    End Sub
    Private Sub Depots()
        Dim depot As WGestCom.WgcTableDepot
        depot = CielGetTableDepots()
        AddText("")
        For Each itm As Integer In depot
            AddText("              Dépot = " & depot.fldCode & " - " & depot.fldLibelle)
        Next
    End Sub
    Private Sub TarifDirect()
        Dim tarifD As WGestCom.WgcTableTarifDirect
        tarifD = CielGetTableTarifDirect()
        AddText("")
        For Each itm As Integer In tarifD
            AddText(" Tarif direct = " & tarifD.fldID & " - " & tarifD.fldTarif)
        Next
    End Sub
    Private Sub TarifFam()
        Dim tarifF As WGestCom.WgcTableTarifFam
        tarifF = CielGetTableTarifFam()
        AddText("")
        ' NbN is printed once as a header before the per-row lines.
        AddText(" Tarif Fam = " & tarifF.NbN)

        For Each itm As Integer In tarifF
            AddText(" Tarif Fam = " & tarifF.fldFamArt & " - " & tarifF.fldLibelle)
        Next
    End Sub
    Private Sub Tarifs()
        Dim tarifs As WGestCom.WgcTableTpf
        tarifs = CielGetTableTpf()
        Debug.Print(tarifs.TableName)
        Debug.Print(tarifs.TableTitle)
        AddText("")
        AddText(" Tarifs Nb= " & tarifs.NbN)

        For Each item As Integer In tarifs
            AddText(" Tarifs = " & tarifs.fldCode & " - " & tarifs.fldTaux)
        Next
    End Sub
    Private Sub Regions()

        Dim cty As WGestCom.CamTableCty

        cty = CielGetTablePays()
        For Each item As Integer In cty
            AddText(" Pays = " & cty.fldName & " - " & cty.fldCcyName)
        Next
    End Sub
    Private Sub FamilleArticle()

        Dim fam As WGestCom.WgcTableFamArt

        fam = CielGetTableFamille()
        Debug.Print(fam.TableName)
        Debug.Print(fam.TableTitle)
        AddText("")
        AddText(" Famille Nb= " & fam.NbN)

        For Each item As Integer In fam
            AddText(" Famille = " & fam.fldCode & " - " & fam.fldLibelle)
        Next

    End Sub
    Private Sub CategorieArticles()
        Dim c As WGestCom.WgcTableCategArticle

        c = CielGetTableCategorieArticle()
        AddText("")
        Dim it As Integer
        ' Chr(34) supplies the double quotes inside the XML declaration, which gives <?xml
        ' version="1.0" encoding="UTF-8"?>.
        Dim largeXML As String = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>"
        largeXML = largeXML & "<categories>"
        For Each it In c
            AddText("  Catégorie Article = " & c.fldCategArt & " - " & c.fldID.ToString)
            ' Every category is written to the text box, but only rows whose fldID is non-zero get
            ' a <categorie> element. A row with fldID 0 appears in the log but not in the XML.
            If c.fldID <> 0 Then
                largeXML = largeXML & "<categorie>"
                largeXML = largeXML & "<fldCategArt>" & c.fldCategArt & "</fldCategArt>"
                largeXML = largeXML & "<fldID>" & c.fldID.ToString & "</fldID>"
                largeXML = largeXML & "</categorie>"
            End If
        Next
        largeXML = largeXML & "</categories>"
    End Sub
    Private Sub Fournisseur()

        Dim ft As sggComLib.Table
        ft = CielGetTableFournisseur()
        ' If no supplier table is returned, nothing at all is written, not even the blank
        ' separator line.
        If ft Is Nothing Then Exit Sub
        AddText("")
        AddText(" Fournisseur Nb= " & ft.NbN)

        For Each item As Integer In ft
            ' Columns 1 and 2 of the current supplier row are shown, joined by " - ".
            AddText("  Fournisseur = " & ft.GetVal(1) + " - " + ft.GetVal(2))
        Next
    End Sub

    Private Sub FillDatagridView()
        Dim str As String = ""
        Dim str2 As String = vbTab
        ' When the application is not open, the grid, the progress bar and the text box are all
        ' left untouched.
        If AtooNext.Sage50c.Application.Instance().IsOpen Then
            Fournisseur()
            Dim row = 0
            Dim t As sggComLib.Table
            t = CielGetTableArticle()
            Cursor.Current = Cursors.WaitCursor
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Step = 1
            ' Maximum equals the article count and each grid row increments by 1, so the bar is
            ' full when the last row is added.
            ToolStripProgressBar1.Maximum = t.NbN
            ' Both calls use fixed article and depot codes, so their output is the same whatever
            ' the table contains.
            DetailArticle("ART0003")
            StockReelArticle("ART0003", "DEP0001")

            Dim fabr As Integer
            fabr = 2
            Dim toto As Integer
            Dim titi As Double
            toto = 0
            titi = 0.0
            Dim table As sggComLib.Table
            Dim colonne As Integer = 0
            ' A second article table object is used for the field dump and the code lookup, while
            ' t is kept for the grid loop below.
            table = CielGetTableArticle()
            For Each item As sggComLib.IFieldInfo In table.Fields
                AddText($"Field {item.Id} - {item.Name} = {item.Title} ")
            Next

            ' AR0001, colomne 4 : kWgcFidArticleDescLong =4
            table.SetVal(sggComLib.eSearchFieldId.kWgcFidArticleCode, "AR0001")
            ' Read loads the record matching the code set by SetVal just before; the stock fields
            ' below are taken from that record.
            table.Read()
            AddText($" kWgcFidArticleDescLong  = { table.GetValRtf(sggComLib.eWgcArticle.kWgcFidArticleDescLong).ToString}")
            AddText($" kWgcFidArticleStockRDepots()   = {table.GetVal(sggComLib.eWgcArticle.kWgcFidArticleStockRDepots).ToString }")
            AddText($" kWgcFidArticleStockTDepots()   = {table.GetVal(sggComLib.eWgcArticle.kWgcFidArticleStockTDepots).ToString }")
            AddText($" kWgcFidArticleStockRDepots(0,0)   = {table.GetValLC(sggComLib.eWgcArticle.kWgcFidArticleStockRDepots, 0, 0).ToString }")
            AddText($" kWgcFidArticleStockTDepots(0,0)   = {table.GetValLC(sggComLib.eWgcArticle.kWgcFidArticleStockTDepots, 0, 0).ToString }")
            AddText($" kWgcFidArticleStockDispoD   = {table.GetVal(sggComLib.eWgcArticle.kWgcFidArticleStockDispoD).ToString}")

            ' With fabr = 2, indices 1 and 2 are each probed at columns 0 to 20, 42 reads in all.
            ' A failing read is logged as "Existe pas !" and the loop carries on.
            If fabr > 0 Then
                For indice = 1 To fabr
                    For i = 0 To 20
                        Try
                            str = table.GetValLC(sggComLib.eWgcArticle.kWgcFidArticleTblDepotArticle, indice, i).ToString
                            AddText($" kWgcFidArticleTblDepotArticle({indice},{i})   = {str}")
                        Catch ex As Exception
                            AddText($" kWgcFidArticleTblDepotArticle({indice},{i})   = Existe pas !")
                        End Try
                    Next
                Next
            End If

            ' Rows from any earlier fill are removed, so the grid holds only the current article
            ' rows.
            DataGridView1.Rows.Clear()
            For Each row In t
                ' Each article contributes its columns 1 and 2 as the two cells of the new row.
                DataGridView1.Rows.Add(t.GetVal(1), t.GetVal(2))

                AddText("")
                ToolStripProgressBar1.Increment(1)
                ' Lets the form process pending messages so the progress bar repaints while the
                ' loop runs.
                Application.DoEvents()
            Next
            Cursor.Current = Cursors.Default
            t = Nothing
        End If
    End Sub
    Private Sub StockReelArticle(CodeArticle As String, CodeDepot As String)
        ' An empty or all-whitespace code returns without output; a Nothing code throws on Trim.
        If CodeArticle.Trim = "" Then Exit Sub
        Dim myArticle As WGestCom.WgcEngArticle
        myArticle = AtooNext.Sage50c.Application.Instance().CreateWgcEngArticle()
        Dim rep As String
        ' rep starts as 255 spaces and is passed to each DepGetFieldIdValStr call, which is then
        ' expected to leave the field text in it.
        rep = Space(255)
        If myArticle.Exist(CodeArticle) Then
            If myArticle.Load(CodeArticle) Then
                ' Every depot of the article is visited; DepLoad selects the depot before its
                ' fields are read.
                For item = 1 To myArticle.DepNb
                    myArticle.DepLoad(item)
                    myArticle.DepGetFieldIdValStr(1, rep, 0, 0)
                    ' A line is written for each depot whose field 1 equals CodeDepot exactly; if
                    ' none matches, nothing is written.
                    If rep = CodeDepot Then
                        Dim stock As Double
                        stock = 0.0
                        myArticle.DepGetFieldIdValStr(3, rep, 0, 0)
                        ' A non-numeric field 3 leaves stock at 0.0. A numeric string is converted
                        ' implicitly when assigned to the Double.
                        If IsNumeric(rep) Then
                            stock = rep
                        End If
                        AddText($"Stock Reél Article {CodeArticle}  pour le dépôt {CodeDepot} = {stock}")
                    End If
                Next
            End If
        End If
    End Sub
    Private Sub DetailArticle(CodeArticle As String)
        If CodeArticle.Trim = "" Then Exit Sub
        Dim myArticle As WGestCom.WgcEngArticle
        myArticle = AtooNext.Sage50c.Application.Instance().CreateWgcEngArticle()
        Dim rep As String
        rep = Space(255)
        If myArticle.Exist(CodeArticle) Then
            Dim table As sggComLib.Table
            table = CielGetTableArticle()
            Dim tablelocal As sggComLib.Table
            ' The local table obtained with index 65 is used only to print its field ids, names
            ' and titles.
            tablelocal = table.InitLocTable(65)
            table.GetLocTable(65, tablelocal)
            Dim champ As String
            champ = ""
            For Each item As sggComLib.IFieldInfo In tablelocal.Fields
                AddText($"{item.Id}, {item.Name} {item.Title}")
            Next
            If myArticle.Load(CodeArticle) Then
                AddText("         Désignation = " & myArticle.Description.ToString)
                AddText("         Désignation = " & myArticle.ToString)
                AddText("               PA HT = " & myArticle.PAHT.ToString)
                AddText("               PV HT = " & myArticle.PVHT.ToString)
                AddText("              PV TTC = " & myArticle.PVTTC.ToString)
                AddText("            Nb Depot = " & myArticle.DepNb.ToString)
                AddText("      Nb Nomeclature = " & myArticle.NmcNb.ToString)
                ' Field 38 of the loaded article is shown as the stock-tracking value.
                myArticle.GetFieldIdValStr(38, rep, 0, 0)
                AddText("         Suivi Stock = " & rep)
                ' Nomenclature lines run from 1 to NmcNb; with NmcNb = 0 the loop body never runs.
                For item = 1 To myArticle.NmcNb
                    myArticle.NmcLoad(item)
                    myArticle.NmcGetFieldIdValStr(1, rep, 0, 0)
                    AddText("NmcGetFieldIdValStr(1) Composant = " & rep)
                    myArticle.NmcGetFieldIdValStr(2, rep, 0, 0)
                    AddText("NmcGetFieldIdValStr(2) DescShort = " & rep)
                    myArticle.NmcGetFieldIdValStr(3, rep, 0, 0)
                    AddText("NmcGetFieldIdValStr(3) Qte = " & rep)
                    AddText("")
                Next
                For item = 1 To myArticle.DepNb
                    myArticle.DepLoad(item)
                    myArticle.DepGetFieldIdValStr(1, rep, 0, 0)
                    AddText("DepGetFieldIdValStr(1) Code Depot = " & rep)
                    myArticle.DepGetFieldIdValStr(2, rep, 0, 0)
                    AddText("DepGetFieldIdValStr(2) Nom Depot = " & rep)
                    myArticle.DepGetFieldIdValStr(3, rep, 0, 0)
                    AddText("DepGetFieldIdValStr(3) Stock Réel = " & rep)
                    myArticle.DepGetFieldIdValStr(4, rep, 0, 0)
                    AddText("DepGetFieldIdValStr(4) Quantité commandé client = " & rep)
                    myArticle.DepGetFieldIdValStr(5, rep, 0, 0)
                    AddText("DepGetFieldIdValStr(5) Quantité commandé fournisseur = " & rep)
                    myArticle.DepGetFieldIdValStr(6, rep, 0, 0)
                    AddText("DepGetFieldIdValStr(6) Stock mini = " & rep)
                    myArticle.DepGetFieldIdValStr(7, rep, 0, 0)
                    AddText("DepGetFieldIdValStr(7) Stock maxi = " & rep)
                    myArticle.DepGetFieldIdValStr(8, rep, 0, 0)
                    AddText("DepGetFieldIdValStr(8) Stock théorique = " & rep)
                    myArticle.DepGetFieldIdValStr(13, rep, 0, 0)
                    AddText("DepGetFieldIdValStr(13) Stock disponible = " & rep)
                    AddText("")
                    ' After the named fields, every depot field id from 0 to 30 is probed. Ids
                    ' that throw are logged as not existing instead of stopping the dump.
                    For i = 0 To 30
                        Try
                            myArticle.DepGetFieldIdValStr(i, rep, 0, 0)
                            AddText("DepGetFieldIdValStr.Champ (" & i & ") = " & rep)
                        Catch ex As Exception
                            AddText("DepGetFieldIdValStr.Champ (" & i & ") = N'existe pas")
                        End Try
                    Next
                Next
            End If
        End If
    End Sub
    Private Function MontantEcoTaxe(CodeEcotaxe As String) As String
        ' A blank code returns "0.00" without consulting the collection. Any other code is passed
        ' to EcoTaxes.Montant, which requires the form to have loaded.
        If CodeEcotaxe.Trim = "" Then Return "0.00"
        Return EcoTaxes.Montant(CodeEcotaxe)
    End Function
    Private Sub AddText(str As String)

        ' Each call appends the line plus CRLF by reassigning the whole Text, so the box only
        ' grows during a run.
        TextBox1.Text &= str & vbCrLf
    End Sub

End Class
