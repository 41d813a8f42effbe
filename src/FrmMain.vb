' Loads enemy lists from CSV files in the working directory, querying the database and writing the
' CSV only when a file is missing, and builds an enemy-type menu from them. Once started, it
' watches for eight-hex-digit IDs in one of three modes chosen by two mutually exclusive menu
' checks: a CoreTweet filter stream, a polling database query, or two WebView2 search pages
' reloaded on timers and scanned with a regex. Each mode passes what it finds through shared
' fields (Enemy_text, Old_Enemy_text, MySQL_TweetText, Clipboard_String). A worker loop or timer
' handler compares that value with the last one, adds it to the top of the text box and copies it
' to the clipboard. Ename_File must be set through Set_Enemy_File before Start does anything, and
' Loop_Flag is the one switch that Stop clears to end the worker loops. Settings are kept in an
' XML file through XmlSerializer, and exceptions are appended to a log file.
Imports System.IO
Imports MySql.Data.MySqlClient
Imports System.Text

Imports CoreTweet
Imports CoreTweet.Streaming

Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization

Public Class FrmMain
    ''' <summary>
    ''' Shown only in the version dialog; the list version is tracked separately in Varsion_num,
    ''' read from the row with key 0 of the tab CSV.
    ''' </summary>
    Dim APP_Version As String = "1.1"
    Private ReadOnly strFrmTitle As String = "GBF 救援ツール"
    Private E_str1 As String = "データベースに接続できませんでした"
    Private E_str2 As String = "サーバーがダウンしている可能性があります"

    ''' <summary>
    ''' Matches eight uppercase hexadecimal characters, one whitespace character and a fixed label;
    ''' every extractor keeps only the first eight characters, so a match starting "0A1B2C3D" yields
    ''' the ID "0A1B2C3D".
    ''' </summary>
    Dim Pattern_String As String = "[0-9A-F]{8}\s:参戦ID"
    Public Comma_str As String = ","
    Dim Enemy_File_Name As String = "EnemyNameList.csv"
    Dim EnemyList_File_Name As String = "EnemysList.csv"
    ''' <summary>
    ''' Starts with a backslash because Log_Write appends it directly to CurrentDir, while the other
    ''' names are joined with an explicit "\" or opened relative to the working directory.
    ''' </summary>
    Dim LOG_File_Name As String = "\ErrorLog.log"
    Public Token_FileName As String = "TokenKeyList.csv"
    Public APP_Setting_FileName As String = "AppSetting.xml"

    ''' <summary>
    ''' Created once and reused as a modal dialog; it gets the enemy table when the form is shown
    ''' and a mode number for each menu click.
    ''' </summary>
    Dim FrmEnemy As New FrmEnemy
    Dim Dt_Enemy As New DataTable
    Dim Dt_Enemy_tabs As New DataTable
    Public DbAccess As New DbAccess
    Public DbEntity As New DbEntity
    Dim Ename_File() As String
    Dim FrmHelp As New FrmHelp
    Dim FrmTwitterAPI As New FrmTwitterAPI
    Public API_DataTable As New DataTable

    Public AppSettings As New AppSettings

    Dim Varsion_num As Double = 0
    ''' <summary>
    ''' Set True by Start and cleared by Stop and by the API-editor and help menus; the worker loops
    ''' and the database poller run only while it is True, and Start will not run again until it is
    ''' cleared.
    ''' </summary>
    Dim Loop_Flag As Boolean = False

    ''' <summary>
    ''' Written by the stream thread or the first timer handler; the Old_ copy holds the last value
    ''' shown, so an unchanged ID is not shown or copied twice. The database loop also reuses
    ''' Old_Enemy_text for its own comparison.
    ''' </summary>
    Dim Enemy_text As String = String.Empty
    Dim Old_Enemy_text As String = String.Empty
    Dim Enemy_text_EN As String = String.Empty
    Dim Old_Enemy_text_EN As String = String.Empty

    Public ErrorLOG_File As StreamWriter
    Public CurrentDir As String = Directory.GetCurrentDirectory
    Public Now_DateTime As DateTime

    Dim Consumer_Key As String = String.Empty
    Dim Consumer_Key_Secret As String = String.Empty
    Dim Access_Token As String = String.Empty
    Dim Access_Token_Secret As String = String.Empty

    Dim CoreTweet_Token As Tokens
    Dim CoreTweet_Token_EN As Tokens
    ''' <summary>
    ''' These Thread objects are replaced by fresh ones before each start, because a Thread can only
    ''' be started once; the first instances give IsAlive checks in Stop and FormClosed a non-null
    ''' object.
    ''' </summary>
    Dim Thread_InsertText As New Thread(New ThreadStart(AddressOf CoreTweet_Insert_Text))
    Dim Thread_Start_CoreTweet As New Thread(New ThreadStart(AddressOf Threading_Start))

    Dim Search_Enamy_Name As String = String.Empty
    Dim CoreTweet_Stream As IEnumerable(Of StreamingMessage)
    Dim CoreTweet_Status As Status
    Dim CoreTweet_EventMessage As EventMessage

    ''' <summary>
    ''' Written by a worker loop and read by Set_Clipboard_Text on its own STA thread when that
    ''' thread runs.
    ''' </summary>
    Dim Clipboard_String As String = String.Empty

    Dim Thread_MySQL_InsertText As New Thread(New ThreadStart(AddressOf MySQL_Insert_Text))
    Dim Thread_Start_MySQL As New Thread(New ThreadStart(AddressOf Threading_MySQL_Start))
    Dim MySQL_DataTable As DataTable
    ''' <summary>
    ''' Three elements in the order Sansen_ID, Tweet_ID, Tweet_DATE, replaced by the poller on each
    ''' single-row result and read by MySQL_Insert_Text.
    ''' </summary>
    Dim MySQL_TweetText() As String

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Text = strFrmTitle
            Dt_Enemy_tabs = Get_Menubar_Dt()
            If Dt_Enemy_tabs.Rows.Count > 0 Then
                For Each Dt_Enemy_tabs_Row As DataRow In Dt_Enemy_tabs.Rows
                    ' A row whose first column is "0" holds the list version in column 1 instead
                    ' of an enemy type; both the string and the numeric 0 are tested because CSV
                    ' rows hold strings while database rows may hold a number.
                    If Dt_Enemy_tabs_Row(0).Equals("0") Or Dt_Enemy_tabs_Row(0).Equals(0) Then
                        Varsion_num = Double.Parse(Dt_Enemy_tabs_Row(1).ToString)
                    Else
                        ' Every other row becomes a menu item, and all items share
                        ' Enemy_Mode_Load, which finds the row again by the item text.
                        Dim tEnemy As ToolStripItem = Enemy_type.DropDownItems.Add(Dt_Enemy_tabs_Row(1).ToString)
                        AddHandler tEnemy.Click, AddressOf Enemy_Mode_Load
                    End If
                Next
            End If
        Catch ex As Exception
            Log_Write(ex)
            MessageBox.Show(ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub FrmMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            lbl_enemy.Text = Nothing
            ' The enemy list, API keys and saved settings are loaded once the form is displayed;
            ' Load_XML_Setting runs last so the menu checks reflect the saved file.
            Dt_Enemy = Get_Enemy_List_Dt()
            FrmEnemy.Set_Datatable(Dt_Enemy)
            API_DataTable = Get_APIKey_List_CSV()
            Load_XML_Setting()
        Catch ex As Exception
            Log_Write(ex)
            MessageBox.Show(ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub Enemy_Mode_Load(sender As Object, e As EventArgs)
        Try
            Dim EName = CType(sender, ToolStripMenuItem)
            ' Looks up the tab row whose column 1 equals the clicked item's text; if zero or
            ' several rows match, the dialog opens with whatever mode it had before.
            Dim target As DataRow() = Dt_Enemy_tabs.Select(Dt_Enemy_tabs.Columns(1).ColumnName & " = " & "'" & EName.ToString & "'")
            If target.Length = 1 Then
                FrmEnemy.Mode_set(Integer.Parse(target(0)(0).ToString))
            End If
            FrmEnemy.ShowDialog()
        Catch ex As Exception
            Log_Write(ex)
            MessageBox.Show(ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Cache-first: the CSV is read when present; otherwise the database result is saved to the
    ''' CSV, so later launches need no connection. On failure it shows the error and returns
    ''' Nothing.
    ''' </summary>
    Private Function Get_Menubar_Dt() As DataTable
        Try
            Dim FilePath As String = Environment.CurrentDirectory & "\" & EnemyList_File_Name
            If File.Exists(FilePath) Then
                Dim tmp As New DataTable
                ReadCSV(tmp, True, EnemyList_File_Name, Comma_str, False)
                Return tmp
            Else
                DbAccess.Db_connect(Nothing)
                Dim result_Dt As DataTable
                result_Dt = DbAccess.Select_sql(DbEntity.Get_Enemy_tab())
                DbAccess.Db_close()
                SaveToCSV(result_Dt, EnemyList_File_Name, True, Comma_str, Nothing, Nothing)
                Return result_Dt
            End If
        Catch ex As Exception
            Log_Write(ex)
            MessageBox.Show(E_str1 & vbCrLf & E_str2 & vbCrLf & ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    Private Sub TwitterAPI_EditMenu_Click(sender As Object, e As EventArgs) Handles TwitterAPI_EditMenu.Click
        ' Opening the API editor stops both timers and clears Loop_Flag so the worker loops wind
        ' down; the threads are not joined here, and Start is re-enabled.
        Timer.Enabled = False
        Timer_EN.Enabled = False
        Loop_Flag = False
        btn_Start.Enabled = True
        FrmTwitterAPI.ShowDialog()
    End Sub
    ''' <summary>
    ''' Compares Varsion_num with column 1 of the single row from Get_Varsion; only when they differ
    ''' are both CSV files rewritten from the database.
    ''' </summary>
    Private Sub List_Update_Click(sender As Object, e As EventArgs) Handles List_Update.Click
        Try
            Dim result_Dt As New DataTable
            Dim result_varsion As Double
            Dim Varsion_data, Message_str As String
            Varsion_data = "現在のリストバージョンは [" & Varsion_num.ToString() & "] です。"
            DbAccess.Db_connect(Nothing)
            result_Dt = DbAccess.Select_sql(DbEntity.Get_Varsion())
            ' If the query does not return exactly one row, result_varsion stays 0, so a local
            ' version of 0 is reported as current, while a local 1.2 would trigger a download.
            If result_Dt.Rows.Count = 1 Then
                For Each result_Dt_Row As DataRow In result_Dt.Rows
                    result_varsion = Double.Parse(result_Dt_Row(1).ToString)
                Next
            End If
            If Varsion_num = result_varsion Then
                DbAccess.Db_close()
                Message_str = "最新のバージョンです。" & vbCrLf & "更新の必要はありません。"
                MessageBox.Show(Varsion_data & vbCrLf & Message_str, "バージョン情報", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Only the CSV files and Varsion_num change; the menu and Dt_Enemy in memory are
                ' not rebuilt, so new lists take effect only when Load and Shown run again.
                result_Dt = DbAccess.Select_sql(DbEntity.Get_Enemy_tab())
                SaveToCSV(result_Dt, EnemyList_File_Name, True, Comma_str, Nothing, Nothing)
                If result_Dt.Rows.Count > 0 Then
                    For Each Dt_Enemy_tabs_Row As DataRow In result_Dt.Rows
                        If Dt_Enemy_tabs_Row(0).Equals("0") Or Dt_Enemy_tabs_Row(0).Equals(0) Then
                            Varsion_num = Double.Parse(Dt_Enemy_tabs_Row(1).ToString)
                        End If
                    Next
                End If
                result_Dt.Clear()
                result_Dt = DbAccess.Select_sql(DbEntity.Get_Enemy_List())
                SaveToCSV(result_Dt, Enemy_File_Name, True, Comma_str, Nothing, Nothing)
                DbAccess.Db_close()
                Message_str = "リストの更新が完了しました。アプリ再起動後に更新が反映されます。"
                MessageBox.Show(Message_str, "OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            Dim Message_str = "更新できませんでした。"
            Log_Write(ex)
            MessageBox.Show(Message_str & vbCrLf & E_str1 & vbCrLf & E_str2 & vbCrLf & ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Closes the connection on the error path as well.
            DbAccess.Db_close()
        End Try
    End Sub

    Private Sub Version_info_Click(sender As Object, e As EventArgs) Handles Version_info.Click
        Dim Version_Text As String = "現在のアプリバージョンは「 " & APP_Version & " 」です。"
        Dim OutCompany_Text As String = "by DranoVan(Twitter = @DranoVan)"
        MessageBox.Show(Version_Text & vbCrLf & OutCompany_Text, "情報", MessageBoxButtons.OK, MessageBoxIcon.Question)
    End Sub

    Private Sub Help_info_Click(sender As Object, e As EventArgs) Handles Help_info.Click
        ' Same shutdown steps as the API editor before showing the help dialog.
        Timer.Enabled = False
        Timer_EN.Enabled = False
        Loop_Flag = False
        btn_Start.Enabled = True
        FrmHelp.ShowDialog()
    End Sub
    Private Function Get_Enemy_List_Dt() As DataTable
        Try
            Dim Enemy_File_DataTable As New DataTable
            Dim FilePath As String = Environment.CurrentDirectory & "\" & Enemy_File_Name
            If File.Exists(FilePath) Then
                ReadCSV(Enemy_File_DataTable, True, Enemy_File_Name, Comma_str, False)
                Return Enemy_File_DataTable
            End If
            DbAccess.Db_connect(Nothing)
            Dim result_Dt As DataTable
            result_Dt = DbAccess.Select_sql(DbEntity.Get_Enemy_List())
            DbAccess.Db_close()
            SaveToCSV(result_Dt, Enemy_File_Name, True, Comma_str, Nothing, Nothing)
            Return result_Dt
        Catch ex As Exception
            Log_Write(ex)
            MessageBox.Show(E_str1 & vbCrLf & E_str2 & vbCrLf & ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' A missing key file gives an empty table, not Nothing, so Set_API_Settings finds no row and
    ''' leaves CoreTweet_Token unset.
    ''' </summary>
    Private Function Get_APIKey_List_CSV() As DataTable
        Try
            Dim APIKey_File_DataTable As New DataTable
            Dim FilePath As String = Environment.CurrentDirectory & "\" & Token_FileName
            If File.Exists(FilePath) Then
                ReadCSV(APIKey_File_DataTable, True, Token_FileName, Comma_str, False)
            End If
            Return APIKey_File_DataTable
        Catch ex As Exception
            Log_Write(ex)
            Return Nothing
        End Try
    End Function

    Private Sub TwitterAPI_Mode_Click(sender As Object, e As EventArgs) Handles TwitterAPI_Mode.Click
        ' Keeps the two mode checks exclusive: checking one clears the other, and both cleared
        ' selects browser mode in Start. The check state is read as it stands when the handler
        ' runs, and every click saves the XML at once.
        AppSettings.API_MODE = TwitterAPI_Mode.Checked
        If DBSelect_Mode.Checked = True Then
            DBSelect_Mode.Checked = False
            AppSettings.DB_Select_MODE = DBSelect_Mode.Checked
        End If
        OutPut_XML_Data()
    End Sub

    Private Sub DBSelect_Mode_Click(sender As Object, e As EventArgs) Handles DBSelect_Mode.Click
        AppSettings.DB_Select_MODE = DBSelect_Mode.Checked
        If TwitterAPI_Mode.Checked = True Then
            TwitterAPI_Mode.Checked = False
            AppSettings.API_MODE = TwitterAPI_Mode.Checked
        End If
        OutPut_XML_Data()
    End Sub

    Private Sub Load_XML_Setting()
        ' When the file is missing or cannot be read, AppSettings keeps its defaults and the menu
        ' checks keep their designer state.
        If InPut_XML_Data() = True Then
            TwitterAPI_Mode.Checked = AppSettings.API_MODE
            DBSelect_Mode.Checked = AppSettings.DB_Select_MODE
        End If
    End Sub

    ''' <summary>
    ''' Element 0 is the LV prefix or the "???" marker, element 1 the first search name and element
    ''' 2 the second name used by the second web view; the label shows elements 0 and 1.
    ''' </summary>
    Public Sub Set_Enemy_File(file() As String)
        Try
            Ename_File = file
            If Ename_File.Count > 0 Then
                lbl_enemy.Text = "LV" & Ename_File(0) & " " & Ename_File(1)
            End If
        Catch ex As Exception
            Log_Write(ex)
            MessageBox.Show(ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub Exit_btn(sender As Object, e As EventArgs) Handles ExitMenuItem.Click
        Me.Close()
    End Sub

    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    Private Sub FrmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Aborts every thread still running; otherwise a worker spinning on Loop_Flag or blocked
        ' on the stream, being a foreground thread, would keep the process alive after the window
        ' closes.
        If Thread_InsertText.IsAlive Then
            Thread_InsertText.Abort()
        End If
        If Thread_Start_CoreTweet.IsAlive Then
            Thread_Start_CoreTweet.Abort()
        End If
        If Thread_MySQL_InsertText.IsAlive Then
            Thread_MySQL_InsertText.Abort()
        End If
        If Thread_Start_MySQL.IsAlive Then
            Thread_Start_MySQL.Abort()
        End If
    End Sub
    Public Sub OutPut_XML_Data()
        Try
            Dim FilePath As String = Environment.CurrentDirectory & "\" & APP_Setting_FileName
            Dim xmlSe As New XmlSerializer(GetType(AppSettings))
            ' Overwrites the settings file as UTF-8 without a byte-order mark; failures are only
            ' logged, with no message to the user.
            Dim writer As New StreamWriter(FilePath, False, New UTF8Encoding(False))
            xmlSe.Serialize(writer, AppSettings)

            writer.Close()

        Catch ex As Exception
            Log_Write(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the file exists and deserializes; in that case the AppSettings
    ''' instance is replaced, not updated in place.
    ''' </summary>
    Public Function InPut_XML_Data() As Boolean
        Try
            Dim FilePath As String = Environment.CurrentDirectory & "\" & APP_Setting_FileName
            Dim xmlSe As New XmlSerializer(GetType(AppSettings))
            If File.Exists(FilePath) Then
                Dim file As New StreamReader(FilePath, New UTF8Encoding(False))
                AppSettings = CType(xmlSe.Deserialize(file), AppSettings)
                file.Close()
                Return True
            End If
            Return False
        Catch ex As Exception
            Log_Write(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes to fileName relative to the working directory. When quote is Nothing, VB treats it as
    ''' equal to "", so no replacing happens and it adds nothing; a table with columns A,B and one
    ''' row 1,x becomes the lines "A,B" and "1,x".
    ''' </summary>
    Public Sub SaveToCSV(dt As DataTable, fileName As String, hasHeader As Boolean, separator As String, quote As String, replace As String)
        Dim rowCount As Integer = dt.Rows.Count, columnCount As Integer = dt.Columns.Count
        Dim str As String
        Dim sw As New StreamWriter(fileName, False, System.Text.Encoding.GetEncoding("UTF-8"))

        'ヘッダー
        If hasHeader Then
            For c As Integer = 0 To columnCount - 1
                If quote <> "" Then
                    str = dt.Columns(c).ColumnName.Replace(quote, replace)
                Else
                    str = dt.Columns(c).ColumnName
                End If

                If c <> columnCount - 1 Then
                    sw.Write(quote & str & quote & separator)
                Else
                    sw.WriteLine(quote & str & quote)
                End If
            Next
        End If

        'データ行の出力
        For r As Integer = 0 To rowCount - 1
            For c As Integer = 0 To columnCount - 1
                If quote <> "" Then
                    str = dt.Rows(r).Item(c).ToString.Replace(quote, replace)
                Else
                    str = dt.Rows(r).Item(c).ToString
                End If

                If c <> columnCount - 1 Then
                    sw.Write(quote & str & quote & separator)
                Else
                    sw.WriteLine(quote & str & quote)
                End If
            Next
        Next

        sw.Close()

    End Sub

    Public Sub ReadCSV(dt As DataTable, hasHeader As Boolean, fileName As String, separator As String, quote As Boolean)
        ' Reads with the same delimiter SaveToCSV wrote; all callers pass quote False, so quote
        ' characters are kept as field text.
        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(fileName, System.Text.Encoding.GetEncoding("UTF-8"))
        parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
        parser.SetDelimiters(separator)
        parser.HasFieldsEnclosedInQuotes = quote

        Dim fields As String()

        'ヘッダー
        If parser.EndOfData = False Then
            fields = parser.ReadFields
            Dim columnCount As Integer = fields.Length
            If hasHeader Then
                For c As Integer = 0 To columnCount - 1
                    dt.Columns.Add(New DataColumn(fields(c)))
                Next
            Else
                For c As Integer = 0 To columnCount - 1
                    dt.Columns.Add(New DataColumn)
                Next
                Dim dr As DataRow = dt.NewRow
                For c As Integer = 0 To columnCount - 1
                    dr(c) = fields(c)
                Next
                dt.Rows.Add(dr)
            End If
        End If


        Do Until parser.EndOfData
            fields = parser.ReadFields()
            Dim dr As DataRow = dt.NewRow
            ' Fields are copied only up to the column count, so extra fields are dropped and a
            ' shorter record raises an index exception that the caller catches.
            For c As Integer = 0 To dt.Columns.Count - 1
                dr(c) = fields(c)
            Next
            dt.Rows.Add(dr)
        Loop
        parser.Close()

    End Sub

    Public Sub Log_Write(ex As Exception)
        ' Opens in append mode and closes after each entry, so the log is never held open between
        ' errors; each entry is the timestamp followed by the exception text.
        ErrorLOG_File = My.Computer.FileSystem.OpenTextFileWriter(CurrentDir & LOG_File_Name, True)
        Now_DateTime = DateTime.Now
        ErrorLOG_File.WriteLine(Now_DateTime & vbCrLf & ex.ToString)
        ErrorLOG_File.Close()
    End Sub

    Private Sub Start_Btn() Handles btn_Start.Click
        Try
            ' Runs only when Ename_File is set and not empty, and when no session is already
            ' running.
            If Ename_File IsNot Nothing Then
                If Ename_File.Count > 0 Then
                    If Loop_Flag = False Then
                        Loop_Flag = True
                        ' API mode builds the token and starts the stream worker; database mode
                        ' starts the polling worker; with neither checked, the web views are
                        ' navigated and a timer starts for each non-empty name.
                        If TwitterAPI_Mode.Checked = True And DBSelect_Mode.Checked = False Then
                            Set_API_Settings()
                            If Ename_File(1) <> String.Empty Or Ename_File(1) <> Nothing Then
                                Thread_InsertText = New Thread(New ThreadStart(AddressOf CoreTweet_Insert_Text))
                                Thread_InsertText.Start()
                            End If
                        ElseIf DBSelect_Mode.Checked = True And TwitterAPI_Mode.Checked = False Then
                            Thread_MySQL_InsertText = New Thread(New ThreadStart(AddressOf MySQL_Insert_Text))
                            Thread_MySQL_InsertText.Start()
                        ElseIf TwitterAPI_Mode.Checked = False And DBSelect_Mode.Checked = False Then
                            URL_Set()
                            If Ename_File(1) <> String.Empty Or Ename_File(1) <> Nothing Then

                                ' The 3500 ms interval leaves room for the 2500 ms wait inside the
                                ' tick handler.
                                Timer.Interval = 3500
                                Timer.Enabled = True
                            End If
                            If Ename_File(2) <> String.Empty Or Ename_File(2) <> Nothing Then
                                Timer_EN.Interval = 3500
                                Timer_EN.Enabled = True
                            End If
                        End If
                        btn_Start.Enabled = False
                    End If
                End If
            End If
        Catch ex As Exception
            Log_Write(ex)
            MessageBox.Show(ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub Stop_Btn() Handles btn_Stop.Click
        Timer.Enabled = False
        Timer_EN.Enabled = False
        Loop_Flag = False

        ' Joining blocks the UI thread until each worker loop sees Loop_Flag cleared and its inner
        ' thread finishes. The stream thread waits for the next post, so it is aborted.
        If Thread_Start_CoreTweet.IsAlive = True Then
            Thread_Start_CoreTweet.Abort()
        End If
        If Thread_InsertText.IsAlive = True Then
            Thread_InsertText.Join()
        End If

        If Thread_MySQL_InsertText.IsAlive = True Then
            Thread_MySQL_InsertText.Join()
        End If

        ' Start is re-enabled only after the joins return.
        btn_Start.Enabled = True

    End Sub

    ''' <summary>
    ''' Clipboard access needs an STA thread and worker threads are not STA by default, so each copy
    ''' runs on a new short-lived STA thread.
    ''' </summary>
    Private Sub Set_Clipboard_Thread()
        Dim thread As New Thread(AddressOf Set_Clipboard_Text)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
    End Sub
    Private Sub Set_Clipboard_Text()
        Clipboard.SetText(Clipboard_String)
    End Sub
    Public Sub GetTextBox(ByRef sb As StringBuilder)
        ' When called off the UI thread, the append is queued with BeginInvoke and the method
        ' returns before sb holds the text.
        If (TextBox.InvokeRequired) Then
            Dim d As New myGetText(AddressOf GetTextBox)
            Me.BeginInvoke(d, New Object() {sb})
        Else
            sb.Append(TextBox.Text)
        End If
    End Sub
    Public Sub SetTextBox(ByVal str As String)
        ' Inserting at position 0 puts the newest entry at the top; BeginInvoke queues the insert
        ' without waiting for it.
        If (TextBox.InvokeRequired) Then
            Dim d As New mySetText(AddressOf SetTextBox)
            Me.BeginInvoke(d, New Object() {str})
        Else
            TextBox.SelectionStart = 0
            TextBox.SelectedText = str
        End If
    End Sub

    Delegate Sub myGetText(ByRef sb As StringBuilder)
    Delegate Sub mySetText(ByVal ss As String)

    ''' <summary>
    ''' Waits st milliseconds on the UI thread while DoEvents keeps messages, including timer ticks,
    ''' flowing, and sleeps 10 ms per pass.
    ''' </summary>
    Private Sub sWaitTime(ByVal st As Long)
        Dim sTime As Long = Environment.TickCount

        Do While (Environment.TickCount - sTime) < st
            System.Windows.Forms.Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    Private Sub URL_Set()
        ' "???" in element 0 searches by name alone; otherwise the query is "LV" plus element 0, a
        ' space and the name, so "100" and "X" give "LV100 X". CoreWebView2 must already be
        ' initialized.
        If Ename_File(1) <> "" And Ename_File(1) <> Nothing Then
            If Ename_File(0).Equals("???") Then
                Dim URL1 As String = "https://twitter.com/search?q=" & Ename_File(1) & "&src=typed_query&f=live"
                WebView.CoreWebView2.Navigate(URL1)

            Else
                Dim URL1 As String = "https://twitter.com/search?q=LV" & Ename_File(0) & " " & Ename_File(1) & "&src=typed_query&f=live"
                WebView.CoreWebView2.Navigate(URL1)
            End If

        End If
        If Ename_File(2) <> "" And Ename_File(2) <> Nothing Then
            If Ename_File(0).Equals("???") Then
                Dim URL2 As String = "https://twitter.com/search?q=" & Ename_File(2) & "&src=typed_query&f=live"
                WebView_EN.CoreWebView2.Navigate(URL2)

            Else
                Dim URL2 As String = "https://twitter.com/search?q=LV" & Ename_File(0) & " " & Ename_File(2) & "&src=typed_query&f=live"
                WebView_EN.CoreWebView2.Navigate(URL2)
            End If
        End If
    End Sub
#Region "Twitter_API_TEXT"

    Private Sub Set_API_Settings()
        ' Only a key table with exactly one row is used, read from the columns Key_CK, Key_CS,
        ' Key_AT and Key_AS; otherwise the token keeps its earlier value.
        If API_DataTable.Rows.Count = 1 Then
            Consumer_Key = API_DataTable.Rows(0)("Key_CK").ToString
            Consumer_Key_Secret = API_DataTable.Rows(0)("Key_CS").ToString()
            Access_Token = API_DataTable.Rows(0)("Key_AT").ToString()
            Access_Token_Secret = API_DataTable.Rows(0)("Key_AS").ToString()

            CoreTweet_Token = CoreTweet.Tokens.Create(Consumer_Key, Consumer_Key_Secret, Access_Token, Access_Token_Secret)
        End If
    End Sub

    ''' <summary>
    ''' Substring(0, 8) cannot overrun, because any match begins with exactly eight hex characters.
    ''' </summary>
    Private Function Parse_String_ID(ByVal E_ID As String) As String
        Dim RegExp_Match As MatchCollection = Regex.Matches(E_ID, Pattern_String)
        ' Only the first match is used. Text with no match gives an empty string.
        If RegExp_Match.Count = 0 Then Return String.Empty
        Return RegExp_Match(0).Value.Substring(0, 8)
    End Function

    ''' <summary>
    ''' Starts the stream thread, then checks Enemy_text over and over with no pause until Loop_Flag
    ''' clears, and finally waits for the stream thread to end.
    ''' </summary>
    Private Sub CoreTweet_Insert_Text()
        If Ename_File(1) <> String.Empty Or Ename_File(1) <> Nothing Then
            Thread_Start_CoreTweet = New Thread(New ThreadStart(AddressOf Threading_Start))
            Thread_Start_CoreTweet.Start()
            While Loop_Flag
                If Enemy_text <> String.Empty And Enemy_text <> Old_Enemy_text Then
                    SetTextBox(Enemy_text)
                    Old_Enemy_text = Enemy_text
                    ' Only text with a recognised ID is copied; the whole post is still shown
                    ' either way.
                    Clipboard_String = Parse_String_ID(Enemy_text)
                    If Clipboard_String <> String.Empty Then Set_Clipboard_Thread()
                End If
            End While
            Thread_Start_CoreTweet.Join()
        End If
    End Sub
    Private Sub Threading_Start()
        Try
            ' The track phrase is always "LV" plus element 0 and element 1; unlike URL_Set, there
            ' is no "???" case here.
            Search_Enamy_Name = "LV" & Ename_File(0) & " " & Ename_File(1)
            CoreTweet_Stream = CoreTweet_Token.Streaming.Filter(track:=Search_Enamy_Name)
            For Each message In CoreTweet_Stream
                If TypeOf message Is StatusMessage Then
                    CoreTweet_Status = CType(message, StatusMessage).Status
                    ' Stores the screen name, a line break and the post text, which the insert
                    ' loop both shows and scans for an ID.
                    Enemy_text = $"{CoreTweet_Status.User.ScreenName}:{vbCrLf}{CoreTweet_Status.Text}" & vbCrLf
                    ' Loop_Flag is checked only after a message arrives, so Stop aborts this thread
                    ' rather than wait for the next streamed message.
                    If Not Loop_Flag Then Exit For
                ElseIf TypeOf message Is EventMessage Then
                    CoreTweet_EventMessage = CType(message, EventMessage)
                    Enemy_text = $"{CoreTweet_EventMessage.Event}:{vbCrLf}{CoreTweet_EventMessage.Source.ScreenName}->{CoreTweet_EventMessage.Target.ScreenName}" & vbCrLf
                    If Not Loop_Flag Then Exit For
                End If
            Next
        Catch ex As ThreadAbortException
            ' Stop or Exit ended the thread: nothing to report.
        Catch ex As Exception
            Log_Write(ex)
            MessageBox.Show(ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region
#Region "MYSQL_TEXT"
    ''' <summary>
    ''' Same structure as the stream worker, but compares Sansen_ID with Old_Enemy_text and copies
    ''' Sansen_ID as-is without a regex check.
    ''' </summary>
    Private Sub MySQL_Insert_Text()
        If Ename_File(1) <> String.Empty Or Ename_File(1) <> Nothing Then
            Thread_Start_MySQL = New Thread(New ThreadStart(AddressOf Threading_MySQL_Start))
            Thread_Start_MySQL.Start()
            While Loop_Flag
                If MySQL_TweetText IsNot Nothing Then
                    If MySQL_TweetText(0) <> String.Empty And MySQL_TweetText(0) <> Old_Enemy_text Then
                        ' Shows the ID, then the date in brackets and the Tweet_ID column after
                        ' "@".
                        SetTextBox(MySQL_TweetText(0) & vbCrLf & "[" & MySQL_TweetText(2) & "]" & " @" & MySQL_TweetText(1) & vbCrLf)
                        Old_Enemy_text = MySQL_TweetText(0)
                        Clipboard_String = MySQL_TweetText(0)
                        Set_Clipboard_Thread()
                    End If
                End If
            End While
            Thread_Start_MySQL.Join()
        End If
    End Sub

    ''' <summary>
    ''' Holds one connection for the whole session and queries every 500 ms with elements 0 and 1; a
    ''' result that is not exactly one row leaves the previous MySQL_TweetText in place.
    ''' </summary>
    Private Sub Threading_MySQL_Start()
        Try
            DbAccess.Db_connect(Nothing)
            While Loop_Flag
                MySQL_DataTable = DbAccess.Select_sql(DbEntity.Get_Tweet_MySQL(Ename_File(0), Ename_File(1)))
                If MySQL_DataTable.Rows.Count = 1 Then
                    MySQL_TweetText = {MySQL_DataTable.Rows(0)("Sansen_ID").ToString, MySQL_DataTable.Rows(0)("Tweet_ID").ToString, MySQL_DataTable.Rows(0)("Tweet_DATE").ToString}
                End If
                Thread.Sleep(500)
            End While
        Catch ex As ThreadAbortException
            ' Exit ended the thread: nothing to report.
        Catch ex As Exception
            Log_Write(ex)
            MessageBox.Show(E_str1 & vbCrLf & E_str2 & vbCrLf & ex.ToString, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            DbAccess.Db_close()
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Runs on the UI thread at each tick: reload, wait 2500 ms while pumping messages, then read
    ''' the page HTML by script and take the first regex match in the document.
    ''' </summary>
    Private Async Sub Reload_Start(sender As Object, e As EventArgs) Handles Timer.Tick
        WebView.Reload()
        sWaitTime(2500)
        Dim Regex_Obj As Regex = New Regex(Pattern_String)
        Dim HTML_String As String = Await WebView.ExecuteScriptAsync("document.documentElement.outerHTML")
        Dim RegExp_Match As Match = Regex_Obj.Match(HTML_String)
        If RegExp_Match.Success Then
            ' Writes the same Enemy_text field that stream mode uses, so the two modes share
            ' dedupe state; the full match goes to the text box, and only the eight-character ID
            ' goes to the clipboard.
            Enemy_text = RegExp_Match.Value.Substring(0, 8)
            If Enemy_text.Equals(Old_Enemy_text) = False Then
                Clipboard.SetText(Enemy_text)

                Old_Enemy_text = Enemy_text
                TextBox.SelectionStart = 0
                TextBox.SelectedText = RegExp_Match.Value & vbCrLf
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of Reload_Start for the second web view, with separate _EN fields so the two pages
    ''' remove repeats independently while writing to the same text box.
    ''' </summary>
    Private Async Sub Reload_Start_EN(sender As Object, e As EventArgs) Handles Timer_EN.Tick
        WebView_EN.Reload()
        sWaitTime(2500)
        Dim Regex_Obj As Regex = New Regex(Pattern_String)
        Dim HTML_String As String = Await WebView_EN.ExecuteScriptAsync("document.documentElement.outerHTML")
        Dim RegExp_Match As Match = Regex_Obj.Match(HTML_String)
        If RegExp_Match.Success Then
            Enemy_text_EN = RegExp_Match.Value.Substring(0, 8)
            If Enemy_text_EN.Equals(Old_Enemy_text_EN) = False Then
                Clipboard.SetText(Enemy_text_EN)

                Old_Enemy_text_EN = Enemy_text_EN
                TextBox.SelectionStart = 0
                TextBox.SelectedText = RegExp_Match.Value & vbCrLf
            End If
        End If
    End Sub
End Class
