/*
 * These tests launch LiveUpdate.Exe under mono as a child process, passing a package zip path and
 * then a program path. They check the combined console output and the files on disk afterwards.
 * Each scenario builds a fresh random temp directory holding the zip and a shell script. The
 * script touches a "started" marker beside itself, so the test can tell whether the updater
 * launched it.
 */
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Threading;
using Xunit;

namespace LiveUpdate.Tests
{
    public class Module1Tests
    {
        static string Run(params string[] args)
        {
            var exe = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "LiveUpdate.Exe");
            // Arguments are joined with spaces into one command line, so callers wrap each path in
            // quotes to keep spaces inside paths intact.
            var info = new ProcessStartInfo("mono", "\"" + exe + "\" " + string.Join(" ", args)) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            using (var p = Process.Start(info))
            {
                // Stdout is read to its end before stderr, and both are concatenated so assertions
                // can match messages from either stream.
                var output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
                p.WaitForExit();
                return output;
            }
        }

        [Fact]
        public void ExtractsPackageOverProgramDeletesZipAndStartsProgram()
        {
            var dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            File.WriteAllText(Path.Combine(dir, "VELDERIO.txt"), "old");
            var zip = Path.Combine(dir, "package.zip");
            using (var archive = ZipFile.Open(zip, ZipArchiveMode.Create))
            using (var writer = new StreamWriter(archive.CreateEntry("VELDERIO.txt").Open()))
                writer.Write("new");
            var program = Path.Combine(dir, "program.sh");
            File.WriteAllText(program, "#!/bin/sh\ntouch \"$(dirname \"$0\")/started\"\n");
            // The script needs the executable bit, or starting it as a program would fail.
            Process.Start("chmod", "+x \"" + program + "\"").WaitForExit();

            var output = Run("\"" + zip + "\"", "\"" + program + "\"");

            Assert.Contains("updated successfully", output);
            Assert.Equal("new", File.ReadAllText(Path.Combine(dir, "VELDERIO.txt")));
            Assert.False(File.Exists(zip));
            // The launched script may still be running after the updater exits, so this polls up
            // to 50 times at 100 ms, about 5 seconds, for the marker.
            for (var i = 0; i < 50 && !File.Exists(Path.Combine(dir, "started")); i++) Thread.Sleep(100);
            Assert.True(File.Exists(Path.Combine(dir, "started")));
        }

        [Fact]
        public void MissingArgumentEndsInErrorMessage()
        {
            // Only one argument is passed, so the program path is absent.
            Assert.Contains("Error in updating", Run("package.zip"));
        }

        [Fact]
        public void CorruptPackageEndsInErrorMessageAndDoesNotStartProgram()
        {
            var dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            var zip = Path.Combine(dir, "package.zip");
            File.WriteAllText(zip, "not a zip");
            var program = Path.Combine(dir, "program.sh");
            File.WriteAllText(program, "#!/bin/sh\ntouch \"$(dirname \"$0\")/started\"\n");
            Process.Start("chmod", "+x \"" + program + "\"").WaitForExit();

            var output = Run("\"" + zip + "\"", "\"" + program + "\"");

            Assert.Contains("Error in updating", output);
            Assert.DoesNotContain("updated successfully", output);
            // A fixed one-second wait gives a wrongly launched script time to create the marker
            // before its absence is asserted.
            Thread.Sleep(1000);
            Assert.False(File.Exists(Path.Combine(dir, "started")));
        }
    }
}
