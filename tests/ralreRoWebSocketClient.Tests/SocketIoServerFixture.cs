/*
 * Runs a Node socket.io server as a child process for one test class, turns its standard output
 * into a queue of lines that tests await with a timeout, and passes commands to it through
 * standard input. The constructor installs packages if needed, starts the server with PORT 0 and
 * blocks until a "listening <port>" line arrives, from which Address is built.
 */
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Threading.Channels;

namespace ralreRoWebSocketClient.Tests;

/// <summary>
/// Starts the socket.io stand-in (stubs/socketio) on 127.0.0.1 and a free port, installing its
/// npm packages first when node_modules is missing.
/// </summary>
public sealed class SocketIoServerFixture : IDisposable
{
    private readonly Process _server;
    /// <summary>
    /// Unbounded, so TryWrite in the output handler never waits or fails for lack of space.
    /// </summary>
    private readonly Channel<string> _lines = Channel.CreateUnbounded<string>();

    public string Address { get; }

    /// <summary>
    /// CallerFilePath fills in this source file's path at compile time, so the server folder is
    /// found relative to the source tree rather than the build output.
    /// </summary>
    public SocketIoServerFixture() : this(SourceFile()) { }

    private static string SourceFile([CallerFilePath] string path = "") => path;

    private SocketIoServerFixture(string sourceFile)
    {
        // Two folders up from this source file's folder, then stubs/socketio.
        var stub = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(sourceFile)!, "..", "..", "stubs", "socketio"));

        if (!Directory.Exists(Path.Combine(stub, "node_modules")))
        {
            // npm ci runs only when node_modules is absent; a non-zero exit code stops the fixture
            // with an exception.
            using var npm = Process.Start(new ProcessStartInfo("npm", "ci --no-audit --no-fund") { WorkingDirectory = stub })!;
            npm.WaitForExit();
            if (npm.ExitCode != 0) throw new InvalidOperationException("npm ci failed in stubs/socketio");
        }

        _server = new Process
        {
            StartInfo = new ProcessStartInfo("node", "server.js")
            {
                WorkingDirectory = stub,
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                Environment = { ["PORT"] = "0" }
            }
        };
        _server.OutputDataReceived += (_, e) => { if (e.Data != null) _lines.Writer.TryWrite(e.Data); };
        _server.Start();
        _server.BeginOutputReadLine();

        // Blocks the constructor until the server reports its port; the text after "listening " is
        // taken as the port number.
        var listening = WaitForLine(l => l.StartsWith("listening ")).GetAwaiter().GetResult();
        Address = "http://127.0.0.1:" + listening["listening ".Length..];
    }

    /// <summary>Emits a "command" with the text to the room of the council rid.</summary>
    public void Send(int rid, string text) => _server.StandardInput.WriteLine($"{rid} {text}");

    /// <summary>
    /// Lines are consumed in order and any that do not match are dropped, so a later wait cannot
    /// see them; after 20 s in total the read throws OperationCanceledException.
    /// </summary>
    public async Task<string> WaitForLine(Func<string, bool> match)
    {
        using var timeout = new CancellationTokenSource(TimeSpan.FromSeconds(20));
        while (true)
        {
            var line = await _lines.Reader.ReadAsync(timeout.Token);
            if (match(line)) return line;
        }
    }

    /// <summary>
    /// Kills the node process and waits for it to exit before releasing the Process object.
    /// </summary>
    public void Dispose()
    {
        _server.Kill();
        _server.WaitForExit();
        _server.Dispose();
    }
}
