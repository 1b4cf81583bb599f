using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;   
using System.IO;
// Подключим, чтоб была возможность использовать СОМ-порт 
using System.IO.Ports;

namespace ThermoLogger
{
    public partial class Form1 : Form
    {
        // Описываем команды управлениия логгером

        private const byte ContrAddr = 0x05;
        /// <summary>
        /// Every command frame begins with ContrAddr, followed by one of these codes. Some frames
        /// add a payload after the code.
        /// </summary>
        private const byte getHelp = 0xff;
        private const byte setTime = 0xAA;
        private const byte getTime = 0x5a;
        private const byte setDate = 0xAB;
        private const byte getDate = 0x5a;
        private const byte setWeekday = 0xA7;
        private const byte getWeekday = 0x57;
        private const byte getStatus = 0xBB;
        private const byte getService = 0xBF;
        private const byte getLog = 0x5F;
        private const byte setOn = 0xA1;
        private const byte setOff = 0xA0;
        private const byte resetAddr = 0xAF;
        private const byte setPeriod = 0xA3;
        private const byte getSDBuffer = 0x53;
        /// <summary>
        /// This is a countdown in timer ticks that decides when received text is copied into the
        /// log. A command sets it to 3. The next tick brings it to 2, and the tick after that
        /// flushes the text. The starting value of 10 gives the first flush about eight ticks after
        /// start.
        /// </summary>
        int timerCount = 10;

        // event handler receive data
        public Form1()
        {
            InitializeComponent();
            // DataReceived is raised on a worker thread, so the handler only appends to
            // receivedBuffer. The log box is updated only from the timer, which runs on the UI
            // thread.
            serialPort.DataReceived += OnReceiveData;
            // Command buttons stay disabled until a port is open.
            gbAll.Enabled = false;
        }

        private void timer_Tick(object sender, EventArgs e)
        {

            // When idle, more than 10 buffered characters arm a flush on the next tick. This picks
            // up replies that arrive without a command having been sent.
            if (timerCount == 0)
            {
                                
                if (receivedBuffer.Length > 10)
                    timerCount = 2;
            }
            else if (timerCount == 2)
            {
                timerCount = 0;
                // Text is appended to the log, so earlier replies are kept until Clear is pressed.
                // The lock keeps text that arrives meanwhile from being cleared unseen.
                lock (receivedLock)
                {
                    richLog.Text += receivedBuffer;
                    receivedBuffer = "";
                }
            }
            else if (timerCount == 1)
            {
                timerCount = 0;
            } 
            else if (timerCount > 2)
            {
                timerCount--;
            }

        }

        private void btClrLog_Click(object sender, EventArgs e)
        {
            /* удаление текста с форме - своего рода "очистка экрана" - просто одной строчкой */
            richLog.Text = "";
        }


        /*
        Для начала нам понадобится функция-обёртка, которая будет возвращать список всех COM-портов
        в виде массива строк. Для этого из реестра получим список всех портов.
        Дело в том, что в ключе HARDWARE\DEVICEMAP\SERIALCOMM в реестре записан список COM-портов.
        */
        public void LoadComPorts()
        {
            // получаем список доступных портов, отдаём их в cb_ports
            string[] comPortsFinded = GetComPorts();
            // The list is rebuilt each time, so a port that has disappeared drops out of it.
            cbPorts.Items.Clear();
            foreach (string str in comPortsFinded)
            {
                cbPorts.Items.Add(str);
            }
            // The list is sorted as text, so "COM10" comes before "COM2" and becomes the default
            // choice.
            if (cbPorts.Items.Count > 0) // если удалось найти хоть 1 доступный порт...
                cbPorts.SelectedIndex = 0; // ... то выбираем его
        }

        private string[] GetComPorts()
        {
            //5. Далее по записям в разделе HARDWARE\DEVICEMAP\SERIALCOMM перебираем значения и записываем их в массив, 
            // значения которвых содержат имена доступных портов
            RegistryKey key = Registry.LocalMachine.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM");
            // If the key is missing, which can happen when no serial device was ever present, an
            // empty array is returned and the combo box stays empty.
            if (key == null)
                return new string[0];

            // Each value name is a device path; the value data holds the port name such as "COM3".
            string[] values = key.GetValueNames();
            string[] comPortsToReturn = new string[values.Length];
            for (int i = 0; i < values.Length; i++) // перебираем значения
            {
                // записываем их в массив, то есть получаем список портов в виде строк
                comPortsToReturn[i] = (string)key.GetValue(values[i]);
            }
            key.Close();
            return comPortsToReturn;
        }


        private void Form1_Load(object sender, EventArgs e)
        {
            /* когда форма загружается, здесь происходит её инициализация,
            добавление списка доступных портов в комбо-бокс  */
            LoadComPorts();
        }

