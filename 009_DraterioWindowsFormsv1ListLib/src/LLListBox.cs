using System;
using System.Security;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Reflection;
using System.Resources;
using Draterio.Windows.Forms.v1;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.ListLib.Design;

namespace Draterio.Windows.Forms.v1.ListLib
{
	/// <summary>
	/// Represents a styled list box control that can display standard or checked items.
	/// </summary>
	[ToolboxItem(true),
	LicenseProvider(typeof(KWF1LicenseProvider)),
	Designer(typeof(LLListBoxDesigner)),
	ToolboxBitmap(typeof(LLListBox), "LLListBox.ico")]
	public class LLListBox: KPanelControlBase, ISupportInitialize
	{
		/// <summary>
		/// Occurs whenever the 'SelectedIndex' property for this control changes.
		/// </summary>
		[Category("Behavior"), 
		Description("Occurs whenever the 'SelectedIndex' property for this control changes.")]
		public event System.EventHandler SelectedIndexChanged;

		/// <summary>
		/// Occurs whenever the 'CheckedItems' property for this control changes.
		/// </summary>
		[Category("Behavior"), 
		Description("Occurs whenever the 'CheckedItems' property for this control changes.")]
		public event System.EventHandler CheckedItemsChanged;

		/// <summary>
		/// Occurs whenever the 'DataSource' property for this control changes.
		/// </summary>
		[Category("Property Changed"), 
		Description("Occurs whenever the 'DataSource' property for this control changes.")]
		public event System.EventHandler DataSourceChanged;

		/// <summary>
		/// Occurs whenever the 'ValueMember' property for this control changes.
		/// </summary>
		[Category("Property Changed"), 
		Description("Occurs whenever the 'ValueMember' property for this control changes.")]
		public event System.EventHandler ValueMemberChanged;

		/// <summary>
		/// Occurs whenever the 'DescriptionMember' property for this control changes.
		/// </summary>
		[Category("Property Changed"), 
		Description("Occurs whenever the 'DescriptionMember' property for this control changes.")]
		public event System.EventHandler DescriptionMemberChanged;

		/// <summary>
		/// Occurs whenever the 'KeyMember' property for this control changes.
		/// </summary>
		[Category("Property Changed"), 
		Description("Occurs whenever the 'KeyMember' property for this control changes.")]
		public event System.EventHandler KeyMemberChanged;

		/// <summary>
		/// Occurs whenever the 'CheckStateMember' property for this control changes.
		/// </summary>
		[Category("Property Changed"), 
		Description("Occurs whenever the 'CheckStateMember' property for this control changes.")]
		public event System.EventHandler CheckStateMemberChanged;

		/// <summary>
		/// Occurs whenever the 'ImageIndexMember' property for this control changes.
		/// </summary>
		[Category("Property Changed"), 
		Description("Occurs whenever the 'ImageIndexMember' property for this control changes.")]
		public event System.EventHandler ImageIndexMemberChanged;

		/// <summary>
		/// Occurs whenever a particular item's height needs to be measured.
		/// </summary>
		[Category("Appearance"), 
		Description("Occurs whenever a particular item's height needs to be measured.")]
		public event System.Windows.Forms.MeasureItemEventHandler MeasureItem;

		/// <summary>
		/// Occurs whenever a particular item/area needs to be painted.
		/// </summary>
		[Category("Appearance"), 
		Description("Occurs whenever a particular item/area needs to be painted.")]
		public event System.Windows.Forms.DrawItemEventHandler DrawItem;

		/// <summary>
		/// Indicates whether the control is being initialized.
		/// </summary>
		protected bool Initializing;

		/// <summary>
		/// InnerListBox instance that is contained in this LLListBox.
		/// </summary>
		internal InnerListBox MyInnerListBox = new InnerListBox();

		/// <summary>
		/// Holds the last SelectedIndex of LLListBox.
		/// </summary>
		private int MyLastSelectedIndex = -1;

