Imports AtooNext.Sage50c

''' <summary>Form1's company file controls, driven as a user would.</summary>
Public Class CompanyFileTests
    Implements IDisposable

    Private ReadOnly Main As New Form1
    Private ReadOnly Path As String = CopyOfCompany()

    Public Sub New()
        Application.Instance.CloseDatabase()
        Main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Close()
        Application.Instance.CloseDatabase()
        IO.Directory.Delete(IO.Path.GetDirectoryName(Path), True)
    End Sub

    ''' <summary>
    ''' Fills the file, user and password boxes, then clicks the named button and returns the texts
    ''' of the message boxes it showed. If(file, Path) only replaces Nothing, so an omitted file
    ''' gives the company copy, while file:="" leaves the combo box empty.
    ''' </summary>
    Private Function Click(button As String, Optional file As String = Nothing, Optional user As String = User, Optional word As String = Password) As List(Of String)
        Control(Of ComboBox)(Main, "ComboBoxFichiersSage").Text = If(file, Path)
        Control(Of TextBox)(Main, "TextBoxUtilisateur").Text = user
        Control(Of TextBox)(Main, "TextBoxMotDePasse").Text = word
        Return Answered(Sub() Control(Of Button)(Main, button).PerformClick())
    End Function

    Private Function GroupsEnabled() As Boolean
        Return Control(Of GroupBox)(Main, "GroupBox1").Enabled And Control(Of GroupBox)(Main, "GroupBox2").Enabled
    End Function

    <Fact>
    Public Sub LireBases_lists_the_sample_company_after_a_blank_entry()
        ' The expected result is the blank first entry, then the sample company found in the
        ' program's Data folder.
        Control(Of Button)(Main, "ButtonLireBases").PerformClick()
        Dim items = Control(Of ComboBox)(Main, "ComboBoxFichiersSage").Items.Cast(Of String).ToList
        Assert.Equal("", items(0))
        Assert.Contains(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "Demo.sgwgc"), items)
    End Sub

    <Fact>
    Public Sub Tester_succeeds_with_the_right_password_and_leaves_the_groups_alone()
        ' The test succeeds but must not open the company, so both groups stay disabled and IsOpen
        ' stays false.
        Assert.Equal({"Test Réussi"}, Click("Button13"))
        Assert.False(GroupsEnabled())
        Assert.False(Application.Instance.IsOpen)
    End Sub

    <Fact>
    Public Sub Tester_and_Ouvrir_show_why_a_company_does_not_open()
        ' Each Click call refills all three fields, so only the named argument differs from the
        ' correct defaults. One field is wrong per call, and exactly one message is expected.
        Assert.Equal({"Le mot de passe est incorrect."}, Click("Button13", word:="faux"))
        Assert.Equal({"Aucun fichier de société n'est indiqué."}, Click("Button13", file:=""))
        Assert.Equal({"L'utilisateur 'Inconnu' est inconnu."}, Click("ButtonOuvrir", user:="Inconnu"))
        ' This file sits in the copy's own folder, but nothing ever creates it there.
        Dim missing = IO.Path.Combine(IO.Path.GetDirectoryName(Path), "Absent.sgwgc")
        Assert.Equal({$"Le fichier {missing} est introuvable."}, Click("ButtonOuvrir", file:=missing))
        Assert.False(GroupsEnabled())
        Assert.False(Application.Instance.IsOpen)
    End Sub

    <Fact>
    Public Sub Ouvrir_then_Fermer_enable_then_disable_both_groups()
        ' An empty list means Ouvrir opened the company without showing any message box.
        Assert.Empty(Click("ButtonOuvrir"))
        Assert.True(GroupsEnabled())
        Assert.True(Application.Instance.IsOpen)
        Click("ButtonFermer")
        ' Or here means the assertion holds only if Fermer disabled both groups.
        Assert.False(Control(Of GroupBox)(Main, "GroupBox1").Enabled Or Control(Of GroupBox)(Main, "GroupBox2").Enabled)
        Assert.False(Application.Instance.IsOpen)
    End Sub
End Class
