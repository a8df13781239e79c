/*
 * Carries the result of a hit test on the tree list: the element type, the element, and the row
 * and column indexes. Only code in this assembly can set them.
 */
using System;

namespace SYSALIN.Controls.Grid.Data
{
    public class HitTestData
    {
        private int colIndex;
        private int rowIndex;
        private TreeListElementType elementType;
        private TreeListElement element;

        /// <summary>
        /// Every field starts at its default: indexes 0, element null, and the element type's zero
        /// value.
        /// </summary>
        public HitTestData()
        {
        }

        public TreeListElement Element
        {
            get { return element; }
            internal set { element = value; }
        }

        public TreeListElementType ElementType
        {
            get { return elementType; }
            internal set { elementType = value; }
        }

        public int RowIndex
        {
            get { return rowIndex; }
            internal set { rowIndex = value; }
        }

        public int ColIndex
        {
            get { return colIndex; }
            internal set { colIndex = value; }
        }

        /// <summary>
        /// Renders the four values as four lines joined by Environment.NewLine.
        /// </summary>
        public override string ToString()
        {
            string nl = Environment.NewLine;
            string strTemplate = "ElementType: {0}" + nl + "Element: {1}" + nl + "RowIndex: {2}" + nl + "ColIndex: {3}";
            // Element may be unset; string.Format writes a null element as an empty string.
            return string.Format(strTemplate, ElementType.ToString(), this.Element, RowIndex, ColIndex);
        }

    }
}
