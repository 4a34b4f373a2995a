/*
 * Opens the library's dialogs as the controls open them and checks what they show or return, using
 * the same directory and helpers as the control tests. The properties dialog, the OU selector and
 * the example form are constructed directly. New Connection and the column chooser are reached
 * through the tree's menu and the window's button, then filled in on their own thread through
 * Invoke. Tests that change process-wide state, such as ADProvider's credentials or the saved
 * column settings, reset it in finally so later tests start from the defaults.
 */
using System;
using System.Configuration;
using System.Linq;
using System.Windows.Forms;
using ActiveDirectory;
using ADBrowserExample;
using Xunit;
using static ActiveDirectoryTests.ControlTests;
using static ActiveDirectoryTests.Ui;

namespace ActiveDirectoryTests
{
    /// <summary>
    /// The library's dialogs, opened as the controls open them, and its example.
    /// </summary>
    public class DialogTests
    {
        /// <summary>
        /// Full LDAP path of the user Ann in Branch, opened in the properties dialog.
        /// </summary>
        private const string Ann = "LDAP://test.local/CN=Ann,OU=Branch,DC=test,DC=local";

        [Fact]
        public void PropertiesShowAUsersAttributesGroupsAndDisabledState()
        {
            frmProperties ann = Shown(() => new frmProperties(Ann));
            // Rows are matched on SubItems[1], the attribute's name; the row text is its display
            // name and SubItems[2] its value, here the raw number 512.
            ListViewItem account = Get(() => Field<ListView>(ann, "lvProperties").Items.Cast<ListViewItem>().Single(i => i.SubItems[1].Text == "userAccountControl"));
            Assert.Equal("User-Account-Control", account.Text);
            Assert.Equal("512", account.SubItems[2].Text);
            // The expected creation time is formatted with DateTime.ToString under the current
            // culture, the same way the dialog is expected to format it.
            Assert.Equal(new DateTime(2023, 4, 12, 8, 15, 0).ToString(), Get(() => Field<ListView>(ann, "lvProperties").Items.Cast<ListViewItem>().Single(i => i.SubItems[1].Text == "whenCreated").SubItems[2].Text));
            Assert.Equal(new object[] { "Staff" }, Get(() => Field<ListBox>(ann, "lstGroups").Items.Cast<object>().ToArray()));
            // Ann's disabled label is hidden, while Ben's is shown below.
            Assert.False(Get(() => Field<Label>(ann, "lblDisabled").Visible));

            frmProperties ben = Shown(() => new frmProperties("LDAP://test.local/CN=Ben,OU=Branch,DC=test,DC=local"));
            Assert.True(Get(() => Field<Label>(ben, "lblDisabled").Visible));
            // The title is the object's CN part followed by " Properties".
            Assert.Equal("CN=Ben Properties", Get(() => ben.Text));
        }

