<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Enemy_type = New System.Windows.Forms.ToolStripMenuItem()
        Me.TwitterAPI_EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.TwitterAPI_Mode = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.List_Update = New System.Windows.Forms.ToolStripMenuItem()
        Me.Version_info = New System.Windows.Forms.ToolStripMenuItem()
        Me.Help_info = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_Start = New System.Windows.Forms.Button()
        Me.btn_Stop = New System.Windows.Forms.Button()
        Me.lbl_enemy = New System.Windows.Forms.Label()
        Me.TextBox = New System.Windows.Forms.TextBox()
        Me.WebView = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.WebView_EN = New Microsoft.Web.WebView2.WinForms.WebView2()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_EN = New System.Windows.Forms.Timer(Me.components)
        Me.DBSelect_Mode = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(484, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MenuToolStripMenuItem
        '
        Me.MenuToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Enemy_type, Me.TwitterAPI_EditMenu, Me.TwitterAPI_Mode, Me.DBSelect_Mode, Me.ExitMenuItem})
        Me.MenuToolStripMenuItem.Name = "MenuToolStripMenuItem"
        Me.MenuToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.MenuToolStripMenuItem.Text = "Menu"
        '
        'Enemy_type
        '
        Me.Enemy_type.Name = "Enemy_type"
        Me.Enemy_type.Size = New System.Drawing.Size(203, 22)
        Me.Enemy_type.Text = "救援一覧"
        '
        'TwitterAPI_EditMenu
        '
        Me.TwitterAPI_EditMenu.Name = "TwitterAPI_EditMenu"
        Me.TwitterAPI_EditMenu.Size = New System.Drawing.Size(203, 22)
        Me.TwitterAPI_EditMenu.Text = "Twitter API キー設定"
        '
        'TwitterAPI_Mode
        '
        Me.TwitterAPI_Mode.CheckOnClick = True
        Me.TwitterAPI_Mode.Name = "TwitterAPI_Mode"
        Me.TwitterAPI_Mode.Size = New System.Drawing.Size(203, 22)
        Me.TwitterAPI_Mode.Text = "Twitter API [ON/OFF]"
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "ExitMenuItem"
        Me.ExitMenuItem.Size = New System.Drawing.Size(203, 22)
        Me.ExitMenuItem.Text = "Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.List_Update, Me.Version_info, Me.Help_info})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'List_Update
        '
        Me.List_Update.Name = "List_Update"
        Me.List_Update.Size = New System.Drawing.Size(142, 22)
        Me.List_Update.Text = "リスト更新"
        '
        'Version_info
        '
        Me.Version_info.Name = "Version_info"
        Me.Version_info.Size = New System.Drawing.Size(142, 22)
        Me.Version_info.Text = "バージョン情報"
        '
        'Help_info
        '
        Me.Help_info.Name = "Help_info"
        Me.Help_info.Size = New System.Drawing.Size(142, 22)
        Me.Help_info.Text = "問合せ"
        '
        'btn_Start
        '
        Me.btn_Start.Location = New System.Drawing.Point(0, 28)
        Me.btn_Start.Name = "btn_Start"
        Me.btn_Start.Size = New System.Drawing.Size(75, 25)
        Me.btn_Start.TabIndex = 1
        Me.btn_Start.Text = "Start"
        Me.btn_Start.UseVisualStyleBackColor = True
        '
        'btn_Stop
        '
        Me.btn_Stop.Location = New System.Drawing.Point(82, 28)
        Me.btn_Stop.Name = "btn_Stop"
        Me.btn_Stop.Size = New System.Drawing.Size(75, 25)
        Me.btn_Stop.TabIndex = 2
        Me.btn_Stop.Text = "Stop"
        Me.btn_Stop.UseVisualStyleBackColor = True
        '
        'lbl_enemy
        '
        Me.lbl_enemy.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_enemy.Location = New System.Drawing.Point(163, 28)
        Me.lbl_enemy.Name = "lbl_enemy"
        Me.lbl_enemy.Size = New System.Drawing.Size(309, 25)
        Me.lbl_enemy.TabIndex = 4
        Me.lbl_enemy.Text = "Lv_Label"
        Me.lbl_enemy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox
        '
        Me.TextBox.BackColor = System.Drawing.Color.White
        Me.TextBox.Location = New System.Drawing.Point(5, 60)
        Me.TextBox.Multiline = True
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Size = New System.Drawing.Size(475, 295)
        Me.TextBox.TabIndex = 5
        '
        'WebView
        '
        Me.WebView.BackColor = System.Drawing.SystemColors.Control
        Me.WebView.Location = New System.Drawing.Point(12, 60)
        Me.WebView.Name = "WebView"
        Me.WebView.Size = New System.Drawing.Size(460, 295)
        Me.WebView.Source = New System.Uri("about:blank", System.UriKind.Absolute)
        Me.WebView.TabIndex = 6
        Me.WebView.Text = "WebView21"
        Me.WebView.ZoomFactor = 1.0R
        '
        'WebView_EN
        '
        Me.WebView_EN.Location = New System.Drawing.Point(12, 60)
        Me.WebView_EN.Name = "WebView_EN"
        Me.WebView_EN.Size = New System.Drawing.Size(460, 295)
        Me.WebView_EN.Source = New System.Uri("about:blank", System.UriKind.Absolute)
        Me.WebView_EN.TabIndex = 7
        Me.WebView_EN.Text = "WebView21"
        Me.WebView_EN.ZoomFactor = 1.0R
        '
        'DBSelect_Mode
        '
        Me.DBSelect_Mode.CheckOnClick = True
        Me.DBSelect_Mode.Name = "DBSelect_Mode"
        Me.DBSelect_Mode.Size = New System.Drawing.Size(203, 22)
        Me.DBSelect_Mode.Text = "DB Selectモード [ON/OFF]"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 361)
        Me.Controls.Add(Me.TextBox)
        Me.Controls.Add(Me.WebView_EN)
        Me.Controls.Add(Me.lbl_enemy)
        Me.Controls.Add(Me.btn_Stop)
        Me.Controls.Add(Me.btn_Start)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.WebView)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(500, 400)
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "FrmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.[Show]
        Me.Text = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Enemy_type As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_Start As System.Windows.Forms.Button
    Friend WithEvents btn_Stop As System.Windows.Forms.Button
    Friend WithEvents lbl_enemy As System.Windows.Forms.Label
    Friend WithEvents ExitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents List_Update As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help_info As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox As System.Windows.Forms.TextBox
    Friend WithEvents WebView As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents WebView_EN As Microsoft.Web.WebView2.WinForms.WebView2
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents Timer_EN As System.Windows.Forms.Timer
    Friend WithEvents Version_info As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TwitterAPI_EditMenu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents TwitterAPI_Mode As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents DBSelect_Mode As System.Windows.Forms.ToolStripMenuItem
End Class
