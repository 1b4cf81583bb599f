''' <summary>The reads from the logger (the stand-in device, dialect text).</summary>
Public Class SerialTests
    Inherits ProgramTest

    <Fact>
    Public Sub DifferentialReadBringsTheNewRecordsToTheTopOnce()
        Start("old" & vbCrLf)
        Connect(Records(3))
        Click(form, "mnuToolLogRead1")
        Assert.Equal("差分件数は3件です。" & vbCrLf & "読み込みますか?", Answer("Yes"))
        Assert.True(WaitFor(Function() Log() <> "old" & vbCrLf, 30))
        Assert.Equal(Text(Records(3)) & "old" & vbCrLf, Log())

        Click(form, "mnuToolLogRead1")
        Assert.Equal("差分件数は0件です。" & vbCrLf & "読み込みますか?", Answer("Yes"))
        Threading.Thread.Sleep(4000)
        Assert.Equal(Text(Records(3)) & "old" & vbCrLf, Log())
    End Sub

    ''' <summary>Past day, past 7 days and all: the last 144, 1008 and 8191 lines, once each, in front of the log.</summary>
    <Theory>
    <InlineData("mnuToolLogRead2", 200, 144)>
    <InlineData("mnuToolLogRead3", 1100, 1008)>
    <InlineData("mnuToolLogRead4", 8200, 8191)>
    Public Sub ReadBringsTheLastLines(menuItem As String, held As Integer, expected As Integer)
        Start()
        Connect(Records(held))
        Read(menuItem)
        Assert.Equal(Text(Records(held).Skip(held - expected)), Log())
    End Sub

    ''' <summary>A logger that answers the count query with a reply that holds no count.</summary>
    <Fact>
    Public Sub DifferentialReadOfAReplyWithoutACountReportsNoAnswer()
        Start()
        IO.File.Delete("COM1")
        device = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=COM1 SYSTEM:'read c; echo NG; sleep 9'") With {.UseShellExecute = False})
        Assert.True(WaitFor(Function() IO.File.Exists("COM1")))
        Click(form, "mnuFileConnect")
        Assert.True(WaitFor(Function() Not Item(form, "mnuFileConnect").Enabled))
        Click(form, "mnuToolLogRead1")
        Assert.Equal("通信渋滞です。", Answer("OK"))
    End Sub

    <Fact>
    Public Sub PastDayFromAnEmptyLoggerReportsNoAnswer()
        Start()
        Connect(Records(0))
        Click(form, "mnuToolLogRead2")
        Assert.Equal("通信渋滞です。", Answer("OK"))
        Assert.Equal("", Log())
    End Sub
End Class
