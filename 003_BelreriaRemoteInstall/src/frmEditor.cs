/*
 * A modal editor for a single action: the constructor keeps the passed action, LoadAction shows
 * the tab whose caption equals the action's Name and copies the action's properties into that
 * tab's controls, and Save runs SaveAction to copy the control values back before closing with OK.
 * Cancel closes without writing anything. For Execute actions, SaveAction also records non-empty
 * command line options in an XML most-recently-used file under the local application data folder,
 * and the "recent" link reads that file back into a context menu. Most load and save failures for
 * individual values are caught and ignored, so the dialog still opens and closes when a value
 * cannot be shown or stored.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Xml.Linq;

using Belreria.RemoteInstall.Core;
using Belreria.RemoteInstall.Core.Actions;

namespace Belreria.RemoteInstall
{
    public partial class frmEditor : Form
    {
        #region Class Variables

        /// <summary>
        /// Folder holding the MRU file; both GetMRUCommandLineDocument and AddMRUCommandLineArgs
        /// combine it with MRUCommandLineOptionsFileName, and it is created only when a save needs
        /// it.
        /// </summary>
        private string savePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Belreria\\Remote Software Installation");
        private string MRUCommandLineOptionsFileName = "MRUCommandLineOptions.xml"; // Document that stores most recently used command line options

        /// <summary>
        /// Set once in the constructor; its TypeOfAction selects the cast and controls used by
        /// LoadAction and SaveAction, and its Name selects the visible tab.
        /// </summary>
        IActionBase Action;
        #endregion

        #region Constructor
        /// <summary>
        /// InitializeComponent has to run before LoadAction, because LoadAction writes into the
        /// controls it creates.
        /// </summary>
        public frmEditor(ref IActionBase action)
        {
            InitializeComponent();
            Action = action;
            LoadAction();
        }
        #endregion

        #region Control Events

        #region Button Click Events
        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// SaveAction runs before DialogResult is set, so the caller sees the updated values once
        /// ShowDialog returns OK; errors inside SaveAction are swallowed, so OK is returned even if
        /// some values were not written.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            SaveAction();
            DialogResult = DialogResult.OK;
            Close();
        }
        #endregion

        #region MRU Files
        /// <summary>
        /// The menu is rebuilt on every click so entries added by earlier saves appear; it opens
        /// just under the label, at Height + 1, and opens empty when no entries exist.
        /// </summary>
        private void lblRecent_Click(object sender, EventArgs e)
        {
            // Load most recently used command line options into context menu
            List<string> mruItems = this.GetMRUCommandLineArgs();
            menuCommandLineOptions.Items.Clear();
            foreach (string mruItem in mruItems)
            {
                menuCommandLineOptions.Items.Add(mruItem);
            }
            menuCommandLineOptions.Show(lblRecent, new Point(0, lblRecent.Height + 1));
        }

        /// <summary>
        /// A recent entry replaces the whole options text, as in the single-file step.
        /// </summary>
        private void menuCommandLineOptions_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            txtCommandLineOptions.Text = e.ClickedItem.Text;
        }

        /// <summary>
        /// Gets the list of commmand line options that previously have been configured for various actions
        /// </summary>
        /// <returns>List of most recently used command line options</returns>
        private List<string> GetMRUCommandLineArgs()
        {
            try
            {
                XDocument MRUDoc = GetMRUCommandLineDocument();
                // Entries come back in document order, and UseCount plays no part in the ordering;
                // an entry lacking a Text child throws, and the catch below then replaces the
                // whole list with an empty one.
                IEnumerable<string> matches = from item in MRUDoc.Descendants("MRUCommandInfo")
                                              select item.Element("Text").Value;
                return matches.ToList();
            }
            catch (Exception ex)
            {
                // This also catches the wrapped load error thrown by GetMRUCommandLineDocument.
                MessageBox.Show("An error occurred while obtaining the list of Most Recently Used command line options: " + ex.Message);
                return new List<string>();
            }
        }
        #endregion
        #endregion

        #region Methods
        private void LoadAction()
        {
            // Load the tab page for the action specified
            foreach (TabPage tp in tcActionEditors.TabPages)
            {
                // The match is an exact comparison of the caption with Action.Name; if no tab
                // matches, the control stays on index 0 (Execute Program) and the header keeps its
                // designer text "Action Editor".
                if (tp.Text == Action.Name)
                {
                    tcActionEditors.SelectedTab = tp;
                    lblActionName.Text = tp.Text;
                    this.Text = tp.Text + " - Editor";
                    break;
                }                
            }

            // Fill in any controls that we have values for
            switch (Action.TypeOfAction)
            {
                case ActionType.Ping:
                    PingAction pingAction = (PingAction)Action;                    
                    try
                    {
                        // Setting a NumericUpDown outside its Minimum to Maximum range throws; for
                        // example, a Timeout of 10000 exceeds 9999, so the control keeps its
                        // default of 1000 and NumBytesToSend is skipped as well, because the catch
                        // ends the whole block.
                        txtTimeoutPing.Value = pingAction.Timeout;
                        txtBytesToSend.Value = pingAction.NumBytesToSend;                        
                    }
                    catch (Exception) {/* error occurred filling in values*/ }
                    break;

                case ActionType.Execute:
                    ExecuteProgramAction executeAction = (ExecuteProgramAction)Action;
                    try
                    {
                        txtInstallFile.Text = executeAction.FileToExecutePath;
                        txtCommandLineOptions.Text = executeAction.CommandLineArgs;
                        // Negative timeouts are shown as 0, the control's minimum, which the
                        // tooltip describes as no timeout. TimeOut is in minutes: whole hours show
                        // in Hour(s). Values above 999 of the unit still throw.
                        ddTimeoutType.SelectedIndex = executeAction.TimeOut > 0 && executeAction.TimeOut % 60 == 0 ? 1 : 0;
                        // SelectedIndex has to be set on the line above, because the divisor reads
                        // it. Example: TimeOut 120 gives index 1 and shows 2 Hour(s); TimeOut 90
                        // gives index 0 and shows 90 Minute(s).
                        txtTimeout.Value = executeAction.TimeOut > 0 ? executeAction.TimeOut / (ddTimeoutType.SelectedIndex == 1 ? 60 : 1) : 0;
                    }
                    catch (Exception) {/* error occurred getting the current values */ }
                    break;

                case ActionType.CopyFiles:
                    CopyFilesAction copyAction = (CopyFilesAction)Action;
                    try
                    {
                        txtSource.Text = copyAction.CopyFrom;
                        txtDestination.Text = copyAction.CopyTo;
                        txtFileName.Text = copyAction.FileName;
                        chkOverwrite.Checked = copyAction.Overwrite;
                        chkSubfolders.Checked = copyAction.IncludeSubFolders;
                    }
                    catch (Exception) { /* error occurred getting the current values */ }
                    break;

                case ActionType.DeleteFiles:
                    DeleteFilesAction deleteAction = (DeleteFilesAction)Action;
                    try
                    {
                        txtFileNameDelete.Text = deleteAction.FileName;
                        chkSubfoldersDelete.Checked = deleteAction.IncludeSubFolders;
                        chkDeleteDirectory.Checked = deleteAction.DeleteDirectory;
                    }
                    catch (Exception) { /* error occurred getting the current values */ }
                    break;

                case ActionType.Pause:
                    PauseAction pauseAction = (PauseAction)Action;
                    try
                    {
                        // The Pause control's minimum is 1, so a stored 0 throws here and the
                        // control keeps its default of 30; the wait control on the next case
                        // limits values to the range 1 to 99 in the same way.
                        txtPause.Value = pauseAction.Seconds;
                    }
                    catch (Exception) { /* error occurred getting the current values */ }
                    break;

                case ActionType.WaitForComputer:
                    WaitForComputerAction waitAction = (WaitForComputerAction)Action;
                    try
                    {
                        txtMaxWait.Value = waitAction.MaximumWaitTime;
                    }
                    catch (Exception) { /* error occurred getting the current values */ }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Mirrors LoadAction case by case; an action type without a case leaves the action
        /// unchanged, and Save still returns OK.
        /// </summary>
        private void SaveAction()
        {
            switch (Action.TypeOfAction)
            {
                case ActionType.Ping:
                    PingAction pingAction = (PingAction)Action;                    
                    try
                    {
                        // The control ranges bound what can be stored here, for example 0 to 9999
                        // ms for the timeout and 2 to 320 for the bytes.
                        pingAction.Timeout = Convert.ToInt32(txtTimeoutPing.Value);
                        pingAction.NumBytesToSend = Convert.ToInt32(txtBytesToSend.Value);                        
                    }
                    catch (Exception) { /* error saving settings */ }
                    break;

                case ActionType.Execute:
                    ExecuteProgramAction executeAction = (ExecuteProgramAction)Action;
                    try
                    {
                        executeAction.FileToExecutePath = txtInstallFile.Text.Trim();
                        executeAction.CommandLineArgs = txtCommandLineOptions.Text.Trim();
                        // The value is stored in minutes: 2 with Hour(s) selected saves 120, which
                        // LoadAction shows again as 2 Hour(s); 0 saves 0 in either unit.
                        executeAction.TimeOut = Convert.ToInt32(txtTimeout.Value) * (ddTimeoutType.SelectedIndex == 1 ? 60 : 1);
                        // The options are trimmed before this check, so whitespace-only text is
                        // not recorded. An exception from the MRU save itself reaches the catch
                        // below silently, after the three properties above have already been set.
                        if (!string.IsNullOrEmpty(executeAction.CommandLineArgs))
                            AddMRUCommandLineArgs(executeAction.CommandLineArgs);
                    }
                    catch (Exception) { /* error saving settings*/ }
                    break;

                case ActionType.CopyFiles:
                    CopyFilesAction copyAction = (CopyFilesAction)Action;
                    try
                    {
                        copyAction.CopyFrom = txtSource.Text.Trim();
                        copyAction.CopyTo = txtDestination.Text.Trim();
                        copyAction.FileName = txtFileName.Text.Trim();
                        copyAction.Overwrite = chkOverwrite.Checked;
                        copyAction.IncludeSubFolders = chkSubfolders.Checked;
                    }
                    catch (Exception) { /* error saving settings */ }
                    break;

                case ActionType.DeleteFiles:
                    DeleteFilesAction deleteAction = (DeleteFilesAction)Action;
                    try
                    {
                        // This file name is saved as typed, without the Trim applied to the text
                        // fields of the other cases.
                        deleteAction.FileName = txtFileNameDelete.Text;
                        deleteAction.IncludeSubFolders = chkSubfoldersDelete.Checked;
                        deleteAction.DeleteDirectory = chkDeleteDirectory.Checked;
                    }
                    catch (Exception) { /* error saving settings */ }
                    break;

                case ActionType.Pause:
                    PauseAction pauseAction = (PauseAction)Action;
                    try
                    {
                        pauseAction.Seconds = Convert.ToInt32(txtPause.Value);
                    }
                    catch (Exception) { /* error saving settings */ }
                    break;

                case ActionType.WaitForComputer:
                    WaitForComputerAction waitAction = (WaitForComputerAction)Action;
                    try
                    {
                        waitAction.MaximumWaitTime = Convert.ToInt32(txtMaxWait.Value);
                    }
                    catch (Exception) { /* error saving settings */ }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Loads the existing MRU document, or starts a new one, then either increments the
        /// UseCount of an identical entry or appends a new entry with a count of 1, and finally
        /// rewrites the whole file.
        /// </summary>
        private void AddMRUCommandLineArgs(string mru)
        {
            XDocument doc;
            XElement docRoot;
            try
            {
                doc = this.GetMRUCommandLineDocument();
                docRoot = doc.Element("MRUCommandLineOptions");
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return;
            }

            // Search to see if we have already logged this item
            IEnumerable<XElement> matches = from item in doc.Descendants("MRUCommandInfo")
                                            where item.Element("Text").Value.Equals(mru)
                                            select item;
            XElement match = matches.FirstOrDefault();
            if (match != null) // we have already recorded this command
            {
                // get the current use count and increment it by 1
                int count = int.Parse(match.Element("UseCount").Value);
                // For example, a stored "3" becomes "4"; a UseCount that is not numeric makes
                // int.Parse throw out of this method.
                match.Element("UseCount").Value = (++count).ToString();
            }
            else // we have not seen this command before
            {
                docRoot.Add(new XElement("MRUCommandInfo",
                    new XElement("Text", mru),
                    new XElement("UseCount", "1")));
            }

            // The folder is needed only at this point, because GetMRUCommandLineDocument returns
            // an in-memory document when the file is missing rather than touching the disk.
            if (!Directory.Exists(savePath))
            {
                try
                {
                    Directory.CreateDirectory(savePath);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("An error occurred while attempting to create a directory: " + ex.Message);
                    return;
                }
            }

            doc.Save(Path.Combine(savePath, MRUCommandLineOptionsFileName));
        }

        /// <summary>
        /// Nothing is written here; the caller decides whether to save. A load failure is rethrown
        /// with a descriptive prefix, which both callers catch and show in a message box.
        /// </summary>
        private XDocument GetMRUCommandLineDocument()
        {
            XDocument doc;
            // load or create new mru document
            if (File.Exists(Path.Combine(savePath, MRUCommandLineOptionsFileName)))
            {
                try
                {
                    doc = XDocument.Load(Path.Combine(savePath, MRUCommandLineOptionsFileName));
                    return doc;
                }
                catch (Exception ex)
                {
                    // Error is occurring trying to load the document
                    throw new Exception("An error occurred while attempting to load the Most Recently Used list of command line options: " + ex.Message);
                }
            }
            else
            {
                // create a new document to store mru list
                doc = new XDocument(
                    new XDeclaration("1.0", "utf-8", "yes"),
                    new XComment("Belreria Remote Software Installation MRU List"),
                    new XElement("MRUCommandLineOptions"));
                return doc;
            }
        }
        #endregion

        private void btnBrowseCopy_Click(object sender, EventArgs e)
        {
            // Only the source path is filled from the folder dialog; cancelling the dialog leaves
            // the text unchanged.
            if (fbd1.ShowDialog() == DialogResult.OK)
            {
                txtSource.Text = fbd1.SelectedPath;
            }
        }
    }
}
