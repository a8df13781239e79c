using System;
using System.Collections.Generic;

namespace System.Drawing.Html
{
    /// <summary>
    /// Represents an anonymous block box that is generated when needed.
    /// See CSS 2.1 Specification section 9.2.1.1 (http://www.w3.org/TR/CSS21/visuren.html#anonymous-block-level)
    /// </summary>
    public class CssAnonymousBlockBox : CssBox
    {
        public CssAnonymousBlockBox(CssBox parent)
            : base(parent)
        {
            // An anonymous box always lays out as a block.
            Display = CssConstants.Block;
        }

        /// <summary>
        /// Insert an anonymous block box before the specified box in the parents boxes
        /// </summary>
        /// <param name="parent">parent to insert in</param>
        /// <param name="insertBefore">the box to insert before it</param>
        public CssAnonymousBlockBox(CssBox parent, CssBox insertBefore)
            : this(parent)
        {
            // The index is read before the removal. The box therefore lands directly before
            // insertBefore only if it was not ahead of it in the list.
            int index = parent.Boxes.IndexOf(insertBefore);

            // insertBefore must already be a child of parent.
            if (index < 0)
                throw new Exception("insertBefore box doesn't exist on parent");

            parent.Boxes.Remove(this);
            parent.Boxes.Insert(index, this);
        }
    }

    /// <summary>
    /// Represents an anonymous block box that is generated when needed for zero spacing white spaces.
    /// </summary>
    public class CssAnonymousSpaceBlockBox : CssAnonymousBlockBox
    {
        public CssAnonymousSpaceBlockBox(CssBox parent)
            : base(parent)
        {
            // Display none keeps these whitespace-only boxes from taking space.
            Display = CssConstants.None;
        }

        /// <summary>
        /// Insert an anonymous block box before the specified box in the parents boxes
        /// </summary>
        /// <param name="parent">parent to insert in</param>
        /// <param name="insertBefore">the box to insert before it</param>
        public CssAnonymousSpaceBlockBox(CssBox parent, CssBox insertBefore)
            : base(parent, insertBefore)
        {
            Display = CssConstants.None;
        }
    }
}
