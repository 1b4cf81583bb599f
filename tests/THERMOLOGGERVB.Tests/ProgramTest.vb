Imports System.IO
Imports System.Text
Imports THERMOLOGGER_VB

''' <summary>Starts the text-log program's Form1 in the test's folder (its own folder) and closes it after each test.</summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected Shared ReadOnly ShiftJis As Encoding = Encoding.GetEncoding("shift-jis")
    Protected form As Form1
    Protected device As Process

    Protected Sub New()
        File.WriteAllText("THERMOLOGGER.dat", "")
    End Sub

    ''' <summary>Starts the program with this THERMOLOGGER.log (Shift-JIS).</summary>
    Protected Sub Start(Optional log As String = "")
        File.WriteAllText("THERMOLOGGER.log", log, ShiftJis)
        form = CType(StartForm1(GetType(Form1).Assembly), Form1)
    End Sub

    Protected Sub Connect(deviceRecords As IEnumerable(Of String))
        device = StartDevice("text", deviceRecords)
        Click(form, "mnuFileConnect")
        Assert.True(WaitFor(Function() Not Item(form, "mnuFileConnect").Enabled))
    End Sub

    Protected Function Log() As String
        Return OnUi(Function() form.Controls.Find("TextBox1", True)(0).Text)
    End Function

    ''' <summary>Clicks a read and waits until its batch is put in front of the log.</summary>
    Protected Sub Read(menuItem As String)
        Dim before = Log()
        Click(form, menuItem)
        Assert.True(WaitFor(Function() Log() <> before, 60))
    End Sub

    Protected Shared Function Text(lines As IEnumerable(Of String)) As String
        Return String.Concat(lines.Select(Function(l) l & vbCrLf))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        StopDevice(device)
    End Sub
End Class
