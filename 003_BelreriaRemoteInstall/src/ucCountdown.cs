using System;
using System.Windows.Forms;

namespace Belreria.RemoteInstall
{
    public partial class ucCountdown : UserControl
    {


        public ucCountdown()
        {
            InitializeComponent();

        }

        /// <summary>
        /// Shows the start time in the current culture's default format. The timer then refreshes
        /// the remaining time once a second (Interval 1000).
        /// </summary>
        public void SetCountdown(DateTime startTime)
        {
            this.startTime = startTime;
            lblStartDate.Text = startTime.ToString();
            // Mono scales the time-left label below the height of its 24 px font, and then paints
            // none of its text: it gets the height that the font needs.
            lblCountdown.Height = lblCountdown.PreferredHeight;
            tmrCountdown.Start();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            if (Confirm("Are you sure you want to Cancel?", "Really Cancel?"))
            {
                OnCountdownCancelled(new EventArgs());
            }
        }

        /// <summary>
        /// The countdown waits for the answer, so the start time cannot pass behind the question;
        /// it goes on after No.
        /// </summary>
        private bool Confirm(string text, string caption)
        {
            tmrCountdown.Stop();
            bool yes = MessageBox.Show(text, caption, MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes;
            if (!yes)
            {
                tmrCountdown.Start();
            }
            return yes;
        }

        /// <summary>
        /// The timer is stopped before listeners run, so no tick updates the label afterwards.
        /// </summary>
        private void OnCountdownCancelled(EventArgs e)
        {
            tmrCountdown.Stop();

            // The handler is copied to a local, so a remove on another thread cannot null it
            // between the check and the call.
            EventHandler<EventArgs> handler = this.CountdownCancelled;

            if (handler != null)
            {
                handler(this, e);
            }
        }

        /// <summary>
        /// The timer is stopped before listeners run, so no tick updates the label afterwards.
        /// </summary>
        private void OnCountdownComplete(EventArgs e)
        {
            tmrCountdown.Stop();

            EventHandler<EventArgs> handler = this.CountdownComplete;

            if (handler != null)
            {
                handler(this, e);
            }
        }

        private void btnStartNow_Click(object sender, EventArgs e)
        {
            if (Confirm("Are you sure you want to start the execution right now?", "Really Begin?"))
            {
                OnCountdownComplete(new EventArgs());
            }
        }

        /// <summary>
        /// Once startTime has passed, the countdown is complete: CountdownComplete is raised (and
        /// the timer stopped), and the label goes blank.
        /// </summary>
        private void tmrCountdown_Tick(object sender, EventArgs e)
        {

            TimeSpan t = startTime.Subtract(DateTime.Now);
            if (t <= TimeSpan.Zero)
            {
                OnCountdownComplete(new EventArgs());
            }

            string cntdowntext = "";

            cntdowntext = FormatTimeSpan(t);

            // BeginInvoke queues the update on the label's own thread instead of setting the text
            // directly.
            lblCountdown.BeginInvoke(new Action(() =>
            {
                lblCountdown.Text = cntdowntext;
            }));

        }

        /// <summary>
        /// Zero parts are left out. For example, 1 day 2 h 0 min 5 s gives "1 day(s), 2 hr(s), 5
        /// sec(s)". A negative span or one under a second gives "". With whole_seconds false, the
        /// leftover seconds are shown with their fraction.
        /// </summary>
        private string FormatTimeSpan(TimeSpan time_span, bool whole_seconds = true)
        {
            string str = "";

            if (time_span.Days > 0)
            {
                str = str + ", " + time_span.Days.ToString() + " day(s)";
                time_span = time_span.Subtract(new TimeSpan(time_span.Days, 0, 0, 0));
            }
            if (time_span.Hours > 0)
            {
                str = str + ", " + time_span.Hours.ToString() + " hr(s)";
                time_span = time_span.Subtract(new TimeSpan(0, time_span.Hours, 0, 0));
            }
            if (time_span.Minutes > 0)
            {
                str = str + ", " + time_span.Minutes.ToString() + " min(s)";
                time_span = time_span.Subtract(new TimeSpan(0, 0, time_span.Minutes, 0));
            }

            if (whole_seconds)
            {
                if (time_span.Seconds > 0)
                {
                    str = str + ", " + time_span.Seconds.ToString() + " sec(s)";
                }

            }
            else
            {
                str = str + ", " + time_span.TotalSeconds.ToString() + " sec(s)";
            }
            // Guarded because Substring(2) would throw on an empty string.
            if (str.Length > 0)
            {
                //remove the first ", " that was added when building string
                str = str.Substring(2);
            }

            return str;
        }

    }
}
