using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;
using System.IO;

namespace SYSALIN.Controls.Grid.Cells
{
	/// <summary>
	/// Expands TreeListCell with a string value and an image.
	/// </summary>
	public class ImageCell : TreeListCell
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public ImageCell() : base() { }

		/// <summary>
		/// Constructor with a string value and an image.
		/// </summary>
		public ImageCell(object value) : base(value) { }

		/// <summary>
		/// Constructor with a string value and an image.
		/// </summary>
		public ImageCell(object value, Image image) : base(value, image) { }

		/// <summary>
		/// Indicates whether the image should be scaled to the row height
		/// </summary>
		public bool ScaleToRowHeight
		{ 
			get {return this.scaleToRowHeight;} 
			set {this.scaleToRowHeight = value;} 
		}

		/// <summary>
		/// Overrides Value property.
		/// </summary>
		public override object Value
		{
			get
			{
				return base.Value;
			}
			set
			{
				// Raw bytes are decoded into an image, CellImage is set to that image, and the
				// stored value becomes the image's ToString text rather than the bytes.
				// Image.FromStream throws when the bytes are not a readable image.
				if (value is byte[])
				{
					byte[] bytes = (byte[])value;
					// The stream stays open for as long as the image is in use.
					MemoryStream ms = new MemoryStream(bytes);
					{
						Image image = Image.FromStream(ms);
						if (image != null)
						{
							value = image.ToString();
						}
						// Set CellImage on the base class
						CellImage = image;
					}
				}
				base.Value = value;
			}
		}

		/// <summary>
		/// Overrides paint
		/// </summary>
		public override void Paint(Graphics g, Font font, SolidBrush textBrush, Rectangle bounds, int indention, int expansionWidth)
		{
			if (CellImage != null)
			{
				int leftLoc = bounds.Left + this.ImageOffSetHorizontal;

				int imgWidth = CellImage.Width;
				int imgHeight = CellImage.Height;

				int calculatedImageWidth;
				int calculatedImageHeight;

				// Scale the image according to the Row height or column width; then calculate the new
				//   img width and height
				if (this.scaleToRowHeight)
				{
					// Example: a 32x16 image in a 20px tall cell scales by 1.25 to 40x20, and the
					// width is then clamped to the cell width. The height is never clamped, and
					// the image stretches when the width is clamped.
					double imageScale = (double)bounds.Height / imgHeight;
					calculatedImageWidth = (int)(imgWidth * imageScale);
					calculatedImageHeight = bounds.Height;

					// Do not exceed the width of the row
					if (calculatedImageWidth > bounds.Width)
					{
						calculatedImageWidth = bounds.Width;
					}

					if (this.ParentColumn.AlignCellHorizontal == StringAlignment.Center)
					{
						leftLoc += (int)(bounds.Width / 2.0 - calculatedImageWidth / 2.0);
					}
					else if (this.ParentColumn.AlignCellHorizontal == StringAlignment.Far)
					{
						// Far alignment in the scaled branch puts the image flush right, with no
						// ImageOffSetHorizontal gap.
						leftLoc = bounds.Right - calculatedImageWidth;
					}

					g.DrawImage(this.CellImage, leftLoc, bounds.Top, calculatedImageWidth, calculatedImageHeight);
				}
				else
				{
					// only draw images if they fit

					if (bounds.Width > this.CellImage.Width)
					{
						int topLoc = bounds.Y + bounds.Height / 2 - this.CellImage.Height / 2;

						if (this.ParentColumn.AlignCellHorizontal == StringAlignment.Center)
						{
							leftLoc += (int)(bounds.Width / 2.0 - imgWidth / 2.0);
						}
						else if (this.ParentColumn.AlignCellHorizontal == StringAlignment.Far)
						{
							leftLoc = bounds.Right - imgWidth - this.ImageOffSetHorizontal;
						}

						g.DrawImageUnscaled(this.CellImage, leftLoc, topLoc);
					}
				}
			}
		}

		bool scaleToRowHeight = true;
	}
}
