using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Reflection;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib.Design;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// ELComboBox control is derived from <see cref="Draterio.Windows.Forms.v1.Common.KCaptionControlBase"/> and
	/// provides developer a ComboBox control most advanced and customizable.
	/// </summary>
	[ToolboxBitmap(typeof(ELComboBox),"ELComboBox.ico")]
	[ToolboxItem(true)]
	[Designer(typeof(ELComboBoxDesigner))]
	[LicenseProvider(typeof(KWF1LicenseProvider))]
	public class ELComboBox : KCaptionControlBase
	{
		#region <-- ELComboBox Class Declarations -->

		protected ELComboBoxButton PButtonStyle = new ELComboBoxButton();
		protected int PMaxDropDownItems = 8;
		protected Size PDropDownSize = Size.Empty;
		protected bool PAutoComplete = true;
		protected DisplayTypes PComboDisplayType = DisplayTypes.TextAndImage;
		protected DropDownStyles PDropDownStyle = DropDownStyles.DropDown;
		private ELListBox MyListBox = new ELListBox();
		private Draterio.Windows.Forms.v1.Common.KDropDownContainer MyDropDownContainer = null;
		private bool MyKeyEntry = false;
		private Rectangle MyImageRectangle = Rectangle.Empty;
		private int MyLastSelectedIndex = -1;
		protected Rectangle MyEditBoxInnerRectangle = Rectangle.Empty;
		private bool SelectionChangedByClick = false;
		private bool IgnoreTextChange = false;
		protected DropDownShadowTypes PDropDownShadowType = Common.DropDownShadowTypes.Default;
		protected char PCheckedDisplaySeparator = ',';
		private const int ButtonWidth = 16;

		#endregion

		#region <-- KCaptionControlBase Members -->

		/// <summary>
		/// Gets or sets RightToLeft value of the control and of its DropDown portion.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public new RightToLeft RightToLeft
		{
			get
			{
				return base.RightToLeft;
			}
			set
			{
				base.RightToLeft = value;
				// The list is a separate window while dropped down, so it needs RightToLeft set
				// directly.
				MyListBox.RightToLeft = value;
			}
		}

		#endregion

		#region <-- ELComboBox Class Interface -->

		/// <summary>
		/// Gets or sets character used to separate CheckedItems while shown in EditBox portion.
		/// </summary>
		/// <value>A value of char indicating character used to separate CheckedItems while shown in EditBox portion.</value>
		[Category("Appearance")]
		[Description("Indicates the character used to separate CheckedItems while shown in EditBox portion.")]
		[DefaultValue(",")]
		public char CheckedDisplaySeparator
		{
			get
			{
				return this.PCheckedDisplaySeparator;
			}
			set
			{
				this.PCheckedDisplaySeparator = value;
				this.DoRefresh();
			}
		}
		
		/// <summary>
		/// Gets or sets value of ComboDisplayType EditBox portion.
		/// </summary>
		/// <value>A member of <see cref="Common.DisplayTypes"/> indicating value of TextOnly or TextAndImage.</value>
		/// <remarks>
		/// ComboDisplayType is usually TextOnly if ComboBoxType is <see cref="Common.ListBoxTypes.Checked"/> or if ImageList is null reference.
		/// </remarks>
		[Category("Appearance")]
		[Description("Indicates whether Image will be displayed in EditBox portion if an ImageList is associated with the control.")]
		[DefaultValue(DisplayTypes.TextAndImage)]
		public DisplayTypes ComboDisplayType
		{
			get
			{
				return PComboDisplayType;
			}
			set
			{
				PComboDisplayType = value;
				DoRefresh();
			}
		}

		/// <summary>
		/// Gets or sets value of style of ELComboBox.
		/// </summary>
		/// <value>A member of enum DropDownStyles indicating value of DropDown or DropDownList.</value>
		/// <remarks>
		/// DropDownStyle is usually DropDownList if ComboBoxType is <see cref="Common.ListBoxTypes.Checked"/>.
		/// </remarks>
		[Category("Appearance")]
		[Description("Controls the appearance and functionality of the ComboBox.")]
		[DefaultValue(DropDownStyles.DropDown)]
		public DropDownStyles DropDownStyle
		{
			get
			{
				return this.PDropDownStyle;
			}
			set
			{
				// Checked lists cannot have an editable text box. The check is skipped during
				// initialization, because the designer may set the properties in either order, and
				// OnFinishingInitialization corrects the style afterwards.
				if( ( !this.Initializing ) && 
					this.MyListBox.ListBoxType == ListBoxTypes.Checked &&
					value == DropDownStyles.DropDown )
				{
					throw new ArgumentException("Cannot change the DropDownStyle to 'DropDown' while ComboBoxType is 'Checked'.");
				}
				PDropDownStyle = value;
				if(PDropDownStyle == DropDownStyles.DropDown)
				{
					// DropDown shows the text box, which then takes the tab stop. DropDownList
					// hides it, and the control itself takes focus and paints the text.
					MyTextBox.Visible = true;
					// Set TabStop property for DropDown mode.
					ChangeTabStop(false);
				}
				else
				{
					MyTextBox.Visible = false;
					// Set TabStop property for DropDownList mode.
					ChangeTabStop(true);
				}
				DoRefresh();
			}
		}

		/// <summary>
		/// Gets or sets value of Office2003Scheme of DropDown portion if VisualStyle is Office2003.
		/// </summary>
		/// <value>A value of <see cref="Common.Office2003Schemes"/> indicating color scheme of DropDown portion if VisualStyle is Office2003.</value>
		[Category("DropDown Appearance")]
		[Description("Indicates the Office2003 Color Scheme to be used by the DropDown portion if VisualStyle is Office2003.")]
		[DefaultValue(Office2003Schemes.Black)]
		public Office2003Schemes DropDownBackgroundOffice2003Scheme
		{
			get
			{
				return this.MyListBox.ContainerStyle.Office2003Scheme;
			}
			set
			{
				this.MyListBox.ContainerStyle.Office2003Scheme = value;
			}
		}

		/// <summary>
		/// Gets or sets value of Office2007Scheme of DropDown portion if VisualStyle is Office2007.
		/// </summary>
		/// <value>A value of <see cref="Common.Office2007Schemes"/> indicating color scheme of DropDown portion if VisualStyle is Office2007.</value>
		[Category("DropDown Appearance")]
		[Description("Indicates the Office2007 Color Scheme to be used by the DropDown if VisualStyle is Office2007.")]
		[DefaultValue(Office2007Schemes.Blue)]
		public Office2007Schemes DropDownBackgroundOffice2007Scheme
		{
			get
			{
				return this.MyListBox.ContainerStyle.Office2007Scheme;
			}
			set
			{
				this.MyListBox.ContainerStyle.Office2007Scheme = value;
			}
		}

		/// <summary>
		/// Gets or sets value indicating VisualStyle of DropDown portion.
		/// </summary>
		/// <value>A member of <see cref="Common.ControlVisualStyles"/> indicating VisualStyle of DropDown portion.</value>
		[Category("DropDown Appearance")]
		[Description("Indicates the VisualStyle of the DropDown portion.")]
		[DefaultValue(ControlVisualStyles.Office2003)]
		public ControlVisualStyles DropDownBackgroundVisualStyle
		{
			get
			{
				return this.MyListBox.ContainerStyle.VisualStyle;
			}
			set
			{
				this.MyListBox.ContainerStyle.VisualStyle = value;
			}
		}

		/// <summary>
		/// Gets or sets value of Office2007Scheme of items in DropDown portion if ItemVisualStyle is Office2007.
		/// </summary>
		/// <value>A value of <see cref="Common.Office2007Schemes"/> indicating color scheme of items in DropDown portion if ItemVisualStyle is Office2007.</value>
		[Category("DropDown Appearance")]
		[Description("Indicates the Office2003 Color Scheme to be used by the Items in DropDown portion if ItemVisualStyle is Office2007.")]
		[DefaultValue(Office2007Schemes.Blue)]
		public Office2007Schemes DropDownItemOffice2007Scheme
		{
			get
			{
				return this.MyListBox.Office2007Scheme;
			}
			set
			{
				this.MyListBox.Office2007Scheme = value;
			}
		}

		/// <summary>
		/// Gets or sets value indicating VisualStyle of items in DropDown portion.
		/// </summary>
		/// <value>A member of <see cref="Common.ControlVisualStyles"/> indicating VisualStyle of items in DropDown portion.</value>
		[Category("DropDown Appearance")]
		[Description("Indicates the VisualStyle of the Items in DropDown portion.")]
		[DefaultValue(ControlVisualStyles.WindowsXP)]
		public ControlVisualStyles DropDownItemVisualStyle
		{
			get
			{
				return this.MyListBox.VisualStyle;
			}
			set
			{
				this.MyListBox.VisualStyle = value;
			}
		}

        /// <summary>
        /// Indicates whether HotTrack rectangle should be drawn when mouse passes over the items.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates whether HotTrack rectangle should be drawn when mouse passes over the items.")]
        [DefaultValue(true)]
        public bool DropDownHotTrackItem
        {
            get
            {
                return this.MyListBox.HotTrackItem;
            }
            set
            {
                this.MyListBox.HotTrackItem = value;
            }
        }

		/// <summary>
		/// Gets or sets value indicating BackgroundStyle of DropDown portion.
		/// </summary>
		/// <value>
		/// A member of <see cref="Common.PaintStyle" /> which indicating BackgroundStyle of DropDown portion.
		/// </value>
		[Category("DropDown Appearance")]
		[Description("Indicates the BackgroundStyle of the DropDown portion.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaintStyle DropDownBackgroundStyle
		{
			get
			{
				return this.MyListBox.ContainerStyle.BackgroundStyle;
			}
			set
			{
				this.MyListBox.ContainerStyle.BackgroundStyle = value;
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of DropDownBackgroundStyle member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeDropDownBackgroundStyle() 
		{ 
			return !this.MyListBox.ContainerStyle.BackgroundStyle.IsDefault; 
		}

		/// <summary>
		/// Gets or sets value indicating BackgroundImageStyle of DropDown.
		/// </summary>
		/// <value>
		/// A member of <see cref="Common.BackgroundImageStyle" /> which indicating BackgroundImageStyle of DropDown portion.
		/// </value>
		[Category("DropDown Appearance")]
		[Description("Indicates the BackgroundImageStyle of the DropDown portion.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public BackgroundImageStyle DropDownBackgroundImageStyle
		{
			get
			{
				return this.MyListBox.ContainerStyle.BackgroundImageStyle;
			}
			set
			{
				this.MyListBox.ContainerStyle.BackgroundImageStyle = value;
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of DropDownBackgroundImageStyle member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeDropDownBackgroundImageStyle() 
		{ 
			return !this.MyListBox.ContainerStyle.BackgroundImageStyle.IsDefault; 
		}

		/// <summary>
		/// Gets or sets value indicating BorderColor of DropDown.
		/// </summary>
		/// <value>
		/// A value of <see cref="Color" /> which indicating BorderColor of DropDown portion.
		/// </value>
		[Category("DropDown Appearance")]
		[Description("Indicates the BorderColor of the DropDown portion.")]
		public Color DropDownBorderColor
		{
			get
			{
				return this.MyListBox.ContainerStyle.BorderStyle.SolidColor;
			}
			set
			{
				this.MyListBox.ContainerStyle.BorderStyle.SolidColor = value;
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of DropDownBorderColor member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeDropDownBorderColor() 
		{ 
			return ( this.MyListBox.ContainerStyle.BorderStyle.SolidColor != SystemColors.ActiveCaption ); 
		}
		public void ResetDropDownBorderColor() 
		{
			this.DropDownBorderColor = SystemColors.ActiveCaption;
		}

		/// <summary>
		/// Gets or sets value of style of button used to show dropdown part.
		/// </summary>
		/// <value>Style of button used in ComboBox.</value>
		[Category("Appearance")]
		[Description("Indicates the ButtonStyle of the ComboBox control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ELComboBoxButton ButtonStyle
		{
			get
			{
				return this.PButtonStyle;
			}
			set
			{
				PButtonStyle = value;
				// A replaced button style must point back at this control, as the constructor sets
				// for the default.
				PButtonStyle.Parent = this;
				DoRefresh();
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of ButtonStyle member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeButtonStyle()
		{
			return !this.PButtonStyle.IsDefault;
		}
		
		/// <summary>
		/// Gets or sets value of maximum count of items displayed in dropdown part.
		/// </summary>
		/// <value>Maximum count of items displayed in dropdown part.</value>
		[Category("Behavior")]
		[Description("Indicates the maximum count of item which will be shown in dropdown portion.")]
		[DefaultValue(8)]
		public int MaxDropDownItems
		{
			get
			{
				return PMaxDropDownItems;
			}
			set
			{
				PMaxDropDownItems = value;
			}
		}
		
		/// <summary>
		/// Gets or sets value of size of dropdown part.
		/// </summary>
		/// <value>Size of dropdown part.</value>
		[Category("DropDown Appearance")]
		[Description("Indicates the dropdown size.")]
		public Size DropDownSize
		{
			get
			{
				return PDropDownSize;
			}
			set
			{
				PDropDownSize = value;
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of DropDownSize member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeDropDownSize() 
		{ 
			return !PDropDownSize.Equals(Size.Empty); 
		}
		public void ResetDropDownSize() 
		{
			this.DropDownSize = Size.Empty;
		}

		/// <summary>
		/// Gets or sets value indicating whether typing char into EditBox causes an item to be autocompleted.
		/// </summary>
		/// <value>True if key typing into EditBox can cause an autocomplete; False otherwise.</value>
		/// <remarks>
		/// AutoComplete is only applicable if ComboBoxType is <see cref="Common.ListBoxTypes.Standard"/> 
		/// and DropDownStyle is <see cref="Common.DropDownStyles.DropDownList"/>.
		/// </remarks>
		[Category("Behavior")]
		[Description("Indicates whether typing into the EditBox should cause an AutoComplete from items.")]
		[DefaultValue(true)]
		public bool AutoComplete
		{
			get
			{
				return PAutoComplete;
			}
			set
			{
				PAutoComplete = value;
			}
		}

		/// <summary>
		/// Gets a reference to the collection of items in the ELComboBox.
		/// </summary>
		/// <value>Collection of items in the ListBox.</value>
		[Category("Data")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Indicates the Items in the ComboBox.")]
		public ELListBoxItemCollection Items
		{
			get
			{
				return this.MyListBox.Items;
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of Items member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeItems()
		{ 
			return ( this.MyListBox.Items.Count != 0 );
		}
		public void ResetItems()
		{
			this.MyListBox.Items.Clear();
		}

		/// <summary>
		/// Gets the items of the ELComboBox that are CheckedItems.
		/// </summary>
		/// <value>A <see cref="ELListBoxItemCollection"/> containing the currently checked items.</value>
		[Category("Data")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public ELListBoxItemCollection CheckedItems
		{
			get
			{
				return this.MyListBox.CheckedItems;
			}
		}

		/// <summary>
		/// Gets or sets the ImageList used by ELComboBox to retrieve images for the items.
		/// </summary>
		/// <value>The ImageList containing the images used for the list items.</value>
		[Category("Appearance")]
		[Description("Indicates the ImageList to be used to set item icons.")]
		[DefaultValue(null)]
		public ImageList ImageList
		{
			get
			{
				return this.MyListBox.ImageList;
			}
			set
			{
				this.MyListBox.ImageList = value;
				// Images change the edit box height, so the layout is recalculated.
				this.CalculateControlSize();
			}
		}

		/// <summary>
		/// Gets or sets the size of the item in the owner-drawn ELComboBox.
		/// </summary>
		/// <value>A value indicating the size of the item.</value>
		/// <remarks>Setting ItemSize to a less than Size(0, 0) will throw an ArgumentException.
		/// This is only in effect when the DrawMode is set to OwnerDraw.
		/// </remarks>
		[Category("DropDown Appearance")]
		[Description("Indicates the desired item size.")]
		public Size DropDownItemSize
		{
			get
			{
				return this.MyListBox.ItemSize;
			}
			set
			{
				this.MyListBox.ItemSize = value;
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of DropDownItemSize member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeDropDownItemSize()
		{ 
			// 40 x 16 is the default item size used by the reset method below.
			return !this.MyListBox.ItemSize.Equals(new Size(40, 16))	; 
		}
		public void ResetDropDownItemSize() 
		{
			this.DropDownItemSize = new Size(40, 16);
		}

		/// <summary>
		/// Gets or sets a value indicating whether clicking an item in ELComboBox should cause the item to be checked.
		/// </summary>
		/// <value>
		/// <b>true</b> if clicking an item in the ELComboBox causes the item to be checked; otherwise, <b>false</b>.
		/// </value>
		/// <remarks>
		/// CheckOnClick is only useful is ComboBoxType is <see cref="ListBoxTypes.Checked"/>.
		/// </remarks>
		[Category("Behavior")]
		[Description("Indicates whether clicking an item should cause the item to be checked in CheckedComboBox type.")]
		[DefaultValue(false)]
		public bool CheckOnClick
		{
			get
			{
				return this.MyListBox.CheckOnClick;
			}
			set
			{
				this.MyListBox.CheckOnClick = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether ELComboBox items are drawn manually or by 
		/// the operating system.
		/// </summary>
		/// <value>
		/// One of the System.Windows.Forms.DrawMode values. The default is Normal.
		/// </value>
		/// <remarks>Values other than Normal only work if ComboBoxType is <see cref="ListBoxTypes.Standard"/>.
		/// Setting DrawMode to OwnerDrawFixed or OwnerDrawVariable will prevent EditBox portion
		/// from showing DisplayMember.
		/// </remarks>
		[Category("Behavior")]
		[Description("Indicates whether ComboBox items should be drawn by control itself or user.")]
		[DefaultValue(DrawMode.Normal)]
		public DrawMode DrawMode
		{
			get
			{
				return this.MyListBox.DrawMode;
			}
			set
			{
				this.MyListBox.DrawMode = value;
			}
		}

		/// <summary>
		/// Gets or sets value of ListBoxType of ELComboBox.
		/// </summary>
		/// <value>A member of <see cref="Common.ListBoxTypes"/> indicating type of ComboBox.</value>
		/// <remarks>
		/// ComboBoxType determines whether control will allow entry of text into EditBox portion and 
		/// how items will be showed with checkboxes or not. By setting ComboBoxType to <see cref="Common.ListBoxTypes.Checked"/>
		/// the DropDownStyle property of control affected and automatically set to DropDownList.
		/// </remarks>
		[Category("Behavior")]
		[Description("Indicates ComboBox type, standard or checked.")]
		[DefaultValue(ListBoxTypes.Standard)]
		public ListBoxTypes ComboBoxType
		{
			get
			{
				return this.MyListBox.ListBoxType;
			}
			set
			{
				// The reverse guard of DropDownStyle. Switch the style to DropDownList before
				// setting Checked.
				if( ( !this.Initializing ) && 
					value == ListBoxTypes.Checked &&
					PDropDownStyle == DropDownStyles.DropDown )
				{
					throw new ArgumentException("Cannot change the ComboBoxType to 'Checked' while DropDownStyle is 'DropDown'.");
				}
				this.MyListBox.ListBoxType = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the ELComboBox supports multiple columns.
		/// </summary>
		/// <value>
		/// A value indicating whether multiple columns are supported.
		/// </value>
		[Category("Behavior")]
		[Description("Indicates if values in dropdown should be displayed in columns horizontally.")]
		[DefaultValue(false)]
		public bool MultiColumn
		{
			get
			{
				return this.MyListBox.MultiColumn;
			}
			set
			{
				this.MyListBox.MultiColumn = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether ELComboBox is sorted.
		/// </summary>
		/// <value>
		/// <b>true</b> if the ELComboBox is sorted; otherwise, <b>false</b>. The default is <b>false</b>.
		/// </value>
		[Category("Behavior")]
		[Description("Indicates whether the DropDown list is sorted.")]
		[DefaultValue(false)]
		public bool Sorted
		{
			get
			{
				return this.MyListBox.Sorted;
			}
			set
			{
				this.MyListBox.Sorted = value;
			}
		}

		/// <summary>
		/// Gets or sets the foreground color of the control's item's display value.
		/// The control is drawn with DisplayValueMember text.
		/// </summary>
		/// <value>
		/// The foreground <see cref="Color"/> of the ELComboBox.
		/// </value>
		[Category("DropDown Appearance")]
		[Description("Indicates the ForeColor of the DropDown item.")]
		public Color DropDownItemForeColor
		{
			get
			{
				return this.MyListBox.ItemForeColor;
			}
			set
			{
				this.MyListBox.ItemForeColor = value;
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of DropDownItemForeColor member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeDropDownItemForeColor()
		{ 
			return !this.MyListBox.ItemForeColor.Equals(SystemColors.ControlText);	
		}
		public void ResetDropDownItemForeColor() 
		{
			this.DropDownItemForeColor = SystemColors.ControlText;
		}

		/// <summary>
		/// Gets or sets the foreground color of the control items's description.
		/// The control is drawn with DescriptionMember and type must be System.String.
		/// </summary>
		/// <value>
		/// The foreground <see cref="Color"/> of the DropDown item's description.
		/// </value>
		[Category("DropDown Appearance")]
		[Description("Indicates the ForeColor of the DropDown Item Description.")]
		public Color DropDownDescriptionForeColor
		{
			get
			{
				return this.MyListBox.DescriptionForeColor;
			}
			set
			{
				this.MyListBox.DescriptionForeColor = value;
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of DropDownDescriptionForeColor member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeDropDownDescriptionForeColor()
		{ 
			return !this.MyListBox.DescriptionForeColor.Equals(SystemColors.ControlDark); 
		}
		public void ResetDropDownDescriptionForeColor() 
		{
			this.DropDownDescriptionForeColor = SystemColors.ControlDark;
		}
       
		/// <summary>
		/// Gets or sets value indicating the SelectionStyle of the item.
		/// </summary>
		/// <value>
		/// A member of <see cref="ELListBoxSelectionStyles" /> which indicating SelectionStyle of the item.
		/// </value>
		[Category("DropDown Appearance")]
		[Description("Indicates the SelectionStyle of the item.")]
		public ELListBoxSelectionStyles DropDownItemSelectionStyle
		{
			get
			{
				return this.MyListBox.ItemSelectionStyle;
			}
			set
			{
				this.MyListBox.ItemSelectionStyle = value;
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of DropDownItemSelectionStyle member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeDropDownItemSelectionStyle()
		{ 
			return !this.MyListBox.ItemSelectionStyle.IsDefault; 
		}

		/// <summary>
		/// Gets or sets value indicating the DataSource of the control.
		/// </summary>
		/// <value>
		/// An object that this control gathers its data from.
		/// </value>
		[Category("Data")]
		[DefaultValue(null)]
		[AttributeProvider(typeof(IListSource))]
		[RefreshProperties(RefreshProperties.Repaint)]
		[Description("Indicates the list that this control will get it's items.")]
		public object DataSource
		{
			get
			{
				return this.MyListBox.DataSource;
			}
			set
			{
				this.MyListBox.DataSource = value;
			}
		}

		/// <summary>
		/// Gets or sets value indicating the value member property name to use as the value in the items in the control.
		/// </summary>
		/// <value>
		/// A member of type String, indicating the value member property name to use as the value in the items in
		/// the control.
		/// </value>
		[Category("Data")]
		[DefaultValue("")]
		[Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(UITypeEditor))]
		[TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		[Description("Indicates the property to use as the value in the items in the control.")]
		public string ValueMember
		{
			get
			{
				return this.MyListBox.ValueMember;
			}
			set
			{
				this.MyListBox.ValueMember = value;
			}
		}

		/// <summary>
		/// Gets or sets value indicating the key member property name to use as the key in the items in the control.
		/// </summary>
		/// <value>
		/// A member of type String, indicating the key member property name to use as the key in the items in
		/// the control.
		/// </value>
		[Category("Data")]
		[DefaultValue("")]
		[Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(UITypeEditor))]
		[TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		[Description("Indicates the property to use as the key in the items in the control.")]
		public string KeyMember
		{
			get
			{
				return this.MyListBox.KeyMember;
			}
			set
			{
				this.MyListBox.KeyMember = value;
			}
		}

		/// <summary>
		/// Gets or sets value indicating the imageindex member property name to use as the imageindex in the items in
		/// the control.
		/// </summary>
		/// <value>
		/// A member of type String, indicating the imageindex member property name
		/// to use as the imageindex in the items in the control.
		/// </value>
		[Category("Data")]
		[DefaultValue("")]
		[Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(UITypeEditor))]
		[TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		[Description("Indicates the property to use as the imageindex in the items in the control.")]
		public string ImageIndexMember
		{
			get
			{
				return this.MyListBox.ImageIndexMember;
			}
			set
			{
				this.MyListBox.ImageIndexMember = value;
			}
		}

		/// <summary>
		/// Gets or sets value indicating the description member property name to use as the description in the items in
		/// the control.
		/// </summary>
		/// <value>
		/// A member of type String, indicating the description member property name to use as the description in 
		/// the items in the control.
		/// </value>
		[Category("Data")]
		[DefaultValue("")]
		[Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(UITypeEditor))]
		[TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		[Description("Indicates the property to use as the description in the items in the control.")]
		public string DescriptionMember
		{
			get 
			{
				return this.MyListBox.DescriptionMember;
			}
			set
			{
				this.MyListBox.DescriptionMember = value;
			}
		}

		/// <summary>
		/// Gets or sets value indicating the check state member property name to use as the check state in the items in
		/// the control.
		/// </summary>
		/// <value>
		/// A member of type String, indicating the check state member property name to use as the check state in 
		/// the items in the control.
		/// </value>
		[Category("Data")]
		[DefaultValue("")]
		[Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(UITypeEditor))]
		[TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		[Description("Indicates the property to use as the checkstate in the items in the control.")]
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
		/// Gets or sets the currently selected item of the control.
		/// </summary>
		/// <value>
		/// Member of type ELListBoxItem, indicating the currently selected item in the ELComboBox.
		/// </value>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Category("Data")]
		public ELListBoxItem SelectedItem
		{
			get
			{
				return this.MyListBox.SelectedItem;
			}
			set
			{
				this.MyListBox.SelectedItem = value;
			}
		}

		/// <summary>
		/// Gets or sets value indicating the Selected item index of the control. Not implemented in designer, view only.
		/// </summary>
		/// <value>
		/// A System.Int32 value, indicating the Selected item index of the control.
		/// </value>
		[Browsable(false)]
		[Bindable(true)]
		[Category("Data")]
		[DefaultValue(-1)]
		[Description("Indicates the Selected item index.")]
		public int SelectedIndex
		{
			get
			{
				return this.MyListBox.SelectedIndex;
			}
			set
			{
				// Assigning the index directly may not raise the list's event while the drop-down
				// is active, so the edit text is updated here as well.
				this.MyListBox.SelectedIndex = value;
				OnUpdateSelectedItem();
			}
		}

		/// <summary>
		/// Gets or sets value indicating the Selected item value of the control.
		/// </summary>
		/// <value>
		/// An object that is the value member of the currently selected item.
		/// </value>
		[Bindable(true)]
		[Browsable(false)]
		[Category("Data")]
		[DefaultValue(null)]
		[Description("Indicates the Selected item value.")]
		public object SelectedValue
		{
			get
			{
				return this.MyListBox.SelectedValue;
			}
			set
			{
				this.MyListBox.SelectedValue = value;
				OnUpdateSelectedItem();
			}
		}

		/// <summary>
		/// Gets or sets value indicating the Selected item key of the control.
		/// </summary>
		/// <value>
		/// An object that is the key member of the currently selected item.
		/// </value>
		[Bindable(true)]
		[Browsable(false)]
		[Category("Data")]
		[DefaultValue(null)]
		[Description("Indicates the Selected item key.")]
		public object SelectedKey
		{
			get
			{
				return this.MyListBox.SelectedKey;
			}
			set
			{
				this.MyListBox.SelectedKey = value;
				OnUpdateSelectedItem();
			}
		}

		/// <summary>
		/// Gets or sets the type of shadow effect for DropDown window.
		/// </summary>
		[Category("DropDown Appearance")]
		[Description("Indicates the type of shadow effect for DropDown window.")]
		[DefaultValue(DropDownShadowTypes.Default)]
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
		/// Gets value of text contained in EditBox.
		/// </summary>
		/// <value>Text contained in EditBox.</value>
		[Description("The Text contained in EditBox.")]
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Text
		{
			get
			{
				return MyTextBox.Text;
			}
			set
			{
				MyTextBox.Text = value;
			}
		}

		/// <summary>
		/// Gets or sets the Font for the DropDown item's description.
		/// The control is drawn with DescriptionMember and type must be System.String.
		/// </summary>
		/// <value>
		/// A Font to be used as the font of the DropDown item's description.
		/// </value>
		[Category("DropDown Appearance")]
		[Description("Indicates the Font of the dropdown item's description.")]
		public Font DropDownDescriptionFont
		{
			get 
			{
				return this.MyListBox.DescriptionFont;
			}
			set 
			{
				this.MyListBox.DescriptionFont = value;
			}
		}

		/// <summary>
		/// This method is used by Framework to determine whether it should serialize value of DropDownDescriptionFont member.
		/// </summary>
		/// <returns>true if values should be serialized; otherwise false</returns>
		public bool ShouldSerializeDropDownDescriptionFont() 
		{ 
			return !this.MyListBox.DescriptionFont.Equals(new Font("Microsoft Sans Serif", 8.25f)); 
		}
		public void ResetDropDownDescriptionFont() 
		{
			this.DropDownDescriptionFont = new Font("Microsoft Sans Serif", 8.25f);
		}

		#endregion

		#region <-- ELComboBox Class Events -->

		private EventHandler SelectedIndexChangedEvent = null;

		/// <summary>
		/// Occurs whenever the 'SelectedIndex' property for this control changes.
		/// </summary>
		[Category("Behavior")]
		[Description("Occurs whenever the 'SelectedIndex' property for this control changes.")]
		public event EventHandler SelectedIndexChanged
		{
			add
			{
				SelectedIndexChangedEvent += value;
			}
			remove
			{
				SelectedIndexChangedEvent -= value;
			}
		}

		private EventHandler CheckedItemsChangedEvent = null;

		/// <summary>
		/// Occurs whenever the 'CheckedItems' property for this control changes.
		/// </summary>
		[Category("Behavior")]
		[Description("Occurs whenever the 'CheckedItems' property for this control changes.")]
		public event EventHandler CheckedItemsChanged
		{
			add
			{
				CheckedItemsChangedEvent += value;
			}
			remove
			{
				CheckedItemsChangedEvent -= value;
			}
		}

		private EventHandler DataSourceChangedEvent = null;

		/// <summary>
		/// Occurs whenever the 'DataSource' property for this control changes.
		/// </summary>
		[Category("Property Changed")]
		[Description("Occurs whenever the 'DataSource' property for this control changes.")]
		public event EventHandler DataSourceChanged
		{
			add
			{
				DataSourceChangedEvent += value;
			}
			remove
			{
				DataSourceChangedEvent -= value;
			}
		}

		private EventHandler ValueMemberChangedEvent = null;

		/// <summary>
		/// Occurs whenever the 'ValueMember' property for this control changes.
		/// </summary>
		[Category("Property Changed")]
		[Description("Occurs whenever the 'ValueMember' property for this control changes.")]
		public event EventHandler ValueMemberChanged
		{
			add
			{
				ValueMemberChangedEvent += value;
			}
			remove
			{
				ValueMemberChangedEvent -= value;
			}
		}

		private EventHandler KeyMemberChangedEvent = null;

		/// <summary>
		/// Occurs whenever the 'KeyMember' property for this control changes.
		/// </summary>
		[Category("Property Changed")]
		[Description("Occurs whenever the 'KeyMember' property for this control changes.")]
		public event EventHandler KeyMemberChanged
		{
			add
			{
				KeyMemberChangedEvent += value;
			}
			remove
			{
				KeyMemberChangedEvent -= value;
			}
		}

		private EventHandler CheckStateMemberChangedEvent = null;

		/// <summary>
		/// Occurs whenever the 'CheckStateMember' property for this control changes.
		/// </summary>
		[Category("Property Changed")]
		[Description("Occurs whenever the 'CheckStateMember' property for this control changes.")]
		public event EventHandler CheckStateMemberChanged
		{
			add
			{
				CheckStateMemberChangedEvent += value;
			}
			remove
			{
				CheckStateMemberChangedEvent -= value;
			}
		}

		private EventHandler ImageIndexMemberChangedEvent = null;

		/// <summary>
		/// Occurs whenever the 'ImageIndexMember' property for this control changes.
		/// </summary>
		[Category("Property Changed")]
		[Description("Occurs whenever the 'ImageIndexMember' property for this control changes.")]
		public event EventHandler ImageIndexMemberChanged
		{
			add
			{
				ImageIndexMemberChangedEvent += value;
			}
			remove
			{
				ImageIndexMemberChangedEvent -= value;
			}
		}

		private EventHandler DescriptionMemberChangedEvent = null;

		/// <summary>
		/// Occurs whenever the 'DescriptionMember' property for this control changes.
		/// </summary>
		[Category("Property Changed")]
		[Description("Occurs whenever the 'DescriptionMember' property for this control changes.")]
		public event EventHandler DescriptionMemberChanged
		{
			add
			{
				DescriptionMemberChangedEvent += value;
			}
			remove
			{
				DescriptionMemberChangedEvent -= value;
			}
		}

		private MeasureItemEventHandler MeasureItemEvent = null;

		/// <summary>
		/// Occurs whenever a particular item's height needs to be measured.
		/// </summary>
		[Category("Appearance")]
		[Description("Occurs whenever a particular item's height needs to be measured.")]
		public event MeasureItemEventHandler MeasureItem
		{
			add
			{
				MeasureItemEvent += value;
			}
			remove
			{
				MeasureItemEvent -= value;
			}
		}

		private DrawItemEventHandler DrawItemEvent = null;

		/// <summary>
		/// Occurs whenever a particular item/area needs to be drawn.
		/// </summary>
		[Category("Appearance")]
		[Description("Occurs whenever a particular item/area needs to be painted.")]
		public event DrawItemEventHandler DrawItem
		{
			add
			{
				DrawItemEvent += value;
			}
			remove
			{
				DrawItemEvent -= value;
			}
		}

		private CancelEventHandler DropDownOpeningEvent = null;

		/// <summary>
		/// Occurs just before when the dropdown part is about to be shown, which is cancelable.
		/// </summary>
		[Category("Behavior")]
		[Description("Occurs just before when the dropdown part is about to be shown, which is cancelable.")]
		public event CancelEventHandler DropDownOpening
		{
			add
			{
				DropDownOpeningEvent += value;
			}
			remove
			{
				DropDownOpeningEvent -= value;
			}
		}

		#endregion

		#region <-- ELComboBox Class Constructors and Destructor -->

		/// <summary>
		/// Initializes default behavior of base object.
		/// </summary>
		public ELComboBox() : base()
		{ 
            // This is a special case, where the KWF library is compiled along with user code in single assembly.
            if ( Assembly.GetCallingAssembly() != typeof( ELComboBox ).Assembly )
			    KWF1LicenseProvider.CheckLicense( typeof( ELComboBox ), this );
			
			PButtonStyle.Parent = this;
			// The list box is reused as the drop-down body. Its header, footer and border are
			// hidden because the drop-down container draws the frame.
			MyListBox.HeaderStyle.Visible = false;
			MyListBox.FooterStyle.Visible = false;
			MyListBox.ContainerStyle.BorderStyle.BorderShape = new BorderShape(BorderShapes.None, BorderShapes.None, BorderShapes.None, BorderShapes.None);
			MyListBox.ContainerStyle.VisualStyle = ControlVisualStyles.Office2003;
			MyListBox.Visible = false;
			MyListBox.SelectedIndexChanged += new EventHandler(MyListBox_SelectedIndexChanged);
			MyListBox.CheckedItemsChanged += new EventHandler(MyListBox_CheckedItemsChanged);
			MyListBox.DataSourceChanged += new EventHandler(MyListBox_DataSourceChanged);
			MyListBox.ValueMemberChanged += new EventHandler(MyListBox_ValueMemberChanged);
			MyListBox.KeyMemberChanged += new EventHandler(MyListBox_KeyMemberChanged);
			MyListBox.ImageIndexMemberChanged += new EventHandler(MyListBox_ImageIndexMemberChanged);
			MyListBox.DescriptionMemberChanged += new EventHandler(MyListBox_DescriptionMemberChanged);
			MyListBox.CheckStateMemberChanged += new EventHandler(MyListBox_CheckStateMemberChanged);
			MyListBox.MeasureItem += new MeasureItemEventHandler(MyListBox_MeasureItem);
			MyListBox.DrawItem += new DrawItemEventHandler(MyListBox_DrawItem);
			MyListBox.Click += new EventHandler(MyListBox_Click);
			MyListBox.KeyDown += new KeyEventHandler(MyListBox_KeyDown);
			MyTextBox.KeyDown += new KeyEventHandler(MyTextBox_KeyDown);
			MyTextBox.TextChanged += new EventHandler(MyTextBox_TextChanged);
			MyTextBox.KeyPress += new KeyPressEventHandler(MyTextBox_KeyPress);
			// The list is parked hidden in Controls between drop-downs, so it is disposed with the
			// control.
			Controls.Add(MyListBox);
		}

		/// <summary>
		/// Disposes resources allocated by the control.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if( disposing && MyListBox != null)
				MyListBox.Dispose();

			base.Dispose(disposing);
		}
		#endregion

		#region <-- ELComboBox Class Methods & Properties -->

		private void MyListBox_SelectedIndexChanged(object sender, EventArgs e)
		{
			// While the drop-down is open, arrow and hot-track changes in the list box are not
			// forwarded. The Enter and click handlers raise the event once the choice is
			// confirmed.
			if(!MyDropDownActive)
			{
				OnUpdateSelectedItem();
				OnSelectedIndexChanged(e);
			}
		}

		/// <summary>
		/// Raises SelectedIndexChanged event.
		/// </summary>
		/// <param name="e">Data of the event.</param>
		/// <remarks>
		/// This method triggers SelectedIndexChanged event. If you override this method in your inherited class without
		/// calling base.OnSelectedIndexChanged(e); you prevent the attached event handler to be triggered.
		/// </remarks>
		protected virtual void OnSelectedIndexChanged( EventArgs e )
		{
			if(SelectedIndexChangedEvent != null)
				SelectedIndexChangedEvent(this, e);
		}

		private void MyListBox_CheckedItemsChanged(object sender, EventArgs e)
		{
			DoRefresh();
			if(CheckedItemsChangedEvent != null)
				CheckedItemsChangedEvent(this, e);
		}

		private void MyListBox_DataSourceChanged(object sender, EventArgs e)
		{
			if(DataSourceChangedEvent != null)
				DataSourceChangedEvent(this, e);
		}

		private void MyListBox_ValueMemberChanged(object sender, EventArgs e)
		{
			if(ValueMemberChangedEvent != null)
				ValueMemberChangedEvent(this, e);
		}

		private void MyListBox_KeyMemberChanged(object sender, EventArgs e)
		{
			if(KeyMemberChangedEvent != null)
				KeyMemberChangedEvent(this, e);
		}

		private void MyListBox_ImageIndexMemberChanged(object sender, EventArgs e)
		{
			if(ImageIndexMemberChangedEvent != null)
				ImageIndexMemberChangedEvent(this, e);
		}

		private void MyListBox_DescriptionMemberChanged(object sender, EventArgs e)
		{
			if(DescriptionMemberChangedEvent != null)
				DescriptionMemberChangedEvent(this, e);
		}

		private void MyListBox_CheckStateMemberChanged(object sender, EventArgs e)
		{
			if(CheckStateMemberChangedEvent != null)
				CheckStateMemberChangedEvent(this, e);
		}

		private void MyListBox_MeasureItem(object sender, MeasureItemEventArgs e)
		{
			if(MeasureItemEvent != null)
				MeasureItemEvent(this, e);
		}

		private void MyListBox_DrawItem(object sender, DrawItemEventArgs e)
		{
			if(DrawItemEvent != null)
				DrawItemEvent(this, e);
		}

		protected override void OnEnter(EventArgs e)
		{
			base.OnEnter(e);
			// Update style if control is in DropDownList mode.
			if(PDropDownStyle == DropDownStyles.DropDownList)
			{
				Point MyPoint = PointToClient(Control.MousePosition);
				// The edit area is highlighted on Enter unless focus came from a mouse press
				// inside the control. In that case OnMouseDown sets the state instead, which
				// avoids a highlight flash before the drop-down opens.
				if(!CheckPointInPath(MyPoint.X, MyPoint.Y) || Control.MouseButtons == MouseButtons.None)
				{
					MySelected = true;
					if(MyControlState != Common.ControlStates.Selected)
						MyControlState = Common.ControlStates.Selected;
					DoRefresh();
				}
			}
		}
		protected override void OnLeave(EventArgs e)
		{
			base.OnLeave(e);
			// Update style if control is in DropDownList mode.
			if(PDropDownStyle == DropDownStyles.DropDownList)
			{
				// A Hot state is kept so the hover look survives while the mouse is still over the
				// control.
				if(MyControlState != Common.ControlStates.Hot)
					MyControlState = Common.ControlStates.Normal;
				MySelected = false;
				Refresh();
			}
		}

		/// <summary>
		/// Raises when mouse moves over the control.
		/// </summary>
		/// <param name="e">Data of mouse event.</param>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			bool FlagRepaint = false;
			Point MyPoint = new Point(e.X, e.Y);
			base.OnMouseMove(e);
			switch(PButtonStyle.VisualStyle)
			{
				case EditorButtonVisualStyles.Flat:
				{
					switch(PButtonStyle.ButtonType)
					{
						case ELComboBoxButtonTypes.DropDown:
						{
							if(PButtonStyle.MyButtonRectangle.Contains(MyPoint))
							{
								// Test to set appropiate ControState for control.
								if(PButtonStyle.MyControlState != Common.ControlStates.Hot && e.Button == MouseButtons.None)
								{
									PButtonStyle.MyControlState = Common.ControlStates.Hot;
									FlagRepaint = true;
								}
								else if(PButtonStyle.MyControlState != Common.ControlStates.Pressed && e.Button == MouseButtons.Left)
								{
									PButtonStyle.MyControlState = Common.ControlStates.Pressed;
									FlagRepaint = true;
								}
							}
							else
							{
								if(PButtonStyle.MyControlState != Common.ControlStates.Normal)
								{
									PButtonStyle.MyControlState = Common.ControlStates.Normal;
									FlagRepaint = true;
								}
							}
							break;
						}
						case ELComboBoxButtonTypes.Spin:
						{
							if(PButtonStyle.MyButtonRectangle.Contains(MyPoint))
							{
								// Test to set appropiate ControState for control.
								if(PButtonStyle.MyControlState != Common.ControlStates.Hot && e.Button == MouseButtons.None)
								{
									PButtonStyle.MyControlState = Common.ControlStates.Hot;
									FlagRepaint = true;
								}
								else if(PButtonStyle.MyControlState != Common.ControlStates.Pressed && e.Button == MouseButtons.Left)
								{
									PButtonStyle.MyControlState = Common.ControlStates.Pressed;
									FlagRepaint = true;
								}
							}
							else
							{
								if(PButtonStyle.MyControlState != Common.ControlStates.Normal)
								{
									PButtonStyle.MyControlState = Common.ControlStates.Normal;
									FlagRepaint = true;
								}
							}
							if(PButtonStyle.MyButtonRectangle2.Contains(MyPoint))
							{
								// Test to set appropiate ControState for control.
								if(PButtonStyle.MyControlState2 != Common.ControlStates.Hot && e.Button == MouseButtons.None)
								{
									PButtonStyle.MyControlState2 = Common.ControlStates.Hot;
									FlagRepaint = true;
								}
								else if(PButtonStyle.MyControlState2 != Common.ControlStates.Pressed && e.Button == MouseButtons.Left)
								{
									PButtonStyle.MyControlState2 = Common.ControlStates.Pressed;
									FlagRepaint = true;
								}
							}
							else
							{
								if(PButtonStyle.MyControlState2 != Common.ControlStates.Normal)
								{
									PButtonStyle.MyControlState2 = Common.ControlStates.Normal;
									FlagRepaint = true;
								}
							}
							break;
						}
					}
					break;
				}
				case EditorButtonVisualStyles.Default:
				case EditorButtonVisualStyles.WindowsXP:
				case EditorButtonVisualStyles.Office2003:
				{
					switch(PButtonStyle.ButtonType)
					{
						case ELComboBoxButtonTypes.DropDown:
						{
							// In these styles the hit test uses the button's drawn path, so
							// rounded corners do not react. Flat buttons use the plain rectangle.
							if(PButtonStyle.MyGraphicsPath.IsVisible(MyPoint))
							{
								// Test to set appropiate ControState for control.
								if(PButtonStyle.MyControlState != Common.ControlStates.Hot && e.Button == MouseButtons.None)
								{
									PButtonStyle.MyControlState = Common.ControlStates.Hot;
									FlagRepaint = true;
								}
								else if(PButtonStyle.MyControlState != Common.ControlStates.Pressed && e.Button == MouseButtons.Left)
								{
									PButtonStyle.MyControlState = Common.ControlStates.Pressed;
									FlagRepaint = true;
								}
							}
							else
							{
								if(PButtonStyle.MyControlState != Common.ControlStates.Normal)
								{
									PButtonStyle.MyControlState = Common.ControlStates.Normal;
									FlagRepaint = true;
								}
							}
							break;
						}
						case ELComboBoxButtonTypes.Spin:
						{
							// For new version of spin button.
							if(PButtonStyle.MyGraphicsPath.IsVisible(MyPoint))
							{
								// Test to set appropiate ControState for control.
								if(PButtonStyle.MyButtonRectangle.Contains(MyPoint))
								{
									// Test to set appropiate ControState for control.
									if(PButtonStyle.MyControlState != Common.ControlStates.Hot && e.Button == MouseButtons.None)
									{
										PButtonStyle.MyControlState = Common.ControlStates.Hot;
										FlagRepaint = true;
									}
									else if(PButtonStyle.MyControlState != Common.ControlStates.Pressed && e.Button == MouseButtons.Left)
									{
										PButtonStyle.MyControlState = Common.ControlStates.Pressed;
										FlagRepaint = true;
									}
									if(PButtonStyle.MyControlState2 != Common.ControlStates.Normal)
									{
										PButtonStyle.MyControlState2 = Common.ControlStates.Normal;
										FlagRepaint = true;
									}
								}
								else
								{
									// Test to set appropiate ControState for control.
									if(PButtonStyle.MyControlState2 != Common.ControlStates.Hot && e.Button == MouseButtons.None)
									{
										PButtonStyle.MyControlState2 = Common.ControlStates.Hot;
										FlagRepaint = true;
									}
									else if(PButtonStyle.MyControlState2 != Common.ControlStates.Pressed && e.Button == MouseButtons.Left)
									{
										PButtonStyle.MyControlState2 = Common.ControlStates.Pressed;
										FlagRepaint = true;
									}
									if(PButtonStyle.MyControlState != Common.ControlStates.Normal)
									{
										PButtonStyle.MyControlState = Common.ControlStates.Normal;
										FlagRepaint = true;
									}
								}
							}
							else
							{
								if(PButtonStyle.MyControlState != Common.ControlStates.Normal)
								{
									PButtonStyle.MyControlState = Common.ControlStates.Normal;
									FlagRepaint = true;
								}
								if(PButtonStyle.MyControlState2 != Common.ControlStates.Normal)
								{
									PButtonStyle.MyControlState2 = Common.ControlStates.Normal;
									FlagRepaint = true;
								}
							}
							break;
						}
					}
					break;
				}
			}
			if(FlagRepaint)
				DoRefresh();
		}
		protected override void OnMouseLeave(EventArgs e)
		{
			// While the drop-down is open, the button keeps its pressed look even though the mouse
			// has left the control.
			if(MyDropDownActive) return;
			base.OnMouseLeave(e);
			if(PButtonStyle.MyControlState == Common.ControlStates.Hot || PButtonStyle.MyControlState == Common.ControlStates.Pressed)
			{
				PButtonStyle.MyControlState = Common.ControlStates.Normal;
				Invalidate(PButtonStyle.MyButtonRectangle, true);
			}
			else if(PButtonStyle.ButtonType == ELComboBoxButtonTypes.Spin)
			{
				if(PButtonStyle.MyControlState2 == Common.ControlStates.Hot || PButtonStyle.MyControlState2 == Common.ControlStates.Pressed)
				{
					PButtonStyle.MyControlState2 = Common.ControlStates.Normal;
					Invalidate(PButtonStyle.MyButtonRectangle2, true);
				}
			}
		}
		
		/// <summary>
		/// Raises when mouse down event occurs.
		/// </summary>
		/// <param name="e">Data of mouse event.</param>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			bool FlagRepaint = false;
			base.OnMouseDown(e);
			Point MyPoint = new Point(e.X, e.Y);
			// Test to be left button.
			if(e.Button == MouseButtons.Left)
			{
				switch(PButtonStyle.VisualStyle)
				{
					case EditorButtonVisualStyles.Flat:
					{
						switch(PButtonStyle.ButtonType)
						{
							case ELComboBoxButtonTypes.DropDown:
							{
								if(PButtonStyle.MyButtonRectangle.Contains(MyPoint))
								{
									if(!MySelected)
										Select();
									if(PButtonStyle.MyControlState != Common.ControlStates.Pressed)
									{
										PButtonStyle.MyControlState = Common.ControlStates.Pressed;
										FlagRepaint = true;
									}
								}
								break;
							}
							case ELComboBoxButtonTypes.Spin:
							{
								if(PButtonStyle.MyButtonRectangle.Contains(MyPoint))
								{
									if(PButtonStyle.MyControlState != Common.ControlStates.Pressed)
									{
										PButtonStyle.MyControlState = Common.ControlStates.Pressed;
										FlagRepaint = true;
									}
								}
								if(PButtonStyle.MyButtonRectangle2.Contains(MyPoint))
								{
									if(PButtonStyle.MyControlState2 != Common.ControlStates.Pressed)
									{
										PButtonStyle.MyControlState2 = Common.ControlStates.Pressed;
										FlagRepaint = true;
									}
								}
								break;
							}
						}
						break;
					}
					case EditorButtonVisualStyles.Default:
					case EditorButtonVisualStyles.WindowsXP:
					case EditorButtonVisualStyles.Office2003:
					{
						switch(PButtonStyle.ButtonType)
						{
							case ELComboBoxButtonTypes.DropDown:
							{
								if(PButtonStyle.MyGraphicsPath.IsVisible(MyPoint))
								{
									if(!MySelected)
										Select();
									if(PButtonStyle.MyControlState != Common.ControlStates.Pressed)
									{
										PButtonStyle.MyControlState = Common.ControlStates.Pressed;
										FlagRepaint = true;
									}
								}
								break;
							}
							case ELComboBoxButtonTypes.Spin:
							{
								// For new version of spin button.
								if(PButtonStyle.MyGraphicsPath.IsVisible(MyPoint))
								{
									if(PButtonStyle.MyButtonRectangle.Contains(MyPoint))
									{
										if(PButtonStyle.MyControlState != Common.ControlStates.Pressed)
										{
											PButtonStyle.MyControlState = Common.ControlStates.Pressed;
											FlagRepaint = true;
										}
									}
									if(PButtonStyle.MyButtonRectangle2.Contains(MyPoint))
									{
										if(PButtonStyle.MyControlState2 != Common.ControlStates.Pressed)
										{
											PButtonStyle.MyControlState2 = Common.ControlStates.Pressed;
											FlagRepaint = true;
										}
									}
								}
								break;
							}
						}
						break;
					}
				}
				// In DropDownList mode a click anywhere in the edit area acts like the button: it
				// opens the drop-down, or for spin buttons it only takes focus.
				if(PDropDownStyle == DropDownStyles.DropDownList && this.MyEditBoxInnerRectangle.Contains(MyPoint))
				{
					switch(PButtonStyle.ButtonType)
					{
						case ELComboBoxButtonTypes.DropDown:
						{
							if(!MySelected)
								Select();
							if(PButtonStyle.MyControlState != Common.ControlStates.Pressed)
							{
								PButtonStyle.MyControlState = Common.ControlStates.Pressed;
								FlagRepaint = true;
							}
							break;
						}
						case ELComboBoxButtonTypes.Spin:
						{
							if(!MySelected)
							{
								Select();
								MySelected = true;
								MyControlState = Common.ControlStates.Selected;
								DoRefresh();
							}
							break;
						}
					}
				}
				if(FlagRepaint)
				{
					if(PButtonStyle.ButtonType == ELComboBoxButtonTypes.DropDown)
					{
						Invalidate(PButtonStyle.MyButtonRectangle);
						// Update control background if control is in DropDownList mode.
						if(PDropDownStyle == DropDownStyles.DropDownList)
							Invalidate();
						// Pressing the button while the drop-down is open does not reopen it.
						// Instead it only clears MyDropDownActive, so the click that closed the
						// popup acts as a toggle.
						if(PButtonStyle.MyControlState == Common.ControlStates.Pressed && !MyDropDownActive)
							ShowDropDown();
						else
							MyDropDownActive = false;
					}
					else
					{
						// This invalidates both spin halves with one rectangle. It assumes
						// MyButtonRectangle2 sits directly under MyButtonRectangle, as
						// OnPositionTextBox lays them out.
						Invalidate(new Rectangle(PButtonStyle.MyButtonRectangle.Left, PButtonStyle.MyButtonRectangle.Top, PButtonStyle.MyButtonRectangle.Width, PButtonStyle.MyButtonRectangle.Height + PButtonStyle.MyButtonRectangle2.Height));
						if(!MySelected)
						{
							Select();
							MySelected = true;
							MyControlState = Common.ControlStates.Selected;
							DoRefresh();
						}
						// The upper half, MyButtonRectangle, selects the next item, and the lower
						// half selects the previous one.
						if(PButtonStyle.MyControlState == Common.ControlStates.Pressed)
							IncrementSelectedItem();
						else
							DecrementSelectedItem();
					}
				}
			}
			// Once no button part is pressed, the drop-down is no longer treated as active.
			if(PButtonStyle.MyControlState != Common.ControlStates.Pressed && PButtonStyle.MyControlState2 != Common.ControlStates.Pressed)
				MyDropDownActive = false;
		}
		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			// Entering the control again resets the flag, so a drop-down that closed while the
			// mouse was outside cannot block the next press.
			MyDropDownActive = false;
		}
		/// <summary>
		/// Only Up, Down and F4 are claimed as input keys, so arrows change the item instead of
		/// moving focus. All other keys keep the default processing.
		/// </summary>
		protected override bool IsInputKey(Keys keyData)
		{
			switch(keyData)
			{
				case Keys.Up:
				case Keys.Down:
				case Keys.F4:
				{
					return true;
				}
			}
			return false;
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			// In DropDownList mode the text box is hidden, so its key handler is called directly
			// to give the same Up, Down and F4 behaviour. Checked lists skip this.
			if(this.MyListBox.ListBoxType == ListBoxTypes.Standard)
				MyTextBox_KeyDown(this, e);
			base.OnKeyDown(e);
		}

		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			if(PAutoComplete && DropDownStyle == DropDownStyles.DropDownList)
			{
				// In DropDownList mode a single key jumps to an item whose whole text equals that
				// one character. Longer items are not matched by their first letter here.
				int MyIndex = MyListBox.FindStringExact(e.KeyChar.ToString());
				if(MyIndex > -1)
				{
					SelectedIndex = MyIndex;
					e.Handled = true;
				}
			}
			base.OnKeyPress(e);
		}

		private void MyTextBox_KeyDown(object sender, KeyEventArgs e)
		{
			switch(e.KeyCode)
			{
				// Set states to handle Down and Up arrowkeys.
				case Keys.Down:	// Select next item in the list.
				{
					IncrementSelectedItem();
					e.Handled = true;
					break;
				}
				case Keys.Up:	// Select previous item in the list.
				{
					DecrementSelectedItem();
					e.Handled = true;
					break;
				}
				case Keys.F4:	// Shows dropdown part if not visible.
				{
					ShowDropDown();
					e.Handled = true;
					break;
				}
			}
		}

		private void MyTextBox_TextChanged(object sender, EventArgs e)
		{
			if(IgnoreTextChange) return;
			// Typed text selects the item whose text matches exactly. Text that matches nothing
			// clears the selection. MyLastSelectedIndex follows along, so a later Enter in the
			// drop-down does not raise a duplicate event.
			int Index = MyListBox.FindStringExact(MyTextBox.Text);
			if((Index > -1) && (Index != MyListBox.SelectedIndex))
			{
				MyListBox.SelectedIndex = Index;
				MyLastSelectedIndex = Index;
			}
			else if((Index == -1) && (MyListBox.SelectedIndex != -1))
			{
				MyListBox.SelectedIndex = -1;
				MyLastSelectedIndex = -1;
			}
			else
				MyKeyEntry = false;
		}

		private void MyTextBox_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			MyKeyEntry = true;
			// Backspace is left to the text box, so deleting never triggers a completion that
			// would put the deleted text straight back.
			if(e.KeyChar == '\b')
				return;
			// Create string from 0 until index where user typed key.
			// Or starting index of selection in case of area is selected.
			string MyString = MyTextBox.Text.Substring(0, MyTextBox.SelectionStart);
			// Add key into the end of this string.
			MyString += e.KeyChar.ToString();
			if(PAutoComplete)
			{
				// Search with new string and get index.
				int Index = MyListBox.FindString(MyString);
				// Test for existing index.
				if(Index > -1)
				{
					// Replace 'Text' of EditBox with the found item.
					MyTextBox.Text = Convert.ToString(MyListBox.Items[Index].Value);
					// Select all string after cursor (complete in string).
					MyTextBox.SelectionStart = MyString.Length;
					// The completed part is left selected, so the next keystroke replaces it. For
					// example, typing "car" that matches "carbon" selects the last 3 characters.
					MyTextBox.SelectionLength = MyTextBox.Text.Length - MyString.Length;
					// Marking the key handled stops the text box from inserting the character a
					// second time, since it is already in the completed text.
					e.Handled = true;
				}
			}
		}

		/// <summary>
		/// Handles overridden class to update distance rectangle of a control.
		/// </summary>
		/// <param name="MyDistanceRectangle">Initial distance rectangle.</param>
		/// <returns>Updated distance rectangle.</returns>
		protected override System.Drawing.Rectangle OnUpdateDistanceRectangle(System.Drawing.Rectangle MyDistanceRectangle)
		{
			// The height is capped at the button's smaller side, or at 16 pixels when ButtonSize
			// is empty. This keeps the inner area from growing taller than a square button. A
			// ButtonSize with a zero side, or with equal sides, leaves the height unchanged.
			if(PButtonStyle.ButtonSize == Size.Empty)
			{
				if(MyDistanceRectangle.Height > ELComboBox.ButtonWidth)
				{
					MyDistanceRectangle.Height = ELComboBox.ButtonWidth;
				}
			}
			else
			{
				if(PButtonStyle.ButtonSize.Height > PButtonStyle.ButtonSize.Width && PButtonStyle.ButtonSize.Width > 0)
				{
					if(MyDistanceRectangle.Height > PButtonStyle.ButtonSize.Width)
					{
						MyDistanceRectangle.Height = PButtonStyle.ButtonSize.Width;
					}
				}
				else if(PButtonStyle.ButtonSize.Width > PButtonStyle.ButtonSize.Height && PButtonStyle.ButtonSize.Height > 0)
				{
					if(MyDistanceRectangle.Height > PButtonStyle.ButtonSize.Height)
					{
						MyDistanceRectangle.Height = PButtonStyle.ButtonSize.Height;
					}
				}
			}
			return MyDistanceRectangle;
		}

		/// <summary>
		/// Handles overridden class to positions the text box of a control.
		/// </summary>
		/// <remarks>Retrieve distance rectangle and text box rectangle through PositionTextBoxEventArgs local variables.</remarks>
		protected override void OnPositionTextBox(Common.PositionTextBoxEventArgs e)
		{
			Rectangle InnerEditBoxRectangle;
			Size ButtonSize = Size.Empty;

			Rectangle MyRectangle = e.TextBoxRectangle;
			InnerEditBoxRectangle = new Rectangle(MyRectangle.Location, e.TextBoxRectangle.Size);

			// The edit box is widened by 1 pixel on each side, and by 1 more all round for
			// rectangular borders, so the button meets the border instead of leaving a gap.
			InnerEditBoxRectangle.Inflate(1, 0);

			if(PEditBoxStyle.BorderStyle.BorderType == BorderTypes.Rectangle)
				InnerEditBoxRectangle.Inflate(1, 1);
			else
				InnerEditBoxRectangle.Inflate(0, 0);

			// Test for default size of button.
			if(PButtonStyle.ButtonSize.Height > 0)
			{
				if(InnerEditBoxRectangle.Height > PButtonStyle.ButtonSize.Height)
					ButtonSize.Height = PButtonStyle.ButtonSize.Height;
				else
					ButtonSize.Height = InnerEditBoxRectangle.Height;
			}
			else
				ButtonSize.Height = InnerEditBoxRectangle.Height;

			// Test for width of button.
			if(PButtonStyle.ButtonSize.Width > 0)
			{
				// The button width is limited by the box height, so a ButtonSize wider than the
				// box still yields a square button. Without a set width it is 16 pixels, or the
				// box height if that is smaller.
				if(InnerEditBoxRectangle.Height > PButtonStyle.ButtonSize.Width)
					ButtonSize.Width = PButtonStyle.ButtonSize.Width;
				else
					ButtonSize.Width = InnerEditBoxRectangle.Height;
			}
			else if(InnerEditBoxRectangle.Height > ELComboBox.ButtonWidth)
				ButtonSize.Width = ELComboBox.ButtonWidth;
            else
				ButtonSize.Width = InnerEditBoxRectangle.Height;

			// Test what is button's position.
			if(RtlTranslateLeftRight(PButtonStyle.ButtonPosition) == LeftRightAlignment.Left)
			{
				if(PButtonStyle.ButtonType == ELComboBoxButtonTypes.Spin)
				{
                    // A spin button is split into two halves. The lower half gets the odd pixel.
                    // For example, a height of 21 gives a top half of 10 and a bottom half of 11.
                    // Both are centred vertically in the box.
                    PButtonStyle.MyButtonRectangle = new Rectangle(new Point(InnerEditBoxRectangle.Location.X, (InnerEditBoxRectangle.Size.Height - ButtonSize.Height) / 2 + InnerEditBoxRectangle.Location.Y), new Size(ButtonSize.Width, ButtonSize.Height / 2));
					PButtonStyle.MyButtonRectangle2 = new Rectangle(new Point(InnerEditBoxRectangle.Location.X, (InnerEditBoxRectangle.Size.Height - ButtonSize.Height) / 2 + InnerEditBoxRectangle.Location.Y + ButtonSize.Height / 2), new Size(ButtonSize.Width, ButtonSize.Height - ButtonSize.Height / 2));
				}
				else
                    PButtonStyle.MyButtonRectangle = new Rectangle(new Point(InnerEditBoxRectangle.Location.X, (InnerEditBoxRectangle.Size.Height - ButtonSize.Height) / 2 + InnerEditBoxRectangle.Location.Y), ButtonSize);
				// Update rectangle for control and text.
				InnerEditBoxRectangle.Size = new Size(InnerEditBoxRectangle.Size.Width - ButtonSize.Width, InnerEditBoxRectangle.Size.Height);
				InnerEditBoxRectangle.Location = new Point(InnerEditBoxRectangle.Location.X + ButtonSize.Width, InnerEditBoxRectangle.Location.Y);
				e.Size = new Size(InnerEditBoxRectangle.Width, e.Size.Height);
				e.Location = new Point(InnerEditBoxRectangle.Location.X, e.Location.Y);
				// Update border shape for button and edit box.
				PButtonStyle.MyBorderStyle.BorderShape.BottomRight = Common.BorderShapes.None;
				PButtonStyle.MyBorderStyle.BorderShape.BottomLeft = PEditBoxStyle.BorderStyle.BorderShape.BottomLeft;
				PButtonStyle.MyBorderStyle.BorderShape.TopLeft = PEditBoxStyle.BorderStyle.BorderShape.TopLeft;
				PButtonStyle.MyBorderStyle.BorderShape.TopRight = Common.BorderShapes.None;
				PButtonStyle.MyBorderStyle.EdgeRadius = PEditBoxStyle.BorderStyle.EdgeRadius;
				MyEditBoxInnerRectangle = PEditBoxStyle.BorderStyle.GetInnerRectangle(MyEditBoxRectangle, MyDistanceRectangle);
				// The inner rectangle leaves out the button plus 1 pixel, so the highlight and
				// owner drawing never cover the button.
				MyEditBoxInnerRectangle.X += ButtonSize.Width + 1;
				MyEditBoxInnerRectangle.Width -= ButtonSize.Width + 1;
			}
			else
			{
				if(PButtonStyle.ButtonType == ELComboBoxButtonTypes.Spin)
				{
                    PButtonStyle.MyButtonRectangle = new Rectangle(new Point(InnerEditBoxRectangle.Location.X + InnerEditBoxRectangle.Size.Width - ButtonSize.Width, (InnerEditBoxRectangle.Size.Height - ButtonSize.Height) / 2 + InnerEditBoxRectangle.Location.Y), new Size(ButtonSize.Width, ButtonSize.Height / 2));
					PButtonStyle.MyButtonRectangle2 = new Rectangle(new Point(InnerEditBoxRectangle.Location.X + InnerEditBoxRectangle.Size.Width - ButtonSize.Width, (InnerEditBoxRectangle.Size.Height - ButtonSize.Height) / 2 + InnerEditBoxRectangle.Location.Y + ButtonSize.Height / 2), new Size(ButtonSize.Width, ButtonSize.Height - ButtonSize.Height / 2));
				}
				else
                    PButtonStyle.MyButtonRectangle = new Rectangle(new Point(InnerEditBoxRectangle.Location.X + InnerEditBoxRectangle.Size.Width - ButtonSize.Width, (InnerEditBoxRectangle.Size.Height - ButtonSize.Height) / 2 + InnerEditBoxRectangle.Location.Y), ButtonSize);
				// Update rectangle for control and text.
				InnerEditBoxRectangle.Size = new Size(InnerEditBoxRectangle.Size.Width - ButtonSize.Width, InnerEditBoxRectangle.Size.Height);
				e.Size = new Size(InnerEditBoxRectangle.Width, e.Size.Height);
				// Update border shape for button and edit box.
				PButtonStyle.MyBorderStyle.BorderShape.BottomRight = PEditBoxStyle.BorderStyle.BorderShape.BottomRight;
				PButtonStyle.MyBorderStyle.BorderShape.BottomLeft = Common.BorderShapes.None;
				PButtonStyle.MyBorderStyle.BorderShape.TopLeft = Common.BorderShapes.None;
				PButtonStyle.MyBorderStyle.BorderShape.TopRight = PEditBoxStyle.BorderStyle.BorderShape.TopRight;
				PButtonStyle.MyBorderStyle.EdgeRadius = PEditBoxStyle.BorderStyle.EdgeRadius;
				MyEditBoxInnerRectangle = PEditBoxStyle.BorderStyle.GetInnerRectangle(MyEditBoxRectangle, MyDistanceRectangle);
				MyEditBoxInnerRectangle.Width -= ButtonSize.Width + 1;
			}
			// Update button's inner rectangle.
			PButtonStyle.MyInnerRectangle = MyDistanceRectangle;
			// Update image rectangle based on rectangle of control.
			Rectangle TempRectangle = MyEditBoxRectangle;
			// Room for the item image is reserved only when there is an ImageList and TextAndImage
			// is chosen. Otherwise MyImageRectangle is empty, and OnPaint skips the image.
			if(MyListBox.ImageList != null && PComboDisplayType == DisplayTypes.TextAndImage)
			{
				if(RightToLeft == RightToLeft.Yes)
				{
					// If the box fits the image plus 2 pixels, the image keeps its size and is
					// centred vertically. Otherwise a square as tall as the box is used, and
					// ImageList.Draw scales the image into it.
					if(TempRectangle.Height >= MyListBox.ImageList.ImageSize.Height + 2)
					{
						MyImageRectangle = new Rectangle(e.Location.X + e.Size.Width - MyListBox.ImageList.ImageSize.Width - 2, (TempRectangle.Height - MyListBox.ImageList.ImageSize.Height) / 2 + TempRectangle.Location.Y, MyListBox.ImageList.ImageSize.Width, MyListBox.ImageList.ImageSize.Height);
						e.Size = new Size(e.Size.Width - MyListBox.ImageList.ImageSize.Width - 2, e.Size.Height);
						e.Location = new Point(e.Location.X, e.Location.Y);
					}
					else
					{
						MyImageRectangle = new Rectangle(e.Location.X + e.Size.Width - MyListBox.ImageList.ImageSize.Width - 2, TempRectangle.Y, TempRectangle.Height, TempRectangle.Height);
						e.Size = new Size(e.Size.Width - InnerEditBoxRectangle.Height - 2, e.Size.Height);
						e.Location = new Point(e.Location.X, e.Location.Y);
					}
				}
				else
				{
					if(TempRectangle.Height >= MyListBox.ImageList.ImageSize.Height + 2)
					{
						MyImageRectangle = new Rectangle(e.Location.X + 1, (TempRectangle.Height - MyListBox.ImageList.ImageSize.Height) / 2 + TempRectangle.Location.Y, MyListBox.ImageList.ImageSize.Width, MyListBox.ImageList.ImageSize.Height);
						e.Size = new Size(e.Size.Width - MyListBox.ImageList.ImageSize.Width - 2, e.Size.Height);
						e.Location = new Point(e.Location.X + MyListBox.ImageList.ImageSize.Width + 2, e.Location.Y);
					}
					else
					{
						MyImageRectangle = new Rectangle(e.Location.X + 1, TempRectangle.Y, TempRectangle.Height, TempRectangle.Height);
						e.Size = new Size(e.Size.Width - InnerEditBoxRectangle.Height - 2, e.Size.Height);
						e.Location = new Point(e.Location.X + InnerEditBoxRectangle.Height + 2, e.Location.Y);
					}
				}
			}
			else
				MyImageRectangle = Rectangle.Empty;
			// A final 1-pixel left inset and a 4-pixel width cut keep the text clear of the border
			// and the image.
			e.Size = new Size(e.Size.Width - 4, e.Size.Height);
			e.Location = new Point(e.Location.X + 1, e.Location.Y);
		}

		/// <summary>
		/// Handles drawing events.
		/// </summary>
		/// <param name="e">Event data.</param>
		protected override void OnPaint(System.Windows.Forms.PaintEventArgs e)
		{
			base.OnPaint (e);
						
			// Test for DropDownList mode.
			if(this.PDropDownStyle == DropDownStyles.DropDownList && this.MyListBox.DrawMode == DrawMode.Normal)
			{
				// The highlight is drawn only while selected and with no open drop-down. When the
				// drop-down is open, the container is non-null and the edit area stays
				// unhighlighted.
				if(MyControlState == Common.ControlStates.Selected && MyDropDownContainer == null)
					e.Graphics.FillRectangle(SystemBrushes.Highlight, MyEditBoxInnerRectangle);
				StringFormat MyStringFormat = new StringFormat();
				MyStringFormat.FormatFlags |= StringFormatFlags.NoWrap;
				switch(this.PEditBoxStyle.TextAlign)
				{
					case HorizontalAlignment.Center:
						MyStringFormat.Alignment = StringAlignment.Center;
						break;
					case HorizontalAlignment.Left:
						MyStringFormat.Alignment = StringAlignment.Near;
						break;
					case HorizontalAlignment.Right:
						MyStringFormat.Alignment = StringAlignment.Far;
						break;
				}
				MyStringFormat.LineAlignment = StringAlignment.Center;
				if(this.RightToLeft == RightToLeft.Yes)
					MyStringFormat.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
				MyStringFormat.Trimming = StringTrimming.None;
				SolidBrush MyBrush = new SolidBrush(PEditBoxStyle.ForeColor);
				if(MyControlState == Common.ControlStates.Selected && MyDropDownContainer == null)
				{
					MyBrush.Color = SystemColors.HighlightText;
				}
				// The plain text path covers TextOnly, Standard lists and missing images. The
				// bitmap path below is reached only for Checked lists with images, where each
				// checked item gets its own image.
				if(ComboDisplayType == DisplayTypes.Text || (this.ComboBoxType == ListBoxTypes.Standard && ComboDisplayType == DisplayTypes.TextAndImage) || MyListBox.ImageList == null)
				{
					string DisplayMember = "";
					if(MyListBox.ListBoxType == ListBoxTypes.Standard)
					{
						DisplayMember = Text;
					}
					else
					{
						foreach(ELListBoxItem Item in MyListBox.CheckedItems)
						{
							DisplayMember += Item.Value.ToString() + PCheckedDisplaySeparator.ToString();
						}
						// Removes the trailing separator. Empty checked items yield an empty
						// string.
						if(DisplayMember.Length > 0)
							DisplayMember = DisplayMember.Substring(0, DisplayMember.Length - 1);
					}
					e.Graphics.DrawString(DisplayMember, PEditBoxStyle.Font, MyBrush, new RectangleF(MyTextBox.Bounds.Left, MyTextBox.Bounds.Top, MyTextBox.Bounds.Width, MyTextBox.Bounds.Height), MyStringFormat);
				}
				else
				{
					// The checked items are composed off-screen at the image height and then
					// blitted in one call. Clipping to the bitmap keeps long lists inside the edit
					// area.
					Bitmap MyBitmap = new Bitmap(MyEditBoxInnerRectangle.Width, MyImageRectangle.Height);
					Graphics MyGraphics = Graphics.FromImage(MyBitmap);
					if(MyControlState == Common.ControlStates.Selected && MyDropDownContainer == null)
					{
						MyGraphics.FillRectangle(SystemBrushes.Highlight, 0, 0, MyBitmap.Width + 1, MyBitmap.Height + 1);
					}
					else
					{
						SolidBrush MyBackgroundBrush = new SolidBrush(this.MyLastEditBoxColor);
						MyGraphics.FillRectangle(MyBackgroundBrush, 0, 0, MyBitmap.Width + 1, MyBitmap.Height + 1);
						MyBackgroundBrush.Dispose();
					}
					int CurrentX = 0;
					if(this.RightToLeft == RightToLeft.Yes)
					{
						// In right-to-left layout, items are placed from the right edge leftwards,
						// and drawing stops once the running X passes 0.
						CurrentX = MyBitmap.Width;
						for(int i = 0; i < MyListBox.CheckedItems.Count; i++)
						{
							ELListBoxItem Item = MyListBox.CheckedItems[i];
							// An ImageIndex outside the ImageList is skipped, so the text is still
							// drawn without an image.
							if(Item.ImageIndex > -1 && Item.ImageIndex < MyListBox.ImageList.Images.Count)
							{
								CurrentX -= MyListBox.ImageList.Images[Item.ImageIndex].Width;
								MyGraphics.DrawImageUnscaled(MyListBox.ImageList.Images[Item.ImageIndex], CurrentX, 0);
							}
							string DisplayString = "";
							if(i == MyListBox.CheckedItems.Count - 1)
								DisplayString = Item.Value.ToString();
							else
								DisplayString = Item.Value.ToString() + PCheckedDisplaySeparator.ToString();
							MyGraphics.DrawString(DisplayString, PEditBoxStyle.Font, MyBrush, new RectangleF(0, 0, CurrentX, MyImageRectangle.Height), MyStringFormat);
							CurrentX -= (int)MyGraphics.MeasureString(DisplayString, PEditBoxStyle.Font).Width;
							if(CurrentX < 0)
								break;
						}
					}
					else
					{
						for(int i = 0; i < MyListBox.CheckedItems.Count; i++)
						{
							ELListBoxItem Item = MyListBox.CheckedItems[i];
							if(Item.ImageIndex > -1 && Item.ImageIndex < MyListBox.ImageList.Images.Count)
							{
								MyGraphics.DrawImageUnscaled(MyListBox.ImageList.Images[Item.ImageIndex], CurrentX, 0);
								CurrentX += MyListBox.ImageList.Images[Item.ImageIndex].Width;
							}
							string DisplayString = "";
							if(i == MyListBox.CheckedItems.Count - 1)
								DisplayString = Item.Value.ToString();
							else
								DisplayString = Item.Value.ToString() + PCheckedDisplaySeparator.ToString();
							MyGraphics.DrawString(DisplayString, PEditBoxStyle.Font, MyBrush, new RectangleF(CurrentX, 0, MyEditBoxRectangle.Width, MyImageRectangle.Height), MyStringFormat);
							CurrentX += (int)MyGraphics.MeasureString(DisplayString, PEditBoxStyle.Font).Width;
							if(CurrentX > MyTextBox.Right)
								break;
						}
					}
					if(this.RightToLeft == RightToLeft.Yes)
						e.Graphics.DrawImageUnscaled(MyBitmap, MyTextBox.Left, MyImageRectangle.Top);
					else
						e.Graphics.DrawImageUnscaled(MyBitmap, MyImageRectangle.Left, MyImageRectangle.Top);
					MyGraphics.Dispose();
					MyBitmap.Dispose();
					MyStringFormat.Dispose();
				}
				MyBrush.Dispose();
			}
			else if(this.PDropDownStyle == DropDownStyles.DropDownList)
			{
				// In 'OwnerDrawn' mode.
				DrawItemState MyState = DrawItemState.None;
				// In owner-draw DropDownList mode the edit area is painted only by DrawItem
				// subscribers, using the selected index, which may be -1.
				if(MyControlState == Common.ControlStates.Selected && MyDropDownContainer == null)
					MyState |= DrawItemState.Selected;
				DrawItemEventArgs MyDrawItemEventArgs = new DrawItemEventArgs(e.Graphics, this.PEditBoxStyle.Font, MyEditBoxInnerRectangle, MyListBox.SelectedIndex, MyState, this.PEditBoxStyle.ForeColor, this.PEditBoxStyle.BackColor);
				if(DrawItemEvent != null)
					DrawItemEvent(this, MyDrawItemEventArgs);
			}
			// Test to draw image in 'Standard' type of ELComboBox.
			if(this.MyListBox.DrawMode == DrawMode.Normal && this.ComboBoxType == ListBoxTypes.Standard && MyImageRectangle != Rectangle.Empty && MyListBox.SelectedItem != null && MyListBox.SelectedItem.ImageIndex > -1 && MyListBox.SelectedItem.ImageIndex < MyListBox.ImageList.Images.Count)
			{
				MyListBox.ImageList.Draw(e.Graphics, MyImageRectangle.Left, MyImageRectangle.Top, MyImageRectangle.Width, MyImageRectangle.Height, MyListBox.SelectedItem.ImageIndex);
			}
			// The button is painted last, so it stays on top of the text and highlight.
			PButtonStyle.DrawButton(e.Graphics);
		}

		protected override int OnCalculateTextBoxHeight()
		{
			// The text box height grows to the image height when images are shown, so a 16-pixel
			// icon is not clipped by an 8-point font.
			if(MyListBox.ImageList == null || PComboDisplayType == DisplayTypes.Text)
				return MyTextBox.Font.Height;
			else
			{
				if(MyListBox.ImageList.ImageSize.Height < MyTextBox.Font.Height)
					return MyTextBox.Font.Height;
				else
					return MyListBox.ImageList.ImageSize.Height;
			}
		}

		protected override void OnFinishingInitialization()
		{
			// Checked lists need DropDownList. Because both setters skip their checks while
			// Initializing, the style is corrected here once the designer's property order no
			// longer matters.
			if(this.ComboBoxType == ListBoxTypes.Checked && PDropDownStyle != DropDownStyles.DropDownList)
				this.DropDownStyle = DropDownStyles.DropDownList;
		}

		public void ShowDropDown()
		{
			// The DropDownOpening handlers can set Cancel. When they do, nothing is measured or
			// shown, and MyDropDownActive stays unchanged.
			CancelEventArgs MyCancelEventArgs = new CancelEventArgs(false);
			if(DropDownOpeningEvent != null)
				DropDownOpeningEvent(this, MyCancelEventArgs);
			if(!MyCancelEventArgs.Cancel)
			{
				Rectangle MyRectangle = this.MyEditBoxRectangle;
				int Count;
				// Count is the smaller of MaxDropDownItems and the item count, so a short list
				// never leaves empty rows. For example, 3 items with MaxDropDownItems 8 give Count
				// 3.
				if(PMaxDropDownItems > this.MyListBox.Items.Count)
					Count = this.MyListBox.Items.Count;
				else
					Count = PMaxDropDownItems;

				// An empty list still opens, at the height of the edit box, so the drop-down never
				// has zero height.
				if(MyListBox.Items.Count == 0)
					MyListBox.Height = MyRectangle.Height;
				else if(PDropDownSize.Height == 0)
				{
					int DefaultHeight = MyListBox.ItemSize.Height;

					// In normal draw mode item's height will be determined 
					// based on the first item.
					if(MyListBox.DrawMode == DrawMode.Normal && MyListBox.Items.Count > 0)
						DefaultHeight = MyListBox.Items[0].Bounds().Height;

					// With no fixed DropDownSize height, the list is sized to show Count rows plus
					// 2 pixels for the border. For example, 8 visible items of 16 pixels each give
					// 8 * 16 + 2 = 130 pixels.
					MyListBox.Height = (Count * DefaultHeight) + 2;
				}
				else
					MyListBox.Height = PDropDownSize.Height;

				// A zero width means the drop-down matches the edit box width. When the inner list
				// shows a horizontal scroll bar, it is widened to that scroll range, plus the
				// vertical scroll bar width and 3 pixels when a vertical bar is also shown.
				if(PDropDownSize.Width == 0)
				{
					MyListBox.Width = MyRectangle.Width;
					if(MyListBox.MyInnerListBox.HorizontalScroll.Visible)
						MyListBox.Width += MyListBox.MyInnerListBox.HorizontalScroll.Maximum + (this.MyListBox.MyInnerListBox.VerticalScroll.Visible ? SystemInformation.VerticalScrollBarWidth + 3 : 0) - MyRectangle.Width;
				}
				else
					MyListBox.Width = PDropDownSize.Width;
				// The drop-down lines up with the side of the edit box away from the button. With
				// the button on the right, its left edge meets the edit box's left edge. With the
				// button on the left, its right edge meets the edit box's right edge.
				// RtlTranslateLeftRight turns the button position into a physical side first, so
				// right-to-left layouts mirror correctly.
				if(RtlTranslateLeftRight(PButtonStyle.ButtonPosition) == LeftRightAlignment.Right)
				{
					Point MyTempPoint = this.PointToScreen(new Point(MyRectangle.Left, MyRectangle.Bottom));
					MyTempPoint = UpdateScreenLocation(MyTempPoint, this.MyListBox.Size);
					MyListBox.Location = MyTempPoint;
				}
				else
				{
					Point MyTempPoint = this.PointToScreen(new Point(MyRectangle.Right, MyRectangle.Bottom));
					MyTempPoint = UpdateScreenLocation(new Point(MyTempPoint.X - MyListBox.Width, MyTempPoint.Y), this.MyListBox.Size);
					MyListBox.Location = MyTempPoint;
				}
				// Remember the index from when the drop-down opened. The Enter handler compares
				// against it to decide whether to raise SelectedIndexChanged itself.
				MyLastSelectedIndex = MyListBox.SelectedIndex;
				if(MyLastSelectedIndex > -1)
					MyListBox.EnsureVisible(MyLastSelectedIndex);
				else
					MyListBox.EnsureVisible(0);
				MyDropDownContainer = new Draterio.Windows.Forms.v1.Common.KDropDownContainer();
				switch(PDropDownShadowType)
				{
					case Common.DropDownShadowTypes.Default:
					{
						MyDropDownContainer.ShadowType = Common.DropDownShadowType.Default;
						break;
					}
					case Common.DropDownShadowTypes.NoShadow:
					{
						MyDropDownContainer.ShadowType = Common.DropDownShadowType.None;
						break;
					}
					case Common.DropDownShadowTypes.Flat:
					{
						MyDropDownContainer.ShadowType = Common.DropDownShadowType.Flat;
						break;
					}
				}
				// Binding on the inner list is suspended while the drop-down is open and resumed
				// in MyDropDownContainer_DropDownClosed. These two calls must stay paired.
				MyListBox.MyInnerListBox.SuspendBinding = true;
				// Subscribe before ShowDropDown, so a close that happens at once is still handled
				// and the container is disposed.
				MyDropDownContainer.DropDownClosed += new EventHandler(MyDropDownContainer_DropDownClosed);
				// The container takes the list box out of this control's Controls while it is
				// shown. DropDownClosed adds it back.
				// The .NET control host shows the parked list box; Mono's host leaves it hidden.
				MyListBox.Visible = true;
				MyDropDownContainer.ShowDropDown(MyListBox, MyListBox.Location, 255);
				MyListBox.MyInnerListBox.Focus();
				// MyDropDownActive is set last, after the window is up. While it is true,
				// selection changes coming from the list are not forwarded, and mouse-leave
				// processing is skipped.
				this.MyDropDownActive = true;
			}
		}

		/// <summary>
		/// Updates screen location for a control.
		/// </summary>
		/// <param name="MyPoint"><see cref="Point" /> instance to be updated.</param>
		/// <param name="MySize"><see cref="Size" /> of the control to be updated.</param>
		/// <returns>Updated screen location.</returns>
		private Point UpdateScreenLocation(Point MyPoint, Size MySize)
		{
			// Keeps the drop-down on the screen that holds this control. It moves left or up when
			// the drop-down would run past the right or bottom edge. The left and top checks come
			// second, so they win when the drop-down is larger than the screen. For example, on a
			// screen with Right = 1920, a 200-wide list at X = 1800 moves to X = 1720.
			Point DesiredPoint = new Point(MyPoint.X, MyPoint.Y);
			Screen MyScreen = Screen.FromControl(this);
			if(MyPoint.X + MySize.Width > MyScreen.Bounds.Right)
			{
				DesiredPoint.X = MyScreen.Bounds.Right - MySize.Width;
			}
			if(MyScreen.Bounds.Left > MyPoint.X)
			{
				DesiredPoint.X = MyScreen.Bounds.Left;
			}
			if(MyPoint.Y + MySize.Height > MyScreen.Bounds.Bottom)
			{
				DesiredPoint.Y = MyScreen.Bounds.Bottom - MySize.Height;
			}
			if(MyScreen.Bounds.Top > MyPoint.Y)
			{
				DesiredPoint.Y = MyScreen.Bounds.Top;
			}
			return DesiredPoint;
		}

		/// <summary>
		/// Invoked when user close a dropdown window.
		/// </summary>
		/// <param name="sender">Indicates the source of the event.</param>
		/// <param name="e">Data of the event.</param>
		private void MyDropDownContainer_DropDownClosed(object sender, EventArgs e)
		{
			// Order matters here. The container is disposed and cleared first, so OnPaint stops
			// treating the drop-down as open. Then the list box is hidden and re-parented. Binding
			// is resumed only after that, so it resumes on the list box in its home position.
			this.SelectionChangedByClick = false;
			MyDropDownContainer.Dispose();
			MyDropDownContainer = null;
			Select();
			this.MySelected = true;
			// Update EditBox's background color.
			MyControlState = Common.ControlStates.Selected;
			if(this.PButtonStyle.MyControlState == Common.ControlStates.Pressed)
				this.PButtonStyle.MyControlState = Common.ControlStates.Normal;
			MyListBox.Visible = false;
			// Takes back the list box that the container borrowed, so the next ShowDropDown finds
			// it parented to this control again.
			Controls.Add(MyListBox);
			this.MyListBox.MyInnerListBox.SuspendBinding = false;

			DoRefresh();
		}
		
		/// <summary>
		/// Set states to handle Enter key.
		/// </summary>
		private void MyListBox_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			switch(e.KeyCode)
			{
				case Keys.Return:
				{
					if(MyListBox.Visible)
					{
						// Setting this flag before CloseDropDown marks the close as a confirmed
						// choice. DropDownClosed resets it.
						SelectionChangedByClick = true;
						MyDropDownContainer.CloseDropDown();
						if(PDropDownStyle == DropDownStyles.DropDownList)
							this.Select();
						else
						{
							MyTextBox.Select();
							MyTextBox.SelectAll();
						}
                    
						// See if SelectedIndex not change and Dispatch event ourself; the list's own
						// event was held back while the drop-down was active.
						MyDropDownActive = false;
						if(MyListBox.SelectedIndex != MyLastSelectedIndex && this.MyListBox.ListBoxType == ListBoxTypes.Standard)
							MyListBox_SelectedIndexChanged(this, new EventArgs());
					
						// Update ComboBox too if control is in DropDownList mode.
						if((this.PDropDownStyle == DropDownStyles.DropDownList && this.Focused) || (this.PDropDownStyle == DropDownStyles.DropDown && this.MyTextBox.Focused))
						{
							MySelected = true;
							MyControlState = Common.ControlStates.Selected;
						}
						else
						{
							MySelected = false;
							MyControlState = Common.ControlStates.Normal;
						}
						this.PButtonStyle.MyControlState = Common.ControlStates.Normal;
						DoRefresh();
					}
					break;
				}
			}
		}

		/// <summary>
		/// Raises when click event occurs at items area of selected container.
		/// </summary>
		/// <param name="sender">Indicates the source of the event.</param>
		/// <param name="e">Data of the event.</param>
		private void MyListBox_Click(object sender, System.EventArgs e)
		{
			// Only Standard lists close when clicked, so that Checked lists stay open while
			// several boxes are ticked.
			if(this.MyListBox.Visible && this.MyListBox.ListBoxType == ListBoxTypes.Standard)
			{
				// Populate MyText and Selected index to main control.
				SelectionChangedByClick = true;

				MyDropDownContainer.CloseDropDown();
				MyDropDownActive = false;
				if(MyListBox.SelectedIndex != MyLastSelectedIndex)
					MyListBox_SelectedIndexChanged(this, e);

				if(this.PDropDownStyle == DropDownStyles.DropDownList)
					this.Select();
				else
				{
					MyTextBox.Select();
					MyTextBox.SelectAll();
				}

				// Update ComboBox too if control is in DropDownList mode.
				if((this.PDropDownStyle == DropDownStyles.DropDownList && this.Focused) || (this.PDropDownStyle == DropDownStyles.DropDown && this.MyTextBox.Focused))
				{
					MySelected = true;
					MyControlState = Common.ControlStates.Selected;
				}
				else
				{
					MySelected = false;
					MyControlState = Common.ControlStates.Normal;
				}
				this.PButtonStyle.MyControlState = Common.ControlStates.Normal;

				DoRefresh();
			}
		}

		/// <summary>
		/// Raises to update selected item and to create event to subscribers.
		/// </summary>
		private void OnUpdateSelectedItem()
		{
			// Verify for null SelectedItem if user used AddRange method with an empty array.
			if(this.MyListBox.SelectedItem != null)
			{
				// While the user is typing, the text is not overwritten with the item value, so
				// the typed characters and autocomplete selection survive. MyKeyEntry is cleared
				// at the end either way, so it covers one update only.
				if(this.MyKeyEntry == false)
				{
					// IgnoreTextChange stops MyTextBox_TextChanged from searching the list again
					// and re-entering the selection logic while the text is set from code.
					IgnoreTextChange = true;
					this.Text = MyListBox.SelectedItem.Value.ToString();
					IgnoreTextChange = false;
					if(this.DropDownStyle == DropDownStyles.DropDown && this.MyDropDownActive)
						MyTextBox.SelectAll();
				}
			}
			else if(this.PDropDownStyle == DropDownStyles.DropDownList)
				Text = "";
			this.MyKeyEntry = false;

			// A repaint is needed only when something is drawn by this control: the item image, or
			// the DropDownList text.
			if(MyImageRectangle != Rectangle.Empty || PDropDownStyle == DropDownStyles.DropDownList)
				this.DoRefresh();
		}

		/// <summary>
		/// Increments selected item in ELComboBox.
		/// </summary>
		private void IncrementSelectedItem()
		{
			// With nothing selected, both Up and Down pick the first item. At either end of the
			// list the index does not move. Empty lists are left alone.
			if(MyListBox.SelectedItem == null && MyListBox.Items.Count > 0)
				MyListBox.SelectedIndex = 0;
			else if(MyListBox.SelectedItem != null && MyListBox.Items.Count > 0 && MyListBox.SelectedIndex < (MyListBox.Items.Count - 1))
				MyListBox.SelectedIndex++;
			OnUpdateSelectedItem();
		}

		/// <summary>
		/// Decrements selected item in ELComboBox.
		/// </summary>
		private void DecrementSelectedItem()
		{
			if(MyListBox.SelectedItem == null && MyListBox.Items.Count > 0)
				MyListBox.SelectedIndex = 0;
			else if(MyListBox.SelectedItem != null && MyListBox.Items.Count > 0 && MyListBox.SelectedIndex > 0)
				MyListBox.SelectedIndex--;
			OnUpdateSelectedItem();
		}

		#endregion
	}
}
