namespace FEx
{
	/// <summary>
	/// A page that Mainframe shows beside the tree for the selected node.
	/// </summary>
	public interface ITreePageController
	{
		/// <summary>
		/// Asked before another page replaces this one; false keeps this page.
		/// </summary>
		bool CanClose();

		/// <summary>
		/// The main window's save command.
		/// </summary>
		bool MainSave();
	}
}
