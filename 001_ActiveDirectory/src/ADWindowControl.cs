using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.DirectoryServices;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Threading;
using ActiveDirectory.Events;
using ActiveDirectory.Properties;
using Microsoft.VisualBasic;

namespace ActiveDirectory
{
    /// <summary>
    /// ADWindow control has the primary user interface that USERS will use to
    /// view and interact with the Active Directory tree.
    /// </summary>
    public partial class ADWindowControl : UserControl
    {
        /// <summary>
        /// Event fires when a user double-clicks an item in the ADWindow that's a container
        /// </summary>
        public event EventHandler<WindowItemDoubleClickedEventArgs> WindowItemDoubleClicked;
        /// <summary>
        /// Event fires when a user requests to query a container for a 
        /// particular type of object(s)
        /// </summary>
        public event EventHandler<SearchRequestedEventArgs> SearchRequested;

        /// <summary>
        /// Subclass to defined which columns to add to the control view
        /// </summary>
        [Serializable] // needed to persist when saving columns to user-preferences
        public class ADWindowColumn
        {
            /// <summary>
            /// Header text shown in the grid.
            /// </summary>
            public readonly string Name;
            /// <summary>
            /// Directory attribute name. It is also the ListView column key, so it must be unique
            /// among used columns.
            /// </summary>
            public readonly string PropertyName;
            /// <summary>
            /// Mutable so the column chooser can reorder columns. Columns are laid out in ascending
            /// Order.
            /// </summary>
            public int Order = 0;
            public readonly bool IsDefault;

            public ADWindowColumn(string name, string propertyName, bool isDefault = false)
            {
                this.Name = name;
                this.PropertyName = propertyName;
                this.IsDefault = isDefault;
            }

            public override string ToString()
            {
                // For example, Name "Email", PropertyName "mail", IsDefault true gives "Email
                // (mail) (Default)".
                return string.Format("{0} ({1}){2}", this.Name, this.PropertyName,
                    this.IsDefault ? " (Default)" : string.Empty);
            }
        }

        #region "Class Properties"
        /// <summary>
        /// Keep the current AD path
        /// </summary>
        private string CurrentADPath = "";

        /// <summary>
        /// To prevent locking, use this list to continue adding/removing
        /// items while ListView is doing it's thing
        /// </summary>
        private readonly List<ListViewItem> listViewItems = new List<ListViewItem>();

        /// <summary>
        /// Collection to hold recent queries
        /// </summary>
        private readonly List<string> recentSearches = new List<string>();

        /// <summary>
        /// Used to store each container's ListViewItems in case we need to load it again
        /// to prevent re-querying Active Directory each time.
        /// </summary>
        private readonly Dictionary<string, List<ListViewItem>> CachedListViewItems =
            new Dictionary<string, List<ListViewItem>>();

        /// <summary>
        /// Columns available for the display in the window
        /// </summary>
        private List<ADWindowColumn> AvailableColumns = new List<ADWindowColumn>();

        /// <summary>
        /// Columns that will be preset for each new container enumeration
        /// </summary>
        private List<ADWindowColumn> UsedColumns = new List<ADWindowColumn>();

        /// <summary>
        /// Item, sub-item and column the context menu was last opened on
        /// </summary>
        private ListViewItem.ListViewSubItem LastSelectedSubItem;
        private ListViewItem LastSelectedItem;
        private int LastSelectedColumnIndex;

        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public ADWindowControl()
        {
            this.InitializeComponent();

            ((ToolStripButton)this.toolStrip1.Items["btnDetailsView"]).Checked = true;

            // Mono lays out the quick filter's text box at its preferred width, which is 0 for a
            // text box: it keeps at least the designer's width, 150.
            this.txtSearch.TextBox.MinimumSize = new System.Drawing.Size(150, 0);

            // The quick filter reacts to every text change, including the clear done by
            // ClearListViewFilter.
            this.txtSearch.TextChanged += this.txtSearch_TextChanged;
            // Columns must be loaded before the first BeginDisplayContent, which builds headers
            // and item cells from UsedColumns.
            this.SetupAvailableColumns();
        }

        #region "Properties and Events"

        /// <summary>
        /// Global events to cancel actions
        /// </summary>
        private CancellationTokenSource tokenSource = null;
        private CancellationToken token;

        /// <summary>
        /// The container load asked for last
        /// </summary>
        private Task displayTask = Task.CompletedTask;

        /// <summary>
        /// Global events for filtering via textbox
        /// </summary>
        private CancellationTokenSource filterTokenSource = null;
        private CancellationToken filterToken;

        /// <summary>
        /// Default columns to show
        /// </summary>
        /// <returns></returns>
        public static List<ADWindowColumn> GetDefaultColumns()
        {
            // Order is set explicitly here because the grid sorts columns by it (0 = Name, 1 =
            // Type, 2 = Description).
            return new List<ADWindowColumn> { 
                new ADWindowColumn("Name", "name", true) { Order = 0 }, 
                new ADWindowColumn("Type", "objectCategory", true){ Order = 1 }, 
                new ADWindowColumn("Description", "description", true) { Order = 2 }
            };
        }

