Imports System.IO

''' <summary>The jobs that talk to the logger (the stand-in device, dialect frames).</summary>
Public Class SerialTests
    Inherits ProgramTest

    <Fact>
    Public Sub ConnectEnablesTheReadsAndDisconnectDisablesThem()
        Start()
        ' Connect waits until the status reads 接続中 before the menus are checked.
        Connect("frames", Records(1))
        Assert.True(OnUi(Function() Item(form, "mnuToolLogRead1").Enabled AndAlso Item(form, "mnuToolEEPROMErase").Enabled AndAlso Not Item(form, "mnuFileJoin").Enabled))
        Click(form, "mnuFileDisJoin")
        Assert.True(WaitFor(Function() Item(form, "mnuFileJoin").Enabled))
        Assert.False(OnUi(Function() Item(form, "mnuToolLogRead4").Enabled OrElse Item(form, "mnuToolEEPROMErase").Enabled))
    End Sub

    <Fact>
    Public Sub ConnectWithoutADeviceStaysDisconnected()
        ' With no COM1 link the port cannot open, so the message appears and the menus stay as
        ' before.
        File.Delete("COM1")
        Start()
        Click(form, "mnuFileJoin")
        Assert.Equal("COMポートがオープンできません。", Answer("OK"))
        Assert.True(OnUi(Function() Item(form, "mnuFileJoin").Enabled AndAlso Not Item(form, "mnuToolLogRead1").Enabled))
    End Sub

    <Fact>
    Public Sub DifferentialReadShowsTheCountAndReadsOnlyNewRecords()
        Dim recs = Records(3)
        ' This record is at 23:50 on the day before the device's first record, so only the
        ' device's three records are new.
        Start({"2026,11,30,23,50,1.5,40"})
        Connect("frames", recs)
        Click(form, "mnuToolLogRead1")
        Assert.Equal("差分件数は3件です。" & vbCrLf & "読み込みますか?", Answer("Yes"))
        Assert.True(WaitFor(Function() Item(form, "mnuToolLogRead1").Enabled, 60))
        Assert.Equal({"2026,11,30,23,50,1.5,40"}.Concat(recs), GridLines())
        Assert.Equal(4, form.logdat_num)

        ' A second read finds nothing new: a count of 0 gives a message and no rows are added.
        Click(form, "mnuToolLogRead1")
        Assert.Equal("データ件数0件です。", Answer("OK"))
        Assert.True(WaitFor(Function() Item(form, "mnuToolLogRead1").Enabled, 5))
        Assert.Equal(4, GridLines().Count)
    End Sub

    ''' <summary>Past day, past 7 days and all: the last 144, 1008 and 8191 records, once each, negative temperatures included.</summary>
    <Theory>
    <InlineData("mnuToolLogRead2", 200, 144)>
    <InlineData("mnuToolLogRead3", 1100, 1008)>
    <InlineData("mnuToolLogRead4", 8200, 8191)>
    Public Sub ReadBringsTheLastRecordsOnceEach(menuItem As String, held As Integer, expected As Integer)
        Start()
        ' More records are held than the read covers, so only the last ones are expected: 200 held
        ' with 144 read skips the first 56. Temperatures are below zero for the first 250 records.
        Dim recs = Records(held)
        Connect("frames", recs)
        Read(menuItem)
        Assert.Equal(recs.Skip(held - expected), GridLines())
        Assert.Equal(recs.Skip(held - expected), BufferLines())
    End Sub

    <Fact>
    Public Sub EraseEmptiesTheDevice()
        Start()
        Connect("frames", Records(5))
        Click(form, "mnuToolEEPROMErase")
        Answer("Yes")
        ' After the erase the device holds nothing, and reading all reports 通信渋滞です。 with an empty
        ' grid.
        Click(form, "mnuToolLogRead4")
        Assert.Equal("通信渋滞です。", Answer("OK"))
        Assert.Empty(GridLines())
    End Sub
End Class
