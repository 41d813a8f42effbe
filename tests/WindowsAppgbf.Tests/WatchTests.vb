Imports System.IO
Imports System.Reflection
Imports System.Threading

Public Class WatchTests

    Private Shared Sub AddTweet(id As String, lv As String, name As String, screenName As String, time As String)
        Db.Query("INSERT INTO Live_Tweet (Sansen_ID, Enemy_LV, Enemy_NAME, Tweet_ID, Tweet_DATE) VALUES (@p0, @p1, @p2, @p3, @p4)", id, lv, name, screenName, time)
    End Sub

    ''' <summary>
    ''' Set_Enemy_File takes level, Japanese name and English name, in the order of an
    ''' EnemyNameList.csv row after its tab ID.
    ''' </summary>
    Private Shared Function StartDbSelect() As FrmMain
        Dim main = Ui.ShowMain()
        main.DBSelect_Mode.PerformClick()
        main.Set_Enemy_File({"120", "ティアマト", "Tiamat"})
        main.btn_Start.PerformClick()
        Return main
    End Function

    Private Shared Function StartApi() As FrmMain
        ' Keys are written before the window is shown, for the program to read them at start. The
        ' test that starts API mode without this file expects a NullReferenceException.
        File.WriteAllLines("TokenKeyList.csv", {"ID,Key_CK,Key_CS,Key_AT,Key_AS", "1,ck,cs,at,as"})
        Dim main = Ui.ShowMain()
        main.TwitterAPI_Mode.PerformClick()
        main.Set_Enemy_File({"120", "ティアマト", "Tiamat"})
        main.btn_Start.PerformClick()
        Ui.Pump(3000)
        Return main
    End Function

    ''' <summary>
    ''' Reads the named private Thread fields by reflection. Each thread must be running before
    ''' Exit, the form must be disposed right after it, and each thread must end within five
    ''' seconds.
    ''' </summary>
    Private Shared Sub AssertExitEnds(main As FrmMain, ParamArray threadNames() As String)
        Dim threads = threadNames.Select(
            Function(name) CType(GetType(FrmMain).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(main), Thread)).ToList()
        Assert.All(threads, Sub(t) Assert.True(t.IsAlive))
        main.ExitMenuItem.PerformClick()
        Assert.True(main.IsDisposed)
        Assert.All(threads, Sub(t) Assert.True(t.Join(5000)))
    End Sub

    <Fact>
    Public Sub DB_Select_mode_puts_each_new_rescue_of_the_raid_on_top_and_on_the_clipboard()
        Db.Reset()
        Dim first = Ui.NewId(), other = Ui.NewId(), newest = Ui.NewId(), late = Ui.NewId()
        AddTweet(first, "120", "ティアマト", "alice", "2026-12-15 10:00:00")
        Ui.Run(
            Sub()
                Dim main = StartDbSelect()
                Assert.False(main.btn_Start.Enabled)
                ' The row stored before Start is shown as its battle ID, then the time as
                ' [yyyy/MM/dd HH:mm:ss] and @ with the screen name.
                Ui.WaitFor(Function() main.TextBox.Text = first & vbCrLf & "[2026/12/15 10:00:00] @alice" & vbCrLf)
                AddTweet(newest, "120", "ティアマト", "bob", "2026-12-15 10:05:00")
                ' The Colossus row differs in level and name, so it must never appear.
                AddTweet(other, "100", "コロッサス", "carol", "2026-12-15 10:06:00")
                Ui.WaitFor(Function() main.TextBox.Text.StartsWith(newest & vbCrLf & "[2026/12/15 10:05:00] @bob" & vbCrLf & first))
                Ui.WaitFor(Function() Clipboard.GetText() = newest)

                main.btn_Stop.PerformClick()
                Assert.True(main.btn_Start.Enabled)
                AddTweet(late, "120", "ティアマト", "dave", "2026-12-15 10:07:00")
                Ui.Pump(1500)
                Assert.DoesNotContain(late, main.TextBox.Text)
                Assert.DoesNotContain(other, main.TextBox.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Exit_closes_the_window_and_ends_the_watch_threads()
        Db.Reset()
        AddTweet(Ui.NewId(), "120", "ティアマト", "alice", "2026-12-15 10:00:00")
        Ui.Run(
            Sub()
                Dim main = StartDbSelect()
                Ui.WaitFor(Function() main.TextBox.Text <> String.Empty)
                AssertExitEnds(main, "Thread_MySQL_InsertText", "Thread_Start_MySQL")
            End Sub)
        ' API mode runs a different pair of threads, which Exit must end as well.
        Ui.Run(Sub() AssertExitEnds(StartApi(), "Thread_InsertText", "Thread_Start_CoreTweet"))
    End Sub

    <Fact>
    Public Sub Browser_mode_shows_new_rescues_from_the_search_of_each_name()
        Db.Reset()
        Ui.Run(
            Sub()
                ' Names of this run alone, so that no earlier post on the server matches.
                Dim japanese = Ui.NewId(), english = Ui.NewId()
                Dim main = Ui.ShowMain()
                main.Set_Enemy_File({"120", "ティアマト" & japanese, "Tiamat" & english})
                main.btn_Start.PerformClick()
                Ui.Tweet("alice", japanese & " :参戦ID" & vbLf & "参加者募集！" & vbLf & "Lv120 ティアマト" & japanese)
                Ui.WaitFor(Function() main.TextBox.Text = japanese & " :参戦ID" & vbCrLf)
                Ui.WaitFor(Function() Clipboard.GetText() = japanese)
                Ui.Tweet("bob", english & " :参戦ID" & vbLf & "I need backup!" & vbLf & "Lv120 Tiamat" & english)
                ' Only the ID line of each post is shown, newest first, and the clipboard follows
                ' the newest ID.
                Ui.WaitFor(Function() main.TextBox.Text = english & " :参戦ID" & vbCrLf & japanese & " :参戦ID" & vbCrLf)
                Ui.WaitFor(Function() Clipboard.GetText() = english)

                main.btn_Stop.PerformClick()
                Assert.False(main.Timer.Enabled Or main.Timer_EN.Enabled)
                Assert.True(main.btn_Start.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub API_mode_streams_new_rescues_of_the_raid_until_stopped()
        Db.Reset()
        Ui.Run(
            Sub()
                Dim main = StartApi()
                ' A post of the raid with no battle ID is shown and copies nothing.
                Ui.Tweet("bob", "参加者募集中！" & vbLf & "Lv120 ティアマト")
                ' A post of the watched raid is shown as the screen name and a colon, with its
                ' text on the next line.
                Ui.WaitFor(Function() main.TextBox.Text.StartsWith("bob:"))
                Dim id = Ui.NewId()
                Dim text = id & " :参戦ID" & vbLf & "参加者募集！" & vbLf & "Lv120 ティアマト"
                Ui.Tweet("alice", text)
                Ui.WaitFor(Function() main.TextBox.Text.StartsWith("alice:" & vbCrLf & text))
                Ui.WaitFor(Function() Clipboard.GetText() = id)

                ' Stop doesn't wait for the stream's next post.
                main.btn_Stop.PerformClick()
                Assert.True(main.btn_Start.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub A_watch_that_cannot_start_reports_the_error_and_can_be_stopped()
        ' API mode with no saved keys, and DB Select mode with the database out of reach.
        For Each api In {True, False}
            Ui.DatabaseDown(Sub() Ui.Run(
                Sub()
                    ' CSV caches are written first so the window starts with the database down;
                    ' the enemy list holds only its header.
                    File.WriteAllLines("EnemysList.csv", {"ID,TAB_NAME", "0,1.0"})
                    File.WriteAllLines("EnemyNameList.csv", {"ID,LV,NAME,NAME_EN"})
                    Dim main = Ui.ShowMain()
                    Dim mode = If(api, main.TwitterAPI_Mode, main.DBSelect_Mode)
                    mode.PerformClick()
                    main.Set_Enemy_File({"120", "ティアマト", "Tiamat"})
                    main.btn_Start.PerformClick()
                    Ui.WaitFor(Function() Ui.Messages.Any())
                    ' Without TokenKeyList.csv, API mode is expected to report a
                    ' NullReferenceException, and DB Select mode the failed connection.
                    Assert.StartsWith(If(api, "エラー: System.NullReferenceException", "エラー: データベースに接続できませんでした"), Ui.Messages.Single())
                    main.btn_Stop.PerformClick()
                    Assert.True(main.btn_Start.Enabled)
                End Sub))
        Next
    End Sub
End Class
