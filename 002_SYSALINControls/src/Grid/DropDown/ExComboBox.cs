/*
 * A text box with one button that opens a separate drop-down form holding an IDropDownList. The
 * form is created when this control's window handle is created and closed when the handle is
 * destroyed; in between it is only shown and hidden. Moving or minimizing the top-level window
 * hides the form, as do losing focus, leaving the control or becoming hidden. The list reports a
 * choice through DoSelection, which writes the text and Tag and raises ItemSelected.
 */
using System;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Text;
using SYSALIN.Controls.Grid.Util;
using System.Drawing;
using SYSALIN.Controls.Grid.Buttons;
using SYSALIN.Controls.Common;
using SYSALIN.Controls.Grid.Render;

namespace SYSALIN.Controls.Grid.DropDown {
    public class ExComboBox : ButtonTextBox, IDropDownHost {
        private ExButton button;
        private EnMouseSelectionType mouseSelectionType = EnMouseSelectionType.DoubleClick;
        private DropDownForm ddForm;
        private DropDownParent parent;
        private int dropDownWidth;
        private int dropDownHeight;
        private IDropDownList dropDownList;

        /// <summary>
        /// The descriptor goes through the overridden AddButton, which also wires the click that
        /// opens the drop-down.
        /// </summary>
        public ExComboBox() {
            InitializeComponent();
            TextButtonDescriptor descriptor = new TextButtonDescriptor("__PF_ComboBox___");
            descriptor.CornerRadius = 0;
            AddButton(descriptor);
        }

        /// <summary>
        /// The setter only stores the value; it reaches the list the next time
        /// ApplyDropDownRenderer runs.
        /// </summary>
        public EnMouseSelectionType MouseSelectionType {
            get {
                return mouseSelectionType;
            }
            set {
                if (mouseSelectionType != value) {
                    mouseSelectionType = value;
                }
            }
        }
        public override EnRenderType RenderType {
            get {
                return base.RenderType;
            }
            set {
                base.RenderType = value;
                ApplyDropDownRenderer();
            }
        }
        /// <summary>
        /// The base setter keeps the old scheme unless RenderType is Metro. The list's grid is
        /// restyled either way, using whatever value the base now holds.
        /// </summary>
        public override MetroScheme MetroColorScheme {
            get {
                return base.MetroColorScheme;
            }
            set {
                base.MetroColorScheme = value;
                ApplyDropDownRenderer();
            }
        }
        /// <summary>
        /// Only one button is kept: existing buttons are removed first, so Controls[0] is the new
        /// one. A click runs the base handler, which raises ButtonClicked, and then Button_Click
        /// here, which opens the drop-down.
        /// </summary>
        public override ExButton AddButton(TextButtonDescriptor buttonDescriptor) {
            if (panButtons.Controls.Count > 0) {
                RemoveButtons();
            }
            base.AddButton(buttonDescriptor);
            button = panButtons.Controls[0] as ExButton;
            button.Click += new EventHandler(Button_Click);
            return button;
        }
        public int DropDownWidth {
            get {
                return dropDownWidth;
            }
            set {
                this.dropDownWidth = value;
            }
        }
        public int DropDownHeight {
            get {
                return dropDownHeight;
            }
            set {
                this.dropDownHeight = value;
            }
        }
        /// <summary>
        /// SetHost is called on the list, so a null control throws. If the form already exists, the
        /// list moves into it at once; otherwise CreateDropDown places it when the handle is
        /// created.
        /// </summary>
        public void SetDropDownControl(IDropDownList control) {
            this.dropDownList = control;
            this.dropDownList.SetHost(this);
            if (ddForm != null) {
                Control ctrl = this.dropDownList as Control;
                ctrl.Dock = DockStyle.Fill;
                ddForm.Controls.Clear();
                ddForm.Controls.Add(ctrl);
                ApplyDropDownRenderer();
            }
        }
        public IDropDownList GetDropDownList() {
            return this.dropDownList;
        }
        /// <summary>
        /// Runs from OnHandleCreated, when Handle is valid for finding the top-level window. Each
        /// call builds a new form and subscribes to a new parent wrapper.
        /// </summary>
        private void CreateDropDown() {
            ddForm = new DropDownForm();            
            if (this.dropDownList != null) {
                Control ctrl = this.dropDownList as Control;
                ctrl.Dock = DockStyle.Fill;
                ddForm.Controls.Clear();
                ddForm.Controls.Add(ctrl);
                ApplyDropDownRenderer();
            }
            this.parent = FindParent(this.Handle);
            if (parent != null) {
                parent.WindowMove += new EventHandler(parent_ParentWndMove);
                parent.WindowMinimize += new EventHandler(parent_ParentWndMinimizing);
            }
        }
        /// <summary>
        /// Only a DropDownList is styled; any other IDropDownList, or none at all, makes this a
        /// no-op.
        /// </summary>
        private void ApplyDropDownRenderer() {
            Control ctrl = this.dropDownList as Control;
            if (ctrl is DropDownList) {
                DropDownList list = (ctrl as DropDownList);
                TreeListView grid = list.GetTreeListView();
                list.MouseSelectionType = this.MouseSelectionType;
                grid.RenderType = RenderType;
                grid.MetroColorScheme = MetroColorScheme;
            }
        }
        private bool IsDropDownOpened() {
            return ddForm != null && ddForm.Visible;
        }
        private void parent_ParentWndMinimizing(object sender, EventArgs e) {
            HideDropDown();
        }
        private void parent_ParentWndMove(object sender, EventArgs e) {
            HideDropDown();
        }
        /// <summary>
        /// Needs the form from CreateDropDown and a non-null Parent. The form opens just below the
        /// control: with the parent's client area at screen (100,200) and Bounds Left 10, Bottom
        /// 24, it lands at (110,224). A width or height of 0 means the control's width or the
        /// form's current height.
        /// </summary>
        public void ShowDropDownForm() {
            if (!IsDropDownOpened()) {
                Rectangle r = this.Parent.RectangleToScreen(this.Parent.ClientRectangle);
                ddForm.Location = new Point(r.Left + this.Bounds.Left, r.Top + this.Bounds.Bottom);
                ddForm.Width = DropDownWidth == 0 ? this.Width : DropDownWidth;
                ddForm.Height = DropDownHeight == 0 ? ddForm.Height : DropDownHeight;
                ddForm.Show(this.parent);
            }
        }
        /// <summary>
        /// Hiding keeps both the form and the list for the next ShowDropDownForm.
        /// </summary>
        public void HideDropDown() {
            if (ddForm != null) {
                ddForm.Hide();
            }
        }
        /// <summary>
        /// The list is removed before Close because closing a modeless form disposes its child
        /// controls; removing it first keeps the list usable in a form built later. Unsubscribing
        /// with new delegate instances works because delegates compare by target and method.
        /// </summary>
        private void DestroyDropDown() {
            if (ddForm != null) {
                if (this.dropDownList != null) {
                    ddForm.Controls.Remove(this.dropDownList as Control);
                }
                ddForm.Close();
                ddForm = null;
            }
            if (parent != null) {
                parent.WindowMove -= new EventHandler(parent_ParentWndMove);
                parent.WindowMinimize -= new EventHandler(parent_ParentWndMinimizing);
                parent.ReleaseHandle();
                parent = null;
            }
        }

