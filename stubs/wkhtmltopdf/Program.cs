// Stand-in for wkhtmltopdf.exe, which 006_ralrero starts as "<program folder>\wkhtmltopdf.exe
// <options> <address> <pdf>" (korespondencja, interpelacja, panel_glosowania). It hands the call on to
// Debian's wkhtmltopdf (package wkhtmltopdf, found on PATH) with the same arguments; a Windows path
// given as the PDF ("...\druk_1.pdf") is written with "/" as Mono's MONO_IOMAP reads it in the
// program. wkhtmltopdf itself takes the page through http_proxy, as the program does. Its exit code
// is this program's exit code.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;

static class Program
{
    static int Main(string[] args)
    {
        var arguments = args.ToArray();
        if (arguments.Length > 0 && arguments[arguments.Length - 1].IndexOf('\\') >= 0)
            arguments[arguments.Length - 1] = arguments[arguments.Length - 1].Replace('\\', Path.DirectorySeparatorChar);
        var info = new ProcessStartInfo("wkhtmltopdf", string.Join(" ", arguments.Select(Quote))) { UseShellExecute = false };
        using (var process = Process.Start(info))
        {
            process.WaitForExit();
            return process.ExitCode;
        }
    }

    static string Quote(string argument) => "\"" + argument.Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"";
}
