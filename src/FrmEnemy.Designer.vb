<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmEnemy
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
        Me.DataGridView = New System.Windows.Forms.DataGridView()
        Me.LV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ENAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btn_ok = New System.Windows.Forms.Button()
        Me.btn_cancel = New System.Windows.Forms.Button()
        Me.Lbl_Lv = New System.Windows.Forms.Label()
        Me.Lbl_Name = New System.Windows.Forms.Label()
        Me.txt_Lv = New System.Windows.Forms.TextBox()
        Me.txt_Name = New System.Windows.Forms.TextBox()
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView
        '
        Me.DataGridView.AllowUserToAddRows = False
        Me.DataGridView.AllowUserToDeleteRows = False
        Me.DataGridView.AllowUserToResizeColumns = False
        Me.DataGridView.AllowUserToResizeRows = False
        Me.DataGridView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.DataGridView.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LV, Me.ENAME})
        Me.DataGridView.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView.Margin = New System.Windows.Forms.Padding(0)
        Me.DataGridView.MultiSelect = False
        Me.DataGridView.Name = "DataGridView"
        Me.DataGridView.RowHeadersVisible = False
        Me.DataGridView.RowTemplate.Height = 21
        Me.DataGridView.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView.Size = New System.Drawing.Size(283, 330)
        Me.DataGridView.TabIndex = 1
        '
        'LV
        '
        Me.LV.DataPropertyName = "LV"
        Me.LV.FillWeight = 50.0!
        Me.LV.Frozen = True
        Me.LV.HeaderText = "LV"
        Me.LV.MaxInputLength = 5
        Me.LV.Name = "LV"
        Me.LV.ReadOnly = True
        Me.LV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.LV.Width = 50
        '
        'ENAME
        '
        Me.ENAME.DataPropertyName = "NAME"
        Me.ENAME.Frozen = True
        Me.ENAME.HeaderText = "NAME"
        Me.ENAME.MaxInputLength = 100
        Me.ENAME.Name = "ENAME"
        Me.ENAME.ReadOnly = True
        Me.ENAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ENAME.Width = 228
        '
        'btn_ok
        '
        Me.btn_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_ok.Location = New System.Drawing.Point(0, 330)
        Me.btn_ok.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_ok.Name = "btn_ok"
        Me.btn_ok.Size = New System.Drawing.Size(140, 30)
        Me.btn_ok.TabIndex = 2
        Me.btn_ok.Text = "OK"
        Me.btn_ok.UseVisualStyleBackColor = True
        '
        'btn_cancel
        '
        Me.btn_cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_cancel.Location = New System.Drawing.Point(143, 330)
        Me.btn_cancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_cancel.Name = "btn_cancel"
        Me.btn_cancel.Size = New System.Drawing.Size(140, 30)
        Me.btn_cancel.TabIndex = 3
        Me.btn_cancel.Text = "Cancel"
        Me.btn_cancel.UseVisualStyleBackColor = True
        '
        'Lbl_Lv
        '
        Me.Lbl_Lv.Font = New System.Drawing.Font("Consolas", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Lv.Location = New System.Drawing.Point(12, 42)
        Me.Lbl_Lv.Name = "Lbl_Lv"
        Me.Lbl_Lv.Size = New System.Drawing.Size(50, 20)
        Me.Lbl_Lv.TabIndex = 4
        Me.Lbl_Lv.Text = "LV"
        '
        'Lbl_Name
        '
        Me.Lbl_Name.Font = New System.Drawing.Font("Consolas", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Name.Location = New System.Drawing.Point(12, 112)
        Me.Lbl_Name.Name = "Lbl_Name"
        Me.Lbl_Name.Size = New System.Drawing.Size(70, 20)
        Me.Lbl_Name.TabIndex = 5
        Me.Lbl_Name.Text = "NAME"
        '
        'txt_Lv
        '
        Me.txt_Lv.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Lv.Location = New System.Drawing.Point(13, 66)
        Me.txt_Lv.MaxLength = 6
        Me.txt_Lv.Name = "txt_Lv"
        Me.txt_Lv.Size = New System.Drawing.Size(100, 26)
        Me.txt_Lv.TabIndex = 6
        Me.txt_Lv.WordWrap = False
        '
        'txt_Name
        '
        Me.txt_Name.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Name.Location = New System.Drawing.Point(12, 135)
        Me.txt_Name.MaxLength = 100
        Me.txt_Name.Name = "txt_Name"
        Me.txt_Name.Size = New System.Drawing.Size(250, 26)
        Me.txt_Name.TabIndex = 7
        Me.txt_Name.WordWrap = False
        '
        'FrmEnemy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(284, 361)
        Me.Controls.Add(Me.txt_Name)
        Me.Controls.Add(Me.txt_Lv)
        Me.Controls.Add(Me.Lbl_Name)
        Me.Controls.Add(Me.Lbl_Lv)
        Me.Controls.Add(Me.btn_cancel)
        Me.Controls.Add(Me.btn_ok)
        Me.Controls.Add(Me.DataGridView)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 400)
        Me.Name = "FrmEnemy"
        Me.Text = "Form1"
        CType(Me.DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridView As DataGridView
    Friend WithEvents btn_ok As Button
    Friend WithEvents btn_cancel As Button
    Friend WithEvents LV As DataGridViewTextBoxColumn
    Friend WithEvents ENAME As DataGridViewTextBoxColumn
    Friend WithEvents Lbl_Lv As Label
    Friend WithEvents Lbl_Name As Label
    Friend WithEvents txt_Lv As TextBox
    Friend WithEvents txt_Name As TextBox
End Class
