// Stand-in for the broadcaster butt.exe that 006_ralrero starts as "<app>\stream\butt.exe -c <config>"
// (Form1, Transmituj na żywo). It broadcasts nothing: it appends what it was asked to butt.log in its
// own folder - the arguments, then the lines of the configuration file given with -c - and ends.
using System;
using System.IO;

static class Program
{
    static int Main(string[] args)
    {
        // its own folder; the program starts it by a Windows path ("<app>\stream\butt.exe")
        var folder = Path.GetDirectoryName(typeof(Program).Assembly.Location.Replace('\\', Path.DirectorySeparatorChar));
        var log = Path.Combine(folder, "butt.log");
        File.AppendAllText(log, string.Join(" ", args) + Environment.NewLine);
        var c = Array.IndexOf(args, "-c");
        if (c < 0 || c + 1 >= args.Length || !File.Exists(args[c + 1]))
        {
            File.AppendAllText(log, "no configuration file" + Environment.NewLine);
            return 1;
        }
        File.AppendAllText(log, File.ReadAllText(args[c + 1]) + Environment.NewLine);
        return 0;
    }
}
