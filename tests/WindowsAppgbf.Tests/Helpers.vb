Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports MySql.Data.MySqlClient

''' <summary>
''' Runs a test the way the program runs: on an STA thread of its own, so My.Forms gives it fresh
''' default forms, in a new working folder, with every message box recorded and closed and each
''' awaited dialog answered.
''' </summary>
Public Module Ui
    Public Messages As New List(Of String)
    Private ReadOnly Answers As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private ReadOnly MessageBoxes As New List(Of Form)

    Public Sub Run(test As Action, Optional sameFolder As Boolean = False)
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Dim watcher As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler watcher.Tick, AddressOf Watch
                watcher.Start()
                Try
                    test()
                Catch ex As Exception
                    failure = ex
                Finally
                    ' Closing ends the program's watch threads; disposing spares Mono's finalizer the
                    ' dialogs, whose finalizing after the main form crashes it.
                    For Each form In Application.OpenForms.Cast(Of Form).Concat(MessageBoxes).ToList()
                        form.Close()
                        form.Dispose()
                    Next
                    watcher.Dispose()
                End Try
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        Messages.Clear()
        Answers.Clear()
        MessageBoxes.Clear()
        If Not sameFolder Then Directory.SetCurrentDirectory(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "gbf-test-" & Guid.NewGuid().ToString("N"))).FullName)
        thread.Start()
        Assert.True(thread.Join(TimeSpan.FromMinutes(1)), "the test did not end")
        If failure IsNot Nothing Then Throw New Exception("test failed", failure)
    End Sub

    ''' <summary>The next time a form of type T is shown, act on it.</summary>
    Public Sub Answer(Of T As Form)(act As Action(Of T))
        Answers.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) act(CType(f, T))))
    End Sub

    Private Sub Watch(sender As Object, e As EventArgs)
        For Each form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList()
            If form.GetType().Name = "MessageBoxForm" Then
                Dim text = form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
                Messages.Add(form.Text & ": " & CStr(text))
                MessageBoxes.Add(form)
                form.Close()
            Else
                Dim answer = Answers.FirstOrDefault(Function(a) a.Key Is form.GetType())
                If answer.Key IsNot Nothing Then
                    Answers.Remove(answer)
                    form.BeginInvoke(answer.Value, form)
                End If
            End If
        Next
    End Sub

    ''' <summary>The main form as the program creates it, shown, with Load and Shown done.</summary>
    Public Function ShowMain() As FrmMain
        Dim main = Global.WindowsApp_gbf.My.MyProject.Forms.FrmMain
        main.Show()
        WaitFor(Function() main.lbl_enemy.Text = String.Empty)
        Return main
    End Function

    ''' <summary>Pumps messages until the condition holds; fails after the timeout.</summary>
    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20)
        Dim until = Date.Now.AddSeconds(seconds)
        While Not condition()
            Assert.True(Date.Now < until, "timed out; messages: " & String.Join(" | ", Messages))
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Runs act with the program's database setting pointed at an address where no server listens.</summary>
    Public Sub DatabaseDown(act As Action)
        Dim server = Environment.GetEnvironmentVariable("MYSQL_SERVER")
        Environment.SetEnvironmentVariable("MYSQL_SERVER", "127.0.0.2")
        Try
            act()
        Finally
            Environment.SetEnvironmentVariable("MYSQL_SERVER", server)
        End Try
    End Sub

    Public Sub Pump(milliseconds As Integer)
        Dim until = Date.Now.AddMilliseconds(milliseconds)
        WaitFor(Function() Date.Now >= until)
    End Sub

    ''' <summary>A new battle ID, eight hex digits.</summary>
    Public Function NewId() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 8).ToUpperInvariant()
    End Function

    ''' <summary>Stores a post on the Twitter stand-in server.</summary>
    Public Sub Tweet(screenName As String, text As String)
        Using client As New WebClient With {.Encoding = Encoding.UTF8}
            client.UploadValues(Environment.GetEnvironmentVariable("TWITTER_URL") & "/1.1/statuses/update.json",
                                New Specialized.NameValueCollection From {{"status", text}, {"screen_name", screenName}})
        End Using
    End Sub
End Module

''' <summary>The test account's view of gbf_data, for setting up rows and reading what the program wrote.</summary>
Public Module Db
    Private ReadOnly Account As String = "Server=" & Environment.GetEnvironmentVariable("MYSQL_SERVER") &
        ";Port=53939;Database=gbf_data;User ID=gbf-test;Password=gbf-test;SslMode=None;CharSet=utf8mb4"

    Public Function Query(sql As String, ParamArray values() As Object) As DataTable
        Using connection As New MySqlConnection(Account), command As New MySqlCommand(sql, connection)
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            connection.Open()
            Dim table As New DataTable
            Using reader = command.ExecuteReader()
                table.Load(reader)
            End Using
            Return table
        End Using
    End Function

    ''' <summary>Empties the program's tables and lays the list version 1.0 with three tabs (1, 2 and 99) and three enemies.</summary>
    Public Sub Reset()
        For Each table In {"Enemy_tabs", "Enemy_list", "Live_Tweet", "Request_Table"}
            Query("DELETE FROM " & table)
        Next
        Query("INSERT INTO Enemy_tabs VALUES (0, '1.0'), (1, 'マグナ'), (2, 'ハイレベル'), (99, 'パターン追加')")
        Query("INSERT INTO Enemy_list VALUES (1, '120', 'ティアマト', 'Tiamat'), (1, '100', 'コロッサス', 'Colossus'), (2, '150', 'ルシファー', 'Lucifer')")
    End Sub
End Module
