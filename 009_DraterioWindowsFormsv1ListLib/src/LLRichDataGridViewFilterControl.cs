/*
 * Shows a drop-down filter panel for one column of an owner grid, listing an "all" entry, an
 * "empty" entry, then each distinct non-null raw value found in that column. The owner's current
 * filter for the column decides what starts out selected, and the Filter property turns the user's
 * selection back into an object array in the same format. The OK and Cancel buttons raise
 * OkClicked and CancelClicked, and a handler then reads Filter and Column from the sender.
 * Painting of the background and border follows the owner's FilterDropDownStyle on every repaint.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    internal class LLRichDataGridViewFilterControl : UserControl
    {
        /// <summary>
        /// Backing delegates for the custom event accessors below; each is null while nobody is
        /// subscribed.
        /// </summary>
        private EventHandler cancelClickedHandler;
        private EventHandler okClickedHandler;
        /// <summary>
        /// The owner grid supplies the rows, the current filter and the drop-down style, and it is
        /// read again on every paint.
        /// </summary>
        private LLRichDataGridView MyOwner;
        private DataGridViewColumn MyColumn;
        private IContainer components;
        private Button BtnCancel;
        private Button BtnOk;
        private LLListBox LstItems;

        public LLRichDataGridViewFilterControl(LLRichDataGridView owner, DataGridViewColumn column, string okText, string cancelText, string allText, string emptyText)
        {
            // This must run first, because it creates the buttons and the list that the following
            // lines use.
            this.InitializeComponent();
            this.SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
            this.MyOwner = owner;
            this.MyColumn = column;
            this.BtnOk.Text = okText;
            this.BtnCancel.Text = cancelText;
            // Any style not handled here leaves the list looking as InitializeComponent set it up.
            switch (this.MyOwner.FilterDropDownStyle.VisualStyle)
            {
                case ControlVisualStyles.Office2007:
                    this.LstItems.Office2007Scheme = this.MyOwner.FilterDropDownStyle.Office2007Scheme;
                    break;

                case ControlVisualStyles.Office2003:
                    this.LstItems.VisualStyle = ControlVisualStyles.Office2003;
                    break;

                case ControlVisualStyles.Default:
                    // The Default style turns off hot tracking and draws selected items as a flat
                    // rectangle in the system highlight colours.
                    this.LstItems.HotTrackItem = false;
                    this.LstItems.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderShape = new BorderShape(BorderShapes.None, BorderShapes.None, BorderShapes.None, BorderShapes.None);
                    this.LstItems.ItemSelectionStyle.SelectedStyle.BorderStyle.BorderType = BorderTypes.Solid;
                    this.LstItems.ItemSelectionStyle.SelectedStyle.BackgroundStyle.SolidColor = SystemColors.Highlight;
                    this.LstItems.ItemSelectionStyle.SelectedStyle.BackgroundStyle.PaintType = PaintTypes.SolidColor;
                    this.LstItems.ItemSelectionStyle.SelectedStyle.ItemForeColor = SystemColors.HighlightText;
                    this.LstItems.VisualStyle = ControlVisualStyles.Default;
                    break;
            }
            // These two fixed entries must sit at indexes 0 and 1 before the column values are
            // added, because Filter and PopulateColumnValues address them by those indexes.
            this.LstItems.Items.Add(allText);
            this.LstItems.Items.Add(emptyText);
            this.PopulateColumnValues();
        }

        /// <summary>
        /// An empty array means no filtering. The three-element array means rows with no value. Any
        /// other array holds the keys of the selected value items. Index 0 is checked first, so
        /// "all" wins even if other items are also selected.
        /// </summary>
        public object[] Filter
        {
            get
            {
                if (this.LstItems.Items[0].Selected)
                {
                    return new object[0];
                }
                if (this.LstItems.Items[1].Selected)
                {
                    return new object[] { null, DBNull.Value, string.Empty };
                }
                List<object> list = new List<object>();
                foreach (LLListBoxItem item in this.LstItems.SelectedItems)
                {
                    list.Add(item.Key);
                }
                return list.ToArray();
            }
        }

        public DataGridViewColumn Column
        {
            get
            {
                return this.MyColumn;
            }
        }

        public event EventHandler CancelClicked
        {
            // Synchronized locks the instance while a handler is added or removed.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.cancelClickedHandler += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.cancelClickedHandler -= value;
            }
        }

        public event EventHandler OkClicked
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.okClickedHandler += value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.okClickedHandler -= value;
            }
        }

        /// <summary>
        /// The event is raised with this control as the sender, not the button, so handlers can
        /// read Filter and Column from it.
        /// </summary>
        private void BtnCancel_Click(object sender, EventArgs e)
        {
            if (this.cancelClickedHandler != null)
            {
                this.cancelClickedHandler(this, EventArgs.Empty);
            }
        }

        private void BtnOk_Click(object sender, EventArgs e)
        {
            if (this.okClickedHandler != null)
            {
                this.okClickedHandler(this, EventArgs.Empty);
            }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            // The path is built from the client rectangle; the ResizeRedraw style set in the
            // constructor makes it be rebuilt whenever the size changes.
            System.Drawing.Drawing2D.GraphicsPath graphicsPath = this.MyOwner.FilterDropDownStyle.BorderStyle.GetGraphicsPath(this.ClientRectangle);
            // The Office painters are used only when a non-Default paint type is set; otherwise
            // the generic path painter runs. The last argument is true when the border type is
            // Solid.
            if (this.MyOwner.FilterDropDownStyle.VisualStyle == ControlVisualStyles.Office2007 && this.MyOwner.FilterDropDownStyle.BackgroundStyle.PaintType != PaintTypes.Default)
            {
                this.MyOwner.FilterDropDownStyle.BackgroundStyle.PaintOffice2007BackgroundPath(e.Graphics, this.ClientRectangle, graphicsPath, this.MyOwner.FilterDropDownStyle.Office2007Scheme, Office2007BackgroundItem.Item, ControlStates.Normal, this.MyOwner.FilterDropDownStyle.BorderStyle.BorderType == BorderTypes.Solid);
            }
            else if (this.MyOwner.FilterDropDownStyle.VisualStyle == ControlVisualStyles.Office2003 && this.MyOwner.FilterDropDownStyle.BackgroundStyle.PaintType != PaintTypes.Default)
            {
                this.MyOwner.FilterDropDownStyle.BackgroundStyle.PaintOffice2003Path(e.Graphics, this.ClientRectangle, graphicsPath, this.MyOwner.FilterDropDownStyle.Office2003Scheme, ControlStates.Normal, this.MyOwner.FilterDropDownStyle.BorderStyle.BorderType == BorderTypes.Solid);
            }
            else
            {
                this.MyOwner.FilterDropDownStyle.BackgroundStyle.PaintPath(e.Graphics, graphicsPath, this.ClientRectangle, this.MyOwner.FilterDropDownStyle.BorderStyle.BorderType == BorderTypes.Solid);
            }
            if (this.MyOwner.FilterDropDownStyle.VisualStyle == ControlVisualStyles.Office2007)
            {
                this.MyOwner.FilterDropDownStyle.BorderStyle.PaintOffice2007WithGraphicsPath(e.Graphics, graphicsPath, this.MyOwner.FilterDropDownStyle.Office2007Scheme, ControlStates.Normal);
            }
            else
            {
                this.MyOwner.FilterDropDownStyle.BorderStyle.Paint(e.Graphics, this.ClientRectangle, this.ClientRectangle, this.MyOwner.FilterDropDownStyle.VisualStyle == ControlVisualStyles.Office2003, Office2003BorderColors.Border);
            }
            graphicsPath.Dispose();
        }

        /// <summary>
        /// list collects the new items, list2 holds the current filter values, and list3 holds the
        /// raw values already seen, so each value is listed once (compared with Equals, so the int
        /// 1 and the string "1" stay distinct).
        /// </summary>
        private void PopulateColumnValues()
        {
            List<LLListBoxItem> list = new List<LLListBoxItem>();
            List<object> list2 = new List<object>();
            List<object> list3 = new List<object>();
            int index = this.MyColumn.Index;
            if (this.MyOwner.GetFilter(this.MyColumn).Filter.Length > 0)
            {
                list2.AddRange(this.MyOwner.GetFilter(this.MyColumn).Filter);
            }
            foreach (DataGridViewRow dataGridViewRow in this.MyOwner.Rows)
            {
                // The grid's placeholder row for new entries holds no data and is skipped.
                if (!dataGridViewRow.IsNewRow)
                {
                    object obj = dataGridViewRow.Cells[index].FormattedValue;
                    object obj2 = dataGridViewRow.Cells[index].Value;
                    // Null and DBNull cells get no item of their own; the "empty" entry covers
                    // them.
                    if ((obj2 != null) && (obj2 != DBNull.Value) && (!list3.Contains(obj2)))
                    {
                        list.Add(new LLListBoxItem(obj, obj2, string.Empty));
                        list3.Add(obj2);
                    }
                }
            }
            if (list.Count > 0)
            {
                try
                {
                    // If the items can't be compared, for example because a column mixes types,
                    // Sort throws and the list keeps the order of the rows.
                    list.Sort();
                }
                catch
                {
                }
                foreach (LLListBoxItem llListBoxItem in list)
                {
                    if (llListBoxItem.Value != null)
                    {
                        this.LstItems.Items.Add(llListBoxItem);
                        // Selected is set after the item is added. Items whose key is in the
                        // current filter come back pre-selected.
                        if (list2.Contains(llListBoxItem.Key))
                        {
                            llListBoxItem.Selected = true;
                        }
                    }
                }
            }
            // With no current filter, "all" is selected. A filter of exactly the markers that
            // Filter returns for "empty" reselects item 1, so choosing empty and reopening the
            // panel shows the same choice again.
            if (list2.Count == 0)
            {
                this.LstItems.Items[0].Selected = true;
            }
            else if (((list2.Contains(null) && list2.Contains(DBNull.Value)) && list2.Contains(string.Empty)))
            {
                this.LstItems.Items[1].Selected = true;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The list is anchored on all sides, so it grows with the control, while the buttons stay
        /// pinned to the bottom right. MultiExtended selection lets Ctrl and Shift pick several
        /// values, which Filter reads through SelectedItems. The button texts set here are replaced
        /// by the constructor.
        /// </summary>
        private void InitializeComponent()
        {
            this.BtnCancel = new System.Windows.Forms.Button();
            this.BtnOk = new System.Windows.Forms.Button();
            this.LstItems = new Draterio.Windows.Forms.v1.ListLib.LLListBox();
            ((System.ComponentModel.ISupportInitialize)(this.LstItems)).BeginInit();
            this.SuspendLayout();
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.Location = new System.Drawing.Point(84, 144);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(75, 23);
            this.BtnCancel.TabIndex = 0;
            this.BtnCancel.Text = "Cancel";
            this.BtnCancel.UseVisualStyleBackColor = true;
            this.BtnCancel.Click += new System.EventHandler(this.BtnCancel_Click);
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnOk.Location = new System.Drawing.Point(3, 144);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new System.Drawing.Size(75, 23);
            this.BtnOk.TabIndex = 1;
            this.BtnOk.Text = "Ok";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new System.EventHandler(this.BtnOk_Click);
            // 
            // LstItems
            // 
            this.LstItems.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.LstItems.ContainerStyle.BackgroundStyle.GradientAngle = 45;
            this.LstItems.ContainerStyle.BackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor;
            this.LstItems.ContainerStyle.BackgroundStyle.SolidColor = System.Drawing.SystemColors.Window;
            this.LstItems.ContainerStyle.BorderStyle.BorderShape.BottomLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.LstItems.ContainerStyle.BorderStyle.BorderShape.BottomRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.LstItems.ContainerStyle.BorderStyle.BorderShape.TopLeft = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.LstItems.ContainerStyle.BorderStyle.BorderShape.TopRight = Draterio.Windows.Forms.v1.Common.BorderShapes.None;
            this.LstItems.ContainerStyle.BorderStyle.BorderType = Draterio.Windows.Forms.v1.Common.BorderTypes.Solid;
            this.LstItems.ContainerStyle.VisualStyle = Draterio.Windows.Forms.v1.Common.ControlVisualStyles.Default;
            this.LstItems.Expanded = true;
            this.LstItems.FooterStyle.BackgroundStyle.GradientAngle = 45;
            this.LstItems.FooterStyle.FlashStyle.GradientAngle = 0;
            this.LstItems.FooterStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor;
            this.LstItems.FooterStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(((int)(((byte)(253)))), ((int)(((byte)(240)))), ((int)(((byte)(191)))));
            this.LstItems.FooterStyle.TextStyle.Text = "Footer of llListBox1";
            this.LstItems.FooterStyle.Visible = false;
            this.LstItems.HeaderStyle.FlashStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.SolidColor;
            this.LstItems.HeaderStyle.FlashStyle.SolidColor = System.Drawing.Color.FromArgb(((int)(((byte)(253)))), ((int)(((byte)(240)))), ((int)(((byte)(191)))));
            this.LstItems.HeaderStyle.Height = 24;
            this.LstItems.HeaderStyle.TextStyle.Text = "llListBox1";
            this.LstItems.HeaderStyle.Visible = false;
            this.LstItems.ItemBackgroundStyle.PaintType = Draterio.Windows.Forms.v1.Common.PaintTypes.Default;
            this.LstItems.ItemSelectionStyle.HotTrackStyle.BorderStyle.EdgeRadius = 4;
            this.LstItems.ItemSelectionStyle.SelectedStyle.BorderStyle.EdgeRadius = 4;
            this.LstItems.Location = new System.Drawing.Point(3, 3);
            this.LstItems.Name = "LstItems";
            this.LstItems.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended;
            this.LstItems.Size = new System.Drawing.Size(156, 135);
            this.LstItems.TabIndex = 2;
            // 
            // LLRichDataGridViewFilterControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.LstItems);
            this.Controls.Add(this.BtnOk);
            this.Controls.Add(this.BtnCancel);
            this.MinimumSize = new System.Drawing.Size(162, 170);
            this.Name = "LLRichDataGridViewFilterControl";
            this.Size = new System.Drawing.Size(162, 170);
            ((System.ComponentModel.ISupportInitialize)(this.LstItems)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
