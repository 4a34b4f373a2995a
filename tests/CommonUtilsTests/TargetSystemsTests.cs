/*
 * Drives the target-list control and two small controls through their own buttons and grid on the
 * UI thread that Ui provides, checking the entries, the column header, the clipboard, the text and
 * directory imports, sorting, entry caps and validation. Each test hosts a fresh control on a form
 * of its own with Hosted, reaches private designer fields by name with Field, and crosses to the
 * UI thread with Run, Get or Post. A handler that opens a modal dialog is started with Post,
 * because Run would wait for it, and the test thread then finds the dialog with Dialog and closes
 * it. The assembly attribute keeps tests from running at once, as they share one UI thread, the
 * clipboard and the AD_DIRECTORY_FILE variable.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ActiveDirectory;
using CommonUtils;
using Xunit;
using static ActiveDirectoryTests.Ui;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CommonUtilsTests
{
    /// <summary>
    /// The target list as the program hosts it, under Xvfb.
    /// </summary>
    public class TargetSystemsTests
    {
        /// <summary>
        /// Reads the private grid by its field name; the tests use it only inside Run or Get, so
        /// its rows and columns are touched on the UI thread.
        /// </summary>
        private static DataGridView Grid(ucTargetSystems targets)
        {
            return Field<DataGridView>(targets, "grdTargetSystems");
        }

        /// <summary>
        /// A snapshot of Computers taken on the UI thread, so each assertion compares a fixed
        /// array.
        /// </summary>
        private static string[] Entries(ucTargetSystems targets)
        {
            return Get(() => targets.Computers.ToArray());
        }

        /// <summary>
        /// Run waits for the handler to return, so this helper is only for buttons whose handler
        /// opens no modal message; the others go through Post.
        /// </summary>
        private static void Click(ucTargetSystems targets, string button)
        {
            Run(() => Field<Button>(targets, button).PerformClick());
        }

        /// <summary>
        /// Clicks the button, whose handler opens a message, and returns the message's text once
        /// it has closed it.
        /// </summary>
        private static string ClickAndCloseMessage(Action click)
        {
            // Post and not Run: the handler stays inside the modal message until it closes, and
            // Invoke would wait for that.
            Post(click);
            // The message box is matched by its runtime type name; Dialog polls for up to 10
            // seconds.
            Form message = Dialog<Form>(f => f.GetType().Name == "MessageBoxForm");
            // Joins the texts of the box's child controls and appends its private msgbox_text
            // field, read on the UI thread, so a Contains assertion finds the words wherever the
            // box keeps them.
            string text = (string)message.Invoke(new Func<string>(() => string.Join(" ", message.Controls.Cast<Control>().Select(c => c.Text)) + Field<string>(message, "msgbox_text")));
            // Closing the box lets the posted handler finish, so the list can be asserted
            // afterwards.
            message.Invoke(new Action(message.Close));
            return text;
        }

        /// <summary>
        /// Sets the whole list through the Computers setter, without the paste or typing paths and
        /// any messages they raise.
        /// </summary>
        private static ucTargetSystems WithEntries(params string[] entries)
        {
            ucTargetSystems targets = Hosted<ucTargetSystems>();
            Run(() => targets.Computers = entries.ToList());
            return targets;
        }

        [Fact]
        public void TypedEntriesAreCountedInTheHeaderAndClearAllEmptiesTheList()
        {
            ucTargetSystems targets = Hosted<ucTargetSystems>();
            // Rows go straight into the grid; " pc2 " checks that Computers hands entries back
            // trimmed, and the header counts the two rows, not the empty row left for typing.
            Run(() => { Grid(targets).Rows.Add("pc1"); Grid(targets).Rows.Add(" pc2 "); });
            Assert.Equal("Name or IP Address (2)", Get(() => Grid(targets).Columns[0].HeaderText));
            Assert.Equal(new[] { "pc1", "pc2" }, Entries(targets));
            Assert.Equal(2, Get(() => targets.TargetCount));

            // Clear All opens no message here, so Click can wait for it; the header count drops to
            // (0).
            Click(targets, "btnClearAll");
            Assert.Empty(Entries(targets));
            Assert.Equal("Name or IP Address (0)", Get(() => Grid(targets).Columns[0].HeaderText));
        }

        [Fact]
        public void PasteAddsTheClipboardsLinesAtTheTopAndCopyAllCopiesTheList()
        {
            ucTargetSystems targets = WithEntries("old");
            // The clipboard holds an empty line and a padded entry; the expected list has the
            // blank dropped, "new2" trimmed and both pasted lines placed before "old".
            Run(() => Clipboard.SetText("new1\r\n\r\n new2 \r\n"));
            Click(targets, "btnPaste");
            Assert.Equal(new[] { "new1", "new2", "old" }, Entries(targets));

            // Emptying the clipboard first means the text read below can only have come from Copy
            // All.
            Run(() => Clipboard.Clear());
            Click(targets, "btnCopyAll");
            // Splitting on CR and LF with empties removed and each line trimmed makes the check
            // hold for either line ending and a trailing newline.
            Assert.Equal(new[] { "new1", "new2", "old" }, Get(() => Clipboard.GetText()).Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries).Select(l => l.Trim()).ToArray());
        }

        [Fact]
        public void ImportFromTextReadsTheChosenFile()
        {
            // A new Guid gives each run a file name of its own in the temp folder.
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".txt");
            File.WriteAllLines(file, new[] { "alpha", "", "  beta  " });
            ucTargetSystems targets = Hosted<ucTargetSystems>();
            // Post, because the button opens a modal file dialog.
            Post(() => Field<Button>(targets, "btnTextImport").PerformClick());
            // Mono's file dialog: its file name box is the combo box that takes typing.
            Form dialog = Dialog<Form>(f => f.GetType().Name == "DialogForm");
            dialog.Invoke(new Action(() =>
            {
                // The exact-type check passes over subclasses of ComboBox and the style check
                // passes over any box that only offers a list; AcceptButton then confirms the
                // typed path.
                dialog.Controls.OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle != ComboBoxStyle.DropDownList).Text = file;
                ((Button)dialog.AcceptButton).PerformClick();
            }));
            // The entries arrive after the dialog closes, so the test polls; three lines give two
            // entries, as the empty line is dropped and "  beta  " is trimmed.
            WaitFor(() => targets.Computers.Count == 2);
            Assert.Equal(new[] { "alpha", "beta" }, Entries(targets));
        }

        [Fact]
        public void ImportFromTheDirectoryAddsTheComputersOfTheChosenContainer()
        {
            // The same steps run without and then with sub-containers, each on a freshly hosted
            // control, so the counts of one pass do not carry into the next.
            foreach (bool subContainers in new[] { false, true })
            {
                ucTargetSystems targets = Hosted<ucTargetSystems>();
                Post(() => Field<Button>(targets, "btnADImport").PerformClick());
                OUSelector selector = Dialog<OUSelector>();
                // The tree is two private fields deep: the ADTreeControl inside the selector, and
                // the TreeView inside that.
                TreeView tree = Field<TreeView>(Field<ADTreeControl>(selector, "adTreeControl1"), "treeView1");
                // Waits until the root node has loaded its two children from test.ldif before one
                // is chosen.
                WaitFor(() => tree.Nodes.Count == 1 && tree.Nodes[0].Nodes.Count == 2);
                selector.Invoke(new Action(() =>
                {
                    tree.SelectedNode = tree.Nodes[0].Nodes.Cast<TreeNode>().Single(n => n.Text == "Branch");
                    Field<CheckBox>(selector, "chkIncludeSubItems").Checked = subContainers;
                    Field<Button>(selector, "btnOK").PerformClick();
                }));
                // Branch alone yields two computers and three with its sub-containers; the names
                // are sorted because the import order is not asserted.
                WaitFor(() => targets.Computers.Count == (subContainers ? 3 : 2));
                Assert.Equal(subContainers ? new[] { "PC1", "PC2", "SRV1" } : new[] { "PC1", "SRV1" }, Entries(targets).OrderBy(n => n).ToArray());
            }
        }

        [Fact]
        public void ImportFromADirectoryThatCannotBeReachedShowsTheErrorAndEnds()
        {
            ucTargetSystems targets = Hosted<ucTargetSystems>();
            bool completed = false;
            // The handler is attached before the click so the end of the import cannot be missed.
            targets.ImportComplete += (s, e) => completed = true;
            Post(() => Field<Button>(targets, "btnADImport").PerformClick());
            OUSelector selector = Dialog<OUSelector>();
            TreeView tree = Field<TreeView>(Field<ADTreeControl>(selector, "adTreeControl1"), "treeView1");
            WaitFor(() => tree.Nodes.Count == 1 && tree.Nodes[0].Nodes.Count == 2);
            TreeNode branch = Get(() => tree.Nodes[0].Nodes.Cast<TreeNode>().Single(n => n.Text == "Branch"));
            selector.Invoke(new Action(() => tree.SelectedNode = branch));
            // Waits for Branch's one child to load, so the tree's own reading is done before the
            // directory file is made unreachable.
            WaitFor(() => branch.Nodes.Count == 1);
            // The directory cannot be reached once the container is chosen.
            string file = Environment.GetEnvironmentVariable("AD_DIRECTORY_FILE");
            // The variable now names a file that does not exist, so the import's directory read
            // fails.
            Environment.SetEnvironmentVariable("AD_DIRECTORY_FILE", file + ".missing");
            try
            {
                selector.Invoke(new Action(() => Field<Button>(selector, "btnOK").PerformClick()));
                Form message = Dialog<Form>(f => f.GetType().Name == "MessageBoxForm");
                Assert.Contains("import from the directory", (string)message.Invoke(new Func<string>(() => Field<string>(message, "msgbox_text"))));
                message.Invoke(new Action(message.Close));
            }
            finally
            {
                // Restored in finally even when an assertion fails, as every later test in the
                // process reads the same variable.
                Environment.SetEnvironmentVariable("AD_DIRECTORY_FILE", file);
            }
            // Waits for ImportComplete and for the wait cursor to be cleared, then checks that
            // nothing was added.
            WaitFor(() => completed && !targets.UseWaitCursor);
            Assert.Empty(Entries(targets));
        }

        [Fact]
        public void SortOrdersTheListBothWays()
        {
            ucTargetSystems targets = WithEntries("b", "c", "a");
            Click(targets, "btnSortAsc");
            Assert.Equal(new[] { "a", "b", "c" }, Entries(targets));
            Click(targets, "btnSortDesc");
            Assert.Equal(new[] { "c", "b", "a" }, Entries(targets));
            // Randomize leaves an unknown order, so only the sorted entries are compared with the
            // original three.
            Click(targets, "btnRandomize");
            Assert.Equal(new[] { "a", "b", "c" }, Entries(targets).OrderBy(e => e).ToArray());
        }

        [Fact]
        public void TrialCapKeepsFiftyEntriesAndMaxCountItsOwn()
        {
            ucTargetSystems targets = Hosted<ucTargetSystems>();
            // IsTrial set and 60 lines joined by LF; on paste the cap keeps 50 and opens a
            // message.
            Run(() => { targets.IsTrial = true; Clipboard.SetText(string.Join("\n", Enumerable.Range(1, 60).Select(i => "pc" + i))); });
            string message = ClickAndCloseMessage(() => Field<Button>(targets, "btnPaste").PerformClick());
            Assert.Contains("Only 50 systems", message);
            Assert.Equal(50, Entries(targets).Length);

            // Exactly 50 lines, ending in a newline as Copy All leaves them, fit without a word.
            targets = Hosted<ucTargetSystems>();
            // The trailing CRLF leaves an empty last line, which must not count as a 51st entry.
            Run(() => { targets.IsTrial = true; Clipboard.SetText(string.Join("\r\n", Enumerable.Range(1, 50).Select(i => "pc" + i)) + "\r\n"); });
            // Posted so that a message, had one opened, would not block the test; the check below
            // finds none open.
            Post(() => Field<Button>(targets, "btnPaste").PerformClick());
            WaitFor(() => targets.Computers.Count == 50);
            Assert.False(Get(() => Application.OpenForms.Cast<Form>().Any(f => f.GetType().Name == "MessageBoxForm")));

            // A 51st entry typed into the new row, and committed by moving on, is taken away
            // again and the grid goes on working.
            Exception error = null;
            message = ClickAndCloseMessage(() =>
            {
                try
                {
                    DataGridView grid = Grid(targets);
                    // With entries at rows 0 to 49, row 50 is the empty row for typing.
                    grid.CurrentCell = grid.Rows[50].Cells[0];
                    grid.BeginEdit(true);
                    grid.EditingControl.Text = "pc51";
                    // Moving the current cell commits the edit and raises the cap message; an
                    // exception here would be thrown on the UI thread, so it is caught into error
                    // and asserted null.
                    grid.CurrentCell = grid.Rows[0].Cells[0];
                }
                catch (Exception e) { error = e; }
            });
            Assert.Null(error);
            Assert.Contains("Only 50 systems", message);
            WaitFor(() => targets.Computers.Count == 50);
            // The grid must still work after the removal: the empty row is selected and a sort
            // runs.
            Run(() => Grid(targets).CurrentCell = Grid(targets).Rows[50].Cells[0]);
            Click(targets, "btnSortDesc");
            // Sorting compares text, not numbers, so "pc9" comes first: after "pc" its '9' is
            // greater than the '5' of "pc50" or any other digit.
            Assert.Equal("pc9", Entries(targets)[0]);

            // A row typed past the limit is taken away again.
            targets = WithEntries("a", "b", "c");
            // MaxCount works without IsTrial and its value appears in the message, here 3.
            Run(() => targets.MaxCount = 3);
            // Adding a fourth row opens the message, so even Rows.Add goes through
            // ClickAndCloseMessage.
            message = ClickAndCloseMessage(() => Grid(targets).Rows.Add("d"));
            Assert.Contains("Only 3 systems", message);
            Assert.Equal(new[] { "a", "b", "c" }, Entries(targets));
        }

        [Fact]
        public void IsValidRejectsAnEmptyList()
        {
            ucTargetSystems targets = Hosted<ucTargetSystems>();
            // IsValid returns a text: a reason for an empty list and the string "true" once an
            // entry exists.
            Assert.StartsWith("At least one", Get(() => targets.IsValid()));
            Run(() => targets.Computers = new System.Collections.Generic.List<string> { "pc1" });
            Assert.Equal("true", Get(() => targets.IsValid()));
            // Closing the form that holds it disposes it cleanly.
            Run(() => targets.FindForm().Close());
            Assert.True(Get(() => targets.IsDisposed));
        }

        [Fact]
        public void InfoLabelShowsItsTipAndTabControlNoHeaderHidesItsStrip()
        {
            InfoLabel label = Hosted<InfoLabel>();
            Run(() => { label.LabelText = "Timeout:"; label.TipText = "Minutes to wait."; });
            // Single also checks that the label holds exactly one InfoItem.
            InfoItem glyph = Get(() => label.Controls.OfType<InfoItem>().Single());
            Assert.Equal("Minutes to wait.", Get(() => Field<ToolTip>(glyph, "toolTip").GetToolTip(glyph)));
            // Neither the label nor its glyph can take focus.
            Assert.False(Get(() => label.CanSelect || glyph.CanSelect));

            TabControlNoHeader tabs = Hosted<TabControlNoHeader>();
            Run(() => { tabs.TabPages.Add("One"); tabs.TabPages.Add("Two"); tabs.SelectedIndex = 1; tabs.PerformLayout(); });
            // A display rectangle equal to the client rectangle means no room is kept for a tab
            // strip, and the selected page starts at the top.
            Assert.Equal(Get(() => tabs.ClientRectangle), Get(() => tabs.DisplayRectangle));
            Assert.Equal(0, Get(() => tabs.TabPages[1].Top));
        }
    }
}
