using System;
using System.IO;
using System.Windows.Forms;

namespace WinTester.FolderShell {
	/// <summary>
	/// Folder picker dialog. <see cref="ShowDialog"/> opens a form named "FolderBrowserForm" with
	/// controls "treeFolders" (TreeView, node Tag = full path), "txtPath" (TextBox showing the
	/// selection; a typed path is taken when OK is pressed), "btnOK" (AcceptButton) and
	/// "btnCancel" (CancelButton).
	/// </summary>
	public class FolderBrowser {
		/// <summary>Folder the dialog opens at; a missing folder opens at the file system's root.</summary>
		public string InitialPath { get; set; }

		/// <summary>The dialog's caption.</summary>
		public string Title { get; set; }

		/// <summary>Full path of the chosen folder, without a trailing separator (except a root).</summary>
		public string SelectedPath { get; private set; }

		/// <summary>Raised each time the selected folder changes.</summary>
		public event SelectionChangedEventHandler SelectionChanged;

		/// <summary>Raised when a confirmed typed path is not an existing folder; the dialog stays open.</summary>
		public event ValidationFailedEventHandler ValidationFailed;

		/// <summary>Shows the dialog; DialogResult.OK when a folder was chosen.</summary>
		public DialogResult ShowDialog() {
			using (var form = new FolderBrowserForm(this)) {
				form.Text = Title ?? "";
				form.Open(Normalize(InitialPath) ?? Path.GetPathRoot(Path.GetFullPath(Path.GetTempPath())));
				return form.ShowDialog();
			}
		}

		internal void OnSelectionChanged(string path) {
			SelectedPath = path;
			if (SelectionChanged != null) SelectionChanged(this, new SelectionChangedEventArgs(path));
		}

		internal void OnValidationFailed(string path, string reason) {
			if (ValidationFailed != null) ValidationFailed(this, new ValidationFailedEventArgs(path, reason));
		}

		/// <summary>Full path of an existing folder without a trailing separator, or null.</summary>
		internal static string Normalize(string path) {
			if (string.IsNullOrWhiteSpace(path)) return null;
			if (Path.DirectorySeparatorChar == '/') path = path.Replace('\\', '/');
			try {
				path = Path.GetFullPath(path.Trim());
			} catch (Exception) {
				return null;
			}
			if (!Directory.Exists(path)) return null;
			string root = Path.GetPathRoot(path);
			if (path.Length > root.Length) path = path.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar);
			return path.Length < root.Length ? root : path;
		}
	}
}
