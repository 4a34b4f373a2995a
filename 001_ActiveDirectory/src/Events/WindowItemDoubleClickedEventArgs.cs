/*
 * Event data carrying one ADObject, set once by the constructor and read-only afterwards.
 */
using System;

namespace ActiveDirectory.Events {
	public class WindowItemDoubleClickedEventArgs: EventArgs {
		public readonly ADObject ADObjectClicked;
		public WindowItemDoubleClickedEventArgs(ADObject adObjectClicked) {
			this.ADObjectClicked = adObjectClicked;
		}
	}
}
