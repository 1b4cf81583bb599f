Imports System.Globalization
Imports System.IO
Imports THERMOLOGGER_VB

''' <summary>Starts the program's Form1 in the test's folder (its own folder) and closes it after each test.</summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected form As Form1
    Protected device As Process

    Protected Sub New()
        File.WriteAllText("THERMOLOGGER.dat", "")
    End Sub

    ''' <summary>Starts the program with this THERMOLOGGER.log and waits for its load timer.</summary>
    Protected Sub Start(Optional logLines As IEnumerable(Of String) = Nothing)
        File.WriteAllLines("THERMOLOGGER.log", If(logLines, {}))
        form = CType(StartForm1(GetType(Form1).Assembly), Form1)
        Assert.True(WaitFor(Function() Status() = ""))
    End Sub

    Protected Sub Connect(dialect As String, deviceRecords As IEnumerable(Of String))
        device = StartDevice(dialect, deviceRecords)
        Click(form, "mnuFileJoin")
        Assert.True(WaitFor(Function() Status() = "接続中"))
    End Sub

    ''' <summary>Clicks a read and waits until it has ended (the Tool menu is enabled again).</summary>
    Protected Sub Read(menuItem As String)
        Click(form, menuItem)
        Assert.True(WaitFor(Function() Not Item(form, menuItem).Enabled))
        Assert.True(WaitFor(Function() Item(form, menuItem).Enabled, 120))
    End Sub

    Protected Function Status() As String
        Return CType(form.Controls.Find("StatusStrip1", True)(0), StatusStrip).Items("ToolStripStatusLabel1").Text
    End Function

    ''' <summary>The grid's rows as CSV lines.</summary>
    Protected Function GridLines() As List(Of String)
        Return OnUi(Function() CType(form.Controls.Find("DataGridView1", True)(0), DataGridView).Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join(",", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value, CultureInfo.InvariantCulture)))).ToList())
    End Function

    ''' <summary>The hidden CSV buffer that Save, Save As and Exit write, as lines.</summary>
    Protected Function BufferLines() As String()
        Return OnUi(Function() form.Controls.Find("TextBox1", True)(0).Text).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        StopDevice(device)
    End Sub
End Class
