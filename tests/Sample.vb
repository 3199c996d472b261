Imports System.Reflection
Imports AtooNext.Sage50c

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a fresh copy of the sample company, opened as the program opens it, and the
''' means to read what the program prints with Debug.Print and shows in message boxes.
''' </summary>
Module Sample
    Public Const User = "Admin"
    Public Const Password = "demo"

    ''' <summary>A copy of the sample company that ships beside the program, in a folder of its own.</summary>
    Public Function CopyOfCompany() As String
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("fr-FR")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "TestCIEL-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim path = IO.Path.Combine(folder, "Demo.sgwgc")
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "Demo.sgwgc"), path)
        Return path
    End Function

    ''' <summary>Opens a copy of the sample company and gives its path.</summary>
    Public Function OpenCompany() As String
        Dim path = CopyOfCompany()
        Reopen(path)
        Return path
    End Function

    ''' <summary>Opens the company file from disk, so that what follows reads what was saved.</summary>
    Public Sub Reopen(path As String)
        Assert.True(Application.Instance.OpenFile(path, User, Password, True), Application.Instance.ErrorMessage)
    End Sub

    ''' <summary>What action prints through Debug.Print.</summary>
    Public Function Printed(action As Action) As String
        Dim output As New IO.StringWriter
        Dim listener As New TextWriterTraceListener(output)
        Trace.Listeners.Add(listener)
        Try
            action()
        Finally
            Trace.Listeners.Remove(listener)
        End Try
        Return output.ToString
    End Function

    ''' <summary>What action prints, once it has run without showing a message box.</summary>
    Public Function PrintedSilently(action As Action) As String
        Dim output = ""
        Assert.Empty(Answered(Sub() output = Printed(action)))
        Return output
    End Function

    ''' <summary>The texts of the message boxes that action shows, each closed as soon as it shows.</summary>
    Public Function Answered(action As Action) As List(Of String)
        Dim shown As New List(Of String)
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each box In Windows.Forms.Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
                    shown.Add(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                    box.Close()
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return shown
    End Function

    Public Function Control(Of T As Control)(form As Form, name As String) As T
        Return form.Controls.Find(name, True).Single
    End Function

    ''' <summary>Shows the form, lets its own timer fire and run its fill, and gives its text box.</summary>
    Public Function Filled(form As Form) As String
        form.Show()
        Dim until = Now.AddSeconds(3)
        While Now < until
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return Control(Of TextBox)(form, "TextBox1").Text
    End Function
End Module

''' <summary>Tests that run on a fresh copy of the sample company, open from start to end.</summary>
Public MustInherit Class OnOpenCompany
    Implements IDisposable

    Protected ReadOnly Path As String = OpenCompany()

    Public Sub Dispose() Implements IDisposable.Dispose
        AtooNext.Sage50c.Application.Instance.CloseDatabase()
        IO.Directory.Delete(IO.Path.GetDirectoryName(Path), True)
    End Sub
End Class
