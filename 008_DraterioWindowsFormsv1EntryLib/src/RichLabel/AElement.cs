/*
 * Implements a hyperlink-style element of a rich label. Initialize reads the link target and
 * tooltip text from the XML tag. ForeColor falls back from an explicit color to the element style,
 * then to the system highlight color. Hit testing treats the whole link as one target, and mouse
 * enter and leave swap in an underlined font, a hand cursor and an optional hover color, then
 * restore them.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	///--------------------------------------------------------------------------------------
	/// <summary>
	/// Anchor element.
	/// </summary>
    internal class AElement : DecoratorElement
	{
        /// <summary>
        /// Taken from Cursors.Hand in the constructor and set on the host control while the mouse
        /// is over the link.
        /// </summary>
        private System.Windows.Forms.Cursor PHandCursor;
        /// <summary>
        /// PLastFont and PLastColor keep the values replaced on mouse enter so that mouse leave can
        /// restore them.
        /// </summary>
        private Font PLastFont;
        private Color PLastColor;

        private string PHRef;
        private string PToolTipHint;

        //-------------------------------------
        public AElement()
		{
            //Create Cursors
            PHandCursor = Cursors.Hand;
		}

        //-------------------------------------
        public override void Initialize(XmlNode node)
        {
            base.Initialize (node);

            foreach (XmlAttribute _attr in node.Attributes)
		    {
			    // Attribute names are lowercased, so HRef, href and HREF all match; unknown
			    // attributes are ignored.
			    switch(_attr.Name.ToLower())
			    {
				    case "href":
                        PHRef = _attr.Value;
                        break;
				    case "tooltiphint":
                        PToolTipHint = _attr.Value;
                        break;
			    }
		    }
        }

        //-------------------------------------
        public string HRef
        {
            get { return PHRef; }
            set { PHRef = value; }
        }

        //-------------------------------------
        public string ToolTipHint
        {
            get { return PToolTipHint; }
            set { PToolTipHint = value; }
        }

        //-------------------------------------
        public override Color ForeColor
        {
            get 
            {
                Color _result = Color.Empty;

                // An explicitly set color is used as it is; otherwise the style's ForeColor is
                // returned, then SystemColors.Highlight.
                if (this._foreColor == Color.Empty)
                {
                    ELRichLabelElementStyle _aStyle = GetStyle();
                    if (_aStyle != null && _aStyle.ForeColor != Color.Empty)
                    {
                        _result = _aStyle.ForeColor;
                    }
                    else
                    {
                        _result = SystemColors.Highlight;
                    }
                }
                else
                {
                    _result = _foreColor;
                }

                return _result;
            }
            set
            {
                base.ForeColor = value;
            }
        }

        //-------------------------------------  
        public override WindowlessControl ControlFromPoint(Point pt)
		{
			BaseElement _item = null;
			BaseElement _result=null;

			// Children are searched from last to first; if any child is hit, the anchor itself is
			// returned, so hover and cursor handling apply to the link as a whole.
			for(int _i=Container.Components.Count-1;_i>=0;_i--)
			{
				_item = (BaseElement) Container.Components[_i];

                _result = (BaseElement)_item.ControlFromPoint(pt);
			    if (_result != null)
			    {
				    break;
			    }
			}

		    if (_result != null)
		    {
		        return this;
		    }
		    return null;
        }

        //-------------------------------------
        internal protected override void OnMouseEnter()
        {
            HostControl.Cursor = PHandCursor;

            // Store the last font
            PLastFont = this.Font;

            // Change the font to an underlined font
            this.Font = new Font(PLastFont, Utilities.GetFontStyle(PLastFont) | FontStyle.Underline);

            ELRichLabelElementStyle _hStyle = GetStyle();
            // The hover color is applied only when the style defines one, and the previous color
            // is saved first.
            if (_hStyle != null && _hStyle.HoverForeColor != Color.Empty)
            {
                PLastColor = this.ForeColor;
                this.ForeColor = _hStyle.HoverForeColor;
            }

            Invalidate();
        }

        //-------------------------------------
        internal protected override void OnMouseLeave()
        {
            HostControl.Cursor = Cursors.Default;

            // Restore the last font
            this.Font = PLastFont;

            // An empty saved color means no hover color was applied, so the current color is left
            // alone.
            if (PLastColor != Color.Empty)
            {
                this.ForeColor = PLastColor;
            }

            Invalidate();
        }

        //-------------------------------------
        protected override void Dispose(bool disposing)
        {
            if (disposing && PLastFont != null)
            {
                PLastFont.Dispose();
            }

            base.Dispose (disposing);
        }

        //-------------------------------------
	}
	///--------------------------------------------------------------------------------------
}
