Imports System.IO

''' <summary>Start, new, open, save, exit and copy.</summary>
Public Class FileTests
    Inherits ProgramTest

    <Fact>
    Public Sub StartShowsTheRowsOfTheLog()
        ' Start waits for the load timer to clear the status, so the grid is already filled here.
        Start(Records(3))
        Assert.Equal(Records(3), GridLines())
        Assert.Equal(3, form.logdat_num)
    End Sub

    ''' <summary>A data file that cannot be made (a folder in its place): the message, the window closes, the log stays.</summary>
    <Fact>
    Public Sub StartWithoutADataFileClosesAndKeepsTheLog()
        ' The log is written first; after the forced close its lines must be unchanged.
        File.WriteAllLines("THERMOLOGGER.log", Records(2))
        StartWithoutADataFile(GetType(THERMOLOGGER_VB.Form1).Assembly)
        Assert.Equal(Records(2), File.ReadAllLines("THERMOLOGGER.log"))
    End Sub

    ''' <summary>Closed before the load timer, or after a load that stopped at a cut line: the stored log stays as it was.</summary>
    <Fact>
    Public Sub ClosingBeforeOrAfterAFailedLoadKeepsTheStoredLog()
        File.WriteAllLines("THERMOLOGGER.log", Records(3))
        ' There is no wait for the load timer, so the window closes before it loads, and the
        ' stored log must not be overwritten.
        form = CType(StartForm1(GetType(THERMOLOGGER_VB.Form1).Assembly), THERMOLOGGER_VB.Form1)
        CloseAll()
        Assert.Equal(Records(3), File.ReadAllLines("THERMOLOGGER.log"))

        ' Two full records and a line cut after the hour: the load stops there with a message, the
        ' grid keeps the two rows read before it, and closing leaves the file as it was.
        Dim cut = Records(2).Concat({"2026,12,1,0"}).ToList()
        File.WriteAllLines("THERMOLOGGER.log", cut)
        form = CType(StartForm1(GetType(THERMOLOGGER_VB.Form1).Assembly), THERMOLOGGER_VB.Form1)
        Assert.Equal("ログファイルが読み込めません。", Answer("OK"))
        Assert.Equal(Records(2), GridLines())
        CloseAll()
        Assert.Equal(cut, File.ReadAllLines("THERMOLOGGER.log"))
    End Sub

    <Fact>
    Public Sub NewAsksAndYesEmptiesTheLog()
        Start(Records(2))
        Click(form, "mnuFileNew")
        ' No keeps the rows; Yes empties both the grid and the hidden buffer and retitles the
        ' window.
        Assert.Equal("ログを消去します。よろしいですか?", Answer("No"))
        Assert.Equal(Records(2), GridLines())
        Click(form, "mnuFileNew")
        Answer("Yes")
        Assert.True(WaitFor(Function() GridLines().Count = 0))
        Assert.Empty(BufferLines())
        Assert.Equal("THERMOLOGGER : 新規ログデータ", OnUi(Function() form.Text))
    End Sub

    <Fact>
    Public Sub OpenAsksThenShowsTheChosenLog()
        ' These are three records starting ten minutes after the one already loaded, so the two
        ' logs differ.
        File.WriteAllLines("other.csv", Records(4).Skip(1))
        Start(Records(1))
        Click(form, "mnuFileOpen")
        ' With a log loaded, Open first asks whether to drop it unsaved; the title then shows only
        ' the file name.
        Assert.Equal("ログを保存せずに閉じますか?", Answer("Yes"))
        ChooseFile(CType(Field(form, "_OpenFileDialog1"), FileDialog), Path.GetFullPath("other.csv"))
        Assert.True(WaitFor(Function() form.Text = "THERMOLOGGER : other.csv"))
        Assert.Equal(Records(4).Skip(1), GridLines())
    End Sub

    ''' <summary>A file whose lines are not seven numbers (a header line): the message, and an empty new log.</summary>
    <Fact>
    Public Sub OpenOfAFileThatIsNotALogLeavesAnEmptyNewLog()
        ' The header line is not seven numbers, so the whole file is refused and the program falls
        ' back to an empty new log.
        File.WriteAllLines("other.csv", {"年,月,日,時,分,温度,湿度"}.Concat(Records(2)))
        Start(Records(1))
        Click(form, "mnuFileOpen")
        Answer("Yes")
        ChooseFile(CType(Field(form, "_OpenFileDialog1"), FileDialog), Path.GetFullPath("other.csv"))
        Assert.Equal("ファイルが読み込めません。", Answer("OK"))
        Assert.Empty(GridLines())
        Assert.Empty(BufferLines())
        Assert.Equal("THERMOLOGGER : 新規ログデータ", OnUi(Function() form.Text))
    End Sub

    <Fact>
    Public Sub SaveOfANewLogGoesToSaveAsThenSaveWritesTheSameFile()
        File.Delete("saved.csv")
        Start(Records(2))
        ' A log that was never saved has no file name, so Save goes through the save dialog.
        Click(form, "mnuFileSave")
        ChooseFile(CType(Field(form, "_SaveFileDialog1"), FileDialog), Path.GetFullPath("saved.csv"))
        Assert.True(WaitFor(Function() form.Text = "THERMOLOGGER : saved.csv"))
        Assert.Equal(Records(2), File.ReadAllLines("saved.csv"))

        Click(form, "mnuFileSaveAs")
        ' Choosing the same name again brings the overwrite question.
        ChooseFile(CType(Field(form, "_SaveFileDialog1"), FileDialog), Path.GetFullPath("saved.csv"))
        Assert.Equal("同じ名前のファイルがあります。上書きしますか?", Answer("Yes"))

        ' With the file gone, Save writes again to the remembered path without a dialog.
        ' PerformClick runs synchronously inside OnUi, so the file exists when it returns.
        File.Delete("saved.csv")
        OnUi(Sub() Item(form, "mnuFileSave").PerformClick())
        Assert.Equal(Records(2), File.ReadAllLines("saved.csv"))
    End Sub

    <Fact>
    Public Sub ExitWritesTheLogThatTheNextStartShows()
        File.WriteAllLines("other.csv", Records(3))
        ' An empty log opens the file dialog directly, with no question to answer.
        Start()
        Click(form, "mnuFileOpen")
        ChooseFile(CType(Field(form, "_OpenFileDialog1"), FileDialog), Path.GetFullPath("other.csv"))
        Assert.True(WaitFor(Function() form.logdat_num = 3))
        Click(form, "mnuFileExit")
        Assert.True(WaitFor(Function() form.IsDisposed))
        ' Exit writes the loaded log to THERMOLOGGER.log, which the next start reads back.
        Assert.Equal(Records(3), File.ReadAllLines("THERMOLOGGER.log"))

        form = CType(StartForm1(GetType(THERMOLOGGER_VB.Form1).Assembly), THERMOLOGGER_VB.Form1)
        Assert.True(WaitFor(Function() GridLines().Count = 3))
        Assert.Equal(Records(3), GridLines())
    End Sub

    <Fact>
    Public Sub SelectAllThenCopyPutsTheRowsOnTheClipboard()
        Start(Records(2))
        ' Both clicks run in one call on the UI thread, so the selection is in place when Copy
        ' runs.
        OnUi(Sub()
                 Item(form, "mnuEditSelectAll").PerformClick()
                 Item(form, "mnuEditCopy").PerformClick()
             End Sub)
        Dim copied = OnUi(Function() Clipboard.GetText())
        ' Copied cells are separated by tabs, so the expected lines swap each comma for a tab.
        Assert.Equal(Records(2).Select(Function(l) l.Replace(",", vbTab)), copied.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub CopyOfAnEmptyLogLeavesTheClipboard()
        Start()
        OnUi(Sub()
                 Clipboard.SetText("kept")
                 Item(form, "mnuEditCopy").PerformClick()
             End Sub)
        ' Copy of an empty grid does not touch the clipboard.
        Assert.Equal("kept", OnUi(Function() Clipboard.GetText()))
    End Sub
End Class
