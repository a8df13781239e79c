/*
 * Holds the appearance and autocomplete settings of an edit box as a designer-editable style
 * object. Each setter stores its value. Where the value belongs to a text box, the setter also
 * copies it into RefTextBox, then calls DoRefresh, which passes the refresh up to Parent.
 * UpdateTextBox copies every stored setting into RefTextBox in one pass. The ShouldSerialize and
 * Reset pairs tell the designer which values to write and how to restore them, and IsDefault
 * reports whether every setting still has its initial value.
 */
namespace Draterio.Windows.Forms.v1.Common
{
    using System;
    using System.ComponentModel;
    using System.ComponentModel.Design.Serialization;
    using System.Drawing;
    using System.Windows.Forms;

    [TypeConverter(typeof(EditBoxStyleConverter)), Serializable]
    public class EditBoxStyle : IRefreshable, IDisposable, IDefault
    {
        protected System.Windows.Forms.AutoCompleteStringCollection PAutoCompleteCustomSource = new System.Windows.Forms.AutoCompleteStringCollection();
        protected System.Windows.Forms.AutoCompleteMode PAutoCompleteMode;
        protected System.Windows.Forms.AutoCompleteSource PAutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None;
        protected BorderStyle PBorderStyle = new BorderStyle();
        protected System.Drawing.Color PBackColor = SystemColors.Window;
        protected System.Windows.Forms.Cursor PCursor = Cursors.IBeam;
        protected System.Drawing.Font PFont = new Font("Microsoft Sans Serif", 8.25f);
        protected System.Drawing.Color PForeColor = SystemColors.WindowText;
        protected System.Drawing.Color PFlashBackColor = Color.FromArgb(0xfd, 240, 0xbf);
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.ButtonBar;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.ModernBlue;
        protected EditBoxStateStyles PStateStyles = new EditBoxStateStyles();
        protected HorizontalAlignment PTextAlign;
        /// <summary>
        /// Receives refresh requests from this object and its child styles. While Parent is null,
        /// DoRefresh does nothing.
        /// </summary>
        internal IRefreshable Parent;
        internal KCaptionControlBase MyParent;
        /// <summary>
        /// The text box that the text-related settings are copied into. Setters check it for null
        /// before using it.
        /// </summary>
        internal TextBox RefTextBox = new TextBox();

        public EditBoxStyle()
        {
            // Child styles get this object as their parent, so a change inside them triggers
            // DoRefresh through here.
            this.PBorderStyle.Parent = this;
            this.PStateStyles.Parent = this;
            this.PAutoCompleteCustomSource.CollectionChanged += new System.ComponentModel.CollectionChangeEventHandler(this.PAutoCompleteCustomSource_CollectionChanged);
        }

        private void PAutoCompleteCustomSource_CollectionChanged(object sender, CollectionChangeEventArgs e)
        {
            if (this.RefTextBox != null)
            {
                this.RefTextBox.AutoCompleteCustomSource.Clear();
                // Rebuilds the text box's list from the full collection on each change instead of
                // applying just the one change. For example, adding "a" to ["b"] clears the text
                // box's list and then adds ["b", "a"].
                string[] items = new string[this.PAutoCompleteCustomSource.Count];
                this.PAutoCompleteCustomSource.CopyTo(items, 0);
                this.RefTextBox.AutoCompleteCustomSource.AddRange(items);
            }
        }

        public void DoRefresh()
        {
            if (this.Parent != null)
            {
                this.Parent.DoRefresh();
            }
        }

        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (this.Parent != null)
            {
                this.Parent.DoRefresh(RefreshRactangle);
            }
        }

