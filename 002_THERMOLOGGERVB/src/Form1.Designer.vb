<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileConnect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileDisConnect = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTool = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolLogRead1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolLogRead2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolLogRead3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolLogRead4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToolSet = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.ToolLogRead1_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DispRenew_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolLogRead1_Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolLogRead2_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolLogRead3_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolLogRead4_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 240)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(288, 23)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(136, 18)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(136, 18)
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTool, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(288, 26)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileConnect, Me.mnuFileDisConnect, Me.ToolStripMenuItem1, Me.mnuFileNew, Me.ToolStripMenuItem2, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(85, 22)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuFileConnect
        '
        Me.mnuFileConnect.Name = "mnuFileConnect"
        Me.mnuFileConnect.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileConnect.Size = New System.Drawing.Size(191, 22)
        Me.mnuFileConnect.Text = "接続"
        '
        'mnuFileDisConnect
        '
        Me.mnuFileDisConnect.Name = "mnuFileDisConnect"
        Me.mnuFileDisConnect.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuFileDisConnect.Size = New System.Drawing.Size(191, 22)
        Me.mnuFileDisConnect.Text = "切断"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(188, 6)
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNew.Size = New System.Drawing.Size(191, 22)
        Me.mnuFileNew.Text = "新規ログ(&N)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(188, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(191, 22)
        Me.mnuFileExit.Text = "終了(&X)"
        '
        'mnuTool
        '
        Me.mnuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolLogRead1, Me.mnuToolLogRead2, Me.mnuToolLogRead3, Me.mnuToolLogRead4, Me.ToolStripMenuItem3, Me.mnuToolSet})
        Me.mnuTool.Name = "mnuTool"
        Me.mnuTool.Size = New System.Drawing.Size(74, 22)
        Me.mnuTool.Text = "ツール(&T)"
        '
        'mnuToolLogRead1
        '
        Me.mnuToolLogRead1.Name = "mnuToolLogRead1"
        Me.mnuToolLogRead1.Size = New System.Drawing.Size(270, 22)
        Me.mnuToolLogRead1.Text = "データ読み込み(差分)"
        '
        'mnuToolLogRead2
        '
        Me.mnuToolLogRead2.Name = "mnuToolLogRead2"
        Me.mnuToolLogRead2.Size = New System.Drawing.Size(270, 22)
        Me.mnuToolLogRead2.Text = "データ読み込み(過去1日：144件)"
        '
        'mnuToolLogRead3
        '
        Me.mnuToolLogRead3.Name = "mnuToolLogRead3"
        Me.mnuToolLogRead3.Size = New System.Drawing.Size(270, 22)
        Me.mnuToolLogRead3.Text = "データ読み込み(過去7日：1008件)"
        '
        'mnuToolLogRead4
        '
        Me.mnuToolLogRead4.Name = "mnuToolLogRead4"
        Me.mnuToolLogRead4.Size = New System.Drawing.Size(270, 22)
        Me.mnuToolLogRead4.Text = "データ読み込み(過去全件：8191件)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(267, 6)
        '
        'mnuToolSet
        '
        Me.mnuToolSet.Name = "mnuToolSet"
        Me.mnuToolSet.Size = New System.Drawing.Size(270, 22)
        Me.mnuToolSet.Text = "設定(&S)"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpIndex, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(75, 22)
        Me.mnuHelp.Text = "ヘルプ(&H)"
        '
        'mnuHelpIndex
        '
        Me.mnuHelpIndex.Name = "mnuHelpIndex"
        Me.mnuHelpIndex.Size = New System.Drawing.Size(190, 22)
        Me.mnuHelpIndex.Text = "目次(&C)..."
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(190, 22)
        Me.mnuHelpAbout.Text = "バージョン情報(&A)..."
        '
        'SerialPort1
        '
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(0, 26)
        Me.TextBox1.MaxLength = 1024000
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(288, 214)
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.WordWrap = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(160, 40)
        Me.TextBox2.MaxLength = 2048000
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(100, 40)
        Me.TextBox2.TabIndex = 3
        Me.TextBox2.Visible = False
        Me.TextBox2.WordWrap = False
        '
        'ToolLogRead1_Timer1
        '
        Me.ToolLogRead1_Timer1.Interval = 2000
        '
        'DispRenew_Timer1
        '
        Me.DispRenew_Timer1.Interval = 3000
        '
        'ToolLogRead1_Timer2
        '
        Me.ToolLogRead1_Timer2.Interval = 3000
        '
        'ToolLogRead2_Timer1
        '
        Me.ToolLogRead2_Timer1.Interval = 3000
        '
        'ToolLogRead3_Timer1
        '
        Me.ToolLogRead3_Timer1.Interval = 3000
        '
        'ToolLogRead4_Timer1
        '
        Me.ToolLogRead4_Timer1.Interval = 3000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(288, 263)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "THERMOLOGGER"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileConnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileDisConnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents mnuTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolLogRead1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolLogRead2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolLogRead3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolLogRead4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ToolLogRead1_Timer1 As System.Windows.Forms.Timer
    Friend WithEvents DispRenew_Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolLogRead1_Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ToolLogRead2_Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolLogRead3_Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolLogRead4_Timer1 As System.Windows.Forms.Timer

End Class
