' A Windows Forms test panel for a Sage 50c data file reached through the shared
' Application.Instance object. The connection buttons list the data files for "sgwgc", open or
' test one with the user name and password typed in, and close it. GroupBox1 and GroupBox2 are
' enabled only while a file is open. The other buttons open secondary forms or call routines
' defined outside this class. Button14 copies an article's picture from a table into a temporary
' file and shows it.
Imports AtooNext.Sage50c


Public Class Form1
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Show is non-modal, so setting the local variable to Nothing afterwards only drops this
        ' reference and the form stays open until the user closes it.
        Dim A As New Form_Articles

        A.Show()
        A = Nothing
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        CreerPieceClient()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        CreerArticle()
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        CreerClient()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ListerCommandeAchats()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim A As New Form_Fournisseurs

        A.Show()
        A = Nothing
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ListerCommandeVentes()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        CreerProspect()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ListerPromos()
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ListerDepots()
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        ' The customer code is fixed here, so this button always shows the same customer.
        DetailClient("CL0001")
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        CreerReglements()
    End Sub

    Private Sub ButtonLireBases_Click(sender As Object, e As EventArgs) Handles ButtonLireBases.Click
        ComboBoxFichiersSage.Items.Clear()
        ' An empty first entry lets the combo show that no file is selected, and the paths
        ' returned for "sgwgc" follow it.
        ComboBoxFichiersSage.Items.Add("")
        For Each L As AtooNext.Sage50c.Classes.Database In Application.Instance.getDatabases("sgwgc")
            ComboBoxFichiersSage.Items.Add(L.Path)
        Next
        ComboBoxFichiersSage.Focus()
        ' Opening the drop-down right away lets the user pick from the refreshed list without
        ' another click.
        ComboBoxFichiersSage.DroppedDown = True
    End Sub

    Private Sub ButtonOuvrir_Click(sender As Object, e As EventArgs) Handles ButtonOuvrir.Click
        Debug.Print("Opening " & Now.ToLongTimeString)
        ' The combo text is used as typed, so a path that is not in the list can also be opened.
        If Application.Instance.OpenFile(ComboBoxFichiersSage.Text, TextBoxUtilisateur.Text, TextBoxMotDePasse.Text, True) Then
            Debug.Print("Opened " & Now.ToLongTimeString)
        Else
            MsgBox(Application.Instance.ErrorMessage, MsgBoxStyle.Critical)
        End If
        ' The group boxes follow IsOpen rather than the OpenFile result, so they match the real
        ' connection state after either branch.
        GroupBox1.Enabled = Application.Instance.IsOpen
        GroupBox2.Enabled = Application.Instance.IsOpen
    End Sub

    Private Sub ButtonFermer_Click(sender As Object, e As EventArgs) Handles ButtonFermer.Click
        Debug.Print("Closing " & Now.ToLongTimeString)
        Application.Instance.CloseDatabase()
        Debug.Print("Closed " & Now.ToLongTimeString)
        GroupBox1.Enabled = False
        GroupBox2.Enabled = False
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        ' The same three inputs as OpenFile are checked, but the group boxes and connection state
        ' are left unchanged.
        If Application.Instance.TestDatabase(ComboBoxFichiersSage.Text, TextBoxUtilisateur.Text, TextBoxMotDePasse.Text) Then
            MsgBox("Test Réussi")
        Else
            MsgBox(Application.Instance.ErrorMessage, MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub ButtonTest_Click(sender As Object, e As EventArgs) Handles ButtonTest.Click
        Dim L As AtooNext.Sage50c.Classes.CustomerProductPrice
        Dim Client As String = "CLI0013"
        Dim Article As String = "AR0001"
        Dim Quantite As Double = 1.0

        Quantite = 1.0

        ' The price is read at quantity 1 and then at 5, so the unit price and discount can be
        ' compared across quantities, and L is replaced by each call.
        L = Application.Instance.getCustomerProductPrice(Client, Article, Quantite)
        MsgBox(String.Format("Prix de vente Client = '{0}', (Article = '{1}', Qté = {2}) = {3} €, remise {4}%", Client, Article, Quantite, L.PrixUnitaireHT, L.TauxRemise))

        Quantite = 5.0
        L = Application.Instance.getCustomerProductPrice(Client, Article, Quantite)
        MsgBox(String.Format("Prix de vente Client = '{0}', (Article = '{1}', Qté = {2}) = {3} €, remise {4}%", Client, Article, Quantite, L.PrixUnitaireHT, L.TauxRemise))

    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Dim F As String = ""
        Dim Code As String = TextBoxCodeArticle.Text

        ' The old image is cleared first, so nothing stale stays on screen when the code is empty
        ' or the article has no picture.
        PictureBox1.Image = Nothing

        If Code = "" Then
            MsgBox("Vous devez spécifier un code article !", MsgBoxStyle.Critical)
            Exit Sub
        End If

        With Application.Instance.CielSoc
            Dim TCielArt As sggComLib.Table
            TCielArt = .OpenTable(97002)
            ' The key value goes into field 1 before the exact read on key 1, so the record is
            ' found only on an exact code match.
            TCielArt.SetVal(1, Code)
            TCielArt.Read(sggComLib.eReadMode.kReadModeExact, 1)

            If TCielArt.GetVal(45).ToString <> "" Then
                Dim FichierTmp As String
                ' GetTempPath ends with a directory separator, so plain concatenation works: code
                ' AR0001 becomes AR0001.bmp in the temp folder.
                FichierTmp = IO.Path.GetTempPath & Code & ".bmp"
                F = IO.Path.GetTempPath & Code & ".jpg"
                If IO.File.Exists(F) Then IO.File.Delete(F)
                TCielArt.GetValPict(45).Save(FichierTmp)
                ' The picture is loaded only if Save really produced the file.
                If IO.File.Exists(FichierTmp) Then
                    PictureBox1.Load(FichierTmp)
                End If
            End If

        End With
    End Sub

End Class