		/// <summary>
		/// Initializes a new instance of the LLListBox class.
		/// </summary>
		public LLListBox(): base()
		{
			// The license check runs only when the constructor is called from another assembly.
			// Instances created inside this assembly skip it.
			if(Assembly.GetCallingAssembly()!=typeof(LLListBox).Assembly)
			{
				KWF1LicenseProvider.CheckLicense(typeof(LLListBox), this);
			}

			// The inner list box covers the panel's client area, so the container image is not
			// drawn.
			this.ShouldDrawContainerImage = false;
			// ContainerControl is cleared and Selectable is set so that this control takes part in
			// focus as a single selectable control rather than as a container of children.
			this.SetStyle(ControlStyles.ContainerControl, false);
			this.SetStyle(ControlStyles.Selectable, true);

			//Set the parent of the item selection style.
			this.MyInnerListBox.ItemSelectionStyle.Parent = this;

			//Configure the InnerListBox
			this.MyInnerListBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
			// The bounds stay empty until PositionListBox sizes the inner list box on the first
			// size change or background paint.
			this.MyInnerListBox.Bounds = Rectangle.Empty;

			//Add the InnerListBox
			this.Controls.Add(MyInnerListBox);

			//Hook events to listen for changes in the InnerListBox.
			this.MyInnerListBox.SelectedIndexChanged				+= new System.EventHandler(this.MyInnerListBox_SelectedIndexChanged);
			// Every handler hooked here re-raises the inner event with this control as the sender,
			// so subscribers never see the inner list box.
			this.MyInnerListBox.CheckedItemsChanged					+= new System.EventHandler(this.MyInnerListBox_CheckedItemsChanged);
			this.MyInnerListBox.DataSourceChanged					+= new System.EventHandler(this.MyInnerListBox_DataSourceChanged);
			this.MyInnerListBox.ValueMemberChanged					+= new System.EventHandler(this.MyInnerListBox_ValueMemberChanged);
			this.MyInnerListBox.DescriptionMemberChanged			+= new System.EventHandler(this.MyInnerListBox_DescriptionMemberChanged);
			this.MyInnerListBox.KeyMemberChanged					+= new System.EventHandler(this.MyInnerListBox_KeyMemberChanged);
			this.MyInnerListBox.CheckStateMemberChanged				+= new System.EventHandler(this.MyInnerListBox_CheckStateMemberChanged);
			this.MyInnerListBox.ImageIndexMemberChanged				+= new System.EventHandler(this.MyInnerListBox_ImageIndexMemberChanged);
			this.MyInnerListBox.MeasureItem							+= new System.Windows.Forms.MeasureItemEventHandler(this.MyInnerListBox_MeasureItem);
			this.MyInnerListBox.DrawItem							+= new System.Windows.Forms.DrawItemEventHandler(this.MyInnerListBox_DrawItem);
			// Click, key and double-click events from the inner list box are forwarded through
			// this control's own On* methods. Handlers attached to LLListBox therefore fire for
			// interaction with the list.
			this.MyInnerListBox.Click								+= new System.EventHandler(this.MyInnerListBox_Click);
			this.MyInnerListBox.MouseDown							+= new MouseEventHandler(this.MyInnerListBox_MouseDown);
			this.MyInnerListBox.MouseMove							+= new MouseEventHandler(this.MyInnerListBox_MouseMove);
			this.MyInnerListBox.MouseUp								+= new MouseEventHandler(this.MyInnerListBox_MouseUp);
			this.MyInnerListBox.KeyDown								+= new KeyEventHandler(this.MyInnerListBox_KeyDown);
			this.MyInnerListBox.KeyPress							+= new KeyPressEventHandler(this.MyInnerListBox_KeyPress);
			this.MyInnerListBox.KeyUp								+= new KeyEventHandler(this.MyInnerListBox_KeyUp);
			this.MyInnerListBox.DoubleClick							+= new System.EventHandler(this.MyInnerListBox_DoubleClick);
			this.MyInnerListBox.MouseDoubleClick					+= new MouseEventHandler(this.MyInnerListBox_MouseDoubleClick);
		}

		#region ISupportInitialize Members

		/// <summary>
		/// Signals the object that initialization is starting.
		/// </summary>
		public void BeginInit()
		{
			// While this is true, the inner list box can postpone work until EndInit.
			this.Initializing = true;
		}

		/// <summary>
		/// Signals the object that initialization is complete.
		/// </summary>
		public void EndInit()
		{
			// OnFinishingInitialization runs while Initializing is still true. Overrides can
			// therefore complete setup before the flag is cleared and the refresh happens.
			this.OnFinishingInitialization();
			this.Initializing = false;

			//Force Refresh
			this.Refresh();
		}

		/// <summary>
		/// This method is called by EndInit before the Initializing is set to false.
		/// </summary>
		protected virtual void OnFinishingInitialization()
		{
			// Items added during initialization are measured once at this point rather than one by
			// one.
			this.MyInnerListBox.MeasureAllItems();
		}

		#endregion

		#region Others

		/// <summary>
		/// Refreshes the entire control. 
		/// </summary>
		public override void DoRefresh()
		{
			// Passing true also invalidates the inner list box and any other child controls.
			this.Invalidate(true);
		}

		#endregion

		#region Properties/Methods


		/// <summary>
		/// Indicates the Font of the control; it is shown in the Properties Window and serialized.
		/// </summary>
		[Browsable(true), 
		DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public new System.Drawing.Font Font
		{
			get
			{
				return base.Font;
			}
			set
			{
				base.Font = value;
			}
		}

		/// <summary>
		/// Indicates the Font of the description to be drawn.
		/// </summary>
		[Category("Appearance"), 
		Description("Indicates the Font of the description to be drawn.")]
		public System.Drawing.Font DescriptionFont
		{
			get
			{
				return this.MyInnerListBox.DescriptionFont;
			}
			set
			{
				this.MyInnerListBox.DescriptionFont = value;
			}
		}

		#region Reset/ShouldSerialize DescriptionFont
	

		/// <summary>
		/// Returns whether LLListBox.DescriptionFont property should be serialized.
		/// </summary>
		/// <returns></returns>
		public bool ShouldSerializeDescriptionFont()
		{
			// This default font must stay equal to the one used in ResetDescriptionFont, or the
			// designer will persist or reset it inconsistently.
			return !this.MyInnerListBox.DescriptionFont.Equals(new System.Drawing.Font("Microsoft Sans Serif", 8.25f));
		}

		/// <summary>
		/// Resets LLListBox.DescriptionFont
		/// </summary>
		public void ResetDescriptionFont()
		{
			this.DescriptionFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25f);
		}
		#endregion

		/// <summary>
		/// Indicates the Items in the ListBox.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Category("Data"), 
		Description("Indicates the Items in the ListBox.")]
		public LLListBoxItemCollection Items
		{
			get
			{
				return this.MyInnerListBox.Items;
			}
		}

		#region Reset/ShouldSerialize Items
		/// <summary>
		/// Returns whether LLListBox.Items property should be serialized.
		/// </summary>
		/// <returns></returns>
		public bool ShouldSerializeItems()
		{
			// An empty item collection is not written by the designer.
			return (this.MyInnerListBox.Items.Count != 0);
		}

