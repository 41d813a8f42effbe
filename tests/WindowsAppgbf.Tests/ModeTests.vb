Imports System.IO

''' <summary>
''' Checks that the API and DB Select mode switches exclude each other and that their last state
''' survives a restart through AppSetting.xml.
''' </summary>
Public Class ModeTests

    <Fact>
    Public Sub Each_mode_switch_turns_the_other_off_and_both_are_restored_at_the_next_start()
        Db.Reset()
        Ui.Run(
            Sub()
                Dim main = Ui.ShowMain()
                main.TwitterAPI_Mode.PerformClick()
                Assert.True(main.TwitterAPI_Mode.Checked)
                main.DBSelect_Mode.PerformClick()
                Assert.True(main.DBSelect_Mode.Checked)
                Assert.False(main.TwitterAPI_Mode.Checked)
            End Sub)
        Dim saved = File.ReadAllText("AppSetting.xml")
        Assert.Contains("<API_MODE>false</API_MODE>", saved)
        Assert.Contains("<DB_Select_MODE>true</DB_Select_MODE>", saved)
        ' sameFolder keeps the working folder, so this second start reads the AppSetting.xml the
        ' first run left.
        Ui.Run(
            Sub()
                Dim main = Ui.ShowMain()
                Assert.True(main.DBSelect_Mode.Checked)
                Assert.False(main.TwitterAPI_Mode.Checked)
            End Sub, sameFolder:=True)
    End Sub
End Class
