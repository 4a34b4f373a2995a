/*
 * A user control that collects an installation file, its command-line options and whether to copy
 * the file to the target first. It turns these inputs into a preview command line. Every text box
 * and the copy checkbox call GeneratePreview, which both writes lblInstallationPreview and returns
 * its text, and InstallCommand calls it again on demand. IsValid checks the inputs and, on
 * success, records the options in a most-recently-used XML file under local application data. The
 * "recent" label reads that file back into a context menu, and picking an item replaces the
 * options text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Xml.Linq;


namespace Belreria.RemoteInstall
{
    public partial class ucSingleFile : UserControl
    {
        public ucSingleFile()
        {
            InitializeComponent();
            // The menu's click handler is attached here rather than in InitializeComponent. The
            // panel state is matched to chkCopy before any user input, and setting txtCopyTo.Text
            // fires its TextChanged handler, which runs GeneratePreview while the install path is
            // still empty and so leaves the preview blank.
            contextMenuStrip1.ItemClicked += new ToolStripItemClickedEventHandler(contextMenuStrip1_ItemClicked);
            pnlCopy.Enabled = chkCopy.Checked;
            txtCopyTo.Text = Properties.Settings.Default.DefaultCopyPath;

        }

        /// <summary>
        /// Replaces the whole options text with the chosen entry rather than appending to it; the
        /// resulting TextChanged event regenerates the preview.
        /// </summary>
        void contextMenuStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            this.txtCommandLineOptions.Text = e.ClickedItem.Text;
        }
        /// <summary>
        /// Folder that holds the MRU file. It is not created here; AddMRUCommandLineArgs creates it
        /// just before its first save.
        /// </summary>
        string savePath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Belreria\\Remote Software Installation");
        string MRUCommandLineOptionsFileName = "MRUCommandLineOptions.xml";
        #region Properties

        public string InstallFilePath
        {
            get
            {
                return txtInstallFile.Text.Trim();
            }
            set
            {
                txtInstallFile.Text = value;
            }
        }

        public string CommandLineArgs
        {
            get
            {
                return txtCommandLineOptions.Text.Trim();
            }
            set
            {
                txtCommandLineOptions.Text = value;
            }

        }

        /// <summary>
        /// Path to the executable on the target, after any copy
        /// </summary>
        public string InstallFilePathAfterCopy
        {
            // With copying on, the path on the target is the copy destination joined with the
            // source file name, so "C:\Temp" and "\\srv\share\setup.exe" give "C:\Temp\setup.exe".
            // Otherwise it is the trimmed install path. Unlike GeneratePreview, this never adds
            // quotes or placeholders.
            get
            {
                string path = string.Empty;

                if (CopyFile)
                {
                    path = Path.Combine(CopyDestination, Path.GetFileName(txtInstallFile.Text.Trim()));
                }
                else
                {
                    path = InstallFilePath;
                }

                return path;

            }
        }

        /// <summary>
        /// Command line executable path (prefixed with cscript or msiexec if necessary) and arguments 
        /// </summary>
        public string InstallCommand
        {
            get
            {
                // Reading this property also rewrites the preview label, because GeneratePreview
                // sets the label before returning it.
                return GeneratePreview();
            }
        }

        public bool CopyFile
        {
            get
            {
                return this.chkCopy.Checked;
            }
            set
            {
                this.chkCopy.Checked = value;
            }
        }

        public bool Overwrite
        {
            get
            {
                return this.chkOverwrite.Checked;
            }
            set
            {
                this.chkOverwrite.Checked = value;
            }
        }

        public string CopyOptionText
        {
            get
            {
                string text = "";
                // The four Overwrite and DeleteWhenDone branches cover every combination, so the
                // text is never empty while copying is on.
                if (CopyFile)
                {
                    if (Overwrite && DeleteWhenDone)
                    {
                        text = "Copy file to " + CopyDestination + ", overwrite, and delete when execution is complete.";
                    }
                    else if (Overwrite && !DeleteWhenDone)
                    {
                        text = "Copy file to " + CopyDestination + ", overwrite, and leave when execution is complete.";
                    }
                    else if (DeleteWhenDone && !Overwrite)
                    {
                        text = "Copy file to " + CopyDestination + ", leave existing, and delete when execution is complete.";
                    }
                    else if (!DeleteWhenDone && !Overwrite)
                    {
                        text = "Copy file to " + CopyDestination + ", leave existing, and leave when execution is complete.";
                    }

                }
                else
                {
                    text = "Do not copy file. Execute file on target from path specified.";
                }

                return text;
            }
        }

        public bool DeleteWhenDone
        {
            get
            {
                return this.chkDelete.Checked;
            }
            set
            {
                this.chkDelete.Checked = value;
            }
        }

        public string CopyDestination
        {
            get
            {
                return txtCopyTo.Text.Trim();
            }
            set
            {
                txtCopyTo.Text = value;
            }
        }

        #endregion

        /// <summary>
        /// Returns the literal string "true" when valid, or else the first failing message, so
        /// callers must compare strings. The File.Exists check looks at the local machine, because
        /// the file must be readable here to be copied. The options are recorded in the MRU file
        /// only after every check passes.
        /// </summary>
        public string IsValid()
        {
            if (string.IsNullOrEmpty(InstallFilePath))
            {
                return "The Installation File Path field must be completed";
            }

            if (CopyFile && (string.IsNullOrEmpty(CopyDestination)))
            {
                return "The Copy To field must be completed when choosing to copy the file.";
            }

            if (CopyFile && (!File.Exists(InstallFilePath)))
            {
                return "The file specified in Install File Path must be accessible by this computer when choosing to copy the file.";
            }

            // Save the command line switches to the MRU list
            if (!string.IsNullOrEmpty(txtCommandLineOptions.Text))
            {
                AddMRUCommandLineArgs(txtCommandLineOptions.Text.Trim());
            }

            return "true";
        }

        #region Events

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            // Seeds the dialog from the current text. Path.GetDirectoryName throws on a malformed
            // path, and the exception is swallowed so the dialog still opens.
            if (!string.IsNullOrEmpty(txtInstallFile.Text))
            {
                try
                {
                    ofd1.FileName = txtInstallFile.Text;
                    ofd1.InitialDirectory = Path.GetDirectoryName(txtInstallFile.Text);
                }
                catch (Exception) { }
                
            }

            ofd1.ShowDialog();

            // The dialog result is not checked; the text box takes whatever non-empty FileName the
            // dialog holds afterwards.
            if (!string.IsNullOrEmpty(this.ofd1.FileName))
            {
                txtInstallFile.Text = this.ofd1.FileName;
            }

        }

        private void lblRecent_Click(object sender, EventArgs e)
        {
            // Find and load the .xml config file

            // Compose the recently used items into collection

            List<string> list = GetMRUCommandLineArgs();

            // Populate the contenxt menu
            this.contextMenuStrip1.Items.Clear();

            foreach (string item in list)
            {
                this.contextMenuStrip1.Items.Add(item);
            }


            // The menu is rebuilt from disk on every click and shown just below the label. If
            // loading failed, it opens empty after the error message.
            this.contextMenuStrip1.Show(lblRecent, 0, lblRecent.Height + 1);

        }

        /// <summary>
        /// Gets the list of MRU command line option entries from the XML document.
        /// </summary>
        private List<string> GetMRUCommandLineArgs()
        {
            try
            {
                XDocument mru = GetMRUCommandLineDocument();


                // Entries come back in document order, and UseCount plays no part in the ordering.
                // An MRUCommandInfo element without a Text child throws here, and the catch below
                // shows it and returns an empty list.
                IEnumerable<string> query = from item in mru.Descendants("MRUCommandInfo")
                                            select item.Element("Text").Value;

                return query.ToList();


            }
            catch (Exception ex)
            {
                MessageBox.Show("An error occurred while obtaining the list of Most Recently Used command line options: " + ex.Message);
                return new List<string>();
            }
        }

        /// <summary>
        /// Loads the saved document, or a fresh empty one, adds or updates the entry, and saves it
        /// back. Any failure to load, create the folder or save shows a message and leaves the file
        /// on disk as it was.
        /// </summary>
        private void AddMRUCommandLineArgs(string mru)
        {
            XDocument mruDocument;
            XElement mruRoot;

            try
            {
                mruDocument = GetMRUCommandLineDocument();
                mruRoot = mruDocument.Element("MRUCommandLineOptions");
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return;
            }

            // Matching uses exact, case-sensitive string equality, so "/qn" and "/QN" are kept as
            // separate entries.
            var items = from item in
                            mruDocument.Descendants("MRUCommandInfo").ToList()
                        where item.Element("Text").Value.Equals(mru)
                        select item;

            // Check to see if the item already exists. If so, increment the count.            
            XElement element = items.FirstOrDefault();

            if (element != null)
            {
                // UseCount is stored as text; for example "2" is parsed, pre-incremented and
                // written back as "3".
                int count = int.Parse(element.Element("UseCount").Value);
                element.Element("UseCount").Value = (++count).ToString();
            }
            else
            {

                // Element does not exist previously
                mruRoot.Add(new XElement("MRUCommandInfo",
                                        new XElement("Text", mru),
                                        new XElement("UseCount", "1")
                                    )
                            );
            }

            // Save the document

            // Ensure the folder exists in LocalApplicationData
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

            // Save
            try
            {
                mruDocument.Save(Path.Combine(savePath, MRUCommandLineOptionsFileName));
            }
            catch (Exception ex)
            {
                MessageBox.Show("An error occurred while attempting to save the recent options: " + ex.Message);
            }

        }


        /// <summary>
        /// When the file exists it is loaded, and any load error is rethrown as a new Exception
        /// carrying only the original message, which both callers catch. When the file is absent, a
        /// fresh document with an empty MRUCommandLineOptions root is returned in memory; it is
        /// written to disk only by AddMRUCommandLineArgs.
        /// </summary>
        private XDocument GetMRUCommandLineDocument()
        {
            

            // If the file exists, just load it
            if (File.Exists(Path.Combine(savePath, MRUCommandLineOptionsFileName)))
            {
                // Create or load the xml document
                XDocument doc;


                try
                {
                    doc = XDocument.Load(Path.Combine(savePath, MRUCommandLineOptionsFileName));
                    return doc;
                }
                catch (Exception ex)
                {
                    throw new Exception("An error occurred while attempting to load the Most Recently Used list of command line options: " + ex.Message);
                }

            }

            // Otherwise, create a new MRU document
            XDocument mru = new XDocument(
                                    // Declaration
                                        new XDeclaration("1.0", "utf-8", "yes"),
                                        new XComment("Belreria Remote Software Installation MRU List"),
                                        new XElement("MRUCommandLineOptions")
                                    );
            return mru;

        }

        #endregion

        private void chkCopy_CheckedChanged(object sender, EventArgs e)
        {
            // Disabling the panel disables all copy options together. Focus moves to the
            // destination box so it can be filled straight away, and the preview is rebuilt
            // because the executable path now depends on copying.
            this.pnlCopy.Enabled = chkCopy.Checked;

            if (chkCopy.Checked)
            {
                txtCopyTo.Select();
            }


            GeneratePreview();
        
        }

        #region Preview Generation

        private void txtInstallFile_TextChanged(object sender, EventArgs e)
        {
            GeneratePreview();
        }

        private void txtCommandLineOptions_TextChanged(object sender, EventArgs e)
        {
            
            GeneratePreview();
        }

        /// <summary>
        /// Shared by every input handler and by InstallCommand; it writes the label and returns
        /// that same text. An empty or whitespace install path yields an empty preview. Any
        /// exception replaces the preview with "error generating preview", and that text is also
        /// what InstallCommand returns.
        /// </summary>
        private string GeneratePreview()
        {
            if (string.IsNullOrEmpty(txtInstallFile.Text.Trim()))
            {
                lblInstallationPreview.Text = "";
                return lblInstallationPreview.Text;
            }

            try
            {
                string prefix = "";

                string installFile = string.Empty;

                if (CopyFile)
                {
                    if (!string.IsNullOrEmpty(txtCopyTo.Text.Trim()))
                    {
                        try
                        {
                            // Path.Combine throws on invalid characters in the destination, and
                            // the catch then falls back to the placeholder form. A path containing
                            // a space is wrapped in double quotes, so "C:\My Temp" gives "\"C:\My
                            // Temp\setup.exe\"".
                            installFile = Path.Combine(CopyDestination, Path.GetFileName(txtInstallFile.Text.Trim()));

                            if (installFile.Contains(" "))
                            {
                                installFile = "\"" + installFile + "\"";
                            }


                        }
                        catch (Exception)
                        {
                            installFile = "<Copy Location>\\" + Path.GetFileName(txtInstallFile.Text.Trim());
                        }
                    }
                    else
                    {
                        // Copying with no destination yet shows a placeholder such as "<Copy
                        // Location>\setup.exe", without quotes.
                        installFile = "<Copy Location>\\" + Path.GetFileName(txtInstallFile.Text.Trim());

                    }
                }
                else
                {
                    installFile = InstallFilePath;

                    if (installFile.Contains(" "))
                    {
                        installFile = "\"" + installFile + "\"" ;
                    }
                }

                // The extension compare ignores case, so ".MSI" gets msiexec too. For example,
                // "C:\My Files\a.msi" with "/qn" and no copy gives msiexec.exe /i
                // "C:\My Files\a.msi" /qn. The options are appended untrimmed, and with no
                // options a trailing space remains.
                switch (Path.GetExtension(txtInstallFile.Text.Trim()).ToLowerInvariant())
                {
                    case ".vbs":
                        prefix = "cscript.exe " + installFile + " " + txtCommandLineOptions.Text;
                        break;
                    case ".msi":
                        prefix = "msiexec.exe /i " + installFile + " " + txtCommandLineOptions.Text;
                        break;
                    default:
                        prefix = installFile + " " + txtCommandLineOptions.Text;
                        break;
                }

                lblInstallationPreview.Text = prefix;

            }
            catch (Exception)
            {
                lblInstallationPreview.Text = "error generating preview";
            }
            
            return lblInstallationPreview.Text;
        }



        #endregion

        /// <summary>
        /// The copy destination feeds the executable path in the preview, so every edit to it
        /// rebuilds the preview.
        /// </summary>
        private void txtCopyTo_TextChanged(object sender, EventArgs e)
        {
            GeneratePreview();
        }
    }
}
