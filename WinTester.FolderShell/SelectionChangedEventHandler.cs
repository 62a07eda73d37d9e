/*
 * Declares the signature for methods that handle an event carrying SelectionChangedEventArgs.
 */
namespace WinTester.FolderShell {
	public delegate void SelectionChangedEventHandler(object sender, SelectionChangedEventArgs e);
}
