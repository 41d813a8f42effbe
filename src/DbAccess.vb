' Reads from and writes to a MySQL database. DbAccess holds one shared connection and command.
' Db_connect must open the connection before any query runs, and Db_close ends it. DbEntity only
' builds SQL text, escaping string values first; that text is then passed to Select_sql, which
' returns a DataTable, or to Insert_sql, which returns success as a Boolean. Errors in those two
' methods are logged through FrmMain.Log_Write instead of being thrown.
Imports System.Text

''' <summary>
''' DB接続、切断、アクセス機能
''' </summary>
''' <remarks></remarks>
Public Class DbAccess

    '--MySQL接続クラス
    Private MySQL_Server_IP As String = If(Environment.GetEnvironmentVariable("MYSQL_SERVER"), "203.0.113.80")   'データベースサーバ名（MYSQL_SERVER で変更可）
    ''' <summary>
    ''' Preferred uses SSL when the server offers it and otherwise connects without it.
    ''' </summary>
    Private MySQL_SslMode As MySql.Data.MySqlClient.MySqlSslMode = MySql.Data.MySqlClient.MySqlSslMode.Preferred         'SSl接続：ssl-mode=Preferd / なし：ssl-mode=none
    Private MySQL_Port As UInteger = 53939UI    'ポート番号
    Private MySQL_UserID As String = "app-user"  'ユーザーID
    Private MySQL_Password As String = "<DB_PASSWORD>"        'パスワード
    Private MySQL_Database As String = "gbf_data"        'データベース名

    ''' <summary>
    ''' Shared by every method: Db_connect sets its connection string and opens it, and Db_close
    ''' closes it.
    ''' </summary>
    Public mysqlCon As New MySql.Data.MySqlClient.MySqlConnection
    ''' <summary>
    ''' Reused by Insert_sql, which overwrites its connection and text on each call.
    ''' </summary>
    Public sqlCommand As New MySql.Data.MySqlClient.MySqlCommand


    ''' <summary>
    ''' MySQLコネクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Db_connect(Optional Insert_User As DataTable = Nothing)
        Dim dbAuth As New MySql.Data.MySqlClient.MySqlConnectionStringBuilder

        dbAuth.Server = MySQL_Server_IP
        dbAuth.SslMode = MySQL_SslMode
        dbAuth.Port = MySQL_Port
        ' With no table, the built-in account is used. With a table that does not have exactly one
        ' row, UserID and Password are left unset.
        If Insert_User Is Nothing Then
            dbAuth.UserID = MySQL_UserID
            dbAuth.Password = MySQL_Password
        Else
            If Insert_User.Rows.Count = 1 Then
                ' These column names match the ones returned by the Get_Insert_USER query.
                dbAuth.UserID = Insert_User.Rows(0)("UserName").ToString
                dbAuth.Password = Insert_User.Rows(0)("UserPass").ToString
            End If
        End If

        dbAuth.Database = MySQL_Database

        ' There is no Try block here, so a failure to open reaches the caller, unlike in the query
        ' methods.
        mysqlCon.ConnectionString = dbAuth.ToString
        mysqlCon.Open()


    End Sub

    ''' <summary>
    ''' MySqlDB切断(接続終了)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Db_close()
        'MySqlclose
        mysqlCon.Close()
    End Sub


    ''' <summary>
    ''' Fill opens mysqlCon itself if it is closed and restores its state afterward.
    ''' </summary>
    Public Function Select_sql(query As String) As DataTable
        Try
            Dim dt As New DataTable
            Dim adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(query, mysqlCon)
            adapter.Fill(dt)

            Return dt

        Catch ex As Exception
            ' Any error returns Nothing rather than an empty table, so callers must tell the two
            ' apart.
            FrmMain.Log_Write(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' ExecuteNonQuery needs mysqlCon already open. True means no exception occurred, even if zero
    ''' rows were affected.
    ''' </summary>
    Public Function Insert_sql(query As String) As Boolean
        Try
            sqlCommand.Connection = mysqlCon
            sqlCommand.CommandText = query
            sqlCommand.ExecuteNonQuery()
            Return True

        Catch ex As Exception
            FrmMain.Log_Write(ex)
            Return False
        End Try
    End Function

End Class

Public Class DbEntity

    ''' <summary>
    ''' Each builder method replaces this with a new StringBuilder, so no text carries over between
    ''' calls.
    ''' </summary>
    Dim Select_SQL As StringBuilder

    ''' <summary>
    ''' SQL文字列エスケープ
    ''' </summary>
    ''' <param name="value">値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Esc_Str(value As String) As String
        ' Nothing is turned into an empty string before escaping, so it becomes '' in the SQL.
        Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(If(value, ""))
    End Function

    ''' <summary>
    ''' 敵一覧取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get_Enemy_tab() As String
        Select_SQL = New StringBuilder
        Select_SQL.AppendLine("select * from Enemy_tabs")
        Return Select_SQL.ToString
    End Function


    ''' <summary>
    ''' バージョン確認
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get_Varsion() As String
        Select_SQL = New StringBuilder
        Select_SQL.AppendLine("select * from Enemy_tabs Where ID = 0")
        Return Select_SQL.ToString
    End Function



    ''' <summary>
    ''' 検索対象取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get_Enemy_List() As String
        Select_SQL = New StringBuilder
        Select_SQL.AppendLine("select * from Enemy_list")
        Return Select_SQL.ToString
    End Function

    ''' <summary>
    ''' ユーザー取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get_Insert_USER() As String
        Select_SQL = New StringBuilder
        Select_SQL.AppendLine("select UserName, UserPass from MySQL_USER where ID = 1")
        Return Select_SQL.ToString
    End Function

    ''' <summary>
    ''' ツイート確認
    ''' </summary>
    ''' <param name="strLV">レベル</param>
    ''' <param name="strNAME">敵名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Get_Tweet_MySQL(strLV As String, strNAME As String) As String
        Select_SQL = New StringBuilder
        Select_SQL.AppendLine("SELECT ID, Sansen_ID, Enemy_LV, Enemy_NAME, Tweet_ID, Tweet_DATE")
        Select_SQL.AppendLine(" FROM Live_Tweet")
        ' Both values go inside single quotes after escaping. For example, strLV "100" gives
        ' Enemy_LV = '100'.
        Select_SQL.AppendLine(" WHERE Enemy_LV = '" & Esc_Str(strLV) & "' AND Enemy_NAME = '" & Esc_Str(strNAME) & "'")
        ' The highest ID comes first, so LIMIT 1 returns only the newest match, or no rows if
        ' there is none.
        Select_SQL.AppendLine(" ORDER BY ID DESC")
        Select_SQL.AppendLine(" LIMIT 1 ;")
        Return Select_SQL.ToString
    End Function


    Public Function Insert_Contents(Titel As String, Contents As String, IPaddr As String, HostName As String, Req_Time As Date, Req_Part As Integer) As String
        Select_SQL = New StringBuilder
        Select_SQL.Append("insert into Request_Table(Req_ID, Req_Titel, Req_Contents, Req_IPaddress, Req_HostName, Req_Date, Req_Part) ")
        ' With no rows, max is NULL and the ID becomes 1. If the highest Req_ID is 7, the new row
        ' gets 8. The aggregate select always yields exactly one row to insert.
        Select_SQL.Append(" select COALESCE(max(Req_ID)+1, 1),")
        Select_SQL.Append(" '" & Esc_Str(Titel) & "',")
        Select_SQL.Append(" '" & Esc_Str(Contents) & "',")
        Select_SQL.Append(" '" & Esc_Str(IPaddr) & "',")
        Select_SQL.Append(" '" & Esc_Str(HostName) & "',")
        ' The fixed pattern and invariant culture give a 24-hour timestamp that does not depend on
        ' the machine's locale.
        Select_SQL.Append(" '" & Req_Time.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',")
        ' The integer is quoted as text, so 3 becomes '3'.
        Select_SQL.Append(" '" & Req_Part & "' ")
        Select_SQL.Append(" from Request_Table")
        Return Select_SQL.ToString

    End Function

End Class
