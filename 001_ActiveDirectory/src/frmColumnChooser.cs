/*
 * Builds a column-picking dialog from two lists: the shown columns fill the right list in their
 * given order, and every remaining available column fills the left one. Buttons move selected
 * items between the lists, shift one shown column up or down, or reset both lists. After the
 * dialog closes, the caller reads SelectedColumns and AvailableColumns.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using static ActiveDirectory.ADWindowControl;

namespace ActiveDirectory
{
    /// <summary>
    /// Moves columns between the available list and the window's list, and orders the window's
    /// columns. A column is known by its PropertyName; the available list keeps every column.
    /// </summary>
    public partial class frmColumnChooser : Form
    {
        public frmColumnChooser(List<ADWindowColumn> availableColumns, List<ADWindowColumn> usedColumns)
        {
            InitializeComponent();
            AvailableColumns = availableColumns;
            foreach (ADWindowColumn column in usedColumns)
                lstSelected.Items.Add(column);
            // Matching ignores case, so a used column whose name differs only in case still keeps
            // the available one out of the left list. A used column missing from availableColumns
            // still appears on the right.
            foreach (ADWindowColumn column in availableColumns.Where(a => !usedColumns.Any(u => u.PropertyName.Equals(a.PropertyName, StringComparison.InvariantCultureIgnoreCase))))
                lstAvailable.Items.Add(column);
        }

        public List<ADWindowColumn> AvailableColumns { get; private set; }

        /// <summary>
        /// The window's columns, their Order set from the list's order.
        /// </summary>
        public List<ADWindowColumn> SelectedColumns
        {
            get
            {
                // Order is set on the column objects themselves, so any other list holding them
                // sees the new numbers; for example, the third row gets Order 2.
                List<ADWindowColumn> columns = lstSelected.Items.Cast<ADWindowColumn>().ToList();
                for (int i = 0; i < columns.Count; i++)
                    columns[i].Order = i;
                return columns;
            }
        }

        private static void MoveItems(ListBox from, ListBox to)
        {
            // The selection is copied first because removing an item changes SelectedItems while
            // it is being enumerated; moved items keep their relative order.
            foreach (object item in from.SelectedItems.Cast<object>().ToList())
            {
                from.Items.Remove(item);
                to.Items.Add(item);
            }
        }

        private void btnAdd_Click(object sender, EventArgs e)
        {
            MoveItems(lstAvailable, lstSelected);
        }

        private void btnRemove_Click(object sender, EventArgs e)
        {
            MoveItems(lstSelected, lstAvailable);
        }

        private void btnUp_Click(object sender, EventArgs e)
        {
            Shift(-1);
        }

        private void btnDown_Click(object sender, EventArgs e)
        {
            Shift(1);
        }

        private void Shift(int by)
        {
            int index = lstSelected.SelectedIndex;
            // Nothing moves without a selection or past an end: Up on row 0 gives index -1, and
            // Down on the last row gives Count, and both are rejected.
            if (index < 0 || index + by < 0 || index + by >= lstSelected.Items.Count)
                return;
            object item = lstSelected.Items[index];
            lstSelected.Items.RemoveAt(index);
            lstSelected.Items.Insert(index + by, item);
            // Reselecting the moved row lets repeated clicks keep moving the same column.
            lstSelected.SelectedIndex = index + by;
        }

        private void btnDefaults_Click(object sender, EventArgs e)
        {
            lstSelected.Items.Clear();
            lstAvailable.Items.Clear();
            // The defaults replace AvailableColumns as well, so the caller reads the default set
            // afterwards.
            AvailableColumns = GetDefaultAvailableColumns();
            List<ADWindowColumn> used = GetDefaultColumns();
            foreach (ADWindowColumn column in used)
                lstSelected.Items.Add(column);
            foreach (ADWindowColumn column in AvailableColumns.Where(a => !used.Any(u => u.PropertyName == a.PropertyName)))
                lstAvailable.Items.Add(column);
        }
    }
}
