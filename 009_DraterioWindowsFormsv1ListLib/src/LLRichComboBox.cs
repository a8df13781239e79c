/*
 * Provides a combo box whose list is a data grid shown in a popup, built on the caption control
 * base that supplies the edit text box, border styles and focus state. Appearance and data
 * properties pass straight through to the grid. Selection lives in PSelectedIndex and
 * PSelectedValue, and the edit text is rewritten from the display column while IgnoreTextChange is
 * set. Mouse and key handlers move the selection, drive the spin or dropdown button states, and
 * open the popup through ShowDropDown. OnPositionTextBox must lay out the button, image and inner
 * edit rectangles before the hit tests and painting that read them.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Data;
using System.Drawing;
using System.Drawing.Design;
using System.Reflection;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.ListLib.Design;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Designer attributes attach a license provider and a custom designer. The class adds a
    /// button, an optional row image and a grid dropdown to the inherited edit box.
    /// </summary>
    [ToolboxItem(true), ToolboxBitmap(typeof(LLRichComboBox), "LLRichComboBox.ico"), LicenseProvider(typeof(KWF1LicenseProvider)), Designer(typeof(LLRichComboBoxDesigner))]
    public class LLRichComboBox : Draterio.Windows.Forms.v1.Common.KCaptionControlBase
    {
        /// <summary>
        /// Fallback button width in pixels, used when ButtonStyle gives no width. It also caps the
        /// button height used in OnUpdateDistanceRectangle. For example, a 21-pixel-high base
        /// rectangle gives a 16-wide button, and a 12-pixel-high one gives a 12-wide button.
        /// </summary>
        private const int ButtonWidth = 16;
        /// <summary>
        /// DropDown keeps the inner text box visible for typing. Any other style hides it, and
        /// OnPaint then draws Text itself.
        /// </summary>
        protected DropDownStyles PDropDownStyle;
        /// <summary>
        /// Button object shared with the drawing code. OnPositionTextBox stores its rectangles,
        /// path-based hit areas and border corners here, and the mouse handlers store its Hot,
        /// Pressed and Normal states. MyControlState2 is the lower half of a spin button.
        /// </summary>
        protected LLComboBoxButton PButtonStyle = new LLComboBoxButton();
        /// <summary>
        /// Upper bound on the rows used to size the popup height. It is read only by ShowDropDown,
        /// and only when DropDownSize.Height is zero. The value is not validated.
        /// </summary>
        protected int PMaxDropDownItems = 8;
        /// <summary>
        /// Each zero component means that dimension is computed in ShowDropDown. A non-zero width
        /// or height is used as given.
        /// </summary>
        protected Size PDropDownSize = Size.Empty;
        protected bool PAutoComplete = true;
        protected DropDownShadowTypes PDropDownShadowType;
        protected DisplayTypes PComboDisplayType = DisplayTypes.TextAndImage;
        /// <summary>
        /// Column whose cells supply the edit text and the row image. Its Index is read on every
        /// selection update, so it must be set before rows are selected.
        /// </summary>
        protected DataGridViewColumn PDisplayColumn;
        /// <summary>
        /// Column whose cell value becomes SelectedValue. SelectedValue also uses it to look up the
        /// matching row.
        /// </summary>
        protected DataGridViewColumn PValueColumn;
        protected object PSelectedValue;
        /// <summary>
        /// -1 means no selection. The setter stores any integer it receives, so readers such as
        /// OnPaint check the index against Rows.Count before use.
        /// </summary>
        protected int PSelectedIndex = -1;
        /// <summary>
        /// Client area of the edit box minus the button and a 1-pixel gap, computed in
        /// OnPositionTextBox. In DropDownList mode, OnPaint fills it with the highlight colour, and
        /// OnMouseDown treats a press inside it like a button press.
        /// </summary>
        protected Rectangle MyEditBoxInnerRectangle = Rectangle.Empty;
        /// <summary>
        /// The popup grid. While closed it sits hidden in this control's Controls collection.
        /// ShowDropDown hands it to a container, and the close handler adds it back.
        /// </summary>
        private LLRichComboBoxDropDown MyRichDropDown = new LLRichComboBoxDropDown();
        /// <summary>
        /// Non-null only while a popup is open. It is created in ShowDropDown and disposed and
        /// cleared in MyDropDownContainer_DropDownClosed. OnPaint uses it to suppress the focus
        /// highlight while the list is showing.
        /// </summary>
        private KDropDownContainer MyDropDownContainer = null;
        /// <summary>
        /// Set by a key press in the text box, so that OnUpdateSelectedItem keeps the user's typed
        /// text instead of rewriting it from the display column. It is cleared at the end of
        /// OnUpdateSelectedItem and when a text change selects nothing new.
        /// </summary>
        private bool MyKeyEntry;
        /// <summary>
        /// Set when a row is committed by Enter or by a click in the grid. Cleared when the popup
        /// container closes.
        /// </summary>
        private bool SelectionChangedByClick = false;
        /// <summary>
        /// Guard raised around each programmatic write to Text. Without it, MyTextBox_TextChanged
        /// would search the list again and assign SelectedIndex from inside the SelectedIndex
        /// setter.
        /// </summary>
        private bool IgnoreTextChange = false;
        /// <summary>
        /// Area in the edit box where the selected row's image is painted. It stays Empty unless
        /// ComboDisplayType is TextAndImage, and then OnPaint draws no image.
        /// </summary>
        private Rectangle MyImageRectangle = Rectangle.Empty;
        /// <summary>
        /// Selection index captured when the popup opens, and updated by text matching. The Enter
        /// handler compares the grid's current row with it to decide whether to assign
        /// SelectedIndex.
        /// </summary>
        private int MyLastSelectedIndex = -1;

        /// <summary>
        /// Raised by OnSelectedIndexChanged only when a SelectedIndex or SelectedValue assignment
        /// leaves a different index than before.
        /// </summary>
        [Category("Behavior"), Description("Occurs whenever the 'SelectedIndex' property for this control changes.")]
        public event EventHandler SelectedIndexChanged;
        /// <summary>
        /// Relayed from the grid's own DataSourceChanged, with this control as sender.
        /// </summary>
        [Description("Occurs whenever the 'DataSource' property for this control changes."), Category("Property Changed")]
        public event EventHandler DataSourceChanged;
        [Description("Occurs whenever the 'DataMember' property for this control changes."), Category("Property Changed")]
        public event EventHandler DataMemberChanged;
        /// <summary>
        /// Raised at the start of ShowDropDown. A handler that sets Cancel stops the popup from
        /// being sized or shown.
        /// </summary>
        [Category("Behavior"), Description("Occurs just before when the dropdown part is about to be shown, which is cancelable.")]
        public event CancelEventHandler DropDownOpening;

        /// <summary>
        /// The order matters: the button needs its parent before any layout or drawing, and the
        /// grid must be wired and added as a child before data or columns are assigned through the
        /// pass-through properties.
        /// </summary>
        public LLRichComboBox()
        {
            // GetCallingAssembly names the assembly of the code that invoked this constructor, so
            // the license check runs only when the control is created from outside this library.
            if (Assembly.GetCallingAssembly() != typeof(LLRichComboBox).Assembly)
            {
                KWF1LicenseProvider.CheckLicense(typeof(LLRichComboBox), this);
            }
            PButtonStyle.Parent = this;
            this.MyRichDropDown.Visible = false;
            // A site is copied only when the grid has none, so a site the grid already has is not
            // replaced.
            if (this.MyRichDropDown.DataGridView.Site == null)
            {
                this.MyRichDropDown.DataGridView.Site = this.Site;
            }
            // A click or Enter in the grid commits a row. The data source and data member events
            // are re-raised as this control's own events.
            this.MyRichDropDown.DataGridView.CellMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(DataGridView_CellMouseClick);
            this.MyRichDropDown.DataGridView.KeyDown += new KeyEventHandler(DataGridView_KeyDown);
            this.MyRichDropDown.DataGridView.DataSourceChanged += new EventHandler(DataGridView_DataSourceChanged);
            this.MyRichDropDown.DataGridView.DataMemberChanged += new EventHandler(DataGridView_DataMemberChanged);
            // The text box handlers give arrow-key and F4 navigation, typed autocompletion, and
            // matching of edited text back to a row.
            MyTextBox.KeyDown += new KeyEventHandler(MyTextBox_KeyDown);
            MyTextBox.TextChanged += new EventHandler(MyTextBox_TextChanged);
            MyTextBox.KeyPress += new KeyPressEventHandler(MyTextBox_KeyPress);
            // The grid starts as a hidden child, so it is parented and disposed with this control
            // while no popup holds it.
            this.Controls.Add(this.MyRichDropDown);
        }
        /// <summary>
        /// The dropdown is disposed explicitly when disposing is true, before the base class
        /// releases its own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (this.MyRichDropDown != null)
                {
                    this.MyRichDropDown.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Hides the base property so that the dropdown grid takes the same direction as the edit
        /// box. The attribute makes the designer write the value out.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public new RightToLeft RightToLeft
        {
            get { return base.RightToLeft; }
            set
            {
                base.RightToLeft = value;
                this.MyRichDropDown.RightToLeft = value;
            }
        }
        /// <summary>
        /// DoRefresh follows the change because OnPositionTextBox reserves or clears the image area
        /// based on this value.
        /// </summary>
        [DefaultValue(DisplayTypes.TextAndImage), Description("Indicates whether Image will be displayed in EditBox portion if an ImageList is associated with the control."), Category("Appearance")]
        public DisplayTypes ComboDisplayType
        {
            get { return PComboDisplayType; }
            set
            {
                PComboDisplayType = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// The hidden text box in list mode means this control itself must be able to take focus.
        /// ChangeTabStop is called with true then, and with false when the text box is the typing
        /// target.
        /// </summary>
        [DefaultValue(DropDownStyles.DropDown), Description("Controls the appearance and functionality of the ComboBox."), Category("Appearance")]
        public DropDownStyles DropDownStyle
        {
            get { return PDropDownStyle; }
            set
            {
                PDropDownStyle = value;
                if (PDropDownStyle == DropDownStyles.DropDown)
                {
                    MyTextBox.Visible = true;
                    ChangeTabStop(false);
                }
                else
                {
                    MyTextBox.Visible = false;
                    ChangeTabStop(true);
                }
                DoRefresh();
            }
        }
        /// <summary>
        /// This property and the ones that follow keep no state of their own. Reads and writes go
        /// directly to the grid, so the value is whatever the grid currently holds.
        /// </summary>
        [Description("The default cell style applied to all odd-numbered rows."), Category("DropDown Appearance")]
        public DataGridViewCellStyle DropDownAlternatingRowsDefaultCellStyle
        {
            get { return this.MyRichDropDown.DataGridView.AlternatingRowsDefaultCellStyle; }
            set
            {
                this.MyRichDropDown.DataGridView.AlternatingRowsDefaultCellStyle = value;
            }
        }
        [DefaultValue(DataGridViewCellBorderStyle.Single), Description("The cell border style for the dropdown."), Category("DropDown Appearance")]
        public DataGridViewCellBorderStyle DropDownCellBorderStyle
        {
            get { return this.MyRichDropDown.DataGridView.CellBorderStyle; }
            set
            {
                this.MyRichDropDown.DataGridView.CellBorderStyle = value;
            }
        }
        [DefaultValue(DataGridViewHeaderBorderStyle.Raised), Category("DropDown Appearance"), Description("The cell style applied to column headers for the dropdown.")]
        public DataGridViewHeaderBorderStyle DropDownColumnHeadersBorderStyle
        {
            get { return this.MyRichDropDown.DataGridView.ColumnHeadersBorderStyle; }
            set
            {
                this.MyRichDropDown.DataGridView.ColumnHeadersBorderStyle = value;
            }
        }
        [Description("The default column header style on dropdown."), Category("DropDown Appearance")]
        public DataGridViewCellStyle DropDownColumnHeadersDefaultCellStyle
        {
            get { return this.MyRichDropDown.DataGridView.ColumnHeadersDefaultCellStyle; }
            set
            {
                this.MyRichDropDown.DataGridView.ColumnHeadersDefaultCellStyle = value;
            }
        }
        [DefaultValue(21), Category("DropDown Appearance"), Description("The height, in pixels, of the column headers row for the dropdown.")]
        public int DropDownColumnHeadersHeight
        {
            get { return this.MyRichDropDown.DataGridView.ColumnHeadersHeight; }
            set
            {
                this.MyRichDropDown.DataGridView.ColumnHeadersHeight = value;
            }
        }
        [DefaultValue(true), Category("DropDown Appearance"), Description("Indicates the visibility of column headers for the dropdown.")]
        public bool DropDownColumnHeadersVisible
        {
            get { return this.MyRichDropDown.DataGridView.ColumnHeadersVisible; }
            set
            {
                this.MyRichDropDown.DataGridView.ColumnHeadersVisible = value;
            }
        }
        [Category("DropDown Appearance"), Description("The default cell style applied to the row cells on dropdown.")]
        public DataGridViewCellStyle DropDownRowsDefaultCellStyle
        {
            get { return this.MyRichDropDown.DataGridView.RowsDefaultCellStyle; }
            set
            {
                this.MyRichDropDown.DataGridView.RowsDefaultCellStyle = value;
            }
        }
        [Category("DropDown Appearance"), Description("The template of rows on dropdown.")]
        public DataGridViewRow DropDownRowTemplate
        {
            get { return this.MyRichDropDown.DataGridView.RowTemplate; }
            set
            {
                this.MyRichDropDown.DataGridView.RowTemplate = value;
            }
        }
        [DefaultValue(true), Category("DropDown Appearance"), Description("Indicates whether tooltips should be shown when mouse passes over the cells for the dropdown.")]
        public bool DropDownShowCellToolTips
        {
            get { return this.MyRichDropDown.DataGridView.ShowCellToolTips; }
            set
            {
                this.MyRichDropDown.DataGridView.ShowCellToolTips = value;
            }
        }
        [DefaultValue(false), Category("DropDown Behavior"), Description("Indicates whether manual column repositioning is enabled for the dropdown.")]
        public bool DropDownAllowUserToOrderColumns
        {
            get { return this.MyRichDropDown.DataGridView.AllowUserToOrderColumns; }
            set
            {
                this.MyRichDropDown.DataGridView.AllowUserToOrderColumns = value;
            }
        }
        [Category("DropDown Behavior"), Description("Indicates whether users can resize columns for the dropdown."), DefaultValue(true)]
        public bool DropDownAllowUserToResizeColumns
        {
            get { return this.MyRichDropDown.DataGridView.AllowUserToResizeColumns; }
            set
            {
                this.MyRichDropDown.DataGridView.AllowUserToResizeColumns = value;
            }
        }
        [Description("Indicates the behavior for adjusting the column headers height for the dropdown."), DefaultValue(DataGridViewColumnHeadersHeightSizeMode.EnableResizing), Category("DropDown Behavior")]
        public DataGridViewColumnHeadersHeightSizeMode DropDownColumnHeadersHeightSizeMode
        {
            get { return this.MyRichDropDown.DataGridView.ColumnHeadersHeightSizeMode; }
            set
            {
                this.MyRichDropDown.DataGridView.ColumnHeadersHeightSizeMode = value;
            }
        }
        [Category("DropDown Layout"), Description("Indicates the autosize mode for visible columns for the dropdown."), DefaultValue(DataGridViewAutoSizeColumnsMode.None)]
        public DataGridViewAutoSizeColumnsMode DropDownAutoSizeColumnsMode
        {
            get { return this.MyRichDropDown.DataGridView.AutoSizeColumnsMode; }
            set
            {
                this.MyRichDropDown.DataGridView.AutoSizeColumnsMode = value;
            }
        }
        [DefaultValue(DataGridViewAutoSizeRowsMode.None), Category("DropDown Layout"), Description("Indicates the autosize mode for visible rows for the dropdown.")]
        public DataGridViewAutoSizeRowsMode DropDownAutoSizeRowsMode
        {
            get { return this.MyRichDropDown.DataGridView.AutoSizeRowsMode; }
            set
            {
                this.MyRichDropDown.DataGridView.AutoSizeRowsMode = value;
            }
        }
        [Category("DropDown Layout"), Description("Indicates the type of scrollbars to be shown for the dropdown."), DefaultValue(ScrollBars.Both)]
        public ScrollBars DropDownScrollBars
        {
            get { return this.MyRichDropDown.DataGridView.ScrollBars; }
            set
            {
                this.MyRichDropDown.DataGridView.ScrollBars = value;
            }
        }
        /// <summary>
        /// Content serialization makes the designer write the columns themselves into generated
        /// code, using the custom collection editor.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Category("Data"), Description("Indicates the columns."), Editor(typeof(RichComboColumnCollectionEditor), typeof(UITypeEditor))]
        public DataGridViewColumnCollection Columns
        {
            get { return this.MyRichDropDown.DataGridView.Columns; }
        }
        /// <summary>
        /// Columns are written out only when the grid holds at least one column.
        /// </summary>
        public bool ShouldSerializeColumns()
        {
            return (this.MyRichDropDown.DataGridView.Columns.Count != 0);
        }
        /// <summary>
        /// Hidden from the property browser. It gives code direct access to the grid's rows, whose
        /// indices are the ones SelectedIndex uses.
        /// </summary>
        [Browsable(false), Category("Data"), Description("Indicates the rows.")]
        public DataGridViewRowCollection Rows
        {
            get { return this.MyRichDropDown.DataGridView.Rows; }
        }
        /// <summary>
        /// Exposes the popup grid itself for code that needs grid features not forwarded here.
        /// </summary>
        [Browsable(false)]
        public LLRichDataGridView DataGridView
        {
            get { return this.MyRichDropDown.DataGridView; }
        }
        [Description("Indicates BackgroundStyle for the Frozen area for the dropdown."), DefaultValue(true), Category("DropDown Style")]
        public PaintStyle DropDownFrozenBackgroundStyle
        {
            get { return this.MyRichDropDown.DataGridView.FrozenBackgroundStyle; }
            set
            {
                this.MyRichDropDown.DataGridView.FrozenBackgroundStyle = value;
            }
        }
        /// <summary>
        /// This and the other ShouldSerialize methods tell the designer to write a style object
        /// only when its IsDefault reports a change from defaults.
        /// </summary>
        public bool ShouldSerializeDropDownFrozenBackgroundStyle()
        {
            return !this.MyRichDropDown.DataGridView.FrozenBackgroundStyle.IsDefault;
        }
        [Category("DropDown Style"), DefaultValue(true), Description("Indicates ColumnHeaderStyle for the dropdown.")]
        public LLRichDataGridViewHeaderStyle DropDownColumnHeaderStyle
        {
            get
            {
                return this.MyRichDropDown.DataGridView.HeaderStyle;
            }
            set { this.MyRichDropDown.DataGridView.HeaderStyle = value; }
        }
        public bool ShouldSerializeDropDownColumnHeaderStyle()
        {
            return !this.MyRichDropDown.DataGridView.HeaderStyle.IsDefault;
        }
        [Category("DropDown Style"), Description("Indicates whether mouse position should be hottracked for the dropdown."), DefaultValue(false)]
        public bool DropDownHotTrack
        {
            get
            {
                return this.MyRichDropDown.DataGridView.HotTrack;
            }
            set { this.MyRichDropDown.DataGridView.HotTrack = value; }
        }
        [DefaultValue(Office2003Schemes.Color4), Description("Indicates the Office2003 Color Scheme to be used by the Items in DropDown portion if ItemVisualStyle is Office2003."), Category("DropDown Style")]
        public Office2003Schemes DropDownOffice2003Scheme
        {
            get { return this.MyRichDropDown.DataGridView.Office2003Scheme; }
            set
            {
                this.MyRichDropDown.DataGridView.Office2003Scheme = value;
            }
        }
        [Description("Indicates the Office2007 Color Scheme to be used by the Items in DropDown portion if ItemVisualStyle is Office2007."), DefaultValue(Office2007Schemes.Generic), Category("DropDown Style")]
        public Office2007Schemes DropDownOffice2007Scheme
        {
            get { return this.MyRichDropDown.DataGridView.Office2007Scheme; }
            set
            {
                this.MyRichDropDown.DataGridView.Office2007Scheme = value;
            }
        }
        [DefaultValue(DataGridViewVisualStyles.Office2007), Category("DropDown Style"), Description("Indicates the VisualStyle of the Items in DropDown portion.")]
        public DataGridViewVisualStyles DropDownVisualStyle
        {
            get
            {
                return this.MyRichDropDown.DataGridView.VisualStyle;
            }
            set
            {
                this.MyRichDropDown.DataGridView.VisualStyle = value;
            }
        }
        /// <summary>
        /// The style object lives on the dropdown, so designer content serialization writes its
        /// members rather than replacing the object.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Description("Indicates the ContainerStyle of the DropDown portion."), Category("DropDown Appearance")]
        public ContainerStyle DropDownContainerStyle
        {
            get { return this.MyRichDropDown.ContainerStyle; }
            set
            {
                this.MyRichDropDown.ContainerStyle = value;
            }
        }
        public bool ShouldSerializeDropDownContainerStyle()
        {
            return !this.MyRichDropDown.ContainerStyle.IsDefault;
        }
        [Category("DropDown Appearance"), Description("Indicates the HeaderStyle of the DropDown portion."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public HeaderStyle DropDownHeaderStyle
        {
            get { return this.MyRichDropDown.HeaderStyle; }
            set
            {
                this.MyRichDropDown.HeaderStyle = value;
            }
        }
        public bool ShouldSerializeDropDownHeaderStyle()
        {
            return !this.MyRichDropDown.HeaderStyle.IsDefault;
        }
        [Category("DropDown Appearance"), Description("Indicates the FooterStyle of the DropDown portion."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public HeaderStyle DropDownFooterStyle
        {
            get { return this.MyRichDropDown.FooterStyle; }
            set
            {
                this.MyRichDropDown.FooterStyle = value;
            }
        }
        public bool ShouldSerializeDropDownFooterStyle()
        {
            return !this.MyRichDropDown.FooterStyle.IsDefault;
        }
        /// <summary>
        /// Example with the value 0 and 5 rows: ShowDropDown uses 0 rows, so the popup height is
        /// only the 2-pixel border plus the visible headers and footer.
        /// </summary>
        [Description("Indicates the maximum count of item which will be shown in dropdown portion."), Category("Behavior"), DefaultValue(8)]
        public int MaxDropDownItems
        {
            get { return PMaxDropDownItems; }
            set { PMaxDropDownItems = value; }
        }
        /// <summary>
        /// ShouldSerializeDropDownSize and ResetDropDownSize pair with this property, so Size.Empty
        /// is treated as the unset value.
        /// </summary>
        [Description("Indicates the dropdown size."), Category("DropDown Appearance")]
        public Size DropDownSize
        {
            get { return PDropDownSize; }
            set { PDropDownSize = value; }
        }
        public bool ShouldSerializeDropDownSize()
        {
            return !PDropDownSize.Equals(Size.Empty);
        }
        public void ResetDropDownSize()
        {
            DropDownSize = Size.Empty;
        }
        /// <summary>
        /// Read by both key-press handlers. In DropDown mode it completes the typed prefix; in
        /// DropDownList mode it jumps to the first row matching a typed character.
        /// </summary>
        [Description("Indicates whether typing into the EditBox should cause an AutoComplete from items."), Category("Behavior"), DefaultValue(true)]
        public bool AutoComplete
        {
            get { return PAutoComplete; }
            set { PAutoComplete = value; }
        }
        /// <summary>
        /// A replacement button object is re-parented to this control and the layout is refreshed,
        /// because OnPositionTextBox writes its rectangles.
        /// </summary>
        [Category("Appearance"), Description("Indicates the ButtonStyle of the ComboBox control."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLComboBoxButton ButtonStyle
        {
            get { return PButtonStyle; }
            set 
            {
                PButtonStyle = value;
                PButtonStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// The button is written out by the designer only when its IsDefault reports changes.
        /// </summary>
        public bool ShouldSerializeButtonStyle()
        {
            return !PButtonStyle.IsDefault;
        }
        [Category("DropDown Appearance"), Description("Indicates the SelectionStyle of the dropdown.")]
        public LLRichDataGridViewSelectionStyles DropDownSelectionStyle
        {
            get { return this.MyRichDropDown.DataGridView.SelectionStyle; }
            set 
            {
                this.MyRichDropDown.DataGridView.SelectionStyle = value;
            }
        }
        public bool ShouldSerializeDropDownSelectionStyle()
        {
            return !this.MyRichDropDown.DataGridView.SelectionStyle.IsDefault;
        }
        /// <summary>
        /// Hides the base DataSource and stores the value on the grid. The grid's DataSourceChanged
        /// then raises this control's DataSourceChanged through the relay handler.
        /// </summary>
        [Description("Indicates the list that this control will get it's items.")]
        [Category("Data")]
        [DefaultValue(null)]
        [RefreshProperties(RefreshProperties.Repaint)]
        [AttributeProvider(typeof(System.ComponentModel.IListSource))]
        public new object DataSource
        {
            get { return this.MyRichDropDown.DataGridView.DataSource; }
            set { this.MyRichDropDown.DataGridView.DataSource = value; }
        }
        /// <summary>
        /// Stored on the grid, with the standard data member list editor offered in the designer.
        /// </summary>
        [Category("Data"), DefaultValue(""), Description("Gets or sets the name of the list or table in the data source."), Editor("System.Windows.Forms.Design.DataMemberListEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", typeof(UITypeEditor))]
        public new string DataMember
        {
            get { return this.MyRichDropDown.DataGridView.DataMember; }
            set { this.MyRichDropDown.DataGridView.DataMember = value; }
        }
        /// <summary>
        /// The membership check is skipped while Initializing is true. Outside initialization, a
        /// column that is not in the grid's Columns throws ArgumentException. Null is accepted, and
        /// DoRefresh relays out the image and text areas.
        /// </summary>
        [Description("Indicates the column which it's value should be displayed on the editbox."), DefaultValue(null), Category("Data")]
        [Editor(typeof(Draterio.Windows.Forms.v1.Common.RichComboColumnUITypeEditor), typeof(UITypeEditor))]
        public DataGridViewColumn DisplayColumn
        {
            get { return PDisplayColumn; }
            set
            {
                if (!this.Initializing && value != null && !this.MyRichDropDown.DataGridView.Columns.Contains(value))
                {
                    throw new ArgumentException("Column not in columns collection.");
                }
                PDisplayColumn = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Validated the same way as DisplayColumn. The column is read by SelectedIndex and
        /// SelectedValue to find or produce the selected value.
        /// </summary>
        [Description("Indicates the column which it's value should be the value of the combobox."), Category("Data"), DefaultValue(null), Editor(typeof(Draterio.Windows.Forms.v1.Common.RichComboColumnUITypeEditor), typeof(UITypeEditor))]
        public DataGridViewColumn ValueColumn
        {
            get { return PValueColumn; }
            set
            {
                if (!this.Initializing && value != null && !this.MyRichDropDown.DataGridView.Columns.Contains(value))
                {
                    throw new ArgumentException("Column not in columns collection.");
                }
                PValueColumn = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Example with 3 rows: setting 1 reads SelectedValue from row 1's value cell and Text from
        /// its formatted display cell. Setting 5 or -1 stores that number, clears SelectedValue and
        /// empties Text. An in-range index needs both ValueColumn and DisplayColumn assigned.
        /// </summary>
        [Browsable(false), Category("Data"), Description("Indicates the Selected item index."), DefaultValue(-1), Bindable(true)]
        public int SelectedIndex
        {
            get { return PSelectedIndex; }
            set
            {
                // The old index is captured first so the change event fires only when the stored
                // index differs, including moving between two out-of-range values.
                int OldIndex = PSelectedIndex;
                if (value > -1 && value < MyRichDropDown.DataGridView.Rows.Count)
                {
                    PSelectedIndex = value;
                    PSelectedValue = MyRichDropDown.DataGridView.Rows[PSelectedIndex].Cells[PValueColumn.Index].Value;
                    // The guard keeps the text box's TextChanged from searching the list again and
                    // reassigning SelectedIndex while it is being set.
                    IgnoreTextChange = true;
                    Text = MyRichDropDown.DataGridView.Rows[PSelectedIndex].Cells[PDisplayColumn.Index].FormattedValue.ToString();
                    IgnoreTextChange = false;
                }
                else
                {
                    PSelectedIndex = value;
                    PSelectedValue = null;
                    IgnoreTextChange = true;
                    Text = string.Empty;
                    IgnoreTextChange = false;
                }
                // OnUpdateSelectedItem runs before the event. It may write Text again unless
                // MyKeyEntry is set, and it refreshes when an image or list-mode text needs
                // repainting.
                OnUpdateSelectedItem();
                if (PSelectedIndex != OldIndex)
                    OnSelectedIndexChanged(new EventArgs());
            }
        }
        /// <summary>
        /// The given value is kept even when no row matches. In that case FindValueIndex's -1
        /// becomes the index and Text is emptied, so SelectedValue and SelectedIndex can disagree.
        /// </summary>
        [Category("Data"), Browsable(false), DefaultValue(null), Bindable(true), Description("Indicates the Selected item value.")]
        public object SelectedValue
        {
            get { return PSelectedValue; }
            set
            {
                int OldIndex = PSelectedIndex;
                PSelectedValue = value;
                // The row index comes from the dropdown's search of the value column. A result
                // above -1 is treated as a valid row.
                PSelectedIndex = this.MyRichDropDown.FindValueIndex(PSelectedValue, PValueColumn);
                IgnoreTextChange = true;
                if (PSelectedIndex > -1)
                {
                    Text = MyRichDropDown.DataGridView.Rows[PSelectedIndex].Cells[PDisplayColumn.Index].FormattedValue.ToString();
                }
                else
                {
                    Text = string.Empty;
                }
                IgnoreTextChange = false;
                OnUpdateSelectedItem();
                if (PSelectedIndex != OldIndex)
                    OnSelectedIndexChanged(new EventArgs());
            }
        }
        /// <summary>
        /// Mapped in ShowDropDown onto the container's own shadow enumeration. No other code reads
        /// it.
        /// </summary>
        [Category("DropDown Appearance"), Description("Indicates the type of shadow effect for DropDown window."), DefaultValue(DropDownShadowTypes.None)]
        public DropDownShadowTypes DropDownShadowType
        {
            get { return PDropDownShadowType; }
            set { PDropDownShadowType = value; }
        }
        /// <summary>
        /// Hides the base Text and reads and writes the inner text box directly, even in
        /// DropDownList mode where that box is hidden and OnPaint draws this text.
        /// </summary>
        [Browsable(false), Description("The Text contained in EditBox."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public new string Text
        {
            get { return MyTextBox.Text; }
            set { MyTextBox.Text = value; }
        }
        [Description("Indicates the Text of the DropDown Header part."), Category("DropDown Appearance"), Localizable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string DropDownHeaderText
        {
            get { return this.MyRichDropDown.HeaderStyle.TextStyle.Text; }
            set { this.MyRichDropDown.HeaderStyle.TextStyle.Text = value; }
        }
        [Category("DropDown Appearance"), Description("Indicates the Text of the DropDown Footer part."), Localizable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string DropDownFooterText
        {
            get { return this.MyRichDropDown.FooterStyle.TextStyle.Text; }
            set { this.MyRichDropDown.FooterStyle.TextStyle.Text = value; }
        }
        /// <summary>
        /// Protected and virtual so derived controls can react to or suppress the event. Handlers
        /// receive this control as sender.
        /// </summary>
        protected virtual void OnSelectedIndexChanged(EventArgs e)
        {
            if (this.SelectedIndexChanged != null)
            {
                this.SelectedIndexChanged(this, e);
            }
        }
        /// <summary>
        /// In DropDownList mode, focus gained by keyboard, or with the pointer outside the area
        /// CheckPointInPath tests, shows the focus highlight at once. A mouse press inside that
        /// area is left to OnMouseDown.
        /// </summary>
        protected override void OnEnter(EventArgs e)
        {
            base.OnEnter(e);
            if (this.PDropDownStyle == DropDownStyles.DropDownList)
            {
                // MousePosition is in screen coordinates, so it is converted to client coordinates
                // before the hit test.
                Point p = new Point(Control.MousePosition.X, Control.MousePosition.Y);
                Point MyPoint = this.PointToClient(p);
                if (!this.CheckPointInPath(MyPoint.X, MyPoint.Y) || Control.MouseButtons == MouseButtons.None)
                {
                    this.MySelected = true;
                    if (this.MyControlState != ControlStates.Focus)
                        this.MyControlState = ControlStates.Focus;
                    this.DoRefresh();
                }
            }
        }
        /// <summary>
        /// A Hot state is kept so that leaving focus while the pointer hovers does not drop the
        /// hover look. Refresh repaints immediately to remove the highlight fill.
        /// </summary>
        protected override void OnLeave(EventArgs e)
        {
            base.OnLeave(e);
            if (this.PDropDownStyle == DropDownStyles.DropDownList)
            {
                if (this.MyControlState != ControlStates.Hot)
                    this.MyControlState = ControlStates.Normal;
                this.MySelected = false;
                this.Refresh();
            }
        }
        /// <summary>
        /// Updates the button's hover and press states from the pointer. Office2003 tests the plain
        /// rectangles, while the other styles test MyGraphicsPath, so shaped buttons react only
        /// inside their outline. Repainting happens once, and only when some state changed.
        /// </summary>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            bool NeedToRefresh = false;
            Point MyPoint = new Point(e.X, e.Y);
            base.OnMouseMove(e);
            switch (this.PButtonStyle.VisualStyle)
            {
                case EditorButtonVisualStyles.Office2003:
                    switch (this.PButtonStyle.ButtonType)
                    {
                        case LLComboBoxButtonTypes.DropDown:
                            if (this.PButtonStyle.MyButtonRectangle.Contains(MyPoint))
                            {
                                // With no button held, hovering makes the part Hot. With the left
                                // button held, it becomes Pressed, so dragging back onto a part
                                // pressed earlier shows it pressed again.
                                if (this.PButtonStyle.MyControlState != ControlStates.Hot && e.Button == MouseButtons.None)
                                {
                                    this.PButtonStyle.MyControlState = ControlStates.Hot;
                                    NeedToRefresh = true;
                                }
                                else if (this.PButtonStyle.MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left)
                                {
                                    this.PButtonStyle.MyControlState = ControlStates.Pressed;
                                    NeedToRefresh = true;
                                }
                            }
                            else if (this.PButtonStyle.MyControlState != ControlStates.Normal)
                            {
                                this.PButtonStyle.MyControlState = ControlStates.Normal;
                                NeedToRefresh = true;
                            }
                            break;
                        // A spin button has two halves. MyControlState tracks the upper rectangle
                        // and MyControlState2 the lower one, and each half is tested on its own
                        // here.
                        case LLComboBoxButtonTypes.Spin:
                            if (this.PButtonStyle.MyButtonRectangle.Contains(MyPoint))
                            {
                                if (this.PButtonStyle.MyControlState != ControlStates.Hot && e.Button == MouseButtons.None)
                                {
                                    this.PButtonStyle.MyControlState = ControlStates.Hot;
                                    NeedToRefresh = true;
                                }
                                else if (this.PButtonStyle.MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left)
                                {
                                    this.PButtonStyle.MyControlState = ControlStates.Pressed;
                                    NeedToRefresh = true;
                                }
                            }
                            else if (this.PButtonStyle.MyControlState != ControlStates.Normal)
                            {
                                this.PButtonStyle.MyControlState = ControlStates.Normal;
                                NeedToRefresh = true;
                            }
                            if (this.PButtonStyle.MyButtonRectangle2.Contains(MyPoint))
                            {
                                if (this.PButtonStyle.MyControlState2 != ControlStates.Hot && e.Button == MouseButtons.None)
                                {
                                    this.PButtonStyle.MyControlState2 = ControlStates.Hot;
                                    NeedToRefresh = true;
                                }
                                else if (this.PButtonStyle.MyControlState2 != ControlStates.Pressed && e.Button == MouseButtons.Left)
                                {
                                    this.PButtonStyle.MyControlState2 = ControlStates.Pressed;
                                    NeedToRefresh = true;
                                }
                            }
                            else if (this.PButtonStyle.MyControlState2 != ControlStates.Normal)
                            {
                                this.PButtonStyle.MyControlState2 = ControlStates.Normal;
                                NeedToRefresh = true;
                            }
                            break;
                    }
                    break;
                case EditorButtonVisualStyles.Office2007:
                case EditorButtonVisualStyles.Windows:
                case EditorButtonVisualStyles.News:
                    switch (this.PButtonStyle.ButtonType)
                    {
                        case LLComboBoxButtonTypes.DropDown:
                            if (this.PButtonStyle.MyGraphicsPath.IsVisible(MyPoint))
                            {
                                if (this.PButtonStyle.MyControlState != ControlStates.Hot && e.Button == MouseButtons.None)
                                {
                                    this.PButtonStyle.MyControlState = ControlStates.Hot;
                                    NeedToRefresh = true;
                                }
                                else if (this.PButtonStyle.MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left)
                                {
                                    this.PButtonStyle.MyControlState = ControlStates.Pressed;
                                    NeedToRefresh = true;
                                }
                            }
                            else if (this.PButtonStyle.MyControlState != ControlStates.Normal)
                            {
                                this.PButtonStyle.MyControlState = ControlStates.Normal;
                                NeedToRefresh = true;
                            }
                            break;
                        case LLComboBoxButtonTypes.Spin:
                            // The path covers both halves, so the upper rectangle decides which
                            // half the pointer is over. The other half is forced to Normal so that
                            // only one half is ever highlighted.
                            if (this.PButtonStyle.MyGraphicsPath.IsVisible(MyPoint))
                            {
                                if (this.PButtonStyle.MyButtonRectangle.Contains(MyPoint))
                                {
                                    if (this.PButtonStyle.MyControlState != ControlStates.Hot && e.Button == MouseButtons.None)
                                    {
                                        this.PButtonStyle.MyControlState = ControlStates.Hot;
                                        NeedToRefresh = true;
                                    }
                                    else if (this.PButtonStyle.MyControlState != ControlStates.Pressed && e.Button == MouseButtons.Left)
                                    {
                                        this.PButtonStyle.MyControlState = ControlStates.Pressed;
                                        NeedToRefresh = true;
                                    }
                                    if (this.PButtonStyle.MyControlState2 != ControlStates.Normal)
                                    {
                                        this.PButtonStyle.MyControlState2 = ControlStates.Normal;
                                        NeedToRefresh = true;
                                    }
                                }
                                else
                                {
                                    if (this.PButtonStyle.MyControlState2 != ControlStates.Hot && e.Button == MouseButtons.None)
                                    {
                                        this.PButtonStyle.MyControlState2 = ControlStates.Hot;
                                        NeedToRefresh = true;
                                    }
                                    else if (this.PButtonStyle.MyControlState2 != ControlStates.Pressed && e.Button == MouseButtons.Left)
                                    {
                                        this.PButtonStyle.MyControlState2 = ControlStates.Pressed;
                                        NeedToRefresh = true;
                                    }
                                    if (this.PButtonStyle.MyControlState != ControlStates.Normal)
                                    {
                                        this.PButtonStyle.MyControlState = ControlStates.Normal;
                                        NeedToRefresh = true;
                                    }
                                }
                            }
                            else
                            {
                                if (this.PButtonStyle.MyControlState != ControlStates.Normal)
                                {
                                    this.PButtonStyle.MyControlState = ControlStates.Normal;
                                    NeedToRefresh = true;
                                }
                                if (this.PButtonStyle.MyControlState2 != ControlStates.Normal)
                                {
                                    this.PButtonStyle.MyControlState2 = ControlStates.Normal;
                                    NeedToRefresh = true;
                                }
                            }
                            break;
                    }
                    break;
            }
            // DoRefresh runs only on a real change, so ordinary pointer movement does not repaint
            // on every move.
            if (NeedToRefresh)
                this.DoRefresh();
        }
        /// <summary>
        /// While the popup is open, the pointer leaving this control is ignored, base handling
        /// included, so the pressed button look stays until the popup closes.
        /// </summary>
        protected override void OnMouseLeave(EventArgs e)
        {
            if (this.MyDropDownActive)
                return;
            base.OnMouseLeave(e);
            // The lower spin half is reset only when the upper state was neither Hot nor Pressed,
            // so one leave event clears at most one half.
            if (this.PButtonStyle.MyControlState == ControlStates.Hot || this.PButtonStyle.MyControlState == ControlStates.Pressed)
            {
                this.PButtonStyle.MyControlState = ControlStates.Normal;
                this.Invalidate(this.PButtonStyle.MyButtonRectangle, true);
            }
            else if (this.PButtonStyle.ButtonType == LLComboBoxButtonTypes.Spin)
            {
                if (this.PButtonStyle.MyControlState2 == ControlStates.Hot || this.PButtonStyle.MyControlState2 == ControlStates.Pressed)
                {
                    this.PButtonStyle.MyControlState2 = ControlStates.Normal;
                    this.Invalidate(this.PButtonStyle.MyButtonRectangle2, true);
                }
            }
        }
        /// <summary>
        /// Handles left presses. Inside the button, or inside the edit area in DropDownList mode,
        /// the press marks the button Pressed. A dropdown button then opens the popup, and a spin
        /// button steps the selection.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Point MyPoint = new Point(e.X, e.Y);
            if (e.Button == MouseButtons.Left)
            {
                bool NeedToRefresh = false;
                switch (this.PButtonStyle.VisualStyle)
                {
                    case EditorButtonVisualStyles.Office2003:
                        switch (this.PButtonStyle.ButtonType)
                        {
                            case LLComboBoxButtonTypes.DropDown:
                                if (this.PButtonStyle.MyButtonRectangle.Contains(MyPoint))
                                {
                                    // The control is selected before pressing, so focus is in
                                    // place when the popup closes and the close handler reselects.
                                    if (!MySelected)
                                        this.Select();
                                    if (this.PButtonStyle.MyControlState != ControlStates.Pressed)
                                    {
                                        this.PButtonStyle.MyControlState = ControlStates.Pressed;
                                        NeedToRefresh = true;
                                    }
                                }
                                break;
                            case LLComboBoxButtonTypes.Spin:
                                if (this.PButtonStyle.MyButtonRectangle.Contains(MyPoint))
                                {
                                    if (this.PButtonStyle.MyControlState != ControlStates.Pressed)
                                    {
                                        this.PButtonStyle.MyControlState = ControlStates.Pressed;
                                        NeedToRefresh = true;
                                    }
                                }
                                if (this.PButtonStyle.MyButtonRectangle2.Contains(MyPoint))
                                {
                                    if (this.PButtonStyle.MyControlState2 != ControlStates.Pressed)
                                    {
                                        this.PButtonStyle.MyControlState2 = ControlStates.Pressed;
                                        NeedToRefresh = true;
                                    }
                                }
                                break;
                        }
                        break;
                    case EditorButtonVisualStyles.Office2007:
                    case EditorButtonVisualStyles.Windows:
                    case EditorButtonVisualStyles.News:
                        switch (this.PButtonStyle.ButtonType)
                        {
                            case LLComboBoxButtonTypes.DropDown:
                                if (this.PButtonStyle.MyGraphicsPath.IsVisible(MyPoint))
                                {
                                    if (!MySelected)
                                        this.Select();
                                    if (this.PButtonStyle.MyControlState != ControlStates.Pressed)
                                    {
                                        this.PButtonStyle.MyControlState = ControlStates.Pressed;
                                        NeedToRefresh = true;
                                    }
                                }
                                break;
                            case LLComboBoxButtonTypes.Spin:
                                if (this.PButtonStyle.MyGraphicsPath.IsVisible(MyPoint))
                                {
                                    if (this.PButtonStyle.MyButtonRectangle.Contains(MyPoint))
                                    {
                                        if (this.PButtonStyle.MyControlState != ControlStates.Pressed)
                                        {
                                            this.PButtonStyle.MyControlState = ControlStates.Pressed;
                                            NeedToRefresh = true;
                                        }
                                    }
                                    if (this.PButtonStyle.MyButtonRectangle2.Contains(MyPoint))
                                    {
                                        if (this.PButtonStyle.MyControlState2 != ControlStates.Pressed)
                                        {
                                            this.PButtonStyle.MyControlState2 = ControlStates.Pressed;
                                            NeedToRefresh = true;
                                        }
                                    }
                                }
                                break;
                        }
                        break;
                }
                // In DropDownList mode a press on the text area acts like a press on the dropdown
                // button. For a spin button it only takes focus.
                if (this.PDropDownStyle == DropDownStyles.DropDownList && this.MyEditBoxInnerRectangle.Contains(MyPoint))
                {
                    switch (this.PButtonStyle.ButtonType)
                    {
                        case LLComboBoxButtonTypes.DropDown:
                            if (!MySelected)
                                this.Select();
                            if (this.PButtonStyle.MyControlState != ControlStates.Pressed)
                            {
                                this.PButtonStyle.MyControlState = ControlStates.Pressed;
                                NeedToRefresh = true;
                            }
                            break;
                        case LLComboBoxButtonTypes.Spin:
                            if (!MySelected)
                            {
                                this.Select();
                                this.MySelected = true;
                                this.MyControlState = ControlStates.Focus;
                                this.DoRefresh();
                            }
                            break;
                    }
                }
                if (NeedToRefresh)
                {
                    if (this.PButtonStyle.ButtonType == LLComboBoxButtonTypes.DropDown)
                    {
                        this.Invalidate(this.PButtonStyle.MyButtonRectangle);
                        if (this.PDropDownStyle == DropDownStyles.DropDownList)
                            this.Invalidate();
                        // A press while MyDropDownActive is already true does not reopen the
                        // popup. It only clears the flag, so the next press opens it again.
                        if (this.PButtonStyle.MyControlState == ControlStates.Pressed && !this.MyDropDownActive)
                        {
                            this.ShowDropDown();
                        }
                        else
                        {
                            this.MyDropDownActive = false;
                        }
                    }
                    else
                    {
                        // The invalidated area starts at the upper half and spans both heights,
                        // which covers the whole spin button.
                        this.Invalidate(new Rectangle(this.PButtonStyle.MyButtonRectangle.Left, this.PButtonStyle.MyButtonRectangle.Top, this.PButtonStyle.MyButtonRectangle.Width, this.PButtonStyle.MyButtonRectangle.Height + this.PButtonStyle.MyButtonRectangle2.Height));
                        if (!MySelected)
                        {
                            this.Select();
                            this.MySelected = true;
                            this.MyControlState = ControlStates.Focus;
                            this.DoRefresh();
                        }
                        // The upper half being Pressed moves to the next row through
                        // IncrementSelectedItem. Otherwise the lower half was pressed and the
                        // selection moves back.
                        if (this.PButtonStyle.MyControlState == ControlStates.Pressed)
                            IncrementSelectedItem();
                        else
                            DecrementSelectedItem();
                    }
                }
            }
            // Any press that leaves neither half Pressed clears MyDropDownActive, for example a
            // right click or a press away from the button.
            if (this.PButtonStyle.MyControlState != ControlStates.Pressed && this.PButtonStyle.MyControlState2 != ControlStates.Pressed)
            {
                this.MyDropDownActive = false;
            }
        }
        /// <summary>
        /// Entering the control clears the open flag, so a later button press is treated as an
        /// opening press.
        /// </summary>
        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            this.MyDropDownActive = false;
        }
        /// <summary>
        /// Relays the grid's event with this control as sender and new arguments.
        /// </summary>
        private void DataGridView_DataMemberChanged(object sender, EventArgs e)
        {
            if (this.DataMemberChanged != null)
                this.DataMemberChanged(this, new EventArgs());
        }
        private void DataGridView_DataSourceChanged(object sender, EventArgs e)
        {
            if (this.DataSourceChanged != null)
                this.DataSourceChanged(this, new EventArgs());
        }
        /// <summary>
        /// Up, Down and F4 are claimed as input keys so that they reach OnKeyDown in DropDownList
        /// mode. Every other key returns false without consulting the base class.
        /// </summary>
        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData)
            {
                case Keys.Up:
                case Keys.Down:
                case Keys.F4:
                    return true;
            }
            return false;
        }
        /// <summary>
        /// Reuses the text box key handler, so that list mode, where this control has focus, gets
        /// the same arrow and F4 behaviour.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            MyTextBox_KeyDown(this, e);
            base.OnKeyDown(e);
        }
        /// <summary>
        /// In DropDownList mode with AutoComplete and a display column, the typed character alone
        /// is searched in the display column. A match selects that row and marks the key handled.
        /// No match leaves the selection as it was.
        /// </summary>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            if (this.PDisplayColumn != null && this.PAutoComplete && PDropDownStyle == DropDownStyles.DropDownList)
            {
                int SelectIndex = this.MyRichDropDown.FindStringPosition(e.KeyChar.ToString(), PDisplayColumn, false);
                if (SelectIndex > -1)
                {
                    this.SelectedIndex = SelectIndex;
                    e.Handled = true;
                }
            }
            base.OnKeyPress(e);
        }

        /// <summary>
        /// Down calls IncrementSelectedItem, Up calls DecrementSelectedItem, and F4 opens the
        /// popup. Each of these marks the key handled, and any other key passes through untouched.
        /// </summary>
        private void MyTextBox_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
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
        /// <summary>
        /// Ignored while a programmatic write holds IgnoreTextChange. Otherwise the whole edited
        /// text is searched. A new match becomes the selection, and text that matches nothing
        /// clears an existing selection. Any other outcome, such as the same row again, only resets
        /// MyKeyEntry.
        /// </summary>
        private void MyTextBox_TextChanged(object sender, EventArgs e)
        {
            if (IgnoreTextChange)
                return;
            int SelectIndex = this.MyRichDropDown.FindStringPosition(MyTextBox.Text, PDisplayColumn, true);
            if (SelectIndex > -1 && SelectIndex != this.SelectedIndex)
            {
                SelectedIndex = SelectIndex;
                MyLastSelectedIndex = SelectIndex;
            }
            else if (SelectIndex == -1 && SelectedIndex != -1)
            {
                SelectedIndex = -1;
                MyLastSelectedIndex = -1;
            }
            else
                MyKeyEntry = false;
        }
        /// <summary>
        /// MyKeyEntry is raised first, so that selection updates caused by this keystroke keep the
        /// typed text. Backspace (character 8) returns before any completion, so the deletion
        /// happens normally.
        /// </summary>
        private void MyTextBox_KeyPress(object sender, KeyPressEventArgs e)
        {
            int SelectIndex;
            MyKeyEntry = true;
            if (e.KeyChar == 8)
                return;
         
            // The search prefix is the text before the caret plus the typed character. For
            // example, "Ap" with the caret at 2 and 'p' typed gives "App", which matching "Apple"
            // completes.
            string MyStr = MyTextBox.Text.Substring(0, MyTextBox.SelectionStart);
            MyStr += e.KeyChar.ToString();
            if (PAutoComplete)
            {
                SelectIndex = this.MyRichDropDown.FindStringPosition(MyStr, PDisplayColumn, false);
                if (SelectIndex > -1)
                {
                    // The completion uses the cell's raw Value, not its formatted value. Selection
                    // is set after the assignment, whose TextChanged handling can write Text
                    // again. For "App" to "Apple", selection starts at 3 with length 2, so the
                    // next keystroke replaces the suggested tail. Handled stops the character from
                    // being inserted a second time.
                    MyTextBox.Text = MyRichDropDown.DataGridView.Rows[SelectIndex].Cells[PDisplayColumn.Index].Value.ToString();
                    MyTextBox.SelectionStart = MyStr.Length;
                    MyTextBox.SelectionLength = MyTextBox.Text.Length - MyStr.Length;
                    e.Handled = true;
                }
            }
        }
        /// <summary>
        /// Caps the height of the distance rectangle at the button's shorter side. With no
        /// ButtonSize, a height of 20 becomes 16. With 18x30 or 30x18 the cap is 18. A square size,
        /// or one with a zero side, leaves the height unchanged.
        /// </summary>
        protected override Rectangle OnUpdateDistanceRectangle(Rectangle MyDistanceRectangle)
        {
            if (PButtonStyle.ButtonSize == Size.Empty)
            {
                if (MyDistanceRectangle.Height > LLRichComboBox.ButtonWidth)
                    MyDistanceRectangle.Height = LLRichComboBox.ButtonWidth;
            }
            else
            {
                if (this.PButtonStyle.ButtonSize.Height > this.PButtonStyle.ButtonSize.Width && this.PButtonStyle.ButtonSize.Width > 0)
                {
                    if (MyDistanceRectangle.Height > this.PButtonStyle.ButtonSize.Width)
                        MyDistanceRectangle.Height = this.PButtonStyle.ButtonSize.Width;
                }
                else if (this.PButtonStyle.ButtonSize.Width > this.PButtonStyle.ButtonSize.Height && this.PButtonStyle.ButtonSize.Height > 0)
                {
                    if (MyDistanceRectangle.Height > this.PButtonStyle.ButtonSize.Height)
                        MyDistanceRectangle.Height = this.PButtonStyle.ButtonSize.Height;
                }
            }
            return MyDistanceRectangle;
        }
        /// <summary>
        /// Splits the edit area into the button, the image and the text box. The base rectangle
        /// grows by 1 pixel on each side horizontally, and by 1 more all round for a single-line
        /// border, before the button is carved off the near or far end.
        /// </summary>
        protected override void OnPositionTextBox(PositionTextBoxEventArgs e)
        {
            Rectangle MyBaseRectangle = new Rectangle(e.TextBoxRectangle.Location, e.TextBoxRectangle.Size);
            MyBaseRectangle.Inflate(1, 0);
            if (this.PEditBoxStyle.BorderStyle.BorderType == BorderTypes.SingleLine)
            {
                MyBaseRectangle.Inflate(1, 1);
            }
            else
                MyBaseRectangle.Inflate(0, 0);
            // The button height is ButtonSize.Height capped at the base height, or the full base
            // height when unset. The width is ButtonSize.Width, or 16 when unset, capped at the
            // base height, not the base width. A 100x20 base with no ButtonSize gives a 16x20
            // button.
            Size MyButtonSize = Size.Empty;
            if (this.PButtonStyle.ButtonSize.Height > 0)
            {
                if (MyBaseRectangle.Height > this.PButtonStyle.ButtonSize.Height)
                    MyButtonSize.Height = this.PButtonStyle.ButtonSize.Height;
                else
                    MyButtonSize.Height = MyBaseRectangle.Height;
            }
            else
            {
                MyButtonSize.Height = MyBaseRectangle.Height;
            }
            if (this.PButtonStyle.ButtonSize.Width > 0)
            {
                if (MyBaseRectangle.Height > this.PButtonStyle.ButtonSize.Width)
                    MyButtonSize.Width = this.PButtonStyle.ButtonSize.Width;
                else
                    MyButtonSize.Width = MyBaseRectangle.Height;
            }
            else
            {
                if (MyBaseRectangle.Height > LLRichComboBox.ButtonWidth)
                    MyButtonSize.Width = LLRichComboBox.ButtonWidth;
                else
                    MyButtonSize.Width = MyBaseRectangle.Height;
            }
            // RtlTranslateLeftRight swaps Left and Right when RightToLeft is Yes, so a
            // right-placed button moves to the left edge in a right-to-left layout.
            if (this.RtlTranslateLeftRight(this.PButtonStyle.ButtonPosition) == LeftRightAlignment.Left)
            {
                if (PButtonStyle.ButtonType == LLComboBoxButtonTypes.Spin)
                {
                    // The upper half gets the floor of half the height and the lower half the
                    // rest. A 21-pixel button splits into 10 and 11, and both halves are centred
                    // vertically as one block.
                    this.PButtonStyle.MyButtonRectangle = new Rectangle(new Point(MyBaseRectangle.Location.X, (MyBaseRectangle.Size.Height - MyButtonSize.Height) / 2 + MyBaseRectangle.Location.Y), new Size(MyButtonSize.Width, MyButtonSize.Height / 2));
                    this.PButtonStyle.MyButtonRectangle2 = new Rectangle(new Point(MyBaseRectangle.Location.X, (MyBaseRectangle.Size.Height - MyButtonSize.Height) / 2 + MyBaseRectangle.Location.Y + (MyButtonSize.Height / 2)), new Size(MyButtonSize.Width, MyButtonSize.Height - MyButtonSize.Height / 2));
                }
                else
                    this.PButtonStyle.MyButtonRectangle = new Rectangle(new Point(MyBaseRectangle.Location.X, (MyBaseRectangle.Size.Height - MyButtonSize.Height) / 2 + MyBaseRectangle.Location.Y), MyButtonSize);
                MyBaseRectangle.Size = new Size(MyBaseRectangle.Size.Width - MyButtonSize.Width, MyBaseRectangle.Size.Height);
                MyBaseRectangle.Location = new Point(MyBaseRectangle.Location.X + MyButtonSize.Width, MyBaseRectangle.Location.Y);
                e.Size = new Size(MyBaseRectangle.Width, e.Size.Height);
                e.Location = new Point(MyBaseRectangle.Location.X, e.Location.Y);
                // The corners facing the text become square lines, and the outer corners and
                // radius copy the edit box border, so button and box look like one rounded shape.
                PButtonStyle.MyBorderStyle.BorderShape.BottomRight = BorderShapes.Lined;
                PButtonStyle.MyBorderStyle.BorderShape.BottomLeft = this.PEditBoxStyle.BorderStyle.BorderShape.BottomLeft;
                PButtonStyle.MyBorderStyle.BorderShape.TopLeft = this.PEditBoxStyle.BorderStyle.BorderShape.TopLeft;
                PButtonStyle.MyBorderStyle.BorderShape.TopRight = BorderShapes.Lined;
                PButtonStyle.MyBorderStyle.EdgeRadius = this.PEditBoxStyle.BorderStyle.EdgeRadius;
                // The inner edit rectangle skips the button width plus a 1-pixel gap on the
                // button's side. It is used for hit tests and the list-mode highlight.
                MyEditBoxInnerRectangle = PEditBoxStyle.BorderStyle.GetInnerRectangle(this.MyEditBoxRectangle, this.MyDistanceRectangle);
                MyEditBoxInnerRectangle.X += MyButtonSize.Width + 1;
                MyEditBoxInnerRectangle.Width -= (MyButtonSize.Width + 1);
            }
            else
            {
                if (PButtonStyle.ButtonType == LLComboBoxButtonTypes.Spin)
                {
                    this.PButtonStyle.MyButtonRectangle = new Rectangle(new Point(MyBaseRectangle.Location.X + MyBaseRectangle.Size.Width - MyButtonSize.Width, (MyBaseRectangle.Size.Height - MyButtonSize.Height) / 2 + MyBaseRectangle.Location.Y), new Size(MyButtonSize.Width, MyButtonSize.Height / 2));
                    this.PButtonStyle.MyButtonRectangle2 = new Rectangle(new Point(MyBaseRectangle.Location.X + MyBaseRectangle.Size.Width - MyButtonSize.Width, (MyBaseRectangle.Size.Height - MyButtonSize.Height) / 2 + MyBaseRectangle.Location.Y + (MyButtonSize.Height / 2)), new Size(MyButtonSize.Width, MyButtonSize.Height - MyButtonSize.Height / 2));
                }
                else
                    this.PButtonStyle.MyButtonRectangle = new Rectangle(new Point(MyBaseRectangle.Location.X + MyBaseRectangle.Size.Width - MyButtonSize.Width, (MyBaseRectangle.Size.Height - MyButtonSize.Height) / 2 + MyBaseRectangle.Location.Y), MyButtonSize);
                // With the button on the right, only the width shrinks. The text box keeps its
                // location.
                MyBaseRectangle.Size = new Size(MyBaseRectangle.Size.Width - MyButtonSize.Width, MyBaseRectangle.Size.Height);
                e.Size = new Size(MyBaseRectangle.Width, e.Size.Height);
                PButtonStyle.MyBorderStyle.BorderShape.BottomRight = this.PEditBoxStyle.BorderStyle.BorderShape.BottomRight;
                PButtonStyle.MyBorderStyle.BorderShape.BottomLeft = BorderShapes.Lined;
                PButtonStyle.MyBorderStyle.BorderShape.TopLeft = BorderShapes.Lined;
                PButtonStyle.MyBorderStyle.BorderShape.TopRight = this.PEditBoxStyle.BorderStyle.BorderShape.TopRight;
                PButtonStyle.MyBorderStyle.EdgeRadius = this.PEditBoxStyle.BorderStyle.EdgeRadius;
                MyEditBoxInnerRectangle = PEditBoxStyle.BorderStyle.GetInnerRectangle(this.MyEditBoxRectangle, this.MyDistanceRectangle);
                MyEditBoxInnerRectangle.Width -= (MyButtonSize.Width + 1);
            }
            // The button's inner rectangle is the distance rectangle computed by the base, which
            // OnUpdateDistanceRectangle may have capped.
            PButtonStyle.MyInnerRectangle = this.MyDistanceRectangle;
            Rectangle MyRect = this.MyEditBoxRectangle;
            // The image area is reserved from the size the dropdown reports for the display
            // column's image.
            Size MyDisplaySize = this.MyRichDropDown.GetDisplayImageSize(this.PDisplayColumn);
            if (PComboDisplayType == DisplayTypes.TextAndImage)
            {
                if (this.RightToLeft == RightToLeft.Yes)
                {
                    // The image sits at the far end of the text area in right-to-left layouts, and
                    // only the text width shrinks.
                    if (MyRect.Height >= MyDisplaySize.Height + 2)
                    {
                        this.MyImageRectangle = new Rectangle(e.Location.X + e.Size.Width - MyDisplaySize.Width - 2, (MyRect.Height - MyDisplaySize.Height) / 2 + MyRect.Location.Y, MyDisplaySize.Width, MyDisplaySize.Height);
                        e.Size = new Size(e.Size.Width - MyDisplaySize.Width - 2, e.Size.Height);
                        e.Location = new Point(e.Location.X, e.Location.Y);
                    }
                    else
                    {
                        this.MyImageRectangle = new Rectangle(e.Location.X + e.Size.Width - MyDisplaySize.Width - 2, MyRect.Y, MyRect.Height, MyRect.Height);
                        e.Size = new Size(e.Size.Width - MyBaseRectangle.Height - 2, e.Size.Height);
                        e.Location = new Point(e.Location.X, e.Location.Y);
                    }

                }
                else
                {
                    // Left-to-right example: text at x 20 and width 60, a 16x16 image, and an edit
                    // height of 20. That gives the image x 21, centred at y offset 2, and moves
                    // the text to x 38 with width 42.
                    if (MyRect.Height >= MyDisplaySize.Height + 2)
                    {
                        this.MyImageRectangle = new Rectangle(e.Location.X + 1, (MyRect.Height - MyDisplaySize.Height) / 2 + MyRect.Location.Y, MyDisplaySize.Width, MyDisplaySize.Height);
                        e.Size = new Size(e.Size.Width - MyDisplaySize.Width - 2, e.Size.Height);
                        e.Location = new Point(e.Location.X + MyDisplaySize.Width + 2, e.Location.Y);
                    }
                    else
                    {
                        this.MyImageRectangle = new Rectangle(e.Location.X + 1, MyRect.Y, MyRect.Height, MyRect.Height);
                        e.Size = new Size(e.Size.Width - MyBaseRectangle.Height - 2, e.Size.Height);
                        e.Location = new Point(e.Location.X + MyBaseRectangle.Height + 2, e.Location.Y);
                    }
                }
            }
            else
            {
                this.MyImageRectangle = Rectangle.Empty;
            }
            // A final margin: the text box narrows by 4 and moves 1 pixel inward. The earlier
            // example ends at x 39 with width 38.
            e.Size = new Size(e.Size.Width - 4, e.Size.Height);
            e.Location = new Point(e.Location.X + 1, e.Location.Y);
        }

        /// <summary>
        /// The base paints the frame first. List mode then paints its text over the hidden text
        /// box's bounds, the selected row's image follows, and the button is drawn last so it stays
        /// on top.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);

            if (this.PDropDownStyle == DropDownStyles.DropDownList)
            {
                // The focus highlight is drawn only while no popup is open. While the grid is
                // showing, the edit text is painted in the normal colour.
                if (this.MyControlState == ControlStates.Focus && this.MyDropDownContainer == null)
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, this.MyEditBoxInnerRectangle);
                // StringFormat mirrors the edit box alignment, centres the text vertically,
                // forbids wrapping and follows RightToLeft. The brush is disposed right after
                // drawing.
                StringFormat format = new StringFormat();
                format.FormatFlags |= StringFormatFlags.NoWrap;
                switch (this.PEditBoxStyle.TextAlign)
                {
                    case HorizontalAlignment.Center:
                        format.Alignment = StringAlignment.Center;
                        break;
                    case HorizontalAlignment.Left:
                        format.Alignment = StringAlignment.Near;
                        break;
                    case HorizontalAlignment.Right:
                        format.Alignment = StringAlignment.Far;
                        break;
                }
                format.LineAlignment = StringAlignment.Center;
                if (RightToLeft == RightToLeft.Yes)
                {
                    format.FormatFlags |= StringFormatFlags.DirectionRightToLeft;
                }
                format.Trimming = StringTrimming.None;
                SolidBrush MyBrush = new SolidBrush(this.PEditBoxStyle.ForeColor);
                if (this.MyControlState == ControlStates.Focus && this.MyDropDownContainer == null)
                    MyBrush.Color = SystemColors.HighlightText;
                e.Graphics.DrawString(this.Text, this.PEditBoxStyle.Font, MyBrush, new RectangleF(this.MyTextBox.Bounds.Left, this.MyTextBox.Bounds.Top, this.MyTextBox.Bounds.Width, this.MyTextBox.Bounds.Height), format);
                MyBrush.Dispose();
            }
            if (MyImageRectangle != Rectangle.Empty && MyImageRectangle != Rectangle.Empty)
            {
                // The range check matters because SelectedIndex stores out-of-range values as
                // given.
                if (this.PSelectedIndex > -1 && this.PSelectedIndex < this.Rows.Count)
                {
                    this.MyRichDropDown.DrawImage(e.Graphics, this.Rows[this.PSelectedIndex].Cells[this.PDisplayColumn.Index], this.MyImageRectangle);
                }
            }
            this.PButtonStyle.DrawButton(e.Graphics);
        }

        /// <summary>
        /// The text box is as tall as its font, or as the display image when one exists and
        /// text-only mode is off. A 15-pixel font with a 20-pixel image gives 20.
        /// </summary>
        protected override int OnCalculateTextBoxHeight()
        {
            Size MyImageSize = this.MyRichDropDown.GetDisplayImageSize(this.PDisplayColumn);
            if (MyImageSize == Size.Empty || PComboDisplayType == DisplayTypes.Text)
                return MyTextBox.Font.Height;
            if (MyImageSize.Height < MyTextBox.Font.Height)
                return MyTextBox.Font.Height;
            else
                return MyImageSize.Height;
        }

        /// <summary>
        /// Opens the popup after DropDownOpening allows it. It sizes the grid, places it on screen
        /// next to the edit box, shows it in a new container, restores the row selection, moves
        /// focus into the grid and marks the dropdown active.
        /// </summary>
        public void ShowDropDown()
        {
            CancelEventArgs e = new CancelEventArgs();
            e.Cancel = false;
            if (this.DropDownOpening != null)
                this.DropDownOpening(this, e);
            if (!e.Cancel)
            {
                Rectangle MyRectangle = this.MyEditBoxRectangle;
                int MaxDropDownItemsCount;
                // The visible row count is the smaller of MaxDropDownItems and the row count. For
                // example, 8 with 3 rows gives 3.
                if (this.PMaxDropDownItems > this.MyRichDropDown.DataGridView.Rows.Count)
                    MaxDropDownItemsCount = this.MyRichDropDown.DataGridView.Rows.Count;
                else
                    MaxDropDownItemsCount = this.PMaxDropDownItems;
                // An empty list shows a popup as tall as the edit box plus any visible header and
                // footer, so the popup still has a usable size.
                if (this.MyRichDropDown.DataGridView.Rows.Count == 0)
                {
                    this.MyRichDropDown.Height = MyRectangle.Height + (this.MyRichDropDown.HeaderStyle.Visible ? this.MyRichDropDown.HeaderStyle.Height : 0) + (this.MyRichDropDown.FooterStyle.Visible ? this.MyRichDropDown.FooterStyle.Height : 0);
                }
                else if (this.PDropDownSize.Height == 0)
                {
                    int dropDownHeight = this.MyRichDropDown.DataGridView.RowTemplate.Height;
                    // For example, 8 of 20 rows at a template height of 22, with a visible
                    // 20-pixel header, no footer and the grid's 23-pixel column headers, gives
                    // 8*22+2+20+23 = 221. The 2 pixels allow for the border.
                    this.MyRichDropDown.Height = MaxDropDownItemsCount * dropDownHeight + 2 + (this.MyRichDropDown.DataGridView.ColumnHeadersVisible ? this.MyRichDropDown.DataGridView.ColumnHeadersHeight : 0) + (this.MyRichDropDown.HeaderStyle.Visible ? this.MyRichDropDown.HeaderStyle.Height : 0) + (this.MyRichDropDown.FooterStyle.Visible ? this.MyRichDropDown.FooterStyle.Height : 0);
                }
                else
                {
                    // An explicit height replaces the computed one completely, whatever the row
                    // count.
                    this.MyRichDropDown.Height = PDropDownSize.Height;
                }
                // The width starts at the edit box width. Visible columns then replace it with
                // their sum, plus the scroll bar width and 3 pixels when rows exceed the visible
                // count. Columns of 80 and 100 with 20 rows and 8 visible give 183 plus the scroll
                // bar width. A narrower column total can make the popup narrower than the edit
                // box.
                if (this.PDropDownSize.Width == 0)
                {
                    this.MyRichDropDown.Width = MyRectangle.Width;
                    int MyDropDownWidth = 0;
                    foreach (DataGridViewColumn MyColumn in this.MyRichDropDown.DataGridView.Columns)
                    {
                        if (MyColumn.Visible)
                            MyDropDownWidth += MyColumn.Width;
                    }
                    if (MyDropDownWidth > 0)
                        this.MyRichDropDown.Width += MyDropDownWidth + (MyRichDropDown.DataGridView.Rows.Count > MaxDropDownItemsCount ? SystemInformation.VerticalScrollBarWidth + 3 : 0) - MyRectangle.Width;
                }
                else
                    this.MyRichDropDown.Width = this.PDropDownSize.Width;
                Point MyDropDownPoint;
                // A right-side button aligns the popup's left edge with the edit box. A left-side
                // button aligns its right edge, by subtracting the popup width from the screen
                // point.
                if (this.RtlTranslateLeftRight(this.PButtonStyle.ButtonPosition) == LeftRightAlignment.Right)
                {
                    MyDropDownPoint = this.PointToScreen(new Point(MyRectangle.Left, MyRectangle.Bottom));
                    MyDropDownPoint = UpdateScreenLocation(MyDropDownPoint, this.MyRichDropDown.Size);
                    this.MyRichDropDown.Location = MyDropDownPoint;
                }
                else
                {
                    MyDropDownPoint = this.PointToScreen(new Point(MyRectangle.Right, MyRectangle.Bottom));
                    MyDropDownPoint = UpdateScreenLocation(new Point(MyDropDownPoint.X - this.MyRichDropDown.Width, MyDropDownPoint.Y), this.MyRichDropDown.Size);
                    this.MyRichDropDown.Location = MyDropDownPoint;
                }
                // Recorded so that Enter can tell whether the user moved to a different row before
                // committing.
                MyLastSelectedIndex = this.PSelectedIndex;
                // A new container is created on each opening. The close handler disposes it and
                // clears the field.
                this.MyDropDownContainer = new KDropDownContainer();
                switch (this.PDropDownShadowType)
                {
                    case DropDownShadowTypes.None:
                        this.MyDropDownContainer.ShadowType = Common.DropDownShadowType.None;
                        break;
                    case DropDownShadowTypes.Dropped:
                        this.MyDropDownContainer.ShadowType = Common.DropDownShadowType.Dropped;
                        break;
                    case DropDownShadowTypes.System:
                        this.MyDropDownContainer.ShadowType = Common.DropDownShadowType.System;
                        break;
                }
                this.MyDropDownContainer.RegionPath = this.MyRichDropDown.RegionPath;
                // The closed handler is what returns the grid to this control and restores focus.
                this.MyDropDownContainer.DropDownClosed += new EventHandler(MyDropDownContainer_DropDownClosed);
                this.MyDropDownContainer.ShowDropDown(this.MyRichDropDown, this.MyRichDropDown.Location, 255);
                // A remembered row is reselected and scrolled to the top. A stale index beyond the
                // rows clears selection and scrolls to the first row.
                if (MyLastSelectedIndex > -1)
                {
                    if (MyLastSelectedIndex < this.MyRichDropDown.DataGridView.Rows.Count)
                    {
                        this.MyRichDropDown.DataGridView.Rows[MyLastSelectedIndex].Selected = true;
                        this.MyRichDropDown.DataGridView.FirstDisplayedScrollingRowIndex = MyLastSelectedIndex;
                    }
                    else
                    {
                        this.MyRichDropDown.DataGridView.ClearSelection();
                        if (this.MyRichDropDown.DataGridView.Rows.Count > 0)
                            this.MyRichDropDown.DataGridView.FirstDisplayedScrollingRowIndex = 0;
                    }
                }
                else if (this.MyRichDropDown.DataGridView.Rows.Count > 0)
                {
                    // Row 0 is selected and then deselected around the scroll, leaving the grid at
                    // the top with no row selected.
                    this.MyRichDropDown.DataGridView.Rows[0].Selected = true;
                    this.MyRichDropDown.DataGridView.FirstDisplayedScrollingRowIndex = 0;
                    this.MyRichDropDown.DataGridView.Rows[0].Selected = false;
                }
                // Focus moves into the grid so that Enter reaches DataGridView_KeyDown while the
                // popup is open.
                this.MyRichDropDown.DataGridView.Focus();
                this.MyDropDownActive = true;
            }
        }
        /// <summary>
        /// Clamps the popup to the bounds of the screen holding this control, one axis at a time.
        /// On a screen spanning x 0 to 1920, x 1800 with width 300 moves to 1620. A point above or
        /// left of the screen moves to the screen's top or left edge.
        /// </summary>
        private Point UpdateScreenLocation(Point MyPoint, Size MySize)
        {
            Point MyNewPoint = new Point(MyPoint.X, MyPoint.Y);
            Screen MyScreen = Screen.FromControl(this);
            if (MyPoint.X + MySize.Width > MyScreen.Bounds.Right)
            {
                MyNewPoint.X = MyScreen.Bounds.Right - MySize.Width;
            }
            if (MyScreen.Bounds.Left > MyPoint.X)
            {
                MyNewPoint.X = MyScreen.Bounds.Left;
            }
            if (MyPoint.Y + MySize.Height > MyScreen.Bounds.Bottom)
            {
                MyNewPoint.Y = MyScreen.Bounds.Bottom - MySize.Height;
            }
            if (MyScreen.Bounds.Top > MyPoint.Y)
            {
                MyNewPoint.Y = MyScreen.Bounds.Top;
            }
            return MyNewPoint;
        }
        /// <summary>
        /// Runs when the container closes, however the close began. It disposes the container and
        /// refocuses this control. The grid is put back hidden among this control's children, ready
        /// for the next ShowDropDown.
        /// </summary>
        private void MyDropDownContainer_DropDownClosed(object sender, EventArgs e)
        {
            this.SelectionChangedByClick = false;
            this.MyDropDownContainer.Dispose();
            this.MyDropDownContainer = null;
            this.Select();
            this.MySelected = true;
            this.MyControlState = ControlStates.Focus;
            if (this.PButtonStyle.MyControlState == ControlStates.Pressed)
                this.PButtonStyle.MyControlState = ControlStates.Normal;
            this.MyRichDropDown.Visible = false;
            this.Controls.Add(this.MyRichDropDown);
            this.DoRefresh();
        }
        /// <summary>
        /// Enter in the visible grid commits the current row, or the row remembered at opening when
        /// there is none. It then closes the popup and returns focus to the editing surface.
        /// </summary>
        private void DataGridView_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.Enter:
                    if (this.MyRichDropDown.Visible)
                    {
                        int SelectedIndex;
                        SelectionChangedByClick = true;
                        SelectedIndex = this.MyRichDropDown.DataGridView.CurrentRow == null ? MyLastSelectedIndex : this.MyRichDropDown.DataGridView.CurrentRow.Index;
                        // SelectedIndex is assigned only when the row differs from the one at
                        // opening, which avoids raising a selection update for an unchanged
                        // choice. With no current row (no rows) the choice is left unchanged.
                        if (SelectedIndex != MyLastSelectedIndex)
                            this.SelectedIndex = SelectedIndex;
                        this.MyDropDownContainer.CloseDropDown();
                        // List mode focuses this control. DropDown mode focuses the text box and
                        // selects all of its text, so the next typing replaces the committed
                        // value.
                        if (this.PDropDownStyle == DropDownStyles.DropDownList)
                        {
                            this.Select();
                        }
                        else
                        {
                            this.MyTextBox.Select();
                            this.MyTextBox.SelectAll();
                        }
                        // The focus look follows whether focus actually landed, not the mode
                        // alone.
                        if (this.PDropDownStyle == DropDownStyles.DropDownList && this.Focused || this.PDropDownStyle == DropDownStyles.DropDown && this.MyTextBox.Focused)
                        {
                            this.MySelected = true;
                            this.MyControlState = ControlStates.Focus;
                        }
                        else
                        {
                            this.MySelected = false;
                            this.MyControlState = ControlStates.Normal;
                        }
                        this.PButtonStyle.MyControlState = ControlStates.Normal;
                        this.DoRefresh();
                        e.Handled = true;
                    }
                    break;
            }
        }
        /// <summary>
        /// Row indices above -1 exclude column header clicks. The committed row is the grid's
        /// CurrentRow, followed by the same close and refocus steps as Enter. MyDropDownActive is
        /// cleared here as well.
        /// </summary>
        private void DataGridView_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (this.MyRichDropDown.Visible && e.RowIndex > -1)
            {
                this.SelectionChangedByClick = true;
                this.SelectedIndex = this.MyRichDropDown.DataGridView.CurrentRow.Index;
                OnUpdateSelectedItem();
                this.MyDropDownContainer.CloseDropDown();
                this.MyDropDownActive = false;
                if (this.PDropDownStyle == DropDownStyles.DropDownList)
                {
                    this.Select();
                }
                else
                {
                    this.MyTextBox.Select();
                    this.MyTextBox.SelectAll();
                }
                if (this.PDropDownStyle == DropDownStyles.DropDownList && this.Focused || this.PDropDownStyle == DropDownStyles.DropDown && this.MyTextBox.Focused)
                {
                    this.MySelected = true;
                    this.MyControlState = ControlStates.Focus;
                }
                else
                {
                    this.MySelected = false;
                    this.MyControlState = ControlStates.Normal;
                }
                this.PButtonStyle.MyControlState = ControlStates.Normal;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Syncs the edit text and image with PSelectedIndex. The display cell's formatted text is
        /// written unless a keystroke is in progress, with IgnoreTextChange raised. DropDown mode
        /// with an open popup also selects all of the text. With no selection, list mode empties
        /// the text. MyKeyEntry is always cleared at the end.
        /// </summary>
        private void OnUpdateSelectedItem()
        {
            if (this.PSelectedIndex > -1)
            {
                if (!MyKeyEntry)
                {
                    this.IgnoreTextChange = true;
                    this.Text = this.MyRichDropDown.DataGridView.Rows[this.PSelectedIndex].Cells[this.PDisplayColumn.Index].FormattedValue.ToString();
                    this.IgnoreTextChange = false;
                    if (this.DropDownStyle == DropDownStyles.DropDown && this.MyDropDownActive)
                    {
                        this.MyTextBox.SelectAll();
                    }
                }
            }
            else if (this.PDropDownStyle == DropDownStyles.DropDownList)
                this.Text = "";
            MyKeyEntry = false;
            // A repaint is needed only when an image is shown or list mode paints the text itself.
            // Otherwise the text box shows its own text.
            if (this.MyImageRectangle != Rectangle.Empty || this.PDropDownStyle == DropDownStyles.DropDownList)
                this.DoRefresh();
        }
        /// <summary>
        /// Moves the selection down one row. With no selection and rows present it goes to row 0,
        /// and at the last row it stays put. For example, with 3 rows an index of 2 stays 2.
        /// OnUpdateSelectedItem runs even when nothing moved, so text and image are synced again.
        /// </summary>
        private void IncrementSelectedItem()
        {
            if (PSelectedIndex == -1 && this.MyRichDropDown.DataGridView.Rows.Count > 0)
            {
                this.SelectedIndex = 0;
            }
            else if (PSelectedIndex > -1 && this.MyRichDropDown.DataGridView.Rows.Count > 0 && PSelectedIndex < this.MyRichDropDown.DataGridView.Rows.Count - 1)
            {
                this.SelectedIndex = this.PSelectedIndex + 1;
            }
            OnUpdateSelectedItem();
        }
        /// <summary>
        /// Moves the selection up one row. With no selection it also jumps to row 0 when rows
        /// exist, and row 0 stays at 0. OnUpdateSelectedItem runs afterwards in every case.
        /// </summary>
        private void DecrementSelectedItem()
        {
            if (PSelectedIndex == -1 && this.MyRichDropDown.DataGridView.Rows.Count > 0)
            {
                this.SelectedIndex = 0;
            }
            else if (PSelectedIndex > -1 && this.MyRichDropDown.DataGridView.Rows.Count > 0 && PSelectedIndex > 0)
            {
                this.SelectedIndex = this.PSelectedIndex - 1;
            }
            OnUpdateSelectedItem();
        }
    }
}
