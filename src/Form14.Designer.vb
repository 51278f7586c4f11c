<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form14
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.BackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LotwreportcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchOKhdbcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NeedupdatehdbcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchNGlotwcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchNGlotwcsvChecktxtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QSLMarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FromhdbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TooQSLrcvdmarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditqslrcvdmarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.ListBox3 = New System.Windows.Forms.ListBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Button9 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.ListBox4 = New System.Windows.Forms.ListBox
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackToolStripMenuItem, Me.表示ToolStripMenuItem, Me.QSLMarkToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(874, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'BackToolStripMenuItem
        '
        Me.BackToolStripMenuItem.Name = "BackToolStripMenuItem"
        Me.BackToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.BackToolStripMenuItem.Text = "戻る"
        '
        '表示ToolStripMenuItem
        '
        Me.表示ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LotwreportcsvToolStripMenuItem, Me.MatchOKhdbcsvToolStripMenuItem, Me.NeedupdatehdbcsvToolStripMenuItem, Me.MatchNGlotwcsvToolStripMenuItem, Me.MatchNGlotwcsvChecktxtToolStripMenuItem})
        Me.表示ToolStripMenuItem.Name = "表示ToolStripMenuItem"
        Me.表示ToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.表示ToolStripMenuItem.Text = "表示"
        '
        'LotwreportcsvToolStripMenuItem
        '
        Me.LotwreportcsvToolStripMenuItem.Name = "LotwreportcsvToolStripMenuItem"
        Me.LotwreportcsvToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.LotwreportcsvToolStripMenuItem.Text = "lotwreport.csv"
        '
        'MatchOKhdbcsvToolStripMenuItem
        '
        Me.MatchOKhdbcsvToolStripMenuItem.Name = "MatchOKhdbcsvToolStripMenuItem"
        Me.MatchOKhdbcsvToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.MatchOKhdbcsvToolStripMenuItem.Text = "\all_hdb\Match_OK_hdb.csv"
        '
        'NeedupdatehdbcsvToolStripMenuItem
        '
        Me.NeedupdatehdbcsvToolStripMenuItem.Name = "NeedupdatehdbcsvToolStripMenuItem"
        Me.NeedupdatehdbcsvToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.NeedupdatehdbcsvToolStripMenuItem.Text = "\all_hdb\need_update_hdb.csv"
        '
        'MatchNGlotwcsvToolStripMenuItem
        '
        Me.MatchNGlotwcsvToolStripMenuItem.Name = "MatchNGlotwcsvToolStripMenuItem"
        Me.MatchNGlotwcsvToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.MatchNGlotwcsvToolStripMenuItem.Text = "\all_hdb\Match_NG_lotw.csv"
        '
        'MatchNGlotwcsvChecktxtToolStripMenuItem
        '
        Me.MatchNGlotwcsvChecktxtToolStripMenuItem.Name = "MatchNGlotwcsvChecktxtToolStripMenuItem"
        Me.MatchNGlotwcsvChecktxtToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.MatchNGlotwcsvChecktxtToolStripMenuItem.Text = "\all_hdb\Match_NG_lotw_csv_Check.txt"
        '
        'QSLMarkToolStripMenuItem
        '
        Me.QSLMarkToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromhdbToolStripMenuItem, Me.TooQSLrcvdmarkToolStripMenuItem, Me.EditqslrcvdmarkToolStripMenuItem})
        Me.QSLMarkToolStripMenuItem.Name = "QSLMarkToolStripMenuItem"
        Me.QSLMarkToolStripMenuItem.Size = New System.Drawing.Size(70, 20)
        Me.QSLMarkToolStripMenuItem.Text = "QSL Mark"
        '
        'FromhdbToolStripMenuItem
        '
        Me.FromhdbToolStripMenuItem.Name = "FromhdbToolStripMenuItem"
        Me.FromhdbToolStripMenuItem.Size = New System.Drawing.Size(316, 22)
        Me.FromhdbToolStripMenuItem.Text = "Hamlog.hdb より取得"
        '
        'TooQSLrcvdmarkToolStripMenuItem
        '
        Me.TooQSLrcvdmarkToolStripMenuItem.Name = "TooQSLrcvdmarkToolStripMenuItem"
        Me.TooQSLrcvdmarkToolStripMenuItem.Size = New System.Drawing.Size(316, 22)
        Me.TooQSLrcvdmarkToolStripMenuItem.Text = "for_LoTW.exe の QSL_rcvd_Mark.csv からも取得"
        '
        'EditqslrcvdmarkToolStripMenuItem
        '
        Me.EditqslrcvdmarkToolStripMenuItem.Name = "EditqslrcvdmarkToolStripMenuItem"
        Me.EditqslrcvdmarkToolStripMenuItem.Size = New System.Drawing.Size(316, 22)
        Me.EditqslrcvdmarkToolStripMenuItem.Text = "ＱＳＬ受領マークの編集　qsl_rcvd.csv"
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 94)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(835, 218)
        Me.DataGridView1.TabIndex = 1
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 12
        Me.ListBox1.Location = New System.Drawing.Point(49, 118)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(120, 88)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 2
        Me.ListBox1.Visible = False
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 12
        Me.ListBox2.Location = New System.Drawing.Point(211, 118)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(120, 88)
        Me.ListBox2.Sorted = True
        Me.ListBox2.TabIndex = 3
        Me.ListBox2.Visible = False
        '
        'ListBox3
        '
        Me.ListBox3.FormattingEnabled = True
        Me.ListBox3.ItemHeight = 12
        Me.ListBox3.Location = New System.Drawing.Point(356, 118)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(120, 88)
        Me.ListBox3.Sorted = True
        Me.ListBox3.TabIndex = 4
        Me.ListBox3.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Green
        Me.Label8.Location = New System.Drawing.Point(571, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(141, 12)
        Me.Label8.TabIndex = 73
        Me.Label8.Text = "need update hdb : 1234567"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(452, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(108, 12)
        Me.Label7.TabIndex = 72
        Me.Label7.Text = "Match NG : 1234567"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(331, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 12)
        Me.Label6.TabIndex = 71
        Me.Label6.Text = "Match OK: 1234567"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(12, 58)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(196, 23)
        Me.Button9.TabIndex = 70
        Me.Button9.Text = "Hamlog.hdb 解析結果の表示のみ"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(333, 58)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(75, 23)
        Me.Button8.TabIndex = 69
        Me.Button8.Text = "hdb 更新"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(229, 58)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(75, 23)
        Me.Button7.TabIndex = 68
        Me.Button7.Text = "CFM 検索"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(452, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 12)
        Me.Label1.TabIndex = 67
        Me.Label1.Text = "Label1"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(229, 29)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(75, 23)
        Me.Button6.TabIndex = 66
        Me.Button6.Text = "照 合"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 29)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(196, 23)
        Me.Button2.TabIndex = 65
        Me.Button2.Text = "Hamlog.hdb 解析 と 表示"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(65, 325)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(782, 8)
        Me.ProgressBar1.TabIndex = 74
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(13, 322)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 12)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "Label2"
        '
        'ListBox4
        '
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.ItemHeight = 12
        Me.ListBox4.Location = New System.Drawing.Point(525, 118)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(120, 88)
        Me.ListBox4.Sorted = True
        Me.ListBox4.TabIndex = 76
        Me.ListBox4.Visible = False
        '
        'Form14
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 339)
        Me.Controls.Add(Me.ListBox4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ListBox3)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form14"
        Me.Text = "Form14"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents BackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents 表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LotwreportcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchOKhdbcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeedupdatehdbcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchNGlotwcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchNGlotwcsvChecktxtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QSLMarkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromhdbToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TooQSLrcvdmarkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditqslrcvdmarkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
End Class
