using System.Windows.Forms;

namespace FEx
{
	/// <summary>
	/// Carried by each tree node: the id of the record the node shows (0 for one not saved yet)
	/// and the node itself, so a page can update its text.
	/// </summary>
	public class TreeTag
	{
		public long Id;
		public TreeNode Node;

		public TreeTag(long id = 0)
		{
			Id = id;
		}
	}
}
