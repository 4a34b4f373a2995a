using System;
using System.Windows.Forms;

namespace ActiveDirectory.Events {
	/// <summary>
	/// Event created when the tree selects a node
	/// </summary>
	public class SelectedPathChangedEventArgs: EventArgs {
		public readonly string Path;
		public readonly TreeNode Node;
		/// <summary>
		/// initializes a new instance of the SelectedPathChanged event
		/// </summary>
		/// <param name="path">LDAP path of the selected node</param>
		/// <param name="node">the selected tree node</param>
		public SelectedPathChangedEventArgs(string path, TreeNode node) {
			Path = path;
			Node = node;
		}
	}
}
