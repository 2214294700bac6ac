/*
 * Starts the built program as a separate process under the same runtime, waits for its
 * registration dialog to appear on the X display, and closes it through the window manager's
 * delete protocol. It then checks that the process exits on its own and that the settings file
 * exists afterwards.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using Xunit;
using static TopMostKing.Tests.TestState;

namespace TopMostKing.Tests
{
    public class StartTests
    {
        [Fact]
        public void StartShowsTheGateAndClosingItUnregisteredEndsTheProgram()
        {
            // Removing the settings first means the final File.Exists check shows that this run
            // wrote mru.xml.
            DeleteSettings();
            const string title = "置顶王 软件注册";
            List<IntPtr> ours = X11Windows.Find(title);   // what earlier tests left in this process
            string mono = Process.GetCurrentProcess().MainModule.FileName;
            using (Process program = Process.Start(new ProcessStartInfo(mono, "\"" + typeof(FormMain).Assembly.Location + "\"") { UseShellExecute = false }))
            {
                IntPtr gate = IntPtr.Zero;
                // Polls up to 100 times at 300 ms, about 30 seconds, before the assertion fails.
                for (int i = 0; i < 100 && gate == IntPtr.Zero; i++)
                {
                    Thread.Sleep(300);
                    gate = X11Windows.Find(title).Except(ours).FirstOrDefault();
                }
                Assert.NotEqual(IntPtr.Zero, gate);   // the registration dialog was shown
                X11Windows.Close(gate);
                bool ended = program.WaitForExit(15000);
                // Kills a program that is still running so that it does not outlive the test.
                if (!ended)
                    program.Kill();
                Assert.True(ended, "the program did not end");
            }
            Assert.True(File.Exists(MruPath));
        }
    }
}
