/*
 * Each test builds a backup under a private HOME and an install tree in the working folder, runs
 * SystemRestore.exe under mono, and checks its exit code and the installed files. Run starts a
 * program with that HOME and without MONO_IOMAP; Sh passes a script to bash through Run, and
 * Restore runs the program through Run. The expected results are backup files copied over the
 * installed ones, exit 0 when a folder is missing, and 99 with copying stopped at a file that
 * cannot be written.
 */
using System;
using System.Diagnostics;
using System.IO;
using Xunit;

namespace SystemRestore.Tests
{
    // The install folder C:\QSJBA2021 is, on Linux, a folder of that name in the working folder. The
    // tests run under Mono's backslash mapping, which would turn that name into C:/QSJBA2021, so they
    // make and read it through the shell, and run the program without the mapping.
    public class RestoreTests : IDisposable
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so every test gets its own empty folder under
        /// the temp path.
        /// </summary>
        private readonly string work = Path.Combine(Path.GetTempPath(), "restore-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Run sets HOME to work/home, so the program is expected to find its backup in this
        /// folder.
        /// </summary>
        private string Backup => Path.Combine(work, "home", "QSJBA", "DB");

        public RestoreTests() { Directory.CreateDirectory(Path.Combine(work, "home")); }
        /// <summary>
        /// Removal goes through the shell, so the backslash-named install folder inside work is
        /// deleted too.
        /// </summary>
        public void Dispose() { Sh("rm -rf \"" + work + "\""); }

        private int Run(string file, string args, out string output)
        {
            var psi = new ProcessStartInfo(file, args)
            {
                WorkingDirectory = work, UseShellExecute = false, RedirectStandardOutput = true
            };
            psi.EnvironmentVariables["HOME"] = Path.Combine(work, "home");
            psi.EnvironmentVariables.Remove("MONO_IOMAP");
            using (var p = Process.Start(psi))
            {
                // Output is read to the end before WaitForExit, so a full output pipe cannot stall
                // the child while the test waits for it.
                output = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                return p.ExitCode;
            }
        }

        private string Sh(string script)
        {
            // Double quotes in the script are escaped, so the whole script reaches bash as the
            // single argument after -c.
            Run("bash", "-c \"" + script.Replace("\"", "\\\"") + "\"", out string output);
            return output;
        }

        private int Restore()
        {
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SystemRestore.exe");
            return Run("mono", "\"" + exe + "\"", out _);
        }

        [Fact]
        public void RestoresEveryBackupFileOverTheInstalledOne()
        {
            Directory.CreateDirectory(Path.Combine(Backup, "sub"));
            File.WriteAllText(Path.Combine(Backup, "DbStudent.db"), "backup");
            File.WriteAllText(Path.Combine(Backup, "DbKihon.db"), "kihon");
            // An old installed copy exists, so the restore has to overwrite it rather than only
            // create files.
            Sh("mkdir -p 'C:\\QSJBA2021/DB' && echo old > 'C:\\QSJBA2021/DB/DbStudent.db'");

            Assert.Equal(0, Restore());
            Assert.Equal("backup kihon", Sh("cat 'C:\\QSJBA2021/DB/DbStudent.db'; echo -n ' '; cat 'C:\\QSJBA2021/DB/DbKihon.db'"));
            // Only the two files are listed, so the sub folder in the backup is not copied.
            Assert.Equal("DbKihon.db\nDbStudent.db\n", Sh("ls 'C:\\QSJBA2021/DB'"));
        }

        [Fact]
        public void MissingFoldersGiveSuccessAndCopyNothing()
        {
            Directory.CreateDirectory(Backup);
            File.WriteAllText(Path.Combine(Backup, "DbStudent.db"), "backup");
            // Neither the backup nor the install folder's DB folder exists yet, and the result is
            // still 0.
            Assert.Equal(0, Restore());
            Sh("mkdir 'C:\\QSJBA2021'");
            Assert.Equal(0, Restore());
            Assert.Equal("", Sh("ls 'C:\\QSJBA2021'"));
            // A backup folder without its DB folder: nothing to restore.
            Sh("mkdir 'C:\\QSJBA2021/DB'");
            Directory.Delete(Backup, true);
            Assert.Equal(0, Restore());
        }

        [Fact]
        public void FailedCopyGives99AndStops()
        {
            Directory.CreateDirectory(Backup);
            File.WriteAllText(Path.Combine(Backup, "a.db"), "a");
            File.WriteAllText(Path.Combine(Backup, "b.db"), "b");
            File.WriteAllText(Path.Combine(Backup, "c.db"), "c");
            // An installed file that links into a missing folder cannot be written, so its copy fails.
            Sh("mkdir -p 'C:\\QSJBA2021/DB' && ln -s /nonexistent/dir/c.db 'C:\\QSJBA2021/DB/c.db'");
            string[] files = Directory.GetFiles(Backup);
            // Files before the failing one in GetFiles order are expected to be copied and those
            // after it not; the failing file itself is not checked.
            int bad = Array.FindIndex(files, f => f.EndsWith("c.db"));

            Assert.Equal(99, Restore());
            for (int i = 0; i < files.Length; i++)
            {
                if (i != bad)
                    Assert.Equal(i < bad ? "yes" : "no", Sh("test -f 'C:\\QSJBA2021/DB/" + Path.GetFileName(files[i]) + "' && echo -n yes || echo -n no"));
            }
        }
    }
}
