/*
 * Declares the signature for methods that handle an event carrying ValidationFailedEventArgs.
 */
namespace WinTester.FolderShell {
	public delegate void ValidationFailedEventHandler(object sender, ValidationFailedEventArgs e);
}
