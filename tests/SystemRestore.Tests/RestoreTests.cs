using System;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace SystemRestore.Tests
{
    public class RestoreTests : IDisposable
    {
        private readonly string work = Path.Combine(Path.GetTempPath(), "restore-" + Guid.NewGuid().ToString("N"));
        private string Home => Path.Combine(work, "home");
        private string Backup => Path.Combine(Home, "QSJBA", "DB");
        private string Install => Path.Combine(work, @"C:\QSJBA2021", "DB");

        public RestoreTests() { Directory.CreateDirectory(Home); }
        public void Dispose() { Directory.Delete(work, true); }

        // Runs the program as a user would: its working folder holds C:\QSJBA2021, HOME holds QSJBA.
        private int Run()
        {
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SystemRestore.exe");
            var psi = new ProcessStartInfo("mono", "\"" + exe + "\"")
            {
                WorkingDirectory = work, UseShellExecute = false, RedirectStandardOutput = true
            };
            psi.EnvironmentVariables["HOME"] = Home;
            using (var p = Process.Start(psi))
            {
                p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                return p.ExitCode;
            }
        }

        [Fact]
        public void RestoresEveryBackupFileOverTheInstalledOne()
        {
            Directory.CreateDirectory(Backup);
            Directory.CreateDirectory(Install);
            File.WriteAllText(Path.Combine(Backup, "DbStudent.db"), "backup");
            File.WriteAllText(Path.Combine(Backup, "DbKihon.db"), "kihon");
            File.WriteAllText(Path.Combine(Install, "DbStudent.db"), "old");
            Directory.CreateDirectory(Path.Combine(Backup, "sub"));

            Assert.Equal(0, Run());
            Assert.Equal("backup", File.ReadAllText(Path.Combine(Install, "DbStudent.db")));
            Assert.Equal("kihon", File.ReadAllText(Path.Combine(Install, "DbKihon.db")));
            Assert.False(Directory.Exists(Path.Combine(Install, "sub")));
        }

        [Fact]
        public void MissingFoldersGiveSuccessAndCopyNothing()
        {
            Assert.Equal(0, Run());
            Directory.CreateDirectory(Install);
            Assert.Equal(0, Run());
            Assert.Empty(Directory.GetFiles(Install));
        }

        [Fact]
        public void FailedCopyGives99AndStops()
        {
            Directory.CreateDirectory(Backup);
            Directory.CreateDirectory(Install);
            File.WriteAllText(Path.Combine(Backup, "a.db"), "a");
            File.WriteAllText(Path.Combine(Backup, "b.db"), "b");
            File.WriteAllText(Path.Combine(Backup, "c.db"), "c");
            // An installed file that links into a missing folder cannot be written, so its copy fails.
            Process.Start("ln", "-s /nonexistent/dir/c.db \"" + Path.Combine(Install, "c.db") + "\"").WaitForExit();
            string[] files = Directory.GetFiles(Backup);
            int bad = Array.FindIndex(files, f => f.EndsWith("c.db"));

            Assert.Equal(99, Run());
            for (int i = 0; i < files.Length; i++)
                if (i != bad)
                    Assert.Equal(i < bad, File.Exists(Path.Combine(Install, Path.GetFileName(files[i]))));
        }
    }
}
