' Stand-in for the vendor's update server (update.vendor.example), which can't be had here.
' It keeps the central reference list, RentevanVersions.txt (name TAB version, a line each), in the folder
' given at its start and answers what the version checker asks of the server:
'   GET  /API/version.php        the list's last write time
'   GET  /RentevanVersions.txt   the list
'   POST /API/update.php         key=<name>&value=<version>&secu=<day*100 + month*10 + year>: sets key's version
' The checker reaches it through a proxy setting (http_proxy), so its URLs stay unchanged.
' Usage: UpdateServer <folder> <port>
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

Public Module UpdateServer

    Public Sub Main(args As String())
        Start(args(0), CInt(args(1)))
        Console.WriteLine("Update server stand-in on port " & args(1) & ", list in " & args(0))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ' Listens on the port, for any host name since requests come through a proxy, and serves on a background thread.
    Public Function Start(folder As String, port As Integer) As HttpListener
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        Dim list As String = Path.Combine(folder, "RentevanVersions.txt")
        Dim server As New Thread(Sub() Serve(listener, list)) With {.IsBackground = True}
        server.Start()
        Return listener
    End Function

    Private Sub Serve(listener As HttpListener, list As String)
        While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception
                Exit While ' the listener was stopped
            End Try
            Dim status As Integer = 200
            Dim answer As String
            Try
                Select Case context.Request.HttpMethod & " " & context.Request.Url.AbsolutePath
                    Case "GET /API/version.php"
                        answer = File.GetLastWriteTime(list).ToString("yyyy-MM-dd HH:mm:ss")
                    Case "GET /RentevanVersions.txt"
                        answer = File.ReadAllText(list)
                    Case "POST /API/update.php"
                        Using reader As New StreamReader(context.Request.InputStream)
                            answer = Update(list, reader.ReadToEnd(), status)
                        End Using
                    Case Else
                        status = 404
                        answer = "Not found"
                End Select
            Catch ex As Exception
                status = 500
                answer = ex.Message
            End Try
            Dim bytes() As Byte = Encoding.UTF8.GetBytes(answer)
            context.Response.StatusCode = status
            context.Response.ContentType = "text/plain; charset=utf-8"
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        End While
    End Sub

    ' Sets or adds key's version in the list when secu is the day's code.
    Private Function Update(list As String, body As String, ByRef status As Integer) As String
        Dim form As New NameValueCollection()
        For Each pair As String In body.Split("&"c)
            Dim parts() As String = pair.Split(New Char() {"="c}, 2)
            If parts.Length = 2 Then form(WebUtility.UrlDecode(parts(0))) = WebUtility.UrlDecode(parts(1))
        Next
        Dim today As Date = Date.Now
        If form("key") Is Nothing OrElse form("value") Is Nothing OrElse
           form("secu") <> CStr(today.Day * 100 + today.Month * 10 + today.Year) Then
            status = 403
            Return "Refused"
        End If
        Dim key As String = form("key").Trim()
        Dim value As String = form("value").Trim()
        Dim lines As New List(Of String)
        If File.Exists(list) Then lines.AddRange(File.ReadAllLines(list))
        Dim index As Integer = lines.FindIndex(Function(line) line.Split(ControlChars.Tab)(0).Trim().Equals(key, StringComparison.OrdinalIgnoreCase))
        Dim entry As String = key & ControlChars.Tab & value
        If index < 0 Then lines.Add(entry) Else lines(index) = entry
        File.WriteAllLines(list, lines)
        Return "OK " & key & "=" & value
    End Function

End Module
