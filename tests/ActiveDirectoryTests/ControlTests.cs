/*
 * Exercises the tree and window controls against the directory described by the test's LDIF file,
 * acting on them from the test thread and polling until an expected state appears. The helpers at
 * the top find a control's inner widgets by field name, load the tree for test.local, pick child
 * nodes by text and read the window's list as a dictionary keyed by item text. The tests cover
 * loading and selection, recovery after a failed container load, caching and the quick filter of
 * the window, and CSV export through the file dialog. The assembly attribute turns off parallel
 * runs, because tests swap the process-wide AD_DIRECTORY_FILE variable and share saved settings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using ActiveDirectory;
using ActiveDirectory.Events;
using Xunit;
using static ActiveDirectoryTests.Ui;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ActiveDirectoryTests
{
    /// <summary>
    /// The tree and the window on the test's own directory (test.ldif).
    /// </summary>
    public class ControlTests
    {
        /// <summary>
        /// Returns the TreeView held in the control's treeView1 field, so tests can read nodes and
        /// set the selection directly.
        /// </summary>
        internal static TreeView Tree(ADTreeControl control)
        {
            return Field<TreeView>(control, "treeView1");
        }

        /// <summary>
        /// Hosts a fresh tree and enumerates test.local; callers then take Nodes[0] as the domain
        /// root, whose children are Branch and Users.
        /// </summary>
        internal static ADTreeControl LoadedTree()
        {
            ADTreeControl tree = Hosted<ADTreeControl>();
            Run(() => tree.EnumerateObjectsForDomain("test.local"));
            return tree;
        }

        internal static TreeNode Node(TreeNode parent, string text)
        {
            // Single throws when no child, or more than one, has that text, so a missing or
            // duplicated name fails the test here.
            return parent.Nodes.Cast<TreeNode>().Single(n => n.Text == text);
        }

        internal static Dictionary<string, ListViewItem> ItemsOf(ADWindowControl window)
        {
            // ToDictionary throws if two items share the same text; the read goes through Get, as
            // the other reads of live controls do.
            return Get(() => Field<ListView>(window, "lvADItems").Items.Cast<ListViewItem>().ToDictionary(i => i.Text));
        }

        internal static void WaitForLoad(ADWindowControl window)
        {
            // The count label is the sign that a load has finished: the wait ends once its text
            // ends with "items found".
            WaitFor(() => Field<ToolStripStatusLabel>(window, "lblItemCount").Text.EndsWith("items found"));
        }

        /// <summary>
        /// Hosts a new window, starts loading the path and returns only after the count label
        /// reports the load.
        /// </summary>
        internal static ADWindowControl Showing(string path)
        {
            ADWindowControl window = Hosted<ADWindowControl>();
            Run(() => window.BeginDisplayContent(path));
            WaitForLoad(window);
            return window;
        }

        [Fact]
        public void TreeLoadsTheDomainAndSelectingAContainerLoadsItAndRaisesItsPath()
        {
            ADTreeControl tree = LoadedTree();
            TreeNode root = Get(() => Tree(tree).Nodes[0]);
            // The names are sorted before the comparison, so the order in which the directory
            // returns them does not matter.
            Assert.Equal(new[] { "Branch", "Users" }, Get(() => root.Nodes.Cast<TreeNode>().Select(n => n.Text).OrderBy(t => t).ToArray()));

            List<SelectedPathChangedEventArgs> raised = new List<SelectedPathChangedEventArgs>();
            // The handler is attached only after the tree has loaded, so the Single() below checks
            // that selecting Branch raised exactly one event.
            tree.SelectedPathChanged += (s, e) => raised.Add(e);
            TreeNode branch = Get(() => Node(root, "Branch"));
            Run(() => Tree(tree).SelectedNode = branch);
            // Selecting starts a load that finishes later; the test polls until Branch holds its
            // seven children and is expanded.
            WaitFor(() => branch.Nodes.Count == 7 && branch.IsExpanded);

            Assert.Equal(Branch, raised.Single().Path);
            Assert.Same(branch, raised.Single().Node);
            Assert.Equal(Branch, Get(() => tree.SelectedPath));
            // Each kind gets its own icon: a disabled user 20, a server 13, a computer 3.
            Assert.Equal(20, Get(() => Node(branch, "Ben").ImageIndex));
            Assert.Equal(13, Get(() => Node(branch, "SRV1").ImageIndex));
            Assert.Equal(3, Get(() => Node(branch, "PC1").ImageIndex));
        }

        [Fact]
        public void AContainerThatFailsToLoadShowsTheErrorAndLoadsWhenSelectedAgain()
        {
            ADTreeControl tree = LoadedTree();
            TreeNode root = Get(() => Tree(tree).Nodes[0]);
            TreeNode users = Get(() => Node(root, "Users"));
            // The directory cannot be reached while the container loads.
            string file = Environment.GetEnvironmentVariable("AD_DIRECTORY_FILE");
            // The variable is pointed at a file that does not exist, so the load started by the
            // selection fails; the finally block restores it even if no message box appears.
            Environment.SetEnvironmentVariable("AD_DIRECTORY_FILE", file + ".missing");
            Form message;
            try
            {
                Run(() => Tree(tree).SelectedNode = users);
                // The failure shows as a message box form, and waiting for it inside the try keeps
                // the directory unreachable until then.
                message = Dialog<Form>(f => f.GetType().Name == "MessageBoxForm");
            }
            finally
            {
                Environment.SetEnvironmentVariable("AD_DIRECTORY_FILE", file);
            }
            // The message text is read through Invoke, on the form's own thread.
            Assert.Contains("An error occurred enumerating", (string)message.Invoke(new Func<string>(() => Field<string>(message, "msgbox_text"))));
            message.Invoke(new Action(message.Close));

            // Selecting the root and then Users again makes a real change of selection, so the
            // failed container loads anew with the directory restored; its single child Admin
            // shows the retry worked.
            Run(() => Tree(tree).SelectedNode = root);
            Run(() => Tree(tree).SelectedNode = users);
            WaitFor(() => users.Nodes.Count == 1);
            Assert.Equal("Admin", Get(() => users.Nodes[0].Text));
        }

        [Fact]
        public void WindowListsAContainersObjectsWithTheirKindAndTheQuickFilterNarrowsIt()
        {
            // Two containers asked for in quick succession: the window ends with the second's
            // objects only, and each container's cache holds its own.
            ADWindowControl window = Hosted<ADWindowControl>();
            // Both requests run in one Run call, back to back, so the Root load is still under way
            // when the Branch load begins.
            Run(() => { window.BeginDisplayContent(Root); window.BeginDisplayContent(Branch); });
            // The wait is for Branch's exact count rather than WaitForLoad, so Root's own "items
            // found" text cannot end it early.
            WaitFor(() => Field<ToolStripStatusLabel>(window, "lblItemCount").Text == "7 items found");
            // The cache is keyed by path and holds entries for both containers, although only
            // Branch is displayed.
            Dictionary<string, List<ListViewItem>> cache = Field<Dictionary<string, List<ListViewItem>>>(window, "CachedListViewItems");
            Assert.Equal(new[] { "Branch", "Users" }, Get(() => cache[Root].Select(i => i.Text).OrderBy(t => t).ToArray()));
            Assert.Equal(7, Get(() => cache[Branch].Count));
            Dictionary<string, ListViewItem> items = ItemsOf(window);
            Assert.Equal(7, items.Count);
            // The item text is the Name column and SubItems[1] is the Type column.
            Assert.Equal("Person Disabled", items["Ben"].SubItems[1].Text);
            Assert.Equal(20, items["Ben"].ImageIndex);
            Assert.Equal("Server", items["SRV1"].SubItems[1].Text);
            Assert.Equal(13, items["SRV1"].ImageIndex);
            Assert.Equal("Global Security Group", items["Staff"].SubItems[1].Text);
            Assert.Equal("Organizational Unit", items["Sub"].SubItems[1].Text);

            // Typing "pc" leaves only PC1, which also shows that the filter ignores case.
            Run(() => Field<ToolStripTextBox>(window, "txtSearch").Text = "pc");
            WaitFor(() => Field<ListView>(window, "lvADItems").Items.Count == 1);
            Assert.Equal("PC1", ItemsOf(window).Keys.Single());

            // A filter overtaken by the clear does not empty the list afterwards.
            Run(() => { Field<ToolStripTextBox>(window, "txtSearch").Text = "xyz"; Field<ToolStripTextBox>(window, "txtSearch").Text = ""; });
            // The list returns to all seven items after the clear; the half-second sleep gives a
            // late "xyz" pass time to run, and the second count shows it did not empty the list.
            WaitFor(() => Field<ListView>(window, "lvADItems").Items.Count == 7);
            System.Threading.Thread.Sleep(500);
            Assert.Equal(7, ItemsOf(window).Count);
        }

        [Fact]
        public void ExportWritesTheShownColumnsAsCsv()
        {
            // A unique temporary name keeps runs apart; the file is deleted at the end.
            string file = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".csv");
            ADWindowControl window = Showing(Branch);
            // The click is posted rather than run, because it opens a modal save dialog that the
            // test must then fill in.
            Post(() => Field<ToolStripButton>(window, "btnExport").PerformClick());
            // Mono's file dialog: its file name box is the combo box that takes typing.
            Form dialog = Dialog<Form>(f => f.GetType().Name == "DialogForm");
            dialog.Invoke(new Action(() =>
            {
                // The exact type check skips derived combo boxes, and the style check skips the
                // drop-down list; the accept button then saves.
                dialog.Controls.OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle != ComboBoxStyle.DropDownList).Text = file;
                ((Button)dialog.AcceptButton).PerformClick();
            }));
            WaitFor(() => System.IO.File.Exists(file));
            string[] lines = System.IO.File.ReadAllLines(file);
            // Only the three shown columns are written, each name in quotes.
            Assert.Equal("\"Name\",\"Type\",\"Description\"", lines[0]);
            // Eight lines are the header plus one line for each of Branch's seven items.
            Assert.Equal(8, lines.Length);
            // An empty description is written as a pair of quotes.
            Assert.Contains("\"Staff\",\"Global Security Group\",\"\"", lines);
            System.IO.File.Delete(file);
        }
    }
}
