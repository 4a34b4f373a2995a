/*
 * Shows a read-only summary of the chosen deployment settings, with one value label beside each
 * caption. SetOptions takes the nine values as ready-made strings and writes them straight into
 * the labels, so the caller does all the formatting.
 */
using System.Windows.Forms;

namespace Belreria.RemoteInstall
{
    public partial class ucReviewSingle : UserControl
    {
        public ucReviewSingle()
        {
            InitializeComponent();
        }

        public void SetOptions(string installFile, string installCommand, string copyOptions, string targetCount, string credentials, string asyncCount, string schedule, string timeout, string shutdown)
        {
            lblInstallFile.Text = installFile;
            lblInstallCommand.Text = installCommand;
            lblTargetCount.Text = targetCount;
            lblCredentialsOption.Text = credentials;
            lblAsyncDeployments.Text = asyncCount;
            lblScheduleOption.Text = schedule;
            lblTimeoutOption.Text = timeout;
            lblShutdownOption.Text = shutdown;
            lblCopyOptions.Text = copyOptions;
        }
    }
}