        /// <summary>
        /// Default available columns
        /// </summary>
        public static List<ADWindowColumn> GetDefaultAvailableColumns()
        {
            // Order is left at 0 for every entry. OrderBy is a stable sort, so equal orders keep
            // this list order.
            return new List<ADWindowColumn> {
                new ADWindowColumn("Name", "name", true), 
                new ADWindowColumn("Type", "objectCategory", true), 
                new ADWindowColumn("Description", "description", true), 

                new ADWindowColumn("Phone Number", "telephoneNumber", true),
                new ADWindowColumn("Company", "company", true),
                new ADWindowColumn("Department", "department", true),
                new ADWindowColumn("Email", "mail", true),
                new ADWindowColumn("Email Nickname", "mailNickname", true),
                new ADWindowColumn("Manager", "manager", true),
                new ADWindowColumn("Zip Code", "postalCode", true),
            };
        }

        /// <summary>
        /// Grab the default, or look for user saved preferences.
        /// </summary>
        private void SetupAvailableColumns()
        {
            #region "Available Columns"

            // An empty setting means no column list has been saved yet, so the built-in defaults
            // are used.
            if (string.IsNullOrEmpty(Settings.Default.AvailableColumns))
            {
                this.AvailableColumns = GetDefaultAvailableColumns();
            }
            else
            {
                try
                {
                    // load the saved columns
                    var cols = Utils.DeserializeFromString<List<ADWindowColumn>>(Settings.Default.AvailableColumns);
                    // A null result leaves the list as it already is rather than replacing it.
                    if (cols != null)
                    {
                        this.AvailableColumns = cols;
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Unable to retrieve saved columns list. Using default columns list: " + ex.Message);
                    this.AvailableColumns = GetDefaultAvailableColumns();
                }
            }

            #endregion

            #region "Window Columns"

            // Window columns load after available columns because the loop below compares against
            // AvailableColumns.
            if (string.IsNullOrEmpty(Settings.Default.WindowColumns))
            {
                this.UsedColumns = GetDefaultColumns();
            }
            else
            {
                try
                {
                    // load the saved columns
                    var cols = Utils.DeserializeFromString<List<ADWindowColumn>>(Settings.Default.WindowColumns);
                    if (cols != null)
                    {
                        this.UsedColumns = cols;

                        //check if any new columns have been added since last use
                        foreach (var col in this.UsedColumns)
                        {
                            // A saved used column is matched to the available list by
                            // PropertyName, ignoring case. If it has no match there, it is
                            // appended so the chooser can still offer every column on show.
                            var found = this.AvailableColumns.Where(x => x.PropertyName.Equals(col.PropertyName, StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault();
                            if (found == null)
                            {
                                // this wasn't in the last saved list to add it.
                                this.AvailableColumns.Add(col);
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Unable to retrieve saved columns list. Using default columns list: " + ex.Message);
                    this.UsedColumns = GetDefaultColumns();
                }
            }
            #endregion
        }

        #endregion

        #region "Search Capabilities"

        /// <summary>
        /// If a search criteria added, search items in the ListView, we're not
        /// going to search the AD.  The user can refresh to reload all items.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void txtSearch_TextChanged(object sender, EventArgs e)
        {
            if (!string.IsNullOrEmpty(this.txtSearch.Text))
            {
                this.BeginFilterListView(this.txtSearch.Text);
            }
            else
            {
                //if no text, just add all items again.
                this.ClearListViewFilter();
            }
        }

        /// <summary>
        /// Clear the filter to reload all items in the ListView of the current container
        /// </summary>
        private void ClearListViewFilter()
        {
            this.InvokeIfRequired(x =>
            {
                // Setting empty text on an already empty box does not raise TextChanged again, so
                // this does not recurse.
                this.txtSearch.Clear();

                // A ListViewItem may belong to only one ListView at a time, and re-adding one
                // already in the list throws. So the list is emptied before AddRange.
                this.lvADItems.Items.Clear();
                // If the current container was never cached, for example because its load was
                // cancelled, fall back to whatever items were gathered.
                var items = this.CachedListViewItems.ContainsKey(this.CurrentADPath) ?
                    this.CachedListViewItems[this.CurrentADPath] :
                    this.listViewItems;

                this.lvADItems.Items.AddRange(items.ToArray());
            });
        }

        /// <summary>
        /// An attempt to make the filtering search as a "Google-ish" feature.  Starts
        /// the filtering in the background with each character typed.
        /// </summary>
        /// <param name="text"></param>
        private void BeginFilterListView(string text)
        {
            #region "Global Events"

            // Each keystroke starts its own background filter with a fresh token, and cancels the
            // one before it.
            if (filterTokenSource != null)
                filterTokenSource.Cancel();
            filterTokenSource = new CancellationTokenSource();
            filterToken = this.filterTokenSource.Token;
            filterToken.ThrowIfCancellationRequested();

            #endregion

            Task.Factory.StartNew(() =>
            {
                this.FilterListView(text);
            }, filterToken);
        }

        /// <summary>
        /// Filter the ListView if a quick filter string is used.
        /// </summary>
        /// <param name="filter"></param>
        private void FilterListView(string filter)
        {
            // Shares the lock with the loaded-items list. The match and the list replacement run
            // inside InvokeIfRequired because lvADItems may only be touched from the thread that
            // created it.
            lock (this.listViewItems)
            {
                // if nothing cached and no items are loaded, 
                // return since the user is trying to filter before items are loaded.
                if (!this.CachedListViewItems.ContainsKey(CurrentADPath) &&
                    this.listViewItems.Count <= 0)
                {
                    return;
                }

                this.InvokeIfRequired(x =>
                {
                    // A filter for text that the box no longer holds (typed over or cleared while
                    // it ran) leaves the list alone.
                    if (filter != this.txtSearch.Text)
                        return;

                    List<ListViewItem> matched = new List<ListViewItem>();
                    if (this.CachedListViewItems.ContainsKey(this.CurrentADPath))
                    {
                        // Only check the text in the sub-items (or columns) because I don't
                        // want to jump through the tag's object properties 
                        // Compare values ignoring case, for better comparison.
                        foreach (var item in this.CachedListViewItems[this.CurrentADPath])
                        {
                            // Every column's text is searched, not only Name. The filter "sales"
                            // matches a row whose Department cell reads "Sales".
                            foreach (ListViewItem.ListViewSubItem subitem in item.SubItems)
                            {
                                // The comparison ignores case.
                                if (subitem.Text.Contains(filter, StringComparison.InvariantCultureIgnoreCase))
                                {
                                    matched.Add(item);
                                    // no need to continue looping till I find a second match.
                                    break;
                                }
                            }
                        }
                    }
                    else
                    {
                        // counting on a cached item, otherwise we would have to requery
                        // and we always be out-of-sync with the filter while it's currently typed in
                        foreach (var item in this.listViewItems)
                        {
                            foreach (ListViewItem.ListViewSubItem subitem in item.SubItems)
                            {
                                if (subitem.Text.Contains(filter, StringComparison.InvariantCultureIgnoreCase))
                                {
                                    matched.Add(item);
                                    // no need to continue looping until a second match.
                                    break;
                                }
                            }
                        }
                    }

                    this.lvADItems.Items.Clear();
                    // Distinct keeps each item at most once; the break above already adds an item
                    // once per pass. The grid is cleared first because items cannot be added while
                    // still in it.
                    this.lvADItems.Items.AddRange(matched.Distinct().ToArray());
                });
            }
        }

        #endregion 

        #region "Toolbar Functions - List/Detail Views & Cancel"

        /// <summary>
        /// Handle the item clicked buttons
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void toolStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            switch (e.ClickedItem.Name)
            {
                // Both view buttons are CheckOnClick, so the clicked one checks itself. Unchecking
                // the other makes the pair behave like radio buttons.
                case "btnListView":
                    {
                        this.btnDetailsView.Checked = false;
                        ChangeView(View.List);
                        return;
                    }
                case "btnDetailsView":
                    {
                        this.btnListView.Checked = false;
                        ChangeView(View.Details);
                        return;
                    }
                case "btnCancel":
                    {
                        // Cancels the token of the most recent BeginDisplayContent. It is observed
                        // by the query and by the per-item loop in DisplayContent.
                        this.tokenSource.Cancel();
                        return;
                    }
            }
        }

        /// <summary>
        /// Change how the ListView is presenting the items in the container.
        /// </summary>
        /// <param name="view"></param>
        private void ChangeView(View view)
        {
            this.lvADItems.View = view;

            if (view == View.Details)
            {
                // Column widths follow the header text.
                this.lvADItems.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize);
            }
        }

        #endregion

        #region "Event Triggers"
        /// <summary>
        /// Bubble up the event of a double-click
        /// </summary>
        /// <param name="adObject"></param>
        private void OnWindowItemDoubleClick(ADObject adObject)
        {
            var evt = this.WindowItemDoubleClicked;
            if (evt != null)
            {
                this.WindowItemDoubleClicked(this, new WindowItemDoubleClickedEventArgs(adObject));
            }
        }

        /// <summary>
        /// Bubble up the event of a query request
        /// </summary>
        /// <param name="objectCategory">What do you want to see?</param>
        private void OnSearchRequested(ADObjectCategory objectCategory)
        {
            var evt = this.SearchRequested;
            if (evt != null)
            {
                // LastSelectedItem is set by the right-click handler before the menu opens, and
                // its Tag holds the ADObject. The current provider credentials travel with the
                // request.
                this.SearchRequested(this, new SearchRequestedEventArgs(this.LastSelectedItem.Text,
                    ((ADObject)this.LastSelectedItem.Tag).Path, ADProvider.UserName, ADProvider.Password, objectCategory));
            }
        }
        #endregion

        #region "Window Buildup/Enumeration of AD Object Container"

        /// <summary>
        /// Show items from container - non blocking load
        /// </summary>
        /// <param name="adPath"></param>
        public void BeginDisplayContent(string adPath)
        {
            // Results are marshalled back to this control, so it needs a window handle before
            // background work starts.
            if (this.lvADItems.Handle == null || this.lvADItems.Handle == IntPtr.Zero)
            {
                throw new Exception("Handle not created");
            }

            // Set before the task starts so that refresh and the quick filter refer to the new
            // container at once.
            this.CurrentADPath = adPath;

            this.tokenSource = new CancellationTokenSource();
            token = this.tokenSource.Token;

            token.ThrowIfCancellationRequested();

            // Passing the token means the task never runs if cancellation comes before it is
            // scheduled. Loads share listViewItems, so each one starts only when the one asked for
            // before it has ended, and the container asked for last is the one shown.
            this.displayTask = this.displayTask.ContinueWith(t =>
            {
                this.DisplayContent(adPath);
            }, token, TaskContinuationOptions.LazyCancellation, TaskScheduler.Default);
        }

        /// <summary>
        /// Buildup the container for display
        /// </summary>
        /// <param name="adPath"></param>
        private void DisplayContent(string adPath)
        {
            // remove waiting label o populated text boxes over the listview are not covered.
            this.lvADItems.InvokeIfRequired(x =>
            {
                this.lblNoItems.Visible = false;
            });

            // The wait cursor is turned off in the finally block, whatever the outcome.
            this.lvADItems.InvokeIfRequired(x =>
            {
                this.lvADItems.UseWaitCursor = true;
            });

            // clear items out BEFORE showing it
            this.lvADItems.InvokeIfRequired(x =>
            {
                // Items must be out of the grid before the reload, because an item still in the
                // list cannot be added to it again.
                if (this.lvADItems.Items.Count > 0)
                {
                    this.lvADItems.Items.Clear();
                }
            });

            if (this.lvADItems.InvokeRequired)
            {
                // do not lock the GUI thread with such a long running task
                this.lvADItems.BeginInvoke(new Action(() =>
                {
                    this.lvADItems.Items.Clear();
                }));
            }
            else
            {
                this.lvADItems.Items.Clear();
            }

            this.InvokeIfRequired(x =>
            {
                // The Cancel button and its separator are shown only while a load is running and
                // are hidden again in the finally block.
                this.lblItemCount.Text = "Loading...";
                (this.toolStrip1.Items["btnCancel"]).Visible = true;
                (this.toolStrip1.Items["seperatorCancel"]).Visible = true;
            });

            try
            {
                #region "Try, Catch, Finally"

                this.listViewItems.Clear();

                // Cached items keep the columns they were built with, so the headers are not
                // rebuilt here. A column change drops the cache entry through
                // RefreshDisplayedContent so the query branch runs instead.
                if (this.CachedListViewItems.ContainsKey(adPath))
                {
                    // containers with lots of objects take some time to load,
                    // so cache the loaded items to limit having to load it again.
                    this.lvADItems.InvokeIfRequired(x =>
                    {
                        this.lvADItems.Items.AddRange(this.CachedListViewItems[adPath].ToArray());
                    });
                }
                else
                {
                    // Clearing columns must be done in main thread.
                    this.InvokeIfRequired(i =>
                    {
                        // remove current columns
                        this.lvADItems.Columns.Clear();
                        // add the columns
                        var cols = this.UsedColumns.OrderBy(x => x.Order).ToList();
                        // Columns are keyed by PropertyName, so a property listed twice yields one
                        // column.
                        foreach (var col in cols)
                        {
                            if (!this.lvADItems.Columns.ContainsKey(col.PropertyName))
                            {
                                this.lvADItems.Columns.Add(col.PropertyName, col.Name);
                            }
                        }
                    });

                    // OneLevel returns only the direct children of adPath. The attributes are
                    // requested in the same Order the columns use.
                    var items = ADProvider.GetObjectsFromPath(adPath, SearchScope.OneLevel, this.token,
                        this.UsedColumns.OrderBy(x=>x.Order).Select(x=>x.PropertyName).ToArray(), ADObjectCategory.Other);

                    foreach (var item in items)
                    {
                        // Checked per item so Cancel stops a long enumeration partway through. The
                        // exception skips the caching below, so a cancelled container is queried
                        // again next time.
                        token.ThrowIfCancellationRequested();

                        this.listViewItems.Add(this.ADObjectToListViewItem(item));
                    }

                    // A copy is cached because listViewItems is cleared and refilled on the next
                    // load. Dictionary.Add requires adPath not to be cached yet, which the branch
                    // above ensures for this call.
                    this.CachedListViewItems.Add(adPath, this.listViewItems.ToList());

                    this.InvokeIfRequired(x =>
                    {
                        try
                        {
                            lock(this.lvADItems)
                            {
                                this.lvADItems.Items.AddRange(this.listViewItems.ToArray());
                            }
                        }
                        catch (Exception)
                        {
                            // do nothing
                        }
                    });
                }
                #endregion
            }
            catch (OperationCanceledException x)
            {
                // A cancelled load only reports. Whatever was gathered stays in listViewItems for
                // the quick filter.
                this.InvokeIfRequired(evt =>
                {
                    this.lblItemCount.Text = "Loading items cancelled";
                    MessageBox.Show("Operation was cancelled");
                });
            }
            catch(Exception e)
            {
                this.InvokeIfRequired(evt =>
                {
                    MessageBox.Show("An error occurred: " + e.Message);
                });
            }
            finally
            {
                // make sure the wait cursor is gone
                this.InvokeIfRequired(x =>
                {
                    this.lvADItems.UseWaitCursor = false;
                });

                this.InvokeIfRequired(x =>
                {
                    this.lvADItems.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize);
                });

                this.InvokeIfRequired(x =>
                {
                    // The "no items" label shows only when the grid ends up empty.
                    this.lblNoItems.Visible = this.lvADItems.Items.Count == 0;
                });

                this.InvokeIfRequired(x =>
                {
                    // The count comes from the grid itself, so it covers cached and freshly
                    // queried loads alike. For example, 1234 gives "1,234 items found".
                    this.lblItemCount.Text = string.Format("{0:n0} items found", this.lvADItems.Items.Count);
                });

                this.InvokeIfRequired(x =>
                {
                    (this.toolStrip1.Items["btnCancel"]).Visible = false;
                    (this.toolStrip1.Items["seperatorCancel"]).Visible = false;
                });
            }
        }

        /// <summary>
        /// Get the item for each object in the container
        /// </summary>
        /// <param name="adObject"></param>
        /// <returns></returns>
        private ListViewItem ADObjectToListViewItem(ADObject adObject)
        {
            ListViewItem lvitem = null;
            Collection<string> values = new Collection<string>();

            // Builds one cell value per used column in column order. The first value becomes the
            // item Text and the rest become sub-items, so SubItems[i] lines up with column i.
            string name = adObject.Name;
            string type = Utils.SplitWords(adObject.ObjectType.ToString());
            // Group categories show the kind of group instead of the category name.
            if (adObject.ObjectType == ADObjectCategory.Group || 
                adObject.ObjectType == ADObjectCategory.LocalGroup || 
                adObject.ObjectType == ADObjectCategory.GlobalGroup)
            {
                type = Utils.SplitWords(adObject.TypeOfGroup.ToString());
            }
            string typeSplitted = Utils.SplitWords(type);
            string description = adObject.Description;

            foreach (var col in this.UsedColumns.OrderBy(x => x.Order))
            {
                if(col.PropertyName.Equals("Name", StringComparison.InvariantCultureIgnoreCase)|
                    col.PropertyName.Equals("Description", StringComparison.InvariantCultureIgnoreCase)|
                    col.PropertyName.Equals("objectCategory", StringComparison.InvariantCultureIgnoreCase))
                {
                    // Name, Description and objectCategory come from ADObject fields rather than
                    // the Properties dictionary. The switch uses the lower-case form of each name.
                    switch (col.PropertyName.ToLower())
                    {
                        case "name":
                            {
                                values.Add(name);
                                continue;
                            }
                        case "description":
                            {
                                values.Add(description);
                                continue;
                            }
                        case "objectcategory":
                            {
                                values.Add(typeSplitted);
                                continue;
                            }
                    }
                }
                else
                {
                    // assuming it's in the properties, since I'm offering them as options
                    try
                    {
                        // When the object lacks the attribute, no cell value is added for it.
                        if (adObject.Properties.ContainsKey(col.PropertyName))
                        {
                            values.Add(adObject.Properties[col.PropertyName]);
                        }
                    }
                    catch { }
                }
            }

            // Tag holds the ADObject. Double-click, the context menu and the search event all cast
            // it back.
            lvitem = new ListViewItem(values.ToArray(), this.GetImageIndexForObjectCategory(adObject.ObjectType)) { Tag = adObject };
            return lvitem;
        }

        /// <summary>
        /// Get name of the image to use for the display of the ListViewItem
        /// </summary>
        /// <param name="category"></param>
        /// <param name="isWait"></param>
        /// <returns></returns>
        private int GetImageIndexForObjectCategory(ADObjectCategory category, bool isWait = false)
        {
            // Each value is an index into imageList1 and must match the SetKeyName order in the
            // designer; the trailing comments give the key at that index. Reordering the image
            // list changes which icon shows.
            int img = 6;
            // isWait picks the "Wait" variants, indexes 21 to 38. Any category not listed falls
            // back to the folder image, 6 or 26.
            if (!isWait)
            {
                switch (category)
                {
                    case ADObjectCategory.OrganizationalUnit:
                        img = 0; // "ADFolder16.png";
                        break;
                    case ADObjectCategory.Computer:
                        img = 3; // "Computer16.png";
                        break;
                    case ADObjectCategory.Person:
                        img = 19; // "User16.png";
                        break;
                    case ADObjectCategory.Group:
                        {
                            img = 8; // "Group16.png";
                            break;
                        }
                    case ADObjectCategory.GlobalGroup:
                        {
                            img = 8; // "Group16.png";
                            break;
                        }
                    case ADObjectCategory.TrustedDomain:
                        img = 16; // "Site16.png";
                        break;
                    case ADObjectCategory.Domain:
                        img = 16; // "Site16.png";
                        break;
                    case ADObjectCategory.Container:
                        img = 6; // "Folder16.png";
                        break;
                    case ADObjectCategory.Server:
                        img = 13; // "Server16.png";
                        break;
                    case ADObjectCategory.DomainController:
                        img = 14; // "ServerDC16.png";
                        break;
                    case ADObjectCategory.Other:
                        img = 6; // "Folder16.png";
                        break;
                    case ADObjectCategory.PrintQueue:
                        img = 11; // "Printer16.png";
                        break;
                    case ADObjectCategory.LocalGroup:
                        {
                            img = 8; // "Group16.png";
                            break;
                        }
                    case ADObjectCategory.PersonDisabled:
                        img = 20; // "UserDisabled16.png";
                        break;
                    case ADObjectCategory.ComputerDisabled:
                        img = 4; // "ComputerDisabled16.png";
                        break;
                    case ADObjectCategory.ServerDisabled:
                        img = 15; // "ServerDisabled16.png";
                        break;
                    case ADObjectCategory.DomainControllerDisabled:
                        img = 15; // "ServerDisabled16.png";
                        break;
                    case ADObjectCategory.Site:
                        img = 16; // "Site16.png";
                        break;
                    case ADObjectCategory.Sites:
                        img = 17; // "Sites16.png";
                        break;
                    case ADObjectCategory.Subnet:
                        img = 18; // "Subnet16.png";
                        break;
                    case ADObjectCategory.Policy:
                        img = 10; // "Policy16.png";
                        break;
                    case ADObjectCategory.RPC:
                        img = 12; // "RPC16.png";
                        break;
                    case ADObjectCategory.NTDS:
                        img = 9; // "NTDS16.png";
                        break;
                    case ADObjectCategory.Folder:
                        img = 6; // "Folder16.png";
                        break;
                    case ADObjectCategory.FolderReplication:
                        img = 6; // "Folder16.png";
                        break;
                    case ADObjectCategory.Query:
                        img = 1; // "ADQuery16.png";
                        break;
                    default:
                        img = 6; // "Folder16.png";
                        break;
                }
            }
            else
            {
                switch (category)
                {
                    case ADObjectCategory.OrganizationalUnit:
                        img = 21; // "ADFolderWait16.png";
                        break;
                    case ADObjectCategory.Computer:
                        img = 23; // "ComputerWait16.png";
                        break;
                    case ADObjectCategory.Person:
                        img = 37; // "UserWait16.png";
                        break;
                    case ADObjectCategory.Group:
                        {
                            img = 27; // "GroupWait16.png";
                            break;
                        }
                    case ADObjectCategory.GlobalGroup:
                        {
                            img = 27; // "GroupWait16.png";
                            break;
                        }
                    case ADObjectCategory.TrustedDomain:
                        img = 24; // "DomainWait16.png";
                        break;
                    case ADObjectCategory.Domain:
                        img = 24; // "DomainWait16.png";
                        break;
                    case ADObjectCategory.Container:
                        img = 26; // "FolderWait16.png";
                        break;
                    case ADObjectCategory.Server:
                        img = 33; // "ServerWait16.png";
                        break;
                    case ADObjectCategory.DomainController:
                        img = 32; // "ServerDCWait16.png";
                        break;
                    case ADObjectCategory.Other:
                        img = 26; // "FolderWait16.png";
                        break;
                    case ADObjectCategory.PrintQueue:
                        img = 30; // "PrinterWait16.png";
                        break;
                    case ADObjectCategory.LocalGroup:
                        {
                            img = 27; // "GroupWait16.png";
                            break;
                        }
                    case ADObjectCategory.PersonDisabled:
                        img = 37; // "UserWait16.png";
                        break;
                    case ADObjectCategory.ComputerDisabled:
                        img = 23; // "ComputerWait16.png";
                        break;
                    case ADObjectCategory.ServerDisabled:
                        img = 33; // "ServerWait16.png";
                        break;
                    case ADObjectCategory.DomainControllerDisabled:
                        img = 32; // "ServerDCWait16.png";
                        break;
                    case ADObjectCategory.Site:
                        img = 35; // "SiteWait16.png";
                        break;
                    case ADObjectCategory.Sites:
                        img = 34; // "SitesWait16.png";
                        break;
                    case ADObjectCategory.Subnet:
                        img = 36; // "SubnetWait16.png";
                        break;
                    case ADObjectCategory.Policy:
                        img = 29; // "PolicyWait16.png";
                        break;
                    case ADObjectCategory.RPC:
                        img = 31; // "RPCWait16.png";
                        break;
                    case ADObjectCategory.NTDS:
                        img = 28; // "NTDSWait16.png";
                        break;
                    case ADObjectCategory.Folder:
                        img = 26; // "FolderWait16.png";
                        break;
                    case ADObjectCategory.FolderReplication:
                        img = 25; // "FolderReplicationWait16.png";
                        break;
                    case ADObjectCategory.Query:
                        img = 38; // "ADQueryWait16.png";
                        break;
                    default:
                        img = 26; // "FolderWait16.png";
                        break;
                }
            }

            return img;
        }
        #endregion

        #region "Context Menu Functions"

        /// <summary>
        /// Show the properties dialog of the selected item
        /// </summary>
        /// <param name="aDObject"></param>
        private void ShowProperties(ADObject aDObject)
        {
            frmProperties frm = new frmProperties(aDObject.Path);
            frm.Show();
        }

        /// <summary>
        /// Handle when a user double-clicks on an item
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lvADItems_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // Only a hit on an item acts, so a double-click on empty space does nothing.
            var hitInfo = this.lvADItems.HitTest(e.Location);
            if (hitInfo.Item != null)
            {
                // Containers are handed to the host through WindowItemDoubleClicked so it can
                // navigate. Any other object opens its properties window.
                if (Utils.IsContainer(((ADObject)hitInfo.Item.Tag).ObjectType))
                {
                    this.OnWindowItemDoubleClick((ADObject)hitInfo.Item.Tag);
                }
                else
                {
                    this.ShowProperties((ADObject)hitInfo.Item.Tag);
                }
            }
        }

        /// <summary>
        /// Refresh the ListView items for a container with updated items
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnRefresh_Click(object sender, EventArgs e)
        {
            this.RefreshDisplayedContent();
        }

        /// <summary>
        /// Have to clear the cached items, and re-query AD
        /// </summary>
        private void RefreshDisplayedContent()
        {
            // Need to lock here, incase windows are navigating as it's trying to remove items
            lock (this.CachedListViewItems)
            {
                // Dropping the entry makes BeginDisplayContent take the query branch and rebuild
                // columns and items.
                if (this.CachedListViewItems.ContainsKey(CurrentADPath))
                {
                    this.CachedListViewItems.Remove(this.CurrentADPath);
                }
            }

            // pass the current path to refresh, instead of "path.Text", because we
            // there's an async wait period where the user may change path to somewhere else
            this.BeginDisplayContent(this.CurrentADPath);
        }

        /// <summary>
        /// Handle the Export button
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnExport_Click(object sender, EventArgs e)
        {
            using (SaveFileDialog dialog = new SaveFileDialog { Filter = "CSV files (*.csv)|*.csv|All files (*.*)|*.*", DefaultExt = "csv" })
            {
                if (dialog.ShowDialog() != DialogResult.OK)
                {
                    return;
                }

                // The shown columns in their order: a header row, then a row an item, each cell
                // quoted with its quotes doubled.
                Func<string, string> quoted = text => "\"" + (text ?? "").Replace("\"", "\"\"") + "\"";
                var columns = this.lvADItems.Columns.Cast<ColumnHeader>().OrderBy(c => c.DisplayIndex).ToList();
                StringBuilder sb = new StringBuilder();
                sb.AppendLine(string.Join(",", columns.Select(c => quoted(c.Text))));
                foreach (ListViewItem item in this.lvADItems.Items)
                {
                    sb.AppendLine(string.Join(",", columns.Select(c => quoted(c.Index < item.SubItems.Count ? item.SubItems[c.Index].Text : ""))));
                }
                System.IO.File.WriteAllText(dialog.FileName, sb.ToString());
            }
        }

        /// <summary>
        /// Handle the Print button
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnPrint_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Handle clicking of the context menu
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void menuWindowItems_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            this.MenuItemClicked(e.ClickedItem.Name);
        }

        /// <summary>
        /// Perform the action of the clicked menu item
        /// </summary>
        /// <param name="itemName"></param>
        private void MenuItemClicked(string itemName)
        {
            // Every menu routes here by item Name, so these strings must match the designer names.
            // Items of Show Count start with "count" and items of Search for with "search".
            // Clicking a submenu parent such as "copyToolStripMenuItem1" matches no case and does
            // nothing.
            switch (itemName)
            {
                case "copyToolStripMenuItem":
                    {
                        Clipboard.SetDataObject(this.LastSelectedItem.Text);
                        break;
                    }
                case "copyLDAPPathToolStripMenuItem":
                    {
                        Clipboard.SetDataObject(((ADObject)this.LastSelectedItem.Tag).Path);
                        break;
                    }
                case "thisRowToolStripMenuItem":
                    {
                        var text = "";
                        foreach (ListViewItem.ListViewSubItem item in this.LastSelectedItem.SubItems)
                        {
                            // Cells are tab-separated for pasting into spreadsheets. Trim drops
                            // the trailing tab and any empty cells at the end: "A", "User", ""
                            // gives "A\tUser".
                            text += item.Text + "\t";
                        }
                        Clipboard.SetDataObject(text.Trim());
                        break;
                    }
                case "thisCellToolStripMenuItem":
                    {
                        Clipboard.SetDataObject(this.LastSelectedSubItem.Text);
                        break;
                    }
                case "thisColumnToolStripMenuItem":
                    {
                        StringBuilder sb = new StringBuilder();
                        foreach (ListViewItem item in this.lvADItems.Items)
                        {
                            // column index 0 is a listviewitem, the rest are subitems
                            if (this.LastSelectedColumnIndex == 0)
                            {
                                sb.AppendLine(item.Text);
                            }
                            else
                            {
                                sb.AppendLine(item.SubItems[this.LastSelectedColumnIndex].Text);
                            }
                        }
                        Clipboard.SetDataObject(sb.ToString());
                        break;
                    }
                case "allItemsToolStripMenuItem":
                    {
                        StringBuilder sb = new StringBuilder();
                        foreach (ListViewItem item in this.lvADItems.Items)
                        {
                            var text = "";
                            foreach (ListViewItem.ListViewSubItem subitem in item.SubItems)
                            {
                                text += subitem.Text + "\t";
                            }
                            sb.AppendLine(text.Trim());
                        }
                        Clipboard.SetDataObject(sb.ToString());
                        break;
                    }
                case "propertiesToolStripMenuItem":
                    {
                        this.ShowProperties((ADObject)this.LastSelectedItem.Tag);
                        break;
                    }
                case "countUsersToolStripMenuItem":
                    {
                        // The context menu is closed first because the count arrives later, from a
                        // background task, in a message box.
                        this.menuWindowItems.Close();
                        this.ShowCount(ADObjectCategory.User, this.LastSelectedItem.Text);
                        break;
                    }
                case "countGroupsToolStripMenuItem":
                    {
                        this.menuWindowItems.Close();
                        this.ShowCount(ADObjectCategory.Group, this.LastSelectedItem.Text);
                        break;
                    }
                case "countComputersToolStripMenuItem":
                    {
                        this.menuWindowItems.Close();
                        this.ShowCount(ADObjectCategory.Computer, this.LastSelectedItem.Text);
                        break;
                    }
                case "countServersToolStripMenuItem":
                    {
                        this.menuWindowItems.Close();
                        this.ShowCount(ADObjectCategory.Server, this.LastSelectedItem.Text);
                        break;
                    }
                case "countPrintersToolStripMenuItem":
                    {
                        this.menuWindowItems.Close();
                        this.ShowCount(ADObjectCategory.PrintQueue, this.LastSelectedItem.Text);
                        break;
                    }
                case "searchUsersToolStripMenuItem":
                    {
                        this.OnSearchRequested(ADObjectCategory.User);
                        break;
                    }
                case "searchComputersToolStripMenuItem":
                    {
                        this.OnSearchRequested(ADObjectCategory.Computer);
                        break;
                    }
                case "searchGroupsToolStripMenuItem":
                    {
                        this.OnSearchRequested(ADObjectCategory.Group);
                        break;
                    }
                case "searchOrganizationalUnitsToolStripMenuItem":
                    {
                        this.OnSearchRequested(ADObjectCategory.OrganizationalUnit);
                        break;
                    }
                case "searchPrintersToolStripMenuItem":
                    {
                        this.OnSearchRequested(ADObjectCategory.PrintQueue);
                        break;
                    }
                case "searchSitesToolStripMenuItem":
                    {
                        this.OnSearchRequested(ADObjectCategory.Site);
                        break;
                    }
            }
        }

        /// <summary>
        /// Show the count of items in a container for the selected object category
        /// </summary>
        /// <param name="aDObjectCategory"></param>
        /// <param name="locationName"></param>
        private void ShowCount(ADObjectCategory aDObjectCategory, string locationName)
        {
            var t = Task.Factory.StartNew(() =>
            {
                this.InvokeIfRequired(x =>
                {
                    // The status text stays until the query returns and is cleared before the
                    // result is shown.
                    this.lblPerformingAction.Text = "Counting items in " + locationName + "...";
                });

                // Runs on the background task so a long count does not block the UI.
                int cnt = ADProvider.GetCountOfItemsFromPath(((ADObject)this.LastSelectedItem.Tag).Path, aDObjectCategory);

                this.InvokeIfRequired(x =>
                {
                    this.lblPerformingAction.Text = "";
                });

                this.InvokeIfRequired(x =>
                {
                    // For example, 1234 users in "Sales" gives "1,234 User(s) in Sales".
                    MessageBox.Show(string.Format("{0:n0} {1}(s) in {2}", cnt,
                        aDObjectCategory.ToString(), locationName));
                });
            });
        }

        /// <summary>
        /// Show the context menu
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lvADItems_MouseUp(object sender, MouseEventArgs e)
        {
            // Only a right-click on an item opens the menu and records the item, cell and column
            // it acts on.
            if (e.Button == System.Windows.Forms.MouseButtons.Right)
            {
                var hitInfo = this.lvADItems.HitTest(e.Location);

                if (hitInfo.Item != null)
                {
                    this.LastSelectedItem = hitInfo.Item;
                    // Control.MousePosition is in screen coordinates, so it is converted to the
                    // grid's client coordinates before the cell lookup.
                    this.LastSelectedSubItem = hitInfo.Item.GetSubItemAt(lvADItems.PointToClient(Control.MousePosition).X, lvADItems.PointToClient(Control.MousePosition).Y);
                    int i = 0;
                    // The column index is the position of the clicked cell within the row's
                    // sub-items.
                    foreach (ListViewItem.ListViewSubItem item in hitInfo.Item.SubItems)
                    {
                        if (this.LastSelectedSubItem == item)
                        {
                            this.LastSelectedColumnIndex = i;
                            break;
                        }

                        ++i;
                    }

                    // Selects the clicked row so the highlight matches the row the menu acts on.
                    // MultiSelect is off, so this replaces any other selection.
                    if (!hitInfo.Item.Selected)
                    {
                        hitInfo.Item.Selected = true;
                    }

                    // Count and Search act on a container's contents, so they are offered only for
                    // containers.
                    this.countToolStripMenuItem.Visible = Utils.IsContainer(((ADObject)hitInfo.Item.Tag).ObjectType);
                    this.searchToolStripMenuItem.Visible = Utils.IsContainer(((ADObject)hitInfo.Item.Tag).ObjectType);

                    this.menuWindowItems.Show(Control.MousePosition);
                }
            }
        }
        
        /// <summary>
        /// Handle clicking of the context menu
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void copyToolStripMenuItem1_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            this.MenuItemClicked(e.ClickedItem.Name);
        }

