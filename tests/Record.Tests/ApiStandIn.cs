/*
 * Runs the API program from stubs/api as a child dotnet process for the life of one object, so
 * tests can point the recorder's http_proxy at it. The constructor makes a temporary folder,
 * reserves a port, starts the process with its database inside that folder and blocks until the
 * port accepts connections. Dispose kills the process and deletes the folder recursively, which
 * also removes every RecorderRun folder created under it.
 */
namespace Record.Tests
{
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Net;
    using System.Net.Sockets;
    using System.Threading;

    // Starts the API stand-in (stubs/api, built with this project) on a free 127.0.0.1 port with a
    // fresh SQLite file and its seed data (user uid 7 / ukod a8f3k2, session 42).
    public sealed class ApiStandIn : IDisposable
    {
        public readonly string Proxy;
        /// <summary>
        /// The GUID in "N" format (32 hex digits, no dashes) gives each instance its own folder, so
        /// fixtures never share a database or recorder copies.
        /// </summary>
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "record-tests-" + Guid.NewGuid().ToString("N"));
        private readonly Process api;

        public ApiStandIn()
        {
            Directory.CreateDirectory(Folder);
            // Binding port 0 makes the OS choose a free port; the listener is stopped straight
            // away so the child process can bind that same port.
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            Proxy = "http://127.0.0.1:" + port;

            // Expects the API project already built in Debug for net10.0 under the repository root
            // found by RepositoryRoot.
            var dll = Path.Combine(RepositoryRoot(), "stubs", "api", "bin", "Debug", "net10.0", "RalreroApi.dll");
            var info = new ProcessStartInfo("dotnet", string.Format("\"{0}\" --urls={1} --Db=\"{2}\" --seed", dll, Proxy, Path.Combine(Folder, "api.db")))
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
            };
            api = Process.Start(info);
            // Output and error are redirected and read asynchronously with empty handlers, so the
            // lines are discarded and the child is not held up by a full pipe.
            api.OutputDataReceived += (s, e) => { };
            api.ErrorDataReceived += (s, e) => { };
            api.BeginOutputReadLine();
            api.BeginErrorReadLine();
            WaitForPort(port);
        }

        /// <summary>
        /// Walks up from the folder of the test assembly, one parent at a time, until a folder
        /// contains stubs/api/RalreroApi.csproj.
        /// </summary>
        static string RepositoryRoot()
        {
            var dir = Path.GetDirectoryName(typeof(ApiStandIn).Assembly.Location);
            while (!File.Exists(Path.Combine(dir, "stubs", "api", "RalreroApi.csproj")))
                dir = Path.GetDirectoryName(dir);
            return dir;
        }

        void WaitForPort(int port)
        {
            // Up to 300 connect attempts with 100 ms sleeps between them, roughly 30 s plus
            // connect time; the loop also stops as soon as the API process has exited.
            for (int i = 0; i < 300 && !api.HasExited; i++)
            {
                try
                {
                    using (new TcpClient("127.0.0.1", port))
                        return;
                }
                catch (SocketException)
                {
                    Thread.Sleep(100);
                }
            }
            throw new InvalidOperationException("API stand-in did not start");
        }

        public void Dispose()
        {
            // Kills only a running process, then waits for exit so the database file is released
            // before the recursive delete.
            if (!api.HasExited)
                api.Kill();
            api.WaitForExit();
            Directory.Delete(Folder, true);
        }
    }
}
