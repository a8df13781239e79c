using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Render;

namespace SYSALIN.Controls.Grid.Cells
{
	/// <summary>
	/// Expands ImageCell with a bool value that draws a different image depending on value.
	/// </summary>
	public class BoolImageCell : ImageCell
	{
		private System.Drawing.Image trueImage;
		private System.Drawing.Image falseImage;
		private bool useRenderer;

		/// <summary>
		/// Constructor
		/// </summary>
		public BoolImageCell() : this(false) { }

		/// <summary>
		/// Constructor with a boolean value.
		/// </summary>
		public BoolImageCell(bool value) : base(value) 
		{ 
			// ScaleToRowHeight is off so the check images are drawn at their natural size and
			// centred.
			this.ScaleToRowHeight = false;
			this.useRenderer = true;
		}

		public BoolImageCell(bool value, bool useRenderer) : base(value) 
		{ 
			this.ScaleToRowHeight = false;
			this.useRenderer = useRenderer;
		}

		/// <summary>
		/// Constructor with a boolean value and two images.
		/// </summary>
		public BoolImageCell(bool value, Image trueImage, Image falseImage) : this(value, false) 
		{
			this.trueImage = trueImage;
			this.falseImage = falseImage;
		}

		
		/// <summary>
		/// Image to use when Value is true
		/// </summary>
		public System.Drawing.Image TrueImage
		{ 
			get {return this.trueImage;} 
			set {this.trueImage = value;} 
		}

		/// <summary>
		/// Image to use when Value is false
		/// </summary>
		public System.Drawing.Image FalseImage
		{ 
			get {return this.falseImage;} 
			set {this.falseImage = value;} 
		}

		/// <summary>
		/// Process input for the cell when a key is pressed down.
		/// </summary>
		public override void OnKeyDown(Keys keys)
		{
			if (keys == Keys.Space || keys == Keys.F2 || keys == Keys.Enter)
			{
				this.ToggleValue();
			}
		}

		/// <summary>
		/// Process input for the cell when the mouse button is pressed.
		/// </summary>
		public override void OnMouseDown(MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Left)
			{
				this.ToggleValue();
			}
		}

		/// <summary>
		/// Toggle the boolean value
		/// </summary>
		private void ToggleValue()
		{
			// The cast assumes Value holds a bool. A null or non-bool Value throws
			// InvalidCastException.
			bool currentValue = (bool)this.Value;
			this.Value = !currentValue;
			this.TreeListView.Invalidate();
		}

		/// <summary>
		/// Override paint method.
		/// </summary>
		public override void Paint(System.Drawing.Graphics g, System.Drawing.Font font, System.Drawing.SolidBrush textBrush, System.Drawing.Rectangle bounds, int indention, int expansionWidth)
		{
			// With useRenderer on, every paint overwrites TrueImage and FalseImage with the
			// renderer's images, so images assigned by callers are replaced.
			if (this.useRenderer)
			{
				if (this.TreeListView.Renderer is XPTreeListRenderer)
				{
					this.trueImage = Properties.Resources.Checked_XP;
					this.falseImage = Properties.Resources.Unchecked_XP;
				}
				else
				{
					this.trueImage = Properties.Resources.True_Vista;
					this.falseImage = Properties.Resources.False_Vista;
				}
			}

			// Update CellImage before drawing
			if ((bool)this.Value)
			{
				this.CellImage = this.TrueImage;
			}
			else
			{
				this.CellImage = this.FalseImage;
			}

			base.Paint(g, font, textBrush, bounds, indention, expansionWidth);
		}
	}
}
