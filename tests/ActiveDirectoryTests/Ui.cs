using System;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace ActiveDirectoryTests
{
    /// <summary>
    /// One thread with a message loop for the controls under test, and the test's own directory
    /// (test.ldif) for the directory stand-in.
    /// </summary>
    public static class Ui
    {
        public const string Root = "LDAP://test.local/DC=test,DC=local";
        public const string Branch = "LDAP://test.local/OU=Branch,DC=test,DC=local";
        private static Control host;

        private static Control Host
        {
            get
            {
                lock (typeof(Ui))
                {
                    if (host == null)
                    {
                        Environment.SetEnvironmentVariable("AD_DIRECTORY_FILE", Path.Combine(Path.GetDirectoryName(typeof(Ui).Assembly.Location), "test.ldif"));
                        ManualResetEvent ready = new ManualResetEvent(false);
                        Control created = null;
                        Thread th = new Thread(() =>
                        {
                            created = new Control();
                            created.CreateControl();
                            ready.Set();
                            Application.Run();
                        });
                        th.IsBackground = true;
                        th.SetApartmentState(ApartmentState.STA);
                        th.Start();
                        ready.WaitOne();
                        host = created;
                    }
                    return host;
                }
            }
        }

        public static void Run(Action action)
        {
            Host.Invoke(action);
        }

        /// <summary>
        /// Runs the action on the UI thread without waiting, for one that opens a modal dialog.
        /// </summary>
        public static void Post(Action action)
        {
            Host.BeginInvoke(action);
        }

        public static T Get<T>(Func<T> read)
        {
            return (T)Host.Invoke(read);
        }

        /// <summary>
        /// Waits up to 10 seconds for the condition, read on the UI thread.
        /// </summary>
        public static void WaitFor(Func<bool> condition)
        {
            for (int i = 0; i < 100; i++)
            {
                if (Get(condition))
                    return;
                Thread.Sleep(100);
            }
            throw new TimeoutException();
        }

        /// <summary>
        /// A control or menu item of a form, by its designer field's name.
        /// </summary>
        public static T Field<T>(object owner, string name)
        {
            return (T)owner.GetType().GetField(name, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(owner);
        }

        public static T Shown<T>(Func<T> create) where T : Form
        {
            return Get(() => { T form = create(); form.Show(); return form; });
        }

        /// <summary>
        /// A control shown on a form of its own.
        /// </summary>
        public static T Hosted<T>() where T : Control, new()
        {
            return Get(() =>
            {
                T control = new T { Dock = DockStyle.Fill };
                Form form = new Form { Width = 800, Height = 500 };
                form.Controls.Add(control);
                form.Show();
                return control;
            });
        }

        /// <summary>
        /// The dialog of that type, once a modal ShowDialog on the UI thread has opened it.
        /// </summary>
        public static T Dialog<T>(Func<T, bool> which = null) where T : Form
        {
            for (int i = 0; i < 100; i++)
            {
                T form = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.IsHandleCreated && f.Visible && (which == null || which(f)));
                if (form != null)
                    return form;
                Thread.Sleep(100);
            }
            throw new TimeoutException(typeof(T).Name);
        }
    }
}
