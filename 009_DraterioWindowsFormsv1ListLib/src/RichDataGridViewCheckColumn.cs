/*
 * Defines a DataGridView column whose cells are RichDataGridViewCheckCell instances. It stores the
 * settings those check boxes share: the values that mean checked, unchecked and indeterminate,
 * whether three states are allowed, and a check box paint style. The style reports its changes
 * back to the column, and the column answers any refresh request by invalidating its whole column
 * in the grid. A KStyleManager can be attached, and Clone copies all of the custom settings.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing;
using System.ComponentModel;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.ListLib.Design;

namespace Draterio.Windows.Forms.v1.ListLib
{
    [ToolboxBitmap(typeof(RichDataGridViewCheckColumn), "RichDataGridViewCheckColumn.ico")]
    [Designer(typeof(RichDataGridViewCheckColumnDesigner))]
    public class RichDataGridViewCheckColumn : DataGridViewColumn, IRefreshable, IStyleManager
    {
        #region private members
        /// <summary>
        /// Defaults are true for checked, false for unchecked and null for indeterminate, matching
        /// the DefaultValue attributes on the properties.
        /// </summary>
        protected object PCheckedValue = true;
        protected object PIndeterminateCheckedValue;
        protected object PUncheckedValue = false;
        protected bool PCheckThreeState = false;
        protected LLRichDataGridViewCheckBoxStyle PCheckBoxStyle = new LLRichDataGridViewCheckBoxStyle();
        private KStyleManager PStyleManager;
        protected bool PControlFirstCreation = true;
        #endregion

        #region constructors
        /// <summary>
        /// Passing a new cell to the base constructor makes it the CellTemplate that the grid
        /// copies for each row's cell in this column.
        /// </summary>
        public RichDataGridViewCheckColumn()
            : base(new RichDataGridViewCheckCell())
        {
            // inicializacion necesaria para que propague los cambios
            PCheckBoxStyle.Parent = this;
        }
        #endregion

        #region IRefreshable Members

        public void DoRefresh()
        {
            // cuando se refresque toda la columna, se invalida cada celda
            if (DataGridView != null)
            {
                // Invalidation only marks the column for repaint. Before the column is added to a
                // grid there is nothing to repaint, so the call is skipped.
                DataGridView.InvalidateColumn(Index);
            }
        }

        public void DoRefresh(System.Drawing.Rectangle RefreshRactangle)
        {
            // indica como refrescar un area del control
            // refresca toda la columna
            if (DataGridView != null)
            {
                DataGridView.InvalidateColumn(Index);
            }
        }

        #endregion
        #region IStyleManager Members

        [Category("Style Manager")]
        [DefaultValue(null)]
        [Description("Indicates the KStyleManager who manages the style of this control/component.")]
        public KStyleManager StyleManager
        {
            get
            {
                return PStyleManager;
            }
            set
            {
                // The old manager is told to drop this column before the new one includes it.
                // Assigning the same manager again excludes and then re-includes it, and null
                // leaves the column unmanaged.
                if (PStyleManager != null)
                {
                    PStyleManager.ExcludeClass(this);
                }
                PStyleManager = value;
                if (PStyleManager != null)
                {
                    PStyleManager.IncludeClass(this);
                }
            }
        }

        #endregion

        // propiedades propias
        #region ControlFirstCreation
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        [Browsable(false)]
        public bool ControlFirstCreation
        {
            get
            {
                return PControlFirstCreation;
            }
            set
            {
                // Only stored here and copied by Clone. It is hidden from the property grid but
                // still written by the designer because of the Visible serialization setting.
                PControlFirstCreation = value;
            }
        }
        #endregion
        #region CheckThreeState
        [Category("Behavior")]
        [DefaultValue(false)]
        [Description("Controls whether or not the user can select the indeterminate state of the CheckBox.")]
        public bool CheckThreeState
        {
            get
            {
                return PCheckThreeState;
            }
            set
            {
                // Stored only, with no validation and no repaint when it changes.
                PCheckThreeState = value;
            }
        }
        #endregion
        #region CheckedValue
        [Editor(typeof(ObjectTypeUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [Category("Behavior")]
        [Description("Indicates the value for Checked State.")]
        [DefaultValue(true)]
        public object CheckedValue
        {
            get
            {
                return PCheckedValue;
            }
            set
            {
                // Any object can be assigned here. Nothing checks that the checked, unchecked and
                // indeterminate values differ from each other.
                PCheckedValue = value;
            }
        }
        #endregion
        #region UncheckedValue
        [Editor(typeof(ObjectTypeUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [Category("Behavior")]
        [Description("Indicates the value for Unchecked State.")]
        [DefaultValue(false)]
        public object UncheckedValue
        {
            get
            {
                return PUncheckedValue;
            }
            set
            {
                PUncheckedValue = value;
            }
        }
        #endregion
        #region IndeterminateCheckedValue
        [Editor(typeof(ObjectTypeUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
        [Category("Behavior")]
        [Description("Indicates the value for Indeterminate Checked State.")]
        [DefaultValue(null)]
        public object IndeterminateCheckedValue
        {
            get
            {
                return PIndeterminateCheckedValue;
            }
            set
            {
                PIndeterminateCheckedValue = value;
            }
        }
        #endregion

        #region CheckBoxStyle
        [Category("Appearance")]
        [Description("Indicates the Style of CheckBoxes.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLRichDataGridViewCheckBoxStyle CheckBoxStyle
        {
            get
            {
                return PCheckBoxStyle;

            }
            set
            {
                // Repaints the whole column so the newly assigned style shows at once.
                PCheckBoxStyle = value;
                this.DoRefresh();
            }
        }
        public bool ShouldSerializeCheckBoxStyle()
        {
            return (!PCheckBoxStyle.IsDefault);
        }
        #endregion

        // de aqui en adelante funciones necesarias para propagacion de propiedades.
        #region Clone
        public override object Clone()
        {
            // DataGridViewColumn.Clone creates an instance of the runtime type and copies the
            // standard column properties, so this cast yields the derived column. The custom
            // fields are copied below.
            RichDataGridViewCheckColumn column = base.Clone() as RichDataGridViewCheckColumn;
            column.ControlFirstCreation = PControlFirstCreation;
            // The style is cloned so the copy and the original can be restyled independently. The
            // three state values are copied as references, not duplicated.
            column.CheckBoxStyle = (LLRichDataGridViewCheckBoxStyle)PCheckBoxStyle.Clone();
            column.CheckedValue = PCheckedValue;
            column.CheckThreeState = PCheckThreeState;
            column.IndeterminateCheckedValue = PIndeterminateCheckedValue;
            column.UncheckedValue = PUncheckedValue;
            return column;
        }
        #endregion
        #region CellTemplate
        public override DataGridViewCell CellTemplate
        {
            get
            {
                return base.CellTemplate;
            }
            set
            {
                // A null template goes to the base unchanged. Any other value must pass this type
                // check against RichDataGridViewCheckCell, or InvalidCastException is thrown and
                // the current template is kept.
                if (value != null && !value.GetType().IsAssignableFrom(typeof(RichDataGridViewCheckCell)))
                {
                    throw new InvalidCastException("Must be a RichDataGridViewNumericCell.");
                }
                base.CellTemplate = value;
            }
        }
        #endregion

    }
}
