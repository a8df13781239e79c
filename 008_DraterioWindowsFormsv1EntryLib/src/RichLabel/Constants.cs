namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
    #region namespaces

    using System;
    using System.Drawing;
    using System.Windows.Forms;

    #endregion

    /// <summary>
    /// Attribute keys of the rich label markup. Changing a value changes what markup authors must
    /// write.
    /// </summary>
    internal class Constants
    {
        /// <summary>
        /// Used as a part of the link tag.
        /// </summary>
        internal const string ATT_VERT_ALIGNMENT = "verticalalignment";

        /// <summary>
        /// Used as a part of the link tag.
        /// </summary>
        internal const string ATT_HOR_ALIGNMENT = "horizontalalignment";

        /// <summary>
        /// Used as a part of the image tag.
        /// </summary>
        internal const string ATT_FILE_NAME = "filename";

        /// <summary>
        /// Used as a part of the th, td, b, span, and link tags.
        /// </summary>
        internal const string ATT_BACK_COLOR = "backcolor";

        /// <summary>
        /// Used as a part of the th, td, b, span, font, and link tags.
        /// </summary>
        internal const string ATT_FORE_COLOR = "forecolor";

        /// <summary>
        /// Used as a part of the image tag.
        /// </summary>
        internal const string ATT_SMALL_IMAGE = "smallimageindex";

        /// <summary>
        /// Used as a part of the image tag.
        /// </summary>
        internal const string ATT_LARGE_IMAGE = "largeimageindex";

        /// <summary>
        /// Used as a part of the image tag.
        /// </summary>
        internal const string ATT_RES_IMAGE = "resource";
        /// <summary>
        /// Used as a part of the th, td, b, span, font, image, and link tags.

        /// </summary>
        internal const string ATT_STYLE = "style";

        /// <summary>
        /// Used as a part of the font tag.
        /// </summary>
        internal const string ATT_FONT_NAME = "fontname";

        /// <summary>
        /// Used as a part of the font tag.
        /// </summary>
        internal const string ATT_FONT_SIZE = "fontsize";

        /// <summary>
        /// Used as a part of the th, td, b, font, image, and link tags.
        /// </summary>
        internal const string ATT_FONT_BOLD = "bold";

        /// <summary>
        /// Used as a part of the th, td, b, font, image, and link tags.
        /// </summary>
        internal const string ATT_FONT_ITALIC = "italic";

        /// <summary>
        /// Used as a part of the th, td, b, font, image, and link tags.
        /// </summary>
        internal const string ATT_FONT_UNDERLINE = "underline";

        /// <summary>
        /// Used as a part of the image tag.
        /// </summary>
        internal const string ATT_WIDTH = "width";

        /// <summary>
        /// Used as a part of the link tag.
        /// </summary>
        internal const string ATT_HREF = "href";

        /// <summary>
        /// Used as a part of the th, td, b, font, image, and link tags
        /// </summary>
        internal const string ATT_HINT = "tooltiphint";

        /// <summary>
        /// This is the number of pixels to add to the total line height of an element line. 
        /// </summary>
        internal const int LINE_SPACE = 1;
    }

    #region ElementLine
    /// <summary>
    /// One laid-out line. LineWidth is the running x where the next element goes, and it starts at
    /// the left padding. LineTop is its y, and LineHeight is the tallest element on it.
    /// </summary>
    internal class ElementLine : IDisposable
    {
        private int PLineWidth;
        private int PLineHeight;
        private int PLineTop;
        private System.Collections.ArrayList PElements = new System.Collections.ArrayList();

        public ElementLine()
		{

		}

        public int LineWidth
        {
            get
            {
                return PLineWidth;
            }
            set
            {
                PLineWidth = value;
            }
        }
        public int LineHeight
        {
            get
            {
                return PLineHeight;
            }
            set
            {
                PLineHeight = value;
            }
        }
        public int LineTop
        {
            get
            {
                return PLineTop;
            }
            set
            {
                PLineTop = value;
            }
        }
        public System.Collections.ArrayList Elements
        {
            get
            {
                return PElements;
            }
            set
            {
                PElements = value;
            }
        }

        #region IDisposable Members

        ~ElementLine()
        {
            Dispose();
        }

        /// <summary>
        /// This only clears the list; the elements themselves are not disposed. The finalizer
        /// reaches the same code.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);

            if (PElements != null)
            {
                PElements.Clear();
            }
        }

        #endregion
    }
    #endregion

    #region ElementLineCollection
    /// <summary>
    /// Lines produced by laying out an element tree. Width and Height give the laid-out size, with
    /// left and top padding counted in.
    /// </summary>
    internal class Paragraph : System.Collections.ArrayList
    {
        private int PParagraphWidth;
        private int PParagraphHeight;

        /// <summary>
        /// A null owner gives an empty paragraph with Width and Height of 0.
        /// </summary>
        public Paragraph(BaseElement owner, Graphics g)
        {
            if (owner != null)
                CreateLines(owner, g);
        }

        private void CreateLines(BaseElement owner, Graphics g)
        {
            // Lines start at the left padding, so only the right padding is taken off the limit.
            // Example: MaximumWidth 200 with padding left 4 and right 6 gives lines that start at
            // x 4 and break past x 194.
            int yPos = owner.Padding.Top;
            int maxWidth = CalculateMaximumWidth(owner);
            maxWidth = maxWidth - owner.Padding.Right;

            BreakElementsIntoLines(owner, g, ref (yPos), null, maxWidth, owner.Padding.Left);

            // At least one line exists here, because BreakElementsIntoLines creates one when given
            // no line.
            ElementLine lastLine = (ElementLine)this[this.Count - 1];

            // A trailing line with no elements, left by a final break, is dropped and one pixel is
            // taken off the height.
            if (lastLine.Elements.Count == 0)
            {
                this.Remove(lastLine);
                yPos--;
            }
            else
            {
                yPos = yPos + lastLine.LineHeight;

                // Every column of a row is stretched to the last line's top and height so the
                // cells line up.
                if (owner is RowElement)
                {
                    foreach (ColElement col in owner.Container.Components)
                    {
                        col.SetBounds(col.Bounds.Left, lastLine.LineTop, col.Bounds.Width, lastLine.LineHeight);
                    }
                }
            }

            if (Count > 0)
            {
                PParagraphWidth = Math.Max(lastLine.LineWidth, PParagraphWidth);
                // When lines exist, the reported width is never less than the available width.
                PParagraphWidth = Math.Max(maxWidth, PParagraphWidth);
                PParagraphHeight = yPos;
            }

        }

        /// <summary>
        /// Recursive. Decorator elements pass in the current line so their children continue on it
        /// rather than starting a new one.
        /// </summary>
        private void BreakElementsIntoLines(BaseElement element, Graphics g, ref int yPos, ElementLine lastLine, int parentWidth, int Left)
        {
            int MyFontHeight = (int)element.Font.GetHeight(g);
            ElementLine MyLine = lastLine;

            if (MyLine == null)
            {
                MyLine = CreateNewLine(element, ref yPos, !(element is TableElement) && !(element is RowElement), Left);
            }

            // A row never wraps; all its columns are placed on one line.
            bool allowBreak = !(element is RowElement);
            bool lastElementWasBR = false;

            // In right-to-left rows the columns are processed last to first. The BR flag still
            // looks at the preceding child in collection order.
            if (element.HostControl.RightToLeft == RightToLeft.Yes && element is RowElement)
            {
                for (int i = element.Container.Components.Count - 1; i >= 0; i--)
                {
                    if (i > 0)
                    {
                        if (element.Container.Components[i - 1] is BrElement)
                        {
                            lastElementWasBR = true;
                        }
                        else
                        {
                            lastElementWasBR = false;
                        }
                    }

                    ProcessLine((BaseElement)element.Container.Components[i], g, allowBreak, ref yPos, ref MyLine, parentWidth, MyFontHeight, element, Left, lastElementWasBR);
                }
            }
            else
            {
                BaseElement lastMyChild = null;
                foreach (BaseElement MyChild in element.Container.Components)
                {
                    if (lastMyChild != null)
                    {
                        if (lastMyChild is BrElement)
                        {
                            lastElementWasBR = true;
                        }
                        else
                        {
                            lastElementWasBR = false;
                        }
                    }

                    ProcessLine(MyChild, g, allowBreak, ref yPos, ref MyLine, parentWidth, MyFontHeight, element, Left, lastElementWasBR);
                    lastMyChild = MyChild;
                }
            }
        }

        private void ProcessLine(BaseElement MyChild, Graphics g, bool allowBreak, ref int yPos, ref ElementLine MyLine, int parentWidth, int MyFontHeight, BaseElement element, int Left, bool lastElementWasBR)
        {
            // check element visibility
            if (!MyChild.Visible)
            {
                return;
            }

            // Measure true element.
            MyChild.CalculateLayout(g);

            if (allowBreak)
            {

                // A new line starts for a BR, for a nested row, or when the child would pass the
                // available width.
                if ((MyChild is BrElement) || (MyChild is RowElement) || ((MyLine.LineWidth + MyChild.Bounds.Width) > parentWidth))
                {
                    if (MyLine.Elements.Count > 0)
                    {
                        //reached end of line, try to create another line.
                        yPos = yPos + MyLine.LineHeight;
                        PParagraphWidth = Math.Max(MyLine.LineWidth, PParagraphWidth);

                        if (MyChild is BrElement)
                        {
                            // Two BRs in a row add a blank line of the parent font height. For
                            // example, a font height of 13 moves the next line down a further 13
                            // pixels.
                            if (lastElementWasBR)
                            {
                                yPos = yPos + MyFontHeight;
                            }
                        }

                        // A line opened for a row gets no LINE_SPACE pixel.
                        MyLine = CreateNewLine(element, ref yPos, !(MyChild is RowElement), Left);
                    }
                    else
                    {

                        //there are no elements on the current line... display anyway

                        if (MyChild is BrElement)
                        {
                            if (lastElementWasBR)
                            {
                                yPos = yPos + MyFontHeight;
                            }
                            MyLine = CreateNewLine(element, ref yPos, true, Left);
                            return;
                        }
                        else
                        {
                            // An element wider than the limit still goes on the empty line and
                            // overflows it.
                            PParagraphWidth = Math.Max(MyLine.LineWidth, PParagraphWidth);
                        }
                    }
                }
            }

            if (MyChild is DecoratorElement)
            {
                BreakElementsIntoLines(MyChild, g, ref yPos, MyLine, parentWidth, Left);
                // The decorator's children may have opened new lines, so layout continues on the
                // last one.
                MyLine = (ElementLine)this[this.Count - 1];
            }
            else
            {
                //set element position
                MyChild.SetBounds(MyLine.LineWidth, MyLine.LineTop, MyChild.Bounds.Width, MyChild.Bounds.Height);
                MyLine.Elements.Add(MyChild);

                //add element width and align height top
                MyLine.LineWidth += MyChild.Bounds.Width;
                MyLine.LineHeight = Math.Max(MyLine.LineHeight, MyChild.Bounds.Height);
            }
        }

        public int Width
        {
            get
            {
                return PParagraphWidth;
            }
        }

        public int Height
        {
            get
            {
                return PParagraphHeight;
            }
        }

        private ElementLine CreateNewLine(BaseElement element, ref int yPos, bool useLineSpace, int Left)
        {
            if (useLineSpace)
            {
                yPos = yPos + Constants.LINE_SPACE;
            }

            ElementLine MyLine = new ElementLine();
            MyLine.LineWidth = Left;
            MyLine.LineTop = yPos;
            this.Add(MyLine);
            return MyLine;
        }

        /// <summary>
        /// The last column of a row gets whatever width is left. Example: row MaximumWidth 300 with
        /// padding 5 and 5, and earlier columns of 100 and 80, gives the last column 110.
        /// </summary>
        private int CalculateMaximumWidth(BaseElement element)
        {
            int maxWidth = element.MaximumWidth;

            if (element is ColElement)
            {
                try
                {
                    RowElement MyRow = ((ColElement)element).GetParentRow();
                    int colcount = MyRow.GetColumnCount() - 1;

                    // colcount is the index of the last column here, and the comparison is by
                    // reference.
                    if (MyRow.Container.Components[colcount] == element)
                    {
                        //last column... size must fit parent exactly
                        maxWidth = MyRow.MaximumWidth - MyRow.Padding.Left - MyRow.Padding.Right;

                        for (int x = 0; x < colcount; x++)
                        {
                            ColElement MyCol = (ColElement)MyRow.Container.Components[x];
                            maxWidth = maxWidth - MyCol.MaximumWidth;
                        }

                        if (maxWidth != element.Bounds.Width)
                        {
                            element.SetBounds(0, 0, maxWidth, element.Bounds.Height);
                            element.MaximumWidth = maxWidth;
                        }
                    }
                }
                catch (InvalidCastException)
                {
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }

            return maxWidth;
        }
    }
    #endregion
}
