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

    <Fact>
    Public Sub PastDayBringsTheLast144Lines()
        Start()
        Connect(Records(200))
        Read("mnuToolLogRead2")
        Assert.Equal(Text(Records(200).Skip(56)), Log())
    End Sub

    <Fact>
    Public Sub Past7DaysBringsTheLast1008Lines()
        Start()
        Connect(Records(1100))
        Read("mnuToolLogRead3")
        Assert.Equal(Text(Records(1100).Skip(92)), Log())
    End Sub

    <Fact>
    Public Sub AllBringsAtMost8191Lines()
        Start()
        Connect(Records(8200))
        Read("mnuToolLogRead4")
        Assert.Equal(Text(Records(8200).Skip(9)), Log())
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
