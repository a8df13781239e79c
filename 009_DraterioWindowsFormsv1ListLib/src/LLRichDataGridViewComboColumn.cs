namespace Draterio.Windows.Forms.v1.ListLib
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
	using System.Xml.Serialization;

	using Draterio.Windows.Forms.v1.Common;
	
	/// <summary>
	/// Represents a column which has a RichDataGridViewComboCell as its template.
	/// Contains LLRichDataGridViewComboButton which defines the look of the button on the EditBox.
	/// Contains an LLListBox which defines the look of the DropDown portion. Cell shares this contol with others.
	/// </summary>
	[ToolboxBitmap(typeof(RichDataGridViewComboColumn), "RichDataGridViewComboColumn.ico")]
	[Designer(typeof(Draterio.Windows.Forms.v1.ListLib.Design.RichDataGridViewComboColumnDesigner))]
	public class RichDataGridViewComboColumn : DataGridViewColumn, IRefreshable, ISupportInitialize, IStyleManager
    {
        protected LLRichDataGridViewComboButton PButtonStyle = new LLRichDataGridViewComboButton();
        protected int PMaxDropDownItems = 8;
        protected Size PDropDownSize = Size.Empty;
        protected bool PAutoComplete = true;
        protected DisplayTypes PComboDisplayType = DisplayTypes.TextAndImage;
        protected DropDownStyles PDropDownStyle = DropDownStyles.DropDownList;
        protected char PCheckedDisplaySeparator = ',';
        protected ComboValueTypes PComboValueType = ComboValueTypes.SelectedKey;
        protected DropDownShadowTypes PDropDownShadowType;
        private KStyleManager PStyleManager;
        protected TextStyle PTextStyle = new TextStyle();
        protected bool PControlFirstCreation = true;
        protected bool Initializing;
        /// <summary>
        /// Gets and Sets the TextStyle that of this control.
        /// </summary>
        internal TextStyle TextStyle
        {
            get
            {
                return this.PTextStyle;
            }
        }
        /// <summary>
        /// Gets or sets whether the control is being created the first time since it has been put or created on a form or not.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public bool ControlFirstCreation
        {
            get
            {
                return this.PControlFirstCreation;
            }
            set
            {
                this.PControlFirstCreation = value;
            }
        }

        /// <summary>
        /// Gets the managing KStyleManager of this control/component.
        /// </summary>
        [Category("Style Manager")]
        [Description("Indicates the KStyleManager who manages the style of this control/component.")]
        [DefaultValue(null)]
        public KStyleManager StyleManager
        {
            get
            {
                return this.PStyleManager;
            }
            set
            {
                // The old manager releases this column before the new one takes it, so a column is
                // never listed by two managers. Passing null simply detaches the column.
                if (this.PStyleManager != null)
                {
                    this.PStyleManager.ExcludeClass(this);
                }
                this.PStyleManager = value;
                if (this.PStyleManager != null)
                {
                    this.PStyleManager.IncludeClass(this);
                }
            }
        }


        /// <summary>
        /// Initializes a new RichDataGridViewComboColumn object.
        /// </summary>
        public RichDataGridViewComboColumn()
            : base(new RichDataGridViewComboCell())
        {
            // The button style gets this column as its parent so it can call back for repaints.
            // ButtonStyle's setter redoes this for any replacement object.
            this.PButtonStyle.Parent = this;
            // The shared list box starts hidden, so adding it to the grid's Controls does not show
            // it over the cells.
            this.MyListBox.Visible = false;
        }

        /// <summary>
        /// Causes a repaint of the column.
        /// </summary>
        public void DoRefresh()
        {
            // With no grid attached there is nothing to repaint, so the call does nothing. The
            // grid repaints later once the column is added.
            if (this.DataGridView != null)
                this.DataGridView.InvalidateColumn(this.Index);
        }
        /// <summary>
        /// Causes a repaint of the column.
        /// </summary>
        /// <param name="RefreshRactangle">Client Region to refresh </param>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            // The rectangle is ignored, and the whole column is invalidated, the same as the
            // overload without parameters.
            if (this.DataGridView != null)
                this.DataGridView.InvalidateColumn(this.Index);
        }

        /// <summary>
        /// Marks the control/component as INITIALIZING.
        /// </summary>
        public void BeginInit()
        {
            this.Initializing = true;
        }
        /// <summary>
        /// Calls OnFinishingInitialization member.
		/// Marks the control/component as NOT INITIALIZING.
        /// </summary>
        public void EndInit()
        {
            // The fix-up must run before Initializing is cleared. Once the flag is false, setting
            // DropDownStyle goes through the Checked/DropDown check again.
            this.OnFinishingInitialization();
            
            this.Initializing = false;
        }
        /// <summary>
        /// Do the necessary initialization.
        /// This member is called before ending initialization and expected to call DoRefresh within.
        /// </summary>
        protected void OnFinishingInitialization()
        {
            // This catches Checked combined with any style other than DropDownList, not just
            // DropDown, and resets the style to DropDownList. It runs while Initializing is still
            // true, so the setter's exception cannot fire. The setter's DoRefresh is what repaints
            // the column.
            if (this.ComboBoxType == ListBoxTypes.Checked && this.PDropDownStyle != DropDownStyles.DropDownList)
            {
                DropDownStyle = DropDownStyles.DropDownList;
            }
        }

        #region ListBox members
        /// <summary>
        /// Gets or sets the ComboBox type, standard or checked.
        /// </summary>
        [Category("Behavior")]
        [Description("Indicates ComboBox type, standard or checked.")]
        [DefaultValue(ListBoxTypes.Standard)]
        public ListBoxTypes ComboBoxType
        {
            get
            {
                return MyListBox.ListBoxType;
            }
            set
            {
                // The Checked/DropDown check is skipped between BeginInit and EndInit. This lets
                // designer code assign the two properties in either order.
                // OnFinishingInitialization then forces DropDownList if the pair ended up invalid.
                if (this.Initializing == false && value == ListBoxTypes.Checked && this.PDropDownStyle == DropDownStyles.DropDown)
                {
                    throw new ArgumentException("Cannot change the ComboBoxType to 'Checked' while DropDownStyle is 'DropDown'.");
                }
                MyListBox.ListBoxType = value;
            }
        }
        /// <summary>
        /// Gets or sets wheter clicking an item should cause the item to be checked in CheckedComboBox type.
        /// </summary>
        [Category("Behavior")]
        [Description("Indicates whether clicking an item should cause the item to be checked in CheckedComboBox type.")]
        [DefaultValue(false)]
        public bool CheckOnClick
        {
            get
            {
                return MyListBox.CheckOnClick;
            }
            set
            {
                MyListBox.CheckOnClick = value;
            }
        }

        /// <summary>
        /// Gets and sets the data that will be set as the cell'value.
        /// </summary>
        [Category("Data")]
        [Description("Indicates what kind of selection data should be set to Value of cells.")]
        [DefaultValue(ComboValueTypes.SelectedKey)]
        public ComboValueTypes ComboValueType
        {
            get
            {
                return this.PComboValueType;
            }
            set
            {
                this.PComboValueType = value;
            }
        }

        [Description("Indicates the character used to separate CheckedItems while shown in EditBox portion.")]
        [DefaultValue(",")]
        [Category("Appearance")]
        public char CheckedDisplaySeparator
        {
            get
            {
                return this.PCheckedDisplaySeparator;
            }
            set
            {
                this.PCheckedDisplaySeparator = value;
                // Only appearance setters call DoRefresh. Setters that pass a value to the list
                // box leave any repainting to LLListBox.
                DoRefresh();
            }
        }
        /// <summary>
        /// Gets or sets the style of ComboBox.
		/// Cannot be set to 'DropDown' while ComboBoxType is 'Checked'
        /// </summary>
        [Category("Appearance")]
        [Description("Controls the appearance and functionality of the ComboBox.")]
        [DefaultValue(DropDownStyles.DropDownList)]
        public DropDownStyles DropDownStyle
        {
            get
            {
                return PDropDownStyle;
            }
            set
            {
                // This is the mirror of the check in ComboBoxType. Outside initialization, a
                // Checked list can never be given a free-text DropDown style.
                if (this.Initializing == false && MyListBox.ListBoxType == ListBoxTypes.Checked && value == DropDownStyles.DropDown)
                {
                    throw new ArgumentException("Cannot change the DropDownStyle to 'DropDown' while ComboBoxType is 'Checked'.");
                }
                this.PDropDownStyle = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Gets or sets whether Image will be displayed in EditBox portion if an ImageList is associated with the control.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates whether Image will be displayed in EditBox portion if an ImageList is associated with the control.")]
        [DefaultValue(DisplayTypes.TextAndImage)]
        public DisplayTypes ComboDisplayType
        {
            get
            {
                return this.PComboDisplayType;
            }
            set
            {
                this.PComboDisplayType = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Gets or sets the desired color scheme of the DropDown portion.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the Office2003 Color Scheme to be used by the Items in DropDown portion if ItemVisualStyle is Office2007.")]
        [DefaultValue(Office2007Schemes.Blue)]
        public Office2007Schemes DropDownItemOffice2007Scheme
        {
            get
            {
                return MyListBox.Office2007Scheme;
            }
            set
            {
                MyListBox.Office2007Scheme = value;
            }
        }

        /// <summary>
        /// Gets or sets the VisualStyle of the Items in DropDown portion.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the VisualStyle of the Items in DropDown portion.")]
        [DefaultValue(ControlVisualStyles.Office2007)]
        public ControlVisualStyles DropDownItemVisualStyle
        {
            get
            {
                return MyListBox.VisualStyle;
            }
            set
            {
                MyListBox.VisualStyle = value;
            }
        }
        /// <summary>
        /// Gets or sets the container style of the DropDown portion.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the ContainerStyle of the DropDown portion.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ContainerStyle DropDownContainerStyle
        {
            get
            {
                return MyListBox.ContainerStyle;
            }
            set
            {
                MyListBox.ContainerStyle = value;
            }
        }
        /// <summary>
        /// Checks whether to serialize ContainerStyle property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownContainerStyle()
        {
            return !this.MyListBox.ContainerStyle.IsDefault;
        }
        /// <summary>
        /// Gets or sets the HeaderStyle of the DropDown portion.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the HeaderStyle of the DropDown portion.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public HeaderStyle DropDownHeaderStyle
        {
            get
            {
                return MyListBox.HeaderStyle;
            }
            set
            {
                MyListBox.HeaderStyle = value;
            }
        }
        /// <summary>
        /// Checks whether to serialize DropDownHeaderStyle property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownHeaderStyle()
        {
            return !this.MyListBox.HeaderStyle.IsDefault;
        }
        /// <summary>
        /// Gets or sets the FooterStyle of the DropDown portion.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the FooterStyle of the DropDown portion.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public HeaderStyle DropDownFooterStyle
        {
            get
            {
                return MyListBox.FooterStyle;
            }
            set
            {
                MyListBox.FooterStyle = value;
            }
        }
        /// <summary>
        /// Checks whether to serialize DropDownFooterStyle property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownFooterStyle()
        {
            return !this.MyListBox.FooterStyle.IsDefault;
        }
        /// <summary>
        /// Gets or sets the maximum count of item which will be shown in dropdown portion.
        /// </summary>
        [Category("Behavior")]
        [Description("Indicates the maximum count of item which will be shown in dropdown portion.")]
        [DefaultValue(8)]
        public int MaxDropDownItems
        {
            get { return this.PMaxDropDownItems; }
            set { this.PMaxDropDownItems = value; }
        }

        /// <summary>
        /// Gets or sets the dropdown size.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the dropdown size.")]
        public Size DropDownSize
        {
            get
            {
                return this.PDropDownSize;
            }
            set
            {
                this.PDropDownSize = value;
            }
        }
        /// <summary>
        /// Checks whether to serialize DropDownSize property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownSize()
        {
            // Size.Empty means no explicit drop-down size was given. Only a size other than Empty
            // is written out by the designer.
            return !this.PDropDownSize.Equals(Size.Empty);
        }
        /// <summary>
        /// Resets the DropDownSize property to its default value.
        /// </summary>
        public void ResetDropDownSize()
        {
            DropDownSize = Size.Empty;
        }

        /// <summary>
        /// Gets or sets whether typing into the EditBox should cause an AutoComplete from items.
        /// </summary>
        [Category("Behavior")]
        [Description("Indicates whether typing into the EditBox should cause an AutoComplete from items.")]
        [DefaultValue(true)]
        public bool AutoComplete
        {
            get
            {
                return this.PAutoComplete;
            }
            set
            {
                this.PAutoComplete = value;
            }
        }

        /// <summary>
        /// Gets or sets the LLRichDataGridViewComboButton object that determines the look of the dropdown button.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the ButtonStyle of the ComboBox control.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLRichDataGridViewComboButton ButtonStyle
        {
            get
            {
                return this.PButtonStyle;
            }
            set
            {
                this.PButtonStyle = value;
                this.PButtonStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Checks whether to serialize ButtonStyle property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeButtonStyle()
        {
            return !PButtonStyle.IsDefault;
        }

        /// <summary>
        /// Gets or sets the items.
        /// </summary>
        [Category("Data")]
        [Description("Indicates the Items in the ComboBox.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLListBoxItemCollection Items
        {
            get
            {
                return MyListBox.Items;
            }
        }
        /// <summary>
        /// Checks whether to serialize Items property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeItems()
        {
            // Items are written out only when there is at least one. ResetItems then clears them.
            return !(MyListBox.Items.Count == 0);
        }
        public void ResetItems()
        {
            this.MyListBox.Items.Clear();
        }
        /// <summary>
        /// Gets or sets whether HotTrack rectangle should be drawn when mouse passes over the items.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates whether HotTrack rectangle should be drawn when mouse passes over the items.")]
        [DefaultValue(true)]
        public bool DropDownHotTrackItem
        {
            get
            {
                return MyListBox.HotTrackItem;
            }
            set
            {
                MyListBox.HotTrackItem = value;
            }
        }

        /// <summary>
        /// Gets or sets the ImageList to be used to set item icons.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the ImageList to be used to set item icons.")]
        [DefaultValue(null)]
        public ImageList ImageList
        {
            get
            {
                return MyListBox.ImageList;
            }
            set
            {
                MyListBox.ImageList = value;
            }
        }

        /// <summary>
        /// Gets or sets the desired item size.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the desired item size.")]
        public Size DropDownItemSize
        {
            get
            {
                return MyListBox.ItemSize;
            }
            set
            {
                MyListBox.ItemSize = value;
            }
        }
        /// <summary>
        /// Checks whether to serialize DropDownItemSize property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownItemSize()
        {
            // 40 by 16 is the item size this column treats as default. It must match
            // ResetDropDownItemSize, or a reset value would still be serialized.
            return !MyListBox.ItemSize.Equals(new Size(40, 16));
        }
        /// <summary>
        /// Resets the DropDownItemSize property to its default value.
        /// </summary>
        public void ResetDropDownItemSize()
        {
            DropDownItemSize = new Size(40, 16);
        }
        /// <summary>
        /// Gets or sets if values in dropdown should be displayed in columns horizontally.
        /// </summary>
        [Category("Behavior")]
        [Description("Indicates if values in dropdown should be displayed in columns horizontally.")]
        [DefaultValue(false)]
        public bool MultiColumn
        {
            get
            {
                return MyListBox.MultiColumn;
            }
            set
            {
                MyListBox.MultiColumn = value;
            }
        }
        /// <summary>
        /// Gets or sets whether the DropDown list is sorted.
        /// </summary>
        [Category("Behavior")]
        [Description("Indicates whether the DropDown list is sorted.")]
        [DefaultValue(false)]
        public bool Sorted
        {
            get
            {
                return MyListBox.Sorted;
            }
            set
            {
                MyListBox.Sorted = value;
            }
        }
        /// <summary>
        /// Gets or sets the ForeColor of the DropDown item.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the ForeColor of the DropDown item.")]
        public Color DropDownItemForeColor
        {
            get
            {
                return MyListBox.ItemForeColor;
            }
            set
            {
                MyListBox.ItemForeColor = value;
            }
        }
        /// <summary>
        /// Checks whether to serialize ItemForeColor property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownItemForeColor()
        {
            // The default color here must be the same one the reset method below assigns.
            return !MyListBox.ItemForeColor.Equals(SystemColors.ControlText);
        }
        /// <summary>
        /// Resets the ItemForeColor property to its default value.
        /// </summary>
        public void ResetDropDownItemForeColor()
        {
            DropDownItemForeColor = SystemColors.ControlText;
        }
        /// <summary>
        /// Gets or sets the ForeColor of the DropDown Item Description.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the ForeColor of the DropDown Item Description.")]
        public Color DropDownDescriptionForeColor
        {
            get
            {
                return MyListBox.DescriptionForeColor;
            }
            set
            {
                MyListBox.DescriptionForeColor = value;
            }
        }
        /// <summary>
        /// Checks whether to serialize DescriptionForeColor property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownDescriptionForeColor()
        {
            return !MyListBox.DescriptionForeColor.Equals(SystemColors.ControlDark);
        }
        /// <summary>
        /// Resets the DescriptionForeColor property to its default value.
        /// </summary>
        public void ResetDropDownDescriptionForeColor()
        {
            DropDownDescriptionForeColor = SystemColors.ControlDark;
        }
        /// <summary>
        /// Gets or sets the SelectionStyle of the item.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the SelectionStyle of the item.")]
        public LLListBoxSelectionStyles DropDownItemSelectionStyle
        {
            get
            {
                return MyListBox.ItemSelectionStyle;
            }
            set
            {
                MyListBox.ItemSelectionStyle = value;
            }
        }
        /// <summary>
        /// Checks whether to serialize ItemSelectionStyle property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownItemSelectionStyle()
        {
            return !MyListBox.ItemSelectionStyle.IsDefault;
        }
        /// <summary>
        /// Gets or sets the list that this control will get it's items.
        /// </summary>
        [Category("Data")]
        [Description("Indicates the list that this control will get it's items.")]
        [AttributeProvider(typeof(IListSource))]
        [DefaultValue(null)]
        [RefreshProperties(RefreshProperties.Repaint)]
        public object DataSource
        {
            get
            {
                return MyListBox.DataSource;
            }
            set
            {
                MyListBox.DataSource = value;
            }
        }
        /// <summary>
        /// Gets or sets the property to use as the value in the items in the control.
        /// </summary>
        [Category("Data")]
        [Description("Indicates the property to use as the value in the items in the control.")]
        [DefaultValue("")]
        [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
        [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design",
        typeof(System.Drawing.Design.UITypeEditor))]
        public string ValueMember
        {
            get
            {
                return MyListBox.ValueMember;
            }
            set
            {
                MyListBox.ValueMember = value;
            }
        }

        /// <summary>
        /// Gets or sets the property to use as the key in the items in the control.
        /// </summary>
        [Category("Data")]
        [Description("Indicates the property to use as the key in the items in the control.")]
        [DefaultValue("")]
        [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
        [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design",
        typeof(System.Drawing.Design.UITypeEditor))]
        public string KeyMember
        {
            get
            {
                return MyListBox.KeyMember;
            }
            set
            {
                MyListBox.KeyMember = value;
            }
        }
        /// <summary>
        /// Gets or sets the property to use as the imageindex in the items in the control.
        /// </summary>
        [Category("Data")]
        [Description("Indicates the property to use as the imageindex in the items in the control.")]
        [DefaultValue("")]
        [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
        [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design",
        typeof(System.Drawing.Design.UITypeEditor))]
        public string ImageIndexMember
        {
            get
            {
                return MyListBox.ImageIndexMember;
            }
            set
            {
                MyListBox.ImageIndexMember = value;
            }
        }
        /// <summary>
        /// Gets or sets the property to use as the signimageindex in the items in the control.
        /// </summary>
        [Category("Data")]
        [Description("Indicates the property to use as the signimageindex in the items in the control.")]
        [DefaultValue("")]
        [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
        [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design",
        typeof(System.Drawing.Design.UITypeEditor))]
        public string SignImageIndexMember
        {
            get
            {
                return MyListBox.SignImageIndexMember;
            }
            set
            {
                MyListBox.SignImageIndexMember = value;
            }
        }
        /// <summary>
        /// Gets or sets the property to use as the description in the items in the control.
        /// </summary>
        [Category("Data")]
        [Description("Indicates the property to use as the description in the items in the control.")]
        [DefaultValue("")]
        [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
        [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design",
        typeof(System.Drawing.Design.UITypeEditor))]
        public string DescriptionMember
        {
            get
            {
                return MyListBox.DescriptionMember;
            }
            set
            {
                MyListBox.DescriptionMember = value;
            }
        }

        /// <summary>
        /// Gets or sets the property to use as the checkstate in the items in the control.
        /// </summary>
        [Category("Data")]
        [Description("Indicates the property to use as the checkstate in the items in the control.")]
        [DefaultValue("")]
        [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
        [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design",
        typeof(System.Drawing.Design.UITypeEditor))]
        public string CheckStateMember
        {
            get
            {
                return MyListBox.CheckStateMember;
            }
            set
            {
                MyListBox.CheckStateMember = value;
            }
        }
        /// <summary>
        /// Gets or sets the type of shadow effect for DropDown window.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the type of shadow effect for DropDown window.")]
        [DefaultValue(DropDownShadowTypes.System)]
        public DropDownShadowTypes DropDownShadowType
        {
            get
            {
                return this.PDropDownShadowType;
            }
            set
            {
                this.PDropDownShadowType = value;
            }
        }
        /// <summary>
        /// Gets or sets the Font of the dropdown item's description.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the Font of the dropdown item's description.")]
        public Font DropDownDescriptionFont
        {
            get
            {
                return MyListBox.DescriptionFont;
            }
            set
            {
                MyListBox.DescriptionFont = value;
            }
        }
        /// <summary>
        /// Checks whether to serialize Font property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownDescriptionFont()
        {
            // Each call builds a new Font to compare against. Font equality compares the family,
            // size, style and unit, so a fresh instance with the same settings counts as equal.
            return !MyListBox.DescriptionFont.Equals(new Font("Microsoft Sans Serif", (float)8.25, FontStyle.Regular, GraphicsUnit.Point));
        }
        /// <summary>
        /// Resets the Font property to its default value.
        /// </summary>
        public void ResetDropDownDescriptionFont()
        {
            // Each reset assigns a new Font object to the list box.
            DropDownDescriptionFont = new Font("Microsoft Sans Serif", (float)8.25, FontStyle.Regular, GraphicsUnit.Point);
        }

        /// <summary>
        /// Gets or sets the alignment of SignImage.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the alignment of SignImage.")]
        [DefaultValue(VerticalAlignment.Bottom)]
        public VerticalAlignment DropDownSignImageAlignment
        {
            get
            {
                return MyListBox.SignImageAlignment;
            }
            set
            {
                MyListBox.SignImageAlignment = value;
            }
        }
        /// <summary>
        /// Gets or sets the Style of the SignImage Background.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the Style of the SignImage Background.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle DropDownSignImageBackgroundStyle
        {
            get
            {
                return MyListBox.SignImageBackgroundStyle;
            }
            set
            {
                MyListBox.SignImageBackgroundStyle = value;
                // The assigned style is re-parented to this column, so its change notifications
                // come here instead of to its previous owner.
                MyListBox.SignImageBackgroundStyle.Parent = this;
            }
        }
        /// <summary>
        /// Checks whether to serialize SignImageBackgroundStyle property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownSignImageBackgroundStyle()
        {
            return !MyListBox.SignImageBackgroundStyle.IsDefault;
        }
        /// <summary>
        /// Gets or sets the ImageList to be used to pick sign images.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the ImageList to be used to pick sign images.")]
        [DefaultValue(null)]
        public ImageList DropDownSignImageList
        {
            get
            {
                return MyListBox.SignImageList;
            }
            set
            {
                MyListBox.SignImageList = value;
            }
        }
        /// <summary>
        /// Gets or sets whether Nodes should show SignImages.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates whether Nodes should show SignImages.")]
        [DefaultValue(false)]
        public bool DropDownShowSignImages
        {
            get
            {
                return MyListBox.ShowSignImages;
            }
            set
            {
                MyListBox.ShowSignImages = value;
            }
        }

        /// <summary>
        /// Gets or sets whether Alternate items should be drawn with the background defined in AlternateItemBackgroundStyle.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates whether Alternate items should be drawn with the background defined in AlternateItemBackgroundStyle.")]
        [DefaultValue(false)]
        public bool DropDownAlternateItems
        {
            get
            {
                return MyListBox.AlternateItems;
            }
            set
            {
                MyListBox.AlternateItems = value;
            }
        }
        /// <summary>
        /// Gets or sets the Style of the Alternate Item Background.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the Style of the Alternate Item Background.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle DropDownAlternateItemBackgroundStyle
        {
            get
            {
                return MyListBox.AlternateItemBackgroundStyle;
            }
            set
            {
                MyListBox.AlternateItemBackgroundStyle = value;
                MyListBox.AlternateItemBackgroundStyle.Parent = this;
            }
        }
        /// <summary>
        /// Checks whether to serialize AlternateItemBackgroundStyle property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeAlternateDropDownItemBackgroundStyle()
        {
            return !MyListBox.AlternateItemBackgroundStyle.IsDefault;
        }
        /// <summary>
        /// Gets or sets the Style of the  Item Background.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the Style of the  Item Background.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle DropDownItemBackgroundStyle
        {
            get
            {
                return MyListBox.ItemBackgroundStyle;
            }
            set
            {
                MyListBox.ItemBackgroundStyle = value;
                MyListBox.ItemBackgroundStyle.Parent = this;
            }
        }
        /// <summary>
        /// Checks whether to serialize ItemBackgroundStyle property's value or not. (Used by designer)
        /// </summary>
        /// <returns>A Boolean value.</returns>
        public bool ShouldSerializeDropDownItemBackgroundStyle()
        {
            return !MyListBox.ItemBackgroundStyle.IsDefault;
        }

        /// <summary>
        /// Gets or sets the Text of the DropDown Header part.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the Text of the DropDown Header part.")]
        [Localizable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string DropDownHeaderText
        {
            get
            {
                return MyListBox.HeaderStyle.TextStyle.Text;
            }
            set
            {
                MyListBox.HeaderStyle.TextStyle.Text = value;
            }
        }
        /// <summary>
        /// Gets or sets the Text of the DropDown Footer part.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the Text of the DropDown Footer part.")]
        [Localizable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string DropDownFooterText
        {
            get
            {
                return MyListBox.FooterStyle.TextStyle.Text;
            }
            set
            {
                MyListBox.FooterStyle.TextStyle.Text = value;
            }
        }
        #endregion

        /// <summary>
        /// One list box per column holds almost all the drop-down settings and the items. The
        /// properties above read and write it directly, so it has to exist before any of them run.
        /// A field initializer guarantees that, since it runs before the constructor body.
        /// </summary>
        internal LLListBox MyListBox = new LLListBox();
        /// <summary>
        /// Does the necessary work to know that this object has been attached to a DataGridView.
        /// </summary>
        protected override void OnDataGridViewChanged()
        {
            if (this.DataGridView != null)
            {
                // Every column hosts its own LLListBox inside the grid's Controls. The constructor
                // hides it, and cells share it as the drop-down. When the column is attached to a
                // different grid, the box is added there. Nothing here removes it from the
                // previous grid.
                this.DataGridView.Controls.Add(MyListBox);
            }
            base.OnDataGridViewChanged();
        }
        /// <summary>
        /// Creates an exact copy of this column.
        /// </summary>
        /// <returns>The new RichDataGridViewComboColumn.</returns>
        public override object Clone()
        {
            // This relies on base.Clone creating an instance of the runtime type, which is
            // RichDataGridViewComboColumn. The cast with "as" would give null for any other type,
            // and the next line would then fail.
            RichDataGridViewComboColumn CloneColumn = base.Clone() as RichDataGridViewComboColumn;
            CloneColumn.ControlFirstCreation = this.PControlFirstCreation;
            // This hands over the same button style object, not a copy. The setter then makes the
            // clone its Parent, so later DoRefresh calls from the button reach the clone rather
            // than this column.
            CloneColumn.ButtonStyle = this.PButtonStyle;
            CloneColumn.AutoComplete = this.PAutoComplete;
            CloneColumn.CheckedDisplaySeparator = this.PCheckedDisplaySeparator;
            CloneColumn.ComboDisplayType = this.PComboDisplayType;
            // The data source, image lists and font are shared by reference, so a change made to
            // one of them shows in both columns.
            CloneColumn.DataSource = this.DataSource;
            CloneColumn.DescriptionMember = this.DescriptionMember;
            // The paint, container, header, footer and selection styles are cloned so the two
            // columns do not share them. Each setter repoints the copy's Parent at the clone where
            // the setter does so.
            CloneColumn.DropDownAlternateItemBackgroundStyle = (PaintStyle)this.DropDownAlternateItemBackgroundStyle.Clone();
            CloneColumn.DropDownAlternateItems = this.DropDownAlternateItems;
            CloneColumn.DropDownContainerStyle = (ContainerStyle)this.DropDownContainerStyle.Clone();
            CloneColumn.DropDownDescriptionFont = this.DropDownDescriptionFont;
            CloneColumn.DropDownDescriptionForeColor = this.DropDownDescriptionForeColor;
            CloneColumn.DropDownFooterStyle = (HeaderStyle)this.DropDownFooterStyle.Clone();
            CloneColumn.DropDownFooterText = this.DropDownFooterText;
            CloneColumn.DropDownHeaderStyle = (HeaderStyle)this.DropDownHeaderStyle.Clone();
            CloneColumn.DropDownHeaderText = this.DropDownHeaderText;
            CloneColumn.DropDownHotTrackItem = this.DropDownHotTrackItem;
            CloneColumn.DropDownItemBackgroundStyle = (PaintStyle)this.DropDownItemBackgroundStyle.Clone();
            CloneColumn.DropDownItemForeColor = this.DropDownItemForeColor;
            CloneColumn.DropDownItemOffice2007Scheme = this.DropDownItemOffice2007Scheme;
            CloneColumn.DropDownItemSelectionStyle = (LLListBoxSelectionStyles)this.DropDownItemSelectionStyle.Clone();
            CloneColumn.DropDownItemSize = this.DropDownItemSize;
            CloneColumn.DropDownItemVisualStyle = this.DropDownItemVisualStyle;
            CloneColumn.DropDownShadowType = this.DropDownShadowType;
            CloneColumn.DropDownShowSignImages = this.DropDownShowSignImages;
            CloneColumn.DropDownSignImageAlignment = this.DropDownSignImageAlignment;
            CloneColumn.DropDownSignImageBackgroundStyle = (PaintStyle)this.DropDownSignImageBackgroundStyle.Clone();
            CloneColumn.DropDownSignImageList = this.DropDownSignImageList;
            CloneColumn.DropDownSize = this.DropDownSize;
            // The clone's list box starts out Standard, so this DropDownStyle setter never throws,
            // even for DropDown. The Checked/DropDown rule is enforced only when ComboBoxType is
            // set below.
            CloneColumn.DropDownStyle = this.DropDownStyle;
            CloneColumn.ImageIndexMember = this.ImageIndexMember;
            CloneColumn.ImageList = this.ImageList;
            CloneColumn.KeyMember = this.KeyMember;
            CloneColumn.MaxDropDownItems = this.MaxDropDownItems;
            CloneColumn.MultiColumn = this.MultiColumn;
            CloneColumn.SignImageIndexMember = this.SignImageIndexMember;
            CloneColumn.Sorted = this.Sorted;
            CloneColumn.ValueMember = this.ValueMember;
            // ComboBoxType is set after DropDownStyle. The clone is not inside BeginInit/EndInit
            // here, so its ComboBoxType setter throws if the clone's DropDownStyle is already
            // DropDown when Checked arrives. Setting DropDownStyle first keeps that check
            // meaningful for the copied pair.
            CloneColumn.ComboBoxType = this.ComboBoxType;
            CloneColumn.CheckOnClick = this.CheckOnClick;
            // Adds a copy of every item of this column to the clone, so the clone holds all items
            // in their old order. An item belongs to one list only, so adding the item itself
            // would take it out of this column. A clone made by copying fields (as under Mono)
            // shares this column's list box and so already holds the items.
            if (CloneColumn.MyListBox != this.MyListBox)
            {
                foreach (LLListBoxItem MyItem in this.Items)
                {
                    LLListBoxItem NewItem = new LLListBoxItem(MyItem.Value, MyItem.Key, MyItem.Description, MyItem.CheckState, MyItem.ImageIndex, MyItem.SignImageIndex);
                    NewItem.Tag = MyItem.Tag;
                    NewItem.Style = MyItem.Style;
                    CloneColumn.Items.Add(NewItem);
                }
            }
            return CloneColumn;
        }
        /// <summary>
        /// Gets or sets the cell template.
        /// </summary>
        public override DataGridViewCell CellTemplate
        {
            get
            {
                return base.CellTemplate;
            }
            set
            {
                // The test is whether the given cell's type is assignable from
                // RichDataGridViewComboCell. That passes for RichDataGridViewComboCell itself and
                // for any of its base types. A null value skips the check and goes straight to the
                // base.
                if (value != null && !value.GetType().IsAssignableFrom(typeof(RichDataGridViewComboCell)))
                {
                    throw new InvalidCastException("Must be a RichDataGridViewComboCell.");
                }
                base.CellTemplate = value;
            }
        }
        /// <summary>
        /// Inherited. See .NET Help.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (MyListBox != null)
                    MyListBox.Dispose();
                // The TextStyle is owned by this column and is disposed with it. The list box is
                // disposed here too, even though it is also in the grid's Controls.
                this.PTextStyle.Dispose();
            }

            base.Dispose(disposing);
        }
    }

    internal class LLRichDataGridViewHeaderStateStylesConverter : ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destType);
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                // The designer recreates the value through the parameterless constructor only, so
                // code generation keeps no state of the instance. Its settings can only survive
                // through content serialization of its properties.
                System.Reflection.ConstructorInfo ctor = typeof(LLRichDataGridViewHeaderStateStyles).GetConstructor(Type.EmptyTypes);
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ctor, null, false);
            }
            else if (destType == typeof(string))
            {
                // The value is shown as an empty string in the property grid, so the expandable
                // node shows no summary text.
                return "";
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
