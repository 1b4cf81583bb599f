using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ThermoLogger.Tests
{
    /// <summary>
    /// The Thermo Logger window on a UI thread with a message loop, with the device stand-in
    /// (dialect bytes) on COM1 in the working folder and the serial arrival watcher of stubs/.
    /// </summary>
    public class ThermoLoggerTests : IDisposable
    {
        /// <summary>
        /// Created only by the first constructor and shared by every later test; its Invoke and
        /// BeginInvoke run delegates on the UI thread.
        /// </summary>
        static Control marshal;
        /// <summary>
        /// Device CSV lines. Connect expects the last one as "Temp=0.5C Hum=46%" and a count of
        /// Records=3.
        /// </summary>
        static readonly string[] records = { "2026,12,1,0,0,-2.5,45", "2026,12,1,0,10,-2.4,45.1", "2026,12,1,0,20,0.5,46" };
        Process device;
        readonly Form1 form;

        public ThermoLoggerTests()
        {
            if (marshal == null)
            {
                var ready = new ManualResetEvent(false);
                // CreateControl gives marshal a handle, which Invoke needs. Setting ready only
                // after that means the constructor never calls Invoke too early. Application.Run
                // with no form keeps the loop alive, and IsBackground lets the test process exit
                // anyway.
                var ui = new Thread(() => { marshal = new Control(); marshal.CreateControl(); ready.Set(); Application.Run(); }) { IsBackground = true };
                ui.SetApartmentState(ApartmentState.STA);
                ui.Start();
                ready.WaitOne();
                // The Watcher scans Application.OpenForms and raises DataReceived on open
                // SerialPort fields, so the form's port handler runs under Mono.
                new SerialEvents.Watcher().Start();
            }
            StartDevice(records);
            // Mono takes its registry emulation from MONO_REGISTRY_PATH, so registry reads by
            // Form1 use the working folder's registry directory.
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.GetFullPath("registry"));
            // Built and shown on the UI thread so the form belongs to the message loop and appears
            // in Application.OpenForms for the Watcher.
            form = OnUi(() => { var f = new Form1(); f.Show(); return f; });
        }

        void StartDevice(string[] deviceRecords)
        {
            File.WriteAllLines("records.csv", deviceRecords);
            // Deleting COM1 first means the File.Exists wait below sees the link from this start,
            // not one left over from an earlier device.
            File.Delete("COM1");
            string root = Directory.GetCurrentDirectory();
            // Walks up from the working folder until a parent holds stubs, to locate
            // start-device.sh.
            while (!Directory.Exists(Path.Combine(root, "stubs")))
                root = Path.GetDirectoryName(root);
            device = Process.Start(new ProcessStartInfo("bash", string.Join(" ", Path.Combine(root, "stubs", "start-device.sh"), Directory.GetCurrentDirectory(), "bytes", "records.csv")) { UseShellExecute = false });
            Assert.True(WaitFor(() => File.Exists("COM1")));
            Thread.Sleep(300);
        }

        void StopDevice()
        {
            device.Kill();
            device.WaitForExit();
        }

        public void Dispose()
        {
            // The forms are copied to an array first, because closing each form changes OpenForms
            // while it is being walked. Any message box or dialog still open is closed as well.
            OnUi(() => { foreach (Form f in Application.OpenForms.Cast<Form>().ToArray()) f.Close(); return 0; });
            StopDevice();
        }

        static T OnUi<T>(Func<T> f) => (T)marshal.Invoke(f);

        /// <summary>
        /// Checks the condition at least once, then every 50 ms, until the deadline passes. It
        /// returns false on timeout so callers can Assert.True.
        /// </summary>
        static bool WaitFor(Func<bool> condition, double seconds = 10)
        {
            DateTime deadline = DateTime.Now.AddSeconds(seconds);
            do
            {
                if (OnUi(condition))
                    return true;
                Thread.Sleep(50);
            } while (DateTime.Now < deadline);
            return false;
        }

        /// <summary>
        /// Searches all descendants by name and takes the first match; a missing name throws.
        /// </summary>
        T Find<T>(string name) where T : Control => (T)form.Controls.Find(name, true)[0];

        string Log() => OnUi(() => Find<RichTextBox>("richLog").Text);

        /// <summary>Presses a button and waits until the log holds the text.</summary>
        void Press(string button, string expected)
        {
            OnUi(() => { Find<Button>(button).PerformClick(); return 0; });
            // Passing Log() as the message shows the whole log when the wait fails.
            Assert.True(WaitFor(() => Find<RichTextBox>("richLog").Text.Contains(expected)), Log());
        }

        void Connect()
        {
            // The stub's power-on state: logging ON, period 10, three records.
            Press("btConnect", "Temp=0.5C Hum=46% Logging=ON Period=10 Records=3");
            Assert.True(OnUi(() => Find<GroupBox>("gbAll").Enabled));
        }

        /// <summary>Waits for a message box, presses OK and returns its text.</summary>
        string AnswerOk()
        {
            Form box = null;
            // Mono shows a message box as a form whose type is named MessageBoxForm. The
            // assignment inside the lambda keeps the box that was found.
            Assert.True(WaitFor(() => (box = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.GetType().Name == "MessageBoxForm" && f.Visible)) != null));
            // Reads Mono's private message text field.
            string text = (string)box.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(box);
            OnUi(() => { box.Controls.OfType<Button>().First().PerformClick(); return 0; });
            return text;
        }

        void ClearLog() => OnUi(() => { Find<Button>("btClrLog").PerformClick(); return 0; });

        [Fact]
        public void StartListsTheRegisteredPort()
        {
            Assert.Equal(new object[] { "COM1" }, OnUi(() => Find<ComboBox>("cbPorts").Items.Cast<object>().ToArray()));
            Assert.Equal("COM1", OnUi(() => Find<ComboBox>("cbPorts").Text));
        }

        [Fact]
        public void ConnectAsksForTheStatusAndDisconnectDisablesTheCommands()
        {
            Connect();
            // A second click on the same button disconnects.
            OnUi(() => { Find<Button>("btConnect").PerformClick(); return 0; });
            Assert.False(OnUi(() => Find<GroupBox>("gbAll").Enabled));
            Assert.Equal("Connect", OnUi(() => Find<Button>("btConnect").Text));
        }

        [Fact]
        public void ConnectToAnAbsentPortShowsTheErrorAndStaysDisconnected()
        {
            File.Delete("COM1");
            // BeginInvoke, not Invoke: the click opens a modal box whose nested loop would block
            // Invoke until the box closes. AnswerOk can still reach the UI thread through that
            // nested loop.
            marshal.BeginInvoke((Action)(() => Find<Button>("btConnect").PerformClick()));
            Assert.NotEmpty(AnswerOk());
            Assert.Equal("Connect", OnUi(() => Find<Button>("btConnect").Text));
            Assert.False(OnUi(() => Find<GroupBox>("gbAll").Enabled));
        }

        [Fact]
        public void LoggerOffAndOnSwitchTheLogging()
        {
            Connect();
            Press("btLoggerOff", "Logging=OFF");
            // The earlier OFF status must stay in the log, followed by the ON line.
            Press("btLoggerOn", "Logging=OFF Period=10 Records=3\nLogging=ON");
        }

        [Fact]
        public void MeasureNowAndServiceShowTheDeviceFigures()
        {
            Connect();
            ClearLog();
            Press("btMeassuringNow", "Temp=0.5C Hum=46%");
            // Free=8188 is the stub's capacity of 8191 less 3 records.
            Press("btService", "Service: Records=3 Free=8188 Period=10");
        }

        [Fact]
        public void SetTimeSetsTheClockThatGetTimeReads()
        {
            Connect();
            // Before it is set, the stub's clock date is 01/01/00.
            Press("btGetTime", "Date=01/01/00");
            Press("btSetTime", "Time set:");
            string date = DateTime.Now.ToShortDateString();
            // Keeps characters 0–5 and 8–9 of the short date. For example "12/01/2026" gives
            // "12/01/26", which drops the century. Only the hour is compared.
            Press("btGetTime", "Date=" + date.Substring(0, 6) + date.Substring(8, 2) + " Time=" + DateTime.Now.ToString("HH"));
        }

        [Fact]
        public void GetLogListsTheRecordsAndClearMemoryEmptiesIt()
        {
            Connect();
            // Each record must come back exactly as it was written in records.
            Press("btGetLog", "Log: Records=3\n" + string.Join("\n", records));
            Press("btClearMemory", "Memory cleared");
            ClearLog();
            Press("btGetLog", "Log: Records=0");
            Assert.DoesNotContain("2026", Log());
        }

        [Fact]
        public void GetLogKeepsEveryLineOfALongLog()
        {
            // 3000 lines ten minutes apart from 2026-12-01, each 1.5 degrees and 45 percent.
            string[] many = Enumerable.Range(0, 3000).Select(i => new DateTime(2026, 12, 1).AddMinutes(10 * i)).Select(t => string.Join(",", t.Year, t.Month, t.Day, t.Hour, t.Minute, "1.5", "45")).ToArray();
            StopDevice();
            // Restarts the device with the long list; the form is not yet connected.
            StartDevice(many);
            Press("btConnect", "Records=3000");
            ClearLog();
            // Waits for the last line only. The exact match below then proves no line was lost or
            // split, and the trailing "\n" is the LF that ends each device line.
            Press("btGetLog", many.Last());
            Assert.Equal("Log: Records=3000\n" + string.Join("\n", many) + "\n", Log());
        }

        /// <summary>A culture whose short date has a two-digit year: the date still goes out as day, month and year.</summary>
        [Fact]
        public void SetTimeUnderAShortDateCulture()
        {
            Connect();
            var culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("be-BY");
            try
            {
                Press("btSetTime", "Time set:");
            }
            finally
            {
                // Restored even on failure so later tests keep the original culture.
                Thread.CurrentThread.CurrentCulture = culture;
            }
            Press("btGetTime", "Date=" + DateTime.Now.ToString("dd.MM.yy"));
        }

        [Fact]
        public void PeriodSetChangesThePeriodThatMeasureNowShows()
        {
            Connect();
            // The device parses the digits sent after the 0xA3 code as the new period.
            OnUi(() => Find<TextBox>("tbPeriod").Text = "25");
            Press("btPeriodSet", "Period set:");
            ClearLog();
            Press("btMeassuringNow", "Period=25");
        }

        [Fact]
        public void ClearEmptiesTheLog()
        {
            // "LOG" is the form's log text before anything runs.
            Assert.Equal("LOG", Log());
            ClearLog();
            Assert.Equal("", Log());
        }

        [Fact]
        public void SaveLogWritesOneLinePerLineOfTheLog()
        {
            Connect();
            Press("btService", "Service:");
            File.Delete("log.txt");
            // Mono's CommonDialog keeps its window in a private form field; its Visible property
            // shows when the modal save dialog is up.
            var dialog = (FileDialog)typeof(Form1).GetField("saveFileDialog", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
            var dialogForm = (Form)typeof(CommonDialog).GetField("form", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(dialog);
            // BeginInvoke because the save dialog is modal.
            marshal.BeginInvoke((Action)(() => Find<Button>("btSaveLog").PerformClick()));
            Assert.True(WaitFor(() => dialogForm.Visible));
            OnUi(() =>
            {
                ((ComboBox)typeof(FileDialog).GetField("fileNameComboBox", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(dialog)).Text = Path.GetFullPath("log.txt");
                ((Button)typeof(FileDialog).GetField("openSaveButton", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(dialog)).PerformClick();
                return 0;
            });
            Assert.True(WaitFor(() => File.Exists("log.txt")));
            // One file line for each "\n"-separated piece of the log.
            Assert.Equal(Log().Split('\n'), File.ReadAllLines("log.txt"));
        }
    }
}
