/*
 * Starts the program through its real entry point and checks the licence flow at start-up. A first
 * start in an empty folder creates one .hash file and shows registration with a Continue button
 * that opens the main window. A second start in the same folder shows registration again, and its
 * Cancel ends the program without opening the main window. Parallel runs are turned off for the
 * whole assembly, because these tests change the process-wide current directory and search the
 * process's open forms.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Belreria.RemoteInstall;
using RegistrationLicensing;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace RemoteInstallTests
{
    public class StartTests
    {
        /// <summary>
        /// Runs the program's own start on a thread of its own, in a folder of the test's, where
        /// the licence file is kept.
        /// </summary>
        private static Thread Start(string folder)
        {
            Directory.CreateDirectory(folder);
            // The current directory is shared by the whole process; the program's .hash file
            // appears in this folder, as the test checks.
            Environment.CurrentDirectory = folder;
            Thread th = new Thread(() => typeof(frmMain).Assembly.EntryPoint.Invoke(null, null));
            // WinForms needs a single-threaded apartment; marking the thread as background stops a
            // hung program from keeping the test process alive.
            th.SetApartmentState(ApartmentState.STA);
            th.IsBackground = true;
            th.Start();
            return th;
        }

        private static T WaitForForm<T>() where T : Form
        {
            // Polls up to 300 times at 100 ms, about 30 s, for a visible form with a handle, then
            // throws.
            for (int i = 0; i < 300; i++)
            {
                T form = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.IsHandleCreated && f.Visible);
                if (form != null)
                {
                    return form;
                }
                Thread.Sleep(100);
            }
            throw new TimeoutException(typeof(T).Name + " did not open");
        }

        private static Button NextButton(Form frm)
        {
            return (Button)frm.Controls.Find("btnNext", true)[0];
        }

        [Fact]
        public void FirstStartBeginsTheTrialShowsRegistrationAndContinueOpensTheMainWindow()
        {
            string folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Thread program = Start(folder);

            frmRegistration registration = WaitForForm<frmRegistration>();
            Assert.Single(Directory.GetFiles(folder, "*.hash"));
            // The button is read on the form's own thread through Invoke, as WinForms requires.
            Assert.Equal("Continue", (string)registration.Invoke(new Func<string>(() => NextButton(registration).Text)));
            registration.Invoke(new Action(() => NextButton(registration).PerformClick()));

            frmMain main = WaitForForm<frmMain>();
            Assert.Equal("Belreria Remote Install", (string)main.Invoke(new Func<string>(() => main.Text)));
            main.Invoke(new Action(main.Close));
            // Closing the main window must end the program, so its thread finishes within 10 s.
            Assert.True(program.Join(10000));

            // The second start finds the licence file: the trial goes on, and Cancel leaves.
            program = Start(folder);
            registration = WaitForForm<frmRegistration>();
            registration.Invoke(new Action(() => ((Button)registration.Controls.Find("btnCancel", true)[0]).PerformClick()));
            Assert.True(program.Join(10000));
            // Cancel on the second start must leave without any main window having opened.
            Assert.Empty(Application.OpenForms.OfType<frmMain>());
        }
    }
}
