/*
 * A modal dialog for building a list of typed filter values. The user picks a TypeCode name, types
 * a value, and clicking Add converts the text to that type and appends it to the list box. The
 * constructor loads the type choices and any existing values, and the Filter property copies the
 * list back out for the caller. Remove and Clear ask for confirmation, and the event handlers keep
 * those two buttons enabled or disabled to match the selection and the item count.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.ListLib {

    internal class FrmFilterList : Form {
        //->Fields
        private IContainer components;
        private ComboBox CboType;
        private Common.KFormManager kFormManager1;
        private Button BtnOk;
        private Common.Design.KSimplePanel kSimplePanel1;
        private TextBox TxtValue;
        protected Label label1;
        protected Label LblClasses;
        private Label LblTop;
        private Button BtnCancel;
        private ListBox LstItems;
        private Button BtnRemove;
        private Button BtnAdd;
        private Button BtnClear;
        //->Methods
        protected override void Dispose(bool disposing) {
            if (disposing && components != null) {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            components = new Container();

            System.ComponentModel.ComponentResourceManager resources = new ComponentResourceManager(typeof(FrmFilterList));

            CboType = new ComboBox();
            kFormManager1 = new Common.KFormManager(components);
            TxtValue = new TextBox();
            BtnOk = new Button();
            label1 = new Label();
            kSimplePanel1 = new Common.Design.KSimplePanel();
            BtnClear = new Button();
            BtnRemove = new Button();
            BtnAdd = new Button();
            LstItems = new ListBox();
            LblClasses = new Label();
            LblTop = new Label();
            BtnCancel = new Button();

            ((System.ComponentModel.ISupportInitialize)(kFormManager1)).BeginInit();
            kSimplePanel1.SuspendLayout();
            SuspendLayout();

            CboType.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Right)));
            CboType.DropDownStyle = ComboBoxStyle.DropDownList;
            CboType.FormattingEnabled = true;
            CboType.Location = new Point(220, 31);

            CboType.Name = "CboType";
            CboType.Size = new Size(163, 21);
            CboType.TabIndex = 22;

            kFormManager1.BackgroundImageStyle.Alpha = 100;
            kFormManager1.BackgroundImageStyle.Image = (Image)(resources.GetObject("resource.Image"));
            kFormManager1.BackgroundImageStyle.ImageEffect = Common.ImageEffect.CenterImage;
            kFormManager1.BorderShape.BottomLeft = Common.BorderShapes.Normal;
            kFormManager1.BorderShape.BottomRight = Common.BorderShapes.Normal;
            kFormManager1.MainContainer = this;

            TxtValue.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Right)));
            TxtValue.Location = new Point(220, 58);

            TxtValue.Name = "TxtValue";
            TxtValue.Size = new Size(163, 20);
            TxtValue.TabIndex = 21;

            BtnOk.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            BtnOk.DialogResult = DialogResult.OK;
            BtnOk.Location = new Point(247, 246);

            BtnOk.Name = "BtnOk";
            BtnOk.Size = new Size(75, 23);
            BtnOk.TabIndex = 4;
            BtnOk.Text = "Ok";
            BtnOk.UseVisualStyleBackColor = true;

            label1.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Right)));
            label1.AutoSize = true;
            label1.BackColor = Color.Transparent;
            label1.ForeColor = Color.Navy;
            label1.Location = new Point(180, 61);

            label1.Name = "label1";
            label1.Size = new Size(34, 13);
            label1.TabIndex = 20;
            label1.Text = "Value";

            kSimplePanel1.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
            kSimplePanel1.BackColor = Color.Transparent;
            kSimplePanel1.Controls.Add(BtnClear);
            kSimplePanel1.Controls.Add(BtnRemove);
            kSimplePanel1.Controls.Add(BtnAdd);
            kSimplePanel1.Controls.Add(LstItems);
            kSimplePanel1.Controls.Add(CboType);
            kSimplePanel1.Controls.Add(TxtValue);
            kSimplePanel1.Controls.Add(label1);
            kSimplePanel1.Controls.Add(LblClasses);
            kSimplePanel1.Controls.Add(LblTop);
            kSimplePanel1.Location = new Point(12, 12);

            kSimplePanel1.Name = "kSimplePanel1";
            kSimplePanel1.Size = new Size(388, 228);
            kSimplePanel1.TabIndex = 3;

            BtnClear.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            BtnClear.Enabled = false;
            BtnClear.Location = new Point(98, 198);

            BtnClear.Name = "BtnClear";
            BtnClear.Size = new Size(75, 23);
            BtnClear.TabIndex = 26;
            BtnClear.Text = "Clear";
            BtnClear.UseVisualStyleBackColor = true;
            BtnClear.Click += (BtnClear_Click);

            BtnRemove.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            BtnRemove.Enabled = false;
            BtnRemove.Location = new Point(17, 198);

            BtnRemove.Name = "BtnRemove";
            BtnRemove.Size = new Size(75, 23);
            BtnRemove.TabIndex = 25;
            BtnRemove.Text = "Remove";
            BtnRemove.UseVisualStyleBackColor = true;
            BtnRemove.Click += (BtnRemove_Click);

            BtnAdd.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Right)));
            BtnAdd.Location = new Point(308, 84);

            BtnAdd.Name = "BtnAdd";
            BtnAdd.Size = new Size(75, 23);
            BtnAdd.TabIndex = 24;
            BtnAdd.Text = "Add";
            BtnAdd.UseVisualStyleBackColor = true;
            BtnAdd.Click += (BtnAdd_Click);

            LstItems.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
            LstItems.FormattingEnabled = true;
            LstItems.IntegralHeight = false;
            LstItems.Location = new Point(13, 31);

            LstItems.Name = "LstItems";
            LstItems.Size = new Size(160, 161);
            LstItems.TabIndex = 23;
            LstItems.SelectedIndexChanged += new EventHandler(LstItems_SelectedIndexChanged);

            LblClasses.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Right)));
            LblClasses.AutoSize = true;
            LblClasses.BackColor = Color.Transparent;
            LblClasses.ForeColor = Color.Navy;
            LblClasses.Location = new Point(183, 34);

            LblClasses.Name = "LblClasses";
            LblClasses.Size = new Size(31, 13);
            LblClasses.TabIndex = 19;
            LblClasses.Text = "Type";

            LblTop.AutoSize = true;
            LblTop.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(162)));
            LblTop.ForeColor = Color.Navy;
            LblTop.Location = new Point(10, 6);

            LblTop.Name = "LblTop";
            LblTop.Size = new Size(104, 13);
            LblTop.TabIndex = 18;
            LblTop.Text = "Column Filter List";

            BtnCancel.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            BtnCancel.DialogResult = DialogResult.Cancel;
            BtnCancel.Location = new Point(328, 246);

            BtnCancel.Name = "BtnCancel";
            BtnCancel.Size = new Size(75, 23);
            BtnCancel.TabIndex = 5;
            BtnCancel.Text = "Cancel";
            BtnCancel.UseVisualStyleBackColor = true;

            this.AcceptButton = BtnOk;
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;

            this.CancelButton = BtnCancel;

            this.ClientSize = new Size(554, 281);
            this.Controls.Add(BtnOk);
            this.Controls.Add(kSimplePanel1);
            this.Controls.Add(BtnCancel);
            this.DoubleBuffered = true;
            this.Icon = (Icon)resources.GetObject("$this.Icon");

            this.MinimumSize = new Size(570, 319);

            this.Name = "FrmFilterList";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Column Filter Editor";

            ((System.ComponentModel.ISupportInitialize)(kFormManager1)).EndInit();
            kSimplePanel1.ResumeLayout(false);
            kSimplePanel1.PerformLayout();
            ResumeLayout(false);
        }

        /// <summary>
        /// The filter argument must not be null because its Length is read. An empty array leaves
        /// Clear disabled.
        /// </summary>
        public FrmFilterList(Object[] filter) {

            InitializeComponent();

            // Every TypeCode name is offered, including Empty, Object and DBNull. Choosing Object
            // makes the converter return null.
            Array enumConverted = Enum.GetNames(typeof(TypeCode));

            foreach (object item in enumConverted) {
                CboType.Items.Add(item.ToString());
            }
             
            if (filter.Length > 0) {
                LstItems.Items.AddRange(filter);
                BtnClear.Enabled = true;
            }
        }

        /// <summary>
        /// Each read builds a new array from the current list box items. An empty list gives a
        /// zero-length array.
        /// </summary>
        public Object[] Filter {
            get {

                List<Object> list = new List<object>();

                if (LstItems.Items.Count > 0) {
                    foreach (object item in LstItems.Items) {
                        list.Add(item);
                    }
                }

                return list.ToArray();
            }
        }

        private void LstItems_SelectedIndexChanged(object sender, EventArgs e) {
            if (LstItems.SelectedIndex == -1) {
                BtnClear.Enabled = false;
                return;
            }

            BtnRemove.Enabled = true;
        }

        private void BtnRemove_Click(object sender, EventArgs e) {
            if (MessageBox.Show(this, "Are you sure you want to remove?", "Confirm!", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes) {
                // Remove takes out the first item equal to the selected one.
                LstItems.Items.Remove(LstItems.SelectedItem);
                BtnClear.Enabled = (LstItems.Items.Count > 0);
            }
        }

        private void BtnClear_Click(object sender, EventArgs e) {
            if (MessageBox.Show(this, "Are you sure you want to clear?", "Confirm!", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes) {
                LstItems.Items.Clear();
                BtnClear.Enabled = false;
            }
        }

        private void BtnAdd_Click(object sender, EventArgs e) {
            try {
                // Any conversion failure lands in the catch, including having no type selected.
                // The type and text are then left in place for the user to correct, and they are
                // reset only after a successful add.
                LstItems.Items.Add(ConvertStringToObjectType(TxtValue.Text));
                CboType.SelectedIndex = -1;
                TxtValue.Text = string.Empty;
                BtnClear.Enabled = true;
            }
            catch {
                MessageBox.Show(this, "'" + TxtValue.Text + "' is not a '" + CboType.Text + "' type of value.", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        private object ConvertStringToObjectType(string MyString) {
            object returnType = null;

            if (MyString == null) {
                return null;
            }

            // CboType.Text holds a TypeCode name taken from the combo. Empty text makes Enum.Parse
            // throw, and BtnAdd_Click reports that error.
            TypeCode typeCode = (TypeCode)Enum.Parse(typeof(TypeCode), CboType.Text);

            System.Globalization.CultureInfo culture = System.Globalization.CultureInfo.CurrentCulture;

            if (TypeCode.Object == typeCode) {
                return null;
            }

            string val = MyString;
            IConvertible iCvt = val;

            switch (typeCode) {
                case TypeCode.Boolean:
                    // The match is case-insensitive, so "true" or "TRUE" gives true. Any other
                    // text, such as "yes", breaks out to the false result instead of throwing.
                    if (String.Compare(val, Boolean.TrueString, true) == 0) {
                        return true;
                    }
                    break;
                case TypeCode.Byte:
                    // Parsing uses the current culture, so "1,5" as Double gives 1.5 where the
                    // comma is the decimal separator. Out-of-range text, such as "300" for Byte,
                    // throws OverflowException.
                    return iCvt.ToByte(culture);
                case TypeCode.Int16:
                    return iCvt.ToInt16(culture);
                case TypeCode.Int32:
                    return iCvt.ToInt32(culture);
                case TypeCode.Int64:
                    return iCvt.ToInt64(culture);
                case TypeCode.Single:
                    return iCvt.ToSingle(culture);
                case TypeCode.Double:
                    return iCvt.ToDouble(culture);
                case TypeCode.Decimal:
                    return iCvt.ToDecimal(culture);
                case TypeCode.DateTime:
                    return iCvt.ToDateTime(culture);
                default:
                    // Codes not listed above, such as SByte, UInt32, Char and String, go through
                    // Convert.ChangeType. It throws when the text cannot become that type.
                    return Convert.ChangeType(MyString, typeCode, culture);
            }

            returnType = false;

            return returnType;
        }
    }
}
