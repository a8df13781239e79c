/*
 * Represents one entry of an InnerListBox-owned list: it holds a display value, key, description,
 * tag, two image indexes, a check state, a selection flag and a local style, and tells its owner
 * when these change. Setters skip unchanged values, store the new one, then ask the owner to
 * repaint through RefreshView or RefreshItem. CheckState and Selected also raise change flags on
 * the owner before storing and call FirePendingChanges after. Display text is cached from Value
 * and drives both ToString and sorting. A separate converter lets the designer rebuild an
 * LLComboBoxButton through its parameterless constructor.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing.Design;
using System.Reflection;
using Draterio.Windows.Forms.v1.Common;

#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    #region LLListBoxItem

    /// <summary>
    /// Items order by their display text through CompareTo, and repaint through DoRefresh. The
    /// owner and bounds are not serialized, so a deserialized item comes back with no owner and
    /// must be added to a list again before any setter repaints anything.
    /// </summary>
    [Serializable]
    [TypeConverter(typeof(Draterio.Windows.Forms.v1.ListLib.LLListBoxItemConverter))]
    public class LLListBoxItem : IComparable, IRefreshable
    {
        #region Internal variables

        /// <summary>
        /// Source of the display text; GetText caches its string form in cachedToString.
        /// </summary>
        protected object PValue;
        protected object PKey;
        /// <summary>
        /// Both image indexes start at -1, matching the [DefaultValue(-1)] on ImageIndex and
        /// SignImageIndex, so the designer treats them as unset.
        /// </summary>
        protected int PImageIndex = -1;
        protected string PDescription = string.Empty;
        protected int PSignImageIndex = -1;
        /// <summary>
        /// Starts at the enum's zero value, Unchecked, matching the property's DefaultValue.
        /// </summary>
        protected CheckState PCheckState;
        protected bool PSelected;
        /// <summary>
        /// Null means the text is not computed yet. Only the Value setter clears it, so changing
        /// the value object in place leaves the old text until Value is reassigned.
        /// </summary>
        protected string cachedToString;
        protected object PTag;
        /// <summary>
        /// Null while the item belongs to no list; every member that notifies or measures checks it
        /// first and does nothing without it.
        /// </summary>
        [NonSerialized]
        protected internal InnerListBox POwner;
        [NonSerialized]
        protected internal Rectangle PBounds = new Rectangle();
        /// <summary>
        /// ShouldSerializeStyle compares this against its default state.
        /// </summary>
        protected LLListBoxItemLocalStyle PStyle = new LLListBoxItemLocalStyle();

        #endregion
        #region Constructors

        /// <summary>
        /// Shorter constructors leave the omitted fields at their initializers: null key, empty
        /// description, Unchecked, and -1 for both images. Passing a null description stores null
        /// over the empty default.
        /// </summary>
        public LLListBoxItem(object value, object key, string description, CheckState checkState, int imageIndex, int signImageIndex)
        {
            this.PValue = value;
            this.PKey = key;
            this.PDescription = description;
            this.PCheckState = checkState;
            this.PImageIndex = imageIndex;
            this.PSignImageIndex = signImageIndex;
        }
        public LLListBoxItem(object value, object key, string description, CheckState checkState)
        {
            this.PValue = value;
            this.PKey = key;
            this.PDescription = description;
            this.PCheckState = checkState;
        }
        public LLListBoxItem(object value, object key, string description)
        {
            this.PValue = value;
            this.PKey = key;
            this.PDescription = description;
        }
        public LLListBoxItem(object value, string description)
        {
            this.PValue = value;
            this.PDescription = description;
        }
        public LLListBoxItem(object value)
        {
            this.PValue = value;
        }
        /// <summary>
        /// Chains to the value constructor, so a new item displays and sorts as "item".
        /// </summary>
        public LLListBoxItem()
            : this("item")
        {
        }

        #endregion
        #region Methods

        /// <summary>
        /// Repaints the whole owner control; an unowned item does nothing.
        /// </summary>
        public void DoRefresh()
        {
            if (POwner != null)
                POwner.Invalidate();
        }
        /// <summary>
        /// Repaints only the given area, which the Style setter uses to limit the repaint to this
        /// item's bounds.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (POwner != null)
                POwner.Invalidate(RefreshRactangle);
        }

        #endregion
        #region Properties

        #region Data

        [Category("Data")]
        [DefaultValue(null)]
        [Editor(typeof(Draterio.Windows.Forms.v1.Common.ObjectTypeUITypeEditor), typeof(UITypeEditor))]
        [Description("Indicates an extra data field to store a value.")]
        public object Tag
        {
            // Tag changes trigger no repaint and do not affect the display text.
            set { PTag = value; }
            get { return PTag; }
        }
        [Category("Data")]
        [DefaultValue(null)]
        [Editor(typeof(Draterio.Windows.Forms.v1.Common.ObjectTypeUITypeEditor), typeof(UITypeEditor))]
        public object Value
        {
            // The equality test compares object references, so an equal but separately boxed
            // number or a distinct equal string still counts as a change and repaints. Clearing
            // the cache before RefreshView makes the owner read the new text.
            set
            {
                if (PValue == value)
                    return;
                PValue = value;
                cachedToString = null;
                if (POwner != null)
                    POwner.RefreshView(this, true);
            }
            get { return PValue; }
        }
        [DefaultValue(null)]
        [Editor(typeof(Draterio.Windows.Forms.v1.Common.ObjectTypeUITypeEditor), typeof(UITypeEditor))]
        [Category("Data")]
        public object Key
        {
            // Key changes neither repaint nor alter the display or sort text.
            set { PKey = value; }
            get { return PKey; }
        }
        [Category("Data")]
        [DefaultValue("")]
        [Editor(typeof(MultilineStringEditor), typeof(UITypeEditor))]
        public string Description
        {
            // String == compares contents, so assigning identical text skips the repaint.
            set
            {
                if (PDescription == value)
                    return;
                PDescription = value;
                if (POwner != null)
                    POwner.RefreshView(this, true);
            }
            get { return PDescription; }
        }

        #endregion
        #region Appearance

        [Description("Indicates the Style of Item.")]
        [Category("Appearance")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLListBoxItemLocalStyle Style
        {
            get { return PStyle; }
            // There is no equality check, so every assignment repaints. Bounds() makes the owner
            // lay out again first; unowned it returns Rectangle.Empty, and DoRefresh then does
            // nothing.
            set
            {
                PStyle = value;
                this.DoRefresh(this.Bounds());
            }
        }
        /// <summary>
        /// Designer hook paired with Style: together with Content visibility, the style's nested
        /// properties are written only when they differ from the defaults.
        /// </summary>
        public bool ShouldSerializeStyle()
        {
            return !PStyle.IsDefault;
        }
        [TypeConverter(typeof(ImageIndexConverter))]
        [DefaultValue(-1)]
        [Description("Indicates the Index of the Image to be picked up from the ImageList.")]
        [Editor(typeof(Draterio.Windows.Forms.v1.Common.ImageIndexUITypeEditor), typeof(UITypeEditor))]
        [Category("Appearance")]
        public int ImageIndex
        {
            // Image changes repaint through RefreshItem, while Value and Description go through
            // RefreshView with true.
            set
            {
                if (PImageIndex == value)
                    return;
                PImageIndex = value;
                if (POwner != null)
                    POwner.RefreshItem(this);
            }
            get { return PImageIndex; }
        }
        [Editor(typeof(Draterio.Windows.Forms.v1.Common.ImageIndexUITypeEditor), typeof(UITypeEditor))]
        [TypeConverter(typeof(ImageIndexConverter))]
        [DefaultValue(-1)]
        [Description("Indicates the Index of the SignImage to be picked up from the ImageList.")]
        [Category("Appearance")]
        public int SignImageIndex
        {
            set
            {
                if (PSignImageIndex == value)
                    return;
                PSignImageIndex = value;
                if (POwner != null)
                    POwner.RefreshItem(this);
            }
            get { return PSignImageIndex; }
        }

        #endregion
        #region Behavior

        [Category("Behavior")]
        [DefaultValue(CheckState.Unchecked)]
        public CheckState CheckState
        {
            // Flags are set before PCheckState changes because the tests read the old state.
            // Example: Unchecked to Checked sets checkedChanged and uncheckedChanged but not
            // indeterminateChanged. The state is stored before FirePendingChanges so that handlers
            // see the new value.
            set
            {
                if (PCheckState == value)
                    return;
                if (POwner != null)
                {
                    if ((value == CheckState.Checked) || (PCheckState == CheckState.Checked))
                        POwner.checkedChanged = true;
                    if ((value == CheckState.Indeterminate) || (PCheckState == CheckState.Indeterminate))
                        POwner.indeterminateChanged = true;
                    if ((value == CheckState.Unchecked) || (PCheckState == CheckState.Unchecked))
                        POwner.uncheckedChanged = true;
                }
                PCheckState = value;
                if (POwner != null)
                {
                    POwner.RefreshItem(this);
                    POwner.FirePendingChanges();
                }
            }
            get { return PCheckState; }
        }
        [Category("Behavior")]
        [DefaultValue(false)]
        public bool Selected
        {
            // Both flags are set whichever way the selection flips, before storing, and pending
            // changes fire only after the item has repainted.
            set
            {
                if (PSelected == value)
                    return;
                if (POwner != null)
                {
                    POwner.selectedChanged = true;
                    POwner.unSelectedChanged = true;
                }
                PSelected = value;
                if (POwner != null)
                {
                    POwner.RefreshItem(this);
                    POwner.FirePendingChanges();
                }
            }
            get { return PSelected; }
        }

        #endregion

        #endregion

        #region Protected helper methods

        /// <summary>
        /// Returns null for an item that is in no list.
        /// </summary>
        internal InnerListBox GetOwner()
        {
            return POwner;
        }


        #endregion
        #region Internal helper methods

        internal bool Owned()
        {
            return (POwner != null);
        }
        /// <summary>
        /// Not a plain getter: an owned item forces the owner's ReallyRefreshView so PBounds is
        /// current before returning it.
        /// </summary>
        internal Rectangle Bounds()
        {
            if (POwner == null)
                return Rectangle.Empty;
            POwner.ReallyRefreshView();
            return PBounds;
        }
        /// <summary>
        /// Concatenation turns a null value into an empty string; a value of 42 caches "42" and
        /// returns it until Value is set again.
        /// </summary>
        internal string GetText()
        {
            if (cachedToString == null)
                cachedToString = PValue + "";
            return cachedToString;
        }
        public override string ToString()
        {
            return GetText();
        }
        /// <summary>
        /// Takes the item out through the owner's Items collection; an unowned item is left
        /// untouched.
        /// </summary>
        internal void Remove()
        {
            if (POwner != null)
                POwner.Items.Remove(this);
        }
        #region IComparable Members

        /// <summary>
        /// Both sides go through string concatenation, so this item's cached text is compared with
        /// obj's ToString, and null compares as an empty string. The comparison ignores case, so
        /// "apple" against "Apple" gives 0.
        /// </summary>
        public int CompareTo(object obj)
        {
            return String.Compare(this + "", obj + "", true);
        }

        #endregion

        #endregion
    }

    #endregion

    #region LLComboBoxButtonConverter

    /// <summary>
    /// Designer support for LLComboBoxButton, showing it as an expandable node in the property
    /// grid.
    /// </summary>
    internal class LLComboBoxButtonConverter : ExpandableObjectConverter
    {
        // Methods
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(InstanceDescriptor))
            {
                // The value is ignored: code generation always uses the parameterless constructor,
                // and false marks the descriptor incomplete, so the serializer still writes the
                // button's properties afterwards.
                ConstructorInfo member = typeof(LLComboBoxButton).GetConstructor(Type.EmptyTypes);
                return new InstanceDescriptor(member, null, false);
            }
            // An empty string leaves the collapsed node blank beside its expander.
            if (destType == typeof(string))
            {
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }

    #endregion
}
