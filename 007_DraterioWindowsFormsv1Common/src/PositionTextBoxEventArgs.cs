using System;
using Draterio.Windows.Forms;
using System.Windows.Forms;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
	/// <summary>
	/// Passed to handlers that place an embedded text box. Size, Location and TextBoxRectangle
	/// start empty until a handler fills them in.
	/// </summary>
	public class PositionTextBoxEventArgs : System.EventArgs
	{
		System.Drawing.Graphics PGraphics = null;
		System.Drawing.Size PSize = Size.Empty;
		System.Drawing.Point PLocation = Point.Empty;
		System.Drawing.Rectangle PTextBoxRectangle = Rectangle.Empty;

		/// <summary>
		/// The graphics is kept as given, may be null, and cannot be replaced later because it has
		/// no setter.
		/// </summary>
		public PositionTextBoxEventArgs( System.Drawing.Graphics graphics )
		{
			this.PGraphics = graphics;
		}

		
		/// <summary>
		/// Gets or sets how much space the Control takes.
		/// </summary>
		public System.Drawing.Size Size
		{
			get
			{
				return PSize;
			}
			set
			{
				// Stored without checks, so an empty or negative size is passed through unchanged.
				PSize = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the location of the top-left corner of the Control.
		/// </summary>
		public System.Drawing.Point Location 
		{
			get
			{
				return PLocation;
			}			
			set
			{
				PLocation = value;
			}
		}	

		/// <summary>
		/// Gets or sets the position and the size that can be occupied by the TextBox.
		/// </summary>
		public System.Drawing.Rectangle TextBoxRectangle
		{
			get
			{
				return PTextBoxRectangle;
			}
			set
			{
				// Stored as given, with no clipping against Size or Location.
				PTextBoxRectangle = value;
			}
		}
			
		/// <summary>
		/// Gets the graphics used to paint the RichTextBox.
		/// </summary>
		public System.Drawing.Graphics Graphics 
		{
			get
			{
				return PGraphics;
			}
		}
	}
}