        /* 
        Ниже напишем функцию по конфигурации порта в определённый набор настроек - будем их считать заранее известными:
        скорость обмена - 115200 бод
        номер порта - выбирается из комбо-бокса
        размер слова данных - 8 бит,
        чётность - нет
        количество стоп-бит - 1
        использовать ли сигнал готовности терминала к работе (DTR) - да
        использовать ли сигнал готовности отправителя (RTS) - да 
        */
        public bool Connecting()
        {
            //установка параметров серийного порта
            serialPort.BaudRate = 115200;
            try  // пробуем всё это выполнить, а если не получается...
            {
                // The port name is taken from the combo box text, so a name typed by hand is used as
                // entered. An empty, absent or busy port throws and leaves the port closed.
                serialPort.PortName = cbPorts.Text;
                serialPort.DataBits = 8;
                serialPort.Parity = Parity.None;
                serialPort.DtrEnable = true;
                serialPort.RtsEnable = true;

                // The timer starts before Open. If Open throws, the timer is left running.
                timer.Enabled = true;
                if (!serialPort.IsOpen) // если порт НЕ открыт 
                {
                    serialPort.Open();  // то открываем
                }
            }
            catch (Exception e)
            { // выводим сообщение об ошибке
                MessageBox.Show(e.Message);
            }
            // The return value reports the actual port state, not whether the call succeeded.
            return serialPort.IsOpen; // станет true, если ранее всё выполнилось без ошибок
        }
        public bool Disconnecting()
        {
            // Закрывает порт, если он был открыт.
  
            try  // пробуем всё это выполнить, а если не получается...
            {
                if (serialPort.IsOpen) // если порт открыт ...
                {
                    // Pending bytes in both directions are dropped, so nothing queued for the
                    // logger is sent after the user asks to disconnect.
                    serialPort.DiscardOutBuffer();
                    serialPort.DiscardInBuffer();
                    serialPort.Close();
                    timer.Enabled = false;
                    btConnect.Text = "Connect";
                }
                return true;
            }
            catch (Exception e)
            { // выводим сообщение об ошибке
                MessageBox.Show(e.Message);
                return false;
            }
        }
        /*
        Нам ещё понадобится создать обработчик события "получения данных",
        этот обработчик накапливает полученные из порта данные в буфере - он будет называться данным именем:
        OnReceiveData. Создадим его: 
        */
        string receivedBuffer = "";
        readonly object receivedLock = new object();
        private void OnReceiveData(object sender, SerialDataReceivedEventArgs e)
        {
            // вызывается, когда данные приходят в порт
            try
            {  
                // ReadExisting returns only what has arrived so far. One reply can therefore come
                // in over several events and is joined here.
                lock (receivedLock)
                    receivedBuffer += serialPort.ReadExisting();
            }
            catch (Exception ee)
            { // выводим сообщение об ошибке
                MessageBox.Show(ee.Message);
            }
        }

        private void btConnect_Click(object sender, EventArgs e)
        {
            // The button caption doubles as the connection state, so the caption text and this
            // comparison must stay identical.
            if (btConnect.Text == "Connect")
            {
                Connecting();
                if (!serialPort.IsOpen)
                    return;
                btConnect.Text = "Disconnect";
                gbAll.Enabled = true;
            }
            else
            {
                Disconnecting();
                if (serialPort.IsOpen)
                    return;
                btConnect.Text = "Connect";
                gbAll.Enabled = false;                
            }
            // A status request goes out only right after a successful connect, since a disconnect
            // leaves the port closed.
            if (serialPort.IsOpen)
            {

                byte[] readStatus = new byte[2];
                readStatus[0] = ContrAddr;
                readStatus[1] = getStatus;
                serialPort.Write(readStatus, 0, 2);
            }

        }

        private void tbPeriod_TextChanged(object sender, EventArgs e)
        {

        }

