using System;

namespace WinTester.FolderShell {
	/// <summary>
	/// Describes a typed path that was confirmed but is not an existing folder.
	/// </summary>
	public class ValidationFailedEventArgs : EventArgs {
		public ValidationFailedEventArgs(string path, string reason) {
			Path = path;
			Reason = reason;
		}

		/// <summary>The text the user typed.</summary>
		public string Path { get; private set; }

		/// <summary>Why the text was refused.</summary>
		public string Reason { get; private set; }
	}
}
