/*
 * Defines a DataGridView column whose cells are RichDataGridViewRichComboCell and which owns one
 * LLRichComboBoxDropDown popup with its own grid. Most properties keep no state here but read and
 * write that inner grid or the popup's header, footer and container styles. Combo settings such as
 * display type, button style, size, and the display and value columns live in fields. Setters that
 * affect painting call DoRefresh. When the column joins a grid, the popup is added to that grid's
 * Controls. Clone copies the settings onto a new column, cloning style objects and the inner
 * columns.
 */
using System;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.ListLib.Design;
using Draterio.Windows.Forms.v1.Common;
using System.ComponentModel.Design;
namespace Draterio.Windows.Forms.v1.ListLib
{
    [Designer(typeof(RichDataGridViewRichComboColumnDesigner))]
    [ToolboxBitmap(typeof(RichDataGridViewRichComboColumn), "RichDataGridViewRichComboColumn.ico")]
    public class RichDataGridViewRichComboColumn : DataGridViewColumn, IRefreshable, ISupportInitialize, IStyleManager
    {
        /// <summary>
        /// Stored only and read back by DropDownShadowType; no repaint follows a change.
        /// </summary>
        protected DropDownShadowTypes PDropDownShadowType = DropDownShadowTypes.None;
        /// <summary>
        /// Inner-grid column whose value is shown in the edit box; null means none. The
        /// DisplayColumn setter checks membership in Columns unless Initializing is true.
        /// </summary>
        protected DataGridViewColumn PDisplayColumn = null;
        /// <summary>
        /// Inner-grid column that supplies the combo's value; the same rules as PDisplayColumn,
        /// enforced by the ValueColumn setter.
        /// </summary>
        protected DataGridViewColumn PValueColumn = null;
        /// <summary>
        /// True between BeginInit and EndInit. While it is set, DisplayColumn and ValueColumn
        /// accept a column that is not yet in Columns, so initialization code may assign them
        /// before adding the inner columns.
        /// </summary>
        protected bool Initializing = false;
        /// <summary>
        /// Manager this column is registered with; the StyleManager setter keeps this field and the
        /// manager's registration in step.
        /// </summary>
        private KStyleManager PStyleManager = null;
        /// <summary>
        /// Button settings; its Parent is set to this column in the constructor and again whenever
        /// ButtonStyle is replaced.
        /// </summary>
        protected LLRichDataGridViewComboButton PButtonStyle = new LLRichDataGridViewComboButton();
        protected int PMaxDropDownItems = 8;
        /// <summary>
        /// Size.Empty stands for no explicit size; ShouldSerializeDropDownSize and
        /// ResetDropDownSize treat that value as the unset state.
        /// </summary>
        protected Size PDropDownSize = Size.Empty;
        protected bool PAutoComplete = true;
        protected DisplayTypes PComboDisplayType = DisplayTypes.TextAndImage;
        protected DropDownStyles PDropDownStyle = DropDownStyles.DropDownList;
        protected TextStyle PTextStyle = new TextStyle();
        protected bool PControlFirstCreation = true;
        /// <summary>
        /// The one popup per column. Its inner grid backs Columns, Rows, DataSource and most
        /// DropDown* settings; the popup is added to the host grid in OnDataGridViewChanged and
        /// disposed with the column.
        /// </summary>
        internal LLRichComboBoxDropDown MyRichDropDown = new LLRichComboBoxDropDown();

        /// <summary>
        /// Passes a fresh RichDataGridViewRichComboCell to the base as the cell template, so rows
        /// added to this column use that cell type.
        /// </summary>
        public RichDataGridViewRichComboColumn()
            : base(new RichDataGridViewRichComboCell())
        {
            PButtonStyle.Parent = this;
            this.MyRichDropDown.Visible = false;
            // Gives the inner grid this column's Site only if it has none, so an existing site on
            // the inner grid is not overwritten.
            if (this.MyRichDropDown.DataGridView.Site == null)
            {
                this.MyRichDropDown.DataGridView.Site = this.Site;
            }
        }

        #region IRefreshable Members

        /// <summary>
        /// Invalidates the whole column so its cells repaint. It does nothing while the column is
        /// not in a grid, which lets setters call it before the column is attached.
        /// </summary>
        public void DoRefresh()
        {
            if (this.DataGridView != null)
            {
                this.DataGridView.InvalidateColumn(this.Index);
            }
        }
        /// <summary>
        /// Invalidates the whole column, as DoRefresh() does.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (this.DataGridView != null)
            {
                this.DataGridView.InvalidateColumn(this.Index);
            }
        }

