/*
 * Makes an isolated program folder per instance by copying the test assembly's output files, then
 * starts it under mono once per Run call. Environment variables pick the Driver job and device,
 * send HTTP through the proxy and keep HOME and the XDG folders inside the instance's home. Each
 * Run replaces Output, and Values reads it back.
 */
namespace Record.Tests
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using System.Linq;

    // One start of the recorder (Driver.Main in a child process under mono) from its own copy of
    // the program folder, with its own home, the proxy pointing at the API stand-in.
    public sealed class RecorderRun
    {
        public readonly string Folder;
        public readonly string Home;
        public List<string> Output = new List<string>();

        public RecorderRun(string root)
        {
            // The folder is a GUID-named subfolder of root, so deleting root deletes it.
            Folder = Path.Combine(root, Guid.NewGuid().ToString("N"));
            Home = Path.Combine(Folder, "home");
            Directory.CreateDirectory(Home);
            var bin = Path.GetDirectoryName(typeof(RecorderRun).Assembly.Location);
            // Copies only the top-level files of the output folder, not subfolders.
            foreach (var file in Directory.GetFiles(bin))
                File.Copy(file, Path.Combine(Folder, Path.GetFileName(file)));
        }

        public RecorderRun Run(string job, string proxy, string arguments, string device = "")
        {
            // Record.Tests.dll is resolved against WorkingDirectory, the copied folder; arguments
            // are appended unquoted, so each space-separated word is one command-line value.
            var info = new ProcessStartInfo("mono", "Record.Tests.dll " + arguments)
            {
                WorkingDirectory = Folder,
                UseShellExecute = false,
                RedirectStandardOutput = true,
            };
            info.EnvironmentVariables["RECORD_JOB"] = job;
            info.EnvironmentVariables["RECORD_DEVICE"] = device;
            info.EnvironmentVariables["http_proxy"] = proxy;
            // Both spellings of no_proxy are removed so no host is excluded from the proxy.
            info.EnvironmentVariables.Remove("no_proxy");
            info.EnvironmentVariables.Remove("NO_PROXY");
            // Lets Mono accept the Windows-style paths the program uses.
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            info.EnvironmentVariables["HOME"] = Home;
            info.EnvironmentVariables["XDG_CONFIG_HOME"] = Path.Combine(Home, ".config");
            info.EnvironmentVariables["XDG_DATA_HOME"] = Path.Combine(Home, ".local", "share");
            using (var process = Process.Start(info))
            {
                // ReadToEnd returns once the child closes its output; splitting on '\n' and
                // trimming '\r' handles both line endings, and the last empty entry after the
                // final newline is kept.
                Output = process.StandardOutput.ReadToEnd().Split('\n').Select(l => l.TrimEnd('\r')).ToList();
                // After 60 s without exit the child is killed; its output has already been read.
                if (!process.WaitForExit(60000))
                    process.Kill();
            }
            return this;
        }

        // Values printed as "name: value", in order.
        public List<string> Values(string name)
        {
            // Matches the exact prefix "name: ", so Values("line") skips "lines: Master" and turns
            // "line: Master" into "Master".
            return Output.Where(l => l.StartsWith(name + ": ")).Select(l => l.Substring(name.Length + 2)).ToList();
        }
    }
}
