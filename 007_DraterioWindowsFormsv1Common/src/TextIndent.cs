/*
 * Stores four integer text indents and asks an owning object to redraw whenever one changes. Each
 * setter writes its backing field and then calls DoRefresh, which forwards to Parent only when
 * Parent has been set. Values are not range-checked, so negative numbers are stored as given.
 * IsDefault is true only when all four are zero, matching the DefaultValue(0) attributes.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    [Serializable()]
    [TypeConverter(typeof(TextIndentConverter))]
    public class TextIndent : IRefreshable, IDefault
    {
        private int PLeft = 0;
        private int PTop = 0;
        private int PRight = 0;
        private int PBottom = 0;

        /// <summary>
        /// Set by owning code in this assembly. While it is null, changes are still stored but no
        /// redraw request is passed on.
        /// </summary>
        internal IRefreshable Parent;

        public TextIndent()
            : base()
        {

        }
        public void DoRefresh()
        {
            if (Parent != null)
                Parent.DoRefresh();
        }
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
                Parent.DoRefresh(RefreshRactangle);
        }

        [Browsable(false)]
        public bool IsDefault
        {
            get { return (PLeft == 0 && PTop == 0 && PRight == 0 && PBottom == 0); }
        }


        [Description("Indicates the Left value of the TextIndent.")]
        [DefaultValue(0)]
        public int Left
        {
            get { return PLeft; }
            set { PLeft = value; DoRefresh(); }
        }
        [Description("Indicates the Top value of the TextIndent.")]
        [DefaultValue(0)]
        public int Top
        {
            get { return PTop; }
            set { PTop = value; DoRefresh(); }
        }
        [Description("Indicates the Right value of the TextIndent.")]
        [DefaultValue(0)]
        public int Right
        {
            get { return PRight; }
            set { PRight = value; DoRefresh(); }
        }
        [Description("Indicates the Bottom value of the TextIndent.")]
        [DefaultValue(0)]
        public int Bottom
        {
            get { return PBottom; }
            set { PBottom = value; DoRefresh(); }
        }
    }
}
