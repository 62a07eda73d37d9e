/*
 * Builds the picker's window and drives it: the constructor lays out the tree, path box and
 * buttons and wires their events, Open seeds the tree with a single root node and selects the
 * starting folder, and the tree fills in lazily as nodes expand. A selection made in the tree, by
 * the user or by SelectPath, goes through AfterSelect, which copies the node's path into the text
 * box and reports it to the owning FolderBrowser. OK runs Confirm, which checks the typed text and
 * only then sets DialogResult to close the form.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace WinTester.FolderShell {
	/// <summary>The form shown by <see cref="FolderBrowser.ShowDialog"/>.</summary>
	internal class FolderBrowserForm : Form {
		/// <summary>
		/// Receives selection and validation reports; its SelectedPath is what Confirm compares the
		/// typed path against.
		/// </summary>
		private readonly FolderBrowser owner;
		/// <summary>
		/// HideSelection false keeps the selected node highlighted while focus is in the text box.
		/// </summary>
		private readonly TreeView tree = new TreeView { Name = "treeFolders", HideSelection = false };
		private readonly TextBox txtPath = new TextBox { Name = "txtPath" };
		private readonly Button btnOK = new Button { Name = "btnOK", Text = "OK" };
		/// <summary>
		/// Cancel closes the modal form through its own DialogResult; OK has none, so only Confirm
		/// can close the form with OK.
		/// </summary>
		private readonly Button btnCancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel };

		/// <summary>
		/// Case-sensitive where '/' is the separator, case-insensitive otherwise; used for both the
		/// root prefix and folder-name matches.
		/// </summary>
		private static readonly StringComparison PathComparison =
			Path.DirectorySeparatorChar == '/' ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;

		public FolderBrowserForm(FolderBrowser owner) {
			this.owner = owner;
			Name = "FolderBrowserForm";
			ClientSize = new System.Drawing.Size(400, 440);
			StartPosition = FormStartPosition.CenterParent;
			MinimizeBox = MaximizeBox = ShowInTaskbar = false;
			tree.SetBounds(8, 8, 384, 360);
			txtPath.SetBounds(8, 376, 384, 24);
			btnOK.SetBounds(236, 408, 75, 24);
			btnCancel.SetBounds(317, 408, 75, 24);
			tree.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			txtPath.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			btnOK.Anchor = btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			Controls.AddRange(new Control[] { tree, txtPath, btnOK, btnCancel });
			AcceptButton = btnOK;
			CancelButton = btnCancel;
			tree.BeforeExpand += (s, e) => Populate(e.Node);
			tree.AfterSelect += (s, e) => {
				txtPath.Text = (string)e.Node.Tag;
				owner.OnSelectionChanged((string)e.Node.Tag);
			};
			btnOK.Click += (s, e) => Confirm();
		}

		/// <summary>Builds the tree from the path's root and selects the (existing, normalized) path.</summary>
		public void Open(string path) {
			string root = Path.GetPathRoot(path);
			tree.Nodes.Add(NewNode(root, root));
			SelectPath(path);
		}

		private static TreeNode NewNode(string text, string path) {
			var node = new TreeNode(text) { Tag = path };
			// An empty child with a null Tag makes the node expandable and marks it as not yet
			// read.
			node.Nodes.Add(new TreeNode());
			return node;
		}

		// Replaces the placeholder child with the readable subfolders (once).
		private static void Populate(TreeNode node) {
			// Proceeds only while that placeholder is the sole child, so later expands do not
			// re-read the folder.
			if (node.Nodes.Count != 1 || node.Nodes[0].Tag != null) return;
			node.Nodes.Clear();
			string[] dirs;
			try {
				dirs = Directory.GetDirectories((string)node.Tag);
			} catch (Exception) {
				// A folder whose listing throws is left with no children.
				return;
			}
			Array.Sort(dirs, StringComparer.OrdinalIgnoreCase);
			foreach (string dir in dirs) {
				try {
					// Probing each subfolder keeps folders that throw on listing out of the tree.
					Directory.EnumerateDirectories(dir).Any();
				} catch (Exception) {
					continue; // unreadable folder: skipped
				}
				node.Nodes.Add(NewNode(Path.GetFileName(dir), dir));
			}
		}

		// Selects the node of path, expanding its ancestors; false when it isn't in the tree.
		private bool SelectPath(string path) {
			TreeNode node = tree.Nodes[0];
			if (!path.StartsWith((string)node.Tag, PathComparison)) return false;
			string rest = path.Substring(((string)node.Tag).Length);
			// With root C:\ and path C:\Users\Me, rest is Users\Me and the loop walks Users then
			// Me, reading each level before matching its child names.
			foreach (string part in rest.Split(new[] { Path.DirectorySeparatorChar }, StringSplitOptions.RemoveEmptyEntries)) {
				Populate(node);
				node = node.Nodes.Cast<TreeNode>().FirstOrDefault(n => string.Equals(n.Text, part, PathComparison));
				// A part with no node, such as a skipped unreadable folder, leaves the selection
				// unchanged.
				if (node == null) return false;
			}
			if (node.Parent != null) node.Parent.Expand();
			// Raises AfterSelect, which updates the text box and the owner.
			tree.SelectedNode = node;
			node.EnsureVisible();
			return true;
		}

		private void Confirm() {
			string text = txtPath.Text;
			string path = FolderBrowser.Normalize(text);
			if (path == null) {
				owner.OnValidationFailed(text, string.IsNullOrWhiteSpace(text) ? "No folder was given." : "The folder does not exist.");
				return;
			}
			// When SelectPath succeeds, AfterSelect has already reported the folder; otherwise the
			// owner is told directly so SelectedPath still equals the confirmed path.
			if (!string.Equals(path, owner.SelectedPath, PathComparison) && !SelectPath(path))
				owner.OnSelectionChanged(path);
			DialogResult = DialogResult.OK;
		}
	}
}
