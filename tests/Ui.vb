Imports System.IO
Imports System.Reflection
Imports System.Threading

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared by the VB test projects: runs the program's forms on one UI thread with a message loop,
''' as the program does, with the serial arrival watcher of stubs/SerialEvents, and lets a test
''' use them as a person would (menus, buttons, message boxes, file dialogs).
''' </summary>
Public Module Ui
    Private marshal As Control

    Private Sub EnsureStarted()
        If marshal IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                marshal = New Control()
                                marshal.CreateControl()
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
        Call New SerialEvents.Watcher().Start()
    End Sub

    Public Function OnUi(Of T)(f As Func(Of T)) As T
        EnsureStarted()
        Return CType(marshal.Invoke(f), T)
    End Function

    Public Sub OnUi(a As Action)
        EnsureStarted()
        marshal.Invoke(a)
    End Sub

    ''' <summary>Form1 as My.Application makes it: the default instance of My.Forms, shown.</summary>
    Public Function StartForm1(program As Assembly) As Form
        Return OnUi(Function()
                        Dim forms = program.GetTypes().First(Function(t) t.FullName.EndsWith("My.MyProject")).GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing)
                        Dim form1 = CType(forms.GetType().GetProperty("Form1").GetValue(forms), Form)
                        form1.Show()
                        Return form1
                    End Function)
    End Function

    ''' <summary>
    ''' Starts Form1 with a folder in place of THERMOLOGGER.dat, so the data file cannot be made,
    ''' and checks the message and that the window closes.
    ''' </summary>
    Public Sub StartWithoutADataFile(program As Assembly)
        File.Delete("THERMOLOGGER.dat")
        Directory.CreateDirectory("THERMOLOGGER.dat")
        Try
            Dim started = Tasks.Task.Run(Function() StartForm1(program))
            Assert.Equal("DATAファイルが作成できません。", Answer("OK"))
            Assert.True(started.Wait(20000) AndAlso started.Result.IsDisposed)
        Finally
            Directory.Delete("THERMOLOGGER.dat")
        End Try
    End Sub

    ''' <summary>Closes every open form, as the user closing the program.</summary>
    Public Sub CloseAll()
        OnUi(Sub()
                 For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToArray()
                     f.Close()
                 Next
             End Sub)
    End Sub

    Private Function AllItems(items As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        Return items.Cast(Of ToolStripItem)().SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, AllItems(CType(i, ToolStripDropDownItem).DropDownItems), {})))
    End Function

    ''' <summary>A menu item of the form's main menu, by name.</summary>
    Public Function Item(form As Form, name As String) As ToolStripItem
        Return AllItems(form.MainMenuStrip.Items).First(Function(i) i.Name = name)
    End Function

    ''' <summary>Clicks a menu item without waiting, since it may open a modal window.</summary>
    Public Sub Click(form As Form, name As String)
        EnsureStarted()
        marshal.BeginInvoke(New Action(Sub() Item(form, name).PerformClick()))
    End Sub

    ''' <summary>A field of the object or of one of its base classes, public or not.</summary>
    Public Function Field(obj As Object, name As String) As Object
        Dim t = obj.GetType()
        Const flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Do While t.GetField(name, flags) Is Nothing
            t = t.BaseType
        Loop
        Return t.GetField(name, flags).GetValue(obj)
    End Function

    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 20) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(seconds)
        Do
            If OnUi(condition) Then Return True
            Thread.Sleep(50)
        Loop While DateTime.Now < deadline
        Return False
    End Function

    ''' <summary>Waits for a form of the given type name (a dialog, a message box) and returns it.</summary>
    Public Function WaitForm(typeName As String) As Form
        Dim found As Form = Nothing
        If Not WaitFor(Function()
                           found = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = typeName AndAlso f.Visible)
                           Return found IsNot Nothing
                       End Function) Then Throw New TimeoutException(typeName)
        Return found
    End Function

    ''' <summary>Waits for a message box, presses one of its buttons and returns its text.</summary>
    Public Function Answer(button As String) As String
        Dim box = WaitForm("MessageBoxForm")
        Dim text = CStr(Field(box, "msgbox_text"))
        OnUi(Sub() box.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick())
        WaitFor(Function() Not box.Visible)
        Return text
    End Function

    ''' <summary>Types a path into a file dialog of the program that is open and presses its Open or Save button.</summary>
    Public Sub ChooseFile(dialog As FileDialog, path As String)
        WaitFor(Function() CType(Field(dialog, "form"), Form).Visible)
        OnUi(Sub()
                 CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = path
                 CType(Field(dialog, "openSaveButton"), Button).PerformClick()
             End Sub)
    End Sub

    ''' <summary>Opens Tool > 設定, chooses a port and presses the button; returns the port it showed first.</summary>
    Private Function ChoosePort(form As Form, index As Integer, button As String) As Integer
        Click(form, "mnuToolSet")
        Dim dialog = WaitForm("ThermologgerSet")
        Dim shown = OnUi(Function() CType(dialog.Controls("cmbComPort"), ComboBox).SelectedIndex)
        OnUi(Sub()
                 CType(dialog.Controls("cmbComPort"), ComboBox).SelectedIndex = index
                 CType(dialog.Controls(button), Button).PerformClick()
             End Sub)
        Assert.True(WaitFor(Function() Not dialog.Visible))
        Return shown
    End Function

    ''' <summary>
    ''' Tool > 設定 opens showing COM1; COM3 and OK make it the port (ComPort 2, the first line of
    ''' THERMOLOGGER.dat); then it shows COM3, and COM5 with Cancel changes nothing.
    ''' </summary>
    Public Sub CheckSettings(form As Form, comPort As Func(Of Integer))
        Assert.Equal(0, ChoosePort(form, 2, "OK_Button"))
        Assert.True(WaitFor(Function() File.ReadAllLines("THERMOLOGGER.dat").FirstOrDefault() = "2"))
        Assert.Equal(2, comPort())
        Assert.Equal(2, ChoosePort(form, 4, "Cancel_Button"))
        Assert.Equal("2", File.ReadAllLines("THERMOLOGGER.dat")(0))
        Assert.Equal(2, comPort())
    End Sub

    ''' <summary>Opens Help > バージョン情報 and returns the title it shows, then presses OK.</summary>
    Public Function AboutTitle(form As Form) As String
        Click(form, "mnuHelpAbout")
        Dim about = WaitForm("About")
        Dim title = OnUi(Function() about.Controls("LabelTitle").Text)
        OnUi(Sub() CType(about.Controls("OKButton"), Button).PerformClick())
        Assert.True(WaitFor(Function() Not about.Visible))
        Return title
    End Function

    ''' <summary>
    ''' Clicks Help > 目次 with MONO_HELP_VIEWER set to a script that records its argument, and
    ''' returns that argument after checking that it names a file in the working folder.
    ''' </summary>
    Public Function ShowHelp(form As Form) As String
        File.WriteAllText("viewer.sh", "#!/bin/sh" & vbLf & "echo ""$1"" > viewer.txt" & vbLf)
        Process.Start("chmod", "+x viewer.sh").WaitForExit()
        File.Delete("viewer.txt")
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Path.GetFullPath("viewer.sh"))
        Click(form, "mnuHelpIndex")
        Assert.True(WaitFor(Function() File.Exists("viewer.txt") AndAlso File.ReadAllText("viewer.txt") <> ""))
        Dim shown = File.ReadAllText("viewer.txt").Trim()
        Assert.True(File.Exists(shown))
        Return shown
    End Function

    ''' <summary>
    ''' Starts the device stand-in (stubs/start-device.sh) on COM1 in the working folder with these
    ''' records, and waits for its port.
    ''' </summary>
    Public Function StartDevice(dialect As String, records As IEnumerable(Of String)) As Process
        Dim dir = Directory.GetCurrentDirectory()
        File.WriteAllLines("records.csv", records)
        File.Delete("COM1")
        Dim root = dir
        Do Until Directory.Exists(Path.Combine(root, "stubs"))
            root = Path.GetDirectoryName(root)
        Loop
        Dim p = Process.Start(New ProcessStartInfo("bash", String.Join(" ", Path.Combine(root, "stubs", "start-device.sh"), dir, dialect, "records.csv")) With {.UseShellExecute = False})
        WaitFor(Function() File.Exists("COM1"))
        Thread.Sleep(300)
        Return p
    End Function

    Public Sub StopDevice(device As Process)
        If device Is Nothing OrElse device.HasExited Then Return
        device.Kill()
        device.WaitForExit()
    End Sub

    ''' <summary>n records of year,month,day,hour,minute,temperature,humidity, ten minutes apart.</summary>
    Public Function Records(n As Integer) As List(Of String)
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Return Enumerable.Range(0, n).Select(Function(i)
                                                 Dim t = New Date(2026, 12, 1).AddMinutes(10 * i)
                                                 Return String.Join(",", t.Year, t.Month, t.Day, t.Hour, t.Minute, (((i Mod 500) - 250) / 10).ToString("0.#", inv), ((i Mod 900) / 10 + 5).ToString("0.#", inv))
                                             End Function).ToList()
    End Function
End Module