        private void btSaveLog_Click(object sender, EventArgs e)
        {
            try
            {
                // A fixed filter of text files only. FileMode.Create below overwrites any existing
                // file.
                saveFileDialog.Filter = "Тесксовый файл (*.txt)|*.txt";
                if (saveFileDialog.ShowDialog() != DialogResult.OK)
                    return;
                using (FileStream f = new FileStream(saveFileDialog.FileName, FileMode.Create))
                {
                    StreamWriter stream = new StreamWriter(f);
                    // Each line is written with WriteLine, so lines in the file end in CR LF.
                    string[] logarr = richLog.Text.Split('\n');
                    foreach (string s in logarr)
                    {
                        stream.WriteLine(s);
                    }
                    stream.Flush();
                    stream.Close();
                }
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }

        private void saveFileDialog_FileOk(object sender, System.ComponentModel.CancelEventArgs e)
        {

        }
        


        private void btClearMemory_Click(object sender, EventArgs e)
        {
            if (serialPort.IsOpen)
            {
                byte[] arrb = new byte[2];
                arrb[0] = ContrAddr;
                arrb[1] = resetAddr;
                serialPort.Write(arrb, 0, 2);
                timerCount = 3;
            }
        }

        private void btLoggerOn_Click(object sender, EventArgs e)
        {
            if (serialPort.IsOpen)
            {
                byte[] arrb = new byte[2];
                arrb[0] = ContrAddr;
                arrb[1] = setOn;
                serialPort.Write(arrb, 0, 2);
                timerCount = 3;
            }
        }

        private void btLoggerOff_Click(object sender, EventArgs e)
        {
            if (serialPort.IsOpen)
            {
                byte[] arrb = new byte[2];
                arrb[0] = ContrAddr;
                arrb[1] = setOff;
                serialPort.Write(arrb, 0, 2);
                timerCount = 3;
            }
        }

        private void btService_Click(object sender, EventArgs e)
        {
            if (serialPort.IsOpen)
            {
                byte[] arrb = new byte[2];
                arrb[0] = ContrAddr;
                arrb[1] = getService;
                serialPort.Write(arrb, 0, 2);
                timerCount = 3;
            }
        }

        private void btMeassuringNow_Click(object sender, EventArgs e)
        {
            if (serialPort.IsOpen)
            {
                byte[] arrb = new byte[2];
                arrb[0] = ContrAddr;
                arrb[1] = getStatus;
                serialPort.Write(arrb, 0, 2);
                timerCount = 3;
            }
        }

        private void btGetTime_Click(object sender, EventArgs e)
        {
            if (serialPort.IsOpen)
            {
                byte[] arrb = new byte[2];
                arrb[0] = ContrAddr;
                arrb[1] = getTime;
                serialPort.Write(arrb, 0, 2);
                timerCount = 3;
            }
        }

        private void btGetLog_Click(object sender, EventArgs e)
        {
            if (serialPort.IsOpen)
            {
                byte[] arrb = new byte[2];
                arrb[0] = ContrAddr;
                arrb[1] = getLog;
                serialPort.Write(arrb, 0, 2);
                timerCount = 3;
            }
        }

        private void btPeriodSet_Click(object sender, EventArgs e)
        {
            if (serialPort.IsOpen)
            {
                byte[] arrb = new byte[2];
                arrb[0] = ContrAddr;
                arrb[1] = setPeriod;
                serialPort.Write(arrb, 0, 2);
                // The period follows the two-byte command as text ended by SerialPort.NewLine. The
                // text box allows at most 3 characters.
                serialPort.WriteLine(tbPeriod.Text);
                timerCount = 3;
            }
        }

        private void btSetTime_Click(object sender, EventArgs e)
        {
            string buffer;
            byte [] arrb = new byte [12];
            // The date packet is the address, the code, characters 0 to 5 of the short date
            // string, then characters 8 and 9. With 11 bytes written, byte 10 goes out as 0.
            // The culture's short date pattern is taken with two-digit day and month and a
            // four-digit year, so the string is always ten characters long.
            buffer = DateTime.Now.ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
                .Replace("dd", "d").Replace("d", "dd").Replace("MM", "M").Replace("M", "MM").Replace("yyyy", "yy").Replace("yy", "yyyy"));
            
            arrb[0] = ContrAddr;
            arrb[1] = setDate;
            arrb[2] = (byte)buffer[0];
            arrb[3] = (byte)buffer[1];
            arrb[4] = (byte)buffer[2];
            arrb[5] = (byte)buffer[3];
            arrb[6] = (byte)buffer[4];
            arrb[7] = (byte)buffer[5];
            arrb[8] = (byte)buffer[8];
            arrb[9] = (byte)buffer[9];
            if (serialPort.IsOpen)
            {
                serialPort.Write(arrb, 0, 11);
            }
            // The date and time packets are sent 300 ms apart. The UI thread is blocked for that
            // time.
            System.Threading.Thread.Sleep(300);

            buffer = DateTime.Now.ToLongTimeString();

            arrb[0] = ContrAddr;
            arrb[1] = setTime;
            // A 7-character time such as "9:05:07" gets a leading 0 byte, so the time field is
            // always 8 bytes long.
            if (buffer.Length < 8)
            {
                arrb[2] = 0;
                arrb[3] = (byte)buffer[0];
                arrb[4] = (byte)buffer[1];
                arrb[5] = (byte)buffer[2];
                arrb[6] = (byte)buffer[3];
                arrb[7] = (byte)buffer[4];
                arrb[8] = (byte)buffer[5];
                arrb[9] = (byte)buffer[6];
            }
            if (buffer.Length >= 8)
            {
                arrb[2] = (byte)buffer[0];
                arrb[3] = (byte)buffer[1];
                arrb[4] = (byte)buffer[2];
                arrb[5] = (byte)buffer[3];
                arrb[6] = (byte)buffer[4];
                arrb[7] = (byte)buffer[5];
                arrb[8] = (byte)buffer[6];
                arrb[9] = (byte)buffer[7];
            }
            if (serialPort.IsOpen)
            {
                // Only 10 bytes are sent here: the address, the code and the 8 time bytes.
                serialPort.Write(arrb, 0, 10);
                timerCount = 3;
            }
        }
    }

}
