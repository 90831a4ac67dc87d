namespace Record
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
	public partial class Record : Form
	{
		private IContainer components;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Record));
            this.Volume = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.StartRecording = new System.Windows.Forms.Button();
            this.label4 = new System.Windows.Forms.Label();
            this.FileName = new System.Windows.Forms.TextBox();
            this.StopRecording = new System.Windows.Forms.Button();
            this.Duration = new System.Windows.Forms.DateTimePicker();
            this.Timer = new System.Windows.Forms.Timer(this.components);
            this.Progress = new System.Windows.Forms.ProgressBar();
            this.TimeRemaining = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.Lines = new System.Windows.Forms.ComboBox();
            this.Devices = new System.Windows.Forms.ComboBox();
            this.label6 = new System.Windows.Forms.Label();
            this.BitRate = new System.Windows.Forms.TextBox();
            this.Browse = new System.Windows.Forms.Button();
            this.eksport = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // Volume
            // 
            this.Volume.Location = new System.Drawing.Point(72, 16);
            this.Volume.Name = "Volume";
            this.Volume.Size = new System.Drawing.Size(103, 20);
            this.Volume.TabIndex = 6;
            this.Volume.Text = "100";
            this.Volume.Visible = false;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(12, 20);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(42, 13);
            this.label3.TabIndex = 1;
            this.label3.Text = "Volume";
            this.label3.Visible = false;
            // 
            // StartRecording
            // 
            this.StartRecording.Location = new System.Drawing.Point(154, 133);
            this.StartRecording.Name = "StartRecording";
            this.StartRecording.Size = new System.Drawing.Size(55, 23);
            this.StartRecording.TabIndex = 4;
            this.StartRecording.Text = "Start";
            this.StartRecording.UseVisualStyleBackColor = true;
            this.StartRecording.Click += new System.EventHandler(this.StartRecording_Click);
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(12, 107);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(24, 13);
            this.label4.TabIndex = 1;
            this.label4.Text = "Plik";
            // 
            // FileName
            // 
            this.FileName.Location = new System.Drawing.Point(72, 103);
            this.FileName.Name = "FileName";
            this.FileName.ReadOnly = true;
            this.FileName.Size = new System.Drawing.Size(292, 20);
            this.FileName.TabIndex = 1;
            // 
            // StopRecording
            // 
            this.StopRecording.Enabled = false;
            this.StopRecording.Location = new System.Drawing.Point(215, 133);
            this.StopRecording.Name = "StopRecording";
            this.StopRecording.Size = new System.Drawing.Size(53, 23);
            this.StopRecording.TabIndex = 5;
            this.StopRecording.Text = "Stop";
            this.StopRecording.UseVisualStyleBackColor = true;
            this.StopRecording.Click += new System.EventHandler(this.StopRecording_Click);
            // 
            // Duration
            // 
            this.Duration.Format = System.Windows.Forms.DateTimePickerFormat.Time;
            this.Duration.Location = new System.Drawing.Point(72, 132);
            this.Duration.Name = "Duration";
            this.Duration.ShowUpDown = true;
            this.Duration.Size = new System.Drawing.Size(70, 20);
            this.Duration.TabIndex = 3;
            this.Duration.Value = new System.DateTime(2010, 1, 30, 0, 0, 0, 0);
            // 
            // Timer
            // 
            this.Timer.Interval = 1000;
            this.Timer.Tick += new System.EventHandler(this.Timer_Tick);
            // 
            // Progress
            // 
            this.Progress.Location = new System.Drawing.Point(12, 182);
            this.Progress.Name = "Progress";
            this.Progress.Size = new System.Drawing.Size(352, 12);
            this.Progress.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
            this.Progress.TabIndex = 10;
            // 
            // TimeRemaining
            // 
            this.TimeRemaining.AutoSize = true;
            this.TimeRemaining.Location = new System.Drawing.Point(12, 165);
            this.TimeRemaining.Name = "TimeRemaining";
            this.TimeRemaining.Size = new System.Drawing.Size(58, 13);
            this.TimeRemaining.TabIndex = 8;
            this.TimeRemaining.Text = "Pozostało:";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 136);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(30, 13);
            this.label1.TabIndex = 9;
            this.label1.Text = "Czas";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(12, 49);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(60, 13);
            this.label2.TabIndex = 9;
            this.label2.Text = "Urządzenie";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(13, 78);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(29, 13);
            this.label5.TabIndex = 9;
            this.label5.Text = "Linia";
            // 
            // Lines
            // 
            this.Lines.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Lines.FormattingEnabled = true;
            this.Lines.Location = new System.Drawing.Point(72, 74);
            this.Lines.Name = "Lines";
            this.Lines.Size = new System.Drawing.Size(292, 21);
            this.Lines.TabIndex = 9;
            // 
            // Devices
            // 
            this.Devices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.Devices.FormattingEnabled = true;
            this.Devices.Location = new System.Drawing.Point(72, 45);
            this.Devices.Name = "Devices";
            this.Devices.Size = new System.Drawing.Size(292, 21);
            this.Devices.TabIndex = 8;
            this.Devices.SelectedIndexChanged += new System.EventHandler(this.Devices_SelectedIndexChanged);
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(207, 20);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(45, 13);
            this.label6.TabIndex = 1;
            this.label6.Text = "Bit Rate";
            this.label6.Visible = false;
            // 
            // BitRate
            // 
            this.BitRate.Location = new System.Drawing.Point(261, 16);
            this.BitRate.Name = "BitRate";
            this.BitRate.Size = new System.Drawing.Size(103, 20);
            this.BitRate.TabIndex = 7;
            this.BitRate.Text = "32";
            this.BitRate.Visible = false;
            // 
            // Browse
            // 
            this.Browse.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Browse.Location = new System.Drawing.Point(335, 102);
            this.Browse.Name = "Browse";
            this.Browse.Size = new System.Drawing.Size(29, 23);
            this.Browse.TabIndex = 2;
            this.Browse.Text = "...";
            this.Browse.UseVisualStyleBackColor = true;
            this.Browse.Visible = false;
            this.Browse.Click += new System.EventHandler(this.Browse_Click);
            // 
            // eksport
            // 
            this.eksport.Enabled = false;
            this.eksport.Location = new System.Drawing.Point(274, 133);
            this.eksport.Name = "eksport";
            this.eksport.Size = new System.Drawing.Size(90, 23);
            this.eksport.TabIndex = 11;
            this.eksport.Text = "Eksportuj";
            this.eksport.UseVisualStyleBackColor = true;
            this.eksport.Click += new System.EventHandler(this.eksport_Click);
            // 
            // Record
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(376, 206);
            this.Controls.Add(this.eksport);
            this.Controls.Add(this.Browse);
            this.Controls.Add(this.Devices);
            this.Controls.Add(this.Lines);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.TimeRemaining);
            this.Controls.Add(this.Progress);
            this.Controls.Add(this.Duration);
            this.Controls.Add(this.FileName);
            this.Controls.Add(this.StopRecording);
            this.Controls.Add(this.StartRecording);
            this.Controls.Add(this.BitRate);
            this.Controls.Add(this.Volume);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label3);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Record";
            this.Text = "ralreRo - moduł nagrywania";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Record_FormClosing);
            this.Load += new System.EventHandler(this.Record_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

		}

		private TextBox Volume;
		private Label label3;
		private Button StartRecording;
		private Label label4;
		private TextBox FileName;
		private Button StopRecording;
		private DateTimePicker Duration;
		private System.Windows.Forms.Timer Timer;
		private ProgressBar Progress;
		private Label TimeRemaining;
		private Label label1;
		private Label label2;
		private Label label5;
		private ComboBox Lines;
		private ComboBox Devices;
		private Label label6;
		private TextBox BitRate;
		private Button Browse;
        private Button eksport;
	}
}
