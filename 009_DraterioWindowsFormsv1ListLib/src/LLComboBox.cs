/*
 * Builds a combo box on top of KCaptionControlBase by pairing the base edit box (MyTextBox) with a
 * hidden LLListBox child. The list holds the items, data binding, check states and item painting,
 * and it is shown as a pop-up inside a KDropDownContainer. Most properties forward straight to
 * that list, and its events are raised again with this control as sender. The mouse and keyboard
 * handlers set the button's hot and pressed states, step the selection for spin buttons and arrow
 * keys, and open the drop-down. OnPositionTextBox computes the button, image and text rectangles
 * that OnPaint and the hit tests later read. While the MyDropDownActive flag is set, selection
 * changes stay inside the list until Enter or a click commits them, and closing the container
 * returns the list to this control.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib {
  /// <summary>
  /// Designer attributes put the control in the toolbox with its icon and LLComboBoxDesigner. The
  /// license provider is consulted from the constructor only when another assembly creates the
  /// control.
  /// </summary>
  [ToolboxItem(true)]
  [Designer(typeof(Design.LLComboBoxDesigner))]
  [ToolboxBitmap(typeof(LLComboBox), "LLComboBox.ico")]
  [LicenseProvider(typeof(KWF1LicenseProvider))]
  public class LLComboBox : KCaptionControlBase {

    /// <summary>
    /// Fallback button width in pixels, and the cap on the distance rectangle's height, whenever
    /// ButtonSize leaves a dimension at zero. It is also the height part of the default
    /// DropDownItemSize of 40×16.
    /// </summary>
    private const int ButtonWidth = 16;
    /// <summary>
    /// Backing field for DropDownStyle with no initializer, so it holds the enum's zero value until
    /// the DropDownStyle setter runs.
    /// </summary>
    protected DropDownStyles PDropDownStyle;
    /// <summary>
    /// Holds the button's settings plus its runtime rectangles, hit path and hot/pressed states.
    /// OnPositionTextBox writes these, the mouse handlers change the states, and OnPaint hands them
    /// to DrawButton.
    /// </summary>
    protected LLComboBoxButton PButtonStyle = new LLComboBoxButton();
    /// <summary>
    /// Read only when the drop-down opens, to cap the number of rows used for the computed list
    /// height. For example, with 8 here and 20 items the list is sized for 8 rows; with 3 items it
    /// is sized for 3.
    /// </summary>
    protected int PMaxDropDownItems = 8;
    /// <summary>
    /// Size.Empty means both drop-down dimensions are computed when the list opens. A zero width or
    /// zero height is computed on its own while the other dimension is taken as given.
    /// </summary>
    protected Size PDropDownSize = Size.Empty;
    /// <summary>
    /// Translated into the container's own shadow enum each time ShowDropDown creates a container.
    /// </summary>
    protected DropDownShadowTypes PDropDownShadowType;
    protected bool PAutoComplete = true;
    /// <summary>
    /// With TextAndImage and an ImageList, OnPositionTextBox reserves an image slot beside the text
    /// and OnCalculateTextBoxHeight grows the row to the image height.
    /// </summary>
    protected DisplayTypes PComboDisplayType = DisplayTypes.TextAndImage;
    /// <summary>
    /// Placed between checked item values when the edit area lists them; the trailing separator is
    /// removed before drawing.
    /// </summary>
    protected char PCheckedDisplaySeparator = ',';
    /// <summary>
    /// Set by OnPositionTextBox to the edit box interior minus the button and one extra pixel. It
    /// is the click target in DropDownList style, the area filled with the highlight colour, and
    /// the bounds passed to owner-drawn painting.
    /// </summary>
    protected Rectangle MyEditBoxInnerRectangle = Rectangle.Empty;
    /// <summary>
    /// Created once and owned by this control. It is a hidden child while closed, is handed to a
    /// drop-down container while open, and is disposed in Dispose.
    /// </summary>
    private LLListBox MyListBox = new LLListBox();
    /// <summary>
    /// Non-null only between ShowDropDown and the close handler. OnPaint tests it for null to
    /// decide whether to draw the focus highlight.
    /// </summary>
    private KDropDownContainer MyDropDownContainer;
    /// <summary>
    /// Where the selected item's image is painted; Rectangle.Empty when no image slot is reserved.
    /// OnUpdateSelectedItem also uses it to decide whether a repaint is needed.
    /// </summary>
    private Rectangle MyImageRectangle = Rectangle.Empty;
    /// <summary>
    /// Index taken as committed: set when the drop-down opens and after each commit or text match.
    /// On commit it is compared with the list's index to decide whether SelectedIndexChanged must
    /// be raised.
    /// </summary>
    private int MyLastSelectedIndex = -1;
    /// <summary>
    /// Set on every key press in the text box so that OnUpdateSelectedItem does not overwrite text
    /// the user is typing. Cleared again after the next update or a text change that does not move
    /// the selection.
    /// </summary>
    private bool MyKeyEntry = false;
    /// <summary>
    /// Set when Enter or a click commits a pick from the open list, and reset when the container
    /// reports that it closed.
    /// </summary>
    private bool SelectionChangedByClick = false;
    /// <summary>
    /// Raised only while OnUpdateSelectedItem writes Text, so that MyTextBox_TextChanged does not
    /// search the list again for the text that was just copied from it.
    /// </summary>
    private bool IgnoreTextChange = false;

    public LLComboBox() {

      // GetCallingAssembly yields the assembly of the code that called this constructor, so
      // instances created from inside this library skip the license check.
      if (System.Reflection.Assembly.GetCallingAssembly() != typeof(LLComboBox).Assembly)
        KWF1LicenseProvider.CheckLicense(typeof(LLComboBox), this);

      // The default button style gets this control as its Parent; the ButtonStyle setter does the
      // same for replacement objects.
      PButtonStyle.Parent = this;

      // The list starts hidden and is added to Controls at the end of the constructor. It stays a
      // hidden child until ShowDropDown passes it to a container.
      MyListBox.Visible = false;
      // SelectedIndexChanged, CheckedItemsChanged, Click and KeyDown carry commit and repaint
      // logic. The member-changed, MeasureItem and DrawItem handlers only raise this control's
      // matching events.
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

      // These handlers step the selection with the arrow keys, open the drop-down on F4, keep the
      // list selection in step with typed text, and auto-complete typed prefixes.
      MyTextBox.KeyDown += new KeyEventHandler(MyTextBox_KeyDown);
      MyTextBox.TextChanged += new EventHandler(MyTextBox_TextChanged);
      MyTextBox.KeyPress += new KeyPressEventHandler(MyTextBox_KeyPress);

      Controls.Add(MyListBox);

    }

    /// <summary>
    /// Disposes the list explicitly because it is not always among this control's children:
    /// ShowDropDown passes it to a container, and only the close handler adds it back to Controls.
    /// </summary>
    protected override void Dispose(bool disposing) {
      if (disposing) {
        if (MyListBox != null)
          MyListBox.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// Hides the base property so that the embedded list follows the same reading direction as the
    /// edit box.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    public new RightToLeft RightToLeft {
      set {
        base.RightToLeft = value;
        MyListBox.RightToLeft = value;
      }
      get { return base.RightToLeft; }
    }

    [Category("Appearance"), Description("Indicates the character used to separate CheckedItems while shown in EditBox portion."), DefaultValue(",")]
    public char CheckedDisplaySeparator {
      set {
        PCheckedDisplaySeparator = value;
        // DoRefresh redraws the edit area, which in DropDownList style shows checked values joined
        // by this character.
        DoRefresh();
      }
      get { return PCheckedDisplaySeparator; }
    }

    [Category("Appearance"), Description("Indicates whether Image will be displayed in EditBox portion if an ImageList is associated with the control."), DefaultValue(DisplayTypes.TextAndImage)]
    public DisplayTypes ComboDisplayType {
      set {
        PComboDisplayType = value;
        // Changing the display type alters whether an image slot is drawn, so the control is
        // refreshed right away.
        DoRefresh();
      }
      get { return PComboDisplayType; }
    }

    [Category("Appearance"), Description("Controls the appearance and functionality of the ComboBox."), DefaultValue(DropDownStyles.DropDown)]
    public DropDownStyles DropDownStyle {
      set {
        // While designer initialization runs, properties arrive in any order, so the conflict
        // check is skipped; OnFinishingInitialization then forces DropDownList if the type is
        // Checked. Outside initialization, choosing DropDown while the list is Checked throws
        // ArgumentException before anything changes.
        if (!Initializing)
          if (MyListBox.ListBoxType == ListBoxTypes.Checked)
            if (value == DropDownStyles.DropDown)
              throw new ArgumentException("Cannot change the DropDownStyle to 'DropDown' while ComboBoxType is 'Checked'.");

        PDropDownStyle = value;
        // The edit box is visible only in DropDown style. ChangeTabStop receives false when the
        // edit box is shown and true when it is hidden.
        if (PDropDownStyle == DropDownStyles.DropDown) {
          MyTextBox.Visible = true;
          ChangeTabStop(false);
        }
        else {
          MyTextBox.Visible = false;
          ChangeTabStop(true);
        }
        DoRefresh();
      }
      get {
        return PDropDownStyle;
      }
    }

    /// <summary>
    /// The DropDown item and style properties below store nothing here; they read and write the
    /// embedded list directly, so the list keeps their values.
    /// </summary>
    [Category("DropDown Appearance"), Description("Indicates the Office2003 Color Scheme to be used by the Items in DropDown portion if ItemVisualStyle is Office2007."), DefaultValue(Office2007Schemes.Blue)]
    public Office2007Schemes DropDownItemOffice2007Scheme {
      set { MyListBox.Office2007Scheme = value; }
      get { return MyListBox.Office2007Scheme; }
    }

    [Category("DropDown Appearance"), Description("Indicates the VisualStyle of the Items in DropDown portion."), DefaultValue(ControlVisualStyles.Flat)]
    public ControlVisualStyles DropDownItemVisualStyle {
      set { MyListBox.VisualStyle = value; }
      get { return MyListBox.VisualStyle; }
    }

    [Category("DropDown Appearance"), Description("Indicates the ContainerStyle of the DropDown portion.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ContainerStyle DropDownContainerStyle {
      set { MyListBox.ContainerStyle = value; }
      get { return MyListBox.ContainerStyle; }
    }

    /// <summary>
    /// The ShouldSerialize and Reset methods follow the designer naming convention: the property is
    /// written to designer code only when it differs from its default.
    /// </summary>
    public bool ShouldSerializeDropDownContainerStyle() {
      return !MyListBox.ContainerStyle.IsDefault;
    }

    [Category("DropDown Appearance"), Description("Indicates the HeaderStyle of the DropDown portion.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public HeaderStyle DropDownHeaderStyle {
      set { MyListBox.HeaderStyle = value; }
      get { return MyListBox.HeaderStyle; }
    }

    public bool ShouldSerializeDropDownHeaderStyle() {
      return !MyListBox.HeaderStyle.IsDefault;
    }

    [Category("DropDown Appearance"), Description("Indicates the FooterStyle of the DropDown portion.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public HeaderStyle DropDownFooterStyle {
      set { MyListBox.FooterStyle = value; }
      get { return MyListBox.FooterStyle; }
    }

    public bool ShouldSerializeDropDownFooterStyle() {
      return !MyListBox.FooterStyle.IsDefault;
    }

    [Category("Behavior"), Description("Indicates the maximum count of item which will be shown in dropdown portion."), DefaultValue(8)]
    public int MaxDropDownItems {
      set {
        // No range check is applied; the value is only used to size the list the next time it
        // opens.
        PMaxDropDownItems = value;
      }
      get { return PMaxDropDownItems; }
    }

    [Category("DropDown Appearance"), Description("Indicates the dropdown size.")]
    public Size DropDownSize {
      set {
        PDropDownSize = value;
      }
      get { return PDropDownSize; }
    }

    /// <summary>
    /// Serialized only when set; Size.Empty is the default and means the drop-down size is
    /// computed.
    /// </summary>
    public bool ShouldSerializeDropDownSize() {
      return !PDropDownSize.Equals(Size.Empty);
    }

    public void ResetDropDownSize() {
      DropDownSize = Size.Empty;
    }

    [Category("Behavior"), Description("Indicates whether typing into the EditBox should cause an AutoComplete from items."), DefaultValue(true)]
    public bool AutoComplete {
      set { PAutoComplete = value; }
      get { return PAutoComplete; }
    }

    [Category("Appearance"), Description("Indicates the ButtonStyle of the ComboBox control.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public LLComboBoxButton ButtonStyle {
      set {
        PButtonStyle = value;
        PButtonStyle.Parent = this;
        DoRefresh();
      }
      get { return PButtonStyle; }
    }

    public bool ShouldSerializeButtonStyle() {
      return !PButtonStyle.IsDefault;
    }

    [Category("Data"), Description("Indicates the Items in the ComboBox.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public LLListBoxItemCollection Items {
      // Returns the list's own collection, so items added here are the list's items, including
      // those the designer serializes as content.
      get { return MyListBox.Items; }
    }

    /// <summary>
    /// Items are serialized only when at least one exists; ResetItems clears them all.
    /// </summary>
    public bool ShouldSerializeItems() {
      return !(MyListBox.Items.Count == 0);
    }

    public void ResetItems() {
      MyListBox.Items.Clear();
    }

    [Category("Data"), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public LLListBoxItemCollection CheckedItems {
      get { return MyListBox.CheckedItems; }
    }

    [Category("DropDown Appearance"), Description("Indicates whether HotTrack rectangle should be drawn when mouse passes over the items."), DefaultValue(true)]
    public bool DropDownHotTrackItem {
      set { MyListBox.HotTrackItem = value; }
      get { return MyListBox.HotTrackItem; }
    }

    [Category("Appearance"), Description("Indicates the ImageList to be used to set item icons."), DefaultValue(null)]
    public ImageList ImageList {
      // After the ImageList changes, the control size is recalculated because the text box height
      // depends on the image height through OnCalculateTextBoxHeight.
      set {
        MyListBox.ImageList = value;
        CalculateControlSize();
      }
      get { return MyListBox.ImageList; }
    }

    [Category("DropDown Appearance"), Description("Indicates the desired item size.")]
    public Size DropDownItemSize {
      set { MyListBox.ItemSize = value; }
      get { return MyListBox.ItemSize; }
    }

    public bool ShouldSerializeDropDownItemSize() {
      // The default item size is 40 wide and ButtonWidth (16) high, so that pair is treated as not
      // set.
      return !MyListBox.ItemSize.Equals(new Size(40, ButtonWidth));
    }

    public void ResetDropDownItemSize() {
      DropDownItemSize = new Size(40, ButtonWidth);
    }

    [Category("Behavior"), Description("Indicates whether clicking an item should cause the item to be checked in CheckedComboBox type."), DefaultValue(false)]
    public bool CheckOnClick {
      set { MyListBox.CheckOnClick = value; }
      get { return MyListBox.CheckOnClick; }
    }

    [Category("Behavior"), Description("Indicates whether ComboBox items should be drawn by control itself or user."), DefaultValue(DrawMode.Normal)]
    public DrawMode DrawMode {
      set { MyListBox.DrawMode = value; }
      get { return MyListBox.DrawMode; }
    }

    [Category("Behavior"), Description("Indicates ComboBox type, standard or checked."), DefaultValue(ListBoxTypes.Standard)]
    public ListBoxTypes ComboBoxType {
      // Mirrors the DropDownStyle guard: outside initialization, switching to Checked while the
      // style is DropDown throws ArgumentException and leaves the list type unchanged.
      set {
        if (!Initializing)
          if (value == ListBoxTypes.Checked)
            if (PDropDownStyle == DropDownStyles.DropDown)
              throw new ArgumentException("Cannot change the ComboBoxType to 'Checked' while DropDownStyle is 'DropDown'.");
        MyListBox.ListBoxType = value;
      }
      get { return MyListBox.ListBoxType; }
    }

    [Category("Behavior"), Description("Indicates if values in dropdown should be displayed in columns horizontally."), DefaultValue(false)]
    public bool MultiColumn {
      set { MyListBox.MultiColumn = value; }
      get { return MyListBox.MultiColumn; }
    }

    [Category("Behavior"), Description("Indicates whether the DropDown list is sorted."), DefaultValue(false)]
    public bool Sorted {
      set { MyListBox.Sorted = value; }
      get { return MyListBox.Sorted; }
    }
    [Category("DropDown Appearance"), Description("Indicates the ForeColor of the DropDown item.")]
    public Color DropDownItemForeColor {
      set { MyListBox.ItemForeColor = value; }
      get { return MyListBox.ItemForeColor; }
    }

    public bool ShouldSerializeDropDownItemForeColor() {
      // The defaults here are ControlText for item text and ControlDark for descriptions; only
      // other colours are serialized.
      return !MyListBox.ItemForeColor.Equals(SystemColors.ControlText);
    }

    public void ResetDropDownItemForeColor() {
      DropDownItemForeColor = SystemColors.ControlText;
    }

    [Category("DropDown Appearance"), Description("Indicates the ForeColor of the DropDown Item Description.")]
    public Color DropDownDescriptionForeColor {
      set { MyListBox.DescriptionForeColor = value; }
      get { return MyListBox.DescriptionForeColor; }
    }

    public bool ShouldSerializeDropDownDescriptionForeColor() {
      return !MyListBox.DescriptionForeColor.Equals(SystemColors.ControlDark);
    }

    public void ResetDropDownDescriptionForeColor() {
      DropDownDescriptionForeColor = SystemColors.ControlDark;
    }

    [Category("DropDown Appearance"), Description("Indicates the SelectionStyle of the item.")]
    public LLListBoxSelectionStyles DropDownItemSelectionStyle {
      set { MyListBox.ItemSelectionStyle = value; }
      get { return MyListBox.ItemSelectionStyle; }
    }
    public bool ShouldSerializeDropDownItemSelectionStyle() {
      return !MyListBox.ItemSelectionStyle.IsDefault;
    }

    [Category("Data"), Description("Indicates the list that this control will get it's items."), DefaultValue(null)]
    [AttributeProvider(typeof(IListSource))]
    [RefreshProperties(RefreshProperties.Repaint)]
    public object DataSource {
      set { MyListBox.DataSource = value; }
      get { return MyListBox.DataSource; }
    }

    [Category("Data"), Description("Indicates the property to use as the value in the items in the control."), DefaultValue("")]
    [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
    [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor))]
    public string ValueMember {
      // ValueMember selects each item's Value, and Value is the text this control shows:
      // OnUpdateSelectedItem copies it into the edit box and auto-complete fills it in.
      set { MyListBox.ValueMember = value; }
      get { return MyListBox.ValueMember; }
    }

    [Category("Data"), Description("Indicates the property to use as the key in the items in the control."), DefaultValue("")]
    [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
    [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor))]
    public string KeyMember {
      set { MyListBox.KeyMember = value; }
      get { return MyListBox.KeyMember; }
    }

    [Category("Data"), Description("Indicates the property to use as the imageindex in the items in the control."), DefaultValue("")]
    [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
    [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor))]
    public string ImageIndexMember {
      set { MyListBox.ImageIndexMember = value; }
      get { return MyListBox.ImageIndexMember; }
    }

    [Category("Data"), Description("Indicates the property to use as the signimageindex in the items in the control."), DefaultValue("")]
    [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
    [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor))]
    public string SignImageIndexMember {
      set { MyListBox.SignImageIndexMember = value; }
      get { return MyListBox.SignImageIndexMember; }
    }

    [Category("Data"), Description("Indicates the property to use as the description in the items in the control."), DefaultValue("")]
    [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
    [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor))]
    public string DescriptionMember {
      set { MyListBox.DescriptionMember = value; }
      get { return MyListBox.DescriptionMember; }
    }

    [Category("Data"), Description("Indicates the property to use as the checkstate in the items in the control."), DefaultValue("")]
    [TypeConverter("System.Windows.Forms.Design.DataMemberFieldConverter, System.Design")]
    [Editor("System.Windows.Forms.Design.DataMemberFieldEditor, System.Design", typeof(System.Drawing.Design.UITypeEditor))]
    public string CheckStateMember {
      set { MyListBox.CheckStateMember = value; }
      get { return MyListBox.CheckStateMember; }
    }

    [Category("Data"), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public LLListBoxItem SelectedItem {
      set { MyListBox.SelectedItem = value; }
      get { return MyListBox.SelectedItem; }
    }

    [Category("Data"), Description("Indicates the Selected item index."), DefaultValue(-1), Bindable(true), Browsable(false)]
    public int SelectedIndex {
      set {
        // The edit text and image are brought up to date right after the list changes, through
        // OnUpdateSelectedItem.
        MyListBox.SelectedIndex = value;
        OnUpdateSelectedItem();
      }
      get { return MyListBox.SelectedIndex; }
    }

    [Category("Data"), Description("Indicates the Selected item value."), DefaultValue(null), Bindable(true), Browsable(false)]
    public object SelectedValue {
      set {
        // The list looks up the item for the value; the follow-up update then copies that item's
        // text, or clears the text in DropDownList style when no item is selected.
        MyListBox.SelectedValue = value;
        OnUpdateSelectedItem();
      }
      get { return MyListBox.SelectedValue; }
    }

    [Category("Data"), Description("Indicates the Selected item key."), DefaultValue(null), Bindable(true), Browsable(false)]
    public object SelectedKey {
      set {
        MyListBox.SelectedKey = value;
        OnUpdateSelectedItem();
      }
      get { return MyListBox.SelectedKey; }
    }

    [Category("DropDown Appearance"), Description("Indicates the type of shadow effect for DropDown window."), DefaultValue(DropDownShadowTypes.None)]
    public DropDownShadowTypes DropDownShadowType {
      set { PDropDownShadowType = value; }
      get { return PDropDownShadowType; }
    }

    [Category("Behavior"), Description("Occurs whenever the 'SelectedIndex' property for this control changes.")]
    public event EventHandler SelectedIndexChanged;

    [Category("Behavior"), Description("Occurs whenever the 'CheckedItems' property for this control changes.")]
    public event EventHandler CheckedItemsChanged;

    [Category("Property Changed"), Description("Occurs whenever the 'DataSource' property for this control changes.")]
    public event EventHandler DataSourceChanged;

    [Category("Property Changed"), Description("Occurs whenever the 'ValueMember' property for this control changes.")]
    public event EventHandler ValueMemberChanged;

    [Category("Property Changed"), Description("Occurs whenever the 'KeyMember' property for this control changes.")]
    public event EventHandler KeyMemberChanged;

    [Category("Property Changed"), Description("Occurs whenever the 'CheckStateMember' property for this control changes.")]
    public event EventHandler CheckStateMemberChanged;

    [Category("Property Changed"), Description("Occurs whenever the 'ImageIndexMember' property for this control changes.")]
    public event EventHandler ImageIndexMemberChanged;

    [Category("Property Changed"), Description("Occurs whenever the 'DescriptionMember' property for this control changes.")]
    public event EventHandler DescriptionMemberChanged;

    [Category("Appearance"), Description("Occurs whenever a particular item's height needs to be measured.")]
    public event MeasureItemEventHandler MeasureItem;

    [Category("Appearance"), Description("Occurs whenever a particular item/area needs to be painted.")]
    public event DrawItemEventHandler DrawItem;

    /// <summary>
    /// Raised by ShowDropDown before any sizing; setting Cancel leaves the drop-down closed and
    /// nothing else changes.
    /// </summary>
    [Category("Behavior"), Description("Occurs just before when the dropdown part is about to be shown, which is cancelable.")]
    public event CancelEventHandler DropDownOpening;

    /// <summary>
    /// While the drop-down is open, changes are kept inside the list, and the public event is
    /// raised on commit instead (see MyListBox_KeyDown and MyListBox_Click).
    /// </summary>
    private void MyListBox_SelectedIndexChanged(object sender, EventArgs e) {
      // With no drop-down open, every list change counts as a commit: the index becomes the new
      // baseline, the edit text follows the item, and the public event is raised.
      if (!MyDropDownActive) {
        MyLastSelectedIndex = MyListBox.SelectedIndex;
        OnUpdateSelectedItem();
        OnSelectedIndexChanged(e);
      }
    }
    /// <summary>
    /// Protected and virtual so that derived controls can react to or suppress the public event.
    /// </summary>
    protected virtual void OnSelectedIndexChanged(EventArgs e) {
      if (SelectedIndexChanged != null) SelectedIndexChanged(this, e);
    }
    private void MyListBox_CheckedItemsChanged(object sender, EventArgs e) {
      // DoRefresh comes first so that the edit area already shows the new checked values when
      // handlers of CheckedItemsChanged run.
      DoRefresh();
      if (CheckedItemsChanged != null) CheckedItemsChanged(this, e);
    }
    private void MyListBox_DataSourceChanged(object sender, EventArgs e) {
      if (DataSourceChanged != null) DataSourceChanged(this, e);
    }
    private void MyListBox_ValueMemberChanged(object sender, EventArgs e) {
      if (ValueMemberChanged != null) ValueMemberChanged(this, e);
    }

    private void MyListBox_KeyMemberChanged(object sender, EventArgs e) {
      if (KeyMemberChanged != null) KeyMemberChanged(this, e);
    }

    private void MyListBox_ImageIndexMemberChanged(object sender, EventArgs e) {
      if (ImageIndexMemberChanged != null) ImageIndexMemberChanged(this, e);
    }

    private void MyListBox_DescriptionMemberChanged(object sender, EventArgs e) {
      if (DescriptionMemberChanged != null) DescriptionMemberChanged(this, e);
    }

    private void MyListBox_CheckStateMemberChanged(object sender, EventArgs e) {
      if (CheckStateMemberChanged != null) CheckStateMemberChanged(this, e);
    }

    /// <summary>
    /// MeasureItem and DrawItem reach handlers with this control as sender; OnPaint raises DrawItem
    /// for the edit area as well when the list is owner-drawn.
    /// </summary>
    private void MyListBox_MeasureItem(object sender, MeasureItemEventArgs e) {
      if (MeasureItem != null) MeasureItem(this, e);
    }

    private void MyListBox_DrawItem(object sender, DrawItemEventArgs e) {
      if (DrawItem != null) DrawItem(this, e);
    }

    [Description("The Text contained in EditBox."), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public new string Text {
      // Hides the base Text and maps it to the edit box. In DropDownList style that box is hidden
      // but still holds the selected item's text, which OnPaint draws.
      set { MyTextBox.Text = value; }
      get { return MyTextBox.Text; }
    }

    [Category("DropDown Appearance"), Description("Indicates the Font of the dropdown item's description.")]
    public Font DropDownDescriptionFont {
      set { MyListBox.DescriptionFont = value; }
      get { return MyListBox.DescriptionFont; }
    }

    public bool ShouldSerializeDropDownDescriptionFont() {
      // A new Font is built for each comparison; Font.Equals compares by value, so the stored font
      // counts as default when it is 8.25pt Microsoft Sans Serif.
      return !MyListBox.DescriptionFont.Equals(new Font("Microsoft Sans Serif", (float)(8.25)));
    }

    public void ResetDropDownDescriptionFont() {
      DropDownDescriptionFont = new Font("Microsoft Sans Serif", (float)(8.25));
    }

    [Category("DropDown Appearance"), Description("Indicates the alignment of SignImage."), DefaultValue(VerticalAlignment.Center)]
    public VerticalAlignment DropDownSignImageAlignment {
      set { MyListBox.SignImageAlignment = value; }
      get { return MyListBox.SignImageAlignment; }
    }

    [Category("DropDown Appearance"), Description("Indicates the Style of the SignImage Background.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public PaintStyle DropDownSignImageBackgroundStyle {
      set {
        MyListBox.SignImageBackgroundStyle = value;
        MyListBox.ItemSelectionStyle.Parent = this;
        Refresh();
      }
      get { return MyListBox.SignImageBackgroundStyle; }
    }

    public bool ShouldSerializeDropDownSignImageBackgroundStyle() {
      return !MyListBox.SignImageBackgroundStyle.IsDefault;
    }

    [Category("DropDown Appearance"), Description("Indicates the ImageList to be used to pick sign images."), DefaultValue(null)]
    public ImageList DropDownSignImageList {
      set { MyListBox.SignImageList = value; }
      get { return MyListBox.SignImageList; }
    }

    [Category("DropDown Appearance"), Description("Indicates whether Nodes should show SignImages."), DefaultValue(false)]
    public bool DropDownShowSignImages {
      set { MyListBox.ShowSignImages = value; }
      get { return MyListBox.ShowSignImages; }
    }

    [Category("DropDown Appearance"), Description("Indicates whether Alternate items should be drawn with the background defined in AlternateItemBackgroundStyle."), DefaultValue(false)]
    public bool DropDownAlternateItems {
      set { MyListBox.AlternateItems = value; }
      get { return MyListBox.AlternateItems; }
    }
    [Category("DropDown Appearance"), Description("Indicates the Style of the Alternate Item Background.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public PaintStyle DropDownAlternateItemBackgroundStyle {
      set {
        MyListBox.AlternateItemBackgroundStyle = value;
        MyListBox.AlternateItemBackgroundStyle.Parent = this;
        // Invalidate only schedules a repaint of this control; it does not force an immediate
        // redraw.
        Invalidate();
      }
      get { return MyListBox.AlternateItemBackgroundStyle; }
    }

    public bool ShouldSerializeAlternateDropDownItemBackgroundStyle() {
      return !MyListBox.AlternateItemBackgroundStyle.IsDefault;
    }

    [Category("DropDown Appearance"), Description("Indicates the Style of the  Item Background.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public PaintStyle DropDownItemBackgroundStyle {
      set {
        MyListBox.ItemBackgroundStyle = value;
        MyListBox.ItemBackgroundStyle.Parent = this;
        Invalidate();
      }
      get { return MyListBox.ItemBackgroundStyle; }
    }

    public bool ShouldSerializeDropDownItemBackgroundStyle() {
      return !MyListBox.ItemBackgroundStyle.IsDefault;
    }

    [Category("DropDown Appearance"), Description("Indicates the Text of the DropDown Header part."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Localizable(true)]
    public string DropDownHeaderText {
      // Reads and writes the header style's text directly, so this and DropDownHeaderStyle change
      // the same value; it is hidden from serialization but marked localizable.
      set { MyListBox.HeaderStyle.TextStyle.Text = value; }
      get { return MyListBox.HeaderStyle.TextStyle.Text; }
    }

    [Category("DropDown Appearance"), Description("Indicates the Text of the DropDown Footer part."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Localizable(true)]
    public string DropDownFooterText {
      set { MyListBox.FooterStyle.TextStyle.Text = value; }
      get { return MyListBox.FooterStyle.TextStyle.Text; }
    }

    protected override void OnEnter(EventArgs e) {
      base.OnEnter(e);
      // In DropDownList style the control paints its own focus highlight. It is turned on when
      // focus arrives by keyboard, or when the cursor lies outside the control's path; a mouse
      // press inside the path is left to OnMouseDown.
      if (PDropDownStyle == DropDownStyles.DropDownList) {
        Point tmpPoint = PointToClient(Cursor.Position);
        if (!CheckPointInPath(tmpPoint.X, tmpPoint.Y) || Control.MouseButtons == MouseButtons.None) {
          MySelected = true;
          if (MyControlState != ControlStates.Selected) {
            MyControlState = ControlStates.Selected;
          }
          DoRefresh();
        }
      }
    }

    protected override void OnLeave(EventArgs e) {
      base.OnLeave(e);
      if (PDropDownStyle == DropDownStyles.DropDownList) {
        // A Hot state is kept on leaving focus so that hover feedback survives; any other state
        // falls back to Normal.
        if (MyControlState != ControlStates.Hot) {
          MyControlState = ControlStates.Normal;
        }
        MySelected = false;
        Refresh();
      }
    }

    /// <summary>
    /// Each button part follows the same rule: inside with no mouse button pressed it becomes Hot,
    /// inside with the left button down it becomes Pressed, and outside it returns to Normal. Any
    /// other combination leaves the state as it is. The control repaints once, only if some state
    /// changed.
    /// </summary>
    protected override void OnMouseMove(MouseEventArgs e) {
      bool oldRedraw = false;
      Point mousePoint = new Point(e.X, e.Y);
      base.OnMouseMove(e);
      switch (PButtonStyle.VisualStyle) {
        // The VisualStudio2003 style hit-tests plain rectangles, and for a spin button each half
        // is tested on its own.
        case EditorButtonVisualStyles.VisualStudio2003:
          switch (PButtonStyle.ButtonType) {
            case LLComboBoxButtonTypes.DropDown:
              if (PButtonStyle.MyButtonRectangle.Contains(mousePoint)) {
                if (PButtonStyle.MyControlState != ControlStates.Hot && e.Button == MouseButtons.None) {
                  PButtonStyle.MyControlState = ControlStates.Hot;
                  oldRedraw = true;
                }
                else if (PButtonStyle.MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left) {
                  PButtonStyle.MyControlState = ControlStates.Pressed;
                  oldRedraw = true;
                }
              }
              else {
                if (PButtonStyle.MyControlState != ControlStates.Normal) {
                  PButtonStyle.MyControlState = ControlStates.Normal;
                  oldRedraw = true;
                }
              }
              break;
            case LLComboBoxButtonTypes.Spin:
              if (PButtonStyle.MyButtonRectangle.Contains(mousePoint)) {
                if (PButtonStyle.MyControlState != ControlStates.Hot && e.Button == MouseButtons.None) {
                  PButtonStyle.MyControlState = ControlStates.Hot;
                  oldRedraw = true;
                }
                else if (PButtonStyle.MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left) {
                  PButtonStyle.MyControlState = ControlStates.Pressed;
                  oldRedraw = true;
                }
              }
              else {
                if (PButtonStyle.MyControlState != ControlStates.Normal) {
                  PButtonStyle.MyControlState = ControlStates.Normal;
                  oldRedraw = true;
                }
              }
              if (PButtonStyle.MyButtonRectangle2.Contains(mousePoint)) {
                if (PButtonStyle.MyControlState2 != ControlStates.Hot && e.Button == MouseButtons.None) {
                  PButtonStyle.MyControlState2 = ControlStates.Hot;
                  oldRedraw = true;
                }
                else if (PButtonStyle.MyControlState2 != ControlStates.Pressed && e.Button == MouseButtons.Left) {
                  PButtonStyle.MyControlState2 = ControlStates.Pressed;
                  oldRedraw = true;
                }
              }
              else {
                if (PButtonStyle.MyControlState2 != ControlStates.Normal) {
                  PButtonStyle.MyControlState2 = ControlStates.Normal;
                  oldRedraw = true;
                }
              }
              break;
          }
          break;
        // The Office and Flat styles first test the button's graphics path, which may have rounded
        // corners. For a spin button, the upper rectangle then decides which half is active, and
        // the other half is set back to Normal.
        case EditorButtonVisualStyles.Office2007:
        case EditorButtonVisualStyles.Office2003:
        case EditorButtonVisualStyles.Flat:
          switch (PButtonStyle.ButtonType) {
            case LLComboBoxButtonTypes.DropDown:
              if (PButtonStyle.MyGraphicsPath.IsVisible(mousePoint)) {
                if (PButtonStyle.MyControlState != ControlStates.Hot && e.Button == MouseButtons.None) {
                  PButtonStyle.MyControlState = ControlStates.Hot;
                  oldRedraw = true;
                }
                else if (PButtonStyle.MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left) {
                  PButtonStyle.MyControlState = ControlStates.Pressed;
                  oldRedraw = true;
                }
              }
              else {
                if (PButtonStyle.MyControlState != ControlStates.Normal) {
                  PButtonStyle.MyControlState = ControlStates.Normal;
                  oldRedraw = true;
                }
              }
              break;
            case LLComboBoxButtonTypes.Spin:
              if (PButtonStyle.MyGraphicsPath.IsVisible(mousePoint)) {
                if (PButtonStyle.MyButtonRectangle.Contains(mousePoint)) {
                  if (PButtonStyle.MyControlState != ControlStates.Hot && e.Button == MouseButtons.None) {
                    PButtonStyle.MyControlState = ControlStates.Hot;
                    oldRedraw = true;
                  }
                  else if (PButtonStyle.MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left) {
                    PButtonStyle.MyControlState = ControlStates.Pressed;
                    oldRedraw = true;
                  }
                  if (PButtonStyle.MyControlState2 != ControlStates.Normal) {
                    PButtonStyle.MyControlState2 = ControlStates.Normal;
                    oldRedraw = true;
                  }
                }
                else {
                  if (PButtonStyle.MyControlState2 != ControlStates.Hot && e.Button == MouseButtons.None) {
                    PButtonStyle.MyControlState2 = ControlStates.Hot;
                    oldRedraw = true;
                  }
                  else if (PButtonStyle.MyControlState2 != ControlStates.Pressed && e.Button == MouseButtons.Left) {
                    PButtonStyle.MyControlState2 = ControlStates.Pressed;
                    oldRedraw = true;
                  }
                  if (PButtonStyle.MyControlState != ControlStates.Normal) {
                    PButtonStyle.MyControlState = ControlStates.Normal;
                    oldRedraw = true;
                  }
                }
              }
              else {
                if (PButtonStyle.MyControlState != ControlStates.Normal) {
                  PButtonStyle.MyControlState = ControlStates.Normal;
                  oldRedraw = true;
                }
                if (PButtonStyle.MyControlState2 != ControlStates.Normal) {
                  PButtonStyle.MyControlState2 = ControlStates.Normal;
                  oldRedraw = true;
                }
              }
              break;
          }
          break;
      }
      if (oldRedraw) {
        DoRefresh();
      }
    }

    protected override void OnMouseLeave(EventArgs e) {
      // While the drop-down is open, leaving the control changes nothing, so the button keeps its
      // pressed look.
      if (MyDropDownActive) return;
      base.OnMouseLeave(e);
      // Only the button area is invalidated. The spin button's second half is checked only when
      // the first half was neither Hot nor Pressed.
      if (PButtonStyle.MyControlState == ControlStates.Hot || PButtonStyle.MyControlState == ControlStates.Pressed) {
        PButtonStyle.MyControlState = ControlStates.Normal;
        Invalidate(PButtonStyle.MyButtonRectangle, true);
      }
      else if (PButtonStyle.ButtonType == LLComboBoxButtonTypes.Spin) {
        if (PButtonStyle.MyControlState2 == ControlStates.Hot || PButtonStyle.MyControlState2 == ControlStates.Pressed) {
          PButtonStyle.MyControlState2 = ControlStates.Normal;
          Invalidate(PButtonStyle.MyButtonRectangle2, true);
        }
      }
    }

    protected override void OnMouseDown(MouseEventArgs e) {
      base.OnMouseDown(e);
      Point mousePoint = new Point(e.X, e.Y);
      // Only the left button acts. It presses the part under the pointer and, for a drop-down
      // button not already pressed, selects the control first.
      if (e.Button == MouseButtons.Left) {
        bool oldRedraw = false;
        switch (PButtonStyle.VisualStyle) {
          case EditorButtonVisualStyles.VisualStudio2003:
            switch (PButtonStyle.ButtonType) {
              case LLComboBoxButtonTypes.DropDown:
                if (PButtonStyle.MyButtonRectangle.Contains(mousePoint)) {
                  if (!MySelected) {
                    Select();
                  }
                  if (PButtonStyle.MyControlState != ControlStates.Pressed) {
                    PButtonStyle.MyControlState = ControlStates.Pressed;
                    oldRedraw = true;
                  }
                }
                break;
              case LLComboBoxButtonTypes.Spin:
                if (PButtonStyle.MyButtonRectangle.Contains(mousePoint)) {
                  if (PButtonStyle.MyControlState != ControlStates.Pressed) {
                    PButtonStyle.MyControlState = ControlStates.Pressed;
                    oldRedraw = true;
                  }
                }
                if (PButtonStyle.MyButtonRectangle2.Contains(mousePoint)) {
                  if (PButtonStyle.MyControlState2 != ControlStates.Pressed) {
                    PButtonStyle.MyControlState2 = ControlStates.Pressed;
                    oldRedraw = true;
                  }
                }
                break;
            }
            break;
          case EditorButtonVisualStyles.Office2007:
          case EditorButtonVisualStyles.Office2003:
          case EditorButtonVisualStyles.Flat:
            switch (PButtonStyle.ButtonType) {
              case LLComboBoxButtonTypes.DropDown:
                if (PButtonStyle.MyGraphicsPath.IsVisible(mousePoint)) {
                  if (!MySelected) {
                    Select();
                  }
                  if (PButtonStyle.MyControlState != ControlStates.Pressed) {
                    PButtonStyle.MyControlState = ControlStates.Pressed;
                    oldRedraw = true;
                  }
                }
                break;
              case LLComboBoxButtonTypes.Spin:
                if (PButtonStyle.MyGraphicsPath.IsVisible(mousePoint)) {
                  if (PButtonStyle.MyButtonRectangle.Contains(mousePoint)) {
                    if (PButtonStyle.MyControlState != ControlStates.Pressed) {
                      PButtonStyle.MyControlState = ControlStates.Pressed;
                      oldRedraw = true;
                    }
                  }
                  if (PButtonStyle.MyButtonRectangle2.Contains(mousePoint)) {
                    if (PButtonStyle.MyControlState2 != ControlStates.Pressed) {
                      PButtonStyle.MyControlState2 = ControlStates.Pressed;
                      oldRedraw = true;
                    }
                  }
                }
                break;
            }
            break;
        }
        // In DropDownList style a click anywhere in the edit interior works like pressing a
        // drop-down button. For a spin button it only takes focus and shows the highlight.
        if (PDropDownStyle == DropDownStyles.DropDownList) {
          if (MyEditBoxInnerRectangle.Contains(mousePoint)) {
            switch (PButtonStyle.ButtonType) {
              case LLComboBoxButtonTypes.DropDown:
                if (!MySelected) {
                  Select();
                }
                if (PButtonStyle.MyControlState != ControlStates.Pressed) {
                  PButtonStyle.MyControlState = ControlStates.Pressed;
                  oldRedraw = true;
                }
                break;
              case LLComboBoxButtonTypes.Spin:
                if (!MySelected) {
                  Select();
                  MySelected = true;
                  MyControlState = ControlStates.Selected;
                  DoRefresh();
                }
                break;
            }
          }
        }

        if (oldRedraw) {
          // For a drop-down button, a fresh press opens the list when none is open; otherwise the
          // open flag is cleared. oldRedraw is true only when a state actually changed to Pressed,
          // so repeated presses do not reopen the list.
          if (PButtonStyle.ButtonType == LLComboBoxButtonTypes.DropDown) {
            Invalidate(PButtonStyle.MyButtonRectangle);
            if (PDropDownStyle == DropDownStyles.DropDownList) {
              Invalidate();
            }
            if (PButtonStyle.MyControlState == ControlStates.Pressed && !MyDropDownActive) {
              ShowDropDown();
            }
            else {
              MyDropDownActive = false;
            }
          }
          else {
            // Covers both spin halves stacked vertically; for example, an upper half at top 2 with
            // height 8 and a lower half of 9 give a 17-pixel-high area.
            Invalidate(new Rectangle(PButtonStyle.MyButtonRectangle.Left, PButtonStyle.MyButtonRectangle.Top, PButtonStyle.MyButtonRectangle.Width, PButtonStyle.MyButtonRectangle.Height + PButtonStyle.MyButtonRectangle2.Height));
            if (!MySelected) {
              Select();
              MySelected = true;
              MyControlState = ControlStates.Selected;
              DoRefresh();
            }
            // The upper half moves to the next item and the lower half to the previous one, each
            // step going through OnUpdateSelectedItem.
            if (PButtonStyle.MyControlState == ControlStates.Pressed) {
              IncrementSelectedItem();
            }
            else {
              DecrementSelectedItem();
            }
          }
        }
      }
      // When neither button part ends up pressed, no drop-down is considered open.
      if (PButtonStyle.MyControlState != ControlStates.Pressed && PButtonStyle.MyControlState2 != ControlStates.Pressed) {
        MyDropDownActive = false;
      }
    }

    protected override void OnMouseEnter(EventArgs e) {
      base.OnMouseEnter(e);
      // Re-entering the control clears the open flag, so a later press on the button can open the
      // list again.
      MyDropDownActive = false;
    }

    protected override bool IsInputKey(Keys keyData) {
      // Up, Down and F4 are reported as input keys so that they reach OnKeyDown instead of being
      // used for focus navigation. Every other key returns false without consulting the base
      // implementation.
      switch (keyData) {
        case Keys.Up:
        case Keys.Down:
        case Keys.F4:
          return true;
      }
      return false;
    }

    protected override void OnKeyDown(KeyEventArgs e) {
      // With the edit box hidden, the control itself gets the keys, so the text box handler is
      // reused for stepping and F4. Checked lists skip it.
      if (MyListBox.ListBoxType == ListBoxTypes.Standard) MyTextBox_KeyDown(this, e);
      base.OnKeyDown(e);
    }

    protected override void OnKeyPress(KeyPressEventArgs e) {
      // In DropDownList style a single typed character selects an item only if that item's whole
      // text matches it. For example, typing 3 selects an item "3" but not "30"; a match marks the
      // key as handled.
      if (PAutoComplete) {
        if (PDropDownStyle == DropDownStyles.DropDownList) {
          int tmpIndex = MyListBox.FindStringExact(e.KeyChar.ToString());
          if (tmpIndex > -1) {
            SelectedIndex = tmpIndex;
            e.Handled = true;
          }
        }
      }
      base.OnKeyPress(e);
    }

    private void MyTextBox_KeyDown(object sender, KeyEventArgs e) {
      // Down and Up step the selection and F4 opens the drop-down; Handled stops the text box from
      // also acting on these keys.
      switch (e.KeyCode) {
        case Keys.Down:
          IncrementSelectedItem();
          e.Handled = true;
          break;
        case Keys.Up:
          DecrementSelectedItem();
          e.Handled = true;
          break;
        case Keys.F4:
          ShowDropDown();
          e.Handled = true;
          break;
      }
    }

    private void MyTextBox_TextChanged(object sender, EventArgs e) {
      // Typed text that exactly matches an item selects it and makes it the committed index; text
      // that matches nothing clears the selection. After an index change the method returns early,
      // leaving MyKeyEntry set so the follow-up update keeps the typed text.
      if (IgnoreTextChange) return;
      int tmpIndex = MyListBox.FindStringExact(MyTextBox.Text);
      if (tmpIndex > -1) {
        if (tmpIndex != MyListBox.SelectedIndex) {
          MyListBox.SelectedIndex = tmpIndex;
          MyLastSelectedIndex = tmpIndex;
          return;
        }
      }
      else {
        if (MyListBox.SelectedIndex != -1) {
          MyListBox.SelectedIndex = -1;
          MyLastSelectedIndex = -1;
          return;
        }
      }
      // Reached only when the selection did not move, so nothing downstream clears the typing flag
      // and it is reset here.
      MyKeyEntry = false;
    }

    private void MyTextBox_KeyPress(object sender, KeyPressEventArgs e) {
      // The flag is set before anything else so that every selection change caused by this key
      // keeps the user's text.
      MyKeyEntry = true;
      // Backspace skips auto-complete; otherwise deleting the highlighted completion would
      // complete it again.
      if (e.KeyChar == (char)8) {
        return;
      }
      // The prefix is the text before the caret plus the new character, so a highlighted
      // completion is replaced. For example, text "ap" with the caret at 2 and key p gives "app";
      // an item "Apple" then sets the text to "Apple" with "le" selected.
      string tmpString = MyTextBox.Text.Substring(0, MyTextBox.SelectionStart);
      tmpString += e.KeyChar.ToString();
      if (PAutoComplete) {
        int tmpIndex = MyListBox.FindString(tmpString);
        if (tmpIndex > -1) {
          // Convert.ToString turns a null Value into an empty string. Setting Text runs
          // MyTextBox_TextChanged, whose exact search then selects the same item.
          MyTextBox.Text = Convert.ToString(MyListBox.Items[tmpIndex].Value);
          MyTextBox.SelectionStart = tmpString.Length;
          MyTextBox.SelectionLength = MyTextBox.Text.Length - tmpString.Length;
          // Handled suppresses the character because the completed text already contains it.
          e.Handled = true;
        }
      }
    }

    protected override Rectangle OnUpdateDistanceRectangle(Rectangle MyDistanceRectangle) {
      // Caps the distance rectangle's height to the button's shorter side. An empty ButtonSize
      // caps it at 16; 20×30 or 30×20 caps it at 20. A square size, or one with a zero side,
      // leaves the height unchanged.
      if (PButtonStyle.ButtonSize == Size.Empty) {
        if (MyDistanceRectangle.Height > ButtonWidth) {
          MyDistanceRectangle.Height = ButtonWidth;
        }
      }
      else {
        if (PButtonStyle.ButtonSize.Height > PButtonStyle.ButtonSize.Width && PButtonStyle.ButtonSize.Width > 0) {
          if (MyDistanceRectangle.Height > PButtonStyle.ButtonSize.Width) {
            MyDistanceRectangle.Height = PButtonStyle.ButtonSize.Width;
          }
        }
        else if (PButtonStyle.ButtonSize.Width > PButtonStyle.ButtonSize.Height && PButtonStyle.ButtonSize.Height > 0) {
          if (MyDistanceRectangle.Height > PButtonStyle.ButtonSize.Height) {
            MyDistanceRectangle.Height = PButtonStyle.ButtonSize.Height;
          }
        }
      }
      return MyDistanceRectangle;
    }

    protected override void OnPositionTextBox(PositionTextBoxEventArgs e) {
      // Lays out the button, edit interior, image slot and text box from the base text box
      // rectangle. For example, a 100×15 text box at (3,3) with a Single border becomes a 104×17
      // area at (1,2). An empty ButtonSize then gives a 16×17 button at x 89 on the right, and the
      // text box becomes 88 wide.
      Rectangle tmpRectangle = new Rectangle(e.TextBoxRectangle.Location, e.TextBoxRectangle.Size);
      Rectangle tmpMyDistanceRectangle;
      Size arrowSize;
      tmpRectangle.Inflate(1, 0);
      if (PEditBoxStyle.BorderStyle.BorderType == BorderTypes.Single) {
        tmpRectangle.Inflate(1, 1);
      }
      else {
        tmpRectangle.Inflate(0, 0);
      }
      arrowSize = Size.Empty;
      // The button height is ButtonSize.Height when smaller than the available height, otherwise
      // the full height.
      if (PButtonStyle.ButtonSize.Height > 0) {
        if (tmpRectangle.Height > PButtonStyle.ButtonSize.Height) {
          arrowSize.Height = PButtonStyle.ButtonSize.Height;
        }
        else {
          arrowSize.Height = tmpRectangle.Height;
        }
      }
      else {
        arrowSize.Height = tmpRectangle.Height;
      }
      // The button width is capped by the row height: it is the smaller of ButtonSize.Width (or 16
      // when unset) and the available height.
      if (PButtonStyle.ButtonSize.Width > 0) {
        if (tmpRectangle.Height > PButtonStyle.ButtonSize.Width) {
          arrowSize.Width = PButtonStyle.ButtonSize.Width;
        }
        else {
          arrowSize.Width = tmpRectangle.Height;
        }
      }
      else if (tmpRectangle.Height > ButtonWidth) {
        arrowSize.Width = ButtonWidth;
      }
      else {
        arrowSize.Width = tmpRectangle.Height;
      }
      // RtlTranslateLeftRight flips the configured position under right-to-left layout, so a
      // right-hand button is placed on the left.
      if (RtlTranslateLeftRight(PButtonStyle.ButtonPosition) == LeftRightAlignment.Left) {
        if (PButtonStyle.ButtonType == LLComboBoxButtonTypes.Spin) {
          // The spin halves split the height as h/2 and h - h/2; for example, 17 gives an upper
          // half of 8 and a lower half of 9.
          PButtonStyle.MyButtonRectangle = new Rectangle(new Point(tmpRectangle.Location.X, (tmpRectangle.Size.Height - arrowSize.Height) / 2 + tmpRectangle.Location.Y), new Size(arrowSize.Width, arrowSize.Height / 2));
          PButtonStyle.MyButtonRectangle2 = new Rectangle(new Point(tmpRectangle.Location.X, (tmpRectangle.Size.Height - arrowSize.Height) / 2 + tmpRectangle.Location.Y + arrowSize.Height / 2), new Size(arrowSize.Width, arrowSize.Height - arrowSize.Height / 2));
        }
        else {
          PButtonStyle.MyButtonRectangle = new Rectangle(new Point(tmpRectangle.Location.X, (tmpRectangle.Size.Height - arrowSize.Height) / 2 + tmpRectangle.Location.Y), arrowSize);
        }
        // With the button on the left, the text area loses the button width and moves right by the
        // same amount.
        tmpRectangle.Size = new Size(tmpRectangle.Size.Width - arrowSize.Width, tmpRectangle.Size.Height);
        tmpRectangle.Location = new Point(tmpRectangle.Location.X + arrowSize.Width, tmpRectangle.Location.Y);
        e.Size = new Size(tmpRectangle.Width, e.Size.Height);
        e.Location = new Point(tmpRectangle.Location.X, e.Location.Y);
        // Corners that touch the edit box are made square, and the outer corners copy the edit
        // border's shape and radius, so the button and the box read as one outline.
        PButtonStyle.MyBorderStyle.BorderShape.BottomRight = BorderShapes.Square;
        PButtonStyle.MyBorderStyle.BorderShape.BottomLeft = PEditBoxStyle.BorderStyle.BorderShape.BottomLeft;
        PButtonStyle.MyBorderStyle.BorderShape.TopLeft = PEditBoxStyle.BorderStyle.BorderShape.TopLeft;
        PButtonStyle.MyBorderStyle.BorderShape.TopRight = BorderShapes.Square;
        PButtonStyle.MyBorderStyle.EdgeRadius = PEditBoxStyle.BorderStyle.EdgeRadius;
        // The inner rectangle leaves out the button plus one pixel; with the button on the left it
        // is also moved right by that amount.
        MyEditBoxInnerRectangle = PEditBoxStyle.BorderStyle.GetInnerRectangle(MyEditBoxRectangle, MyDistanceRectangle);
        MyEditBoxInnerRectangle.X += arrowSize.Width + 1;
        MyEditBoxInnerRectangle.Width -= arrowSize.Width + 1;
      }
      else {
        if (PButtonStyle.ButtonType == LLComboBoxButtonTypes.Spin) {
          PButtonStyle.MyButtonRectangle = new Rectangle(new Point(tmpRectangle.Location.X + tmpRectangle.Size.Width - arrowSize.Width, (tmpRectangle.Size.Height - arrowSize.Height) / 2 + tmpRectangle.Location.Y), new Size(arrowSize.Width, arrowSize.Height / 2));
          PButtonStyle.MyButtonRectangle2 = new Rectangle(new Point(tmpRectangle.Location.X + tmpRectangle.Size.Width - arrowSize.Width, (tmpRectangle.Size.Height - arrowSize.Height) / 2 + tmpRectangle.Location.Y + arrowSize.Height / 2), new Size(arrowSize.Width, arrowSize.Height - arrowSize.Height / 2));
        }
        else {
          PButtonStyle.MyButtonRectangle = new Rectangle(new Point(tmpRectangle.Location.X + tmpRectangle.Size.Width - arrowSize.Width, (tmpRectangle.Size.Height - arrowSize.Height) / 2 + tmpRectangle.Location.Y), arrowSize);
        }
        tmpRectangle.Size = new Size(tmpRectangle.Size.Width - arrowSize.Width, tmpRectangle.Size.Height);
        e.Size = new Size(tmpRectangle.Width, e.Size.Height);
        PButtonStyle.MyBorderStyle.BorderShape.BottomRight = PEditBoxStyle.BorderStyle.BorderShape.BottomRight;
        PButtonStyle.MyBorderStyle.BorderShape.BottomLeft = BorderShapes.Square;
        PButtonStyle.MyBorderStyle.BorderShape.TopLeft = BorderShapes.Square;
        PButtonStyle.MyBorderStyle.BorderShape.TopRight = PEditBoxStyle.BorderStyle.BorderShape.TopRight;
        PButtonStyle.MyBorderStyle.EdgeRadius = PEditBoxStyle.BorderStyle.EdgeRadius;
        MyEditBoxInnerRectangle = PEditBoxStyle.BorderStyle.GetInnerRectangle(MyEditBoxRectangle, MyDistanceRectangle);
        MyEditBoxInnerRectangle.Width -= arrowSize.Width + 1;
      }
      // The button stores the distance rectangle for its own drawing.
      PButtonStyle.MyInnerRectangle = MyDistanceRectangle;
      Rectangle TempRect = MyEditBoxRectangle;
      // When the edit box is tall enough (image height plus 2), the image keeps its size and is
      // centred vertically; for example, a 16-pixel image in a 20-pixel box sits 2 pixels below
      // the top. Otherwise a square the height of the box is used. Left-to-right puts it before
      // the text, and right-to-left puts it at the text area's right end.
      if (MyListBox.ImageList != null && PComboDisplayType == DisplayTypes.TextAndImage) {
        if (base.RightToLeft == RightToLeft.Yes) {
          if (TempRect.Height >= MyListBox.ImageList.ImageSize.Height + 2) {
            MyImageRectangle = new Rectangle(e.Location.X + e.Size.Width - MyListBox.ImageList.ImageSize.Width - 2, (TempRect.Height - MyListBox.ImageList.ImageSize.Height) / 2 + TempRect.Location.Y, MyListBox.ImageList.ImageSize.Width, MyListBox.ImageList.ImageSize.Height);
            e.Size = new Size(e.Size.Width - MyListBox.ImageList.ImageSize.Width - 2, e.Size.Height);
            e.Location = new Point(e.Location.X, e.Location.Y);
          }
          else {
            MyImageRectangle = new Rectangle(e.Location.X + e.Size.Width - MyListBox.ImageList.ImageSize.Width - 2, TempRect.Y, TempRect.Height, TempRect.Height);
            e.Size = new Size(e.Size.Width - tmpRectangle.Height - 2, e.Size.Height);
            e.Location = new Point(e.Location.X, e.Location.Y);
          }
        }
        else {
          if (TempRect.Height >= MyListBox.ImageList.ImageSize.Height + 2) {
            MyImageRectangle = new Rectangle(e.Location.X + 1, (TempRect.Height - MyListBox.ImageList.ImageSize.Height) / 2 + TempRect.Location.Y, MyListBox.ImageList.ImageSize.Width, MyListBox.ImageList.ImageSize.Height);
            e.Size = new Size(e.Size.Width - MyListBox.ImageList.ImageSize.Width - 2, e.Size.Height);
            e.Location = new Point(e.Location.X + MyListBox.ImageList.ImageSize.Width + 2, e.Location.Y);
          }
          else {
            MyImageRectangle = new Rectangle(e.Location.X + 1, TempRect.Y, TempRect.Height, TempRect.Height);
            e.Size = new Size(e.Size.Width - tmpRectangle.Height - 2, e.Size.Height);
            e.Location = new Point(e.Location.X + tmpRectangle.Height + 2, e.Location.Y);
          }
        }
      }
      else {
        // With no image slot, OnPaint skips the item image and OnUpdateSelectedItem repaints only
        // in DropDownList style.
        MyImageRectangle = Rectangle.Empty;
      }
      // Narrows the text box by a 4-pixel margin and moves it 1 pixel right; for example, 88 wide
      // at x 1 becomes 84 wide at x 2.
      e.Size = new Size(e.Size.Width - 4, e.Size.Height);
      e.Location = new Point(e.Location.X + 1, e.Location.Y);
    }

    protected override void OnPaint(PaintEventArgs e) {
      // The base paints the edit box first. This control then draws the DropDownList text, the
      // selected item's image and finally the button on top.
      base.OnPaint(e);
      if (PDropDownStyle == DropDownStyles.DropDownList) {
        if (MyListBox.DrawMode == DrawMode.Normal) {
          // The highlight appears only while the control is selected and no drop-down container
          // exists, so opening the list removes it.
          if (MyControlState == ControlStates.Selected && MyDropDownContainer == null) {
            e.Graphics.FillRectangle(SystemBrushes.Highlight, MyEditBoxInnerRectangle);
          }

          StringFormat format = new StringFormat();
          format.FormatFlags = format.FormatFlags | StringFormatFlags.NoWrap;
          switch (PEditBoxStyle.TextAlign) {
            case HorizontalAlignment.Center:
              format.LineAlignment = StringAlignment.Center;
              break;
            case HorizontalAlignment.Left:
              format.LineAlignment = StringAlignment.Near;
              break;
            case HorizontalAlignment.Right:
              format.LineAlignment = StringAlignment.Far;
              break;
          }
          // Text is centred vertically in the hidden text box's bounds, and it does not wrap or
          // trim.
          format.LineAlignment = StringAlignment.Center;
          if (base.RightToLeft == RightToLeft.Yes) {
            format.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
          }
          format.Trimming = StringTrimming.None;
          SolidBrush tmpBrush = new SolidBrush(PEditBoxStyle.ForeColor);
          if (MyControlState == ControlStates.Selected && MyDropDownContainer == null) {
            tmpBrush.Color = SystemColors.HighlightText;
          }
          // Plain text is drawn for the Text type, for Standard lists showing TextAndImage (their
          // image is drawn further down), and whenever no ImageList is set. The bitmap branch is
          // reached only with an ImageList and a display type other than Text, and, for Standard
          // lists, only with a type other than TextAndImage.
          if (PComboDisplayType == DisplayTypes.Text || ((ComboBoxType == ListBoxTypes.Standard && PComboDisplayType == DisplayTypes.TextAndImage) || MyListBox.ImageList == null)) {
            string tmpText = "";
            // A Standard list shows the edit box text. A Checked list joins the values and then
            // drops the last separator; for example, "Red,Green," becomes "Red,Green". With
            // nothing checked the text stays empty.
            if (MyListBox.ListBoxType == ListBoxTypes.Standard) {
              tmpText = Text;
            }
            else {
              foreach (LLListBoxItem tmpItem in MyListBox.CheckedItems) {
                tmpText += tmpItem.Value.ToString() + PCheckedDisplaySeparator.ToString();
              }
              if (tmpText.Length > 0) tmpText = tmpText.Substring(0, tmpText.Length - 1);
            }
            e.Graphics.DrawString(tmpText, PEditBoxStyle.Font, tmpBrush, new RectangleF(MyTextBox.Bounds.Left, MyTextBox.Bounds.Top, MyTextBox.Bounds.Width, MyTextBox.Bounds.Height), format);
            tmpBrush.Dispose();
          }
          else {
            // Checked values and their icons are composed in an off-screen bitmap as wide as the
            // edit interior and as high as the image slot, then copied in one call.
            Bitmap TextBitmap = new Bitmap(MyEditBoxInnerRectangle.Width, MyImageRectangle.Height);
            Graphics TextColorGraphics = Graphics.FromImage(TextBitmap);
            if (MyControlState == ControlStates.Selected && MyDropDownContainer == null) {
              TextColorGraphics.FillRectangle(SystemBrushes.Highlight, 0, 0, TextBitmap.Width + 1, TextBitmap.Height + 1);
            }
            else {
              // The background uses the edit box's last painted colour, so the bitmap blends in
              // when not highlighted.
              SolidBrush RenderBackColorBrush = new SolidBrush(MyLastEditBoxColor);
              TextColorGraphics.FillRectangle(RenderBackColorBrush, 0, 0, TextBitmap.Width + 1, TextBitmap.Height + 1);
              RenderBackColorBrush.Dispose();
            }
            int XPosition = 0;
            // Right-to-left starts at the bitmap's right edge. Each icon goes left of the cursor,
            // and the text is laid out right-to-left ending at the cursor. For example, a width of
            // 120, a 16-pixel icon and "Red," measured at 30 leave the cursor at 74; drawing stops
            // once it goes below 0.
            if (base.RightToLeft == RightToLeft.Yes) {
              XPosition = TextBitmap.Width;
              for (int i = 0; i < MyListBox.CheckedItems.Count; i++) {
                LLListBoxItem tmpItem = MyListBox.CheckedItems[i];
                if (tmpItem.ImageIndex > -1 && tmpItem.ImageIndex < MyListBox.ImageList.Images.Count) {
                  XPosition -= MyListBox.ImageList.Images[tmpItem.ImageIndex].Width;
                  TextColorGraphics.DrawImageUnscaled(MyListBox.ImageList.Images[tmpItem.ImageIndex], XPosition, 0);
                }
                string tmpText = "";
                if (i == MyListBox.CheckedItems.Count - 1) {
                  tmpText = tmpItem.Value.ToString();
                }
                else {
                  tmpText = tmpItem.Value.ToString() + PCheckedDisplaySeparator.ToString();
                }
                TextColorGraphics.DrawString(tmpText, PEditBoxStyle.Font, tmpBrush, new RectangleF(0, 0, XPosition, MyImageRectangle.Height), format);
                XPosition -= (int)TextColorGraphics.MeasureString(tmpText, PEditBoxStyle.Font).Width;
                if (XPosition < 0) {
                  break;
                }
              }
            }
            else {
              // Left-to-right draws each icon and then its text, moving right by the icon width
              // and the measured text width, and stops once the cursor passes the text box's right
              // edge.
              for (int i = 0; i < MyListBox.CheckedItems.Count; i++) {
                LLListBoxItem tmpItem = MyListBox.CheckedItems[i];
                if (tmpItem.ImageIndex > -1 && tmpItem.ImageIndex < MyListBox.ImageList.Images.Count) {
                  TextColorGraphics.DrawImageUnscaled(MyListBox.ImageList.Images[tmpItem.ImageIndex], XPosition, 0);
                  XPosition += MyListBox.ImageList.Images[tmpItem.ImageIndex].Width;
                }
                string tmpText = "";
                if (i == MyListBox.CheckedItems.Count - 1) {
                  tmpText = tmpItem.Value.ToString();
                }
                else {
                  tmpText = tmpItem.Value.ToString() + PCheckedDisplaySeparator.ToString();
                }
                TextColorGraphics.DrawString(tmpText, PEditBoxStyle.Font, tmpBrush, new RectangleF(XPosition, 0, MyEditBoxRectangle.Width, MyImageRectangle.Height), format);
                XPosition += (int)TextColorGraphics.MeasureString(tmpText, PEditBoxStyle.Font).Width;
                if (XPosition > MyTextBox.Right) {
                  break;
                }
              }
            }
            // The finished bitmap is placed at the text box's left for right-to-left and at the
            // image slot's left otherwise.
            if (base.RightToLeft == RightToLeft.Yes) {
              e.Graphics.DrawImageUnscaled(TextBitmap, MyTextBox.Left, MyImageRectangle.Top);
            }
            else {
              e.Graphics.DrawImageUnscaled(TextBitmap, MyImageRectangle.Left, MyImageRectangle.Top);
            }
            TextColorGraphics.Dispose();
            TextBitmap.Dispose();
            tmpBrush.Dispose();
            format.Dispose();
          }
        }
        else if (DrawItem != null) {
          // In owner-draw mode the DrawItem event paints the edit area. It receives the selected
          // index, which may be -1, and the Selected state while highlighted.
          DrawItemState ItemDrawState = DrawItemState.None;
          if (MyControlState == ControlStates.Selected && MyDropDownContainer == null) {
            ItemDrawState |= DrawItemState.Selected;
          }
          DrawItemEventArgs e2 = new DrawItemEventArgs(e.Graphics, PEditBoxStyle.Font, MyEditBoxInnerRectangle, MyListBox.SelectedIndex, ItemDrawState, PEditBoxStyle.ForeColor, PEditBoxStyle.BackColor);
          DrawItem(this, e2);
        }
      }
      // For Standard lists drawn normally, the selected item's image goes into the image slot in
      // either style. Its index is range-checked, and ImageList.Draw scales it to the slot.
      if (MyListBox.DrawMode == DrawMode.Normal && ComboBoxType == ListBoxTypes.Standard) {
        if (MyImageRectangle != Rectangle.Empty) {
          if (MyListBox.SelectedItem != null) {
            if (MyListBox.SelectedItem.ImageIndex > -1 && MyListBox.SelectedItem.ImageIndex < MyListBox.ImageList.Images.Count) {
              MyListBox.ImageList.Draw(e.Graphics, MyImageRectangle.Left, MyImageRectangle.Top, MyImageRectangle.Width, MyImageRectangle.Height, MyListBox.SelectedItem.ImageIndex);
            }
          }
        }
      }
      // The button is drawn last so that it sits above the edit content.
      PButtonStyle.DrawButton(e.Graphics);
    }

    protected override int OnCalculateTextBoxHeight() {
      // The row height is the font height, or the image height when it is larger and images are
      // shown; for example, a 13-pixel font with 16-pixel images gives 16.
      if (MyListBox.ImageList == null || PComboDisplayType == DisplayTypes.Text) {
        return MyTextBox.Font.Height;
      }
      if (MyListBox.ImageList.ImageSize.Height < MyTextBox.Font.Height) {
        return MyTextBox.Font.Height;
      }
      else {
        return MyListBox.ImageList.ImageSize.Height;
      }
    }

    protected override void OnFinishingInitialization() {
      // Resolves any order-dependent conflict left by initialization: a Checked list always ends
      // up in DropDownList style.
      if (ComboBoxType == ListBoxTypes.Checked && PDropDownStyle != DropDownStyles.DropDownList) {
        DropDownStyle = DropDownStyles.DropDownList;
      }
    }

    public void ShowDropDown() {
      // Opening happens in order: ask DropDownOpening, size the list, position it on screen,
      // scroll to the current item, then show it in a new container.
      CancelEventArgs e = new CancelEventArgs();
      if (DropDownOpening != null) {
        DropDownOpening(this, e);
      }
      if (!e.Cancel) {
        Rectangle MyDropDownRectangle = this.MyEditBoxRectangle;
        int MyRowCount;
        // The row count is the smaller of MaxDropDownItems and the item count.
        if (PMaxDropDownItems > MyListBox.Items.Count) {
          MyRowCount = MyListBox.Items.Count;
        }
        else {
          MyRowCount = PMaxDropDownItems;
        }
        if (MyListBox.Items.Count == 0) {
          // An empty list gets the edit box height plus any visible header and footer, so the
          // drop-down never collapses to nothing.
          MyListBox.Height = MyDropDownRectangle.Height + (MyListBox.HeaderStyle.Visible ? MyListBox.HeaderStyle.Height : 0) + (MyListBox.FooterStyle.Visible ? MyListBox.FooterStyle.Height : 0);
        }
        else {
          // The computed height is rows times item height, plus 2, plus any visible header and
          // footer; for example, 8 rows of 18 with no header or footer give 146. Normal draw mode
          // measures the first item's bounds instead of trusting ItemSize.
          if (PDropDownSize.Height == 0) {
            int tmpItemHeight = MyListBox.ItemSize.Height;
            if (MyListBox.DrawMode == DrawMode.Normal && MyListBox.Items.Count > 0) {
              // Mono measures the items of the owner-drawn list only once it has a handle (.NET's
              // GetItemRectangle makes one), so the first drop-down makes the list's handles here.
              IntPtr listHandle = MyListBox.Handle, innerHandle = MyListBox.MyInnerListBox.Handle;
              tmpItemHeight = MyListBox.Items[0].Bounds().Height;
            }
            MyListBox.Height = MyRowCount * tmpItemHeight + 2 + (MyListBox.HeaderStyle.Visible ? MyListBox.HeaderStyle.Height : 0) + (MyListBox.FooterStyle.Visible ? MyListBox.FooterStyle.Height : 0);
          }
          else {
            MyListBox.Height = PDropDownSize.Height;
          }
        }
        // The width defaults to the edit box width. When the inner list scrolls horizontally, it
        // becomes the scroll Maximum plus the vertical scroll bar width and 3 when that bar is
        // visible; for example, 300 and 17 give 320.
        if (PDropDownSize.Width == 0) {
          MyListBox.Width = MyDropDownRectangle.Width;
          if (MyListBox.MyInnerListBox.HorizontalScroll.Visible) {
            MyListBox.Width += MyListBox.MyInnerListBox.HorizontalScroll.Maximum + (MyListBox.MyInnerListBox.VerticalScroll.Visible ? SystemInformation.VerticalScrollBarWidth + 3 : 0) - MyDropDownRectangle.Width;
          }
        }
        else {
          MyListBox.Width = PDropDownSize.Width;
        }
        // With the button on the right the list's left edge lines up with the edit box; otherwise
        // their right edges line up. Both are then kept on screen.
        if (RtlTranslateLeftRight(PButtonStyle.ButtonPosition) == LeftRightAlignment.Right) {
          Point tmpPoint = PointToScreen(new Point(MyDropDownRectangle.Left, MyDropDownRectangle.Bottom));
          tmpPoint = UpdateScreenLocation(tmpPoint, MyListBox.Size);
          MyListBox.Location = tmpPoint;
        }
        else {
          Point tmpPoint = PointToScreen(new Point(MyDropDownRectangle.Right, MyDropDownRectangle.Bottom));
          tmpPoint = UpdateScreenLocation(new Point(tmpPoint.X - MyListBox.Width, tmpPoint.Y), MyListBox.Size);
          MyListBox.Location = tmpPoint;
        }
        // The current index becomes the baseline that Enter or a click compares against, and the
        // list scrolls to it, or to the first item when nothing is selected.
        MyLastSelectedIndex = MyListBox.SelectedIndex;
        if (MyLastSelectedIndex > -1) {
          MyListBox.EnsureVisible(MyLastSelectedIndex);
        }
        else {
          MyListBox.EnsureVisible(0);
        }
        // A new container is created on each opening and disposed when it closes, with the shadow
        // type mapped across.
        MyDropDownContainer = new KDropDownContainer();
        switch (PDropDownShadowType) {
          case DropDownShadowTypes.None:
            MyDropDownContainer.ShadowType = Common.DropDownShadowType.None;
            break;
          case DropDownShadowTypes.Thick:
            MyDropDownContainer.ShadowType = Common.DropDownShadowType.Thick;
            break;
          case DropDownShadowTypes.Thin:
            MyDropDownContainer.ShadowType = Common.DropDownShadowType.Thin;
            break;
        }
        // SuspendBinding stays set while the list is open and is cleared again in the close
        // handler.
        MyListBox.MyInnerListBox.SuspendBinding = true;
        MyDropDownContainer.RegionPath = MyListBox.RegionPath;
        MyDropDownContainer.DropDownClosed += new EventHandler(MyDropDownContainer_DropDownClosed);
        MyDropDownContainer.ShowDropDown(MyListBox, MyListBox.Location, 255);
        // Focus moves to the inner list so that keyboard input goes to it while open; the open
        // flag is set only after the list is shown.
        MyListBox.MyInnerListBox.Focus();
        MyDropDownActive = true;
      }
    }

    private Point UpdateScreenLocation(Point MyPoint, Size MySize) {
      // Clamps a screen position so that a rectangle of the given size stays on the control's
      // screen. For example, X 1850 with width 120 on a screen whose right edge is 1920 becomes
      // 1800. Tests use the original point, and the left and top checks run last, so they win when
      // the list is larger than the screen.
      Point tmpPoint = new Point(MyPoint.X, MyPoint.Y);
      Screen tmpScreen = Screen.FromControl(this);
      if (MyPoint.X + MySize.Width > tmpScreen.Bounds.Right) {
        tmpPoint.X = tmpScreen.Bounds.Right - MySize.Width;
      }
      if (tmpScreen.Bounds.Left > MyPoint.X) {
        tmpPoint.X = tmpScreen.Bounds.Left;
      }
      // A list overflowing the bottom is moved up until its bottom meets the screen edge, rather
      // than being placed above the control.
      if (MyPoint.Y + MySize.Height > tmpScreen.Bounds.Bottom) {
        tmpPoint.Y = tmpScreen.Bounds.Bottom - MySize.Height;
      }
      if (tmpScreen.Bounds.Top > MyPoint.Y) {
        tmpPoint.Y = tmpScreen.Bounds.Top;
      }
      return tmpPoint;
    }

    private void MyDropDownContainer_DropDownClosed(object sender, EventArgs e) {
      // Undoes ShowDropDown: the container is disposed and cleared, so OnPaint can highlight
      // again, and focus and the Selected state return to the control. The list is hidden, added
      // back as a child and its binding resumed, and a Pressed button is released.
      SelectionChangedByClick = false;
      MyDropDownContainer.Dispose();
      MyDropDownContainer = null;
      Select();
      MySelected = true;
      MyControlState = ControlStates.Selected;
      if (PButtonStyle.MyControlState == ControlStates.Pressed) {
        PButtonStyle.MyControlState = ControlStates.Normal;
      }
      MyListBox.Visible = false;
      Controls.Add(MyListBox);
      MyListBox.MyInnerListBox.SuspendBinding = false;
      DoRefresh();
    }

    private void MyListBox_KeyDown(object sender, KeyEventArgs e) {
      // Enter commits the highlighted item and closes the list. Focus goes to the control, or to
      // the edit box with all its text selected, and SelectedIndexChanged is raised for a Standard
      // list whose index moved from the baseline.
      switch (e.KeyCode) {
        case Keys.Enter:
          if (MyListBox.Visible) {
            SelectionChangedByClick = true;
            MyDropDownContainer.CloseDropDown();
            MyDropDownActive = false;
            if (PDropDownStyle == DropDownStyles.DropDownList) {
              Select();
            }
            else {
              MyTextBox.Select();
              MyTextBox.SelectAll();
            }
            if (MyListBox.SelectedIndex != MyLastSelectedIndex && MyListBox.ListBoxType == ListBoxTypes.Standard) {
              MyListBox_SelectedIndexChanged(this, new EventArgs());
            }
            // The Selected look is kept only if focus actually ended where it was sent; otherwise
            // the control returns to Normal.
            if (((PDropDownStyle == DropDownStyles.DropDownList && Focused) || (PDropDownStyle == DropDownStyles.DropDown && MyTextBox.Focused))) {
              MySelected = true;
              MyControlState = ControlStates.Selected;
            }
            else {
              MySelected = false;
              MyControlState = ControlStates.Normal;
            }
            PButtonStyle.MyControlState = ControlStates.Normal;
            DoRefresh();
          }
          break;
      }
    }

    private void MyListBox_Click(object sender, EventArgs e) {
      // A click commits only for Standard lists; for the Checked type a click leaves the drop-down
      // open.
      if (MyListBox.Visible) {
        if (ComboBoxType == ListBoxTypes.Standard) {
          SelectionChangedByClick = true;
          MyDropDownContainer.CloseDropDown();
          MyDropDownActive = false;
          if (PDropDownStyle == DropDownStyles.DropDownList) {
            Select();
          }
          else {
            MyTextBox.Select();
            MyTextBox.SelectAll();
          }
          // The pick was suppressed while the list was open. It is raised once the click is done,
          // unless the list raised a change of its own after the click (Mono does on mouse up).
          BeginInvoke(new MethodInvoker(delegate {
            if (MyListBox.SelectedIndex != MyLastSelectedIndex) MyListBox_SelectedIndexChanged(this, new EventArgs());
          }));
          // As with Enter, the Selected look follows where focus really landed, and the button is
          // released before repainting.
          if (((PDropDownStyle == DropDownStyles.DropDownList && Focused) || (PDropDownStyle == DropDownStyles.DropDown && MyTextBox.Focused))) {
            MySelected = true;
            MyControlState = ControlStates.Selected;
          }
          else {
            MySelected = false;
            MyControlState = ControlStates.Normal;
          }
          PButtonStyle.MyControlState = ControlStates.Normal;
          DoRefresh();
        }
      }
    }

    private void OnUpdateSelectedItem() {
      // Copies the selected item's text into the edit box unless the user is typing. A missing
      // selection empties the text only in DropDownList style; DropDown keeps what was typed.
      if (MyListBox.SelectedItem != null) {
        if (!MyKeyEntry) {
          IgnoreTextChange = true;
          Text = MyListBox.SelectedItem.Value.ToString();
          IgnoreTextChange = false;
          // While the list is open in DropDown style, the copied text is selected in full.
          if (DropDownStyle == DropDownStyles.DropDown && MyDropDownActive) {
            MyTextBox.SelectAll();
          }
        }
      }
      else if (PDropDownStyle == DropDownStyles.DropDownList) {
        Text = "";
      }
      MyKeyEntry = false;
      // Repaints only when an image is shown or the control draws its own text, since the text box
      // already shows the change otherwise.
      if (MyImageRectangle != Rectangle.Empty || PDropDownStyle == DropDownStyles.DropDownList) {
        DoRefresh();
      }
    }

    private void IncrementSelectedItem() {
      // With nothing selected and at least one item, the first item is chosen. Otherwise the index
      // moves forward and stops at the last item. An empty list stays unchanged, but the update
      // still runs.
      if (MyListBox.SelectedItem == null && MyListBox.Items.Count > 0) {
        MyListBox.SelectedIndex = 0;
      }
      else if (MyListBox.SelectedItem != null && MyListBox.Items.Count > 0 && MyListBox.SelectedIndex < MyListBox.Items.Count - 1) {
        MyListBox.SelectedIndex++;
      }
      OnUpdateSelectedItem();
    }

    private void DecrementSelectedItem() {
      // With nothing selected, stepping back also picks the first item rather than the last;
      // otherwise the index moves back and stops at 0.
      if (MyListBox.SelectedItem == null && MyListBox.Items.Count > 0) {
        MyListBox.SelectedIndex = 0;
      }
      else if (MyListBox.SelectedItem != null && MyListBox.Items.Count > 0 && MyListBox.SelectedIndex > 0) {
        MyListBox.SelectedIndex--;
      }
      OnUpdateSelectedItem();
    }
  }
}