        protected override void OnLeave(System.EventArgs e) {
            HideDropDown();
            base.OnLeave(e);
        }
        protected override void OnLostFocus(EventArgs e) {
            this.HideDropDown();
            base.OnLostFocus(e);
        }
        protected override void OnParentVisibleChanged(EventArgs e) {
            if (!this.Parent.Visible) {
                this.HideDropDown();
            }
            base.OnParentVisibleChanged(e);
        }
        protected override void OnVisibleChanged(EventArgs e) {
            if (!this.Visible) {
                this.HideDropDown();
            }
            base.OnVisibleChanged(e);
        }

        /// <summary>
        /// Climbs GetParent until it returns zero, so the last non-zero handle is the top-level
        /// window. A new wrapper is always returned, and it holds IntPtr.Zero when handle itself is
        /// zero.
        /// </summary>
        private DropDownParent FindParent(IntPtr handle) {
            DropDownParent dropDownParent = null;
            IntPtr hWnd = IntPtr.Zero, ph = handle;
            while (ph != IntPtr.Zero) {
                hWnd = ph;
                ph = WinAPI.GetParent(ph);
            }
            dropDownParent = new DropDownParent();
            dropDownParent.AssignHandle(hWnd);
            return dropDownParent;
        }
        protected override void OnHandleCreated(EventArgs e) {
            base.OnHandleCreated(e);
            CreateDropDown();
        }
        protected override void OnHandleDestroyed(EventArgs e) {
            DestroyDropDown();
            base.OnHandleDestroyed(e);
        }
        private void Button_Click(object sender, EventArgs e) {
            ShowDropDownForm();
        }
        private void InitializeComponent() {
            this.panText.SuspendLayout();
            this.SuspendLayout();
            // 
            // textbox
            // 
            this.textbox.KeyDown += new System.Windows.Forms.KeyEventHandler(this.textbox_KeyDown);
            // 
            // ExComboBox
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.Name = "ExComboBox";
            this.Size = new System.Drawing.Size(213, 24);
            this.panText.ResumeLayout(false);
            this.panText.PerformLayout();
            this.ResumeLayout(false);
        }
        public event EventHandler<DropDownSelectionEventArgs> ItemSelected;
        /// <summary>
        /// The form is hidden before the text and Tag change and before ItemSelected fires.
        /// </summary>
        public virtual void DoSelection(DropDownSelection selection) {
            HideDropDown();
            this.textbox.Text = selection.Text;
            this.Tag = selection.Tag;
            if (this.ItemSelected != null) {
                this.ItemSelected(this, new DropDownSelectionEventArgs(selection));
            }
        }

        /// <summary>
        /// Passes keys pressed in the inner text box to this control's own OnKeyDown, so KeyDown
        /// handlers on the combo box see them.
        /// </summary>
        private void textbox_KeyDown(object sender, KeyEventArgs e) {
            this.OnKeyDown(e);
        }
    }
}
