namespace Record.Tests
{
    using System;
    using System.Linq;
    using System.Threading;
    using System.Windows.Forms;

    // Host of the recorder in a child process started by RecorderRun: the session values are its
    // command line and its folder is the program folder, as when 006 starts Record.exe. It uses the
    // form as a user would, job by job (RECORD_JOB), answers each message box with OK and prints
    // every box and state as "name: value" lines.
    static class Driver
    {
        [STAThread]
        static int Main()
        {
            var boxes = new System.Windows.Forms.Timer { Interval = 100 };
            boxes.Tick += (s, e) => AnswerBoxes();
            boxes.Start();
            var form = new global::Record.Record();
            form.Shown += (s, e) => RunJob(form, Environment.GetEnvironmentVariable("RECORD_JOB"));
            Application.Run(form);
            Console.Out.Flush();
            return 0;
        }

        static void RunJob(Form form, string job)
        {
            switch (job)
            {
                case "start":
                    Print(form);
                    form.Close();
                    break;
                case "close":
                    Find<ComboBox>(form, "Devices").SelectedItem = Environment.GetEnvironmentVariable("RECORD_DEVICE");
                    Find<ComboBox>(form, "Lines").SelectedIndex = 0;
                    form.Close();
                    break;
                case "record":
                    Find<ComboBox>(form, "Devices").SelectedIndex = 0;
                    Find<ComboBox>(form, "Lines").SelectedIndex = 0;
                    Find<Button>(form, "StartRecording").PerformClick();
                    Wait(2500);
                    Print(form);
                    Find<Button>(form, "StopRecording").PerformClick();
                    Print(form);
                    Find<Button>(form, "eksport").PerformClick();
                    form.Close();
                    break;
            }
        }

        static void Print(Form form)
        {
            var devices = Find<ComboBox>(form, "Devices");
            var lines = Find<ComboBox>(form, "Lines");
            Console.WriteLine("devices: " + string.Join("|", devices.Items.Cast<object>()));
            Console.WriteLine("device: " + devices.SelectedItem);
            Console.WriteLine("lines: " + string.Join("|", lines.Items.Cast<object>()));
            Console.WriteLine("line: " + lines.SelectedItem);
            foreach (var name in new[] { "Volume", "BitRate", "FileName", "TimeRemaining" })
                Console.WriteLine(name + ": " + Find<Control>(form, name).Text);
            Console.WriteLine("title: " + form.Text);
            Console.WriteLine("progress: " + Find<ProgressBar>(form, "Progress").Value);
            Console.WriteLine("eksport: " + Find<Button>(form, "eksport").Enabled);
        }

        static T Find<T>(Form form, string name) where T : Control
        {
            return (T)form.Controls.Find(name, true).Single();
        }

        static void Wait(int milliseconds)
        {
            var until = DateTime.Now.AddMilliseconds(milliseconds);
            while (DateTime.Now < until)
            {
                Application.DoEvents();
                Thread.Sleep(20);
            }
        }

        // Mono shows MessageBox.Show as a modal form of its own; its text is in a private field.
        static void AnswerBoxes()
        {
            foreach (var box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
            {
                var text = box.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
                Console.WriteLine("box: " + (text != null ? text.GetValue(box) : box.Text));
                box.DialogResult = DialogResult.OK;
            }
        }
    }
}
