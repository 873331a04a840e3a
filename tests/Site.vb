' Starts the site with the README's start command on its own port, and ends it afterwards.
Public Class Site
    Implements IDisposable

    Public Const Url As String = "http://127.0.0.1:8190/LoginAutoFil.aspx"
    Private ReadOnly server As Process

    Public Sub New()
        Dim start As New ProcessStartInfo("bash", "start.sh") With {.UseShellExecute = False, .WorkingDirectory = IO.Path.Combine(AppContext.BaseDirectory, "../../../..")}
        start.EnvironmentVariables("PORT") = "8190"
        server = Process.Start(start)
        For attempt As Integer = 1 To 120
            Try
                If New Browser().Open().IsSuccessStatusCode Then Return
            Catch ex As AggregateException
            End Try
            Threading.Thread.Sleep(1000)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", server.Id.ToString()).WaitForExit()
        server.WaitForExit()
    End Sub
End Class

' A client with cookies that opens the page and posts it back from one of its controls, with the
' hidden fields of the last page and the given pairs of field name and value.
Public Class Browser
    Public ReadOnly Cookies As New CookieContainer()
    Public ReadOnly Client As New HttpClient(New HttpClientHandler() With {.CookieContainer = Cookies, .AllowAutoRedirect = False})
    Public Html As String

    Public Function Open(Optional ByVal query As String = "") As HttpResponseMessage
        Return Read(Client.GetAsync(Site.Url + query))
    End Function

    Public Function PostBack(ByVal target As String, ByVal ParamArray fields() As String) As HttpResponseMessage
        Dim form As New Dictionary(Of String, String) From {{"__EVENTTARGET", target}}
        For Each name As String In {"__VIEWSTATE", "__EVENTVALIDATION"}
            form(name) = Regex.Match(Html, "id=""" + name + """ value=""([^""]*)""").Groups(1).Value
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return Read(Client.PostAsync(Site.Url, New FormUrlEncodedContent(form)))
    End Function

    Private Function Read(ByVal request As Threading.Tasks.Task(Of HttpResponseMessage)) As HttpResponseMessage
        Html = request.Result.Content.ReadAsStringAsync().Result
        Return request.Result
    End Function
End Class
