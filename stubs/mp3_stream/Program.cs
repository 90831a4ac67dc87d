// Stand-in for the MP3 encoder mp3_stream.exe that 008_Record starts from its folder:
//   -devices                    prints the capture devices, one a line;
//   -device="D"                 prints the mixer lines of device D, one a line;
//   -device="D" -line="L" -v=.. -br=.. -sr=..   writes a growing music.mp3 (silent MPEG frames)
//                               in the working folder until the process is killed.
// Every call is appended to mp3_stream.log in the working folder.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;

static class Program
{
    static readonly Dictionary<string, string[]> Devices = new Dictionary<string, string[]>
    {
        { "Mikrofon USB", new[] { "Master", "Mic" } },
        { "Wbudowany mikrofon", new[] { "Master" } },
    };

    static int Main(string[] args)
    {
        File.AppendAllText("mp3_stream.log", string.Join(" ", args) + Environment.NewLine);
        var options = args.Where(a => a.StartsWith("-") && a.Contains("="))
            .ToDictionary(a => a.Substring(1, a.IndexOf('=') - 1), a => a.Substring(a.IndexOf('=') + 1).Trim('"'));

        if (args.Contains("-devices"))
        {
            foreach (var device in Devices.Keys)
                Console.WriteLine(device);
            return 0;
        }
        string[] lines;
        if (!options.TryGetValue("device", out var name) || !Devices.TryGetValue(name, out lines))
        {
            Console.Error.WriteLine("unknown device");
            return 1;
        }
        if (!options.ContainsKey("line"))
        {
            foreach (var line in lines)
                Console.WriteLine(line);
            return 0;
        }
        Record();
        return 0;
    }

    // ID3v2 header, then half a second of silent MPEG-1 Layer III frames (32 kbit/s, 32 kHz, mono,
    // 144 bytes each) every half second.
    static void Record()
    {
        var frame = new byte[144];
        frame[0] = 0xFF; frame[1] = 0xFB; frame[2] = 0x18; frame[3] = 0xC0;
        using (var mp3 = new FileStream("music.mp3", FileMode.Create, FileAccess.Write, FileShare.ReadWrite | FileShare.Delete))
        {
            mp3.Write(new byte[] { (byte)'I', (byte)'D', (byte)'3', 3, 0, 0, 0, 0, 0, 0 }, 0, 10);
            while (true)
            {
                for (int i = 0; i < 14; i++)
                    mp3.Write(frame, 0, frame.Length);
                mp3.Flush();
                Thread.Sleep(500);
            }
        }
    }
}
