// Stand-in for the temperature and humidity logger device, which these machines lack.
// It plays the logger on standard input and output, started by socat on a pseudo-terminal
// (see ../start-device.sh): ThermoLoggerDevice.exe DIALECT RECORDS.csv
// RECORDS.csv holds year,month,day,hour,minute,temperature,humidity lines, oldest first.
// Dialects, taken from the programs that call it:
//   frames  8-byte binary frames, commands end in CR (001 VB THERMOLOGGER)
//   text    text lines, commands end in CR LF (002 VB text-log THERMOLOGGER)
//   bytes   0x05 + command code, answers are text lines ending in LF (C# Thermo Logger)
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace ThermoLoggerDevice
{
    // One reading; temperature and humidity are held in tenths.
    class Record
    {
        public int Year, Month, Day, Hour, Minute, Temp, Hr;

        public string Line()
        {
            return string.Join(",", Year, Month, Day, Hour, Minute, Tenths(Temp), Tenths(Hr));
        }

        public static string Tenths(int v)
        {
            return (v / 10m).ToString(CultureInfo.InvariantCulture);
        }
    }

    static class Program
    {
        const int Capacity = 8191;
        static List<Record> records;
        static int unread;                       // the newest `unread` records are not yet read by SAR1
        /// <summary>
        /// Here logging and period only change the status replies, since no reading is ever added
        /// and the records stay as loaded from the file until erased; the logger this plays, by
        /// contrast, takes a new reading every period while logging is on.
        /// </summary>
        static bool logging = true;
        static int period = 10;
        static string clockDate = "01/01/00";    // the clock runs from this at power-on until set
        static TimeSpan clockTime = TimeSpan.Zero;
        static DateTime clockSetAt = DateTime.Now;
        static Stream input, output;

        static int Main(string[] args)
        {
            try
            {
                Run(args);
            }
            catch (IOException)
            {
                // the line was closed
            }
            return 0;
        }

        static void Run(string[] args)
        {
            records = File.ReadAllLines(args[1]).Where(l => l.Trim() != "").Select(Parse).ToList();
            unread = records.Count;
            input = Console.OpenStandardInput();
            output = Console.OpenStandardOutput();
            if (args[0] == "bytes")
                RunBytes();
            else
                RunLines(args[0] == "frames");
        }

        static Record Parse(string line)
        {
            string[] f = line.Split(',');
            Func<string, int> tenths = s => (int)Math.Round(decimal.Parse(s, CultureInfo.InvariantCulture) * 10);
            return new Record
            {
                Year = int.Parse(f[0]), Month = int.Parse(f[1]), Day = int.Parse(f[2]),
                Hour = int.Parse(f[3]), Minute = int.Parse(f[4]), Temp = tenths(f[5]), Hr = tenths(f[6])
            };
        }

        // The last n records, oldest first.
        static IEnumerable<Record> Last(int n)
        {
            return records.Skip(Math.Max(0, records.Count - n));
        }

        static void Send(byte[] bytes)
        {
            output.Write(bytes, 0, bytes.Length);
            output.Flush();
        }

        static void Send(string text)
        {
            Send(Encoding.ASCII.GetBytes(text));
        }

        // frames and text: one command per line.
        static void RunLines(bool frames)
        {
            var command = new StringBuilder();
            int b;
            while ((b = input.ReadByte()) >= 0)
            {
                if (b == '\n')
                    continue;
                if (b != '\r')
                {
                    command.Append((char)b);
                    continue;
                }
                string c = command.ToString();
                command.Clear();
                IEnumerable<Record> batch = null;
                switch (c)
                {
                    case "CTR":
                        if (frames)
                            Send(new byte[] { 0, 0, (byte)(unread & 0xFF), (byte)(unread >> 8), 0, 0, 0, 0 });
                        else
                            Send("CTR:" + unread.ToString("0000") + "\r\n");
                        break;
                    case "SAR1":
                        batch = Last(unread).ToList();
                        unread = 0;
                        break;
                    case "SAR2": batch = Last(144); break;
                    case "SAR3": batch = Last(1008); break;
                    case "SAR4": batch = Last(Capacity); break;
                    case "ERASE":
                        records.Clear();
                        unread = 0;
                        break;
                }
                if (batch == null)
                    continue;
                var bytes = new MemoryStream();
                foreach (Record r in batch)
                {
                    byte[] rec = frames ? Frame(r) : Encoding.ASCII.GetBytes(r.Line() + "\r\n");
                    bytes.Write(rec, 0, rec.Length);
                }
                Send(bytes.ToArray());
            }
        }

        // year-2000, month, day, hour, minute, whole degrees (bit 7 = minus), whole percent,
        // tenths digits (temperature high nibble, humidity low nibble).
        static byte[] Frame(Record r)
        {
            int t = Math.Abs(r.Temp);
            return new byte[]
            {
                (byte)(r.Year - 2000), (byte)r.Month, (byte)r.Day, (byte)r.Hour, (byte)r.Minute,
                (byte)(t / 10 | (r.Temp < 0 ? 0x80 : 0)), (byte)(r.Hr / 10), (byte)((t % 10) << 4 | r.Hr % 10)
            };
        }

        static string Read(int count)
        {
            var s = new StringBuilder();
            for (int i = 0; i < count; i++)
            {
                int b = input.ReadByte();
                if (b > 0)
                    s.Append((char)b);
            }
            return s.ToString();
        }

        static string Status()
        {
            return "Logging=" + (logging ? "ON" : "OFF") + " Period=" + period + " Records=" + records.Count;
        }

        // bytes: 0x05, then the command code and its payload.
        static void RunBytes()
        {
            int b;
            while ((b = input.ReadByte()) >= 0)
            {
                if (b != 0x05)
                    continue;
                switch (input.ReadByte())
                {
                    case 0xBB:
                        Record last = records.LastOrDefault();
                        Send((last == null ? "Temp=-- Hum=--" : "Temp=" + Record.Tenths(last.Temp) + "C Hum=" + Record.Tenths(last.Hr) + "%")
                            + " " + Status() + "\n");
                        break;
                    case 0xBF:
                        Send("Service: Records=" + records.Count + " Free=" + (Capacity - records.Count) + " Period=" + period + "\n");
                        break;
                    case 0x5A:
                        TimeSpan now = clockTime + (DateTime.Now - clockSetAt);
                        Send("Date=" + clockDate + " Time=" + new DateTime(now.Ticks % TimeSpan.TicksPerDay).ToString("HH:mm:ss") + "\n");
                        break;
                    case 0x5F:
                        Send("Log: Records=" + records.Count + "\n" + string.Concat(records.Select(r => r.Line() + "\n")));
                        break;
                    case 0xA1:
                        logging = true;
                        Send(Status() + "\n");
                        break;
                    case 0xA0:
                        logging = false;
                        Send(Status() + "\n");
                        break;
                    case 0xAF:
                        records.Clear();
                        unread = 0;
                        Send("Memory cleared: " + Status() + "\n");
                        break;
                    case 0xA3:
                        var text = new StringBuilder();
                        while ((b = input.ReadByte()) >= 0 && b != '\n')
                            text.Append((char)b);
                        int p;
                        if (int.TryParse(text.ToString().Trim(), out p))
                            period = p;
                        Send("Period set: " + Status() + "\n");
                        break;
                    case 0xAB:
                        clockDate = Read(9);
                        Send("Date set: " + clockDate + "\n");
                        break;
                    case 0xAA:
                        clockTime = TimeSpan.Parse(Read(8), CultureInfo.InvariantCulture);
                        clockSetAt = DateTime.Now;
                        Send("Time set: " + clockTime + "\n");
                        break;
                }
            }
        }
    }
}
