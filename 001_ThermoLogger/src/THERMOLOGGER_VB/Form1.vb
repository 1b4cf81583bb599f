' Main window of a temperature and humidity logger. It keeps the log as seven-field CSV lines in
' three places: raw text in TextBox1, parallel arrays, and rows of DataLogSet.DataTable1. At
' start-up it reads the COM port index from THERMOLOGGER.dat, then loads THERMOLOGGER.log on a
' timer tick after Load, and FileExit writes TextBox1 back to that log when the form closes. After
' the port is opened, each read menu sends a text command ending in a carriage return.
' SerialPort1_DataReceived decodes the 8-byte records that come back, AppendLine counts them on
' the UI thread, and DispRenew_Timer1 copies the new array slots into the table once the count
' stops growing. One-shot timers started with each command report a missing reply, and the file
' menus open and save other CSV files through the same text buffer.
Imports System.IO
Imports System.Text

Namespace THERMOLOGGER_VB
Public Class Form1
    ''' <summary>
    ''' Index into the COM1 to COM20 table in FileJoin, where 0 selects COM1; -1 makes FileJoin
    ''' refuse to connect. Form1_Load sets it from the first line of the settings file.
    ''' </summary>
    Public ComPort As Integer                                      ' Comポート設定
    Public nlReceive As String                                     ' 改行コード(受信)の初期化用
    ''' <summary>
    ''' Appended to every command written to the port; FileJoin sets it to a carriage return before
    ''' opening.
    ''' </summary>
    Public nlTransmit As String                                    ' 改行コード(送信)の初期化用
    ''' <summary>
    ''' Set True just before a command is sent and set False by SerialPort1_DataReceived for each
    ''' record read, so a True value at a check timer's tick means nothing came back.
    ''' </summary>
    Public TerminalError As Boolean                                ' Falseは通信障害
    ''' <summary>
    ''' Count reported by the device in reply to the CTR command, built from two record bytes in
    ''' SerialPort1_DataReceived; ToolLogRead1_Timer1_Tick offers a read only when it is non-zero.
    ''' </summary>
    Public DataKensuu As Integer                                   ' 差分件数
    ''' <summary>
    ''' DispRenew_Timer1 compares this snapshot with DataReceiveKonkai on each tick; equal values
    ''' mean no record arrived since the previous tick.
    ''' </summary>
    Public DataReceiveZenkai As Integer                            ' 件数（1サイクル前）
    Public DataReceiveKonkai As Integer                            ' 件数（本サイクル）
    ''' <summary>
    ''' While True, SerialPort1_DataReceived treats incoming records as the count reply instead of
    ''' log rows; ToolLogRead1 sets it, and the handler or ToolLogRead1_Timer1_Tick clears it.
    ''' </summary>
    Public CtrRead As Boolean                                      ' コントロールモード
    Private fileFilter As String = "THERMOLOGGERログデータ|*.csv|すべてのファイル|*.*"
    Private currentFileName As String                             ' 編集中のPATH
    Private title As String = "THERMOLOGGER"                      ' タイトル表示
    ''' <summary>
    ''' While this holds newFileName, the log has no file yet, and FileSave goes through FileSaveAs
    ''' instead.
    ''' </summary>
    Public FileName As String = "新規ログデータ"                ' 編集中のファイル名
    Private newFileName As String = "新規ログデータ"            ' 新規ファイル名
    Private datPath As String = My.Application.Info.DirectoryPath + "\THERMOLOGGER.dat"  '設定情報ファイル
    ''' <summary>
    ''' Settings lines. Form1_Load reads up to two lines into dat(0) and dat(1), and DataFileWrite
    ''' writes those two back.
    ''' </summary>
    Public dat(105) As String
    ' LOGファイル
    Private logPath As String = My.Application.Info.DirectoryPath + "\THERMOLOGGER.log"
    ''' <summary>
    ''' The seven arrays are parallel and indexed by record. The loaders write index logdat_num
    ''' before checking the cap, and 100001 slots keep index 100000 (the value of logbufMAXKensuu)
    ''' in range.
    ''' </summary>
    Public year_dat(100000) As Integer                             ' 年
    Public month_dat(100000) As Integer                            ' 月
    Public day_dat(100000) As Integer                              ' 日
    Public hour_dat(100000) As Integer                             ' 時間
    Public min_dat(100000) As Integer                              ' 分
    Public temp_dat(100000) As Single                              ' 温度
    Public hr_dat(100000) As Single                                ' 湿度
    Public logbufMAXKensuu As Integer                              ' ログデータ読み込みMAX件数
    ''' <summary>
    ''' Number of records held, which is also the next free array index; the loaders, AppendLine,
    ''' FileNew and FileOpen move it.
    ''' </summary>
    Public logdat_num As Integer                                   ' ログ件数
    ''' <summary>
    ''' Value of logdat_num when a device read starts; DispRenew_Timer1 adds table rows from this
    ''' index up to logdat_num - 1.
    ''' </summary>
    Public logdat_num_dispbak As Integer                           ' 古いログ件数
    Private logLoaded As Boolean                                   ' 起動時のログ読み込み完了

    'ヘルプファイル
    Private helpFileName As String = "THERMOLOGGER.html"

    ''' <summary>
    ''' Makes sure the settings file exists and loads the COM port from it, then disables the device
    ''' menus until a connection. Log loading is handed to Initialise_Timer1 so it runs after Load
    ''' has returned.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Log件数MAX　10万件
        logbufMAXKensuu = 100000
        ' Default for an empty settings file: the read loop then stores nothing, and CInt("0")
        ' gives ComPort 0, which is COM1.
        dat(0) = "0"

        ' DATAファイル存在チェック
        Try
            ' OpenOrCreate makes an empty file when none exists, so the StreamReader below does
            ' not meet a missing file.
            Dim fs As New IO.FileStream(datPath, IO.FileMode.OpenOrCreate)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("DATAファイルが作成できません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Closing from Load ends the form, and Return keeps the rest of Load from running.
            Me.Close()
            Return
        End Try

        Dim jyou_line As String                                    ' jyou行単位データバッファ
        Using sr As New System.IO.StreamReader(datPath, System.Text.Encoding.Default)
            Dim jyou_cnt As Integer
            jyou_cnt = 0
            ' At most two lines are taken: the loop stops at end of stream or once jyou_cnt
            ' reaches 2. The Nothing check covers an empty file, where the first ReadLine returns
            ' Nothing.
            Do
                jyou_line = sr.ReadLine
                If jyou_line IsNot Nothing Then
                    dat(jyou_cnt) = ""
                    dat(jyou_cnt) = jyou_line
                    jyou_cnt = jyou_cnt + 1
                End If
            Loop Until sr.Peek() = -1 Or jyou_cnt = 2
        End Using

        ComPort = CInt(dat(0))

        ' ツール disabled
        mnuToolLogRead1.Enabled = False
        mnuToolLogRead2.Enabled = False
        mnuToolLogRead3.Enabled = False
        mnuToolLogRead4.Enabled = False
        mnuToolEEPROMErase.Enabled = False

        ' ステータスバー
        ToolStripStatusLabel1.Text = "ログデータ読み込み中"
        ToolStripStatusLabel2.Text = ""

        ' ログデータ読み込み
        Initialise_Timer1.Enabled = True
    End Sub

    Private Sub Initialise_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Initialise_Timer1.Tick
        ' Disabled first so the load runs once per start; the tick only arrives after Load has
        ' finished, so the status text set there can be shown during the load.
        Initialise_Timer1.Enabled = False

        ' Logデータ存在チェックをする
        Try
            ' Same OpenOrCreate check as for the settings file: a missing log becomes an empty
            ' one, and the parse loop then adds no rows.
            Dim fs As New IO.FileStream(logPath, IO.FileMode.OpenOrCreate)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("ログファイルが作成できません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Return
        End Try

        Dim Log_comma As String = ","
        Dim Log_delim() As Char

        Log_delim = Log_comma.ToCharArray()

        Dim a_line As String                                       ' 行単位データバッファ
        Dim result() As String                                     ' 行単位データ格納バッファ

        ' The count restarts at 0, so parsed lines fill the arrays from slot 0.
        logdat_num = 0

        '　DataGridView1クリア
        DataLogSet.DataTable1.Clear()

        ' LOGデータをArray変数に割り付ける
        Try
            Using sr As New System.IO.StreamReader(logPath, System.Text.Encoding.Default)
                ' Each line must hold seven comma-separated fields: year, month, day, hour, minute,
                ' temperature, humidity. A line with fewer fields or non-numeric text ends the load
                ' there; the rows before it stay, and the buffer below still holds the whole file.
                Do While sr.Peek() >= 0

                    ' LogデータをArray変数に割り付ける
                    a_line = sr.ReadLine
                    result = a_line.Split(Log_delim)
                    year_dat(logdat_num) = CInt(result(0))
                    month_dat(logdat_num) = CInt(result(1))
                    day_dat(logdat_num) = CInt(result(2))
                    hour_dat(logdat_num) = CInt(result(3))
                    min_dat(logdat_num) = CInt(result(4))
                    temp_dat(logdat_num) = Single.Parse(result(5))
                    hr_dat(logdat_num) = Single.Parse(result(6))

                    ' At the cap of 100000 rows, later lines still overwrite array slot 100000,
                    ' but they add no table row and do not advance the count.
                    If logdat_num < logbufMAXKensuu Then
                        '　DataGridView1へのデータ追加
                        Me.DataLogSet.DataTable1.AddDataTable1Row(CInt(result(0)), CInt(result(1)), CInt(result(2)), CInt(result(3)), CInt(result(4)), CSng(result(5)), CSng(result(6)))
                        logdat_num = logdat_num + 1
                    End If
                Loop
                sr.Close()
            End Using
        Catch ex As Exception
            ' After this message the method goes on: the rows parsed so far stay, and the whole
            ' file still becomes the text buffer.
            MessageBox.Show("ログファイルが読み込めません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        '　バッファへのデータ追加
        Using logsr As New System.IO.StreamReader(logPath, System.Text.Encoding.Default)
            ' TextBox1 holds the raw file text. This text, not the table, is what Save, Save As
            ' and FileExit write out.
            Me.TextBox1.Text = logsr.ReadToEnd()
            logsr.Close()
        End Using
        ' Set even when the parse above failed, because the buffer was still filled from the file.
        logLoaded = True

        ' ステータスバー
        Me.ToolStripStatusLabel1.Text = ""

    End Sub

    Private Sub mnuFileJoin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileJoin.Click
        FileJoin()
    End Sub

    Private Sub mnuFileDisJoin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileDisJoin.Click
        FileDisJoin()
    End Sub

    Private Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        FileNew()
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        FileOpen()
    End Sub

    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
        FileSave()
    End Sub

    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        FileSaveAs()
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        ' FileExit runs here and again from Form1_FormClosing once Close raises that event, so the
        ' log file is written twice with the same text.
        FileExit()
        Me.Close()
    End Sub

    Private Sub mnuEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCopy.Click
        EditCopy()
    End Sub

    Private Sub mnuEditSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditSelectAll.Click
        EditSelectAll()
    End Sub

    Private Sub mnuToolLogRead1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolLogRead1.Click
        ToolLogRead1()
    End Sub

    Private Sub mnuToolLogRead2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolLogRead2.Click
        ToolLogRead2()
    End Sub

    Private Sub mnuToolLogRead3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolLogRead3.Click
        ToolLogRead3()
    End Sub

    Private Sub mnuToolLogRead4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolLogRead4.Click
        ToolLogRead4()
    End Sub

    Private Sub mnuToolEEPROMErase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolEEPROMErase.Click
        ToolEEPROMErase()
    End Sub

    Private Sub mnuToolThermoTrend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolThermoTrend.Click
        ToolThermoTrend()
    End Sub

    Private Sub mnuToolSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolSet.Click
        ToolSet()
    End Sub

    Private Sub mnuHelpIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpIndex.Click
        HelpIndex()
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        HelpAbout()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FileExit()
    End Sub

    Private Sub FileJoin()

        ' -1 marks an unset port; the method returns before PortName or the menus change.
        If ComPort = -1 Then
            MessageBox.Show("COMポートを設定してください。", "接続", MessageBoxButtons.OK)
            Return
        End If

        ' Each index maps to a port number one higher: for example, ComPort 4 selects COM5. A
        ' value outside 0 to 19 leaves PortName as it was.
        Select Case ComPort
            Case 0
                SerialPort1.PortName = "COM1"
            Case 1
                SerialPort1.PortName = "COM2"
            Case 2
                SerialPort1.PortName = "COM3"
            Case 3
                SerialPort1.PortName = "COM4"
            Case 4
                SerialPort1.PortName = "COM5"
            Case 5
                SerialPort1.PortName = "COM6"
            Case 6
                SerialPort1.PortName = "COM7"
            Case 7
                SerialPort1.PortName = "COM8"
            Case 8
                SerialPort1.PortName = "COM9"
            Case 9
                SerialPort1.PortName = "COM10"
            Case 10
                SerialPort1.PortName = "COM11"
            Case 11
                SerialPort1.PortName = "COM12"
            Case 12
                SerialPort1.PortName = "COM13"
            Case 13
                SerialPort1.PortName = "COM14"
            Case 14
                SerialPort1.PortName = "COM15"
            Case 15
                SerialPort1.PortName = "COM16"
            Case 16
                SerialPort1.PortName = "COM17"
            Case 17
                SerialPort1.PortName = "COM18"
            Case 18
                SerialPort1.PortName = "COM19"
            Case 19
                SerialPort1.PortName = "COM20"
        End Select
        ' Both are a bare carriage return; nlTransmit ends every command written by the read and
        ' erase tools.
        nlReceive = vbCr
        nlTransmit = vbCr

        ' Resets the Visual Basic Err object; errors in this method are handled by the Try below
        ' instead.
        Err.Clear()

        Try
            ' On success, mnuFileJoin is disabled. ToolLogRead1 reads an enabled Join menu as "not
            ' connected", so that menu state doubles as the connection flag.
            SerialPort1.Open()
            ' Drops bytes that arrived before the connection, so the first reply is not mixed with
            ' them.
            SerialPort1.DiscardInBuffer()

            ' menu設定
            mnuFileJoin.Enabled = False
            ' Toolメニュー設定
            mnuToolLogRead1.Enabled = True
            mnuToolLogRead2.Enabled = True
            mnuToolLogRead3.Enabled = True
            mnuToolLogRead4.Enabled = True
            mnuToolEEPROMErase.Enabled = True
            mnuToolThermoTrend.Enabled = True
            ' ステータスバー
            ToolStripStatusLabel1.Text = "接続中"
        Catch ex As Exception
            ' Leaves the port closed and the menus as FileDisJoin sets them, so Join can be tried
            ' again.
            SerialPort1.Close()
            MessageBox.Show("COMポートがオープンできません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' menu設定
            mnuFileJoin.Enabled = True
            ' Toolメニュー設定
            mnuToolLogRead1.Enabled = False
            mnuToolLogRead2.Enabled = False
            mnuToolLogRead3.Enabled = False
            mnuToolLogRead4.Enabled = False
            mnuToolEEPROMErase.Enabled = False
            mnuToolThermoTrend.Enabled = True
            ' ステータスバー
            ToolStripStatusLabel1.Text = ""
        End Try
    End Sub

    Private Sub FileDisJoin()
        ' Re-enabling Join is what ToolLogRead1 reads as disconnected; the device menus are turned
        ' off so no command is written to the closed port.
        SerialPort1.Close()
        ' menu設定
        mnuFileJoin.Enabled = True
        ' Toolメニュー設定
        mnuToolLogRead1.Enabled = False
        mnuToolLogRead2.Enabled = False
        mnuToolLogRead3.Enabled = False
        mnuToolLogRead4.Enabled = False
        mnuToolEEPROMErase.Enabled = False
        mnuToolThermoTrend.Enabled = True
        ' ステータスバー
        ToolStripStatusLabel1.Text = ""
    End Sub

    Private Sub FileNew()
        ' An empty buffer counts as nothing to clear, so no prompt is shown.
        If Me.TextBox1.Text = "" Then
            Return
        End If

        Dim MESS6 As System.Windows.Forms.DialogResult = MessageBox.Show("ログを消去します。よろしいですか?", "新規", MessageBoxButtons.YesNo)
        If MESS6 <> System.Windows.Forms.DialogResult.Yes Then Return

        Dim log_cnt As Integer
        ' Clears slots 0 through logdat_num inclusive, which is one slot past the last record.
        For log_cnt = 0 To logdat_num
            year_dat(log_cnt) = 0
            month_dat(log_cnt) = 0
            day_dat(log_cnt) = 0
            hour_dat(log_cnt) = 0
            min_dat(log_cnt) = 0
            temp_dat(log_cnt) = 0
            hr_dat(log_cnt) = 0
        Next
        logdat_num = 0
        Me.TextBox1.Text = ""
        ' The table and buffer are emptied together with the arrays, so all three stay in step,
        ' and the title falls back to the new-log name.
        Me.DataLogSet.DataTable1.Clear()
        Me.Text = title + " : " + newFileName

    End Sub

    Private Sub FileOpen()
        Dim title_add As String = ""                         ' タイトルオプション

        'データ更新中の入力時メッセージボックス表示
        If Me.TextBox1.Text <> "" Then
            ' Any text in the buffer is treated as unsaved; answering No leaves everything
            ' unchanged.
            Dim mess As System.Windows.Forms.DialogResult = MessageBox.Show("ログを保存せずに閉じますか?", "THERMOLOGGER", MessageBoxButtons.YesNo)
            If mess <> System.Windows.Forms.DialogResult.Yes Then Return
        End If

        Me.OpenFileDialog1.Filter = fileFilter

        ' A file name equal to the control's own name is blanked, so the dialog opens with an
        ' empty name box.
        If Me.OpenFileDialog1.FileName = "OpenFileDialog1" Then
            Me.OpenFileDialog1.FileName = ""
        End If

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' The arrays, table and buffer are cleared before parsing, so a failed parse leaves an
            ' empty log rather than the previous one.
            currentFileName = OpenFileDialog1.FileName

            ' ログデータ
            Dim log_cnt As Integer
            For log_cnt = 0 To logdat_num
                year_dat(log_cnt) = 0
                month_dat(log_cnt) = 0
                day_dat(log_cnt) = 0
                hour_dat(log_cnt) = 0
                min_dat(log_cnt) = 0
                temp_dat(log_cnt) = 0
                hr_dat(log_cnt) = 0
            Next
            logdat_num = 0

            Me.TextBox1.Text = ""
            '　DataGridView1クリア
            DataLogSet.DataTable1.Clear()

            Dim Log_comma As String = ","
            Dim Log_delim() As Char
            Log_delim = Log_comma.ToCharArray()

            Dim a_line As String                                       ' 行単位データバッファ
            Dim result() As String                                     ' 行単位データ格納バッファ

            logdat_num = 0

            ' LOGデータをArray変数に割り付ける
            Try
                ' Same seven-field parse and the same cap as the startup load; unlike the startup
                ' load, any parse error here clears the table and returns.
                Using sr As New System.IO.StreamReader(OpenFileDialog1.FileName, System.Text.Encoding.Default)
                    Do While sr.Peek() >= 0

                        ' LogデータをArray変数に割り付ける
                        a_line = sr.ReadLine
                        result = a_line.Split(Log_delim)
                        year_dat(logdat_num) = CInt(result(0))
                        month_dat(logdat_num) = CInt(result(1))
                        day_dat(logdat_num) = CInt(result(2))
                        hour_dat(logdat_num) = CInt(result(3))
                        min_dat(logdat_num) = CInt(result(4))
                        temp_dat(logdat_num) = Single.Parse(result(5))
                        hr_dat(logdat_num) = Single.Parse(result(6))

                        If logdat_num < logbufMAXKensuu Then
                            '　DataGridView1へのデータ追加
                            Me.DataLogSet.DataTable1.AddDataTable1Row(CInt(result(0)), CInt(result(1)), CInt(result(2)), CInt(result(3)), CInt(result(4)), CSng(result(5)), CSng(result(6)))
                            logdat_num = logdat_num + 1
                        End If
                    Loop
                    sr.Close()
                End Using
            Catch ex As Exception
                ' Not a log: the emptied log stays a new one, so Save asks for a path.
                Me.DataLogSet.DataTable1.Clear()
                logdat_num = 0
                FileName = newFileName
                Me.Text = title + " : " + newFileName
                MessageBox.Show("ファイルが読み込めません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End Try

            '　バッファへのデータ追加
            Using logsr As New System.IO.StreamReader(OpenFileDialog1.FileName, System.Text.Encoding.Default)
                ' The buffer is filled only after the whole parse succeeded, so the text and the
                ' table hold the same file.
                Me.TextBox1.Text = logsr.ReadToEnd()
                logsr.Close()
            End Using

            ' After a successful open, the title, FileName and both dialogs point at the opened
            ' file, so Save writes back to it and the next dialog starts in its folder.
            Me.Text = title + " : " + My.Computer.FileSystem.GetFileInfo(currentFileName).Name + title_add
            FileName = My.Computer.FileSystem.GetFileInfo(currentFileName).Name
            OpenFileDialog1.FileName = FileName
            OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.GetFileInfo(currentFileName).DirectoryName
            SaveFileDialog1.FileName = FileName
            SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.GetFileInfo(currentFileName).DirectoryName

        End If
    End Sub

    Private Sub FileSave()
        Dim title_add As String = ""                         ' タイトルオプション

        ' The new-log name marks a log that was never saved or opened, so Save falls through to
        ' Save As.
        If FileName = newFileName Then
            FileSaveAs()
            Return
        End If

        ' With an empty buffer nothing is written, and the file on disk is left unchanged.
        If Me.TextBox1.Text <> "" Then
            ' False overwrites the whole file with the buffer in the system default encoding, the
            ' same encoding the loaders read with.
            Using wr As New System.IO.StreamWriter(currentFileName, False, System.Text.Encoding.Default)
                wr.Write(Me.TextBox1.Text)
                wr.Close()
                Me.Text = title + " : " + My.Computer.FileSystem.GetFileInfo(currentFileName).Name + title_add
            End Using
        End If
    End Sub

    Private Sub FileSaveAs()
        Dim title_add As String = ""                           ' タイトルオプション

        Me.SaveFileDialog1.FileName = FileName
        ' The built-in overwrite prompt is turned off and replaced by the File.Exists check below;
        ' answering No there saves nothing.
        Me.SaveFileDialog1.OverwritePrompt = False
        Me.SaveFileDialog1.Filter = fileFilter
        If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK Then

            If File.Exists(SaveFileDialog1.FileName) Then
                Dim mess As System.Windows.Forms.DialogResult = MessageBox.Show("同じ名前のファイルがあります。上書きしますか?", "ファイルの新規作成", MessageBoxButtons.YesNo)
                If mess <> System.Windows.Forms.DialogResult.Yes Then Return
            End If

            ' An empty buffer writes nothing and keeps the current file name, even after a new
            ' name was chosen.
            If Me.TextBox1.Text <> "" Then
                Using wr As New System.IO.StreamWriter(SaveFileDialog1.FileName, False, System.Text.Encoding.Default)
                    wr.Write(Me.TextBox1.Text)
                    wr.Close()
                    ' Only after the write do currentFileName, FileName and the dialogs switch to
                    ' the new path, so later Save calls write to it.
                    currentFileName = SaveFileDialog1.FileName
                    Me.Text = title + " : " + My.Computer.FileSystem.GetFileInfo(currentFileName).Name + title_add

                    FileName = My.Computer.FileSystem.GetFileInfo(currentFileName).Name
                    OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.GetFileInfo(currentFileName).DirectoryName
                    SaveFileDialog1.FileName = FileName
                    SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.GetFileInfo(currentFileName).DirectoryName

                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the hidden CSV buffer to THERMOLOGGER.log so Initialise_Timer1_Tick reloads it at the
    ''' next start. Called from both the Exit menu and FormClosing. Until the startup load has filled
    ''' the buffer, the file is left as it is.
    ''' </summary>
    Private Sub FileExit()
        If Not logLoaded Then Return
        Using wr As New System.IO.StreamWriter(logPath, False, System.Text.Encoding.Default)
            wr.Write(Me.TextBox1.Text)
            wr.Close()
        End Using
    End Sub

    Private Sub EditCopy()
        ' Nothing selected gives no content, and the clipboard stays as it is.
        Dim content As DataObject = DataGridView1.GetClipboardContent
        If content IsNot Nothing Then System.Windows.Forms.Clipboard.SetDataObject(content)
    End Sub

    Private Sub EditSelectAll()
        DataGridView1.SelectAll()
    End Sub

    ''' <summary>
    ''' Raised on a serial-port worker thread, so UI changes go through Invoke. Each record is
    ''' 8 bytes, and only whole records are read; a partial tail stays in the buffer for the next
    ''' event. Example: 20 bytes waiting gives loopCnt 2 and leaves 4 bytes.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim data As Byte()
        Dim dat_Year As Integer
        Dim dat_Month As Integer
        Dim dat_Day As Integer
        Dim dat_Hour As Integer
        Dim dat_Min As Integer
        Dim dat_Temp_pp As Integer
        Dim dat_Temp_dd As Integer
        Dim dat_Hr_pp As Integer
        Dim dat_Hr_dd As Integer
        Dim dat_Temp As Single
        Dim dat_Hr As Single

        ' ReDim with an upper bound of 8 gives nine bytes; each Read fills indexes 0 to 7.
        ReDim data(8)
        Dim logLine As String                                  ' １行データバッファ
        Dim line As String                                     ' 結合バッファ

        Dim loopCnt As Integer

        line = ""

        ' Integer division by 8 counts whole records.
        loopCnt = (SerialPort1.BytesToRead) \ 8

        ' From here a failing statement is skipped and the next one runs, so a bad record or a
        ' failed Invoke raises nothing on the port's thread.
        On Error Resume Next

        ' Count-reply mode: each record is read, and the count is built from its bytes 2 and 3, so
        ' when several records arrive only the last one counts. Example: data(2) = 10 and data(3)
        ' = 1 give 1 * 256 + 10 = 266.
        If CtrRead Then
            For ii As Integer = 1 To loopCnt
                TerminalError = False
                SerialPort1.Read(data, 0, 8)

                dat_Year = data(0)
                dat_Year = dat_Year + 2000
                dat_Month = data(1)
                dat_Day = data(2)
                dat_Hour = data(3)
                dat_Min = data(4)
                dat_Temp_pp = data(5)
                dat_Temp_dd = data(6)
                dat_Hr_pp = (data(7) \ 16)
                dat_Hr_dd = (data(7) Mod 16)
                ' 差分件数
                DataKensuu = ((dat_Hour * 256) + dat_Day)
            Next
            ' loopCnt is zeroed so the record loop below does not run for this event, and CtrRead
            ' is cleared so the next event is read as log rows.
            loopCnt = 0
            CtrRead = False
        End If

        For ii As Integer = 1 To loopCnt
            ' Setting TerminalError to False marks that the device answered; the check timers read
            ' it.
            TerminalError = False
            SerialPort1.Read(data, 0, 8)

            ' Byte layout: year after 2000, month, day, hour, minute, temperature whole part with
            ' its sign in bit 7, humidity whole part, then one byte whose high nibble is the
            ' temperature's tenths digit and whose low nibble is the humidity's.
            dat_Year = data(0)
            dat_Year = dat_Year + 2000
            dat_Month = data(1)
            dat_Day = data(2)
            dat_Hour = data(3)
            dat_Min = data(4)
            dat_Temp_pp = data(5)
            dat_Hr_pp = data(6)
            dat_Temp_dd = (data(7) \ 16)
            dat_Hr_dd = (data(7) Mod 16)

            ' The decimal is built as text: whole part, a dot, then the nibble. Example: data(5) =
            ' 151 and data(7) = 53. Then 151 \ 128 = 1 marks the value negative, and 151 Mod 128 =
            ' 23 with nibble 53 \ 16 = 3 gives -23.3. A humidity byte of 45 with nibble 53 Mod 16
            ' = 5 gives 45.5.
            If dat_Temp_pp \ 128 = 0 Then
                dat_Temp = Single.Parse(dat_Temp_pp & "." & dat_Temp_dd)
            Else
                dat_Temp = Single.Parse(dat_Temp_pp Mod 128 & "." & dat_Temp_dd) * -1
            End If
            dat_Hr = Single.Parse(dat_Hr_pp & "." & dat_Hr_dd)

            year_dat(logdat_num) = dat_Year
            month_dat(logdat_num) = dat_Month
            day_dat(logdat_num) = dat_Day
            hour_dat(logdat_num) = dat_Hour
            min_dat(logdat_num) = dat_Min
            temp_dat(logdat_num) = dat_Temp
            hr_dat(logdat_num) = dat_Hr

            ' Same seven-field comma layout the file loaders parse, so received rows can be saved
            ' and opened again.
            logLine = dat_Year & "," & dat_Month & "," & dat_Day & "," & dat_Hour & "," & dat_Min & "," & dat_Temp & "," & dat_Hr
            line = logLine & vbNewLine

            ' logdat_num is advanced in AppendLine on the UI thread; Invoke waits for it, so the next
            ' record goes into the next slot.
            Me.Invoke(New AppendLineDelegate(AddressOf AppendLine), New Object() {line})

        Next
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Invoke. It counts the record for DispRenew_Timer1, advances
    ''' logdat_num so the receiver's next record goes into the next slot, and adds the CSV line to
    ''' the buffer.
    ''' </summary>
    Private Sub AppendLine(ByVal line_editbuff As String)
        ' 　受信件数
        DataReceiveKonkai += 1

        logdat_num = logdat_num + 1

        ' 受信件数
        ToolStripStatusLabel2.Text = ("読み込み件数：" + DataReceiveKonkai.ToString + "　")

        ' Once logdat_num reaches logbufMAXKensuu, lines are no longer added to the text buffer,
        ' though the count keeps rising.
        If logdat_num < logbufMAXKensuu Then
            TextBox1.Text = Me.TextBox1.Text + line_editbuff
        End If
    End Sub

    ''' <summary>
    ''' Polls for the end of a device read: the transfer is taken as finished once a whole tick
    ''' interval passes without a new record.
    ''' </summary>
    Private Sub DispRenew_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DispRenew_Timer1.Tick

        ' Both counters start at 0, so if nothing has arrived by the first tick, the read ends at
        ' once with no rows.
        If DataReceiveZenkai = DataReceiveKonkai Then
            Dim log_cnt As Integer
            ' Example: with logdat_num_dispbak at 50, 20 new records leave logdat_num at 70, so
            ' slots 50 to 69 become table rows.
            For log_cnt = logdat_num_dispbak To logdat_num - 1
                ' The cap is tested on logdat_num, not on log_cnt, so once the total reaches
                ' 100000 none of the new slots are added.
                If logdat_num < logbufMAXKensuu Then
                    Me.DataLogSet.DataTable1.AddDataTable1Row(year_dat(log_cnt), month_dat(log_cnt), day_dat(log_cnt), hour_dat(log_cnt), min_dat(log_cnt), temp_dat(log_cnt), hr_dat(log_cnt))
                End If
            Next
            ' Stopping the timer and calling ReceiveItemEnable ends the read and turns the device
            ' menus back on.
            DispRenew_Timer1.Enabled = False
            ToolStripStatusLabel2.Text = ""
            ReceiveItemEnable()
        Else
            ' The count is still moving: keep it and check again on the next tick.
            DataReceiveZenkai = DataReceiveKonkai
        End If
    End Sub

    ''' <summary>
    ''' Difference read in two steps: CTR asks for a count, ToolLogRead1_Timer1_Tick reports or
    ''' confirms it, and ToolLogRead1_DataRead then requests the records with SAR1. An enabled Join
    ''' menu means no connection, so the method returns before writing.
    ''' </summary>
    Private Sub ToolLogRead1()
        DataReceiveZenkai = 0
        DataReceiveKonkai = 0

        '未接続時は処理を終了する
        If mnuFileJoin.Enabled Then Return

        Try
            ReceiveItemDisable()

            ' CtrRead makes the receive handler treat the reply as the count; TerminalError stays
            ' True until a reply record arrives.
            CtrRead = True
            TerminalError = True

            DataKensuu = 0

            ' Old bytes are dropped so the reply to CTR starts on a record boundary.
            SerialPort1.DiscardInBuffer()
            SerialPort1.Write("CTR" + nlTransmit)

            ' ToolLogRead1_Timer1 checks the outcome on its first tick.
            ToolLogRead1_Timer1.Enabled = True
        Catch ex As Exception
            ' A failed write turns the menus back on without a message.
            ReceiveItemEnable()
        End Try
    End Sub

    Private Sub ToolLogRead1_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLogRead1_Timer1.Tick
        ' One-shot. CtrRead is cleared here as well, so bytes arriving after this tick are read as
        ' log rows even if no count reply came.
        ToolLogRead1_Timer1.Enabled = False
        CtrRead = False

        ' If TerminalError is still True, no record arrived for CTR, and the 通信渋滞 message is
        ' shown.
        If TerminalError = False Then
            ' A zero count ends with a message. A non-zero count is offered to the user, and Yes
            ' starts ToolLogRead1_DataRead with the menus still disabled.
            If DataKensuu <> 0 Then
                Dim MESS6 As System.Windows.Forms.DialogResult = MessageBox.Show("差分件数は" & DataKensuu & "件です。" + vbCrLf + "読み込みますか?", "データ読み込み(差分)", MessageBoxButtons.YesNo)
                If MESS6 = System.Windows.Forms.DialogResult.No Then
                    ReceiveItemEnable()
                    Return
                ElseIf MESS6 = System.Windows.Forms.DialogResult.Yes Then
                    If DataKensuu <> 0 Then
                        If MESS6 = System.Windows.Forms.DialogResult.Yes Then
                            ToolLogRead1_DataRead()
                        End If
                    Else
                        ReceiveItemEnable()
                        Return
                    End If
                End If
            Else
                ToolStripStatusLabel2.Text = ""
                Dim MESS6 As System.Windows.Forms.DialogResult = MessageBox.Show("データ件数0件です。", "データ読み込み(差分)", MessageBoxButtons.OK)
                If MESS6 = System.Windows.Forms.DialogResult.OK Then
                    ReceiveItemEnable()
                    Return
                End If
            End If
        Else
            TerminalError = False
            ToolStripStatusLabel2.Text = ""
            Dim MESS6 As System.Windows.Forms.DialogResult = MessageBox.Show("通信渋滞です。", "データ読み込み(差分)", MessageBoxButtons.OK)
            If MESS6 = System.Windows.Forms.DialogResult.OK Then
                ReceiveItemEnable()
                Return
            End If
        End If

    End Sub

    Private Sub ToolLogRead1_DataRead()
        ' Drops anything left over from the count reply before SAR1 is sent.
        SerialPort1.DiscardInBuffer()
        DataReceiveZenkai = 0
        DataReceiveKonkai = 0

        ' Snapshot of the count, so DispRenew_Timer1 adds only the records that arrive for this
        ' read.
        logdat_num_dispbak = logdat_num

        ' 件数の変化がなくなったらログデータを反映させる
        DispRenew_Timer1.Enabled = True
        ' DispRenew_Timer1 was started before the write, so it also turns the menus back on if no
        ' record ever comes.
        Try
            TerminalError = True

            SerialPort1.Write("SAR1" + nlTransmit)
            ' Timer2 reports a missing reply once; it does not stop DispRenew_Timer1.
            ToolLogRead1_Timer2.Enabled = True
        Catch ex As Exception
            ReceiveItemEnable()
        End Try

    End Sub

    Private Sub ToolLogRead1_Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLogRead1_Timer2.Tick
        ToolLogRead1_Timer2.Enabled = False

        If TerminalError = True Then
            TerminalError = False
            ToolStripStatusLabel2.Text = ""
            Dim MESS6 As System.Windows.Forms.DialogResult = MessageBox.Show("通信渋滞です。", "データ読み込み(差分)", MessageBoxButtons.OK)
            ' An OK-only box returns OK, so this branch does not turn the menus back on.
            ' DispRenew_Timer1, still running, does that once its counts stop changing.
            If MESS6 <> System.Windows.Forms.DialogResult.OK Then
                ReceiveItemEnable()
                Return
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same flow as ToolLogRead1_DataRead, but with command SAR2 and without the count step.
    ''' ToolLogRead2_Timer1 reports a missing reply, and its message title labels this read as the
    ''' past day.
    ''' </summary>
    Private Sub ToolLogRead2()

        ' Clears stale bytes and snapshots logdat_num, so DispRenew_Timer1 adds only the rows of
        ' this read.
        SerialPort1.DiscardInBuffer()
        DataReceiveZenkai = 0
        DataReceiveKonkai = 0

        logdat_num_dispbak = logdat_num

        ' 件数の変化がなくなったらログデータを反映させる
        DispRenew_Timer1.Enabled = True
        Try
            ReceiveItemDisable()

            TerminalError = True

            SerialPort1.Write("SAR2" + nlTransmit)
            ToolLogRead2_Timer1.Enabled = True
        Catch ex As Exception
            ReceiveItemEnable()
        End Try
    End Sub

    ''' <summary>
    ''' One-shot check; as in ToolLogRead1_Timer2_Tick, the menus come back through
    ''' DispRenew_Timer1.
    ''' </summary>
    Private Sub ToolLogRead2_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLogRead2_Timer1.Tick
        ToolLogRead2_Timer1.Enabled = False

        If TerminalError = True Then
            TerminalError = False
            ToolStripStatusLabel2.Text = ""
            Dim MESS6 As System.Windows.Forms.DialogResult = MessageBox.Show("通信渋滞です。", "データ読み込み(過去1日)", MessageBoxButtons.OK)
            If MESS6 <> System.Windows.Forms.DialogResult.OK Then
                ReceiveItemEnable()
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' SAR3 variant of ToolLogRead2; its check timer's message title labels the read as the past
    ''' seven days.
    ''' </summary>
    Private Sub ToolLogRead3()

        SerialPort1.DiscardInBuffer()
        DataReceiveZenkai = 0
        DataReceiveKonkai = 0

        logdat_num_dispbak = logdat_num

        ' 件数の変化がなくなったらログデータを反映させる
        DispRenew_Timer1.Enabled = True
        Try
            ReceiveItemDisable()

            TerminalError = True
            SerialPort1.Write("SAR3" + nlTransmit)
            ToolLogRead3_Timer1.Enabled = True
        Catch ex As Exception
            ReceiveItemEnable()
        End Try
    End Sub

    Private Sub ToolLogRead3_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLogRead3_Timer1.Tick
        ToolLogRead3_Timer1.Enabled = False

        If TerminalError = True Then
            TerminalError = False
            ToolStripStatusLabel2.Text = ""
            Dim MESS6 As System.Windows.Forms.DialogResult = MessageBox.Show("通信渋滞です。", "データ読み込み(過去7日)", MessageBoxButtons.OK)
            If MESS6 <> System.Windows.Forms.DialogResult.OK Then
                ReceiveItemEnable()
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' SAR4 variant of ToolLogRead2; its check timer's message title labels the read as all
    ''' records.
    ''' </summary>
    Private Sub ToolLogRead4()

        SerialPort1.DiscardInBuffer()
        DataReceiveZenkai = 0
        DataReceiveKonkai = 0

        logdat_num_dispbak = logdat_num

        ' 件数の変化がなくなったらログデータを反映させる
        DispRenew_Timer1.Enabled = True
        Try
            ReceiveItemDisable()

            TerminalError = True
            SerialPort1.Write("SAR4" + nlTransmit)
            ToolLogRead4_Timer1.Enabled = True
        Catch ex As Exception
            ReceiveItemEnable()
        End Try
    End Sub

    Private Sub ToolLogRead4_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLogRead4_Timer1.Tick
        ToolLogRead4_Timer1.Enabled = False

        If TerminalError = True Then
            TerminalError = False
            ToolStripStatusLabel2.Text = ""
            Dim MESS6 As System.Windows.Forms.DialogResult = MessageBox.Show("通信渋滞です。", "データ読み込み(全件)", MessageBoxButtons.OK)
            If MESS6 <> System.Windows.Forms.DialogResult.OK Then
                ReceiveItemEnable()
                Return
            End If
        End If
    End Sub

    Private Sub ToolEEPROMErase()
        Dim MESS6 As System.Windows.Forms.DialogResult = MessageBox.Show("EEPROM内のログデータは完全に消去されます。よろしいですか？" + vbCrLf + "※EEPROM データ消去中は、データログ温湿度計のLCDパネルに" & vbCrLf & "｢ EEPROM ERASE!! ｣のメッセージが表示されます。", "EEPROM データ完全消去", MessageBoxButtons.YesNo)
        ' Yes goes on without checking the connection; a failed write, such as on a closed port,
        ' shows the message in the Catch.
        If MESS6 = System.Windows.Forms.DialogResult.No Then Return

        SerialPort1.DiscardInBuffer()
        Try
            SerialPort1.Write("ERASE" + nlTransmit)
            ' Only the text buffer is emptied; the arrays and table keep their rows, and at exit
            ' FileExit writes the empty buffer to the log file.
            Me.TextBox1.Text = ""
        Catch ex As Exception
            MessageBox.Show("EEPROMデータを消去できません。", "EEPROM データ完全消去", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub ToolThermoTrend()
        ' A new window is created on each call and shown modally, so this form waits until it
        ' closes.
        Dim Form_THERMOLOGGERtrend = New ThermologgerTrend()
        Form_THERMOLOGGERtrend.ShowDialog()
    End Sub

    Private Sub ToolSet()
        ' ThermologgerSet is shown through its default instance; on OK, DataFileWrite saves dat(0)
        ' and dat(1) to the settings file.
        ThermologgerSet.ShowDialog()
        If ThermologgerSet.DialogResult = DialogResult.OK Then
            DataFileWrite()
        End If
    End Sub

    Private Sub HelpIndex()
        Try
            ' Help.ShowHelp is given the bare file name; any exception it raises becomes the
            ' not-found message.
            Help.ShowHelp(Me, helpFileName)
        Catch ex As Exception
            MessageBox.Show("ヘルプファイルが見つかりません")
        End Try
    End Sub

    Private Sub HelpAbout()
        Dim Form_About = New About()
        Form_About.ShowDialog()
    End Sub

    Private Sub DataFileWrite()
        ' ポート設定ファイルセーブ
        Using dts As New System.IO.StreamWriter(datPath, False, System.Text.Encoding.Default)
            ' Writes exactly two lines, matching the two lines Form1_Load reads back; dat(0)
            ' becomes ComPort at the next start.
            For dtscnt As Integer = 0 To 1
                dts.WriteLine(dat(dtscnt))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Turns the device menus back on; it is called when a read finishes, is declined or fails to
    ''' start.
    ''' </summary>
    Private Sub ReceiveItemEnable()
        ' Toolメニュー設定
        mnuToolLogRead1.Enabled = True
        mnuToolLogRead2.Enabled = True
        mnuToolLogRead3.Enabled = True
        mnuToolLogRead4.Enabled = True
        mnuToolEEPROMErase.Enabled = True
        mnuToolThermoTrend.Enabled = True

    End Sub

    ''' <summary>
    ''' Disables ThermoTrend as well as the device menus while a read is running.
    ''' </summary>
    Private Sub ReceiveItemDisable()
        ' Toolメニュー設定
        mnuToolLogRead1.Enabled = False
        mnuToolLogRead2.Enabled = False
        mnuToolLogRead3.Enabled = False
        mnuToolLogRead4.Enabled = False
        mnuToolEEPROMErase.Enabled = False
        mnuToolThermoTrend.Enabled = False
    End Sub

    ''' <summary>
    ''' The signature matches AppendLine, so SerialPort1_DataReceived can pass each line to the UI
    ''' thread with Invoke.
    ''' </summary>
    Private Delegate Sub AppendLineDelegate(ByVal line_editbuff1 As String)

End Class
End Namespace
