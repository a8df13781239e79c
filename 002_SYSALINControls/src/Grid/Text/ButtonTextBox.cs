/*
 * A user control that places a borderless TextBox in a fill-docked panel beside a right-docked
 * panel of image buttons, and paints its own background and border. Text, alignment and password
 * properties pass straight through to the inner TextBox. AddButton places each button in the panel
 * and stores its descriptor in Tag, which Button_Click hands back through ButtonClicked.
 * RenderType and MetroColorScheme push styling to every button and to the border color.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using System.Drawing;
using SYSALIN.Controls.Grid.Util;
using System.Drawing.Drawing2D;
using System.ComponentModel.Design;
using SYSALIN.Controls.Grid.Designers;
using System.ComponentModel;
using System.Xml.Serialization;
using SYSALIN.Controls.Grid.Buttons;
using SYSALIN.Controls.Grid.DropDown;
using SYSALIN.Controls.Grid.Render;
using SYSALIN.Controls.Common;

namespace SYSALIN.Controls.Grid.Text {
    [Designer(typeof(ButtonTextBoxControlDesigner))]
    public class ButtonTextBox : UserControl, IRenderSupport {
        private IContainer components = null;
        protected Panel panButtons;
        protected Panel panText;
        protected TextBox textbox;
        private int buttonCount = 0;
        /// <summary>
        /// Supplies both the border drawing and the renderer given to each new button.
        /// </summary>
        private ButtonTextBoxRenderer renderer = new ButtonTextBoxRenderer();
        private Color borderColor = Color.Black;
        /// <summary>
        /// Kept apart from Control.BackColor, which the constructor makes transparent; OnPaint
        /// fills the client area with this color.
        /// </summary>
        private Color backColor = Color.White;

        /// <summary>
        /// These settings run after InitializeComponent and override its white BackColor and
        /// FixedSingle border, so the visible border is the one drawn in OnPaint.
        /// </summary>
        public ButtonTextBox() {
            InitializeComponent();
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            this.SetStyle(ControlStyles.ResizeRedraw, true);
            this.SetStyle(ControlStyles.Selectable, true);
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.SetStyle(ControlStyles.UserPaint, true);
            this.BackColor = Color.Transparent;
            this.BorderStyle = BorderStyle.None;
        }

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        protected override void OnPaintBackground(PaintEventArgs e) {
            base.OnPaintBackground(e);
        }
        /// <summary>
        /// The rectangle is one pixel narrower and shorter than the client area so the right and
        /// bottom border lines stay visible: a 213x24 control gives (0,0,212,23).
        /// </summary>
        protected override void OnPaint(PaintEventArgs e) {
            Rectangle r = new Rectangle(0, 0, ClientRectangle.Width - 1, ClientRectangle.Height - 1);
            using (SolidBrush backgroundBrush = new SolidBrush(backColor)) {
                e.Graphics.FillRectangle(backgroundBrush, this.ClientRectangle);
            }
            renderer.DrawBorder(e.Graphics, r, BorderColor);
        }
        protected override void OnForeColorChanged(EventArgs e) {
            base.OnForeColorChanged(e);
            this.textbox.ForeColor = this.ForeColor;
        }
        private void InitializeComponent() {
            this.panButtons = new System.Windows.Forms.Panel();
            this.panText = new System.Windows.Forms.Panel();
            this.textbox = new System.Windows.Forms.TextBox();
            this.panText.SuspendLayout();
            this.SuspendLayout();
            // 
            // panButtons
            // 
            this.panButtons.Dock = System.Windows.Forms.DockStyle.Right;
            this.panButtons.Location = new System.Drawing.Point(212, 0);
            this.panButtons.Name = "panButtons";
            this.panButtons.Padding = new System.Windows.Forms.Padding(0, 2, 2, 2);
            this.panButtons.Size = new System.Drawing.Size(1, 24);
            this.panButtons.TabIndex = 1;
            // 
            // panText
            // 
            this.panText.Controls.Add(this.textbox);
            this.panText.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panText.Location = new System.Drawing.Point(0, 0);
            this.panText.Name = "panText";
            this.panText.Padding = new System.Windows.Forms.Padding(4);
            this.panText.Size = new System.Drawing.Size(212, 24);
            this.panText.TabIndex = 2;
            // 
            // textbox
            // 
            this.textbox.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.textbox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.textbox.Location = new System.Drawing.Point(4, 4);
            this.textbox.Name = "textbox";
            this.textbox.Size = new System.Drawing.Size(204, 13);
            this.textbox.TabIndex = 1;
            // 
            // ButtonTextBox
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Controls.Add(this.panText);
            this.Controls.Add(this.panButtons);
            this.Name = "ButtonTextBox";
            this.Size = new System.Drawing.Size(213, 24);
            this.panText.ResumeLayout(false);
            this.panText.PerformLayout();
            this.ResumeLayout(false);
        }
        public event EventHandler<ButtonTextBoxEventArgs> ButtonClicked;
        /// <summary>
        /// Zeroing the width and count makes the next AddButton start again at Left 0.
        /// </summary>
        public void RemoveButtons() {
            this.panButtons.Controls.Clear();
            this.panButtons.Width = 0;
            buttonCount = 0;
        }
        private StringAlignment buttonAlignment = StringAlignment.Center;
        public StringAlignment ButtonAlignment {
            get {
                return buttonAlignment;
            }
            // Existing buttons are repositioned only when the value actually changes.
            set {
                if (buttonAlignment != value) {
                    buttonAlignment = value;
                    foreach (ExButton btn in panButtons.Controls) {
                        SetButtonAlignment(btn);
                    }
                }
            }
        }
        public void Clear() {
            textbox.Clear();
        }
        public TextBox GetTextBox() {
            return textbox;
        }

        private EnRenderType renderType = EnRenderType.Default;
        public virtual EnRenderType RenderType {
            get {
                return renderType;
            }
            // Every existing button gets the new type. Metro also reapplies the scheme's border
            // color, while other types leave BorderColor as it was.
            set {
                renderType = value;
                foreach (ExButton button in panButtons.Controls) {
                    button.RenderType = renderType;
                }
                if (renderType == EnRenderType.Metro) {
                    ApplyMetroColorScheme();
                }
            }
        }
        private MetroScheme metroColorScheme = MetroScheme.Blue;
        public virtual MetroScheme MetroColorScheme {
            get {
                return metroColorScheme;
            }
            // The value is dropped unless RenderType is already Metro, so set RenderType first:
            // under Default rendering, assigning Black leaves the scheme at Blue.
            set {
                if (metroColorScheme != value && this.RenderType == EnRenderType.Metro) {
                    metroColorScheme = value;
                    ApplyMetroColorScheme();
                }
            }
        }
        /// <summary>
        /// Black gives a dark gray border, and Orange, Red and Blue give a gray one; any other
        /// scheme leaves BorderColor unchanged.
        /// </summary>
        protected virtual void ApplyMetroColorScheme() {
            switch (metroColorScheme) {
                case MetroScheme.Black:
                    this.BorderColor = Color.DarkGray;
                    break;
                case MetroScheme.Orange:
                case MetroScheme.Red:
                case MetroScheme.Blue:
                    this.BorderColor = Color.Gray;
                    break;
            }
        }
        /// <summary>
        /// The panel widens by each button's width plus a 2-pixel gap, and the button's Left is
        /// buttonCount times that sum. From an empty panel, two 16-pixel buttons get Left 0 and 18
        /// and a panel 36 wide. The descriptor is kept in Tag for Button_Click.
        /// </summary>
        public virtual ExButton AddButton(TextButtonDescriptor buttonDescriptor) {
            ExButton button = new ExButton();
            button.Renderer = renderer.GetButtonRenderer();
            button.Image = buttonDescriptor.Image;
            button.ImageOffset = new Point(0, 0);
            button.CornerRadius = buttonDescriptor.CornerRadius;
            button.Text = "";
            button.DrawFocusRect = false;
            button.Click += new EventHandler(Button_Click);
            button.Width = buttonDescriptor.ButtonSize.Width;
            button.Height = buttonDescriptor.ButtonSize.Height;
            button.ImageSize = buttonDescriptor.ImageSize;
            button.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.panButtons.Controls.Add(button);
            panButtons.Width += button.Width + 2;
            button.Left = buttonCount * (button.Width + 2);
            SetButtonAlignment(button);
            button.Tag = buttonDescriptor;
            buttonCount++;
            return button;
        }

        /// <summary>
        /// Uses this control's Height and Margin. Near puts the top at Margin.Top; Center puts it
        /// at half the height minus half the button (a height of 24 and a button of 18 give 3); Far
        /// puts it at Height minus Margin.Bottom minus the button height.
        /// </summary>
        private void SetButtonAlignment(ExButton button) {
            switch (ButtonAlignment) {
                case StringAlignment.Near:
                    button.Top = this.Margin.Top;
                    break;
                case StringAlignment.Center:
                    button.Top = (this.Height / 2) - (button.Height / 2);
                    break;
                case StringAlignment.Far:
                    button.Top = this.Height - this.Margin.Bottom - button.Height;
                    break;
            }
        }


        public ButtonTextBoxRenderer Renderer {
            get {
                return renderer;
            }
            // The setter only repaints; buttons already added keep the button renderer they got
            // from the previous renderer.
            set {
                renderer = value;
                this.Invalidate();
            }
        }
        public Color BorderColor {
            get {
                return borderColor;
            }
            set {
                borderColor = value;
                this.Invalidate();
            }
        }
        public Color BackgroundColor {
            get {
                return this.backColor;
            }
            // Also sets the inner TextBox's back color, so the text area matches the painted
            // background.
            set {
                this.backColor = value;
                this.textbox.BackColor = value;
                this.Invalidate();
            }
        }
        /// <summary>
        /// The event is raised with the clicked button as sender, not this control, and carries the
        /// descriptor that AddButton stored in the button's Tag.
        /// </summary>
        private void Button_Click(object sender, EventArgs e) {
            if (this.ButtonClicked != null) {
                ButtonTextBoxEventArgs butArgs = new ButtonTextBoxEventArgs();
                butArgs.Descriptor = (sender as Control).Tag as TextButtonDescriptor;
                this.ButtonClicked(sender, butArgs);
            }
        }

        public bool MultiLine {
            get {
                return textbox.Multiline;
            }
            set {
                textbox.Multiline = value;
            }
        }
        public Char PasswordChar {
            get {
                return textbox.PasswordChar;
            }
            set {
                textbox.PasswordChar = value;
            }
        }
        public bool UseSysmtemPasswordChar {
            get {
                return textbox.UseSystemPasswordChar;
            }
            set {
                textbox.UseSystemPasswordChar = value;
            }
        }
        /// <summary>
        /// Reads and writes the inner TextBox, not the UserControl's own text.
        /// </summary>
        public override string Text {
            get {
                return textbox.Text;
            }
            set {
                textbox.Text = value;
            }
        }
        public HorizontalAlignment TextAlign {
            get {
                return textbox.TextAlign;
            }
            set {
                textbox.TextAlign = value;
            }
        }
    }
}
