// Stand-in for the Windows serial driver's arrival notice: Mono never raises
// SerialPort.DataReceived. SerialEvents.exe PROGRAM.exe [ARGS] runs the program in a new
// AppDomain (where it stays the entry assembly) and starts a Watcher there, which raises
// DataReceived for each open SerialPort field of the open forms whenever new bytes have arrived.
// Tests start the same Watcher in their own domain.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace SerialEvents
{
    public static class Program
    {
        [STAThread]
        public static int Main(string[] args)
        {
            string exe = Path.GetFullPath(args[0]);
            var setup = new AppDomainSetup { ApplicationBase = Path.GetDirectoryName(exe), ConfigurationFile = exe + ".config" };
            AppDomain domain = AppDomain.CreateDomain(Path.GetFileName(exe), null, setup);
            var watcher = (Watcher)domain.CreateInstanceFromAndUnwrap(typeof(Watcher).Assembly.Location, typeof(Watcher).FullName);
            watcher.Start();
            return domain.ExecuteAssembly(exe, args.Skip(1).ToArray());
        }
    }

    public class Watcher : MarshalByRefObject
    {
        const BindingFlags Fields = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
        static readonly MethodInfo OnDataReceived = typeof(SerialPort).GetMethod("OnDataReceived", Fields, null, new[] { typeof(SerialDataReceivedEventArgs) }, null);
        readonly Dictionary<SerialPort, int> seen = new Dictionary<SerialPort, int>();
        readonly Dictionary<SerialPort, DateTime> raised = new Dictionary<SerialPort, DateTime>();

        public void Start()
        {
            new Thread(() => { while (true) { Thread.Sleep(10); Poll(); } }) { IsBackground = true }.Start();
        }

        // A port is raised when bytes wait that differ from what its handler left after the
        // last event, as the driver signals each new arrival, and again every half second while
        // bytes wait, for bytes that arrived while the handler ran.
        void Poll()
        {
            Form[] forms;
            try
            {
                forms = Application.OpenForms.Cast<Form>().ToArray();
            }
            catch (InvalidOperationException)
            {
                return;
            }
            foreach (Form form in forms)
                foreach (FieldInfo field in form.GetType().GetFields(Fields).Where(f => f.FieldType == typeof(SerialPort)))
                {
                    var port = (SerialPort)field.GetValue(form);
                    if (port == null || !port.IsOpen)
                        continue;
                    try
                    {
                        int waiting = port.BytesToRead, last;
                        DateTime at;
                        seen.TryGetValue(port, out last);
                        raised.TryGetValue(port, out at);
                        if (waiting > 0 && (waiting != last || DateTime.Now - at > TimeSpan.FromSeconds(0.5)))
                        {
                            var e = (SerialDataReceivedEventArgs)Activator.CreateInstance(typeof(SerialDataReceivedEventArgs),
                                Fields, null, new object[] { SerialData.Chars }, null);
                            OnDataReceived.Invoke(port, new object[] { e });
                            waiting = port.IsOpen ? port.BytesToRead : 0;
                            raised[port] = DateTime.Now;
                        }
                        seen[port] = waiting;
                    }
                    catch (Exception ex)
                    {
                        Console.Error.WriteLine(ex);
                    }
                }
        }
    }
}
