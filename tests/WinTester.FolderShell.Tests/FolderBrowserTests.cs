/*
 * Exercises FolderBrowser through its real dialog: each test runs ShowDialog on a separate thread,
 * finds the form and its controls by name, drives the tree, text box and buttons, and checks the
 * result, SelectedPath and raised events after the dialog closes. Each test works in a fresh,
 * uniquely named folder under the temp path.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using WinTester.FolderShell;
using Xunit;

public class FolderBrowserTests {
	// Shows the dialog on an STA thread; drive(form) runs from a timer once the form is open.
	static DialogResult Show(FolderBrowser browser, Action<Form> drive) {
		DialogResult result = DialogResult.None;
		Exception error = null;
		var thread = new Thread(() => {
			try {
				var timer = new System.Windows.Forms.Timer { Interval = 200 };
				timer.Tick += (s, e) => {
					Form form = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Name == "FolderBrowserForm");
					// The timer ticks on the dialog's own message loop and waits until the form is
					// shown before driving it.
					if (form == null || !form.Visible) return;
					timer.Stop();
					// A failed assertion is kept and the form closed, so ShowDialog returns and
					// the failure surfaces on the test thread instead of hanging it.
					try { drive(form); } catch (Exception ex) { error = ex; form.Close(); }
				};
				timer.Start();
				result = browser.ShowDialog();
				timer.Dispose();
			} catch (Exception ex) { error = error ?? ex; }
		});
		// WinForms dialogs need a single-threaded apartment.
		thread.SetApartmentState(ApartmentState.STA);
		thread.Start();
		Assert.True(thread.Join(30000), "dialog did not close");
		if (error != null) throw new Exception("UI thread failed", error);
		return result;
	}

	static T Find<T>(Form form, string name) where T : Control {
		// Searches nested controls too; Single fails if the name is missing or repeated.
		return (T)form.Controls.Find(name, true).Single();
	}

	static string NewTempDir() {
		string dir = Path.Combine(Path.GetTempPath(), "fbtest_" + Guid.NewGuid().ToString("N"));
		Directory.CreateDirectory(dir);
		return dir;
	}

	[Fact]
	public void FolderPickedInTreeIsReturnedWithOK() {
		string dir = NewTempDir(), sub = Path.Combine(dir, "Music");
		Directory.CreateDirectory(sub);
		var changed = new List<string>();
		// The trailing separator checks normalization: the selected node's Tag must equal dir
		// without it.
		var browser = new FolderBrowser { InitialPath = dir + Path.DirectorySeparatorChar, Title = "Pick" };
		browser.SelectionChanged += (s, e) => changed.Add(e.Path);
		DialogResult result = Show(browser, form => {
			Assert.Equal("Pick", form.Text);
			var tree = Find<TreeView>(form, "treeFolders");
			Assert.Equal(dir, tree.SelectedNode.Tag);
			// Expanding replaces the placeholder child with the real subfolders, so Music can be
			// found.
			tree.SelectedNode.Expand();
			// Selecting raises AfterSelect, which fills txtPath and raises SelectionChanged.
			tree.SelectedNode = tree.SelectedNode.Nodes.Cast<TreeNode>().Single(n => n.Text == "Music");
			Assert.Equal(sub, Find<TextBox>(form, "txtPath").Text);
			// The text already equals SelectedPath, so Confirm closes with OK without reselecting.
			Find<Button>(form, "btnOK").PerformClick();
		});
		Assert.Equal(DialogResult.OK, result);
		Assert.Equal(sub, browser.SelectedPath);
		Assert.Equal(sub, changed.Last());
		Directory.Delete(dir, true);
	}

	[Fact]
	public void TypedPathThatIsNotAFolderFailsValidationAndKeepsDialogOpen() {
		string dir = NewTempDir(), missing = Path.Combine(dir, "nothere");
		var failures = new List<ValidationFailedEventArgs>();
		// A bare root keeps its separator after normalization, since Normalize trims only paths
		// longer than their root.
		var browser = new FolderBrowser { InitialPath = "C:\\" };
		browser.ValidationFailed += (s, e) => failures.Add(e);
		DialogResult result = Show(browser, form => {
			string root = Path.GetPathRoot(Path.GetTempPath());
			Assert.Equal(root, Find<TreeView>(form, "treeFolders").SelectedNode.Tag);
			Find<TextBox>(form, "txtPath").Text = missing;
			Find<Button>(form, "btnOK").PerformClick();
			// Confirm reported the failure and returned before setting DialogResult, so the form
			// is still open.
			Assert.True(form.Visible);
			Assert.Equal(DialogResult.None, form.DialogResult);
			Find<Button>(form, "btnCancel").PerformClick();
		});
		Assert.NotEqual(DialogResult.OK, result);
		Assert.Equal(missing, Assert.Single(failures).Path);
		Assert.False(string.IsNullOrEmpty(failures[0].Reason));
		Directory.Delete(dir, true);
	}
}
