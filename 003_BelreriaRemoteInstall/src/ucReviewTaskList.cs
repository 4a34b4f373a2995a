/*
 * User control showing a read-only summary of a deployment's settings, each value in a label
 * beside its caption.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using CommonUtils;

namespace Belreria.RemoteInstall
{
    public partial class ucReviewTaskList : UserControl
	{
        public ucReviewTaskList()
		{
			InitializeComponent();
        }

        /// <summary>
        /// Callers pass text that is already formatted, and each value overwrites one label. Text
        /// too long for a label is cut with an ellipsis because of its AutoEllipsis setting.
        /// </summary>
        public void SetOptions(String taskCount, String targetCount, String credentials, String asyncCount,
            String schedule, String timeout, String shutdown)
        {
            this.lblTaskNumber.Text = taskCount;
            this.lblTargetCount.Text = targetCount;
            this.lblCredentialsOption.Text = credentials;
            this.lblAsyncDeployments.Text = asyncCount;
            this.lblScheduleOption.Text = schedule;
            this.lblTimeoutOption.Text = timeout;
            this.lblShutdownOption.Text = shutdown;
        }
    }
}
