Public Class FrmEnemy
    Private ReadOnly strFrmTitle As String = "救援一覧"
    Private Enemy_mode As Integer           ' Mode 0 戦闘パターン選択 99 パターン追加
    Private Dt_Enemys As DataTable          ' 呼び出し元のデータソース

    ''' <summary>
    ''' ロード時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmEnemy_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'タイトル表示
            Me.Text = strFrmTitle

            ' Filters the caller's table on the ID column using the mode number as a quoted
            ' string, so mode 3 builds "ID = '3'". In add mode (99) the filter still runs, but its
            ' result is not used. If Set_Datatable was never called, Select throws, and the error
            ' is only logged.
            Dim dr() As DataRow

            '抽出
            dr = Dt_Enemys.Select("ID = '" & Enemy_mode.ToString & "'")

            If Enemy_mode <> 99 Then
                DataGridView.Visible = True

                Lbl_Lv.Visible = False
                Lbl_Name.Visible = False

                txt_Lv.Visible = False
                txt_Name.Visible = False

                ' When no row matches, the grid keeps no data source, so the OK button later finds
                ' nothing to send.
                If dr.Count > 0 Then
                    DataGridView.DataSource = dr.CopyToDataTable
                End If

            Else
                ' Add mode hides the grid and shows the level and name inputs instead.
                DataGridView.Visible = False

                Lbl_Lv.Visible = True
                Lbl_Name.Visible = True

                txt_Lv.Visible = True
                txt_Name.Visible = True

            End If

        Catch ex As Exception
            FrmMain.Log_Write(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 画面表示終了時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmEnemy_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The handler is empty.
        Try
        Catch ex As Exception
            FrmMain.Log_Write(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Call this and Set_Datatable before showing the form, because Load reads both values.
    ''' </summary>
    Public Sub Mode_set(mode As Integer)
        Try
            Enemy_mode = mode
        Catch ex As Exception
            FrmMain.Log_Write(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the caller's table for Load to filter.
    ''' </summary>
    Public Sub Set_Datatable(dt As DataTable)
        Try
            Dt_Enemys = dt
        Catch ex As Exception
            FrmMain.Log_Write(ex)
        End Try
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        Try
            If Enemy_mode <> 99 Then
                Dim dt As DataTable = CType(DataGridView.DataSource, DataTable)

                If dt IsNot Nothing Then
                    If dt.Rows.Count <> 0 Then
                        ' CopyToDataTable built a new table from only the matching rows, so the
                        ' grid's current row index picks the same row in that table.
                        Dim dr As DataRow = dt.Rows(DataGridView.CurrentRow.Index)
                        ' List mode sends three values including NAME_EN, which the grid does not
                        ' show. Add mode sends three too, with no NAME_EN.
                        Dim str(2) As String

                        str(0) = dr("LV").ToString
                        str(1) = dr("NAME").ToString
                        str(2) = dr("NAME_EN").ToString

                        FrmMain.Set_Enemy_File(str)
                    End If
                End If

            Else
                ' Element 2 is left as Nothing, so Set_Enemy_File gets three slots either way.
                Dim str(2) As String

                str(0) = txt_Lv.Text
                str(1) = txt_Name.Text

                FrmMain.Set_Enemy_File(str)

            End If

            ' Closes after either branch, even when nothing was sent.
            Me.Close()

        Catch ex As Exception
            FrmMain.Log_Write(ex)
        End Try
    End Sub

    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        ' Closes without calling Set_Enemy_File, so the main form gets no values.
        Me.Close()
    End Sub
End Class
