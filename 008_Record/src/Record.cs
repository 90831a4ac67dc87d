/*
 * Records audio through an external helper, mp3_stream.exe, and can then upload the result. At
 * construction the helper is run once with -devices and once per reported device, and the replies
 * fill DeviceLines and the device and line lists; saved settings are then reapplied. Start fetches
 * a timestamp, builds the target path, launches the helper with the chosen options and starts a
 * one-second timer. Each tick updates the remaining time and the progress bar until EndTime, when
 * OnStopRecording kills the helper and moves its music.mp3 to the target path. Export sends that
 * path's file along with the session values taken from the command line.
 */
namespace Record
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using System.Net;
    using System.Text;
    using System.Threading;
    using System.Windows.Forms;
    using global::Record.Properties;

    public partial class Record : Form
    {
        /// <summary>
        /// Set only in StartRecording_Click; OnStopRecording and UpdateTimeRemaining read it, so
        /// they rely on a recording having been started.
        /// </summary>
        private Process RecordingProc;
        private DateTime StartTime;
        private DateTime EndTime;
        /// <summary>
        /// Seconds added past the chosen duration, e.g. 00:10:00 makes EndTime 603 seconds after
        /// StartTime.
        /// </summary>
        private const int TimerFudgeFactor = 3;
        /// <summary>
        /// Each device name maps to the lines the helper listed for it. The map is filled once at
        /// construction and read by PopulateLines; a device name reported twice would make Add
        /// throw.
        /// </summary>
        private Dictionary<string, List<string>> DeviceLines = new Dictionary<string, List<string>>();
        /// <summary>
        /// This and the next three fields come from command-line arguments 1 to 4 when recording
        /// starts and go into the upload query.
        /// </summary>
        private string ident;
        private string sesja_kod;
        private int uid;
        private string ukod;
        private int unixTimestamp = (int)(DateTime.UtcNow.Subtract(new DateTime(1970, 1, 1)).TotalSeconds);
        /// <summary>
        /// Server or fallback time text, kept unchanged for the upload's time parameter.
        /// </summary>
        private string serverTime;
        private string fileNameTime;
        /// <summary>
        /// 1 while the helper is expected to run, 0 after a deliberate stop, so UpdateTimeRemaining
        /// only reports an exit it did not cause.
        /// </summary>
        private int sprawdzaj;

        public Record()
        {
            InitializeComponent();
            // Range 0 to 100 matches the percentage computed in Timer_Tick.
            Progress.Value = 0;
            Progress.Minimum = 0;
            Progress.Maximum = 100;
            Progress.Style = ProgressBarStyle.Continuous;
            // Devices must be listed first, because saved selections are applied only when present
            // in the lists.
            PopulateDevices();
            RestorePreviousConfiguration();
        }

        private void RestorePreviousConfiguration()
        {
            var settings = Settings.Default;
            Volume.Text = settings.Volume;
            BitRate.Text = settings.BitRate;
            // Selecting a device raises SelectedIndexChanged, which fills Lines, so the saved line
            // can be found on the next check.
            if (Devices.Items.Contains(settings.Device))
                Devices.SelectedItem = settings.Device;
            if (Lines.Items.Contains(settings.Line))
                Lines.SelectedItem = settings.Line;
            // Element 0 is the program path, so more than four elements means arguments 1 to 4
            // exist for StartRecording_Click to read.
            if (Environment.GetCommandLineArgs().Length > 4)
            {
                StartRecording.Focus();
            }
            else
            {
                MessageBox.Show("Brak parametrów posiedzenia");
                Application.Exit();
            }
        }

        private void SaveCurrentConfiguration()
        {
            var settings = Settings.Default;
            settings.Volume = Volume.Text;
            settings.BitRate = BitRate.Text;
            if (Devices.SelectedItem != null)
                settings.Device = Devices.SelectedItem.ToString();
            if (Lines.SelectedItem != null)
                settings.Line = Lines.SelectedItem.ToString();
            settings.Save();
        }

        /// <summary>
        /// Starts the helper from the program folder without a window and with all three streams
        /// redirected; standard output is decoded as UTF-8. It returns once the process starts and
        /// the caller owns it.
        /// </summary>
        private void InitiateMP3StreamProcess(Process proc, string arguments, String testo)
        {
            proc.StartInfo.CreateNoWindow = true;
            proc.StartInfo.WorkingDirectory = Application.StartupPath;
            proc.StartInfo.StandardOutputEncoding = Encoding.GetEncoding("utf-8");
            proc.StartInfo.FileName = "mp3_stream.exe";
            proc.StartInfo.Arguments = arguments;
            proc.StartInfo.UseShellExecute = false;
            proc.StartInfo.RedirectStandardOutput = true;
            proc.StartInfo.RedirectStandardError = true;
            proc.StartInfo.RedirectStandardInput = true;  
            proc.Start();
        }

        /// <summary>
        /// Runs the helper to completion and returns one entry per line of its standard output; no
        /// output gives an empty list.
        /// </summary>
        private List<string> Execute(string command)
        {
            Process proc = new Process();
            InitiateMP3StreamProcess(proc, command, "0");
            proc.WaitForExit();

            List<string> output = new List<string>();
            string line;
            while ((line = proc.StandardOutput.ReadLine()) != null)
                output.Add(line);
            return output;
        }

        private void PopulateDevices()
        {
            foreach (string device in Execute("-devices"))
            {
                Devices.Items.Add(device);
                DeviceLines.Add(device, new List<string>());
                // Quotes keep a device name with spaces as a single argument.
                foreach (string line in Execute(string.Format("-device=\"{0}\"", device)))
                {
                    DeviceLines[device].Add(line);
                }
            }
        }

        private void PopulateLines(string device)
        {
            // Clearing first stops lines of a previous device from staying in the list.
            Lines.Items.Clear();
            foreach (string line in DeviceLines[device])
            {
                Lines.Items.Add(line);
            }
        }

        private void StartRecording_Click(object sender, EventArgs e)
        {
            // Both selections go into the helper arguments, so nothing starts without them.
            if (Devices.SelectedItem == null || Lines.SelectedItem == null)
                return;

            try
            {
                var webRequest = WebRequest.Create("http://api.meetings.example/admin/time.asp");
                using (var response = webRequest.GetResponse())
                using (var content = response.GetResponseStream())
                using (var reader = new StreamReader(content))
                {
                    serverTime = reader.ReadToEnd();
                }
            }
            catch (Exception)
            {
                // Same format as the expected server text, so the replacements below work on
                // either value.
                serverTime = DateTime.UtcNow.ToString("yyyy-MM-dd HH:mm:ss");
            }
            
            // "yyyy-MM-dd HH:mm:ss" becomes "yyyyMMddTHHmmss" for the file name. serverTime
            // keeps the original text for the upload.
            fileNameTime=serverTime;
            fileNameTime=fileNameTime.Replace("-","");
            fileNameTime=fileNameTime.Replace(" ","T");
            fileNameTime=fileNameTime.Replace(":",""); 

            string[] args = Environment.GetCommandLineArgs();
            ident = args[1];
            sesja_kod = args[2];
            uid = Int32.Parse(args[3]);
            ukod = args[4];
            


            // Builds the ralreRo\nagrania folder under roaming application data, creating each
            // level if it is missing.
            string folder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);


            folder = Path.Combine(folder, "ralreRo");


            if (!Directory.Exists(folder))
            {
				Directory.CreateDirectory(folder);
            }


            folder = Path.Combine(folder, "nagrania");


            if (!Directory.Exists(folder))
            {
                Directory.CreateDirectory(folder);
            }


            FileName.Text = folder + "\\ralrero_" + ident + "_" + fileNameTime + ".mp3";

            // Volume and bit rate come from hidden text boxes holding their defaults or saved
            // values; sample rate is fixed at 32000.
            String args2 = string.Format("-device=\"{0}\" -line=\"{1}\" -v={2} -br={3} -sr=32000",
                                      Devices.SelectedItem.ToString(),
                                      Lines.SelectedItem.ToString(),
                                      Volume.Text,
                                      BitRate.Text);


            RecordingProc = new Process();
            
            InitiateMP3StreamProcess(RecordingProc, args2, "1");
            StartRecording.Enabled = false;
            StopRecording.Enabled = true;

            // Only the picker's time of day counts. A zero duration becomes 12 hours; 01:30:00
            // gives EndTime at start plus 1:30:03.
            TimeSpan Duration2 = new TimeSpan(Duration.Value.Hour, Duration.Value.Minute, Duration.Value.Second);
            StartTime = DateTime.Now;
            if ((Duration2.TotalSeconds == 0))
            {
                Duration2 = new TimeSpan(12,0,0);
            }
            EndTime = StartTime.Add(Duration2).AddSeconds(TimerFudgeFactor);
            
            sprawdzaj = 1;
            Timer.Start();
            
        }

        private void StopRecording_Click(object sender, EventArgs e)
        {
            OnStopRecording();
        }

        private void OnStopRecording()
        {
            // Kill only a running helper, then release the handle; clearing sprawdzaj stops the
            // timer path from reporting this exit as an error.
            if (!RecordingProc.HasExited)
                RecordingProc.Kill();
            RecordingProc.Close();
            sprawdzaj = 0;
            // Blocks the UI thread for two seconds before the helper's output file is moved.
            System.Threading.Thread.Sleep(2000);

            String plik ;
            // The helper's output is music.mp3 in the program folder.
            plik = string.Format("{0}\\music.mp3", Application.StartupPath);
            if (FileName.Text != string.Empty)
            {
                String filePath = FileName.Text;
                // An existing target is kept: the new file gets "_auto_named" and the current time
                // to the millisecond before the extension, but FileName.Text keeps the first path.
                if (File.Exists(FileName.Text))
                {
                    //split off the extension
                    string extension = Path.GetExtension(FileName.Text);
                    string filenameWithoutExt = FileName.Text.Substring(0, FileName.Text.Length - extension.Length);
                    filePath = filenameWithoutExt + "_auto_named" + DateTime.Now.ToString("_yyyy_MM_dd_HH_mm_ss_fff") + extension;
                }
                // If music.mp3 is absent this throws, and the remaining steps, including stopping
                // the timer, are skipped.
                File.Move(plik, filePath);
                eksport.Enabled = true;


            }
            StartRecording.Enabled = true;
            StopRecording.Enabled = false;
                Timer.Stop();
            // Shows 0:0:0 and a full bar after any stop.
            UpdateTimeRemaining(new TimeSpan(0,0,0));

            Progress.Value = 100;
        }

        private void UpdateTimeRemaining(TimeSpan timeSpan)
        {
            // Parts are printed without padding, so 1 h 5 min 3 s shows as 1:5:3, in both the
            // label and the window title.
            TimeRemaining.Text = string.Format("Pozostało: {0}:{1}:{2}",timeSpan.Hours, timeSpan.Minutes, timeSpan.Seconds);
            this.Text = string.Format("{0}:{1}:{2}",timeSpan.Hours, timeSpan.Minutes, timeSpan.Seconds);
            
            
            // A helper that ended while still expected to record stops the timer and shows an
            // error; the recording file is not moved on this path.
            if ( (sprawdzaj==1) && RecordingProc.HasExited)
            {
                Timer.Stop();
                MessageBox.Show("Wystąpił błąd podczas nagrywania posiedzenia.", "Błąd");
            }
        }

        private void Timer_Tick(object sender, EventArgs e)
        {
            DateTime now = DateTime.Now;


            // Reaching EndTime ends the recording exactly as the Stop button does.
            if (now >= EndTime)
            {
                OnStopRecording();
                return;
            }

            //Timer
            TimeSpan timeRemaining = EndTime - now;
            UpdateTimeRemaining(timeRemaining);

            //Progress
            TimeSpan ActualDuration = now - StartTime;
            TimeSpan TotalDuration = EndTime - StartTime ;
            // Elapsed share of the total as a percentage, e.g. 30 s of 603 s gives 4.97, shown as
            // 4; the guard maps a negative value to 0.
            double dProgress = ActualDuration.TotalMilliseconds / TotalDuration.TotalMilliseconds * 100 ;
            if (dProgress>0)
            {
                Progress.Value = (int)dProgress;
            }
            else
            {
                Progress.Value = 0;
            }
            
        }

        private void Devices_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Items are the helper's strings, so ToString gives the DeviceLines key.
            PopulateLines(Devices.SelectedItem.ToString());
        }

        private void Browse_Click(object sender, EventArgs e)
        {
            SaveFileDialog dlg = new SaveFileDialog();
            dlg.Filter = "mp3 files|*.mp3";
            dlg.Title = "Save File As";
            dlg.DefaultExt = "mp3";
            if (dlg.ShowDialog() == DialogResult.OK)
                FileName.Text = dlg.FileName;
        }

        private void Record_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Settings are stored on close and reapplied at the next start.
            SaveCurrentConfiguration();
        }

        private void Record_Load(object sender, EventArgs e)
        {
            RestorePreviousConfiguration();
        }

        private void eksport_Click(object sender, EventArgs e)
        {
            // Export is enabled only after a stop that moved the file. The file at FileName.Text
            // is posted to the upload script with the session values and serverTime in the query,
            // and only an exact ASCII "ok" reply counts as success.
            WebClient Client = new WebClient();

            
            String filename = FileName.Text;
            String ServerScript = "http://api.meetings.example/admin/upload_recording.asp?id=";


            var url = ServerScript + ident + "&ekod=" + sesja_kod + "&uid=" + uid + "&ukod=" + ukod + "&time=" + serverTime;


            byte[] Ret = Client.UploadFile(url, filename);


            if (Encoding.ASCII.GetString(Ret) == "ok")
            { 
                MessageBox.Show("Nagranie zostało pomyślnie wysłane na serwer.", "Sukces");
            }
            else
            { 
                MessageBox.Show("Wystąpił błąd podczas wysyłki nagrania na serwer.", "Błąd");
            }
        }
    }
}
