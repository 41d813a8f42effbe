''' <summary>
''' Checks the raid chooser opened from the main window's tab items and what it hands back to
''' lbl_enemy.
''' </summary>
Public Class ListTests

    <Fact>
    Public Sub Picking_a_raid_from_a_tab_hands_its_level_and_names_to_the_main_window()
        Db.Reset()
        Ui.Run(
            Sub()
                Dim main = Ui.ShowMain()
                Dim names As String() = Nothing
                Ui.Answer(Of FrmEnemy)(
                    Sub(dialog)
                        ' Tab 1 lists its two enemies in the order Db.Reset inserted them, so row
                        ' 1 is Colossus, shown as LV100.
                        names = dialog.DataGridView.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("ENAME").Value)).ToArray()
                        dialog.DataGridView.CurrentCell = dialog.DataGridView.Rows(1).Cells(0)
                        dialog.btn_ok.PerformClick()
                    End Sub)
                main.Enemy_type.DropDownItems(0).PerformClick()
                Assert.Equal({"ティアマト", "コロッサス"}, names)
                Assert.Equal("LV100 コロッサス", main.lbl_enemy.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub A_raid_typed_on_tab_99_is_watched_in_browser_mode()
        Db.Reset()
        Ui.Run(
            Sub()
                Dim main = Ui.ShowMain()
                Ui.Answer(Of FrmEnemy)(
                    Sub(dialog)
                        ' The third tab item, tab 99, hides the grid, and level and name are typed
                        ' by hand.
                        Assert.False(dialog.DataGridView.Visible)
                        dialog.txt_Lv.Text = "200"
                        dialog.txt_Name.Text = "手入力"
                        dialog.btn_ok.PerformClick()
                    End Sub)
                main.Enemy_type.DropDownItems(2).PerformClick()
                Assert.Equal("LV200 手入力", main.lbl_enemy.Text)

                main.btn_Start.PerformClick()
                Dim id = Ui.NewId()
                ' The post carries the battle ID, then the typed level and name. With neither mode
                ' switch clicked, the test expects it in the text box and Timer_EN still off.
                Ui.Tweet("carol", id & " :参戦ID" & vbLf & "参加者募集！" & vbLf & "Lv200 手入力")
                Ui.WaitFor(Function() main.TextBox.Text.StartsWith(id & " :参戦ID"))
                Assert.False(main.Timer_EN.Enabled)
                Assert.Empty(Ui.Messages)
            End Sub)
    End Sub
End Class
