Imports System.IO
Imports System.Net

''' <summary>
''' Drives the main window's help menu items and checks their message boxes, the cached CSV lists
''' and the Request_Table rows. Each test resets the database and runs inside Ui.Run, which records
''' message boxes and answers dialogs queued with Ui.Answer before the click that opens them.
''' </summary>
Public Class HelpTests

    <Fact>
    Public Sub List_update_rewrites_the_lists_only_when_the_version_changed()
        Db.Reset()
        Ui.Run(
            Sub()
                Dim main = Ui.ShowMain()
                ' An enemy added while the version row is unchanged must not reach
                ' EnemyNameList.csv, since the first click reports the list as current.
                Db.Query("INSERT INTO Enemy_list VALUES (2, '200', 'ベルゼバブ', 'Beelzebub')")
                main.List_Update.PerformClick()
                Assert.Equal({"バージョン情報: 現在のリストバージョンは [1] です。" & vbCrLf & "最新のバージョンです。" & vbCrLf & "更新の必要はありません。"}, Ui.Messages)
                Assert.DoesNotContain("ベルゼバブ", File.ReadAllText("EnemyNameList.csv"))

                ' Tab row 0, laid as version 1.0 by Db.Reset, carries the list version. Changing
                ' its text makes the next click rewrite both CSV files.
                Db.Query("UPDATE Enemy_tabs SET TAB_NAME = '1.1' WHERE ID = 0")
                main.List_Update.PerformClick()
                Assert.Equal("OK: リストの更新が完了しました。アプリ再起動後に更新が反映されます。", Ui.Messages.Last())
                Assert.Contains("2,200,ベルゼバブ,Beelzebub", File.ReadAllLines("EnemyNameList.csv"))
                Assert.Contains("0,1.1", File.ReadAllLines("EnemysList.csv"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Version_info_shows_the_program_version()
        Db.Reset()
        Ui.Run(
            Sub()
                Ui.ShowMain().Version_info.PerformClick()
                Assert.StartsWith("情報: 現在のアプリバージョンは「 1.1 」です。", Ui.Messages.Single())
            End Sub)
    End Sub

    <Fact>
    Public Sub Inquiries_go_to_the_request_table_and_empty_ones_are_not_sent()
        Db.Reset()
        Ui.Run(
            Sub()
                Dim main = Ui.ShowMain()
                ' There are three inquiries: a request, a bug report with an empty title, and a
                ' bug report whose text holds quotes. Only two success messages are expected, so
                ' the empty title is refused without any message box.
                For Each inquiry In {({"要望", "Tiamat's list", "追加してください"}), ({"バグ報告", "", "内容だけ"}), ({"バグ報告", "落ちる", "Start で 'エラー'"})}
                    Ui.Answer(Of FrmHelp)(
                        Sub(dialog)
                            dialog.btnBug.Checked = inquiry(0) = "バグ報告"
                            dialog.btnOrder.Checked = inquiry(0) = "要望"
                            dialog.Text_Title.Text = inquiry(1)
                            dialog.Text_Contents.Text = inquiry(2)
                            dialog.btn_OK.PerformClick()
                            ' A refused inquiry leaves the dialog open, and Cancel closes it so
                            ' the next loop pass can open it again.
                            If dialog.Visible Then dialog.btn_Cancel.PerformClick()
                        End Sub)
                    main.Help_info.PerformClick()
                Next
                Assert.Equal({"OK: 送信が完了しました。", "OK: 送信が完了しました。"}, Ui.Messages)
            End Sub)
        Dim rows = Db.Query("SELECT * FROM Request_Table ORDER BY Req_ID").Rows.Cast(Of DataRow).ToList()
        ' IDs 1 and 2 show the refused inquiry took no row. Req_Part is expected as 0 for a
        ' request and 1 for a bug report.
        Assert.Equal({"1 Tiamat's list 追加してください 0", "2 落ちる Start で 'エラー' 1"}, rows.Select(Function(r) $"{r("Req_ID")} {r("Req_Titel")} {r("Req_Contents")} {r("Req_Part")}"))
        Assert.All(rows, Sub(r)
                             Assert.Equal(Dns.GetHostName(), r("Req_HostName"))
                             Assert.Equal("", r("Req_IPaddress"))
                             Assert.InRange(CDate(r("Req_Date")), Date.Now.AddMinutes(-2), Date.Now)
                         End Sub)
    End Sub
End Class
