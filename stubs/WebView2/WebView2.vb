' Stand-in for the WebView2 browser control (Microsoft.Web.WebView2), which needs the Edge
' runtime on Windows. It renders and runs no script: it loads each page over HTTP and answers
' "document.documentElement.outerHTML" with the loaded HTML. TWITTER_URL replaces the twitter.com
' host with the TwitterServer stand-in.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading.Tasks
Imports Newtonsoft.Json

Namespace Microsoft.Web.WebView2.Core

    Public Class CoreWebView2
        Private Const BlankPage As String = "<html><head></head><body></body></html>"
        Private page As Task(Of String) = Task.FromResult(BlankPage)

        Public ReadOnly Property Source As String = "about:blank"

        Public Sub Navigate(uri As String)
            _Source = uri
            Dim server = Environment.GetEnvironmentVariable("TWITTER_URL")
            Dim address = If(server Is Nothing, uri, Regex.Replace(uri, "^https?://twitter\.com", server.TrimEnd("/"c)))
            page = If(address.StartsWith("http"), Task.Run(Function() Load(address)), Task.FromResult(BlankPage))
        End Sub

        Public Sub Reload()
            Navigate(Source)
        End Sub

        Public Function ExecuteScriptAsync(script As String) As Task(Of String)
            Return page.ContinueWith(Function(t) If(script = "document.documentElement.outerHTML", JsonConvert.ToString(t.Result), "null"))
        End Function

        Private Shared Function Load(address As String) As String
            Try
                Using client As New WebClient With {.Encoding = Encoding.UTF8}
                    Return client.DownloadString(address)
                End Using
            Catch ex As WebException
                ' A page that fails to load shows its error, as a browser does.
                Return "<html><body>" & WebUtility.HtmlEncode(ex.Message) & "</body></html>"
            End Try
        End Function
    End Class

End Namespace

Namespace Microsoft.Web.WebView2.WinForms

    Public Class WebView2
        Inherits System.Windows.Forms.Control

        Public ReadOnly Property CoreWebView2 As New Core.CoreWebView2
        Public Property ZoomFactor As Double = 1.0

        Public Property Source As Uri
            Get
                Return New Uri(CoreWebView2.Source)
            End Get
            Set(value As Uri)
                CoreWebView2.Navigate(value.AbsoluteUri)
            End Set
        End Property

        Public Sub Reload()
            CoreWebView2.Reload()
        End Sub

        Public Function ExecuteScriptAsync(script As String) As Task(Of String)
            Return CoreWebView2.ExecuteScriptAsync(script)
        End Function
    End Class

End Namespace
