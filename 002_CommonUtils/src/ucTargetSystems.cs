using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.DirectoryServices;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using ActiveDirectory;

namespace CommonUtils
{
    public partial class ucTargetSystems : System.Windows.Forms.UserControl
    {
        #region Events
        public event EventHandler<EventArgs> ImportBeginning;
        public event EventHandler<EventArgs> ImportComplete;
        #endregion

        #region Properties

        /// <summary>
        /// Indicates whether rows are currently being added in bulk.
        /// </summary>
        private bool IsAddingRows;

        /// <summary>
        /// Property that contains the number of target systems.
        /// </summary>
        public int TargetCount { get { return grdTargetSystems.RowCount - 1; } }

        /// <summary>
        /// Property that represents the current list of Computers defined on the form.
        /// </summary>
        public List<string> Computers
        {
            get
            {
                List<string> rowsToReturn = new List<string>();

                foreach (DataGridViewRow row in grdTargetSystems.Rows)
                {
                    // Skips the placeholder, empty cells and whitespace-only cells, and returns
                    // trimmed values.
                    if (!row.IsNewRow && row.Cells["NameOrIP"].Value != null && !string.IsNullOrEmpty(row.Cells["NameOrIP"].Value.ToString().Trim()))
                        rowsToReturn.Add(row.Cells["NameOrIP"].Value.ToString().Trim());
                }

                return rowsToReturn;
            }
            set
            {
                // Assigning replaces the grid contents because append is false. The trial and
                // MaxCount limits still apply.
                AddStringListToGrid(value, false);
            }
        }

        #endregion


        #region Constructors
        /// <summary>
        /// Default constructor of the control. Adds event handlers.
        /// </summary>
        public ucTargetSystems()
        {
            InitializeComponent();

            // The control subscribes to its own events so that raising them always toggles the
            // wait cursor and spinner.
            ImportBeginning += ucTargetSystems_ImportBeginning;
            ImportComplete += ucTargetSystems_ImportComplete;
        }
        #endregion

        #region Events
        /// <summary>
        /// Event handler for when the import has completed.
        /// </summary>
        void ucTargetSystems_ImportComplete(object sender, EventArgs e)
        {
            // InvokeIfRequired is used because the directory import raises this event from a
            // worker task.
            this.InvokeIfRequired(x =>
            {
                UseWaitCursor = false;
                spinner1.StopSpinner();
            });
        }

        /// <summary>
        /// Event handler for when the import has begun.
        /// </summary>
        void ucTargetSystems_ImportBeginning(object sender, EventArgs e)
        {
            this.InvokeIfRequired(x =>
            {
                UseWaitCursor = true;
                spinner1.StartSpinner();
            });
        }

        private void grdTargetSystems_UserDeletedRow(object sender, DataGridViewRowEventArgs e)
        {
            CountRows();
        }

        private void grdTargetSystems_UserAddedRow(object sender, DataGridViewRowEventArgs e)
        {
            CountRows();
        }

        private void grdTargetSystems_RowsRemoved(object sender, DataGridViewRowsRemovedEventArgs e)
        {
            CountRows();
        }

        private void grdTargetSystems_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            CountRows();
        }

        /// <summary>
        /// Updates the columnheader text to reflect the number of target systems.
        /// </summary>
        private void CountRows(bool deferred = false)
        {
            // Bulk inserts suppress counting here and call CountRows once when they finish. While
            // the control is disposed, its rows go after its columns: nothing is left to count.
            if (IsAddingRows || grdTargetSystems.Columns.Count == 0)
                return;

            // A typed entry past a limit is still being committed when the grid adds its new row,
            // and removing rows then breaks the grid: the limits apply once it has finished.
            if (!deferred && (IsTrial && grdTargetSystems.Rows.Count > 51 || MaxCount > 0 && grdTargetSystems.RowCount > MaxCount + 1))
            {
                BeginInvoke(new Action(() => CountRows(true)));
                return;
            }

            // Rows.Count includes the new-row placeholder, so more than 51 rows means more than 50
            // entries.
            if (IsTrial && grdTargetSystems.Rows.Count > 51)
            {
                // The entries past the 50th go first, so a count that runs while the message is
                // open finds nothing more to take away; the new-row placeholder stays last.
                IsAddingRows = true;
                while (grdTargetSystems.Rows.Count > 51)
                    grdTargetSystems.Rows.RemoveAt(50);
                IsAddingRows = false;

                MessageBox.Show("Only 50 systems may be targeted at a time during the trial version.");
            }

            // More than MaxCount + 1 rows means more than MaxCount entries plus the placeholder, as
            // for the trial above. A MaxCount of 0 disables this check.
            if (MaxCount > 0 && grdTargetSystems.RowCount > MaxCount + 1)
            {
                IsAddingRows = true;
                while (grdTargetSystems.Rows.Count > MaxCount + 1)
                    grdTargetSystems.Rows.RemoveAt(MaxCount);
                IsAddingRows = false;

                MessageBox.Show(string.Format("Only {0} systems may be targeted at a time with the Standard version. Upgrade to the Pro version for additional features.",
                    MaxCount.ToString()));
            }

            // The count excludes the placeholder and uses group separators, so 1234 entries shows
            // "Name or IP Address (1,234)".
            grdTargetSystems.Columns[0].HeaderText = "Name or IP Address (" +
            string.Format("{0:n0}", grdTargetSystems.RowCount - 1) + ")";
        }

