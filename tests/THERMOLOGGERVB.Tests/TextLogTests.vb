Imports System.IO

''' <summary>The text-log program's jobs.</summary>
Public Class TextLogTests
    Inherits ProgramTest

    <Fact>
    Public Sub StartShowsTheLogText()
        ' The log is shown exactly as stored, decoded from Shift-JIS, including a line that is not
        ' a record.
        Start("2026,12,1,0,0,-25,5" & vbCrLf & "温湿度ログ" & vbCrLf)
        Assert.Equal("2026,12,1,0,0,-25,5" & vbCrLf & "温湿度ログ" & vbCrLf, Log())
    End Sub

    ''' <summary>A data file that cannot be made (a folder in its place): the message, the window closes, the log stays.</summary>
    <Fact>
    Public Sub StartWithoutADataFileClosesAndKeepsTheLog()
        File.WriteAllText("THERMOLOGGER.log", "温湿度ログ" & vbCrLf, ShiftJis)
        StartWithoutADataFile(GetType(THERMOLOGGER_VB.Form1).Assembly)
        ' Comparing bytes checks that both the content and the Shift-JIS encoding survive the
        ' forced close.
        Assert.Equal(ShiftJis.GetBytes("温湿度ログ" & vbCrLf), File.ReadAllBytes("THERMOLOGGER.log"))
    End Sub

    <Fact>
    Public Sub NewLogAsksAndYesEmptiesTheLog()
        Start("2026,12,1,0,0,-25,5" & vbCrLf)
        Click(form, "mnuFileNew")
        Assert.Equal("ログを消去します。よろしいですか?", Answer("Yes"))
        ' Yes clears the whole text of the log.
        Assert.True(WaitFor(Function() Log() = ""))
    End Sub

    <Fact>
    Public Sub ExitWritesTheLogInShiftJisAndTheNextStartShowsIt()
        Start("温湿度ログ" & vbCrLf)
        Click(form, "mnuFileExit")
        Assert.True(WaitFor(Function() form.IsDisposed))
        ' Comparing bytes checks that Exit wrote Shift-JIS; the restart then shows the same text.
        Assert.Equal(ShiftJis.GetBytes("温湿度ログ" & vbCrLf), File.ReadAllBytes("THERMOLOGGER.log"))
        form = CType(StartForm1(GetType(THERMOLOGGER_VB.Form1).Assembly), THERMOLOGGER_VB.Form1)
        Assert.Equal("温湿度ログ" & vbCrLf, Log())
    End Sub

    <Fact>
    Public Sub SettingsOkKeepsThePortAndCancelChangesNothing()
        Start()
        ' This is the same settings check as in the grid program, read through this form's
        ' ComPort.
        CheckSettings(form, Function() form.ComPort)
    End Sub

    <Fact>
    Public Sub AboutShowsTheTitle()
        Start()
        ' The title comes from the assembly info, as in the grid program.
        Assert.Equal("THERMOLOGGER", AboutTitle(form))
    End Sub

    <Fact>
    Public Sub HelpIndexOpensTheHelpPage()
        Start()
        Assert.Equal("THERMOLOGGER.html", ShowHelp(form))
    End Sub
End Class
