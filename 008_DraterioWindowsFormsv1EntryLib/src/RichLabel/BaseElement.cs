namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel {
	using System;
	using System.Windows.Forms;
	using System.Drawing;
	using System.ComponentModel;
	using System.Xml;

	/// <summary>
	/// A windowless control class for elements in the RichLabel to be based on.
	/// </summary>
	[ToolboxItem(false)]
	internal class BaseElement : WindowlessControl {

		#region Constructor
		public BaseElement() : base() {
			// By default an element takes 100% of its parent's width. The stored 1 is that
			// percentage already divided by 100.
			this._sizingMode = Draterio.Windows.Forms.v1.EntryLib.RichLabel.SizingMode.Percent;
			this._widthAttribute = 1;
		}

		#endregion

		#region Initialization

		/// <summary>
		/// Initializes the element from XmlNode attributes.
		/// </summary>
		public virtual void Initialize(XmlNode node) { 
			foreach(XmlAttribute item in node.Attributes) {
				switch (item.Name.ToLower()) {

						#region Formatting Attributes
					case "backcolor":
						this.BackColor = Utilities.GetColorFromString(item.Value);
						break;
					case "forecolor":
						this.ForeColor = Utilities.GetColorFromString(item.Value);
						break;
					case "width":
						// Both "50%" and "%50" count as a percentage. SizingMode is set before
						// WidthAttribute because the setter uses it to decide whether to divide by
						// 100.
						string _width = item.Value.Trim();
						// if the width attribute value ends with a %...
						if (_width.EndsWith("%") ||
							(_width.Trim().StartsWith("%"))) {
							// ... make the sizing mode percentage...
							this.SizingMode = Draterio.Windows.Forms.v1.EntryLib.RichLabel.SizingMode.Percent;
							// ... and set the width attribute
							try {
								_width = _width.Replace("%","");
								// A value that does not parse is silently ignored, and the width
								// stays as it was.
								this.WidthAttribute = float.Parse(_width);
							}
							catch {}
						}
						else {
							// otherwise, set it to pixel-fixed
							this.SizingMode = Draterio.Windows.Forms.v1.EntryLib.RichLabel.SizingMode.Fixed;
							try {
								// In semi-CSS mode, we want to remove non-number characters.  
								// which is what GetNumberFromString() does.
								this.WidthAttribute = float.Parse(Utilities.GetNumberFromString(_width));
							}
							catch {}
						}
						break;
					case "style":
						this.StyleName = item.Value;
						break;
					case "verticalalignment":
						// An alignment value that is not recognized leaves the alignment
						// unchanged, which is Undefined unless it was set before.
						switch (item.Value.ToLower()) {
							case "center":
								this._valign = ElementAlignment.Center;
								break;
							case "near":
								this._valign = ElementAlignment.Near;
								break;
							case "far":
								this._valign = ElementAlignment.Far;
								break;
						}
						break;
					case "horizontalalignment":
						switch (item.Value.ToLower()) {
							case "center":
								this._halign = ElementAlignment.Center;
								break;
							case "near":
								this._halign = ElementAlignment.Near;
								break;
							case "far":
								this._halign = ElementAlignment.Far;
								break;
						}
						break;
						#endregion
				}
			}
		}
		#endregion

		#region Subclass inheritant members

		protected bool RightMost {
			get {
				return _rightMost;
			}
			set {
				_rightMost = value;
			}
		}
		private bool _rightMost;

		#endregion

		#region Instance Members

		/// <summary>
		/// Specifies how to treat the WidthAttribute value
		/// </summary>
		public Draterio.Windows.Forms.v1.EntryLib.RichLabel.SizingMode SizingMode {
			get {
				return _sizingMode;
			}
			set {
				// The mode is only stored. Changing it does not reconvert a WidthAttribute that
				// has already been stored.
				if (_sizingMode != value) {
					_sizingMode = value;
				}
			}
		}
		private Draterio.Windows.Forms.v1.EntryLib.RichLabel.SizingMode _sizingMode;

		/// <summary>
		/// Specifies the relative width to the element's parent's width.
		/// The SizingMode property affects how this value is interpreted.
		/// </summary>
		public float WidthAttribute {
			get {
				return _widthAttribute;
			}
			set {
				// In Percent mode the stored value is a fraction, so 50 becomes 0.5. The
				// comparison runs before that conversion, so setting the same percentage again
				// still divides it and triggers a size change.
				if (_widthAttribute != value) {
					if(SizingMode==Draterio.Windows.Forms.v1.EntryLib.RichLabel.SizingMode.Percent) {
						value = value/100;
					}
					_widthAttribute = value;
					this.OnSizeChanged();
				}
			}
		}
		protected float _widthAttribute;

		/// <summary>
		/// Gets or Sets the background image file name.
		/// </summary>
		public string Background {
			get {
				return _background;
			}
			set {
				_background = value;
			}
		}
		private string _background = string.Empty;

		/// <summary>
		/// Gets or Sets the name of the element style to be used.
		/// </summary>
		public string StyleName {
			get {
				return _styleName;
			}
			set {
				if (_styleName != value) {
					// The host is found from the Parent chain, so this element must already be
					// attached to an InnerRichLabel host. A style name that is not in Styles is
					// ignored and leaves the old style in place. Handlers move from the old style
					// to the new one so only one StyleChanged subscription stays active.
					InnerRichLabel rl = (InnerRichLabel)this.HostControl;
					ELRichLabelElementStyle m_Style = rl.Styles[value];
					if (m_Style != null) {
						ELRichLabelElementStyle oldStyle = rl.Styles[_styleName];
						if (oldStyle != null) {
							oldStyle.StyleChanged -= new EventHandler(this.MyStyleChanged);
						}
						m_Style.StyleChanged += new EventHandler(this.MyStyleChanged);
						_styleName = value;
					}
				}
			}
		}
		private string _styleName;

		/// <summary>
		/// Gets or Sets the maximum calculated width that atttribute will use in layout.  Based
		/// on the element's parent MaximumWidth.
		/// </summary>
		public int MaximumWidth {
			get {
				return _maximumWidth;
			}
			set {
				_maximumWidth = value;
			}
		}
		private int _maximumWidth;

		/// <summary>
		/// Gets or Sets the vertical alignment of the element inside its parent element.  One caviat:
		/// if the BaseLineAdjust flag is true, this will determine the vertical alignment of all 
		/// elements in the line.  This is how word works.
		/// </summary>
		public Draterio.Windows.Forms.v1.EntryLib.RichLabel.ElementAlignment VAlign {
			get {
				ElementAlignment retVal = _valign;
				if (retVal == ElementAlignment.None) {
					// An unset (None) alignment comes from the nearest ancestor that defines one.
					// Tables are skipped, so a cell inherits from outside the table. The cast
					// assumes every ancestor is a BaseElement.
					for (BaseElement parent = (BaseElement)this.Parent; parent != null && retVal == ElementAlignment.None; parent = (BaseElement)parent.Parent) {
						if (!(parent is TableElement)) {
							retVal = parent.VAlign;
						}
					}
				}
				return retVal;
			}
			set {
				_valign = value;
			}
		}
		private Draterio.Windows.Forms.v1.EntryLib.RichLabel.ElementAlignment _valign;

		/// <summary>
		/// Gets or Sets the horizontal alignment of the element inside its parent element.  
		/// </summary>
		public Draterio.Windows.Forms.v1.EntryLib.RichLabel.ElementAlignment HAlign {
			get {
				ElementAlignment retVal = _halign;
				if (retVal == ElementAlignment.None) {
					for (BaseElement parent = (BaseElement)this.Parent; parent != null && retVal == ElementAlignment.None; parent = (BaseElement)parent.Parent) {
						if (!(parent is TableElement)) {
							retVal = parent.HAlign;
						}
						
					}
				}
				return retVal;
			}
			set {
				_halign = value;
			}
		}
		private Draterio.Windows.Forms.v1.EntryLib.RichLabel.ElementAlignment _halign;

		/// <summary>
		/// Gets or Sets the element's padding.
		/// </summary>
		public Draterio.Windows.Forms.v1.EntryLib.RichLabel.ElementPadding Padding {
			get {
				ElementPadding retVal = _padding;
				// When a style is found, its padding replaces the element's own padding entirely.
				if (this.StyleName != null && this.StyleName.Length > 0) {
					InnerRichLabel rl = (InnerRichLabel)this.HostControl;
					ELRichLabelElementStyle pStyle = rl.Styles[this.StyleName];
					if (pStyle != null) {
						retVal = pStyle.Padding;
					}
				}
				return retVal;
			}
			set {
				_padding = value;
			}
		}
		private Draterio.Windows.Forms.v1.EntryLib.RichLabel.ElementPadding _padding = new Draterio.Windows.Forms.v1.EntryLib.RichLabel.ElementPadding();

		/// <summary>
		/// Specifies that the vertical alignment of the element 
		/// should be driven by the vertical alignment of the other 
		/// elements in the line.
		/// </summary>
		public bool BaseLineAdjust {
			get {
				return _baseLineAdjust;
			}
			set {
				_baseLineAdjust = value;
			}
		}
		private bool _baseLineAdjust;
		#endregion
		#region Layout and Rendering Methods

		/// <summary>
		/// Convience method to set the bounds of the control.
		/// </summary>
		public void SetBounds(int left, int top, int width, int height) {
			Bounds = new Rectangle(left, top, width, height);
		}

		/// <summary>
		/// Gets the ForeColor for the WindowlessControl.  Overrides
		/// the base.ForeColor to return the StyleName style object's forecolor
		/// if set and the current WindowlessColor objects is empty.
		/// </summary>
		public override Color ForeColor {
			get {
				Color retVal = Color.Empty;
				// if no explicit forecolor has been set on this element
				if (this._foreColor == Color.Empty) {
					// get the style for this element
					ELRichLabelElementStyle style = this.GetStyle();
					// if the style has a color, ...
					if (style != null && style.ForeColor != Color.Empty) {
						// ... use it
						retVal = style.ForeColor;
					}
					else {
						retVal = base.ForeColor;
					}
				}
				else {
					retVal = base.ForeColor;
				}
				return retVal;
			}
			set {
				base.ForeColor = value;
			}
		}

		/// <summary>
		/// Raises the OnPaint event for the element
		/// </summary>
		public override void OnPaint(PaintEventArgs e) {
			// The InnerLabel is just a collection of BodyElements, 
			// and passes the OnPaint event to them
			if (!(this is DecoratorElement)) {
				Rectangle clientRect = this.ClientRectangle;
				// The element is grown by one pixel before the clip test so edge pixels are still
				// painted. Children of a decorator are always painted, even outside the clip.
				clientRect.Inflate(1, 1);
				if (e.ClipRectangle.IntersectsWith(clientRect) || this.Parent is DecoratorElement) {
					OnInternalPaint(e.Graphics);

					foreach(BaseElement item in this.Container.Components) {
						item.OnPaint(e);
					}
				}
			}
			else {
				// The BaseLineDecorator isn't a visible element, 
				// so we want to route the event past it
				foreach(BaseElement item in this.Container.Components) {
					item.OnPaint(e);
				}
			}
		}

		/// <summary>
		/// Called when the internal elements need to be painted.  
		/// </summary>
		protected virtual void OnInternalPaint(System.Drawing.Graphics g) {
			OnPaintBackground(g);
		}

		/// <summary>
		/// Called when the background needs to be painted
		/// </summary>
		protected internal virtual void OnPaintBackground(System.Drawing.Graphics g) {
			Painter.PaintBackground(this, g);
		}

		#region Layout
		/// <summary>
		/// Gets the font for the element.  Mimics the ForeColor property above.
		/// </summary>
		public override System.Drawing.Font Font {
			get {
				// Precedence is an explicit font, then the style font, then the inherited font.
				// Inheriting clones the parent's font.
				if (this._font == null) {
					// get the element's style
					ELRichLabelElementStyle style = this.GetStyle();
					// if a style is found that has a font...
					if (style != null && style.Font != null) {
						// ...return it
						return style.Font;
					}
					else {
						// else return the default font
						return base.Font;
					}
				}
				else {
					return base.Font;
				}
			}
			set {
				base.Font = value;
			}
		}

		/// <summary>
		/// Retrieves the style object for the current element
		/// </summary>
		protected internal ELRichLabelElementStyle GetStyle() {
			ELRichLabelElementStyle retVal = null;
			// if we're looking for the body element...
			if (this is BodyElement) {
				// ... return the BackgroundStyle;
				retVal = ((InnerRichLabel)this.HostControl).BackgroundStyle;
			}
			else if (this._styleName != null && this._styleName.Length > 0) {
				// ... otherwise return the element style associated with this element
				InnerRichLabel rl = (InnerRichLabel)this.HostControl;
				retVal = rl.Styles[this._styleName];
			}
			return retVal;
		}

		/// <summary>
		/// Returns a reference to the top level BodyElement, or null if no BodyElement
		/// exists.
		/// </summary>
		protected BaseElement GetRootElement() {
			// if this is the root element, return it
			if (this is BodyElement) {
				return this;
			}
			// otherwise walk up to the root element...
			for (BaseElement temp = (BaseElement)this.Parent; temp != null; temp = (BaseElement)temp.Parent) {
				// ... looking for a BodyElement object
				if (temp is BodyElement) {
					// if found, return it
					return temp;
				}
			}

			return null;
		}

		/// <summary>
		/// OnSizeChanged occurs when the element is added to a parent element,
		/// or the parent element's bounds change
		/// </summary>
		public override void OnSizeChanged() {
			InnerRichLabel rl = this.HostControl as InnerRichLabel;
			// if the sizing mode is percent
			if (this.SizingMode == SizingMode.Percent) {
				// and if this is the root element...
				if (this is BodyElement) {
					// ...then the MaximumWidth is a percentage of the rl's width
					_maximumWidth = (int)(this._widthAttribute * rl.ClientRectangle.Width);
				}
				else {
					BaseElement parent = (BaseElement)this.Parent;
					// the MaximumWidth is a percentage of the parent's max width
					_maximumWidth = (int)(this._widthAttribute * (parent).MaximumWidth);
					// also, take off the Left and Right padding - otherwise the element will be too wide
					_maximumWidth -= parent.Padding.Left + parent.Padding.Right;
				}
			} 
			else {			
				// otherwise, the width is just a static width
				_maximumWidth = (int)this.WidthAttribute;
			}
			base.OnSizeChanged();
		}

		void MyStyleChanged(object sender, EventArgs e) {
			this.Invalidate();
		}

		/// <summary>
		/// Calculates the layout of the element; layouts internal 
		/// element uses a Paragraph object.
		/// </summary>
		protected internal override void CalculateLayout(System.Drawing.Graphics g, bool measureOnly){
			InnerRichLabel rl = (InnerRichLabel)this.HostControl;

			// create a Paragraph object
			Paragraph para = new Paragraph(this, g);
	
			if (!measureOnly) {
				CalculateAlignments(para, rl, g);
			}

			// Decorators only position their line and take up a one-pixel placeholder. They get no
			// size of their own.
			if (this is DecoratorElement) {
				SetBounds(0, 0, 1, 1);
				return;
			}
		
			// determine the calculated width of this element
			int calculatedwidth = 0;
			if (this is BodyElement) {
				// The body is capped at its maximum width. Other elements grow to fit wider
				// content.
				calculatedwidth = Math.Min(this.MaximumWidth, para.Width);
			}
			else {
				calculatedwidth = Math.Max(this.MaximumWidth, para.Width);
			}


			//put out calculated values to the Bounds.
			this.SetBounds(0, 0, calculatedwidth, para.Height + this.Padding.Bottom);

			// When a row comes out wider than its table, the table widens and every other row is
			// laid out again. The static flag stops the nested layout from running the same
			// widening step again. It is shared across all instances and is not thread-safe.
			if (!isRecalculating && this is RowElement) {
				TableElement table = (TableElement)this.Parent;
				if (calculatedwidth > (table.MaximumWidth - table.Padding.Left - table.Padding.Right)) {
					table.MaximumWidth = calculatedwidth + table.Padding.Left + table.Padding.Right;
					table.SetBounds(0,0, table.MaximumWidth, table.Bounds.Height);
					isRecalculating = true;
					foreach(RowElement row in table.Container.Components) {
						if (row != this) {
							row.OnSizeChanged();
						}
					}
					table.CalculateLayout(g);
					isRecalculating = false;
				}
			}
		}

		/// <summary>
		/// If you're going to calculate the alignment twice in a single element layout, 
		/// you're doing something wrong.
		/// </summary>
		private void CalculateAlignments(Paragraph paragraph, InnerRichLabel host, System.Drawing.Graphics g) {
				Point pt = Point.Empty;
				SizeF spaceSize = Size.Empty;
				Draterio.Windows.Forms.v1.EntryLib.RichLabel.ElementAlignment VAlign = Draterio.Windows.Forms.v1.EntryLib.RichLabel.ElementAlignment.Far;
				bool baseLineAdjust = false;
				bool m_ltr = host.RightToLeft != RightToLeft.Yes;
				foreach(ElementLine eLine in paragraph) {
					spaceSize = Size.Empty;
					baseLineAdjust = false;
					BaseElement lastElement = null;
					if (eLine.Elements.Count > 0) {
						lastElement = (BaseElement)eLine.Elements[eLine.Elements.Count - 1];
						// A trailing space on the last text element would push right-aligned text
						// short of the edge. Measuring one space lets the other elements be
						// shifted to make up for it.
						if (lastElement is TextElement && lastElement.Text.EndsWith(" ")) {
							if ((!m_ltr && this.HAlign == ElementAlignment.Near) ||
								(m_ltr && this.HAlign == ElementAlignment.Far)) {
								spaceSize = g.MeasureString(" ", lastElement.Font);
							}
						}
						foreach(BaseElement element in eLine.Elements) {
							// The first element marked BaseLineAdjust sets the vertical alignment
							// for the whole line.
							if (element.BaseLineAdjust) {
								baseLineAdjust = true;
								VAlign = element.VAlign;
								break;
							}
						}
						foreach(BaseElement element in eLine.Elements) {
							pt = Point.Empty;
							element.RightMost = (element == lastElement);

							// adjust the VAlign based on the base line setting
							if (!baseLineAdjust) {
								VAlign = element.VAlign;
							} 
							// the base line settings will override any individual settings
							switch (VAlign) {
									case ElementAlignment.Near:
										// With a line height of 20 and an element height of 12,
										// Center gives Y = 4 and Far gives Y = 8.
										pt.Y = 0;
										break;
									case ElementAlignment.Center:
										pt.Y = (eLine.LineHeight - element.Bounds.Height) / 2;
										break;
									case ElementAlignment.Far:
										pt.Y = eLine.LineHeight - element.Bounds.Height;
										break;
							}
							// adjust HAlign
							switch (element.HAlign) {
								case ElementAlignment.Near: 
									// In right-to-left layout, Near and Far swap sides. With a
									// paragraph width of 300 and a line width of 200, the offset
									// is 100.
									pt.X = (m_ltr) ? 0 : paragraph.Width - eLine.LineWidth;
									break;
								case ElementAlignment.Center:
									pt.X = (paragraph.Width - eLine.LineWidth) / 2;
									break;
								case ElementAlignment.Far:
									pt.X = (m_ltr) ? paragraph.Width - eLine.LineWidth : 0;
									break;
							}
							if (!element.RightMost) {
								pt.X += (int)spaceSize.Width;
							}
							//adjust element
							element.SetBounds(pt.X + element.Bounds.Left, pt.Y + element.Bounds.Top, element.Bounds.Width, element.Bounds.Height);
						}
					}
				}
		}
		#endregion
		#endregion
		static bool isRecalculating;
	}
}
