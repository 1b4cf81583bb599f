namespace ThermoLogger
{
    partial class Form1
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
            this.richLog = new System.Windows.Forms.RichTextBox();
            this.timer = new System.Windows.Forms.Timer(this.components);
            this.serialPort = new System.IO.Ports.SerialPort(this.components);
            this.btClrLog = new System.Windows.Forms.Button();
            this.cbPorts = new System.Windows.Forms.ComboBox();
            this.btSaveLog = new System.Windows.Forms.Button();
            this.btGetTime = new System.Windows.Forms.Button();
            this.btSetTime = new System.Windows.Forms.Button();
            this.gbAll = new System.Windows.Forms.GroupBox();
            this.btClearMemory = new System.Windows.Forms.Button();
            this.btService = new System.Windows.Forms.Button();
            this.btGetLog = new System.Windows.Forms.Button();
            this.tbPeriod = new System.Windows.Forms.TextBox();
            this.btPeriodSet = new System.Windows.Forms.Button();
            this.btLoggerOff = new System.Windows.Forms.Button();
            this.btLoggerOn = new System.Windows.Forms.Button();
            this.btMeassuringNow = new System.Windows.Forms.Button();
            this.saveFileDialog = new System.Windows.Forms.SaveFileDialog();
            this.btConnect = new System.Windows.Forms.Button();
            this.gbAll.SuspendLayout();
            this.SuspendLayout();
            // 
            // richLog
            // 
            this.richLog.BackColor = System.Drawing.SystemColors.InactiveBorder;
            this.richLog.Location = new System.Drawing.Point(281, 12);
            this.richLog.Name = "richLog";
            this.richLog.ReadOnly = true;
            this.richLog.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical;
            this.richLog.Size = new System.Drawing.Size(401, 330);
            this.richLog.TabIndex = 0;
            this.richLog.Text = "LOG";
            // 
            // timer
            // 
            this.timer.Tick += new System.EventHandler(this.timer_Tick);
            // 
            // serialPort
            // 
            this.serialPort.BaudRate = 115200;
            // 
            // btClrLog
            // 
            this.btClrLog.Location = new System.Drawing.Point(607, 348);
            this.btClrLog.Name = "btClrLog";
            this.btClrLog.Size = new System.Drawing.Size(75, 29);
            this.btClrLog.TabIndex = 1;
            this.btClrLog.Text = "Clear";
            this.btClrLog.UseVisualStyleBackColor = true;
            this.btClrLog.Click += new System.EventHandler(this.btClrLog_Click);
            // 
            // cbPorts
            // 
            this.cbPorts.BackColor = System.Drawing.SystemColors.ActiveCaptionText;
            this.cbPorts.Cursor = System.Windows.Forms.Cursors.Default;
            this.cbPorts.Location = new System.Drawing.Point(18, 12);
            this.cbPorts.Name = "cbPorts";
            this.cbPorts.Size = new System.Drawing.Size(115, 21);
            this.cbPorts.Sorted = true;
            this.cbPorts.TabIndex = 2;
            // 
            // btSaveLog
            // 
            this.btSaveLog.Location = new System.Drawing.Point(281, 348);
            this.btSaveLog.Name = "btSaveLog";
            this.btSaveLog.Size = new System.Drawing.Size(75, 29);
            this.btSaveLog.TabIndex = 3;
            this.btSaveLog.Text = "Save Log";
            this.btSaveLog.UseVisualStyleBackColor = true;
            this.btSaveLog.Click += new System.EventHandler(this.btSaveLog_Click);
            // 
            // btGetTime
            // 
            this.btGetTime.Location = new System.Drawing.Point(180, 124);
            this.btGetTime.Name = "btGetTime";
            this.btGetTime.Size = new System.Drawing.Size(75, 29);
            this.btGetTime.TabIndex = 4;
            this.btGetTime.Text = "Get time";
            this.btGetTime.UseVisualStyleBackColor = true;
            this.btGetTime.Click += new System.EventHandler(this.btGetTime_Click);
            // 
            // btSetTime
            // 
            this.btSetTime.Location = new System.Drawing.Point(6, 159);
            this.btSetTime.Name = "btSetTime";
            this.btSetTime.Size = new System.Drawing.Size(75, 29);
            this.btSetTime.TabIndex = 5;
            this.btSetTime.Text = "Set time";
            this.btSetTime.UseVisualStyleBackColor = true;
            this.btSetTime.Click += new System.EventHandler(this.btSetTime_Click);
            // 
            // gbAll
            // 
            this.gbAll.Controls.Add(this.btClearMemory);
            this.gbAll.Controls.Add(this.btService);
            this.gbAll.Controls.Add(this.btGetLog);
            this.gbAll.Controls.Add(this.tbPeriod);
            this.gbAll.Controls.Add(this.btPeriodSet);
            this.gbAll.Controls.Add(this.btLoggerOff);
            this.gbAll.Controls.Add(this.btLoggerOn);
            this.gbAll.Controls.Add(this.btMeassuringNow);
            this.gbAll.Controls.Add(this.btSetTime);
            this.gbAll.Controls.Add(this.btGetTime);
            this.gbAll.Location = new System.Drawing.Point(12, 39);
            this.gbAll.Name = "gbAll";
            this.gbAll.Size = new System.Drawing.Size(263, 344);
            this.gbAll.TabIndex = 6;
            this.gbAll.TabStop = false;
            // 
            // btClearMemory
            // 
            this.btClearMemory.Location = new System.Drawing.Point(87, 124);
            this.btClearMemory.Name = "btClearMemory";
            this.btClearMemory.Size = new System.Drawing.Size(87, 29);
            this.btClearMemory.TabIndex = 14;
            this.btClearMemory.Text = "Clear memory";
            this.btClearMemory.UseVisualStyleBackColor = true;
            this.btClearMemory.Click += new System.EventHandler(this.btClearMemory_Click);
            // 
            // btService
            // 
            this.btService.Location = new System.Drawing.Point(6, 124);
            this.btService.Name = "btService";
            this.btService.Size = new System.Drawing.Size(75, 29);
            this.btService.TabIndex = 12;
            this.btService.Text = "Service";
            this.btService.UseVisualStyleBackColor = true;
            this.btService.Click += new System.EventHandler(this.btService_Click);
            // 
            // btGetLog
            // 
            this.btGetLog.Location = new System.Drawing.Point(180, 159);
            this.btGetLog.Name = "btGetLog";
            this.btGetLog.Size = new System.Drawing.Size(75, 29);
            this.btGetLog.TabIndex = 11;
            this.btGetLog.Text = "Get log";
            this.btGetLog.UseVisualStyleBackColor = true;
            this.btGetLog.Click += new System.EventHandler(this.btGetLog_Click);
            // 
            // tbPeriod
            // 
            this.tbPeriod.Location = new System.Drawing.Point(19, 24);
            this.tbPeriod.MaxLength = 3;
            this.tbPeriod.Name = "tbPeriod";
            this.tbPeriod.Size = new System.Drawing.Size(62, 20);
            this.tbPeriod.TabIndex = 10;
            this.tbPeriod.Text = "10";
            this.tbPeriod.TextChanged += new System.EventHandler(this.tbPeriod_TextChanged);
            // 
            // btPeriodSet
            // 
            this.btPeriodSet.Location = new System.Drawing.Point(87, 19);
            this.btPeriodSet.Name = "btPeriodSet";
            this.btPeriodSet.Size = new System.Drawing.Size(87, 29);
            this.btPeriodSet.TabIndex = 9;
            this.btPeriodSet.Text = "Period set";
            this.btPeriodSet.UseVisualStyleBackColor = true;
            this.btPeriodSet.Click += new System.EventHandler(this.btPeriodSet_Click);
            // 
            // btLoggerOff
            // 
            this.btLoggerOff.Location = new System.Drawing.Point(180, 54);
            this.btLoggerOff.Name = "btLoggerOff";
            this.btLoggerOff.Size = new System.Drawing.Size(75, 29);
            this.btLoggerOff.TabIndex = 8;
            this.btLoggerOff.Text = "Logger off";
            this.btLoggerOff.UseVisualStyleBackColor = true;
            this.btLoggerOff.Click += new System.EventHandler(this.btLoggerOff_Click);
            // 
            // btLoggerOn
            // 
            this.btLoggerOn.Location = new System.Drawing.Point(180, 19);
            this.btLoggerOn.Name = "btLoggerOn";
            this.btLoggerOn.Size = new System.Drawing.Size(75, 29);
            this.btLoggerOn.TabIndex = 7;
            this.btLoggerOn.Text = "Logger on";
            this.btLoggerOn.UseVisualStyleBackColor = true;
            this.btLoggerOn.Click += new System.EventHandler(this.btLoggerOn_Click);
            // 
            // btMeassuringNow
            // 
            this.btMeassuringNow.Location = new System.Drawing.Point(87, 159);
            this.btMeassuringNow.Name = "btMeassuringNow";
            this.btMeassuringNow.Size = new System.Drawing.Size(87, 29);
            this.btMeassuringNow.TabIndex = 6;
            this.btMeassuringNow.Text = "Meassure now";
            this.btMeassuringNow.UseVisualStyleBackColor = true;
            this.btMeassuringNow.Click += new System.EventHandler(this.btMeassuringNow_Click);
            // 
            // saveFileDialog
            // 
            this.saveFileDialog.FileOk += new System.ComponentModel.CancelEventHandler(this.saveFileDialog_FileOk);
            // 
            // btConnect
            // 
            this.btConnect.Location = new System.Drawing.Point(151, 10);
            this.btConnect.Name = "btConnect";
            this.btConnect.Size = new System.Drawing.Size(75, 23);
            this.btConnect.TabIndex = 7;
            this.btConnect.Text = "Connect";
            this.btConnect.UseVisualStyleBackColor = true;
            this.btConnect.Click += new System.EventHandler(this.btConnect_Click);
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(691, 395);
            this.Controls.Add(this.btConnect);
            this.Controls.Add(this.gbAll);
            this.Controls.Add(this.btSaveLog);
            this.Controls.Add(this.cbPorts);
            this.Controls.Add(this.btClrLog);
            this.Controls.Add(this.richLog);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Form1";
            this.Text = "Thermo Logger v1.0";
            this.Load += new System.EventHandler(this.Form1_Load);
            this.gbAll.ResumeLayout(false);
            this.gbAll.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.RichTextBox richLog;
        private System.Windows.Forms.Timer timer;
        private System.IO.Ports.SerialPort serialPort;
        private System.Windows.Forms.Button btClrLog;
        private System.Windows.Forms.ComboBox cbPorts;
        private System.Windows.Forms.Button btSaveLog;
        private System.Windows.Forms.Button btGetTime;
        private System.Windows.Forms.Button btSetTime;
        private System.Windows.Forms.GroupBox gbAll;
        private System.Windows.Forms.SaveFileDialog saveFileDialog;
        private System.Windows.Forms.Button btConnect;
        private System.Windows.Forms.Button btLoggerOn;
        private System.Windows.Forms.Button btMeassuringNow;
        private System.Windows.Forms.TextBox tbPeriod;
        private System.Windows.Forms.Button btPeriodSet;
        private System.Windows.Forms.Button btLoggerOff;
        private System.Windows.Forms.Button btService;
        private System.Windows.Forms.Button btGetLog;
        private System.Windows.Forms.Button btClearMemory;
    }
}
