Imports System.IO

''' <summary>
''' Checks the Twitter API key dialog opened from the main window's menu. A full set of keys must
''' reach TokenKeyList.csv, AppSetting.xml and the form's key table, and a set with an empty field
''' must leave all of them untouched.
''' </summary>
Public Class KeyTests

    <Fact>
    Public Sub Saved_keys_switch_on_API_mode_and_can_be_saved_again()
        Db.Reset()
        Ui.Run(
            Sub()
                Dim main = Ui.ShowMain()
                ' Saving twice shows that the second save replaces the first: the file still holds
                ' a single row with ID 1.
                For Each n In {"1", "2"}
                    Ui.Answer(Of FrmTwitterAPI)(
                        Sub(dialog)
                            dialog.CK_Text.Text = "ck" & n
                            dialog.CS_Text.Text = "cs" & n
                            dialog.AT_Text.Text = "at" & n
                            dialog.AS_Text.Text = "as" & n
                            dialog.btnOK.PerformClick()
                        End Sub)
                    main.TwitterAPI_EditMenu.PerformClick()
                    Assert.Equal({"ID,Key_CK,Key_CS,Key_AT,Key_AS", $"1,ck{n},cs{n},at{n},as{n}"}, File.ReadAllLines("TokenKeyList.csv"))
                    Assert.Equal("ck" & n, main.API_DataTable.Rows(0)("Key_CK"))
                Next
                ' Saving keys also turns API mode on and records it in AppSetting.xml, all without
                ' a message box.
                Assert.True(main.TwitterAPI_Mode.Checked)
                Assert.Contains("<API_MODE>true</API_MODE>", File.ReadAllText("AppSetting.xml"))
                Assert.Empty(Ui.Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub Keys_with_an_empty_field_are_refused_and_nothing_is_saved()
        Db.Reset()
        Ui.Run(
            Sub()
                Dim main = Ui.ShowMain()
                Ui.Answer(Of FrmTwitterAPI)(
                    Sub(dialog)
                        dialog.CK_Text.Text = "ck"
                        dialog.CS_Text.Text = "cs"
                        dialog.AT_Text.Text = "at"
                        dialog.btnOK.PerformClick()
                        ' OK with the fourth field empty shows the error and leaves the dialog
                        ' open, so Cancel is needed to close it.
                        dialog.btnCancel.PerformClick()
                    End Sub)
                main.TwitterAPI_EditMenu.PerformClick()
                Assert.Equal({"エラー: 入力されていない項目があります。" & vbCrLf & "確認してください。"}, Ui.Messages)
                Assert.False(File.Exists("TokenKeyList.csv"))
                Assert.False(File.Exists("AppSetting.xml"))
                Assert.False(main.TwitterAPI_Mode.Checked)
            End Sub)
    End Sub
End Class