        public void Dispose()
        {
        }

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when both child styles report default and each field equals its
                // initial value. The font is compared with Equals against a newly created
                // Microsoft Sans Serif 8.25 font, and the cursor is compared by reference with
                // Cursors.IBeam.
                return ((((((this.PBorderStyle.IsDefault && this.PStateStyles.IsDefault) && ((this.PFont.Equals(new Font("Microsoft Sans Serif", 8.25f)) && this.PForeColor.Equals(SystemColors.WindowText)) && this.PBackColor.Equals(SystemColors.Window))) && ((this.PTextAlign == HorizontalAlignment.Left) && (this.PCursor == Cursors.IBeam) && ((this.POffice2003Scheme == Office2003Schemes.ButtonBar) && this.POffice2007Scheme == Office2007Schemes.ModernBlue))) && (this.PFlashBackColor == System.Drawing.Color.FromArgb(253, 240, 191))) && (this.PAutoCompleteCustomSource.Count == 0)) && (this.PAutoCompleteMode == AutoCompleteMode.None)) && (this.PAutoCompleteSource == AutoCompleteSource.None);
            }
        }

        [Category("Appearance"), Description("Indicates the BorderStyle of the control."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public BorderStyle BorderStyle
        {
            get
            {
                return this.PBorderStyle;
            }
            set
            {
                this.PBorderStyle = value;
                // A newly assigned BorderStyle is re-parented, so its own changes still refresh
                // through this object.
                this.PBorderStyle.Parent = this;
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeBorderStyle()
        {
            return !this.PBorderStyle.IsDefault;
        }

        [Description("Indicates the Font of the EditBox.")]
        public Font Font
        {
            get
            {
                return this.PFont;
            }
            set
            {
                this.PFont = value;
                if (this.RefTextBox != null)
                {
                    this.RefTextBox.Font = this.PFont;
                }
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeFont()
        {
            // Font is compared by value with a new Font instance, because comparing by reference
            // would never match.
            return !this.PFont.Equals(new Font("Microsoft Sans Serif", 8.25f));
        }

        public void ResetFont()
        {
            this.Font = new Font("Microsoft Sans Serif", 8.25f);
        }

        [Description("Indicates the ForeColor of the EditBox.")]
        public Color ForeColor
        {
            get
            {
                return this.PForeColor;
            }
            set
            {
                this.PForeColor = value;
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeForeColor()
        {
            return !this.PForeColor.Equals(SystemColors.ControlText);
        }

        public void ResetForeColor()
        {
            this.ForeColor = SystemColors.ControlText;
        }

        [Description("Indicates the BackColor of the EditBox.")]
        public Color BackColor
        {
            get
            {
                return this.PBackColor;
            }
            set
            {
                this.PBackColor = value;
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeBackColor()
        {
            return !this.PBackColor.Equals(SystemColors.Window);
        }

        public void ResetBackColor()
        {
            this.BackColor = SystemColors.Window;
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Description("Indicates the StateStyles of the control."), Category("Appearance")]
        public EditBoxStateStyles StateStyles
        {
            get
            {
                return this.PStateStyles;
            }
            set
            {
                this.PStateStyles = value;
                this.PStateStyles.Parent = this;
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeStateStyles()
        {
            return !this.PStateStyles.IsDefault;
        }

        [DefaultValue(HorizontalAlignment.Left), Category("Appearance"), Description("Indicates how the text should be aligned.")]
        public HorizontalAlignment TextAlign
        {
            get
            {
                return this.PTextAlign;
            }
            set
            {
                // TextAlign, AutoCompleteMode and AutoCompleteSource only update the text box and
                // do not call DoRefresh.
                this.PTextAlign = value;
                if (this.RefTextBox != null)
                {
                    this.RefTextBox.TextAlign = value;
                }
            }
        }

        [Description("The cursor that appears when mouse passes over the EditBox.")]
        public System.Windows.Forms.Cursor Cursor
        {
            get
            {
                return this.PCursor;
            }
            set
            {
                this.PCursor = value;
                if (this.RefTextBox != null)
                {
                    this.RefTextBox.Cursor = this.PCursor;
                }
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeCursor()
        {
            return !this.PCursor.Equals(Cursors.IBeam);
        }

        public void ResetCursor()
        {
            this.Cursor = Cursors.IBeam;
        }

        [Category("Appearance"), Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003."), DefaultValue(Office2003Schemes.ButtonBar)]
        public Office2003Schemes Office2003Scheme
        {
            get
            {
                return this.POffice2003Scheme;
            }
            set
            {
                this.POffice2003Scheme = value;
                this.DoRefresh();
            }
        }

        [DefaultValue(Office2007Schemes.ModernBlue), Category("Appearance"), Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
        public Office2007Schemes Office2007Scheme
        {
            get
            {
                return this.POffice2007Scheme;
            }
            set
            {
                this.POffice2007Scheme = value;
                this.DoRefresh();
            }
        }

        [Description("Indicates the BackColor of the EditBox.")]
        public Color FlashBackColor
        {
            get
            {
                return this.PFlashBackColor;
            }
            set
            {
                this.PFlashBackColor = value;
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeFlashBackColor()
        {
            return !this.PFlashBackColor.Equals(System.Drawing.Color.FromArgb(253, 240, 191));
        }

        public void ResetFlashBackColor()
        {
            this.FlashBackColor = System.Drawing.Color.FromArgb(253, 240, 191);
        }

        [Description("The StringCollection to use when the AutoCompleteSource property is set to CustomSource.")]
        public System.Windows.Forms.AutoCompleteStringCollection AutoCompleteCustomSource
        {
            get
            {
                return this.PAutoCompleteCustomSource;
            }
        }

        public bool ShouldSerializeAutoCompleteCustomSource()
        {
            // The designer writes the custom source only when it holds at least one entry.
            return !(this.PAutoCompleteCustomSource.Count == 0);
        }

        [Description("Indicates the text completion behavior of the EditBox."), DefaultValue(System.Windows.Forms.AutoCompleteMode.None)]
        public System.Windows.Forms.AutoCompleteMode AutoCompleteMode
        {
            get
            {
                return this.PAutoCompleteMode;
            }
            set
            {
                if (this.RefTextBox != null)
                {
                    this.RefTextBox.AutoCompleteMode = value;
                }
                this.PAutoCompleteMode = value;
            }
        }

        [Description("IThe autocomplete source, which can be one of the values from AutoCompleteMode enumeration."), DefaultValue(System.Windows.Forms.AutoCompleteSource.None)]
        public System.Windows.Forms.AutoCompleteSource AutoCompleteSource
        {
            get
            {
                return this.PAutoCompleteSource;
            }
            set
            {
                if (this.RefTextBox != null)
                {
                    this.RefTextBox.AutoCompleteSource = value;
                }
                this.PAutoCompleteSource = value;
            }
        }

        internal void UpdateTextBox()
        {
            // The mode, source, alignment, cursor and font are assigned only when they differ from
            // the text box's current value. The autocomplete list is always cleared and filled
            // again.
            if (this.PAutoCompleteMode != this.RefTextBox.AutoCompleteMode)
            {
                this.RefTextBox.AutoCompleteMode = this.PAutoCompleteMode;
            }
            if (this.PAutoCompleteSource != this.RefTextBox.AutoCompleteSource)
            {
                this.RefTextBox.AutoCompleteSource = this.PAutoCompleteSource;
            }
            this.RefTextBox.AutoCompleteCustomSource.Clear();
            string[] items = new string[this.PAutoCompleteCustomSource.Count];
            this.PAutoCompleteCustomSource.CopyTo(items, 0);
            this.RefTextBox.AutoCompleteCustomSource.AddRange(items);
            if (this.PTextAlign != this.RefTextBox.TextAlign)
            {
                this.RefTextBox.TextAlign = this.PTextAlign;
            }
            if (this.PCursor != this.RefTextBox.Cursor)
            {
                this.RefTextBox.Cursor = this.PCursor;
            }
            if (this.PFont != this.RefTextBox.Font)
            {
                this.RefTextBox.Font = this.PFont;
            }
            this.DoRefresh();
        }
    }
}
