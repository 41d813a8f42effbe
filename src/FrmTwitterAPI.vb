' Lets the user view and edit four API key strings that the main form holds in a table. On load,
' the text boxes are filled from that table. On OK, if all four boxes are filled, the keys are
' written to the main form's token file as a one-row table. The form then turns on API mode,
' stores that setting and hands the new table to the main form before closing.
Imports System.Data

Public Class FrmTwitterAPI
    '基本情報・エラー用
    Dim Error_mess As String = "データベースから開発者のキーが取得できませんでした。" + vbNewLine _
                              + "しばらくお待ちいただくかネットワーク設定をご確認ください。"
    Dim Error_mess1 As String = "入力されていない項目があります。" + vbNewLine + "確認してください。"
    Private ReadOnly strFrmTitle As String = "APIキー情報設定"
    ''' <summary>
    ''' This is replaced by a new table each time keys are written. After OK, the main form's table
    ''' is this same object.
    ''' </summary>
    Dim APIKey_Table As New DataTable

    Private Sub FrmTwitter_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            'ウィンドウタイトル設定
            Me.Text = strFrmTitle
            Me.FormBorderStyle = FormBorderStyle.FixedSingle

            ' When the main form's table has rows, only the first row's four key columns are
            ' shown. An empty table leaves all four boxes blank.
            If FrmMain.API_DataTable.Rows.Count <> 0 Then
                '現在のAPIキーを取得
                Me.CK_Text.Text = FrmMain.API_DataTable.Rows(0)("Key_CK").ToString()
                Me.CS_Text.Text = FrmMain.API_DataTable.Rows(0)("Key_CS").ToString()
                Me.AT_Text.Text = FrmMain.API_DataTable.Rows(0)("Key_AT").ToString()
                Me.AS_Text.Text = FrmMain.API_DataTable.Rows(0)("Key_AS").ToString()
            Else
                Me.CK_Text.Text = String.Empty
                Me.CS_Text.Text = String.Empty
                Me.AT_Text.Text = String.Empty
                Me.AS_Text.Text = String.Empty
            End If


        Catch ex As Exception
            FrmMain.Log_Write(ex)

        End Try
    End Sub

    Private Sub FrmTwitter_Show(sender As Object, e As EventArgs) Handles Me.Shown
        Try


        Catch ex As Exception
            FrmMain.Log_Write(ex)

        End Try

    End Sub

    'APIキーの書き込み
    Private Sub Cheng_Key_Table()

        'キーデーブル用の構造を作成
        APIKey_Table = New DataTable
        ' The key column names match those the load handler reads, so the table given to the main
        ' form at OK fits that code.
        APIKey_Table.Columns.Add("ID")
        APIKey_Table.Columns.Add("Key_CK")
        APIKey_Table.Columns.Add("Key_CS")
        APIKey_Table.Columns.Add("Key_AT")
        APIKey_Table.Columns.Add("Key_AS")

        'キーデータテーブルに追加
        Dim Key_Row As DataRow = APIKey_Table.NewRow
        ' Exactly one row with ID "1" is built. Because the table is recreated above, any earlier
        ' rows are discarded.
        Key_Row("ID") = "1"
        Key_Row("Key_CK") = CK_Text.Text
        Key_Row("Key_CS") = CS_Text.Text
        Key_Row("Key_AT") = AT_Text.Text
        Key_Row("Key_AS") = AS_Text.Text

        APIKey_Table.Rows.Add(Key_Row)

        ' The file is written before the mode switch, so a failed write is logged and shown, and
        ' leaves the mode and the main window's table unchanged.
        FrmMain.SaveToCSV(APIKey_Table, FrmMain.Token_FileName, True, FrmMain.Comma_str, Nothing, Nothing)

    End Sub

    Private Sub Set_Setting_Mode()
        ' OK sets the check box to True just before this, so the stored mode is True on that path.
        FrmMain.AppSettings.API_MODE = FrmMain.TwitterAPI_Mode.Checked
        FrmMain.OutPut_XML_Data()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' A box holding only spaces counts as filled, since only the empty string is rejected.
        Try
            '入力されていない箇所がある場合、警告を出す
            If Me.CK_Text.Text <> String.Empty And Me.CS_Text.Text <> String.Empty And Me.AT_Text.Text <> String.Empty And Me.AS_Text.Text <> String.Empty Then

                'APIキーの書き込み
                Cheng_Key_Table()

                '書き込んだ後、APIモードに切り替え
                FrmMain.TwitterAPI_Mode.Checked = True
                ' Steps run as key file, then check box, then settings, then table. An exception
                ' at any step jumps to the Catch, so the later steps and the close are skipped.
                Set_Setting_Mode()

                '書き込んだ後、画面に反映
                FrmMain.API_DataTable = APIKey_Table

                '閉じる
                Me.Close()
            Else
                '警告メッセージを出す
                '入力されていない場合、エラー
                MessageBox.Show(Error_mess1, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            ' Unlike the load handler, which only logs, this path also shows the full exception
            ' text to the user.
            FrmMain.Log_Write(ex)
            MessageBox.Show(ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        '閉じる
        Me.Close()
    End Sub

End Class