		/// <summary>
		/// Resets the LLListBox.Items property
		/// </summary>
		public void ResetItems()
		{
			// Resetting the items clears the collection in place, because Items has no setter.
			this.Items.Clear();
		}
		#endregion
		/// <summary>
		/// Indicates the Selected LLListBoxItem.
		/// </summary>
		[Category("Data"),
		Browsable(false),
		 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public LLListBoxItem SelectedItem
		{
			get
			{
				return this.MyInnerListBox.SelectedItem;
			}
			set
			{
				this.MyInnerListBox.SelectedItem = value;
			}
		}

		/// <summary>
		/// Indicates the Selected LLListBoxItems.
		/// </summary>
		[Category("Data"),
		Browsable(false),
		 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public LLListBoxItemCollection SelectedItems
		{
			get
			{
				return this.MyInnerListBox.SelectedItems;
			}
		}
		/// <summary>
		/// Indicates the Checked LLListBoxItemCollection in CheckedListBox type.
		/// </summary>
		[Category("Data"),
		Browsable(false),
		 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public LLListBoxItemCollection CheckedItems
		{
			get
			{
				return this.MyInnerListBox.CheckedItems;
			}
		}
		/// <summary>
		/// Indicates the Indeterminate Checked LLListBoxItemCollection in CheckedListBox type.
		/// </summary>
		[Category("Data"),
		Browsable(false),
		 DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public LLListBoxItemCollection IndeterminateCheckedItems
		{
			get
			{
				return this.MyInnerListBox.IndeterminateCheckedItems;
			}
		}
		
		/// <summary>
		/// Indicates whether HotTrack rectangle should be drawn when mouse passes over the items.
		/// </summary>
		[Category("Appearance"), 
		Description("Indicates whether HotTrack rectangle should be drawn when mouse passes over the items."), 
		DefaultValue(true)]
		public bool HotTrackItem
		{
			get
			{
				return this.MyInnerListBox.HotTrackItem;
			}
			set
			{
				this.MyInnerListBox.HotTrackItem = value;
			}
		}

		/// <summary>
		/// Indicates the ImageList to be used to set item icons.
		/// </summary>
		[Category("Appearance"), 
		Description("Indicates the ImageList to be used to set item icons."), 
		DefaultValue(null)]
		public System.Windows.Forms.ImageList ImageList
		{
			get
			{
				return this.MyInnerListBox.ImageList;
			}
			set
			{
				this.MyInnerListBox.ImageList = value;
			}
		}

		/// <summary>
		/// Indicates the desired item size.
		/// </summary>
		[Category("Appearance"), 
		Description("Indicates the desired item size.")]
		public System.Drawing.Size ItemSize
		{
			get
			{
				return this.MyInnerListBox.MinItemSize;
			}
			set
			{
				this.MyInnerListBox.MinItemSize = value;
			}
		}

		#region Reset/ShouldSerialize ItemSize
	

		/// <summary>
		/// Returns whether LLListBox.ItemSize property should be serialized.
		/// </summary>
		/// <returns></returns>
		public bool ShouldSerializeItemSize()
		{
			// The value 40x16 must match ResetItemSize. ItemSize maps to the inner MinItemSize.
			return !this.MyInnerListBox.MinItemSize.Equals(new Size(40,16));
		}

		/// <summary>
		/// Resets LLListBox.ItemSize
		/// </summary>
		public void ResetItemSize()
		{
			this.ItemSize = new Size(40,16);
		}
		#endregion

		/// <summary>
		/// Causes the listbox to be drawn themed on supported environments.
		/// </summary>
		[Category("Appearance"), 
		DefaultValue(true), 
		Description("Causes the listbox to be drawn themed on supported environments.")]
		public bool EnableThemes
		{
			get
			{
				return this.MyInnerListBox.EnableThemes;
			}
			set
			{
				this.MyInnerListBox.EnableThemes = value;
			}
		}

		/// <summary>
		/// Indicates whether items can have IndeterminateCheck value in CheckedListBox type.
		/// </summary>
		[Category("Behavior"), 
		DefaultValue(false), 
		Description("Indicates whether items can have IndeterminateCheck value in CheckedListBox type.")]
		public bool AllowIndeterminateCheck
		{
			get
			{
				return this.MyInnerListBox.AllowIndeterminateCheck;
			}
			set
			{
				this.MyInnerListBox.AllowIndeterminateCheck = value;
			}
		}

		/// <summary>
		/// Indicates whether clicking an item should cause the item to be checked in CheckedListBox type.
		/// </summary>
		[Category("Behavior"), 
		DefaultValue(false), 
		Description("Indicates whether clicking an item should cause the item to be checked in CheckedListBox type.")]
		public bool CheckOnClick
		{
			get
			{
				return this.MyInnerListBox.CheckOnClick;
			}
			set
			{
				this.MyInnerListBox.CheckOnClick = value;
			}
		}

		/// <summary>
		/// Indicates whether ListBox items should be drawn by control itseld or user.
		/// </summary>
		[Category("Behavior"), 
		DefaultValue(DrawMode.Normal), 
		Description("Indicates whether ListBox items should be drawn by control itseld or user.")]
		public DrawMode DrawMode
		{
			get
			{
				return this.MyInnerListBox.DrawMode;
			}
			set
			{
				this.MyInnerListBox.DrawMode = value;
			}
		}

		/// <summary>
		/// Indicates ListBox type, standard or checked.
		/// </summary>
		[Category("Behavior"), 
		DefaultValue(ListBoxTypes.Standard), 
		Description("Indicates ListBox type, standard or checked.")]
		public ListBoxTypes ListBoxType
		{
			get
			{
				return this.MyInnerListBox.ListBoxType;
			}
			set
			{
				this.MyInnerListBox.ListBoxType = value;
			}
		}

		/// <summary>
		/// Indicates if values should be displayed in columns horizontally.
		/// </summary>
		[Category("Behavior"), 
		DefaultValue(false), 
		Description("Indicates if values should be displayed in columns horizontally.")]
		public bool MultiColumn
		{
			get
			{
				return this.MyInnerListBox.MultiColumn;
			}
			set
			{
				this.MyInnerListBox.MultiColumn = value;
			}
		}

		/// <summary>
		/// Indicates if the listbox is single-selectable, multi-selectable or non-selectable.
		/// </summary>
		[Category("Behavior"), 
		DefaultValue(SelectionMode.One), 
		Description("Indicates if the listbox is single-selectable, multi-selectable or non-selectable.")]
		public SelectionMode SelectionMode
		{
			get
			{
				return this.MyInnerListBox.SelectionMode;
			}
			set
			{
				this.MyInnerListBox.SelectionMode = value;
			}
		}

		/// <summary>
		/// Indicates whether the ListBox is sorted.
		/// </summary>
		[Category("Behavior"), 
		DefaultValue(false), 
		Description("Indicates whether the ListBox is sorted.")]
		public bool Sorted
		{
			get
			{
				return this.MyInnerListBox.Sorted;
			}
			set
			{
				this.MyInnerListBox.Sorted = value;
			}
		}

		/// <summary>
		/// Indicates the ForeColor of the item.
		/// </summary>
		[Category("Appearance"), 
		Description("Indicates the ForeColor of the item.")]
		public Color ItemForeColor
		{
			get
			{
				return this.MyInnerListBox.ItemForeColor;
			}
			set
			{
				this.MyInnerListBox.ItemForeColor = value;
			}
		}

		#region Reset/ShouldSerialize ItemForeColor
	

		/// <summary>
		/// Returns whether LLListBox.ItemForeColor property should be serialized.
		/// </summary>
		/// <returns></returns>
		public bool ShouldSerializeItemForeColor()
		{
			// The default compared here must match ResetItemForeColor.
			return !this.MyInnerListBox.ItemForeColor.Equals(SystemColors.ControlText);
		}

		/// <summary>
		/// Resets LLListBox.ItemForeColor
		/// </summary>
		public void ResetItemForeColor()
		{
			this.ItemForeColor = SystemColors.ControlText;
		}
		#endregion

		/// <summary>
		/// Indicates the ForeColor of the Description.
		/// </summary>
		[Category("Appearance"), 
		Description("Indicates the ForeColor of the Description.")]
		public Color DescriptionForeColor
		{
			get
			{
				return this.MyInnerListBox.DescriptionForeColor;
			}
			set
			{
				this.MyInnerListBox.DescriptionForeColor = value;
			}
		}

		#region Reset/ShouldSerialize DescriptionForeColor
	

		/// <summary>
		/// Returns whether LLListBox.DescriptionForeColor property should be serialized.
		/// </summary>
		/// <returns></returns>
		public bool ShouldSerializeDescriptionForeColor()
		{
			// The default compared here must match ResetDescriptionForeColor.
			return !this.MyInnerListBox.DescriptionForeColor.Equals(SystemColors.ControlDark);
		}

		/// <summary>
		/// Resets LLListBox.DescriptionForeColor
		/// </summary>
		public void ResetDescriptionForeColor()
		{
			this.DescriptionForeColor = SystemColors.ControlDark;
		}
		#endregion

		/// <summary>
		/// Indicates the list that this control will get it's items.
		/// </summary>
		[Category("Data"), 
		DefaultValue(null), 
		AttributeProvider(typeof(IListSource)), 
		RefreshProperties(RefreshProperties.Repaint), 
		Description("Indicates the list that this control will get it's items.")]
		public object DataSource
		{
			get
			{
				return this.MyInnerListBox.DataSource;
			}
			set
			{
				this.MyInnerListBox.DataSource = value;
			}
		}

		/// <summary>
		/// Indicates the property to use as the value in the items in the control.
		/// </summary>
		[Category("Data"), 
		Description("Indicates the property to use as the value in the items in the control."), 
		DefaultValue(""), 
		Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor)), 
		TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		public string ValueMember
		{
			get
			{
				return this.MyInnerListBox.ValueMember;
			}
			set
			{
				this.MyInnerListBox.ValueMember = value;
			}
		}

		/// <summary>
		/// Indicates the property to use as the description in the items in the control.
		/// </summary>
		[Category("Data"), 
		Description("Indicates the property to use as the description in the items in the control."), 
		DefaultValue(""), 
		Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor)), 
		TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		public string DescriptionMember
		{
			get
			{
				return this.MyInnerListBox.DescriptionMember;
			}
			set
			{
				this.MyInnerListBox.DescriptionMember = value;
			}
		}

		/// <summary>
		/// Indicates the property to use as the key in the items in the control.
		/// </summary>
		[Category("Data"), 
		Description("Indicates the property to use as the key in the items in the control."), 
		DefaultValue(""), 
		Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor)), 
		TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		public string KeyMember
		{
			get
			{
				return this.MyInnerListBox.KeyMember;
			}
			set
			{
				this.MyInnerListBox.KeyMember = value;
			}
		}
		
		/// <summary>
		/// Indicates the property to use as the checkstate in the items in the control.
		/// </summary>
		[Category("Data"), 
		Description("Indicates the property to use as the checkstate in the items in the control."), 
		DefaultValue(""), 
		Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor)), 
		TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		public string CheckStateMember
		{
			get
			{
				return this.MyInnerListBox.CheckStateMember;
			}
			set
			{
				this.MyInnerListBox.CheckStateMember = value;
			}
		}
		
