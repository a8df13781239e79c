/*
 * Carries the HRef of the link that InnerRichLabel reports in its LinkClick event.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	/// <summary>
	/// Summary description for LinkClickEventArgs.
	/// </summary>
	public class LinkClickEventArgs
	{
		private string PHRef;

		public LinkClickEventArgs(string href)
		{
			PHRef = href;
		}

		public string HRef
		{
			get 
			{
				return PHRef;
			}
		}

	}
}
