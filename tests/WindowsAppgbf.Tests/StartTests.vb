Imports System.IO

''' <summary>
''' Checks start-up with and without the database: the tab menu it builds, the CSV cache it writes,
''' and the error shown when neither source is at hand.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_lists_the_tabs_and_caches_the_lists_for_the_next_start()
        Db.Reset()
        Dim shows As Action =
            Sub()
                Dim main = Ui.ShowMain()
                ' Tab 0 holds the list version and must not appear among the menu items.
                Assert.Equal({"マグナ", "ハイレベル", "パターン追加"}, main.Enemy_type.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                Assert.Empty(Ui.Messages)
            End Sub
        Ui.Run(shows)
        Assert.Equal({"ID,TAB_NAME", "0,1.0", "1,マグナ", "2,ハイレベル", "99,パターン追加"}, File.ReadAllLines("EnemysList.csv"))
        Assert.Contains("1,120,ティアマト,Tiamat", File.ReadAllLines("EnemyNameList.csv"))

        ' The second start reads both files, with the database out of reach.
        Ui.DatabaseDown(Sub() Ui.Run(shows, sameFolder:=True))
    End Sub

    <Fact>
    Public Sub Start_without_database_or_cache_reports_the_error()
        ' A fresh working folder has no CSV cache, so with the database down there is nothing to
        ' build the menu from.
        Ui.DatabaseDown(Sub() Ui.Run(
            Sub()
                Dim main = Ui.ShowMain()
                Assert.StartsWith("エラー: データベースに接続できませんでした", Ui.Messages.First())
                Assert.Equal(0, main.Enemy_type.DropDownItems.Count)
                Assert.True(File.Exists("ErrorLog.log"))
            End Sub))
    End Sub
End Class
