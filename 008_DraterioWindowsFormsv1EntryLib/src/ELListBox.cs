/*
 * Wraps an InnerListBox in a panel base that draws the header, footer and container border, and
 * presents the pair as one list control. The constructor adds the inner box with empty bounds and
 * subscribes to its events. PositionListBox then sizes the box to the area left inside the frame,
 * on every size change and every background paint. Nearly all list properties pass straight
 * through to the inner box, with ShouldSerialize/Reset pairs telling the designer each default.
 * Inner events are re-raised with this control as sender, mouse coordinates are translated into
 * this control's client space, and single-selection changes are de-duplicated against the last
 * index and item seen.
 */
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib.Design;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// The designer, toolbox bitmap and license provider types are named here, so the control is
	/// constructed, licensed and edited through them at design time.
	/// </summary>
	[ToolboxBitmap(typeof(ELListBox), "ELListBox.ico"), LicenseProvider(typeof(KWF1LicenseProvider)), Designer(typeof(ELListBoxDesigner)), ToolboxItem(true)]
	public class ELListBox : KPanelControlBase
	{
		[Description("Occurs whenever the 'SelectedIndex' property for this control changes."), Category("Behavior")]
		public event EventHandler SelectedIndexChanged;
		[Category("Behavior"), Description("Occurs whenever the 'CheckedItems' property for this control changes.")]
		public event EventHandler CheckedItemsChanged;
		[Category("Property Changed"), Description("Occurs whenever the 'DataSource' property for this control changes.")]
		public event EventHandler DataSourceChanged;
		[Description("Occurs whenever the 'ValueMember' property for this control changes."), Category("Property Changed")]
		public event EventHandler ValueMemberChanged;
		[Description("Occurs whenever the 'DescriptionMember' property for this control changes."), Category("Property Changed")]
		public event EventHandler DescriptionMemberChanged;
		[Category("Property Changed"), Description("Occurs whenever the 'KeyMember' property for this control changes.")]
		public event EventHandler KeyMemberChanged;
		[Description("Occurs whenever the 'CheckStateMember' property for this control changes."), Category("Property Changed")]
		public event EventHandler CheckStateMemberChanged;
		[Category("Property Changed"), Description("Occurs whenever the 'ImageIndexMember' property for this control changes.")]
		public event EventHandler ImageIndexMemberChanged;
		[Description("Occurs whenever a particular item's height needs to be measured."), Category("Appearance")]
		public event MeasureItemEventHandler MeasureItem;
		[Description("Occurs whenever a particular item/area needs to be painted."), Category("Appearance")]
		public event DrawItemEventHandler DrawItem;

		/// <summary>
		/// Created at field initialisation so the constructor can configure it and add it to
		/// Controls; it stays the only child the control adds itself.
		/// </summary>
		internal InnerListBox MyInnerListBox = new InnerListBox();
		/// <summary>
		/// Starts at -1, the value a list box reports when nothing is selected, so a first change
		/// to index 0 is passed on.
		/// </summary>
		private int MyLastSelectedIndex = -1;
		/// <summary>
		/// Null until the first selection change is passed on; compared with != against the inner
		/// box's SelectedItem in the selection handler.
		/// </summary>
		private ELListBoxItem MyLastSelectedItem;

		public ELListBox()
		{
			// GetCallingAssembly returns the assembly of the method that ran this constructor, so
			// the license check is skipped only when the control is created from its own assembly.
			if(System.Reflection.Assembly.GetCallingAssembly() != typeof(ELListBox).Assembly)
				KWF1LicenseProvider.CheckLicense(typeof(ELListBox), this);
			
			this.ShouldDrawContainerImage = false;
			// Turning off ContainerControl and turning on Selectable lets the outer control take
			// focus as a single selectable control instead of acting as a container for its child.
			this.SetStyle(System.Windows.Forms.ControlStyles.ContainerControl, false);
			this.SetStyle(System.Windows.Forms.ControlStyles.Selectable, true);

			// The selection style is pointed at this control; the ItemSelectionStyle setter
			// repeats this step whenever the style object is replaced.
			MyInnerListBox.ItemSelectionStyle.Parent = this;
			MyInnerListBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
			// The box stays at empty bounds until PositionListBox computes the inner area on the
			// first size change or background paint.
			MyInnerListBox.Bounds = Rectangle.Empty;
			this.Controls.Add(MyInnerListBox);

			// Each of these handlers re-raises the inner event from this control, so subscribers
			// attach to the outer control and never to the inner box.
			MyInnerListBox.SelectedIndexChanged += new EventHandler(MyInnerListBox_SelectedIndexChanged);
			MyInnerListBox.CheckedItemsChanged += new EventHandler(MyInnerListBox_CheckedItemsChanged);
			MyInnerListBox.DataSourceChanged += new EventHandler(MyInnerListBox_DataSourceChanged);
			MyInnerListBox.ValueMemberChanged += new EventHandler(MyInnerListBox_ValueMemberChanged);
			MyInnerListBox.DescriptionMemberChanged += new EventHandler(MyInnerListBox_DescriptionMemberChanged);
			MyInnerListBox.KeyMemberChanged += new EventHandler(MyInnerListBox_KeyMemberChanged);
			MyInnerListBox.CheckStateMemberChanged += new EventHandler(MyInnerListBox_CheckStateMemberChanged);
			MyInnerListBox.ImageIndexMemberChanged += new EventHandler(MyInnerListBox_ImageIndexMemberChanged);
			MyInnerListBox.MeasureItem += new MeasureItemEventHandler(MyInnerListBox_MeasureItem);
			MyInnerListBox.DrawItem += new DrawItemEventHandler(MyInnerListBox_DrawItem);

			// The inner box covers the client area and receives the input, so these handlers pass
			// clicks, mouse and key events on to this control's own events.
			MyInnerListBox.Click += new EventHandler(MyInnerListBox_Click);
			MyInnerListBox.MouseDown += new MouseEventHandler(MyInnerListBox_MouseDown);
			MyInnerListBox.MouseMove += new MouseEventHandler(MyInnerListBox_MouseMove);
			MyInnerListBox.MouseUp += new MouseEventHandler(MyInnerListBox_MouseUp);
			MyInnerListBox.KeyDown += new KeyEventHandler(MyInnerListBox_KeyDown);
			MyInnerListBox.KeyPress += new KeyPressEventHandler(MyInnerListBox_KeyPress);
			MyInnerListBox.KeyUp += new KeyEventHandler(MyInnerListBox_KeyUp);
			MyInnerListBox.DoubleClick += new EventHandler(MyInnerListBox_DoubleClick);
			MyInnerListBox.MouseDoubleClick += new MouseEventHandler(MyInnerListBox_MouseDoubleClick);
		}

		/// <summary>
		/// Re-declared only to make Font visible and serialized in the designer; the value is
		/// stored on the base control, and the child box takes it as an ambient font unless it sets
		/// its own.
		/// </summary>
		[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public new Font Font
		{ get { return base.Font; } set { base.Font = value; } }

		#region Appearance Properties

		[Category("Appearance"), Description("Indicates the Font of the description to be drawn.")]
		public Font DescriptionFont
		{
			get { return MyInnerListBox.DescriptionFont; }
			set { MyInnerListBox.DescriptionFont = value; }
		}

		/// <summary>
		/// Font.Equals compares family, size, style and unit, so only a font different from
		/// Microsoft Sans Serif 8.25 is written by the designer; ResetDescriptionFont must keep the
		/// same default.
		/// </summary>
		public bool ShouldSerializeDescriptionFont()
		{ return !(MyInnerListBox.DescriptionFont.Equals(new System.Drawing.Font("Microsoft Sans Serif", (float)8.25))); }

		public void ResetDescriptionFont()
		{ this.DescriptionFont = new System.Drawing.Font("Microsoft Sans Serif", (float)8.25); }

		[Category("Appearance"), Description("Indicates the desired item size.")]
		public Size ItemSize
		{
			get { return MyInnerListBox.MinItemSize; }
			set { MyInnerListBox.MinItemSize = value; }
		}

		/// <summary>
		/// The designer writes ItemSize only when it differs from 40 by 16, the same size
		/// ResetItemSize restores into the inner box's MinItemSize.
		/// </summary>
		public bool ShouldSerializeItemSize()
		{ return !(MyInnerListBox.MinItemSize.Equals(new System.Drawing.Size(40, 16))); }

		public void ResetItemSize()
		{ this.ItemSize = new System.Drawing.Size(40, 16); }

		[Category("Appearance"), Description("Indicates whether HotTrack rectangle should be drawn when mouse passes over the items."), DefaultValue(true)]
		public bool HotTrackItem
		{
			get { return MyInnerListBox.HotTrackItem; }
			set { MyInnerListBox.HotTrackItem = value; }
		}

		[Category("Appearance"), Description("Indicates the ForeColor of the item.")]
		public Color ItemForeColor
		{
			get { return MyInnerListBox.ItemForeColor; }
			set { MyInnerListBox.ItemForeColor = value; }
		}

		/// <summary>
		/// Color.Equals also compares whether a color is a named system color, so a plain ARGB
		/// color matching ControlText still counts as different and is serialized.
		/// </summary>
		public bool ShouldSerializeItemForeColor()
		{ return !(MyInnerListBox.ItemForeColor.Equals(SystemColors.ControlText)); }

		public void ResetItemForeColor()
		{ this.ItemForeColor = SystemColors.ControlText; }

		[Category("Appearance"), Description("Indicates the ForeColor of the Description.")]
		public Color DescriptionForeColor
		{
			get { return MyInnerListBox.DescriptionForeColor; }
			set { MyInnerListBox.DescriptionForeColor = value; }
		}

		/// <summary>
		/// Same rule as ItemForeColor, with ControlDark as the default that both this method and
		/// ResetDescriptionForeColor use.
		/// </summary>
		public bool ShouldSerializeDescriptionForeColor()
		{ return !(MyInnerListBox.DescriptionForeColor.Equals(SystemColors.ControlDark)); }

		public void ResetDescriptionForeColor()
		{ this.DescriptionForeColor = SystemColors.ControlDark; }

		[Category("Behavior"), Description("Indicates whether ListBox items should be drawn by control itseld or user."), DefaultValue(DrawMode.Normal)]
		public DrawMode DrawMode
		{
			get { return MyInnerListBox.DrawMode; }
			set { MyInnerListBox.DrawMode = value; }
		}

		[Category("Behavior"), Description("Indicates ListBox type, standard or checked."), DefaultValue(ListBoxTypes.Standard)]
		public ListBoxTypes ListBoxType
		{
			get { return MyInnerListBox.ListBoxType; }
			set { MyInnerListBox.ListBoxType = value; }
		}

		[Category("Behavior"), Description("Indicates if values should be displayed in columns horizontally."), DefaultValue(false)]
		public bool MultiColumn
		{
			get { return MyInnerListBox.MultiColumn; }
			set { MyInnerListBox.MultiColumn = value; }
		}

		[Category("Behavior"), Description("Indicates if the listbox is single-selectable, multi-selectable or non-selectable."), DefaultValue(SelectionMode.One)]
		public SelectionMode SelectionMode
		{
			get { return MyInnerListBox.SelectionMode; }
			set { MyInnerListBox.SelectionMode = value; }
		}

		[Category("Behavior"), Description("Indicates whether the ListBox is sorted."), DefaultValue(false)]
		public bool Sorted
		{
			get { return MyInnerListBox.Sorted; }
			set { MyInnerListBox.Sorted = value; }
		}

		[Category("Behavior"), Description("Indicates whether items can have IndeterminateCheck value in CheckedListBox type."), DefaultValue(false)]
		public bool AllowIndeterminateCheck
		{
			get { return MyInnerListBox.AllowIndeterminateCheck; }
			set { MyInnerListBox.AllowIndeterminateCheck = value; }
		}

		[Category("Behavior"), Description("Indicates whether clicking an item should cause the item to be checked in CheckedListBox type."), DefaultValue(false)]
		public bool CheckOnClick
		{
			get { return MyInnerListBox.CheckOnClick; }
			set { MyInnerListBox.CheckOnClick = value; }
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Category("Data")]
		public ELListBoxItem SelectedItem
		{
			get { return MyInnerListBox.SelectedItem; }
			set { MyInnerListBox.SelectedItem = value; }
		}

		[Category("Appearance"), Description("Indicates the ImageList to be used to set item icons."), DefaultValue(null)]
		public ImageList ImageList
		{
			get { return MyInnerListBox.ImageList; }
			set
			{ MyInnerListBox.ImageList = value; }
		}

		[Description("Indicates the Items in the ListBox."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Category("Data")]
		public ELListBoxItemCollection Items
		{ get { return MyInnerListBox.Items; } }

		/// <summary>
		/// Items are serialized as content only when the collection holds at least one item;
		/// ResetItems empties it.
		/// </summary>
		public bool ShouldSerializeItems()
		{ return MyInnerListBox.Items.Count != 0; }

		public void ResetItems()
		{ this.Items.Clear(); }

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Category("Data")]
		public ELListBoxItemCollection SelectedItems
		{ get { return MyInnerListBox.SelectedItems; } }

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Category("Data")]
		public ELListBoxItemCollection CheckedItems
		{ get { return MyInnerListBox.CheckedItems; } }

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Category("Data")]
		public ELListBoxItemCollection IndeterminateCheckedItems
		{ get { return MyInnerListBox.IndeterminateCheckedItems; } }

		[Category("Appearance"), Description("Indicates the SelectionStyle of the ELListBoxItem."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ELListBoxSelectionStyles ItemSelectionStyle
		{
			get { return MyInnerListBox.ItemSelectionStyle; }
			set
			{
				// The new style object may not yet point at this control, so Parent is set again
				// after assignment, and Refresh repaints with the new style.
				MyInnerListBox.ItemSelectionStyle = value;
				MyInnerListBox.ItemSelectionStyle.Parent = this;
				this.Refresh();
			}
		}

		/// <summary>
		/// The style object reports for itself whether it holds its defaults, and only a changed
		/// style is serialized.
		/// </summary>
		public bool ShouldSerializeItemSelectionStyle()
		{ return !this.MyInnerListBox.ItemSelectionStyle.IsDefault; }


		[Category("Appearance"), Description("Causes the listbox to be drawn themed on supported environments."), DefaultValue(true)]
		public bool EnableThemes
		{
			get { return MyInnerListBox.EnableThemes; }
			set { MyInnerListBox.EnableThemes = value; }
		}


		[Category("Appearance"), DefaultValue(Office2007Schemes.Blue), Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
		public Office2007Schemes Office2007Scheme
		{
			get { return MyInnerListBox.Office2007Scheme; }
			// Refresh repaints the outer frame as well as the list after the scheme changes.
			set
			{ MyInnerListBox.Office2007Scheme = value; this.Refresh(); }
		}

		[Category("Appearance"), Description("Indicates the VisualStyle of the Control."), DefaultValue(ControlVisualStyles.Office2007)]
		public ControlVisualStyles VisualStyle
		{
			get { return MyInnerListBox.VisualStyle; }
			// As with the scheme, Refresh redraws the whole control after the visual style
			// changes.
			set
			{ MyInnerListBox.VisualStyle = value; this.Refresh(); }
		}
		#endregion

		#region Data Properties

		/// <summary>
		/// AttributeProvider gives the designer the IListSource list picker, while the value itself
		/// is held by the inner box.
		/// </summary>
		[Category("Data"), RefreshProperties(RefreshProperties.Repaint), Description("Indicates the list that this control will get it's items."), DefaultValue(null), AttributeProvider(typeof(IListSource))]
		public object DataSource
		{
			get { return this.MyInnerListBox.DataSource; }
			set { this.MyInnerListBox.DataSource = value; }
		}

		/// <summary>
		/// The System.Design converter and editor let the designer offer member names from the
		/// current DataSource; the chosen name is stored on the inner box.
		/// </summary>
		[Category("Data"), DefaultValue(""), Description("Indicates the property to use as the value in the items in the control."), TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design"), Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(UITypeEditor))]
		public string ValueMember
		{
			get { return this.MyInnerListBox.ValueMember; }
			set { this.MyInnerListBox.ValueMember = value; }
		}

		[Category("Data"), DefaultValue(""), Description("Indicates the property to use as the description in the items in the control."), TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design"), Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(UITypeEditor))]
		public string DescriptionMember
		{
			get { return this.MyInnerListBox.DescriptionMember; }
			set { this.MyInnerListBox.DescriptionMember = value; }
		}

		[Category("Data"), DefaultValue(""), Description("Indicates the property to use as the key in the items in the control."), TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design"), Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(UITypeEditor))]
		public string KeyMember
		{
			get { return this.MyInnerListBox.KeyMember; }
			set { this.MyInnerListBox.KeyMember = value; }
		}

		[Category("Data"), DefaultValue(""), Description("Indicates the property to use as the checkstate in the items in the control."), TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design"), Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(UITypeEditor))]
		public string CheckStateMember
		{
			get { return this.MyInnerListBox.CheckStateMember; }
			set { this.MyInnerListBox.CheckStateMember = value; }
		}

		[Category("Data"), DefaultValue(""), Description("Indicates the property to use as the imageindex in the items in the control."), TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design"), Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(UITypeEditor))]
		public string ImageIndexMember
		{
			get { return this.MyInnerListBox.ImageIndexMember; }
			set { this.MyInnerListBox.ImageIndexMember = value; }
		}

		/// <summary>
		/// Bindable with -1 as the default, so a binding sees -1 for no selection; the value lives
		/// on the inner box.
		/// </summary>
		[Browsable(false), Category("Data"), DefaultValue(-1), Bindable(true), Description("Indicates the Selected item index.")]
		public int SelectedIndex
		{
			get { return this.MyInnerListBox.SelectedIndex; }
			set { this.MyInnerListBox.SelectedIndex = value; }
		}

		[Browsable(false), Category("Data"), DefaultValue(null), Bindable(true), Description("Indicates the Selected item value.")]
		public object SelectedValue
		{
			get { return this.MyInnerListBox.SelectedValue; }
			set { this.MyInnerListBox.SelectedValue = value; }
		}

		[Browsable(false), Category("Data"), DefaultValue(null), Bindable(true), Description("Indicates the Selected item key.")]
		public object SelectedKey
		{
			get { return this.MyInnerListBox.SelectedKey; }
			set { this.MyInnerListBox.SelectedKey = value; }
		}

		#endregion

		#region Event Functions

		private void MyInnerListBox_SelectedIndexChanged(object sender, EventArgs e)
		{
			// In single selection, repeats of the same index and item are filtered out so handlers
			// run once per real change; a bound list rebuilt anew has a new item at the same index.
			// In other selection modes every notification is passed on, because the selected set
			// can change while SelectedIndex stays the same.
			if(MyLastSelectedIndex != MyInnerListBox.SelectedIndex || MyLastSelectedItem != MyInnerListBox.SelectedItem || MyInnerListBox.SelectionMode != SelectionMode.One)
			{
				if(this.SelectedIndexChanged != null)
					this.SelectedIndexChanged(this, e);
				// Stored after the handlers run, so a handler that reads SelectedIndex sees the
				// new value while these fields still hold the old one.
				MyLastSelectedIndex = MyInnerListBox.SelectedIndex;
				MyLastSelectedItem = MyInnerListBox.SelectedItem;
			}
		}

		/// <summary>
		/// Like the member-changed handlers below, this passes the same EventArgs on and only swaps
		/// the sender for this control.
		/// </summary>
		private void MyInnerListBox_CheckedItemsChanged(object sender, EventArgs e)
		{
			if(this.CheckedItemsChanged != null)
				this.CheckedItemsChanged(this, e);
		}

		private void MyInnerListBox_DataSourceChanged(object sender, EventArgs e)
		{
			if(this.DataSourceChanged != null)
				this.DataSourceChanged(this, e);
		}

		private void MyInnerListBox_ValueMemberChanged(object sender, EventArgs e)
		{
			if(this.ValueMemberChanged != null)
				this.ValueMemberChanged(this, e);
		}

		private void MyInnerListBox_DescriptionMemberChanged(object sender, EventArgs e)
		{
			if(this.DescriptionMemberChanged != null)
				this.DescriptionMemberChanged(this, e);
		}

		private void MyInnerListBox_KeyMemberChanged(object sender, EventArgs e)
		{
			if(this.KeyMemberChanged != null)
				this.KeyMemberChanged(this, e);
		}

		private void MyInnerListBox_CheckStateMemberChanged(object sender, EventArgs e)
		{
			if(this.CheckStateMemberChanged != null)
				this.CheckStateMemberChanged(this, e);
		}

		private void MyInnerListBox_ImageIndexMemberChanged(object sender, EventArgs e)
		{
			if(this.ImageIndexMemberChanged != null)
				this.ImageIndexMemberChanged(this, e);
		}

		/// <summary>
		/// The same MeasureItemEventArgs object is handed on, so a value a handler writes into it,
		/// such as ItemHeight, lands in the object the inner box raised.
		/// </summary>
		private void MyInnerListBox_MeasureItem(object sender, MeasureItemEventArgs e)
		{
			if(this.MeasureItem != null)
				this.MeasureItem(this, e);
		}

		/// <summary>
		/// Owner drawing gets the inner box's DrawItemEventArgs unchanged, so its Graphics and
		/// Bounds are in the inner box's coordinates, not this control's.
		/// </summary>
		private void MyInnerListBox_DrawItem(object sender, DrawItemEventArgs e)
		{
			if(this.DrawItem != null)
				this.DrawItem(this, e);
		}

		/// <summary>
		/// OnClick raises this control's Click, so Click handlers attached to the outer control
		/// fire for clicks on the list.
		/// </summary>
		private void MyInnerListBox_Click(object sender, EventArgs e)
		{ this.OnClick(e); }

		private void MyInnerListBox_MouseDown(object sender, MouseEventArgs e)
		{
			// Inner coordinates go through screen space into this control's client space; with the
			// box at (2, 20) inside this control, an inner point (5, 5) becomes (7, 25).
			Point Position = this.PointToClient(MyInnerListBox.PointToScreen(new Point(e.X, e.Y)));
			this.OnMouseDown(new MouseEventArgs(e.Button, e.Clicks, Position.X, Position.Y, e.Delta));
		}

		private void MyInnerListBox_MouseMove(object sender, MouseEventArgs e)
		{
			Point Position = this.PointToClient(MyInnerListBox.PointToScreen(new Point(e.X, e.Y)));
			// Same translation as MouseDown, so move positions line up with the frame drawn by
			// this control.
			this.OnMouseMove(new MouseEventArgs(e.Button, e.Clicks, Position.X, Position.Y, e.Delta));
		}

		private void MyInnerListBox_MouseUp(object sender, MouseEventArgs e)
		{
			Point Position = this.PointToClient(MyInnerListBox.PointToScreen(new Point(e.X, e.Y)));
			// Same translation again, so down, move and up all report positions in one coordinate
			// space.
			this.OnMouseUp(new MouseEventArgs(e.Button, e.Clicks, Position.X, Position.Y, e.Delta));
		}

		/// <summary>
		/// Key events carry no position, so they are passed on unchanged.
		/// </summary>
		private void MyInnerListBox_KeyDown(object sender, KeyEventArgs e)
		{ this.OnKeyDown(e); }

		private void MyInnerListBox_KeyPress(object sender, KeyPressEventArgs e)
		{ this.OnKeyPress(e); }

		private void MyInnerListBox_KeyUp(object sender, KeyEventArgs e)
		{ this.OnKeyUp(e); }

		private void MyInnerListBox_MouseDoubleClick(object sender, MouseEventArgs e)
		{
			Point Position = this.PointToClient(MyInnerListBox.PointToScreen(new Point(e.X, e.Y)));
			// Coordinates are translated as for the other mouse events, but
			// base.OnMouseDoubleClick is called, so an OnMouseDoubleClick override in a class
			// derived from ELListBox does not run for this path.
			base.OnMouseDoubleClick(new MouseEventArgs(e.Button, e.Clicks, Position.X, Position.Y, e.Delta));
		}

		/// <summary>
		/// Also calls the base method directly instead of this.OnDoubleClick.
		/// </summary>
		private void MyInnerListBox_DoubleClick(object sender, EventArgs e)
		{ base.OnDoubleClick(e); }
		#endregion

		#region Overrides
		/// <summary>
		/// Repositioning on each background paint picks up header, footer or border changes that
		/// arrive without a size change.
		/// </summary>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			base.OnPaintBackground(e);
			this.PositionListBox();
		}
		/// <summary>
		/// Resizing changes the inner area, so the box is fitted again straight after the base has
		/// handled the new size.
		/// </summary>
		protected override void OnSizeChanged(EventArgs e)
		{
			base.OnSizeChanged(e);
			this.PositionListBox();
		}
		#endregion

		#region Support Functions
		/// <summary>
		/// Computes the rectangle the inner box may cover inside the header, footer and border,
		/// then applies it only if it differs from the current bounds.
		/// </summary>
		private void PositionListBox()
		{
			// Get the inner size and position
			Rectangle BoxSize = this.MyContainerInnerRectangle;
			// When the base reports an empty inner rectangle, it is rebuilt from the border style
			// over the whole client area (0, 0, Width, Height).
			if(BoxSize.IsEmpty == true)
				BoxSize = this.PContainerStyle.BorderStyle.GetInnerRectangle(new Rectangle(0, 0, this.Width, this.Height));

			// adjust the y position for the image
			if(this.PHeaderStyle.Visible == true && this.PFooterStyle.Visible == true)
			{
				// Calculate the rectangle that represents the combined inner container
				// and listbox visible part of it (treating the rectangle as if it has no borders)
				BoxSize = new Rectangle(0, 0, (int)this.Width, (int)this.Height);
				// Adjust the position to accomodate the header image
				BoxSize.Y += this.PHeaderStyle.Height;
				// Adjust the Height to accomodate the footer image
				BoxSize.Height -= this.PHeaderStyle.Height;
				// Example: Width 200, Height 150, header 24 and footer 20 give Y 24 and Height
				// 106; AdjustBorderType with false then narrows only the sides, so a Flat border
				// ends at X 1 and Width 198.
				BoxSize.Height -= this.PFooterStyle.Height;
				// Do a manual adjustment to fit in the container image borders
				AdjustBorderType(ref BoxSize, false);
			}
			else
			{
				// Need to manually adjust rectangle if any of the borders are rounded,
				// because the GetInnerRectangle function isn't perfect for rounded
				// borders
				if(this.PContainerStyle.BorderStyle.BorderShape.BottomLeft == BorderShapes.Rounded ||
					this.PContainerStyle.BorderStyle.BorderShape.BottomRight == BorderShapes.Rounded ||
					this.PContainerStyle.BorderStyle.BorderShape.TopLeft == BorderShapes.Rounded ||
					this.PContainerStyle.BorderStyle.BorderShape.TopRight == BorderShapes.Rounded)
				{
					// Calculate the rectangle that represents the combined inner container
					// and listbox visible part of it (treating the rectangle as if it has no borders)
					BoxSize = new Rectangle(0, 0, (int)this.Width, (int)this.Height);

					// Do a manual adjustment to fit in the container image borders
					AdjustBorderType(ref BoxSize, true);
				}

				// adjust any needed postion for the image and setup the heights
				if(this.PHeaderStyle.Visible == true)
				{
					// Without rounded corners this offset is applied to the border-derived
					// rectangle from above; with a 24 header, a rectangle at Y 2 and Height 146
					// becomes Y 26 and Height 122.
					BoxSize.Y += this.PHeaderStyle.Height;
					BoxSize.Height -= this.PHeaderStyle.Height;
				}
				// The footer only shortens the box; the top edge is left where the header step put
				// it.
				if(this.PFooterStyle.Visible == true)
					BoxSize.Height -= this.PFooterStyle.Height;
			}

			// Position the inner listbox control
			if(MyInnerListBox.Bounds.Equals(BoxSize) == false)
				MyInnerListBox.Bounds = BoxSize;
		}

		/// <summary>
		/// Shrinks the rectangle by the border's thickness on the left and right, and on the top
		/// and bottom only when AdjustHeight is true; border types not listed leave it unchanged.
		/// </summary>
		private void AdjustBorderType(ref Rectangle MyRectangle, bool AdjustHeight)
		{
			switch(this.PContainerStyle.BorderStyle.BorderType )
			{
				case BorderTypes.RaisedOuter :
				case BorderTypes.RaisedInner :
				case BorderTypes.SunkenOuter :
				case BorderTypes.SunkenInner :
				case BorderTypes.Flat:
					// Inflate(-1, 0) moves both sides in by 1, so (0, 0, 200, 150) becomes (1, 0,
					// 198, 150), and (1, 1, 198, 148) when the height is adjusted too.
					MyRectangle.Inflate(-1, 0);
					if(AdjustHeight == true)
						MyRectangle.Inflate(0, -1);
					break;
				case BorderTypes.DoubleRaised:
				case BorderTypes.DoubleSunken:
					MyRectangle.Inflate(-2, 0);
					// After Inflate(-2, 0) one pixel is given back on the right, so a width of 200
					// becomes X 2 and Width 197.
					MyRectangle.Width += 1;
					if(AdjustHeight == true)
						MyRectangle.Inflate(0, -2);
					break;
				case BorderTypes.Single :
					// Two pixels come off each side, so a width of 200 becomes X 2 and Width 196,
					// with no pixel added back.
					MyRectangle.Inflate(-2, 0);
					if(AdjustHeight == true)
						MyRectangle.Inflate(0, -2);
					break;
			}
		}
		#endregion
		/// <summary>
		/// The search runs entirely in the inner box, and the index it returns refers to the same
		/// Items collection this control exposes.
		/// </summary>
		public int FindString(string findString)
		{
			return this.MyInnerListBox.FindString(findString);
		}

		/// <summary>
		/// startIndex is passed through unchanged, so its range rules are those of the inner box.
		/// </summary>
		public int FindString(string findString, int startIndex)
		{
			return this.MyInnerListBox.FindString(findString, startIndex);
		}

		/// <summary>
		/// Exact-match version of FindString, delegated in the same way.
		/// </summary>
		public int FindStringExact(string findString)
		{
			return this.MyInnerListBox.FindStringExact(findString);
		}

		public int FindStringExact(string findString, int startIndex)
		{ 
			return this.MyInnerListBox.FindStringExact(findString, startIndex);
		}

		/// <summary>
		/// Scrolling is done by the inner box, since it is the control that holds the scroll
		/// position.
		/// </summary>
		public void EnsureVisible(int index)
		{ 
			this.MyInnerListBox.EnsureVisible(index);
		}
	}
}
