/*
 * Column element with a left and right padding of 2 that can find the nearest row element it sits
 * in.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	internal class ColElement : BaseElement
	{
		public ColElement()
		{
			Padding.Left = 2;
			Padding.Right = 2;
		}

		/// <summary>
		/// Walks up the Parent chain and returns the first RowElement it finds, skipping any other
		/// element types in between. It returns null when no ancestor is a row.
		/// </summary>
		public RowElement GetParentRow()
		{
			WindowlessControl ParentOfCurrentProbe = null;
			ParentOfCurrentProbe = this.Parent;
			while (ParentOfCurrentProbe != null)
			{
				if (ParentOfCurrentProbe is RowElement)
				{
					RowElement ParentRow = (RowElement)ParentOfCurrentProbe;
					return ParentRow;
				}
				ParentOfCurrentProbe = ParentOfCurrentProbe.Parent;
			}
			return null;
		}
	}
}