        #endregion

        #region ISupportInitialize Members

        /// <summary>
        /// Starts the initialization phase; see Initializing.
        /// </summary>
        public void BeginInit()
        {
            this.Initializing = true;
        }

        /// <summary>
        /// Calls the finishing hook before clearing Initializing, so the hook still runs inside the
        /// initialization phase.
        /// </summary>
        public void EndInit()
        {
            this.OnFinishingInitialization();
            this.Initializing = false;
        }
        protected void OnFinishingInitialization()
        {
        }

        #endregion

        #region Properties

        /// <summary>
        /// Assigning a manager unregisters the column from the previous one before registering it
        /// with the new one. Assigning null only unregisters, and assigning the same manager again
        /// excludes and then includes it.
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
                if (this.PStyleManager != null)
                {
                    // The old manager is told first so the column is not registered with two
                    // managers at once.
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
        /// Text settings owned by this column; they are disposed in Dispose.
        /// </summary>
        internal TextStyle TextStyle
        {
            get
            {
                return this.PTextStyle;
            }
        }

        /// <summary>
        /// Kept out of the property grid; Clone copies it to the new column.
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
        /// Changing the display type, like the drop-down style below, repaints the column through
        /// DoRefresh.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates whether Image will be displayed in EditBox portion if an ImageList is associated with the control.")]
        [System.ComponentModel.DefaultValue(DisplayTypes.TextAndImage)]
        public DisplayTypes ComboDisplayType
        {
            get
            {
                return this.PComboDisplayType;
            }
            set
            {
                this.PComboDisplayType = value;
                this.DoRefresh();
            }
        }

        [Category("Appearance")]
        [Description("Controls the appearance and functionality of the ComboBox.")]
        [System.ComponentModel.DefaultValue(DropDownStyles.DropDownList)]
        public DropDownStyles DropDownStyle
        {
            get
            {
                return this.PDropDownStyle;
            }
            set
            {
                this.PDropDownStyle = value;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// This and the following DropDown* properties through DropDownScrollBars store nothing on
        /// the column. They forward to the inner grid of MyRichDropDown, so the object a setter
        /// receives is handed straight to that grid. Clone passes cloned style objects here so the
        /// two columns do not share them.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("The default cell style applied to all odd-numbered rows.")]
        public DataGridViewCellStyle DropDownAlternatingRowsDefaultCellStyle
        {
            get
            {
                return this.MyRichDropDown.DataGridView.AlternatingRowsDefaultCellStyle;
            }
            set
            {
                MyRichDropDown.DataGridView.AlternatingRowsDefaultCellStyle = value;
            }
        }
        [Category("DropDown Appearance")]
        [Description("The cell border style for the dropdown.")]
        [DefaultValue(DataGridViewCellBorderStyle.Single)]
        public DataGridViewCellBorderStyle DropDownCellBorderStyle
        {
            get
            {
                return this.MyRichDropDown.DataGridView.CellBorderStyle;
            }
            set
            {
                this.MyRichDropDown.DataGridView.CellBorderStyle = value;
            }
        }
        [Category("DropDown Appearance")]
        [Description("The cell style applied to column headers for the dropdown.")]
        [DefaultValue(DataGridViewHeaderBorderStyle.Raised)]
        public DataGridViewHeaderBorderStyle DropDownColumnHeadersBorderStyle
        {
            get
            {
                return this.MyRichDropDown.DataGridView.ColumnHeadersBorderStyle;
            }
            set
            {
                this.MyRichDropDown.DataGridView.ColumnHeadersBorderStyle = value;
            }
        }
        [Category("DropDown Appearance")]
        [Description("The default column header style on dropdown.")]
        public DataGridViewCellStyle DropDownColumnHeadersDefaultCellStyle
        {
            get
            {
                return this.MyRichDropDown.DataGridView.ColumnHeadersDefaultCellStyle;
            }
            set
            {
                this.MyRichDropDown.DataGridView.ColumnHeadersDefaultCellStyle = value;
            }
        }
        /// <summary>
        /// Forwards to the inner grid; by the DefaultValue convention, the designer omits it from
        /// code while it equals 21.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("The height, in pixels, of the column headers row for the dropdown.")]
        [DefaultValue(21)]
        public int DropDownColumnHeadersHeight
        {
            get
            {
                return MyRichDropDown.DataGridView.ColumnHeadersHeight;
            }
            set
            {
                MyRichDropDown.DataGridView.ColumnHeadersHeight = value;
            }
        }
        [Category("DropDown Appearance")]
        [Description("Indicates the visibility of column headers for the dropdown.")]
        [DefaultValue(true)]
        public bool DropDownColumnHeadersVisible
        {
            get
            {
                return MyRichDropDown.DataGridView.ColumnHeadersVisible;
            }
            set
            {
                MyRichDropDown.DataGridView.ColumnHeadersVisible = value;
            }
        }
        [Category("DropDown Appearance")]
        [Description("The default cell style applied to the row cells on dropdown.")]
        public DataGridViewCellStyle DropDownRowsDefaultCellStyle
        {
            get
            {
                return MyRichDropDown.DataGridView.RowsDefaultCellStyle;
            }
            set
            {
                MyRichDropDown.DataGridView.RowsDefaultCellStyle = value;
            }
        }

        [Category("DropDown Appearance")]
        [Description("The template of rows on dropdown.")]
        public DataGridViewRow DropDownRowTemplate
        {
            get
            {
                return MyRichDropDown.DataGridView.RowTemplate;
            }
            set
            {
                MyRichDropDown.DataGridView.RowTemplate = value;
            }
        }
        [Category("DropDown Appearance")]
        [Description("Indicates whether tooltips should be shown when mouse passes over the cells for the dropdown.")]
        [DefaultValue(true)]
        public bool DropDownShowCellToolTips
        {
            get
            {
                return MyRichDropDown.DataGridView.ShowCellToolTips;
            }
            set
            {
                MyRichDropDown.DataGridView.ShowCellToolTips = value;
            }
        }
        [Category("DropDown Behavior")]
        [Description("Indicates whether manual column repositioning is enabled for the dropdown.")]
        [DefaultValue(false)]
        public bool DropDownAllowUserToOrderColumns
        {
            get
            {
                return MyRichDropDown.DataGridView.AllowUserToOrderColumns;
            }
            set
            {
                MyRichDropDown.DataGridView.AllowUserToOrderColumns = value;
            }
        }
        [Category("DropDown Behavior")]
        [Description("Indicates whether users can resize columns for the dropdown.")]
        [DefaultValue(true)]
        public bool DropDownAllowUserToResizeColumns
        {
            get
            {
                return MyRichDropDown.DataGridView.AllowUserToResizeColumns;
            }
            set
            {
                MyRichDropDown.DataGridView.AllowUserToResizeColumns = value;
            }
        }
        [Category("DropDown Behavior")]
        [Description("Indicates the behavior for adjusting the column headers height for the dropdown.")]
        [DefaultValue(DataGridViewColumnHeadersHeightSizeMode.EnableResizing)]
        public DataGridViewColumnHeadersHeightSizeMode DropDownColumnHeadersHeightSizeMode
        {
            get
            {
                return MyRichDropDown.DataGridView.ColumnHeadersHeightSizeMode;
            }
            set
            {
                MyRichDropDown.DataGridView.ColumnHeadersHeightSizeMode = value;
            }
        }
        [Category("DropDown Layout")]
        [Description("Indicates the autosize mode for visible columns for the dropdown.")]
        [DefaultValue(DataGridViewAutoSizeColumnsMode.None)]
        public DataGridViewAutoSizeColumnsMode DropDownAutoSizeColumnsMode
        {
            get
            {
                return MyRichDropDown.DataGridView.AutoSizeColumnsMode;
            }
            set
            {
                MyRichDropDown.DataGridView.AutoSizeColumnsMode = value;
            }
        }
        [Category("DropDown Layout")]
        [Description("Indicates the autosize mode for visible rows for the dropdown.")]
        [DefaultValue(DataGridViewAutoSizeRowsMode.None)]
        public DataGridViewAutoSizeRowsMode DropDownAutoSizeRowsMode
        {
            get
            {
                return MyRichDropDown.DataGridView.AutoSizeRowsMode;
            }
            set
            {
                MyRichDropDown.DataGridView.AutoSizeRowsMode = value;
            }
        }
        [Category("DropDown Layout")]
        [Description("Indicates the type of scrollbars to be shown for the dropdown.")]
        [DefaultValue(ScrollBars.Both)]
        public ScrollBars DropDownScrollBars
        {
            get
            {
                return this.MyRichDropDown.DataGridView.ScrollBars;
            }
            set
            {
                this.MyRichDropDown.DataGridView.ScrollBars = value;
            }
        }
        /// <summary>
        /// Getter only. Content visibility makes the designer write code that adds each inner
        /// column to this collection rather than assign a new collection. The custom editor works
        /// on the inner grid's columns.
        /// </summary>
        [Category("Data")]
        [Description("Indicates the columns.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Editor(typeof(RichComboColumnCollectionEditor), typeof(UITypeEditor))]
        public DataGridViewColumnCollection Columns
        {
            get
            {
                return MyRichDropDown.DataGridView.Columns;
            }
        }
        /// <summary>
        /// Found by the designer through its name; an empty collection produces no serialized code.
        /// </summary>
        public bool ShouldSerializeColumns()
        {
            return this.MyRichDropDown.DataGridView.Columns.Count != 0;
        }
        /// <summary>
        /// Rows of the inner grid; not shown in the property grid.
        /// </summary>
        [Category("Data")]
        [Description("Indicates the rows.")]
        [Browsable(false)]
        public DataGridViewRowCollection Rows
        {
            get
            {
                return MyRichDropDown.DataGridView.Rows;
            }
        }
        /// <summary>
        /// Direct access to the inner grid; changes made through it do not call DoRefresh on this
        /// column.
        /// </summary>
        [Browsable(false)]
        public LLRichDataGridView DropDownDataGridView
        {
            get
            {
                return this.MyRichDropDown.DataGridView;
            }
        }
        [Category("DropDown Style")]
        [Description("Indicates BackgroundStyle for the Frozen area for the dropdown.")]
        [DefaultValue(true)]
        public PaintStyle DropDownFrozenBackgroundStyle
        {
            get
            {
                return this.MyRichDropDown.DataGridView.FrozenBackgroundStyle;
            }
            set
            {
                this.MyRichDropDown.DataGridView.FrozenBackgroundStyle = value;
            }
        }
        /// <summary>
        /// The style is serialized only when IsDefault is false; the other style properties below
        /// use the same test.
        /// </summary>
        public bool ShouldSerializeDropDownFrozenBackgroundStyle()
        {
            return !this.MyRichDropDown.DataGridView.FrozenBackgroundStyle.IsDefault;
        }
        [Category("DropDown Style")]
        [Description("Indicates ColumnHeaderStyle for the dropdown.")]
        [DefaultValue(true)]
        public LLRichDataGridViewHeaderStyle DropDownColumnHeaderStyle
        {
            get
            {
                return this.MyRichDropDown.DataGridView.HeaderStyle;
            }
            set
            {
                this.MyRichDropDown.DataGridView.HeaderStyle = value;
            }
        }
        public bool ShouldSerializeDropDownColumnHeaderStyle()
        {
            return !this.MyRichDropDown.DataGridView.HeaderStyle.IsDefault;
        }
        [Category("DropDown Style")]
        [Description("Indicates whether mouse position should be hottracked for the dropdown.")]
        [DefaultValue(false)]
        public bool DropDownHotTrack
        {
            get
            {
                return MyRichDropDown.DataGridView.HotTrack;
            }
            set
            {
                MyRichDropDown.DataGridView.HotTrack = value;
            }
        }
        [Category("DropDown Style")]
        [Description("Indicates the Office2003 Color Scheme to be used by the Items in DropDown portion if ItemVisualStyle is Office2003.")]
        [DefaultValue(Office2003Schemes.Blue)]
        public Office2003Schemes DropDownOffice2003Scheme
        {
            get
            {
                return this.MyRichDropDown.DataGridView.Office2003Scheme;
            }
            set
            {
                this.MyRichDropDown.DataGridView.Office2003Scheme = value;
            }
        }
        [Category("DropDown Style")]
        [Description("Indicates the Office2007 Color Scheme to be used by the Items in DropDown portion if ItemVisualStyle is Office2007.")]
        [DefaultValue(Office2007Schemes.Blue)]
        public Office2007Schemes DropDownOffice2007Scheme
        {
            get
            {
                return this.MyRichDropDown.DataGridView.Office2007Scheme;
            }
            set
            {
                this.MyRichDropDown.DataGridView.Office2007Scheme = value;
            }
        }
        [Category("DropDown Style")]
        [Description("Indicates the VisualStyle of the Items in DropDown portion.")]
        [DefaultValue(DataGridViewVisualStyles.Office2007)]
        public DataGridViewVisualStyles DropDownVisualStyle
        {
            get
            {
                return MyRichDropDown.DataGridView.VisualStyle;
            }
            set
            {
                MyRichDropDown.DataGridView.VisualStyle = value;
            }
        }
        /// <summary>
        /// Content visibility: the designer writes the style's own properties instead of a new
        /// object, and ShouldSerializeDropDownContainerStyle limits that to non-default styles.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the ContainerStyle of the DropDown portion.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ContainerStyle DropDownContainerStyle
        {
            get
            {
                return this.MyRichDropDown.ContainerStyle;
            }
            set
            {
                this.MyRichDropDown.ContainerStyle = value;
            }
        }
        public bool ShouldSerializeDropDownContainerStyle()
        {
            return !this.MyRichDropDown.ContainerStyle.IsDefault;
        }
        [Category("DropDown Appearance")]
        [Description("Indicates the HeaderStyle of the DropDown portion.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public HeaderStyle DropDownHeaderStyle
        {
            get
            {
                return this.MyRichDropDown.HeaderStyle;
            }
            set
            {
                this.MyRichDropDown.HeaderStyle = value;
            }
        }
        public bool ShouldSerializeDropDownHeaderStyle()
        {
            return !this.MyRichDropDown.HeaderStyle.IsDefault;
        }
        [Category("DropDown Appearance")]
        [Description("Indicates the FooterStyle of the DropDown portion.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public HeaderStyle DropDownFooterStyle
        {
            get
            {
                return this.MyRichDropDown.FooterStyle;
            }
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
        /// Stored only; setting it triggers no repaint.
        /// </summary>
        [Category("Behavior")]
        [Description("Indicates the maximum count of item which will be shown in dropdown portion.")]
        [DefaultValue(8)]
        public int MaxDropDownItems
        {
            get
            {
                return this.PMaxDropDownItems;
            }
            set
            {
                this.PMaxDropDownItems = value;
            }
        }
        /// <summary>
        /// Has no DefaultValue; Size.Empty acts as the unset value through the ShouldSerialize and
        /// Reset methods below.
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
        /// Leaves Size.Empty out of designer code.
        /// </summary>
        public bool ShouldSerializeDropDownSize()
        {
            return !this.PDropDownSize.Equals(Size.Empty);
        }
        /// <summary>
        /// Lets the property grid's Reset command restore the unset state.
        /// </summary>
        public void ResetDropDownSize()
        {
            this.DropDownSize = Size.Empty;
        }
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
                // Parent is set on the incoming object so it refers to this column, and the column
                // then repaints with the new button.
                this.PButtonStyle = value;
                this.PButtonStyle.Parent = this;

                this.DoRefresh();

            }
        }
        public bool ShouldSerializeButtonStyle()
        {
            return !this.PButtonStyle.IsDefault;
        }
        [Category("DropDown Appearance")]
        [Description("Indicates the SelectionStyle of the dropdown.")]
        public LLRichDataGridViewSelectionStyles DropDownSelectionStyle
        {
            get
            {
                return MyRichDropDown.DataGridView.SelectionStyle;
            }
            set
            {
                MyRichDropDown.DataGridView.SelectionStyle = value;
            }
        }
        /// <summary>
        /// With no DefaultValue, IsDefault alone decides whether the designer writes the selection
        /// style.
        /// </summary>
        public bool ShouldSerializeDropDownSelectionStyle()
        {
            return !MyRichDropDown.DataGridView.SelectionStyle.IsDefault;
        }
        /// <summary>
        /// Forwards to the inner grid; RefreshProperties.Repaint makes the property grid redraw
        /// after a change.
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
                return MyRichDropDown.DataGridView.DataSource;
            }
            set
            {
                MyRichDropDown.DataGridView.DataSource = value;
            }
        }
        /// <summary>
        /// Forwards to the inner grid; it names the list within DataSource that the inner grid
        /// binds to.
        /// </summary>
        [Category("Data")]
        [DefaultValue("")]
        [Editor("System.Windows.Forms.Design.DataMemberListEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", typeof(UITypeEditor))]
        [Description("Gets or sets the name of the list or table in the data source.")]
        public string DataMember
        {
            get
            {
                return MyRichDropDown.DataGridView.DataMember;
            }
            set
            {
                MyRichDropDown.DataGridView.DataMember = value;
            }
        }
        [Category("Data")]
        [DefaultValue(null)]
        [Editor(typeof(RichComboColumnUITypeEditor), typeof(UITypeEditor))]
        [Description("Indicates the column which it's value should be displayed on the editbox.")]
        public DataGridViewColumn DisplayColumn
        {
            get
            {
                return PDisplayColumn;
            }
            set
            {
                // Outside initialization, a non-null column that is not in the inner grid's
                // Columns throws ArgumentException before the field changes. Null is accepted and
                // clears the display column. For example, passing a column taken from the host
                // grid fails the Contains test.
                if (!this.Initializing)
                {
                    if (value != null)
                    {
                        if (!MyRichDropDown.DataGridView.Columns.Contains(value))
                        {
                            throw new ArgumentException("Column not in columns collection.");
                        }
                    }
                }
                PDisplayColumn = value;
                this.DoRefresh();
            }
        }
        [Category("Data")]
        [DefaultValue(null)]
        [Editor(typeof(RichComboColumnUITypeEditor), typeof(UITypeEditor))]
        [Description("Indicates the column which it's value should be the value of the combobox.")]
        public DataGridViewColumn ValueColumn
        {
            get
            {
                return PValueColumn;
            }
            set
            {
                // Same validation as DisplayColumn: outside initialization, a column from another
                // grid throws before PValueColumn changes.
                if (!this.Initializing)
                {
                    if (value != null)
                    {
                        if (!MyRichDropDown.DataGridView.Columns.Contains(value))
                        {
                            throw new ArgumentException("Column not in columns collection.");
                        }
                    }
                }
                this.PValueColumn = value;
                this.DoRefresh();
            }
        }
        [Category("DropDown Appearance")]
        [Description("Indicates the type of shadow effect for DropDown window.")]
        [DefaultValue(DropDownShadowTypes.None)]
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
        /// Stored in the popup header style's TextStyle, not on the column; Hidden keeps the
        /// designer from writing it as a separate property.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the Text of the DropDown Header part.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Localizable(true)]
        public string DropDownHeaderText
        {
            get
            {
                return MyRichDropDown.HeaderStyle.TextStyle.Text;
            }
            set
            {
                MyRichDropDown.HeaderStyle.TextStyle.Text = value;
            }
        }
        /// <summary>
        /// Same as DropDownHeaderText, for the footer style.
        /// </summary>
        [Category("DropDown Appearance")]
        [Description("Indicates the Text of the DropDown Footer part.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Localizable(true)]
        public string DropDownFooterText
        {
            get
            {
                return MyRichDropDown.FooterStyle.TextStyle.Text;
            }
            set
            {
                MyRichDropDown.FooterStyle.TextStyle.Text = value;
            }
        }
        #endregion


        /// <summary>
        /// Each time the column is attached to a grid, the popup is added as a child control of
        /// that grid; with a null grid nothing is added. The base handler runs afterwards.
        /// </summary>
        protected override void OnDataGridViewChanged()
        {
            if (this.DataGridView != null)
            {
                this.DataGridView.Controls.Add(this.MyRichDropDown);
            }
            base.OnDataGridViewChanged();
        }
        /// <summary>
        /// The clone is produced by base.Clone and cast to this type. Settings are then copied
        /// through the public setters onto the clone's popup, and most style objects are cloned so
        /// the two columns do not share them. The inner columns are cloned last.
        /// </summary>
        public override object Clone()
        {
            RichDataGridViewRichComboColumn col = base.Clone() as RichDataGridViewRichComboColumn;

            col.ControlFirstCreation = this.PControlFirstCreation;

            col.AutoComplete = this.PAutoComplete;
            col.ButtonStyle = this.PButtonStyle;
            col.ComboDisplayType = this.PComboDisplayType;

            col.DataMember = this.DataMember;
            col.DataSource = this.DataSource;
            // The clone's dropdown has no columns yet at this point, so the field is set directly
            // and the Contains check is not run.
            col.PDisplayColumn = this.PDisplayColumn;
            col.DropDownAllowUserToOrderColumns = this.DropDownAllowUserToOrderColumns;
            col.DropDownAllowUserToResizeColumns = this.DropDownAllowUserToResizeColumns;
            // Cell styles are cloned so that edits to one column's popup style do not reach the
            // other column.
            col.DropDownAlternatingRowsDefaultCellStyle = this.DropDownAlternatingRowsDefaultCellStyle.Clone();
            col.DropDownAutoSizeColumnsMode = this.DropDownAutoSizeColumnsMode;
            col.DropDownAutoSizeRowsMode = this.DropDownAutoSizeRowsMode;
            col.DropDownCellBorderStyle = this.DropDownCellBorderStyle;
            col.DropDownColumnHeadersBorderStyle = this.DropDownColumnHeadersBorderStyle;
            col.DropDownColumnHeadersDefaultCellStyle = this.DropDownColumnHeadersDefaultCellStyle.Clone();
            col.DropDownColumnHeadersHeight = this.DropDownColumnHeadersHeight;
            col.DropDownColumnHeadersHeightSizeMode = this.DropDownColumnHeadersHeightSizeMode;
            col.DropDownColumnHeaderStyle = (LLRichDataGridViewHeaderStyle)this.DropDownColumnHeaderStyle.Clone();
            col.DropDownColumnHeadersVisible = this.DropDownColumnHeadersVisible;

            col.DropDownContainerStyle = (ContainerStyle)this.DropDownContainerStyle.Clone();
            col.DropDownFooterStyle = this.DropDownFooterStyle;
            col.DropDownFooterText = this.DropDownFooterText;
            col.DropDownFrozenBackgroundStyle = (PaintStyle)this.DropDownFrozenBackgroundStyle.Clone();
            col.DropDownHeaderStyle = (HeaderStyle)this.DropDownHeaderStyle.Clone();
            col.DropDownHeaderText = this.DropDownHeaderText;
            col.DropDownHotTrack = this.DropDownHotTrack;

            col.DropDownOffice2003Scheme = this.DropDownOffice2003Scheme;
            col.DropDownOffice2007Scheme = this.DropDownOffice2007Scheme;

            col.DropDownRowsDefaultCellStyle = this.DropDownRowsDefaultCellStyle.Clone();
            // The row template is cloned for the same reason as the styles.
            col.DropDownRowTemplate = (DataGridViewRow)this.DropDownRowTemplate.Clone();
            col.DropDownScrollBars = this.DropDownScrollBars;
            col.DropDownSelectionStyle = (LLRichDataGridViewSelectionStyles)this.DropDownSelectionStyle.Clone();
            col.DropDownShadowType = this.DropDownShadowType;
            col.DropDownShowCellToolTips = this.DropDownShowCellToolTips;
            col.DropDownSize = this.DropDownSize;
            col.DropDownStyle = this.DropDownStyle;
            col.DropDownVisualStyle = this.DropDownVisualStyle;

            // Runs before the columns are copied below, so the field is set directly as for
            // DisplayColumn.
            col.PValueColumn = this.PValueColumn;

            // Each inner column is cloned and added to the clone's inner grid.
            foreach (DataGridViewColumn column in this.Columns)
            {
                col.Columns.Add((DataGridViewColumn)column.Clone());
            }

            return col;

        }
        #region Overriden properties
        /// <summary>
        /// The getter keeps the base behavior; the setter adds a type check before storing the
        /// template.
        /// </summary>
        public override DataGridViewCell CellTemplate
        {
            get
            {
                return base.CellTemplate;
            }
            set
            {
                // Ensure that the cell used for the template is a RichDataGridViewRichComboCell.
                if (value != null &&
                    !value.GetType().IsAssignableFrom(typeof(RichDataGridViewRichComboCell)))
                {
                    throw new InvalidCastException("Must be a RichDataGridViewRichComboCell.");
                }
                base.CellTemplate = value;
            }
        }
        #endregion
        #region IDisposable Members

        /// <summary>
        /// When disposing is true, releases the popup and the text style owned by this column. The
        /// base Dispose runs in both cases.
        /// </summary>
        protected override void Dispose(bool disposing)
        {

            if (disposing)
            {
                if (MyRichDropDown != null)
                {
                    this.MyRichDropDown.Dispose();
                }
                this.PTextStyle.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion

    }
}
