<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form4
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.BackToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchOKhdbcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NeedupdatehdbcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchNGlotwcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MatchNGlotwcsvChecktxtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewaddlotwreportcsvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackToolStripMenuItem, Me.表示ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(480, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'BackToolStripMenuItem
        '
        Me.BackToolStripMenuItem.Name = "BackToolStripMenuItem"
        Me.BackToolStripMenuItem.Text = "戻る"
        '
        '表示ToolStripMenuItem
        '
        Me.表示ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MatchOKhdbcsvToolStripMenuItem, Me.NeedupdatehdbcsvToolStripMenuItem, Me.MatchNGlotwcsvToolStripMenuItem, Me.MatchNGlotwcsvChecktxtToolStripMenuItem, Me.NewaddlotwreportcsvToolStripMenuItem})
        Me.表示ToolStripMenuItem.Name = "表示ToolStripMenuItem"
        Me.表示ToolStripMenuItem.Text = "表示"
        '
        'MatchOKhdbcsvToolStripMenuItem
        '
        Me.MatchOKhdbcsvToolStripMenuItem.Enabled = False
        Me.MatchOKhdbcsvToolStripMenuItem.Name = "MatchOKhdbcsvToolStripMenuItem"
        Me.MatchOKhdbcsvToolStripMenuItem.Text = "Match_OK_hdb.csv"
        '
        'NeedupdatehdbcsvToolStripMenuItem
        '
        Me.NeedupdatehdbcsvToolStripMenuItem.Enabled = False
        Me.NeedupdatehdbcsvToolStripMenuItem.Name = "NeedupdatehdbcsvToolStripMenuItem"
        Me.NeedupdatehdbcsvToolStripMenuItem.Text = "need_update_hdb.csv"
        '
        'MatchNGlotwcsvToolStripMenuItem
        '
        Me.MatchNGlotwcsvToolStripMenuItem.Enabled = False
        Me.MatchNGlotwcsvToolStripMenuItem.Name = "MatchNGlotwcsvToolStripMenuItem"
        Me.MatchNGlotwcsvToolStripMenuItem.Text = "Match_NG_lotw.csv"
        '
        'MatchNGlotwcsvChecktxtToolStripMenuItem
        '
        Me.MatchNGlotwcsvChecktxtToolStripMenuItem.Enabled = False
        Me.MatchNGlotwcsvChecktxtToolStripMenuItem.Name = "MatchNGlotwcsvChecktxtToolStripMenuItem"
        Me.MatchNGlotwcsvChecktxtToolStripMenuItem.Text = "Match_NG_lotw_csv_Check.txt"
        '
        'NewaddlotwreportcsvToolStripMenuItem
        '
        Me.NewaddlotwreportcsvToolStripMenuItem.Enabled = False
        Me.NewaddlotwreportcsvToolStripMenuItem.Name = "NewaddlotwreportcsvToolStripMenuItem"
        Me.NewaddlotwreportcsvToolStripMenuItem.Text = "newadd_lotwreport.csv"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Label3"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(20, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 2
        Me.Label6.Text = ""
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(170, 100)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 3
        Me.Label7.Text = ""
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Green
        Me.Label8.Location = New System.Drawing.Point(300, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 4
        Me.Label8.Text = ""
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(20, 70)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(440, 8)
        Me.ProgressBar1.TabIndex = 5
        '
        'Form4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 130)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form4"
        Me.Text = " 照合"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents BackToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchOKhdbcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeedupdatehdbcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchNGlotwcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MatchNGlotwcsvChecktxtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewaddlotwreportcsvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
