/*
 * Holds the state of one Active Directory node as plain settable properties: its path, name, GUID,
 * category, group type, description, child count and a flag, plus references to a parent ADNode
 * and a Windows Forms TreeNode, so nodes can be linked into a hierarchy. No property checks or
 * derives anything.
 */
using System;
using System.Windows.Forms;
using System.DirectoryServices;


namespace ActiveDirectory
{
    /// <summary>
    /// Class implementing ADNode data model. 
    /// </summary>
    public sealed class ADNode
    {
        #region Properties
        /// <summary>
        /// Gets or sets the absolute path to the Active Directory node.
        /// </summary>
        /// <value>
        ///	Active directory path like 'LDAP://server/CN=user,CN=Users,DC=company,DC=com'
        /// </value>
        public string ADPath { get; set; }

        /// <summary>
        /// Like every property here, Name is an auto-property, and the constructor sets nothing.
        /// Until a caller assigns values, strings and references stay null, the child count stays
        /// zero and the flag stays false, so code that reads a node must allow for unset values.
        /// </summary>
        public string Name { get; set; }
        // ---------------------------------------
        public bool IsEnumerated { get; set; }
        // ---------------------------------------
        public int NumberOfChildren { get; set; }
        // ---------------------------------------
        public Guid ObjectGUID { get; set; }
        // ---------------------------------------
        public ADNode ParentNode { get; set; }
        // ---------------------------------------
        public ADObjectCategory ObjectCategory { get; set; }
        // ---------------------------------------
        public GroupType ObjectGroupType { get; set; }
        // ---------------------------------------
        public TreeNode TreeViewNode { get; set; }
        // ---------------------------------------
        public string Description { get; set; }

        #endregion

        #region Constructor
        // ---------------------------------------
        public ADNode() { }
        #endregion
    }
}
