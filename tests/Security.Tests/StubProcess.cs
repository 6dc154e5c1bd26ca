using System;
using System.Diagnostics;
using System.IO;

namespace Security.Tests
{
    /// <summary>Starts a stand-in from stubs/ for the tests of one class and ends it after them.</summary>
    public class StubProcess : IDisposable
    {
        public static readonly string Stubs = FindStubs();
        private readonly Process _process;
        /// <summary>The first line the stand-in printed.</summary>
        public readonly string FirstLine;

        public StubProcess(string program, string arguments)
        {
            _process = Process.Start(new ProcessStartInfo(program, arguments)
            { UseShellExecute = false, RedirectStandardOutput = true });
            FirstLine = _process.StandardOutput.ReadLine();
        }

        /// <summary>The next line the stand-in printed; fails after 10 s.</summary>
        public string ReadLine()
        {
            var line = _process.StandardOutput.ReadLineAsync();
            if (!line.Wait(10000)) throw new TimeoutException("no line from " + _process.StartInfo.Arguments);
            return line.Result;
        }

        private static string FindStubs()
        {
            string dir = Directory.GetCurrentDirectory();
            while (!Directory.Exists(Path.Combine(dir, "stubs"))) dir = Path.GetDirectoryName(dir);
            return Path.Combine(dir, "stubs");
        }

        public void Dispose()
        {
            if (!_process.HasExited) _process.Kill();
            _process.WaitForExit();
        }
    }
}