		/// <summary>
		/// Indicates the property to use as the imageindex in the items in the control.
		/// </summary>
		[Category("Data"), 
		Description("Indicates the property to use as the imageindex in the items in the control."), 
		DefaultValue(""), 
		Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor)), 
		TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		public string ImageIndexMember
		{
			get
			{
				return this.MyInnerListBox.ImageIndexMember;
			}
			set
			{
				this.MyInnerListBox.ImageIndexMember = value;
			}
		}
		
		/// <summary>
		/// Indicates the property to use as the SignImageIndex in the items in the control.
		/// </summary>
		[Category("Data"), 
		Description("Indicates the property to use as the SignImageIndex in the items in the control."), 
		DefaultValue(""), 
		Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor)), 
		TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
		public string SignImageIndexMember
		{
			get
			{
				return this.MyInnerListBox.SignImageIndexMember;
			}
			set
			{
				this.MyInnerListBox.SignImageIndexMember = value;
			}
		}
		
		/// <summary>
		/// Indicates the Selected item index.
		/// </summary>
		[Category("Data"), 
		Bindable(true),
		Description("Indicates the Selected item index."), 
		Browsable(false),
		DefaultValue(-1)]
		public int SelectedIndex 
		{
			get 
			{
				return this.MyInnerListBox.SelectedIndex;
			}
			set 
			{
				this.MyInnerListBox.SelectedIndex = value;
			}
		}

		/// <summary>
		/// Indicates the Selected item value.
		/// </summary>
		[Category("Data"), 
		Bindable(true),
		Description("Indicates the Selected item value."),
		Browsable(false),
		DefaultValue(null)]
		public object SelectedValue 
		{
			get 
			{
				return this.MyInnerListBox.SelectedValue;
			}
			set 
			{
				this.MyInnerListBox.SelectedValue = value;
			}
		}
		
		/// <summary>
		/// Indicates the Selected item key.
		/// </summary>
		[Category("Data"), 
		Bindable(true),
		Description("Indicates the Selected item key."),
		Browsable(false),
		DefaultValue(null)]
		public object SelectedKey 
		{
			get 
			{
				return this.MyInnerListBox.SelectedKey;
			}
			set 
			{
				this.MyInnerListBox.SelectedKey = value;
			}
		}


		/// <summary>
		/// Indicates the SelectionStyle of the LLListBoxItem.
		/// </summary>
		[Category("Appearance"), 
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Indicates the SelectionStyle of the LLListBoxItem.")]
		public LLListBoxSelectionStyles ItemSelectionStyle
		{
			get
			{
				return this.MyInnerListBox.ItemSelectionStyle;
			}
			set
			{
				this.MyInnerListBox.ItemSelectionStyle = value;
				// A newly assigned style object gets its Parent set to this control, so the style
				// refers to this control and not the inner list box.
				this.MyInnerListBox.ItemSelectionStyle.Parent = this;
				//Force repaint.
				this.Refresh();
			}
		}

		/// <summary>
		/// Gets a value indicating whether the ItemSelectionStyle property should be persisted.
		/// </summary>
		/// <returns></returns>
		public bool ShouldSerializeItemSelectionStyle()
		{
			// Only styles that differ from their defaults are persisted by the designer.
			return !this.MyInnerListBox.ItemSelectionStyle.IsDefault;
		}
		
		/// <summary>
		/// Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.
		/// </summary>
		[Category("Appearance"), 
		DefaultValue(Office2003Schemes.Black), 
		Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
		public Office2003Schemes Office2003Scheme
		{
			get
			{
				return this.MyInnerListBox.Office2003Scheme;
			}
			set
			{
				this.MyInnerListBox.Office2003Scheme = value;
			}
		}
		
		/// <summary>
		/// Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.
		/// </summary>
		[Category("Appearance"), 
		DefaultValue(Office2007Schemes.Blue), 
		Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
		public Office2007Schemes Office2007Scheme
		{
			get
			{
				return this.MyInnerListBox.Office2007Scheme;
			}
			set
			{
				// Refresh repaints immediately so that the new scheme shows at once.
				// Office2003Scheme's setter does not do this.
				this.MyInnerListBox.Office2007Scheme = value;
				//Force repaint.
				this.Refresh();
			}
		}
		
		/// <summary>
		/// Indicates the VisualStyle of the Control.
		/// </summary>
		[Category("Appearance"), 
		DefaultValue(ControlVisualStyles.Office2003), 
		Description("Indicates the VisualStyle of the Control.")]
		public ControlVisualStyles VisualStyle
		{
			get
			{
				return this.MyInnerListBox.VisualStyle;
			}
			set
			{
				this.MyInnerListBox.VisualStyle = value;
				//Force repaint.
				this.Refresh();
			}
		}

		/// <summary>
		/// Indicates the alignment of SignImage.
		/// </summary>
		[Category("Appearance"), 
		DefaultValue(VerticalAlignment.Middle), 
		Description("Indicates the alignment of SignImage.")]
		public VerticalAlignment SignImageAlignment
		{
			get
			{
				return this.MyInnerListBox.SignImageAlignment;
			}
			set
			{
				this.MyInnerListBox.SignImageAlignment = value;
			}
		}

		/// <summary>
		/// Indicates the Style of the SignImage Background.
		/// </summary>
		[Category("Appearance"), 
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Indicates the Style of the SignImage Background.")]
		public PaintStyle SignImageBackgroundStyle
		{
			get
			{
				return this.MyInnerListBox.SignImageBackgroundStyle;
			}
			set
			{
				// As with ItemSelectionStyle, the replacement style's Parent is set to this
				// control before the repaint.
				this.MyInnerListBox.SignImageBackgroundStyle = value;
				//Set the Parent.
				this.MyInnerListBox.SignImageBackgroundStyle.Parent = this;
				//Force repaint.
				this.Refresh();
			}
		}

		/// <summary>
		/// Gets a value indicating whether the SignImageBackgroundStyle property should be persisted.
		/// </summary>
		/// <returns></returns>
		public bool ShouldSerializeSignImageBackgroundStyle()
		{
			return !this.MyInnerListBox.SignImageBackgroundStyle.IsDefault;
		}
		
		/// <summary>
		/// Indicates the ImageList to be used to pick sign images.
		/// </summary>
		[Category("Appearance"), 
		Description("Indicates the ImageList to be used to pick sign images."), 
		DefaultValue(null)]
		public ImageList SignImageList
		{
			get
			{
				return this.MyInnerListBox.SignImageList;
			}
			set
			{
				this.MyInnerListBox.SignImageList = value;
			}
		}

		/// <summary>
		/// Gets/Sets if the items should show their SignImages.
		/// </summary>
		[Category("Behavior"), 
		DefaultValue(false),
		Description("Indicates whether Nodes should show SignImages.")]
		public bool ShowSignImages
		{
			get
			{
				return this.MyInnerListBox.ShowSignImages;
			}
			set
			{
				this.MyInnerListBox.ShowSignImages = value;
			}
		}

		/// <summary>
		/// Gets/Sets whether alternate item should use the AlternateItemBackgroundStyle for background drawing.
		/// </summary>
		[Category("Appearance"), 
		DefaultValue(false),
		Description("Indicates whether Alternate items should be drawn with the background defined in AlternateItemBackgroundStyle.")]
		public bool AlternateItems
		{
			get
			{
				return this.MyInnerListBox.AlternateItems;
			}
			set
			{
				this.MyInnerListBox.AlternateItems = value;
			}
		}

		/// <summary>
		/// Indicates the Style of the Alternate Item Background.
		/// </summary>
		[Category("Appearance"), 
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Indicates the Style of the Alternate Item Background.")]
		public PaintStyle AlternateItemBackgroundStyle
		{
			get
			{
				return this.MyInnerListBox.AlternateItemBackgroundStyle;
			}
			set
			{
				// The replacement style is parented to this control. Invalidate only queues a
				// repaint, unlike the Refresh used by the other style setters.
				this.MyInnerListBox.AlternateItemBackgroundStyle = value;
				//Set the Parent.
				this.MyInnerListBox.AlternateItemBackgroundStyle.Parent = this;
				//Force repaint.
				this.Invalidate();
			}
		}

		/// <summary>
		/// Gets a value indicating whether the AlternateItemBackgroundStyle property should be persisted.
		/// </summary>
		/// <returns></returns>
		public bool ShouldSerializeAlternateItemBackgroundStyle()
		{
			return !this.MyInnerListBox.AlternateItemBackgroundStyle.IsDefault;
		}
		
		/// <summary>
		/// Indicates the Style of the  Item Background.
		/// </summary>
		[Category("Appearance"), 
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Indicates the Style of the  Item Background.")]
		public PaintStyle ItemBackgroundStyle
		{
			get
			{
				return this.MyInnerListBox.ItemBackgroundStyle;
			}
			set
			{
				// The replacement style is parented to this control, and a repaint is queued.
				this.MyInnerListBox.ItemBackgroundStyle = value;
				//Set the Parent.
				this.MyInnerListBox.ItemBackgroundStyle.Parent = this;
				//Force repaint.
				this.Invalidate();
			}
		}

		/// <summary>
		/// Gets a value indicating whether the ItemBackgroundStyle property should be persisted.
		/// </summary>
		/// <returns></returns>
		public bool ShouldSerializeItemBackgroundStyle()
		{
			return !this.MyInnerListBox.ItemBackgroundStyle.IsDefault;
		}

		#endregion

		#region Events of InnerListBox
		private void MyInnerListBox_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// In SelectionMode.One the event is raised only when the index really differs from the
			// last one raised, so a repeated notification for the same index is dropped. In the
			// other modes it is always raised, because the set of selected items can change while
			// SelectedIndex stays the same.
			if(this.MyLastSelectedIndex!=this.MyInnerListBox.SelectedIndex||this.MyInnerListBox.SelectionMode!=SelectionMode.One)
			{
				if (this.SelectedIndexChanged != null)
					this.SelectedIndexChanged(this, e);
				// The last index is recorded only when the event is raised. In SelectionMode.One
				// this keeps the comparison against the index that listeners last saw.
				this.MyLastSelectedIndex = this.MyInnerListBox.SelectedIndex;
			}
		}


		private void MyInnerListBox_CheckedItemsChanged(object sender, System.EventArgs e)
		{
			if (this.CheckedItemsChanged != null)
				this.CheckedItemsChanged(this, e);
		}


		private void MyInnerListBox_DataSourceChanged(object sender, System.EventArgs e)
		{
			if (this.DataSourceChanged != null)
				this.DataSourceChanged(this, e);
		}


		private void MyInnerListBox_ValueMemberChanged(object sender, System.EventArgs e)
		{
			if (this.ValueMemberChanged != null)
				this.ValueMemberChanged(this, e);
		}


		private void MyInnerListBox_DescriptionMemberChanged(object sender, System.EventArgs e)
		{
			if (this.DescriptionMemberChanged != null)
				this.DescriptionMemberChanged(this, e);
		}


		private void MyInnerListBox_KeyMemberChanged(object sender, System.EventArgs e)
		{
			if (this.KeyMemberChanged != null)
				this.KeyMemberChanged(this, e);
		}


		private void MyInnerListBox_CheckStateMemberChanged(object sender, System.EventArgs e)
		{
			if (this.CheckStateMemberChanged != null)
				this.CheckStateMemberChanged(this, e);
		}


		private void MyInnerListBox_ImageIndexMemberChanged(object sender, System.EventArgs e)
		{
			if (this.ImageIndexMemberChanged != null)
				this.ImageIndexMemberChanged(this, e);
		}


		private void MyInnerListBox_MeasureItem(object sender, System.Windows.Forms.MeasureItemEventArgs e)
		{
			if (this.MeasureItem != null)
				this.MeasureItem(this, e);
		}


		private void MyInnerListBox_DrawItem(object sender, System.Windows.Forms.DrawItemEventArgs e)
		{
			if (this.DrawItem != null)
				this.DrawItem(this, e);
		}


		private void MyInnerListBox_Click(object sender, System.EventArgs e)
		{
			// A click on the inner list box is raised as a click on this control.
			this.OnClick(e);
		}


		private void MyInnerListBox_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Mouse coordinates are relative to the inner list box. They are mapped through screen
			// coordinates into this control's client space before being re-raised. Example: with a
			// 24 px header above the list, a point at (5,3) in the list becomes roughly (6,27)
			// here, depending on the border offset.
			Point MyPoint = this.PointToClient(this.MyInnerListBox.PointToScreen(new Point(e.X, e.Y)));
			this.OnMouseDown(new MouseEventArgs(e.Button, e.Clicks, MyPoint.X, MyPoint.Y, e.Delta));
		}


		private void MyInnerListBox_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// The same coordinate mapping is applied as in MouseDown.
			Point MyPoint = this.PointToClient(this.MyInnerListBox.PointToScreen(new Point(e.X, e.Y)));
			this.OnMouseMove(new MouseEventArgs(e.Button, e.Clicks, MyPoint.X, MyPoint.Y, e.Delta));
		}

		private void MyInnerListBox_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// The same coordinate mapping is applied as in MouseDown.
			Point MyPoint = this.PointToClient(this.MyInnerListBox.PointToScreen(new Point(e.X, e.Y)));
			this.OnMouseUp(new MouseEventArgs(e.Button, e.Clicks, MyPoint.X, MyPoint.Y, e.Delta));
		}


		private void MyInnerListBox_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			this.OnKeyDown(e);
		}


		private void MyInnerListBox_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			this.OnKeyPress(e);
		}


		private void MyInnerListBox_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			this.OnKeyUp(e);
		}


		private void MyInnerListBox_MouseDoubleClick(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// The same coordinate mapping is applied, but the event is routed through
			// base.OnMouseDoubleClick.
			Point MyPoint = this.PointToClient(this.MyInnerListBox.PointToScreen(new Point(e.X, e.Y)));
			base.OnMouseDoubleClick(new MouseEventArgs(e.Button, e.Clicks, MyPoint.X, MyPoint.Y, e.Delta));
		}


		private void MyInnerListBox_DoubleClick(object sender, System.EventArgs e)
		{
			// The double click is routed through the base implementation.
			base.OnDoubleClick(e);
		}

		#endregion

		#region Event Handling
		/// <summary>
		/// Paints the background, should NOT be called Directly
		/// </summary>
		/// <param name="e"></param>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			//Call the base
			base.OnPaintBackground (e);
			//Position the ListBox
			this.PositionListBox();
		}

		/// <summary>
		/// Raises the SizeChanged event. Do not call this method. Instead, you can attach an event handler to the SizeChanged event.
		/// </summary>
		/// <param name="e"></param>
		protected override void OnSizeChanged(EventArgs e)
		{
			//Call the base
			base.OnSizeChanged (e);
			//Position the ListBox
			this.PositionListBox();
		}

		/// <summary>
		/// Positions the inner list box within the LLListBox
		/// </summary>
		private void PositionListBox()
		{
			// The starting rectangle is the container's inner rectangle. If that is still empty,
			// the border style's inner rectangle of the full control size is used instead. The
			// branches below may replace it with the full control bounds.
			Rectangle	MyClientRectangle = MyContainerInnerRectangle;
			//Set it to Default Rect on empty
			if(MyClientRectangle.IsEmpty)
				MyClientRectangle = this.PContainerStyle.BorderStyle.GetInnerRectangle(new Rectangle(0,0,this.Width,this.Height));

			//If both are visible
			if(this.PHeaderStyle.Visible&&this.PFooterStyle.Visible)
			{
				// When both header and footer are visible, the layout restarts from the full
				// control size. The header and footer take the top and bottom rows, so only the
				// sides are shrunk for the border (AdjustHeight is false). Example: for 200x150
				// with a 24 px header and a 20 px footer, the rectangle becomes Y=24 and
				// Height=150-24-20=106. A Flat border then gives X=1 and Width=198.
				MyClientRectangle = new Rectangle(0,0,this.Width,this.Height);
				MyClientRectangle.Y+=this.PHeaderStyle.Height;
				MyClientRectangle.Height-=this.PHeaderStyle.Height;
				MyClientRectangle.Height-=this.PFooterStyle.Height;
				//Adjust
				AdjustBorderType(ref MyClientRectangle, false);
			}
			else
			{
				//If Shape does not paint some corners
				if(this.PContainerStyle.BorderStyle.BorderShape.BottomLeft==BorderShapes.None||
					this.PContainerStyle.BorderStyle.BorderShape.BottomRight==BorderShapes.None||
					this.PContainerStyle.BorderStyle.BorderShape.TopLeft==BorderShapes.None||
					this.PContainerStyle.BorderStyle.BorderShape.TopRight==BorderShapes.None)
				{
					// If any corner shape is None, the container rectangle is not used. The layout
					// restarts from the full control size and is shrunk on both axes for the
					// border type.
					MyClientRectangle = new Rectangle(0,0,this.Width,this.Height);
					//Adjust
					AdjustBorderType(ref MyClientRectangle, true);
				}

				// Header and footer heights are taken from whichever rectangle was chosen above.
				// Example: with a 24 px header, Y grows by 24 and Height shrinks by 24.
				if(this.PHeaderStyle.Visible)
				{
					MyClientRectangle.Y+=this.PHeaderStyle.Height;
					MyClientRectangle.Height-=this.PHeaderStyle.Height;
				}
				// Only the height shrinks for the footer, because it sits at the bottom and does
				// not move the top edge.
				if(this.PFooterStyle.Visible)
					MyClientRectangle.Height-=this.PFooterStyle.Height;

			}
			//Set the bounds
			if(!this.MyInnerListBox.Bounds.Equals(MyClientRectangle))
				this.MyInnerListBox.Bounds = MyClientRectangle;
		}

		/// <summary>
		/// Adjusts the client rectangle according to the BorderType of the container.
		/// </summary>
		/// <param name="MyRectangle"></param>
		/// <param name="AdjustHeight"></param>
		private void AdjustBorderType(ref Rectangle MyRectangle, bool AdjustHeight)
		{
			// Border types not listed here leave the rectangle unchanged.
			switch(this.PContainerStyle.BorderStyle.BorderType)
			{
				case BorderTypes.Flat:
				case BorderTypes.Groove:
				case BorderTypes.Office2003:
				case BorderTypes.Office2007:
				case BorderTypes.Vista:
					// A one-pixel border is removed from each side, so the width shrinks by 2.
					// Example: X=0, Width=200 becomes X=1, Width=198.
					MyRectangle.Inflate(-1,0);
					if(AdjustHeight)
						MyRectangle.Inflate(0,-1);
					break;
				case BorderTypes.Outset3D:
				case BorderTypes.Ridge:
					// Inflate(-2,0) removes 4 px of width, and the next line adds one back.
					// Example: X=0, Width=200 becomes X=2, Width=197.
					MyRectangle.Inflate(-2,0);
					//Make Width even.
					MyRectangle.Width+=1;
					if(AdjustHeight)
						MyRectangle.Inflate(0,-2);
					break;
				case BorderTypes.Inset3D:
					// Unlike Outset3D and Ridge, no pixel is added back here. Example: a width of
					// 200 becomes 196.
					MyRectangle.Inflate(-2,0);
					if(AdjustHeight)
						MyRectangle.Inflate(0,-2);
					break;
				default:
					break;
			}
		}

		#endregion

		#region Methods of InnerListBox

		/// <summary>
		/// Finds the first item in the LLListBox that starts with the specified string.
		/// </summary>
		/// <param name="findString">The String to search for.</param>
		/// <returns>The zero-based index of the first item found; returns -1 if no match is found.</returns>
		public int FindString(string findString)
		{
			return this.MyInnerListBox.FindString(findString);
		}

		/// <summary>
		/// Finds the first item after the specified index that starts with the given string. The search is not case sensitive.
		/// </summary>
		/// <param name="findString">The String to search for.</param>
		/// <param name="startIndex">The zero-based index of the item before the first item to be searched.</param>
		/// <returns>The zero-based index of the first item found; returns -1 if no match is found.</returns>
		public int FindString(string findString, int startIndex)
		{
			return this.MyInnerListBox.FindString(findString, startIndex);
		}

		/// <summary>
		/// Finds the first item in an LLListBox that matches the specified string.
		/// </summary>
		/// <param name="findString">The String to search for.</param>
		/// <returns>The zero-based index of the first item found; returns -1 if no match is found.</returns>
		public int FindStringExact(string findString)
		{
			return this.MyInnerListBox.FindStringExact(findString);
		}

		/// <summary>
		/// Finds the first item after the given index which matches the specified string.
		/// </summary>
		/// <param name="findString">The String to search for.</param>
		/// <param name="startIndex">The zero-based index of the item before the first item to be searched.</param>
		/// <returns>The zero-based index of the first item found; returns -1 if no match is found.</returns>
		public int FindStringExact(string findString, int startIndex)
		{
			return this.MyInnerListBox.FindStringExact(findString, startIndex);
		}

		/// <summary>
		/// Scrolls the contents of the control to the specified item.
		/// </summary>
		/// <param name="index">The zero-based index of the item to scroll into view.</param>
		public void EnsureVisible(int index)
		{
			this.MyInnerListBox.EnsureVisible(index);
		}

		#endregion
	
	}
}
