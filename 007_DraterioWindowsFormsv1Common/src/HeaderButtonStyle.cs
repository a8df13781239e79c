/*
 * Holds a set of header-button settings (size, gap, alignment and a button collection) and passes
 * every change on to an owner so it can repaint. Each property setter stores its value and then
 * calls DoRefresh, which forwards to Parent when one is set. The collection is given this object
 * as its Parent in the constructor and whenever Buttons is replaced. IsDefault and the
 * ShouldSerialize/Reset pairs compare against the fields' initial values, so the designer can skip
 * settings that were left unchanged.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Custom Style Of Buttons For Headers.
    /// </summary>
    [TypeConverter(typeof(HeaderButtonStyleConverter))]
    public class HeaderButtonStyle : IRefreshable, IDefault, System.ICloneable
    {
        #region Definitions

        // Parent Is Needed For RePainting!
        internal IRefreshable Parent;

        // Defaults
        protected Size PButtonSize = Size.Empty;
        /// <summary>
        /// This starting value must stay equal to the DefaultValue(1) on ButtonGap and to the check
        /// in IsDefault, or the designer and IsDefault will disagree about what counts as default.
        /// </summary>
        protected int PButtonGap = 1;

        /// <summary>
        /// The collection starts empty, which IsDefault and ShouldSerializeButtons rely on (Count 0
        /// counts as default).
        /// </summary>
        protected HeaderButtonCollection PButtons = new HeaderButtonCollection();
        protected LeftRightAlignment PButtonAlignment = LeftRightAlignment.Right;

        #endregion

        #region Constructor

        public HeaderButtonStyle()
        {
            // The collection gets its back link here; the Buttons setter sets it again when the
            // collection is swapped.
            PButtons.Parent = this;
        }

        #endregion

        #region IRefreshable Members

        public void DoRefresh()
        {
            // With no owner attached, the refresh is simply dropped, so the style can be built and
            // edited on its own.
            if (Parent != null)
                Parent.DoRefresh();
        }

        public void DoRefresh(System.Drawing.Rectangle RefreshRactangle)
        {
            if (Parent != null)
                Parent.DoRefresh(RefreshRactangle);
        }

        #endregion

        #region Default Implementor Members

        /// <summary>
        /// Indicates That The Object Has Default Property Values Or Not.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // This is true only when all four fields still hold their initial values; for
                // example, ButtonGap 2 with no buttons gives false.
                return ((PButtonSize == Size.Empty) && (PButtonGap == 1) && (PButtons.Count == 0) && (PButtonAlignment == LeftRightAlignment.Right));
            }
        }

        #endregion

        #region Cloning

        /// <summary>
        /// Gets A Copy Of The Object.
        /// </summary>
        /// <returns>A Cloned Object Of The Current Object.</returns>
        public object Clone()
        {
            // The copy's constructor gives it its own empty collection, already linked back to the
            // copy.
            HeaderButtonStyle PObject = new HeaderButtonStyle();

            // These setters call DoRefresh on the copy, whose Parent is still null, so cloning
            // does not trigger a repaint of this object's owner.
            PObject.ButtonAlignment = this.PButtonAlignment;
            PObject.ButtonGap = this.PButtonGap;

            // Each button of this collection is passed to the copy's Add, in enumeration order.
            foreach (HeaderButton field in this.PButtons)
                PObject.Buttons.Add(field);

            PObject.ButtonSize = this.PButtonSize;

            return PObject;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Indicates the desired size of the ELHeaderButton.
        /// </summary>
        [Description("Indicates the desired size of the ELHeaderButton.")]
        public Size ButtonSize { get { return PButtonSize; } set { PButtonSize = value; DoRefresh(); } }
        /// <summary>
        /// A Size can't be given as a DefaultValue attribute argument, so this method and
        /// ResetButtonSize tell the designer what the default is.
        /// </summary>
        public bool ShouldSerializeButtonSize() { return (!this.PButtonSize.Equals(Size.Empty)); }
        public void ResetButtonSize() { ButtonSize = Size.Empty; }

        /// <summary>
        /// Indicates The Gap Between Buttons.
        /// </summary>
        [DefaultValue(1),
         Description("Indicates the Gap between ELHeaderButtons.")]
        public int ButtonGap { get { return PButtonGap; } set { PButtonGap = value; DoRefresh(); } }

        /// <summary>
        /// Indicates a Collection of ELHeaderButtons.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
         Description("Indicates a Collection of ELHeaderButtons.")]
        public HeaderButtonCollection Buttons { get { return PButtons; } set { PButtons = value; PButtons.Parent = this; DoRefresh(); } }
        /// <summary>
        /// The Buttons setter assigns Parent to whatever collection it is given, so a replacement
        /// collection must not be null.
        /// </summary>
        public bool ShouldSerializeButtons() { return (PButtons.Count != 0); }
        public void ResetButtons() { Buttons.Clear(); }

        /// <summary>
        /// Indicates the alignment of the Buttons.
        /// </summary>
        [Category("Appearance"),
         Description("Indicates the alignment of the Buttons."),
         DefaultValue(LeftRightAlignment.Right)]
        public System.Windows.Forms.LeftRightAlignment ButtonAlignment { get { return PButtonAlignment; } set { PButtonAlignment = value; DoRefresh(); } }

        #endregion
    }
}
