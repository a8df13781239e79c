/*
 * Represents a table row that counts its column children and, once its own attributes are read,
 * gives every percent-sized column an equal share of the row width.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel {
	using System.Windows.Forms;
	using System.Xml;

	#region RowElement
	internal class RowElement : BaseElement {
		public RowElement() : base() {}

		public int GetColumnCount() {
			int retVal = 0;

			foreach(BaseElement element in this.Container.Components) {
				if(element is ColElement) {
					retVal++;
				}
			}
			// A row without ColElement children still reports one column, so the count is never
			// zero.
			if (retVal == 0) {
				retVal++;
			}
			return retVal;
		}

		public TableElement GetParentTable() {
			WindowlessControl e = null;
			for (e = this.Parent; e != null; e = e.Parent) {
				if (e is TableElement) {
					return (TableElement)e;
				}
			}
			return null;
		}

		public override void Initialize(XmlNode node) {
			base.Initialize(node);
			int colCount = this.GetColumnCount();
			if (colCount > 1) {
				foreach(BaseElement be in this.Container.Components) {
					if (be is ColElement && be.SizingMode == SizingMode.Percent) {
						be.OnSizeChanged();
						// With three columns this passes 100f/3, about 33.3, which the
						// percent-mode setter stores as roughly 0.333.
						be.WidthAttribute = 100f / colCount;
					}
				}
			}
		}
	}

	#endregion
}