        [Fact]
        public void NewConnectionRefusesAWrongPasswordAndReRootsTheTreeWithTheUsersCredentials()
        {
            ADTreeControl tree = LoadedTree();
            // The old root is kept so the wait below can tell a rebuilt root from it.
            TreeNode oldRoot = Get(() => Tree(tree).Nodes[0]);
            try
            {
                // The root's menu reports the click, as when the user picks New Connection.
                Post(() => typeof(ToolStrip).GetMethod("OnItemClicked", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                    .Invoke(Field<ContextMenuStrip>(tree, "contextMenuStrip1"), new object[] { new ToolStripItemClickedEventArgs(Field<ToolStripMenuItem>(tree, "newConnectionToolStripMenuItem")) }));
                // Waits for the New Connection dialog that the posted menu click opens.
                frmNewConnection dialog = Dialog<frmNewConnection>();
                dialog.Invoke(new Action(() =>
                {
                    Field<TextBox>(dialog, "txtDomain").Text = "test.local";
                    Field<TextBox>(dialog, "txtUserName").Text = "ann";
                    Field<TextBox>(dialog, "txtPassword").Text = "wrong";
                    Field<Button>(dialog, "btnOK").PerformClick();
                }));
                // After a wrong password the dialog stays open and shows the error, so the user
                // can try again.
                Assert.True((bool)dialog.Invoke(new Func<bool>(() => dialog.Visible)));
                Assert.Contains("password is incorrect", (string)dialog.Invoke(new Func<string>(() => Field<Label>(dialog, "lblError").Text)));

                dialog.Invoke(new Action(() =>
                {
                    Field<TextBox>(dialog, "txtPassword").Text = "pw1";
                    Field<Button>(dialog, "btnOK").PerformClick();
                }));
                // A root node that is a different object from the old one shows the tree was
                // rebuilt.
                WaitFor(() => Tree(tree).Nodes.Count == 1 && Tree(tree).Nodes[0] != oldRoot);
                // The user name is stored on ADProvider's static members and the password on the
                // tree as well; the finally block clears the static ones so later tests connect
                // without them.
                Assert.Equal("ann", ADProvider.UserName);
                Assert.Equal("pw1", tree.Password);
                Assert.Equal(2, Get(() => Tree(tree).Nodes[0].Nodes.Count));
            }
            finally
            {
                ADProvider.UserName = null;
                ADProvider.Password = null;
            }
        }

        [Fact]
        public void ChooseColumnsAddsAColumnThatTheWindowKeeps()
        {
            // The library's Settings.Default is reached through reflection on its assembly, so the
            // finally block can reset both column settings and save them.
            ApplicationSettingsBase settings = (ApplicationSettingsBase)typeof(ADTreeControl).Assembly
                .GetType("ActiveDirectory.Properties.Settings").GetProperty("Default").GetValue(null);
            try
            {
                // Branch is visited before the change, Root during it.
                ADWindowControl window = Showing(Branch);
                // Branch is displayed before the chooser opens and Root is current while it is
                // open, so both a cached container and the shown one must take the new column.
                Run(() => window.BeginDisplayContent(Root));
                WaitFor(() => Field<ListView>(window, "lvADItems").Items.Count == 2);
                Post(() => Field<ToolStripButton>(window, "btnChooseColumns").PerformClick());
                frmColumnChooser chooser = Dialog<frmColumnChooser>();
                chooser.Invoke(new Action(() =>
                {
                    ListBox available = Field<ListBox>(chooser, "lstAvailable");
                    // The available list holds ADWindowColumn objects; the one for mail is
                    // selected, added and confirmed.
                    available.SelectedItem = available.Items.Cast<ADWindowControl.ADWindowColumn>().Single(c => c.PropertyName == "mail");
                    Field<Button>(chooser, "btnAdd").PerformClick();
                    Field<Button>(chooser, "btnOK").PerformClick();
                }));
                // Root's listing is redrawn with a mail column and still holds its two items.
                WaitFor(() => Field<ListView>(window, "lvADItems").Columns.ContainsKey("mail") && Field<ListView>(window, "lvADItems").Items.Count == 2);
                Run(() => window.BeginDisplayContent(Branch));
                WaitFor(() => Field<ListView>(window, "lvADItems").Items.Count == 7);
                // SubItems[3] follows Name, Type and Description; Branch, listed before the
                // change, now shows Ann's mail too.
                Assert.Equal("ann@test.local", ItemsOf(window)["Ann"].SubItems[3].Text);

                // A new window, as after a restart, reads the columns from the settings.
                ADWindowControl restarted = Showing(Branch);
                // A window created afterwards shows the same column, so the choice was saved in
                // the settings.
                Assert.Equal("ann@test.local", ItemsOf(restarted)["Ann"].SubItems[3].Text);
            }
            finally
            {
                // Blank values are written back and saved, leaving no chosen columns for later
                // tests.
                settings["WindowColumns"] = "";
                settings["AvailableColumns"] = "";
                settings.Save();
            }
        }

        [Fact]
        public void OUSelectorReturnsTheSelectedContainerAndTheCheckBox()
        {
            // The true argument shows up below as IncludeSubItems starting true.
            OUSelector selector = Shown(() => new OUSelector(true));
            ADTreeControl tree = Field<ADTreeControl>(selector, "adTreeControl1");
            // The selector's tree loads on its own; the wait is for the root with both of its
            // children.
            WaitFor(() => Tree(tree).Nodes.Count == 1 && Tree(tree).Nodes[0].Nodes.Count == 2);
            TreeNode branch = Get(() => Node(Tree(tree).Nodes[0], "Branch"));
            Run(() => Tree(tree).SelectedNode = branch);
            WaitFor(() => branch.IsExpanded);

            Assert.Equal(Branch, Get(() => selector.SelectedPath));
            // Under Branch only Sub appears, the single container, where the main tree lists all
            // seven objects.
            Assert.Equal(new[] { "Sub" }, Get(() => branch.Nodes.Cast<TreeNode>().Select(n => n.Text).ToArray()));
            Assert.True(Get(() => Field<Button>(selector, "btnOK").Enabled));
            Assert.True(Get(() => selector.IncludeSubItems));
            Run(() => Field<CheckBox>(selector, "chkIncludeSubItems").Checked = false);
            // Unchecking the box changes IncludeSubItems at once; it is read straight after Run,
            // with no wait.
            Assert.False(Get(() => selector.IncludeSubItems));
        }

        [Fact]
        public void ExampleShowsTheSelectedContainerInItsWindow()
        {
            frmExample example = Shown(() => new frmExample());
            ADTreeControl tree = Field<ADTreeControl>(example, "adTreeControl1");
            WaitFor(() => Tree(tree).Nodes.Count == 1 && Tree(tree).Nodes[0].Nodes.Count == 2);
            // The new root shows in the window, as after New Connection.
            ADWindowControl window = Field<ADWindowControl>(example, "adWindowControl1");
            // Root's two items reach the window with no selection made.
            WaitFor(() => Field<ListView>(window, "lvADItems").Items.Count == 2);
            // Selecting Branch in the tree fills the window with Branch's seven items.
            Run(() => Tree(tree).SelectedNode = Node(Tree(tree).Nodes[0], "Branch"));
            WaitFor(() => Field<ListView>(window, "lvADItems").Items.Count == 7);
            Assert.Equal(7, ItemsOf(window).Count);
        }
    }
}
