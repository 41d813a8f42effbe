' Stand-in for Twitter's servers: an HTTP server on 127.0.0.1 (port from the command line) that
' holds the posts it is given and serves them to the CoreTweet and WebView2 stand-ins:
'   POST /1.1/statuses/update.json  (status, screen_name)  stores a post
'   GET  /search?q=...                                     an HTML page of matching posts, newest first
'   POST /1.1/statuses/filter.json  (track)                a stream of matching new posts, one JSON line each
Imports System.IO
Imports System.Net
Imports System.Security
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json.Linq

Module TwitterServer

    Private Class Post
        Public Id As Long
        Public ScreenName As String
        Public Text As String
        Public Time As Date

        Public Function ToJson() As String
            Return New JObject From {{"id", Id}, {"text", Text}, {"user", New JObject From {{"screen_name", ScreenName}}}}.ToString(Newtonsoft.Json.Formatting.None)
        End Function
    End Class

    Private ReadOnly Posts As New List(Of Post)

    Sub Main(args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("TwitterServer listening on " & listener.Prefixes.First())
        While True
            Dim context = listener.GetContext()
            Call New Thread(Sub() Serve(context)) With {.IsBackground = True}.Start()
        End While
    End Sub

    Private Sub Serve(context As HttpListenerContext)
        Dim request = context.Request
        Try
            Select Case request.HttpMethod & " " & request.Url.AbsolutePath
                ' No authorization is asked, and the author comes from the screen_name field.
                ' Twitter's statuses/update requires OAuth and posts as the account that signed
                ' the request.
                Case "POST /1.1/statuses/update.json"
                    Dim form = ReadForm(request)
                    Dim post As Post
                    SyncLock Posts
                        post = New Post With {.Id = Posts.Count + 1, .ScreenName = form("screen_name"), .Text = form("status"), .Time = Date.Now}
                        Posts.Add(post)
                        Monitor.PulseAll(Posts)
                    End SyncLock
                    Respond(context, "application/json", post.ToJson())
                Case "GET /search"
                    Dim query = ParseQuery(request.Url.Query.TrimStart("?"c))
                    Dim q = If(query.ContainsKey("q"), query("q"), "")
                    Dim html As New StringBuilder("<!DOCTYPE html><html><head><meta charset=""utf-8""><title>Search</title></head><body>")
                    SyncLock Posts
                        For Each post In Posts.AsEnumerable().Reverse().Where(Function(p) Matches(p.Text, q))
                            html.Append("<article><b>@" & SecurityElement.Escape(post.ScreenName) & "</b> <time>" & post.Time.ToString("o") & "</time><p>" & SecurityElement.Escape(post.Text) & "</p></article>")
                        Next
                    End SyncLock
                    Respond(context, "text/html", html.Append("</body></html>").ToString())
                Case "POST /1.1/statuses/filter.json"
                    ' Only the "OAuth " prefix is checked, never the signature or keys, so any
                    ' keys pass. Twitter answers 401 to a request whose signature does not match.
                    If Not If(request.Headers("Authorization"), "").StartsWith("OAuth ") Then
                        context.Response.StatusCode = 401
                        Respond(context, "application/json", "{""errors"":[{""message"":""Authorization Required""}]}")
                    Else
                        Stream(context, ReadForm(request)("track").Split(","c))
                    End If
                Case Else
                    context.Response.StatusCode = 404
                    Respond(context, "text/plain", "Not Found")
            End Select
        Catch ex As Exception
            ' The client went away, or sent a request without the fields it needs.
            Console.WriteLine(ex.Message)
            context.Response.Abort()
        End Try
    End Sub

    ''' <summary>Writes each post stored after the stream opened that matches a phrase of track; a blank line keeps it alive.</summary>
    Private Sub Stream(context As HttpListenerContext, track As String())
        context.Response.ContentType = "application/json"
        context.Response.SendChunked = True
        Dim output = context.Response.OutputStream
        Dim sent As Integer
        SyncLock Posts
            sent = Posts.Count
        End SyncLock
        ' The first keep-alive line sends the headers at once.
        Dim lines As New StringBuilder
        While True
            Dim bytes = Encoding.UTF8.GetBytes(If(lines.Length = 0, vbCrLf, lines.ToString()))
            output.Write(bytes, 0, bytes.Length)
            output.Flush()
            lines.Clear()
            SyncLock Posts
                If Posts.Count = sent Then Monitor.Wait(Posts, 5000)
                For Each post In Posts.Skip(sent).Where(Function(p) track.Any(Function(phrase) Matches(p.Text, phrase)))
                    lines.Append(post.ToJson() & vbCrLf)
                Next
                sent = Posts.Count
            End SyncLock
        End While
    End Sub

    ''' <summary>True when text holds every space-separated word of query, case ignored.</summary>
    Private Function Matches(text As String, query As String) As Boolean
        Return query.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).All(Function(word) text.IndexOf(word, StringComparison.OrdinalIgnoreCase) >= 0)
    End Function

    Private Function ParseQuery(query As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each pair In query.Split(New Char() {"&"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim parts = pair.Split(New Char() {"="c}, 2)
            result(Uri.UnescapeDataString(parts(0).Replace("+", " "))) = If(parts.Length = 2, Uri.UnescapeDataString(parts(1).Replace("+", " ")), "")
        Next
        Return result
    End Function

    Private Function ReadForm(request As HttpListenerRequest) As Dictionary(Of String, String)
        Return ParseQuery(New StreamReader(request.InputStream, Encoding.UTF8).ReadToEnd())
    End Function

    Private Sub Respond(context As HttpListenerContext, contentType As String, body As String)
        Dim bytes = Encoding.UTF8.GetBytes(body)
        context.Response.ContentType = contentType & "; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

End Module
