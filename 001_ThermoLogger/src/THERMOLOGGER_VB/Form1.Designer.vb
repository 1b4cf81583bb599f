Namespace THERMOLOGGER_VB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form はコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileJoin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileDisJoin = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolLogRead1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolLogRead2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolLogRead3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolLogRead4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolThermoTrend = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolEEPROMErase = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ToolLogRead1_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DispRenew_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolLogRead1_Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolLogRead2_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolLogRead3_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolLogRead4_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Initialise_Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.YearDataDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MonthDataDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DayDataDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HourDataDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MinDataDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TempDataDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HrDataDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataTable1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DataLogSet = New THERMOLOGGER_VB.DataLogSet()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataLogSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 240)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(344, 23)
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuTool, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(344, 26)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileJoin, Me.mnuFileDisJoin, Me.ToolStripMenuItem1, Me.mnuFileNew, Me.mnuFileOpen, Me.ToolStripSeparator2, Me.mnuFileSave, Me.mnuFileSaveAs, Me.ToolStripMenuItem2, Me.mnuFileExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(85, 22)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuFileJoin
        '
        Me.mnuFileJoin.Name = "mnuFileJoin"
        Me.mnuFileJoin.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.mnuFileJoin.Size = New System.Drawing.Size(201, 22)
        Me.mnuFileJoin.Text = "接続"
        '
        'mnuFileDisJoin
        '
        Me.mnuFileDisJoin.Name = "mnuFileDisJoin"
        Me.mnuFileDisJoin.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuFileDisJoin.Size = New System.Drawing.Size(201, 22)
        Me.mnuFileDisJoin.Text = "切断"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(198, 6)
        '
        'mnuFileNew
        '
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNew.Size = New System.Drawing.Size(201, 22)
        Me.mnuFileNew.Text = "新規(&N)"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(201, 22)
        Me.mnuFileOpen.Text = "開く(&O)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(198, 6)
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Size = New System.Drawing.Size(201, 22)
        Me.mnuFileSave.Text = "上書き保存(&S)"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(201, 22)
        Me.mnuFileSaveAs.Text = "名前を付けて保存(&A)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(198, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(201, 22)
        Me.mnuFileExit.Text = "終了(&X)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditCopy, Me.ToolStripMenuItem4, Me.mnuEditSelectAll})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(61, 22)
        Me.mnuEdit.Text = "編集(&E)"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Name = "mnuEditCopy"
        Me.mnuEditCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuEditCopy.Size = New System.Drawing.Size(189, 22)
        Me.mnuEditCopy.Text = "コピー(&C)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(186, 6)
        '
        'mnuEditSelectAll
        '
        Me.mnuEditSelectAll.Name = "mnuEditSelectAll"
        Me.mnuEditSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuEditSelectAll.Size = New System.Drawing.Size(189, 22)
        Me.mnuEditSelectAll.Text = "全て選択(&A)"
        '
        'mnuTool
        '
        Me.mnuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolLogRead1, Me.mnuToolLogRead2, Me.mnuToolLogRead3, Me.mnuToolLogRead4, Me.ToolStripSeparator3, Me.mnuToolThermoTrend, Me.ToolStripSeparator1, Me.mnuToolSet, Me.ToolStripMenuItem3, Me.mnuToolEEPROMErase})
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
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(267, 6)
        '
        'mnuToolThermoTrend
        '
        Me.mnuToolThermoTrend.Name = "mnuToolThermoTrend"
        Me.mnuToolThermoTrend.Size = New System.Drawing.Size(270, 22)
        Me.mnuToolThermoTrend.Text = "温湿度トレンドグラフ"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(267, 6)
        '
        'mnuToolSet
        '
        Me.mnuToolSet.Name = "mnuToolSet"
        Me.mnuToolSet.Size = New System.Drawing.Size(270, 22)
        Me.mnuToolSet.Text = "設定(&S)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(267, 6)
        '
        'mnuToolEEPROMErase
        '
        Me.mnuToolEEPROMErase.Name = "mnuToolEEPROMErase"
        Me.mnuToolEEPROMErase.Size = New System.Drawing.Size(270, 22)
        Me.mnuToolEEPROMErase.Text = "EEPROM データ完全消去"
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
        Me.SerialPort1.ReadBufferSize = 32
        Me.SerialPort1.WriteBufferSize = 8
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(232, 75)
        Me.TextBox1.MaxLength = 10240000
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(100, 40)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Visible = False
        Me.TextBox1.WordWrap = False
        '
        'ToolLogRead1_Timer1
        '
        Me.ToolLogRead1_Timer1.Interval = 3000
        '
        'DispRenew_Timer1
        '
        Me.DispRenew_Timer1.Interval = 4000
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
        'Initialise_Timer1
        '
        Me.Initialise_Timer1.Interval = 1000
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.ColumnHeadersHeight = 20
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.YearDataDataGridViewTextBoxColumn, Me.MonthDataDataGridViewTextBoxColumn, Me.DayDataDataGridViewTextBoxColumn, Me.HourDataDataGridViewTextBoxColumn, Me.MinDataDataGridViewTextBoxColumn, Me.TempDataDataGridViewTextBoxColumn, Me.HrDataDataGridViewTextBoxColumn})
        Me.DataGridView1.DataSource = Me.DataTable1BindingSource
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 26)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.RowTemplate.Height = 15
        Me.DataGridView1.Size = New System.Drawing.Size(344, 214)
        Me.DataGridView1.TabIndex = 5
        '
        'YearDataDataGridViewTextBoxColumn
        '
        Me.YearDataDataGridViewTextBoxColumn.DataPropertyName = "YearData"
        Me.YearDataDataGridViewTextBoxColumn.HeaderText = "年"
        Me.YearDataDataGridViewTextBoxColumn.Name = "YearDataDataGridViewTextBoxColumn"
        Me.YearDataDataGridViewTextBoxColumn.ReadOnly = True
        Me.YearDataDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.YearDataDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.YearDataDataGridViewTextBoxColumn.Width = 50
        '
        'MonthDataDataGridViewTextBoxColumn
        '
        Me.MonthDataDataGridViewTextBoxColumn.DataPropertyName = "MonthData"
        Me.MonthDataDataGridViewTextBoxColumn.HeaderText = "月"
        Me.MonthDataDataGridViewTextBoxColumn.Name = "MonthDataDataGridViewTextBoxColumn"
        Me.MonthDataDataGridViewTextBoxColumn.ReadOnly = True
        Me.MonthDataDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MonthDataDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MonthDataDataGridViewTextBoxColumn.Width = 25
        '
        'DayDataDataGridViewTextBoxColumn
        '
        Me.DayDataDataGridViewTextBoxColumn.DataPropertyName = "DayData"
        Me.DayDataDataGridViewTextBoxColumn.HeaderText = "日"
        Me.DayDataDataGridViewTextBoxColumn.Name = "DayDataDataGridViewTextBoxColumn"
        Me.DayDataDataGridViewTextBoxColumn.ReadOnly = True
        Me.DayDataDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DayDataDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DayDataDataGridViewTextBoxColumn.Width = 25
        '
        'HourDataDataGridViewTextBoxColumn
        '
        Me.HourDataDataGridViewTextBoxColumn.DataPropertyName = "HourData"
        Me.HourDataDataGridViewTextBoxColumn.HeaderText = "時"
        Me.HourDataDataGridViewTextBoxColumn.Name = "HourDataDataGridViewTextBoxColumn"
        Me.HourDataDataGridViewTextBoxColumn.ReadOnly = True
        Me.HourDataDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.HourDataDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.HourDataDataGridViewTextBoxColumn.Width = 25
        '
        'MinDataDataGridViewTextBoxColumn
        '
        Me.MinDataDataGridViewTextBoxColumn.DataPropertyName = "MinData"
        Me.MinDataDataGridViewTextBoxColumn.HeaderText = "分"
        Me.MinDataDataGridViewTextBoxColumn.Name = "MinDataDataGridViewTextBoxColumn"
        Me.MinDataDataGridViewTextBoxColumn.ReadOnly = True
        Me.MinDataDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MinDataDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MinDataDataGridViewTextBoxColumn.Width = 25
        '
        'TempDataDataGridViewTextBoxColumn
        '
        Me.TempDataDataGridViewTextBoxColumn.DataPropertyName = "TempData"
        Me.TempDataDataGridViewTextBoxColumn.HeaderText = "温度(℃)"
        Me.TempDataDataGridViewTextBoxColumn.Name = "TempDataDataGridViewTextBoxColumn"
        Me.TempDataDataGridViewTextBoxColumn.ReadOnly = True
        Me.TempDataDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TempDataDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TempDataDataGridViewTextBoxColumn.Width = 75
        '
        'HrDataDataGridViewTextBoxColumn
        '
        Me.HrDataDataGridViewTextBoxColumn.DataPropertyName = "HrData"
        Me.HrDataDataGridViewTextBoxColumn.HeaderText = "湿度(％)"
        Me.HrDataDataGridViewTextBoxColumn.Name = "HrDataDataGridViewTextBoxColumn"
        Me.HrDataDataGridViewTextBoxColumn.ReadOnly = True
        Me.HrDataDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.HrDataDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.HrDataDataGridViewTextBoxColumn.Width = 75
        '
        'DataTable1BindingSource
        '
        Me.DataTable1BindingSource.DataMember = "DataTable1"
        Me.DataTable1BindingSource.DataSource = Me.DataLogSet
        '
        'DataLogSet
        '
        Me.DataLogSet.DataSetName = "DataLogSet"
        Me.DataLogSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(344, 263)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "THERMOLOGGER"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataLogSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileJoin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileDisJoin As System.Windows.Forms.ToolStripMenuItem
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
    Friend WithEvents ToolLogRead1_Timer1 As System.Windows.Forms.Timer
    Friend WithEvents DispRenew_Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolLogRead1_Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ToolLogRead2_Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolLogRead3_Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolLogRead4_Timer1 As System.Windows.Forms.Timer
    Friend WithEvents mnuToolEEPROMErase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Initialise_Timer1 As System.Windows.Forms.Timer
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents DataTable1BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DataLogSet As THERMOLOGGER_VB.DataLogSet
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolThermoTrend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YearDataDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MonthDataDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DayDataDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HourDataDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MinDataDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TempDataDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HrDataDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
End Namespace
