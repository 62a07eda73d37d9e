using System;

namespace WinTester.FolderShell {
	/// <summary>
	/// Carries the path of the folder that has just become selected.
	/// </summary>
	public class SelectionChangedEventArgs : EventArgs {
		public SelectionChangedEventArgs(string path) {
			Path = path;
		}

		/// <summary>The newly selected folder's full path.</summary>
		public string Path { get; private set; }
	}
}
