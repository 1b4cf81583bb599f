' Connects to a logging device over a serial port, reads its records and keeps them in a log text
' box that is saved to a file. Startup reads a two-line Shift-JIS settings file (port index and
' display format) and the saved log. Menu commands open or close the port and send text commands.
' Replies arrive on the serial worker thread and build up in ReceiveData; record lines are also
' passed to the UI thread, which adds them to a staging box and counts them. One-shot timers then
' check whether any reply came, while a refresh timer moves the staging text to the top of the log
' once the line count stops growing between ticks. The read commands treat a disabled Connect menu
' item as meaning the port is open.
Imports System.IO
Imports System.Text

Public Class Form1

    ''' <summary>
    ''' Port index from the first settings line; FileConnect maps 0 to 19 onto COM1 to COM20 and
    ''' rejects -1.
    ''' </summary>
    Public ComPort As Integer
    ''' <summary>
    ''' Parsed from the second settings line at load.
    ''' </summary>
    Public DispFormat As Integer
    Public nlReceive As String
    ''' <summary>
    ''' Set to CR LF in FileConnect and appended to every command sent.
    ''' </summary>
    Public nlTransmit As String
    ''' <summary>
    ''' Raw reply text joined from every DataReceived chunk; cleared before each command so the
    ''' timers can test it for empty.
    ''' </summary>
    Public ReceiveData As String
    ''' <summary>
    ''' Record count parsed from the CTR reply.
    ''' </summary>
    Public DataKensuu As Integer
    ''' <summary>
    ''' Line count seen at the previous DispRenew_Timer1 tick, compared with DataReceiveKonkai to
    ''' detect that the transfer has stopped.
    ''' </summary>
    Public DataReceiveZenkai As Integer
    ''' <summary>
    ''' Running count of line feeds in the record text received for the current batch.
    ''' </summary>
    Public DataReceiveKonkai As Integer
    ''' <summary>
    ''' True while a CTR reply is awaited, so its text stays out of the staging box.
    ''' </summary>
    Public CtrRead As Boolean

    ''' <summary>
    ''' Kept next to the executable.
    ''' </summary>
    Private datPath As String = My.Application.Info.DirectoryPath & "\" & "THERMOLOGGER.dat"
    ''' <summary>
    ''' Only entries 0 and 1 are read or written in this form; the loader stops after two lines.
    ''' </summary>
    Public dat(105) As String


    Private logPath As String = My.Application.Info.DirectoryPath & "\" & "THERMOLOGGER.log"
    ' Set once Form1_Load has read the log; FileExit writes the log only after that.
    Private logLoaded As Boolean

    ''' <summary>
    ''' Passed as a bare name to Help.ShowHelp.
    ''' </summary>
    Private helpFileName As String = "THERMOLOGGER.html"


    'Form1 load
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'データファイルのチェック・作成
        dat(0) = "0"
        ' Both entries default to "0" so a new or short settings file still parses, giving COM1
        ' and format 0.
        dat(1) = "0"
        Try
            ' OpenOrCreate makes an empty file if none exists; the stream is closed at once. On
            ' failure the form closes before logLoaded is set, so nothing is written back.
            Dim fs As New FileStream(datPath, FileMode.OpenOrCreate)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("DATAファイルが作成できません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
            Exit Sub
        End Try

        'データファイル読み込み
        Dim i As Integer
        Dim sline As String
        ' The test comes after each read, so an empty file stores nothing and leaves the defaults.
        ' Reading stops at end of file or after two lines, whichever is first.
        Using sr As New StreamReader(datPath, System.Text.Encoding.GetEncoding("shift-jis"))
            i = 0
            Do
                sline = sr.ReadLine()
                If sline IsNot Nothing Then
                    dat(i) = String.Empty
                    dat(i) = sline
                    i += 1
                End If
            Loop Until sr.Peek() = -1 Or i = 2
        End Using

        ' CInt throws on a non-numeric line; a first line of "-1" gives ComPort -1, which
        ' FileConnect refuses.
        ComPort = CInt(dat(0))
        DispFormat = CInt(dat(1))

        'ログファイルチェック・オープン
        Try
            ' Same create-or-open check as for the settings file.
            Dim fs As New FileStream(logPath, FileMode.OpenOrCreate)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("ログファイルが作成できません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
            Exit Sub
        End Try

        'ログファイル読み込み
        Using sr1 As New StreamReader(logPath, System.Text.Encoding.GetEncoding("shift-jis"))
            ' The whole saved log is loaded; newer batches sit above older ones because
            ' DispRenew_Timer1_Tick adds them in front.
            TextBox1.Text = sr1.ReadToEnd()
        End Using
        logLoaded = True

        ToolStripStatusLabel1.Text = ""
        ToolStripStatusLabel2.Text = ""
    End Sub

    '接続
    Private Sub mnuFileConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileConnect.Click
        FileConnect()
    End Sub

    '切断
    Private Sub mnuFileDisConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileDisConnect.Click
        FileDisConnect()
    End Sub

    '新規ログ
    Private Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click
        FileNew()
    End Sub

    '終了
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        FileExit()
        Me.Close()
    End Sub

    'データ読み込み(差分)
    Private Sub mnuToolLogRead1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolLogRead1.Click
        ToolLogRead1()
    End Sub

    'データ読み込み(過去1日)
    Private Sub mnuToolLogRead2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolLogRead2.Click
        ToolLogRead2()
    End Sub

    'データ読み込み(過去7日)
    Private Sub mnuToolLogRead3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolLogRead3.Click
        ToolLogRead3()
    End Sub

    'データ読み込み(過去全件)
    Private Sub mnuToolLogRead4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolLogRead4.Click
        ToolLogRead4()
    End Sub

    '設定
    Private Sub mnuToolSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolSet.Click
        ToolSet()
    End Sub

    '目次
    Private Sub mnuHelpIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpIndex.Click
        HelpIndex()
    End Sub

    'バージョン情報
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        HelpAbout()
    End Sub

    '終了
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FileExit()
    End Sub


    Private Sub FileConnect()
        'COMポートのオープン
        If ComPort = -1 Then
            MessageBox.Show("COMポートを設定してください。", "接続", MessageBoxButtons.OK)
            Exit Sub
        Else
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

            nlReceive = ControlChars.CrLf
            nlTransmit = ControlChars.CrLf

            Err.Clear()
            Try
                ' DiscardInBuffer drops bytes received before the connection. Disabling Connect
                ' marks the port as open for the read commands.
                SerialPort1.Open()
                SerialPort1.DiscardInBuffer()
                mnuFileConnect.Enabled = False
                ToolStripStatusLabel1.Text = "接続中"
            Catch ex As Exception
                ' On failure the menu and status are reset, so the read commands still see the
                ' port as closed.
                SerialPort1.Close()
                MessageBox.Show("COMポートがオープンできません。", "注意", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                mnuFileConnect.Enabled = True
                ToolStripStatusLabel1.Text = ""
            End Try
        End If
    End Sub

    Private Sub FileDisConnect()
        ' Re-enabling Connect makes every read command return at once.
        SerialPort1.Close()
        mnuFileConnect.Enabled = True
        ToolStripStatusLabel1.Text = ""
    End Sub

    Private Sub FileNew()
        ' Asks only when there is text to lose. Only the box is cleared; the file is overwritten
        ' with the empty text at exit.
        If TextBox1.Text <> "" Then
            Dim result As DialogResult = MessageBox.Show("ログを消去します。よろしいですか?", "新規ログ", MessageBoxButtons.YesNo)
            If result <> DialogResult.Yes Then
                Exit Sub
            End If
            TextBox1.Text = ""
        End If
    End Sub

    Private Sub FileExit()
        ' Overwrites the log file (append is False) with the whole text box. Exit from the menu
        ' runs this and then Close, which raises FormClosing, so the same text is written twice.
        ' A load that stopped before reading the log leaves the file as it is.
        If Not logLoaded Then Exit Sub
        Using sw As New System.IO.StreamWriter(logPath, False, System.Text.Encoding.GetEncoding("shift-jis"))
            sw.Write(TextBox1.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Raised on a serial-port worker thread. The text goes to ReceiveData, which the timers read;
    ''' a CTR reply goes nowhere else, and record lines go to the batch buffer through Invoke.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        ' ReadExisting returns whatever is buffered, so one reply can arrive in several chunks,
        ' and they are joined here.
        Dim rcv As String = SerialPort1.ReadExisting()
        ReceiveData = ReceiveData & rcv
        ' CTR応答は件数のみ
        If CtrRead Then
            Exit Sub
        End If
        ' Invoke blocks this worker thread until AppendLine has run on the UI thread, since the
        ' text boxes may only be touched there.
        Me.Invoke(New AppendLineDelegate(AddressOf AppendLine), New Object() {rcv})
    End Sub

    Private Sub AppendLine(ByVal rcv As String)
        ' 受信件数(行数)
        DataReceiveKonkai += rcv.Split(ControlChars.Lf).Length - 1
        TextBox2.Text = TextBox2.Text & rcv
        ToolStripStatusLabel2.Text = "読み込み件数：" & DataReceiveKonkai & "　"
    End Sub

    Private Delegate Sub AppendLineDelegate(ByVal rcv As String)

    ''' <summary>
    ''' Asks the device for its count first; the tick handler then decides whether to request the
    ''' records. Counters and the staging box are reset even when the port is closed.
    ''' </summary>
    Private Sub ToolLogRead1()
        TextBox2.Text = ""
        DataReceiveZenkai = 0
        DataReceiveKonkai = 0
        'COMポートがオープンしていない場合
        If mnuFileConnect.Enabled = True Then
            Exit Sub
        End If
        'CTRのtransmit
        Try
            ' Set before Write so that no fragment of the reply reaches the staging box.
            CtrRead = True
            ReceiveData = ""
            DataKensuu = 0
            SerialPort1.Write("CTR" & nlTransmit)
            ' When this timer ticks, whatever reply has arrived by then is checked.
            ToolLogRead1_Timer1.Enabled = True
        Catch ex As Exception
            ' A failed write clears the flag again so later data is displayed.
            CtrRead = False
            MessageBox.Show("通信渋滞です。", "データ読み込み(差分)", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub ToolLogRead1_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLogRead1_Timer1.Tick
        ToolLogRead1_Timer1.Enabled = False
        ' One-shot: the timer disables itself, and clearing CtrRead routes later chunks to the
        ' staging box.
        CtrRead = False
        If ReceiveData <> "" AndAlso IsNumeric(Mid(ReceiveData, 5, 4)) Then
            ' Characters 5 to 8 of the reply, counted from 1, give the count. For example "0012"
            ' there gives 12. A reply without a number there is taken as no answer.
            DataKensuu = CInt(Mid(ReceiveData, 5, 4))
            ' No ends the command. Yes reads the records only when the count is not zero.
            Dim result As DialogResult = MessageBox.Show("差分件数は" & DataKensuu & "件です。" & ControlChars.CrLf & "読み込みますか?", "データ読み込み(差分)", MessageBoxButtons.YesNo)
            If result = DialogResult.No Then
                Exit Sub
            End If
            If result = DialogResult.Yes Then
                If DataKensuu <> 0 Then
                    If result = DialogResult.Yes Then
                        ToolLogRead1_DataRead()
                    End If
                End If
            End If
        Else
            ' An empty reply, or one without a number at that place, is reported as congestion.
            ToolStripStatusLabel2.Text = ""
            Dim result As DialogResult = MessageBox.Show("通信渋滞です。", "データ読み込み(差分)", MessageBoxButtons.OK)
            If result <> DialogResult.OK Then
                Exit Sub
            End If
        End If
    End Sub

    Private Sub ToolLogRead1_DataRead()
        'DF出力
        SerialPort1.DiscardInBuffer()
        TextBox2.Text = ""
        DataReceiveZenkai = 0
        DataReceiveKonkai = 0
        ' Started before the write so it samples the line count from the start. If nothing arrives
        ' by its first tick, both counts are 0, so it stops and adds an empty batch.
        DispRenew_Timer1.Enabled = True
        Try
            ReceiveData = ""
            SerialPort1.Write("SAR1" & nlTransmit)
            ' This timer only reports a missing reply; it does not stop DispRenew_Timer1.
            ToolLogRead1_Timer2.Enabled = True
        Catch ex As Exception
            DispRenew_Timer1.Enabled = False
            MessageBox.Show("通信渋滞です。", "データ読み込み(差分)", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub ToolLogRead1_Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLogRead1_Timer2.Tick
        ' One-shot check that some reply arrived before the tick.
        ToolLogRead1_Timer2.Enabled = False
        If ReceiveData = "" Then
            ToolStripStatusLabel2.Text = ""
            Dim result As DialogResult = MessageBox.Show("通信渋滞です。", "データ読み込み(差分)", MessageBoxButtons.OK)
            If result <> DialogResult.OK Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as ToolLogRead1_DataRead with SAR2, without the count request.
    ''' </summary>
    Private Sub ToolLogRead2()
        'COMポートがオープンしていない場合
        If mnuFileConnect.Enabled = True Then
            Exit Sub
        End If
        'DF出力
        SerialPort1.DiscardInBuffer()
        TextBox2.Text = ""
        DataReceiveZenkai = 0
        DataReceiveKonkai = 0
        DispRenew_Timer1.Enabled = True
        Try
            ReceiveData = ""
            SerialPort1.Write("SAR2" & nlTransmit)
            ToolLogRead2_Timer1.Enabled = True
        Catch ex As Exception
            DispRenew_Timer1.Enabled = False
            MessageBox.Show("通信渋滞です。", "データ読み込み(過去1日)", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub ToolLogRead2_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLogRead2_Timer1.Tick
        ToolLogRead2_Timer1.Enabled = False
        If ReceiveData = "" Then
            ToolStripStatusLabel2.Text = ""
            Dim result As DialogResult = MessageBox.Show("通信渋滞です。", "データ読み込み(過去1日)", MessageBoxButtons.OK)
            If result <> DialogResult.OK Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence with SAR3.
    ''' </summary>
    Private Sub ToolLogRead3()
        'COMポートがオープンしていない場合
        If mnuFileConnect.Enabled = True Then
            Exit Sub
        End If
        'DF出力
        SerialPort1.DiscardInBuffer()
        TextBox2.Text = ""
        DataReceiveZenkai = 0
        DataReceiveKonkai = 0
        DispRenew_Timer1.Enabled = True
        Try
            ReceiveData = ""
            SerialPort1.Write("SAR3" & nlTransmit)
            ToolLogRead3_Timer1.Enabled = True
        Catch ex As Exception
            DispRenew_Timer1.Enabled = False
            MessageBox.Show("通信渋滞です。", "データ読み込み(過去7日)", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub ToolLogRead3_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLogRead3_Timer1.Tick
        ToolLogRead3_Timer1.Enabled = False
        If ReceiveData = "" Then
            ToolStripStatusLabel2.Text = ""
            Dim result As DialogResult = MessageBox.Show("通信渋滞です。", "データ読み込み(過去7日)", MessageBoxButtons.OK)
            If result <> DialogResult.OK Then
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence with SAR4.
    ''' </summary>
    Private Sub ToolLogRead4()
        'COMポートがオープンしていない場合
        If mnuFileConnect.Enabled = True Then
            Exit Sub
        End If
        'DF出力
        SerialPort1.DiscardInBuffer()
        TextBox2.Text = ""
        DataReceiveZenkai = 0
        DataReceiveKonkai = 0
        DispRenew_Timer1.Enabled = True
        Try
            ReceiveData = ""
            SerialPort1.Write("SAR4" & nlTransmit)
            ToolLogRead4_Timer1.Enabled = True
        Catch ex As Exception
            DispRenew_Timer1.Enabled = False
            MessageBox.Show("通信渋滞です。", "データ読み込み(全件)", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub ToolLogRead4_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolLogRead4_Timer1.Tick
        ToolLogRead4_Timer1.Enabled = False
        If ReceiveData = "" Then
            ToolStripStatusLabel2.Text = ""
            Dim result As DialogResult = MessageBox.Show("通信渋滞です。", "データ読み込み(全件)", MessageBoxButtons.OK)
            If result <> DialogResult.OK Then
                Exit Sub
            End If
        End If
    End Sub

    Private Sub ToolSet()
        ' Shown through the form's default instance. On OK the stored settings are saved, but
        ' ComPort and DispFormat are not parsed again here.
        ThermologgerSet.ShowDialog()
        If ThermologgerSet.DialogResult = DialogResult.OK Then
            DataFileWrite()
        End If
    End Sub

    Private Sub HelpIndex()
        Try
            '[ヘルプ]ファイルを指定してウィンドウを表示
            Help.ShowHelp(Me, helpFileName)
        Catch ex As Exception
            MessageBox.Show("ヘルプファイルが見つかりません")
        End Try
    End Sub

    Private Sub HelpAbout()
        Dim aboutdialog As New About()
        aboutdialog.ShowDialog()
    End Sub

    Private Sub DataFileWrite()
        Dim i As Integer
        ' Overwrites the settings file with exactly two lines in the same encoding the loader
        ' reads.
        Using sw1 As New System.IO.StreamWriter(datPath, False, System.Text.Encoding.GetEncoding("shift-jis"))
            For i = 0 To 1
                sw1.WriteLine(dat(i))
            Next i
        End Using
    End Sub

    Private Sub DispRenew_Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DispRenew_Timer1.Tick
        ' Stops once a tick sees no new lines since the previous one. For example, counts of 5, 12
        ' and 12 on three ticks copy 5 and then 12 into DataReceiveZenkai, and the third tick ends
        ' the batch.
        If DataReceiveZenkai = DataReceiveKonkai Then
            DispRenew_Timer1.Enabled = False
            ' The new batch goes in front of the existing log, so the newest records appear first.
            TextBox1.Text = TextBox2.Text & TextBox1.Text
            ToolStripStatusLabel2.Text = ""
        Else
            DataReceiveZenkai = DataReceiveKonkai
        End If
    End Sub
End Class
