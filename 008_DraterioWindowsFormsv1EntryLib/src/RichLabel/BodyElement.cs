/*
 * Represents the outer container of a rich label's markup: it sets its own default sizing, colors,
 * padding and alignment, reads color and background-image attributes from its XML node, and shifts
 * itself right when the host label is right-to-left. Initialize resets the defaults before the
 * base class reads the node, then applies the forecolor, backcolor and filename attributes.
 * OnSizeChanged recomputes the horizontal offset that both Bounds and Painter.PaintBackground
 * apply.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Xml;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	///--------------------------------------------------------------------------------------
	/// <summary>
	/// Body element. The outer container of the label content.
	/// Usage: &lt;body&gt; ... &lt;/body&gt;
	/// </summary>
	internal class BodyElement : BaseElement
	{
        /// <summary>
        /// Horizontal shift in pixels added to Bounds and to the background image position; it
        /// stays zero unless the host is right-to-left and the body is near-aligned.
        /// </summary>
        protected internal int PRightToLeftOffset;

        //-------------------------------------
        public BodyElement()
		{
            ResetDefaults();
		}

        //-------------------------------------
        private void ResetDefaults()
        {
            this.SizingMode = SizingMode.Percent;
            _widthAttribute = 1f;
            BackColor = Color.White;
            Padding.Top = 4;
            Padding.Left = 4;
            Padding.Bottom = 4;
            Padding.Right = 4;
            HAlign = ElementAlignment.Near;
            VAlign = ElementAlignment.Center;
            Background = string.Empty;

            // The style name is assigned only when a host control is present.
            if (HostControl != null)
            {
                StyleName = "Body";
            }
        }

        //-------------------------------------
        public override void Initialize(XmlNode node)
        {
            // Resetting first means values from a previously loaded node do not carry over when
            // the element is initialized again; attributes read afterwards then override these
            // defaults.
            ResetDefaults();
            base.Initialize (node);

            XmlAttribute _attr = node.Attributes["forecolor"];
            if (_attr != null)
            {
                ForeColor = Utilities.GetColorFromString(_attr.Value);
            }

            _attr = node.Attributes["backcolor"];
            if (_attr != null)
            {
                BackColor = Utilities.GetColorFromString(_attr.Value);
            }

            _attr = node.Attributes["filename"];
            if (_attr != null)
            {
                Background = _attr.Value;
            }
        }

        //-------------------------------------
        public override void OnSizeChanged()
        {
            base.OnSizeChanged();

            // Cleared on every resize so that switching back to left-to-right, or content growing
            // to fill the width, removes an earlier shift.
            PRightToLeftOffset = 0;

            // The host is expected to be an InnerRichLabel; its RightToLeft setting and client
            // width decide the offset.
            InnerRichLabel _label = HostControl as InnerRichLabel;
            if (_label.RightToLeft == RightToLeft.Yes && HAlign == ElementAlignment.Near)
            {
                // For example, a client width of 300 and MaximumWidth of 200 give an offset of
                // 100, so the content sits against the right edge; content as wide as the client
                // or wider keeps offset 0.
                if (MaximumWidth < _label.ClientSize.Width)
                {
                    PRightToLeftOffset = _label.ClientSize.Width - MaximumWidth;
                }
            }
        }

        //-------------------------------------
        public override Rectangle Bounds
        {
            get
            {
                Rectangle _bounds = base.Bounds;
                // Only the returned copy is shifted; the setter stores the unshifted value through
                // the base class.
                _bounds.Offset(PRightToLeftOffset, 0);
                return _bounds;
            }
            set
            {
                base.Bounds = value;
            }
        }

        //-------------------------------------
        internal protected override void OnPaintBackground(Graphics g)
        {
            Painter.PaintBackground(this, g);
        }

        //-------------------------------------
	}
	///--------------------------------------------------------------------------------------
}