        /// <summary>
        /// Handle clicking of the context menu
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void countToolStripMenuItem_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            this.MenuItemClicked(e.ClickedItem.Name);
        }

        /// <summary>
        /// Handle clicking of the context menu
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void searchToolStripMenuItem_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            this.MenuItemClicked(e.ClickedItem.Name);
        }

        /// <summary>
        /// Decide what to show in the context menu.  The cell/row/column copy options
        /// are only shown in the Details view.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void menuWindowItems_Opening(object sender, CancelEventArgs e)
        {
            // Cell and column lookups rely on sub-item positions, which exist only in Details
            // view, so the whole Copy submenu is hidden otherwise.
            this.copyToolStripMenuItem1.Visible = this.lvADItems.View == View.Details;
        } 

        #endregion

        /// <summary>
        /// Choose a list of columns to show in the listview for the current container we're in
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnChooseColumns_Click(object sender, EventArgs e)
        {
            // Grab the saved settings, but add the ability to reset to default 
            // settings when the form shows.  When user hits OK button, then update
            // settings with what options they had on the form.
            frmColumnChooser frm = new frmColumnChooser(this.AvailableColumns.OrderBy(x=>x.Order).ToList(), this.UsedColumns.OrderBy(x=>x.Order).ToList());
            if(frm.ShowDialog() == DialogResult.OK)
            {
                // Both lists come back from the chooser. Every cached container was built with the
                // old columns, so the whole cache goes and the refresh rebuilds the current one.
                this.UsedColumns = frm.SelectedColumns;
                this.AvailableColumns = frm.AvailableColumns;
                this.CachedListViewItems.Clear();
                this.RefreshDisplayedContent();
            }

            // These lines run after either dialog result, so the stored settings always mirror the
            // current fields. SetupAvailableColumns reads them back on the next start.
            Settings.Default.WindowColumns = Utils.SerializeToString<List<ADWindowColumn>>(this.UsedColumns);
            Settings.Default.AvailableColumns = Utils.SerializeToString<List<ADWindowColumn>>(this.AvailableColumns);
            Settings.Default.Save();


            frm.Close();
        }
    }
}
