/*
 * Holds the style objects the list controls use for selected and hot-tracked items and for grid
 * check boxes, plus the data of the grid's filter event. Each style container points its child
 * styles' Parent at itself, so a change in a child calls DoRefresh, which climbs the Parent chain
 * until an owner with no Parent ends it. IsDefault and the ShouldSerialize methods let the Windows
 * Forms designer leave out styles that are still at their defaults. Clone builds deep copies that
 * are not attached to any owner. BorderStyle is aliased to the Common type because
 * System.Windows.Forms also declares a type of that name.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Hot-track and selected looks of the LLListBox items; changes repaint the Parent.
    /// </summary>
    [Serializable, TypeConverter(typeof(LLListBoxSelectionStylesConverter))]
    public class LLListBoxSelectionStyles : IRefreshable, IDefault, ICloneable
    {
        /// <summary>
        /// The owner sets this, not this class. While it is null, DoRefresh does nothing, so a
        /// style edited before it is attached causes no repaint.
        /// </summary>
        internal IRefreshable Parent;
        private LLListBoxSelectionStyle PHotTrackStyle = new LLListBoxSelectionStyle();
        private LLListBoxSelectionStyle PSelectedStyle = new LLListBoxSelectionStyle();

        /// <summary>
        /// Wires both initial styles to this container so that their changes bubble up through
        /// DoRefresh.
        /// </summary>
        public LLListBoxSelectionStyles()
        {
            PHotTrackStyle.Parent = this;
            PSelectedStyle.Parent = this;
        }

        public void DoRefresh()
        {
            if (Parent != null)
                Parent.DoRefresh();
        }

        /// <summary>
        /// Forwards the partial repaint region unchanged, so the owner can invalidate just that
        /// area.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
                Parent.DoRefresh(RefreshRactangle);
        }

        [Browsable(false)]
        public bool IsDefault
        {
            // True only when both child styles are default, which lets an owner skip the whole
            // container when serializing.
            get { return PHotTrackStyle.IsDefault && PSelectedStyle.IsDefault; }
        }

        /// <summary>
        /// Makes a deep copy: each child is cloned and passed through the setters, which parent the
        /// copies to the new container and not to this one. The copy's own Parent stays null, so it
        /// refreshes nothing until an owner attaches it.
        /// </summary>
        public object Clone()
        {
            LLListBoxSelectionStyles c = new LLListBoxSelectionStyles();
            c.HotTrackStyle = (LLListBoxSelectionStyle)PHotTrackStyle.Clone();
            c.SelectedStyle = (LLListBoxSelectionStyle)PSelectedStyle.Clone();
            return c;
        }

        [Description("Indicates the Style that will be applied when HotTrack."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLListBoxSelectionStyle HotTrackStyle
        {
            get { return PHotTrackStyle; }
            // Re-parents the assigned style so that its later edits reach this container, then
            // repaints. A null value throws at the Parent assignment.
            set { PHotTrackStyle = value; PHotTrackStyle.Parent = this; DoRefresh(); }
        }

        /// <summary>
        /// The Windows Forms designer calls this by naming convention. Returning false keeps a
        /// default style out of the generated code.
        /// </summary>
        public bool ShouldSerializeHotTrackStyle()
        {
            return !PHotTrackStyle.IsDefault;
        }

        [Description("Indicates the Style that will be applied when Selected."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLListBoxSelectionStyle SelectedStyle
        {
            get { return PSelectedStyle; }
            set { PSelectedStyle = value; PSelectedStyle.Parent = this; DoRefresh(); }
        }

        public bool ShouldSerializeSelectedStyle()
        {
            return !PSelectedStyle.IsDefault;
        }
    }

    /// <summary>
    /// Per-item style of an LLListBoxItem; it holds no value of its own yet, so it is always default.
    /// </summary>
    [Serializable, TypeConverter(typeof(LLListBoxItemLocalStyleConverter))]
    public class LLListBoxItemLocalStyle : IDefault
    {
        [Browsable(false)]
        public bool IsDefault
        {
            // Constant because the class has no settings yet. Any property added later has to be
            // folded into this check, or the item style will still report itself as default.
            get { return true; }
        }
    }

    /// <summary>
    /// Look of a selected or hot-tracked grid row: the list view's selection style, cloneable.
    /// </summary>
    [Serializable, TypeConverter(typeof(LLRichDataGridViewSelectionStyleConverter))]
    public class LLRichDataGridViewSelectionStyle : LLListViewSelectionStyle, ICloneable
    {
        /// <summary>
        /// Copies the background and border styles held in the base class's protected fields by
        /// cloning them through the property setters. The copy's Parent is not set.
        /// </summary>
        public object Clone()
        {
            LLRichDataGridViewSelectionStyle c = new LLRichDataGridViewSelectionStyle();
            c.BackgroundStyle = (PaintStyle)PBackgroundStyle.Clone();
            c.BorderStyle = (BorderStyle)PBorderStyle.Clone();
            return c;
        }
    }

    /// <summary>
    /// Hot-track and selected looks of the LLRichDataGridView rows; changes repaint the Parent.
    /// </summary>
    [Serializable, TypeConverter(typeof(LLRichDataGridViewSelectionStylesConverter))]
    public class LLRichDataGridViewSelectionStyles : IRefreshable, IDefault, ICloneable
    {
        /// <summary>
        /// Plays the same role as in LLListBoxSelectionStyles: it stays null until an owner sets
        /// it, and while null, DoRefresh does nothing.
        /// </summary>
        internal IRefreshable Parent;
        private LLRichDataGridViewSelectionStyle PHotTrackStyle = new LLRichDataGridViewSelectionStyle();
        private LLRichDataGridViewSelectionStyle PSelectedStyle = new LLRichDataGridViewSelectionStyle();

        public LLRichDataGridViewSelectionStyles()
        {
            PHotTrackStyle.Parent = this;
            PSelectedStyle.Parent = this;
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
            get { return PHotTrackStyle.IsDefault && PSelectedStyle.IsDefault; }
        }

        /// <summary>
        /// Deep copy as in LLListBoxSelectionStyles.Clone: the cloned children are parented to the
        /// copy, whose own Parent stays null.
        /// </summary>
        public object Clone()
        {
            LLRichDataGridViewSelectionStyles c = new LLRichDataGridViewSelectionStyles();
            c.HotTrackStyle = (LLRichDataGridViewSelectionStyle)PHotTrackStyle.Clone();
            c.SelectedStyle = (LLRichDataGridViewSelectionStyle)PSelectedStyle.Clone();
            return c;
        }

        [Description("Indicates the Style that will be applied when HotTrack."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLRichDataGridViewSelectionStyle HotTrackStyle
        {
            get { return PHotTrackStyle; }
            // Re-parents the new style to this container and repaints, as the list box version
            // does.
            set { PHotTrackStyle = value; PHotTrackStyle.Parent = this; DoRefresh(); }
        }

        public bool ShouldSerializeHotTrackStyle()
        {
            return !PHotTrackStyle.IsDefault;
        }

        [Description("Indicates the Style that will be applied when Selected."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLRichDataGridViewSelectionStyle SelectedStyle
        {
            get { return PSelectedStyle; }
            set { PSelectedStyle = value; PSelectedStyle.Parent = this; DoRefresh(); }
        }

        public bool ShouldSerializeSelectedStyle()
        {
            return !PSelectedStyle.IsDefault;
        }
    }

    /// <summary>
    /// Check box look of RichDataGridViewCheckColumn: size, custom box style or the system box.
    /// </summary>
    [Serializable, TypeConverter(typeof(LLRichDataGridViewCheckBoxStyleConverter))]
    public class LLRichDataGridViewCheckBoxStyle : IRefreshable, IDefault, ICloneable
    {
        internal IRefreshable Parent;
        /// <summary>
        /// 13 by 13 is the default. IsDefault and ShouldSerializeCheckSize compare against the same
        /// literal, so a new default must be changed in all three places.
        /// </summary>
        protected Size PCheckSize = new Size(13, 13);
        protected LLRichDataGridViewItemStyle PCheckStyle = new LLRichDataGridViewItemStyle();
        /// <summary>
        /// This initial value must match the DefaultValue on CheckVisualStyle and the comparison in
        /// IsDefault.
        /// </summary>
        protected GridItemVisualStyles PCheckVisualStyle = GridItemVisualStyles.System;
        protected bool PEnableThemes = true;

        public LLRichDataGridViewCheckBoxStyle()
        {
            PCheckStyle.Parent = this;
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
            get
            {
                // True only when every field equals its initializer. For example, a CheckSize of
                // 14 by 14 alone makes the style non-default.
                return PCheckSize == new Size(13, 13) && PCheckStyle.IsDefault &&
                    PCheckVisualStyle == GridItemVisualStyles.System && PEnableThemes;
            }
        }

        public object Clone()
        {
            LLRichDataGridViewCheckBoxStyle c = new LLRichDataGridViewCheckBoxStyle();
            c.PCheckSize = PCheckSize;
            c.CheckStyle = (LLRichDataGridViewItemStyle)PCheckStyle.Clone();
            c.PCheckVisualStyle = PCheckVisualStyle;
            c.PEnableThemes = PEnableThemes;
            return c;
        }

        [Category("Appearance"), Description("Indicates the Size of the check box.")]
        public Size CheckSize
        {
            get { return PCheckSize; }
            // No validation is done: any Size, including zero or negative, is stored and a repaint
            // is requested.
            set { PCheckSize = value; DoRefresh(); }
        }

        public bool ShouldSerializeCheckSize()
        {
            return PCheckSize != new Size(13, 13);
        }

        [Category("Appearance"), Description("Indicates the Style of the check box when CheckVisualStyle is Custom."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLRichDataGridViewItemStyle CheckStyle
        {
            get { return PCheckStyle; }
            // Re-parents the new item style so its edits refresh through this check box style up
            // to the grid.
            set { PCheckStyle = value; PCheckStyle.Parent = this; DoRefresh(); }
        }

        public bool ShouldSerializeCheckStyle()
        {
            return !PCheckStyle.IsDefault;
        }

        /// <summary>
        /// The enum and bool properties rely on DefaultValue for designer serialization instead of
        /// ShouldSerialize methods. Those attributes only mark which value to omit, so they must
        /// match the field initializers.
        /// </summary>
        [Category("Appearance"), Description("Indicates whether the check box is drawn by the system or from CheckStyle."),
        DefaultValue(GridItemVisualStyles.System)]
        public GridItemVisualStyles CheckVisualStyle
        {
            get { return PCheckVisualStyle; }
            set { PCheckVisualStyle = value; DoRefresh(); }
        }

        [Category("Appearance"), Description("Causes the system check box to be drawn themed on supported environments."),
        DefaultValue(true)]
        public bool EnableThemes
        {
            get { return PEnableThemes; }
            set { PEnableThemes = value; DoRefresh(); }
        }
    }

    /// <summary>
    /// Data of LLRichDataGridView.FilterChanged: the column whose filter changed.
    /// </summary>
    public class LLRichDataGridViewFilterEventArgs : EventArgs
    {
        /// <summary>
        /// A null column is stored as given. The private setter keeps handlers from replacing the
        /// column after construction.
        /// </summary>
        public LLRichDataGridViewFilterEventArgs(DataGridViewColumn column)
        {
            Column = column;
        }

        public DataGridViewColumn Column { get; private set; }
    }
}
