''' <summary>
''' Posts form data through a hidden WebBrowser control and returns the response body, or "ERROR"
''' when the wait times out.
''' </summary>
Module Module_Web

    Public Function OpenURL(url As String, Post As String, timeOut As Double) As String

        Dim sRes As String = "ERROR"
        Dim blTimeOut As Boolean = False

        Dim nav As WebBrowser = New WebBrowser
        ' A hyphen-free GUID is appended to every post, so no two request bodies are identical.
        Post = Post & "&guid=" & System.Guid.NewGuid.ToString().Replace("-", "")

        Dim postData() As Byte = System.Text.Encoding.UTF8.GetBytes(Post)
        Dim headers As String = ""
        headers = "Content-Type: application/x-www-form-urlencoded" + System.Environment.NewLine
        System.Diagnostics.Debug.Print(url & "?" & Post)

        Try
            nav.Navigate(url, "", postData, headers)
        Catch ex As System.UriFormatException
            System.Diagnostics.Debug.Print(ex.Message)
        End Try
        Dim tNow As DateTime = Microsoft.VisualBasic.DateAndTime.Now
        ' DoEvents pumps messages so the control can make progress; once timeOut seconds pass,
        ' navigation is stopped and the result stays "ERROR".
        While nav.ReadyState <> WebBrowserReadyState.Complete
            If DateTime.Now > tNow.AddSeconds(timeOut) Then
                nav.Stop()
                blTimeOut = True
                Exit While
            End If
            Application.DoEvents()

        End While

        If Not blTimeOut Then
            ' The response is always read as UTF-8, whatever charset the server declares.
            Dim ObjReader As New System.IO.StreamReader(nav.DocumentStream, System.Text.Encoding.GetEncoding("UTF-8"))
            sRes = ObjReader.ReadToEnd()
            ObjReader.Close()
            ObjReader = Nothing
        End If
        nav.Dispose()
        nav = Nothing
        Return sRes
    End Function

End Module