        #endregion


        #region MaxCount
        /// <summary>
        /// Gets or sets a value indicating whether the app is a trial version.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool IsTrial { get; set; }

        /// <summary>
        /// Gets or sets the maximum number of systems allowed to be targeted (Zero = unlimited).
        /// </summary>
        [DefaultValue(0)]
        public int MaxCount { get; set; }
        #endregion

        #region GetSelected
        /// <summary>
        /// Used to get selected rows from DataGridView control.
        /// </summary>
        private List<DataRow> GetSelected(DataGridView dataGridView)
        {
            List<DataRow> rowsToReturn = new List<DataRow>();

            if (dataGridView.SelectedRows == null || dataGridView.SelectedRows.Count == 0)
                return rowsToReturn;

            foreach (DataGridViewRow row in dataGridView.SelectedRows)
            {
                DataRow r = null;
                try
                {
                    // Rows whose DataBoundItem is not a DataRowView throw here and are left out.
                    // An empty selection returns an empty list.
                    DataRowView dv = (DataRowView)row.DataBoundItem;

                    r = dv.Row;
                }
                catch (Exception)
                {
                }

                if (r != null)
                {
                    rowsToReturn.Add(r);
                }
            }

            return rowsToReturn;
        }
        #endregion

        #region Clipboard Functions
        /// <summary>
        /// Pastes the contents of the Clipboard into the grid
        /// </summary>
        private void btnPaste_Click(object sender, EventArgs e)
        {
            PasteClipboard();
        }

        /// <summary>
        /// Copies the grid to the Clipboard
        /// </summary>
        private void btnCopyAll_Click(object sender, EventArgs e)
        {
            // Everything is selected first so GetClipboardContent covers the whole grid, not just
            // the user's selection.
            grdTargetSystems.SelectAll();
            if (grdTargetSystems.GetCellCount(DataGridViewElementStates.Selected) > 0)
            {
                try
                {
                    // Add the selection to the clipboard.
                    Clipboard.SetDataObject(grdTargetSystems.GetClipboardContent());
                }
                catch (System.Runtime.InteropServices.ExternalException)
                {
                    // ExternalException is raised when the clipboard cannot be opened, for example
                    // while another process holds it.
                    MessageBox.Show("The Clipboard could not be accessed. Please try again.");
                }
            }
        }
        #endregion

        /// <summary>
        /// Clears the entire grid.
        /// </summary>
        private void btnClearAll_Click(object sender, EventArgs e)
        {
            grdTargetSystems.Rows.Clear();
        }

