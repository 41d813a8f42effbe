Imports System.Diagnostics
Imports System.Net
''' <summary>
''' Collects a titled request or bug report from the user and inserts it into a database with the
''' host name, the output of a shell-run curl command and the current time. When the form is shown,
''' it captures the curl output and the host name. On OK, it first loads a user table over one
''' connection, then reconnects with that table and runs the insert SQL built by FrmMain.DbEntity.
''' Connecting, running SQL and logging errors all go through FrmMain. The form closes after a
''' successful insert and stays open on failure.
''' </summary>
Public Class FrmHelp
    Private Commit_mess As String = "送信が完了しました。"
    Private Commit_miss As String = "データベースに送信できませんでした。" & vbCrLf & "しばらく時間を置くか、エラーログを確認してください。"

    Private strFrmHelp As String = "問合せ"

    Private strIPAddress As String = String.Empty
    Private strHostName As String = String.Empty

    Private Insert_USER_DT As DataTable

    Private Sub FrmHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = strFrmHelp

        Text_Title.Text = String.Empty
        Text_Contents.Text = String.Empty

        btnOrder.Checked = True
    End Sub
    Private Sub FrmHelp_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Shown fires after the form is first displayed. This call blocks the UI thread until the
        ' curl process exits, and it yields an empty string if starting or reading the process
        ' throws.
        strIPAddress = Cmd_IPaddress_Get()
        strHostName = Dns.GetHostName()
    End Sub
    'キャンセルボタン
    Private Sub frmHelp_close(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    Private Sub btn_OK_Click(sender As Object, e As EventArgs) Handles btn_OK.Click
        Dim intType As Integer

        Try
            ' The order option maps to type 0 and the bug option to 1; if neither is checked,
            ' intType keeps its default of 0.
            If btnOrder.Checked = True Then
                intType = 0
            ElseIf btnBug.Checked = True Then
                intType = 1
            End If

            ' Title and contents must both be non-empty; otherwise the click does nothing and
            ' shows no message.
            If Text_Title.Text <> String.Empty And Text_Contents.Text <> String.Empty Then
                Dim dateInsert As DateTime = DateTime.Now

                ' This must run before Db_connect below, which is passed the table this call
                ' fills.
                Get_MySQL_USER()

                Dim strSQL As String = FrmMain.DbEntity.Insert_Contents(Text_Title.Text,
                                                                        Text_Contents.Text,
                                                                        strIPAddress,
                                                                        strHostName,
                                                                        dateInsert,
                                                                        intType)

                FrmMain.DbAccess.Db_connect(Insert_USER_DT)
                Dim blnResult As Boolean = FrmMain.DbAccess.Insert_sql(strSQL)

                If blnResult = True Then
                    '終了
                    FrmMain.DbAccess.Db_close()
                    ' Get_MySQL_USER refills the table on every OK click, so disposing it here
                    ' does not affect a later attempt.
                    Insert_USER_DT.Dispose()

                    MessageBox.Show(Commit_mess,
                                    "OK",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)
                    Me.Close()
                Else
                    FrmMain.DbAccess.Db_close()
                    Insert_USER_DT.Dispose()
                    MessageBox.Show(Commit_miss,
                                    "Error",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ' Any exception in the block is logged, the connection is closed and the same failure
            ' message is shown, leaving the form open for another try.
            FrmMain.Log_Write(ex)
            FrmMain.DbAccess.Db_close()
            MessageBox.Show(Commit_miss,
                            "Error",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function Cmd_IPaddress_Get() As String
        Try
            Dim p As New Process()
            p.StartInfo.FileName = Environment.GetEnvironmentVariable("ComSpec")
            p.StartInfo.UseShellExecute = False
            p.StartInfo.RedirectStandardOutput = True
            p.StartInfo.RedirectStandardInput = False
            p.StartInfo.CreateNoWindow = True

            p.StartInfo.Arguments = "/c curl inet-ip.info/ip"
            p.Start()

            ' All output is read before WaitForExit so the redirected pipe is drained; the text is
            ' returned raw and unparsed.
            Dim display_txt As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            p.Close()

            Return display_txt
        Catch ex As Exception
            FrmMain.Log_Write(ex)
            Return String.Empty
        End Try
    End Function
    Private Sub Get_MySQL_USER()
        Try
            FrmMain.DbAccess.Db_connect(Nothing)
            ' This opens a connection with no table, reads the rows that the insert connection
            ' will be given, and closes again; on error the field keeps its previous value.
            Insert_USER_DT = FrmMain.DbAccess.Select_sql(FrmMain.DbEntity.Get_Insert_USER())
            FrmMain.DbAccess.Db_close()
        Catch ex As Exception
            FrmMain.Log_Write(ex)
            FrmMain.DbAccess.Db_close()
        End Try
    End Sub
End Class
