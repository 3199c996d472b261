' A diagnostic form that writes Sage 50c commercial data as plain lines into TextBox1. On load it
' arms TimerStart, and the first tick runs FillDatagridView. That routine lists the suppliers,
' opens the article table and then dumps the details of one fixed article code. The other routines
' read one reference table each (brands, depots, tariffs, families, categories, countries) and
' print one line per entry. All output goes through AddText, so lines accumulate in call order.
Imports AtooNext.Sage50c
Imports WGestCom
Public Class Form_Fournisseurs

    Private Sub Form_Fournisseurs_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The table reads wait for the timer's first tick, so they do not run inside the Load
        ' handler.
        TimerStart.Enabled = True
    End Sub

    Private Sub TimerStart_Tick(sender As Object, e As EventArgs) Handles TimerStart.Tick
        ' Disabling the timer before doing the work makes the tick run FillDatagridView once
        ' rather than on every interval.
        TimerStart.Enabled = False
        FillDatagridView()
    End Sub

    Private Sub DetailEcoTaxes()
    End Sub

    Private Sub Marques()

        Dim mq As WgcTableMarque = CielGetTableMarque()

        AddText("")

        For Each E As Integer In mq
            AddText($"             Marque = {mq.fldMarque} - {mq.fldID.ToString()}")
        Next
    End Sub

    Private Sub ModeDePaiement()


    End Sub

    Private Sub Depots()

        Dim depot As WgcTableDepot = CielGetTableDepots()

        AddText("")

        For Each E As Integer In depot
            AddText($"              Dépot = {depot.fldCode} - {depot.fldLibelle}")
        Next
    End Sub

    Private Sub TarifDirect()
        Dim tarifD As WgcTableTarifDirect = CielGetTableTarifDirect()

        AddText("")

        For Each E As Integer In tarifD
            AddText(" Tarif direct = " & tarifD.fldID & " - " & tarifD.fldTarif)
        Next
    End Sub

    Private Sub TarifFam()


        Dim tarifF As WgcTableTarifFam = CielGetTableTarifFam()

        AddText("")
        AddText($" Tarif Fam = {tarifF.NbN}")


        For Each E As Integer In tarifF
            AddText($" Tarif Fam = {tarifF.fldFamArt} - {tarifF.fldLibelle}")
        Next
    End Sub

    Private Sub Tarifs()

        Dim tarifs As WgcTableTpf = CielGetTableTpf()

        Debug.Print(tarifs.TableName)
        Debug.Print(tarifs.TableTitle)

        AddText("")
        AddText($" Tarifs Nb= {tarifs.NbN}")

        For Each E As Integer In tarifs
            AddText(" Tarifs = " & tarifs.fldCode & " - " & tarifs.fldTaux)
        Next
    End Sub

    Private Sub Regions()
        Dim cty As CamTableCty = CielGetTablePays()
        For Each E As Integer In cty
            AddText($" Pays = {cty.fldName} - {cty.fldCcyName}")
        Next
    End Sub

    Private Sub FamilleArticle()

        Dim fam As WgcTableFamArt = CielGetTableFamille()
        Debug.Print(fam.TableName)
        Debug.Print(fam.TableTitle)

        AddText("")
        AddText($" Famille Nb= {fam.NbN}")

        For Each E As Integer In fam
            AddText($" Famille = {fam.fldCode} - {fam.fldLibelle}")
        Next
    End Sub


    Private Sub CategorieArticles()

        Dim categ As WgcTableCategArticle = CielGetTableCategorieArticle()

        AddText("")
        ' Chr(34) supplies the double quotes inside the XML declaration string.
        Dim txt As String = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>"
        txt += "<categories>"
        For Each E As Integer In categ
            AddText($"  Catégorie Article = {categ.fldCategArt} - {categ.fldID.ToString()}")
            ' Categories with fldID 0 are still printed to the text box, but they are left out of
            ' the XML string.
            If categ.fldID <> 0 Then
                txt += "<categorie>"
                txt += $"<fldCategArt>{categ.fldCategArt}</fldCategArt>"
                txt += $"<fldID>{categ.fldID.ToString()}</fldID>"
                txt += "</categorie>"
            End If
        Next
        txt += "</categories>"

    End Sub

    Private Sub Fournisseur()

        Dim fourn As WgcTableFourn = CielGetTableFournisseur()

        For Each E As Integer In fourn
            AddText($"  Fournisseur = {fourn.fldCode} - {fourn.fldNom} - {fourn.fldSiret}")
        Next
    End Sub

    Private Sub FillDatagridView()

        Dim XmlKey As String = ""       ' Clé pour l'enregistrement dans le fichier XML
        Dim Sep As String = vbTab


        Fournisseur()

        Dim nb As Integer = 0

        Dim at As WgcTableArticle = CielGetTableArticle()


        ' The wait cursor covers only the article dump, which can make up to three hundred field
        ' reads.
        Cursor.Current = Cursors.WaitCursor

        DetailArticle("ART0008")
        Cursor.Current = Cursors.Default
        ' Setting the article table to Nothing drops the form's reference once the dump is done.
        at = Nothing
    End Sub

    Private Sub DetailArticle(CodeArticle As String)

        ' A blank or whitespace-only code exits without output, while Nothing throws on Trim.
        If CodeArticle.Trim() = "" Then Exit Sub

        Dim R As New WGestCom.WgcEngArticle

        ' One 255-space string is passed as the value buffer to every field read that follows.
        Dim rValStr = Space(255)
        ' Nothing is printed unless Load returns True for the code.
        If R.Load(CodeArticle) Then
            AddText($"               PA HT = {R.PAHT.ToString()}")
            AddText($"               PV HT = {R.PVHT.ToString()}")
            AddText($"              PV TTC = {R.PVTTC.ToString()}")

            AddText($"            Nb Depot = {R.DepNb.ToString()}")
            AddText($"               NmcNb = {R.NmcNb.ToString()}")

            R.GetFieldIdValStr(54, rValStr, 0, 0)
            AddText($"  kWgcFidArticleTypTarGrid   = {rValStr}")

            R.GetFieldIdValStr(70, rValStr, 0, 0)
            AddText($"  kWgcFidArticleStockRDepots = {rValStr}")

            R.GetFieldIdValStr(102, rValStr, 0, 0)
            AddText($"  kWgcFidArticleStockReelD   = {rValStr}")

            R.GetFieldIdValStr(51, rValStr, 0, 0)
            AddText($"   kWgcFidArticleDepotMain   = {rValStr}")

            R.GetFieldIdValStr(39, rValStr, 0, 0)
            AddText($"kWgcFidArticleQteEnStockReel = {rValStr}")

            R.GetFieldIdValStr(10, rValStr, 0, 0)
            AddText($" kWgcFidArticleFournisseur   = {rValStr}")

            R.GetFieldIdValStr(45, rValStr, 0, 0)
            AddText($" kWgcFidArticlePhoto   = {rValStr}")

            ' The same photo value is read twice, once by numeric ID 45 and once by field name, so
            ' the two lines can be compared.
            R.GetFieldValStr("kWgcFidArticlePhoto", rValStr, 0, 0)
            AddText($" kWgcFidArticlePhoto   = {rValStr}")

            ' Field IDs 1 to 300 are probed in turn. A read that throws is reported as "N'existe
            ' pas" and the loop moves on, so an invalid ID does not stop the dump.
            For F As Integer = 1 To 300
                Try
                    R.GetFieldIdValStr(F, rValStr, 0, 0)
                    AddText($" Champ {F} = {rValStr}")
                Catch ex As Exception
                    AddText($" Champ {F} = N'existe pas")
                End Try

            Next
        End If

    End Sub

    Private Function MontantEcoTaxe(CodeEcotaxe As String) As String

        ' A blank code returns "0.00". Any other code returns the integer 0, which is implicitly
        ' converted to the string "0".
        If CodeEcotaxe.Trim() = "" Then Return "0.00"

        Return 0
    End Function

    Private Sub AddText(str As String)
        ' Each call appends one CRLF-terminated line, rebuilding the whole Text string each time.
        TextBox1.Text &= str & vbCrLf
    End Sub

End Class