        /// <summary>
        /// Pastes text from the clipboard into the DataGridView.
        /// </summary>
        private void PasteClipboard()
        {
            try
            {
                string clipboard = Clipboard.GetText();
                if (!string.IsNullOrEmpty(clipboard))
                {
                    // Splitting on '\n' alone leaves a trailing '\r' on CRLF text. The trim in
                    // AddStringListToGrid removes it.
                    var lines = clipboard.Split('\n').ToList();
                    AddStringListToGrid(lines);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("An error occurred while attempting to paste the clipboard text. The error was: " + ex.Message);
            }
        }

        /// <summary>
        /// Adds a list of strings to the DataGridView.
        /// </summary>
        private void AddStringListToGrid(List<string> lines, bool append = true)
        {
            this.InvokeIfRequired(x =>
            {
                // Set here, on the control's thread: the directory import calls from a worker task.
                UseWaitCursor = true;

                // An empty list returns before any limit message and leaves the grid unchanged.
                if (lines.Count < 1)
                {
                    UseWaitCursor = false;
                    return;
                }

                if (IsTrial && grdTargetSystems.RowCount >= 51)
                {
                    UseWaitCursor = false;
                    MessageBox.Show("Only 50 systems may be targeted at a time during the trial version.");
                    return;
                }

                if (MaxCount > 0 && grdTargetSystems.RowCount >= MaxCount + 1)
                {
                    UseWaitCursor = false;
                    MessageBox.Show(string.Format("Only {0} systems may be targeted at a time with the Standard version. Upgrade to the Pro version for additional features.", MaxCount.ToString()));
                    return;
                }

                grdTargetSystems.SuspendLayout();

                // Clear any text if this isn't an append.
                if (!append)
                    grdTargetSystems.Rows.Clear();

                // Figure out which row will be the first affected.
                int iRow = 0;
                if (!append && grdTargetSystems.RowCount - 1 > 0)
                {
                    try
                    {
                        iRow = grdTargetSystems.CurrentCell.RowIndex + 1;
                        if (grdTargetSystems.CurrentCell.OwningRow.IsNewRow)
                            iRow = grdTargetSystems.CurrentCell.RowIndex;
                    }
                    catch (Exception)
                    {
                        iRow = 0;
                    }
                }

                // Set before the loop so the RowsAdded handler skips CountRows for each inserted
                // row. Every exit from the loop goes on below, which clears it again, counts once
                // and resumes the layout.
                IsAddingRows = true;
                foreach (string line in lines)
                {
                    // Whitespace-only lines are dropped before the limits are checked, so a blank
                    // last line (text ending in a newline) is never counted against them.
                    if (string.IsNullOrEmpty(line.Trim()))
                        continue;

                    // Rechecked for each line so a long paste stops at the limit. For example, a
                    // trial grid with 49 entries (50 rows with the new row) and 5 incoming lines
                    // gains one entry and then stops at 50.
                    if (IsTrial && grdTargetSystems.RowCount >= 51)
                    {
                        UseWaitCursor = false;
                        MessageBox.Show("Only 50 systems may be targeted at a time during the trial version.");
                        break;
                    }

                    if (MaxCount > 0 && grdTargetSystems.RowCount >= MaxCount + 1)
                    {
                        UseWaitCursor = false;
                        MessageBox.Show(string.Format("Only {0} systems may be targeted at a time with the Standard version. Upgrade to the Pro version for additional features.",
                            MaxCount.ToString()));
                        break;
                    }

                    // Kept lines are trimmed. This also strips the '\r' left behind when pasted
                    // text is split on '\n'. In append mode iRow starts at 0, so new lines go to
                    // the top of the grid. Incrementing iRow keeps them in their given order.
                    grdTargetSystems.Rows.Insert(iRow, line.Trim());
                    iRow++;
                }
                IsAddingRows = false;
                CountRows();
                grdTargetSystems.ResumeLayout();
                UseWaitCursor = false;
            });
        }

        /// <summary>
        /// Provides handling for some specific keyboard shortcut behavior to paste, etc.
        /// </summary>
        private void grdTargetSystems_KeyDown(object sender, KeyEventArgs e)
        {
            // Ctrl+V goes through the same path as the Paste button, so the limits and trimming
            // apply.
            if (e.Control && e.KeyCode == Keys.V)
            {
                PasteClipboard();
            }
        }

        /// <summary>
        /// Imports a list of strings from a text file, one per line.
        /// </summary>
        private void btnTextImport_Click(object sender, EventArgs e)
        {
            if (ofdTxt.ShowDialog() == DialogResult.OK)
            {
                if (string.IsNullOrEmpty(ofdTxt.FileName))
                    return;

                List<string> lines = new List<string>();
                Cursor.Current = Cursors.WaitCursor;
                using (StreamReader f = new StreamReader(ofdTxt.FileName))
                {
                    string line;
                    while ((line = f.ReadLine()) != null)
                    {
                        // Blank lines are skipped and lines are trimmed. A file with no usable
                        // lines adds nothing.
                        if (!string.IsNullOrEmpty(line.Trim()))
                            lines.Add(line.Trim());
                    }
                }

                if (lines.Count >= 1)
                {
                    AddStringListToGrid(lines);
                }
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Imports a list of items from Active Directory.
        /// </summary>
        private void btnADImport_Click(object sender, EventArgs e)
        {
            var ou = new ActiveDirectory.OUSelector(true);
            string path = "";
            bool includeSubContainers = false;
            if (ou.ShowDialog() == DialogResult.OK)
            {
                path = ou.SelectedPath;
                includeSubContainers = ou.IncludeSubItems;
            }

            // A cancelled selector leaves path empty, so nothing is imported.
            if (string.IsNullOrEmpty(path))
                return;

            // The directory lookup runs off the UI thread. AddStringListToGrid and the import
            // event handlers marshal back through InvokeIfRequired.
            new Task(() =>
                {
                    OnImportBeginning();
                    try
                    {
                        var lst =
                            ActiveDirectory.ADProvider.GetObjectsFromPath(path,
                                includeSubContainers ? SearchScope.Subtree : SearchScope.OneLevel,
                                default(CancellationToken), null, ActiveDirectory.ADObjectCategory.Computer);

                        var lines = new List<string>();

                        foreach (var item in lst)
                        {
                            lines.Add(item.Name);
                        }

                        AddStringListToGrid(lines);
                    }
                    catch (Exception ex)
                    {
                        this.InvokeIfRequired(x => MessageBox.Show("An error occurred while attempting to import from the directory. The error was: " + ex.Message));
                    }

                    OnImportComplete();

                }).Start();
            // This runs as soon as the task is started. The ImportComplete handler clears the
            // cursor when the work ends.
            UseWaitCursor = false;
        }
        #region List Management
        private void btnRandomize_Click(object sender, EventArgs e)
        {
            RandomizeGrid();
        }

        /// <summary>
        /// Randomizes the list according to MixList
        /// </summary>
        private void RandomizeGrid()
        {
            if (grdTargetSystems.Rows.Count < 1)
                return;

            var strings = GetRowsToStringList();
            var list = MixList(strings);
            // The grid is cleared before re-adding so the top insertion in AddStringListToGrid
            // yields the new order as given.
            grdTargetSystems.Rows.Clear();
            AddStringListToGrid(list);
        }

        /// <summary>
        /// Returns a randomized list.
        /// </summary>
        private List<T> MixList<T>(List<T> inputList)
        {
            // This consumes inputList: every item is moved out, leaving the caller's list empty.
            // RandomizeGrid passes a fresh copy, so the grid is unaffected.
            var randomList = new List<T>();
            var r = new Random();
            var randomIndex = 0;
            while (inputList.Count > 0)
            {
                randomIndex = r.Next(0, inputList.Count); //Choose a random object in the list
                randomList.Add(inputList[randomIndex]); //add it to the new, random list
                inputList.RemoveAt(randomIndex); //remove to avoid duplicates
            }

            return randomList; //return the new random list
        }

        private void btnSortAsc_Click(object sender, EventArgs e)
        {
            var strings = GetRowsToStringList();

            // The default string comparer is used here and in the descending sort below.
            strings.Sort();

            grdTargetSystems.Rows.Clear();
            AddStringListToGrid(strings);
        }

        private void btnSortDesc_Click(object sender, EventArgs e)
        {
            var strings = GetRowsToStringList();

            var sorted = from row in strings
                         orderby row descending
                         select row;

            grdTargetSystems.Rows.Clear();
            AddStringListToGrid(sorted.ToList());
        }
        /// <summary>
        /// Returns the contents of the grid as List(Of String)
        /// </summary>
        private List<string> GetRowsToStringList()
        {
            List<string> lst = new List<string>();
            if (grdTargetSystems.Rows.Count < 1)
                return lst;

            foreach (DataGridViewRow row in grdTargetSystems.Rows)
            {
                if (!row.IsNewRow && row.Cells[0].Value != null)
                {
                    // Values are copied untrimmed here. AddStringListToGrid trims them and drops
                    // blanks when they are re-added.
                    lst.Add(row.Cells[0].Value.ToString());
                }
            }

            return lst;
        }
        #endregion

        #region Validation
        /// <summary>
        /// Returns a value indicating whether the UserControl is valid and complete.
        /// </summary>
        public string IsValid()
        {
            // A grid holding only the new-row placeholder counts as empty.
            if ((grdTargetSystems.RowCount == 1 && grdTargetSystems.Rows[0].IsNewRow) || grdTargetSystems.RowCount < 1)
                return "At least one Computer Name or IP address must be added to the list before continuing.";

            // Success is the literal string "true". Any other value is a message to show the user.
            return "true";
        }

        #endregion

        #region Event Functions
        /// <summary>
        /// Raises the ImportBeginning event.
        /// </summary>
        public void OnImportBeginning()
        {
            var handler = ImportBeginning;
            // The constructor always subscribes a handler, so this check passes for every
            // instance.
            if (handler != null) handler(this, new EventArgs());
        }

        /// <summary>
        /// Raises the ImportComplete event.
        /// </summary>
        public void OnImportComplete()
        {
            var handler = ImportComplete;
            if (handler != null) handler(this, new EventArgs());
        }
        #endregion
    }
}
