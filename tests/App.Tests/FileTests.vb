Imports System.IO

''' <summary>Start, new, open, save, exit and copy.</summary>
Public Class FileTests
    Inherits ProgramTest

    <Fact>
    Public Sub StartShowsTheRowsOfTheLog()
        Start(Records(3))
        Assert.Equal(Records(3), GridLines())
        Assert.Equal(3, form.logdat_num)
    End Sub

    <Fact>
    Public Sub NewAsksAndYesEmptiesTheLog()
        Start(Records(2))
        Click(form, "mnuFileNew")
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
        File.WriteAllLines("other.csv", Records(4).Skip(1))
        Start(Records(1))
        Click(form, "mnuFileOpen")
        Assert.Equal("ログを保存せずに閉じますか?", Answer("Yes"))
        ChooseFile(CType(Field(form, "_OpenFileDialog1"), FileDialog), Path.GetFullPath("other.csv"))
        Assert.True(WaitFor(Function() form.Text = "THERMOLOGGER : other.csv"))
        Assert.Equal(Records(4).Skip(1), GridLines())
    End Sub

    <Fact>
    Public Sub SaveOfANewLogGoesToSaveAsThenSaveWritesTheSameFile()
        File.Delete("saved.csv")
        Start(Records(2))
        Click(form, "mnuFileSave")
        ChooseFile(CType(Field(form, "_SaveFileDialog1"), FileDialog), Path.GetFullPath("saved.csv"))
        Assert.True(WaitFor(Function() form.Text = "THERMOLOGGER : saved.csv"))
        Assert.Equal(Records(2), File.ReadAllLines("saved.csv"))

        Click(form, "mnuFileSaveAs")
        ChooseFile(CType(Field(form, "_SaveFileDialog1"), FileDialog), Path.GetFullPath("saved.csv"))
        Assert.Equal("同じ名前のファイルがあります。上書きしますか?", Answer("Yes"))

        File.Delete("saved.csv")
        OnUi(Sub() Item(form, "mnuFileSave").PerformClick())
        Assert.Equal(Records(2), File.ReadAllLines("saved.csv"))
    End Sub

    <Fact>
    Public Sub ExitWritesTheLogThatTheNextStartShows()
        File.WriteAllLines("other.csv", Records(3))
        Start()
        Click(form, "mnuFileOpen")
        ChooseFile(CType(Field(form, "_OpenFileDialog1"), FileDialog), Path.GetFullPath("other.csv"))
        Assert.True(WaitFor(Function() form.logdat_num = 3))
        Click(form, "mnuFileExit")
        Assert.True(WaitFor(Function() form.IsDisposed))
        Assert.Equal(Records(3), File.ReadAllLines("THERMOLOGGER.log"))

        form = CType(StartForm1(GetType(THERMOLOGGER_VB.Form1).Assembly), THERMOLOGGER_VB.Form1)
        Assert.True(WaitFor(Function() GridLines().Count = 3))
        Assert.Equal(Records(3), GridLines())
    End Sub

    <Fact>
    Public Sub SelectAllThenCopyPutsTheRowsOnTheClipboard()
        Start(Records(2))
        OnUi(Sub()
                 Item(form, "mnuEditSelectAll").PerformClick()
                 Item(form, "mnuEditCopy").PerformClick()
             End Sub)
        Dim copied = OnUi(Function() Clipboard.GetText())
        Assert.Equal(Records(2).Select(Function(l) l.Replace(",", vbTab)), copied.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub
End Class
