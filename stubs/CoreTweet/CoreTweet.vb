' Stand-in for the CoreTweet library (Twitter API client), which no package registry here serves.
' It holds only the members that FrmMain calls: Tokens.Create and Streaming.Filter, which reads
' the statuses/filter stream line by line. TWITTER_URL points it at the TwitterServer stand-in.
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json.Linq

Namespace CoreTweet

    ''' <summary>
    ''' Keep-alive blank lines are skipped here too. Only JSON lines with text and user, or with
    ''' event, source and target, become messages, and every other line is dropped. CoreTweet
    ''' instead yields its other message kinds, such as deletion and limit notices.
    ''' </summary>
    Public Class Tokens
        Public Property ConsumerKey As String
        Public Property ConsumerSecret As String
        Public Property AccessToken As String
        Public Property AccessTokenSecret As String

        Public Shared Function Create(consumerKey As String, consumerSecret As String, accessToken As String, accessSecret As String) As Tokens
            Return New Tokens With {.ConsumerKey = consumerKey, .ConsumerSecret = consumerSecret, .AccessToken = accessToken, .AccessTokenSecret = accessSecret}
        End Function

        Public ReadOnly Property Streaming As Streaming.StreamingApi
            Get
                Return New Streaming.StreamingApi(Me)
            End Get
        End Property

        ''' <summary>OAuth 1.0a header (HMAC-SHA1) for a form POST to url.</summary>
        Friend Function AuthorizationHeader(url As String, form As IDictionary(Of String, String)) As String
            Dim oauth As New SortedDictionary(Of String, String)(StringComparer.Ordinal) From {
                {"oauth_consumer_key", ConsumerKey},
                {"oauth_nonce", Guid.NewGuid().ToString("N")},
                {"oauth_signature_method", "HMAC-SHA1"},
                {"oauth_timestamp", DateTimeOffset.UtcNow.ToUnixTimeSeconds().ToString()},
                {"oauth_token", AccessToken},
                {"oauth_version", "1.0"}}
            Dim all As New SortedDictionary(Of String, String)(oauth, StringComparer.Ordinal)
            For Each p In form
                all(p.Key) = p.Value
            Next
            Dim params = String.Join("&", all.Select(Function(p) Uri.EscapeDataString(p.Key) & "=" & Uri.EscapeDataString(p.Value)))
            Dim baseString = "POST&" & Uri.EscapeDataString(url) & "&" & Uri.EscapeDataString(params)
            Dim key = Uri.EscapeDataString(ConsumerSecret) & "&" & Uri.EscapeDataString(AccessTokenSecret)
            Using hmac As New HMACSHA1(Encoding.ASCII.GetBytes(key))
                oauth("oauth_signature") = Convert.ToBase64String(hmac.ComputeHash(Encoding.ASCII.GetBytes(baseString)))
            End Using
            Return "OAuth " & String.Join(", ", oauth.Select(Function(p) p.Key & "=""" & Uri.EscapeDataString(p.Value) & """"))
        End Function
    End Class

    Public Class User
        Public Property ScreenName As String
    End Class

    Public Class Status
        Public Property Text As String
        Public Property User As User
    End Class

End Namespace

Namespace CoreTweet.Streaming

    Public MustInherit Class StreamingMessage
    End Class

    Public Class StatusMessage
        Inherits StreamingMessage
        Public Property Status As Status
    End Class

    Public Class EventMessage
        Inherits StreamingMessage
        Public Property [Event] As String
        Public Property Source As User
        Public Property Target As User
    End Class

    Public Class StreamingApi
        Private ReadOnly tokens As Tokens

        Friend Sub New(tokens As Tokens)
            Me.tokens = tokens
        End Sub

        ''' <summary>Yields each message of the filter stream as it arrives, until the connection ends.</summary>
        Public Iterator Function Filter(track As String) As IEnumerable(Of StreamingMessage)
            Dim url = If(Environment.GetEnvironmentVariable("TWITTER_URL"), "https://stream.twitter.com").TrimEnd("/"c) & "/1.1/statuses/filter.json"
            Dim form As New Dictionary(Of String, String) From {{"track", track}}
            Dim body = Encoding.UTF8.GetBytes(String.Join("&", form.Select(Function(p) p.Key & "=" & Uri.EscapeDataString(p.Value))))
            Dim request = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            request.Headers(HttpRequestHeader.Authorization) = tokens.AuthorizationHeader(url, form)
            request.Timeout = Threading.Timeout.Infinite
            Using stream = request.GetRequestStream()
                stream.Write(body, 0, body.Length)
            End Using
            Using response = request.GetResponse(), reader As New IO.StreamReader(response.GetResponseStream(), Encoding.UTF8)
                Dim line = reader.ReadLine()
                While line IsNot Nothing
                    If line.Trim() <> String.Empty Then
                        Dim json = JObject.Parse(line)
                        If json("text") IsNot Nothing AndAlso json("user") IsNot Nothing Then
                            Yield New StatusMessage With {.Status = New Status With {.Text = CStr(json("text")), .User = ToUser(json("user"))}}
                        ElseIf json("event") IsNot Nothing AndAlso json("source") IsNot Nothing AndAlso json("target") IsNot Nothing Then
                            Yield New EventMessage With {.Event = CStr(json("event")), .Source = ToUser(json("source")), .Target = ToUser(json("target"))}
                        End If
                    End If
                    line = reader.ReadLine()
                End While
            End Using
        End Function

        Private Shared Function ToUser(json As JToken) As User
            ' Only the screen name is read, while CoreTweet fills its User from every field of the
            ' user object.
            Return New User With {.ScreenName = CStr(json("screen_name"))}
        End Function
    End Class

End Namespace
