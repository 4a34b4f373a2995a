using System;

namespace ActiveDirectory.Events {
	/// <summary>
	/// Event created when browse root control browses a new root
	/// </summary>
	public class RootChangedEventArgs: EventArgs {
		/// <summary>
		/// Readonly fields are set once in the constructor; no null check, so handlers should allow
		/// null path or name.
		/// </summary>
		public readonly string RootPath;
		public readonly string RootName;
		/// <summary>
		/// initializes a new instance of the RootChanged event
		/// </summary>
		/// <param name="rootPath">new root path</param>
		/// <param name="rootName">new root name</param>
		public RootChangedEventArgs(string rootPath, string rootName) {
			RootName = rootName;
			RootPath = rootPath;
		}
	}
}
