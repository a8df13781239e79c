/*
 * A progress control drawn either as a filled bar or as a ring of radial lines, chosen by
 * ProgressStyle. Throwing setters keep Value between Minimum and Maximum, and every appearance or
 * range change calls DoRefresh to repaint. OnPaint turns Value into a whole-number percentage and
 * sizes the fill, the text and the ring's line opacities from it. It uses the Office 2007, Office
 * 2003 or plain painting routines of the style objects, according to VisualStyle. When Animate is
 * on, a timer drives an endless loop: the bar style steps Value and wraps at Maximum, and the
 * circle style rotates MyAnimationStartLine. Turning Animate off resets Value to Minimum.
 */
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib.Design;
using Microsoft.Win32;
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Reflection;
using System.ComponentModel;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    #region ELProgress Control
    [ToolboxItem(true)]
    [LicenseProvider(typeof(KWF1LicenseProvider))]
    [Designer(typeof(ELProgressDesigner))]
    public class ELProgress : KControlBase
    {
        #region Constructor, Private Variables

        public ELProgress()
        {
            InitializeComponent();
            // CheckLicense runs only when the constructor is called from an assembly other than
            // the one defining ELProgress, so instances created inside this library skip it.
            if (Assembly.GetCallingAssembly() != typeof(ELProgress).Assembly)
                KWF1LicenseProvider.CheckLicense(typeof(ELProgress), this);
            // The child styles get this control as Parent so their property changes can request a
            // repaint here.
            PBarStyle.Parent = this;
            PCircleStyle.Parent = this;
            MyTimer.Tick += new EventHandler(MyTimer_Tick);
        }

        private System.ComponentModel.IContainer components;
        protected ELBarProgressStyle PBarStyle = new ELBarProgressStyle();
        protected ELCircleProgressStyle PCircleStyle = new ELCircleProgressStyle();
        protected ProgressStyle PProgressStyle;
        protected ProgressBarLayout PBarLayout;
        protected int PMaximum = 100;
        protected int PMinimum = 0;
        protected int PStep = 10;
        protected int PValue;
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Default;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
        protected bool PAnimate = false;
        protected int PAnimationSpeed = 100;
        private System.Drawing.Drawing2D.GraphicsPath MyGraphicsPath = new System.Drawing.Drawing2D.GraphicsPath();
        private Timer MyTimer = new Timer();
        /// <summary>
        /// Line of the ring where the fading trail starts in the circle animation; the tick handler
        /// keeps it between 1 and LineCount.
        /// </summary>
        private int MyAnimationStartLine = 1;     
        #endregion

        #region Visible Not Implemented
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Color BackColor
        {
            // The control always reports a transparent background and ignores any color assigned.
            get
            {
                return Color.Transparent;
            }
            set
            {
                base.BackColor = Color.Transparent;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override Image BackgroundImage
        {
            get
            {
                return base.BackgroundImage;
            }
            // Any image assigned is discarded, so BackgroundImage stays null.
            set
            {
                base.BackgroundImage = null;
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override System.Windows.Forms.ImageLayout BackgroundImageLayout
        {
            get
            {
                return base.BackgroundImageLayout;
            }
            set
            {
                base.BackgroundImageLayout = value;
            }
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override Font Font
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

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override Color ForeColor
        {
            get
            {
                return base.ForeColor;
            }
            set
            {
                base.ForeColor = value;
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                base.Text = value;
            }
        } 
        #endregion

        #region Public Properties

        #region BarStyle Property
        [Category("Appearance")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the BarStyle of the Control.")]
        public ELBarProgressStyle BarStyle
        {
            get
            {
                return PBarStyle;
            }
            set
            {
                PBarStyle = value;
                PBarStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeBarStyle()
        {
            return !PBarStyle.IsDefault;
        } 
        #endregion

        #region CircleStyle Property
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("Appearance"), Description("Indicates the CircleStyle of the Control.")]
        public ELCircleProgressStyle CircleStyle
        {
            get
            {
                return PCircleStyle;
            }
            set
            {
                PCircleStyle = value;
                PCircleStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeCircleStyle()
        {
            return !PCircleStyle.IsDefault;
        } 
        #endregion

        #region ProgressStyle Property
        [Category("Appearance")]
        [Description("Indicates the ProgressStyle of the ELProgress Control."), DefaultValue(ProgressStyle.Bar)]
        public ProgressStyle ProgressStyle
        {
            get
            {
                return PProgressStyle;
            }
            set
            {
                PProgressStyle = value;
                DoRefresh();
            }
        } 
        #endregion

        #region BarLayout Property
        [Description("Indicates the BarLayout when ProgressStyle is Bar."), Category("Appearance"), DefaultValue(ProgressBarLayout.Horizontal)]
        public ProgressBarLayout BarLayout
        {
            get
            {
                return PBarLayout;
            }
            set
            {
                // In the designer, with the bar style, a real layout change swaps Width and
                // Height: 200×20 becomes 20×200, so the bar keeps its proportions in the new
                // direction.
                if (PBarLayout != value && PProgressStyle == ProgressStyle.Bar && DesignMode)
                {
                    this.Size = new Size(this.Height, this.Width);
                }
                PBarLayout = value;
                DoRefresh();
            }
        } 
        #endregion

        #region Maximum Property
        [DefaultValue(100), Category("Behavior"), Description("Indicates the Maximum value of Progress.")]
        public int Maximum
        {
            get
            {
                return PMaximum;
            }
            set
            {
                // Maximum equal to Minimum is allowed; only a lower value throws.
                if (value < PMinimum)
                {
                    throw new ArgumentException("Maximum cannot be lower than Minimum.");
                }
                PMaximum = value;
                DoRefresh();
            }
        } 
        #endregion

        #region Minimum Property
        [DefaultValue(0), Category("Behavior"), Description("Indicates the Minimum value of Progress.")]
        public int Minimum
        {
            get
            {
                return PMinimum;
            }
            set
            {
                if (value > PMaximum)
                {
                    throw new ArgumentException("Minimum cannot be higher than Maximum.");
                }
                PMinimum = value;
                DoRefresh();
            }
        } 
        #endregion

        #region Value Property
        [DefaultValue(0), Category("Behavior"), Description("Indicates the Value of Progress.")]
        public int Value
        {
            get
            {
                return PValue;
            }
            set
            {
                // Both bounds are inclusive: with Min 0 and Max 100, 0 and 100 are accepted and
                // 101 throws.
                if (value > PMaximum || value < PMinimum)
                {
                    throw new ArgumentException("Value should be between Minimum and Maximum.");
                }
                PValue = value;
                DoRefresh();
            }
        }
        #endregion

        #region Step Property
        [Category("Behavior"), DefaultValue(10), Description("Indicates the Step of Progress when PerformStep is called")]
        public int Step
        {
            get
            {
                return PStep;
            }
            set
            {
                // Only an upper limit is checked, against the current range. With Min 0 and Max
                // 100, a Step of 100 is accepted and 101 throws.
                if (value > PMaximum - PMinimum)
                {
                    throw new ArgumentException("Step cannot be more than Maximum - Minimum.");
                }
                PStep = value;
                DoRefresh();
            }
        } 
        #endregion

        #region Office2003Scheme
        [DefaultValue(Office2003Schemes.Default), Category("Appearance"), Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        public Office2003Schemes Office2003Scheme
        {
            get
            {
                return POffice2003Scheme;
            }
            set
            {
                POffice2003Scheme = value;
                DoRefresh();
            }
        } 
        #endregion

        #region VisualStyle Property
        [DefaultValue(ControlVisualStyles.Office2007), Category("Appearance"), Description("Indicates the VisualStyle of the Control.")]
        public ControlVisualStyles VisualStyle
        {
            get
            {
                return PVisualStyle;
            }
            set
            {
                PVisualStyle = value;
                DoRefresh();
            }
        }

        [DefaultValue(Office2007Schemes.Blue), Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007."), Category("Appearance")]
        public Office2007Schemes Office2007Scheme
        {
            get
            {
                return POffice2007Scheme;
            }
            set
            {
                POffice2007Scheme = value;
                DoRefresh();
            }
        } 
        #endregion

        #region Animate
        [DefaultValue(false), Description("Causes the ELProgress to animate the progress with an endless loop."), Category("Behavior")]
        public bool Animate
        {
            get
            {
                return PAnimate;
            }
            set
            {
                PAnimate = value;
                if (PAnimate)
                {
                    if (!MyTimer.Enabled)
                    {
                        MyAnimationStartLine = 1;
                        Value = PMinimum;
                        MyTimer.Interval = PAnimationSpeed;
                        MyTimer.Start();
                    }
                }
                else
                {
                    // Stopping always puts the value back to Minimum.
                    MyTimer.Stop();
                    Value = PMinimum;
                }
            }
        } 
        #endregion

        #region AnimationSpeed
        [DefaultValue(100), Category("Behavior"), Description("Indicates the AnimationSpeed of Progress when Animated.")]
        public int AnimationSpeed
        {
            get
            {
                return PAnimationSpeed;
            }
            set
            {
                // Applied to the timer at once; the Windows Forms Timer rejects intervals below 1
                // with an exception.
                PAnimationSpeed = value;
                MyTimer.Interval = PAnimationSpeed;
            }
        } 
        #endregion
        #endregion

        #region MyTimer_Tick - Animation Timer Tick (Private Method)
        private void MyTimer_Tick(object sender, EventArgs e)
        {
            // The timer is paused while the step is handled and started again afterwards, so the
            // next interval counts from the end of this step.
            MyTimer.Stop();
            if (PAnimate)
            {
                if (PProgressStyle == ProgressStyle.Bar)
                {
                    // PerformStep wraps Value from Maximum back to Minimum while animating, which
                    // makes the bar loop.
                    PerformStep();
                }
                else
                {
                    // Advances the ring's starting line; with 12 lines it goes 1, 2, … 12, then
                    // back to 1.
                    if (MyAnimationStartLine < PCircleStyle.LineCount)
                    {
                        MyAnimationStartLine++;
                    }
                    else
                    {
                        MyAnimationStartLine = 1;
                    }
                    DoRefresh();
                }
                MyTimer.Start();
            }
            else
            {
                // A tick that arrives after Animate went false resets the start line and Value,
                // and the timer is not started again.
                MyAnimationStartLine = 1;
                Value = PMinimum;
            }
        } 
        #endregion

        #region OnPaint
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (PProgressStyle == ProgressStyle.Bar)
            {
                Rectangle MyBaseRectangle = new Rectangle(0, 0, this.Width, this.Height);

                this.MyGraphicsPath.Reset();
                // The border path is rebuilt from the current size on each paint, and the same
                // path shapes the background, the fill and the border below.
                this.MyGraphicsPath = this.PBarStyle.BorderStyle.GetGraphicsPath(new Rectangle(0, 0, this.Width, this.Height));
                // A background with PaintType Empty skips both Office routines and goes to the
                // plain PaintPath call.
                if (PVisualStyle == ControlVisualStyles.Office2007 && this.PBarStyle.BackgroundStyle.PaintType != PaintTypes.Empty)
                {
                    PBarStyle.BackgroundStyle.PaintOffice2007BackgroundPath(e.Graphics, MyBaseRectangle, MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.Normal, ControlStates.Normal, (PBarStyle.BorderStyle.BorderType == BorderTypes.Rounded));
                }
                else if (PVisualStyle == ControlVisualStyles.Office2003 && this.PBarStyle.BackgroundStyle.PaintType != PaintTypes.Empty)
                {
                    PBarStyle.BackgroundStyle.PaintOffice2003Path(e.Graphics, MyBaseRectangle, MyGraphicsPath, POffice2003Scheme, ControlStates.Normal, (PBarStyle.BorderStyle.BorderType == BorderTypes.Rounded));
                }
                else
                {
                    PBarStyle.BackgroundStyle.PaintPath(e.Graphics, MyGraphicsPath, MyBaseRectangle, (PBarStyle.BorderStyle.BorderType == BorderTypes.Rounded));
                }

                Rectangle MyBarRectangle = Rectangle.Empty;
                int MyPercentage = 0;

                if (PAnimate)
                {
                    // Example: Min 0, Max 100, Value 40 gives 40. A zero range (Min equal to Max)
                    // counts as a range of 1, so it gives 0.
                    MyPercentage = Convert.ToInt32(Convert.ToSingle(PValue - PMinimum) / Convert.ToSingle(Math.Max(1, PMaximum - PMinimum)) * 100.0f);

                    int MyAnimationSize = 0;
                    int MyMask = 0;
                    if (PBarLayout == ProgressBarLayout.Horizontal)
                    {
                        // The moving block is AnimationSize percent of the width: 20 on a
                        // 200-pixel control gives 40 pixels.
                        MyAnimationSize = Convert.ToInt32(Convert.ToSingle(PBarStyle.AnimationSize) / 100.0f * this.Width);
                        // MyMask slides the block's left edge from -size at 0 percent to Width at
                        // 100 percent, so the block enters at the left and leaves at the right.
                        // With Width 200 and size 40, 50 percent gives -40 + 240/100×50 = 80,
                        // covering 80 to 120.
                        MyMask = -MyAnimationSize + Convert.ToInt32(Convert.ToSingle(this.Width + MyAnimationSize) / 100.0f * MyPercentage);
                        if (this.RightToLeft == System.Windows.Forms.RightToLeft.Yes)
                        {
                            // Right-to-left mirrors the block so that it travels from the right
                            // edge leftward.
                            MyBarRectangle = new Rectangle(this.Width - (MyMask + MyAnimationSize), 0, MyAnimationSize, this.Height);
                        }
                        else
                        {
                            MyBarRectangle = new Rectangle(MyMask, 0, MyAnimationSize, this.Height);
                        }
                    }
                    else
                    {
                        MyAnimationSize = Convert.ToInt32(Convert.ToSingle(PBarStyle.AnimationSize) / 100.0f * this.Height);
                        // Vertically the offset runs over the height only. At 0 percent the block
                        // sits at the bottom, at y = Height - size, and at 100 percent it ends
                        // just above the top, at y = -size.
                        MyMask = Convert.ToInt32(Convert.ToSingle(this.Height) / 100.0f * MyPercentage);
                        MyBarRectangle = new Rectangle(0, this.Height - (MyMask + MyAnimationSize), this.Width, MyAnimationSize);
                    }
                }
                else
                {
                    MyPercentage = Convert.ToInt32(Convert.ToSingle(PValue - PMinimum) / Convert.ToSingle(Math.Max(1, PMaximum - PMinimum)) * 100.0f);

                    int MyBarSize = 0;
                    if (this.PBarLayout == ProgressBarLayout.Horizontal)
                    {
                        // Static fill width from the percentage: 40 percent of 200 pixels gives
                        // 80.
                        MyBarSize = Convert.ToInt32(Convert.ToSingle(MyPercentage) / 100.0f * this.Width);
                        // Right-to-left anchors the fill to the right edge; the vertical layout
                        // below fills upward from the bottom.
                        if (this.RightToLeft == System.Windows.Forms.RightToLeft.Yes)
                        {
                            MyBarRectangle = new Rectangle(this.Width - MyBarSize, 0, MyBarSize, this.Height);
                        }
                        else
                        {
                            MyBarRectangle = new Rectangle(0, 0, MyBarSize, this.Height);
                        }
                    }
                    else
                    {
                        MyBarSize = Convert.ToInt32(Convert.ToSingle(MyPercentage) / 100.0f * this.Height);
                        MyBarRectangle = new Rectangle(0, this.Height - MyBarSize, this.Width, MyBarSize);
                    }
                }

                // The clip limits the foreground painting to the bar rectangle. It is removed
                // right after, so the text and border can use the whole control.
                e.Graphics.SetClip(MyBarRectangle);
                if (PVisualStyle == ControlVisualStyles.Office2007)
                {
                    PBarStyle.ForegroundStyle.PaintOffice2007BackgroundPath(e.Graphics, MyBarRectangle, MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.Progress, ControlStates.Active, (PBarStyle.BorderStyle.BorderType == BorderTypes.Rounded));
                }
                else if (PVisualStyle == ControlVisualStyles.Office2003)
                {
                    PBarStyle.ForegroundStyle.PaintOffice2003Path(e.Graphics, MyBarRectangle, MyGraphicsPath, POffice2003Scheme, ControlStates.Active, (PBarStyle.BorderStyle.BorderType == BorderTypes.Rounded));
                }
                else
                {
                    PBarStyle.ForegroundStyle.PaintPath(e.Graphics, MyGraphicsPath, MyBarRectangle, (PBarStyle.BorderStyle.BorderType == BorderTypes.Rounded));
                }
                e.Graphics.ResetClip();

                // The percentage text is hidden during animation, where Value only marks the
                // moving block's position.
                if (PBarStyle.TextVisible && !PAnimate)
                {
                    Rectangle MyTextRectangle = PBarStyle.BorderStyle.GetInnerRectangle(MyBaseRectangle);
                    Matrix MyTransformMatrix = e.Graphics.Transform.Clone();
                    // For the vertical bar, the origin moves to the bottom-left and the axes turn
                    // 270 degrees so the text reads bottom to top. The text rectangle swaps its
                    // coordinates and size to match the rotated axes, and the saved transform is
                    // put back after drawing.
                    if (PBarLayout == ProgressBarLayout.Vertical)
                    {
                        e.Graphics.TranslateTransform(0, this.Height);
                        e.Graphics.RotateTransform(270);
                        MyTextRectangle = new Rectangle(MyTextRectangle.Top, MyTextRectangle.Left, MyTextRectangle.Height, MyTextRectangle.Width);
                    }

                    string MyPercString = string.Empty;
                    // Left alignment places the sign first, as in % 40; otherwise the text is 40
                    // %.
                    if (PBarStyle.PercentageAlignment == LeftRightAlignment.Left)
                    {
                        MyPercString = "% " + MyPercentage.ToString();
                    }
                    else
                    {
                        MyPercString = MyPercentage.ToString() + " %";
                    }
                    PBarStyle.TextStyle.PaintWithText(e.Graphics, MyTextRectangle, this.RightToLeft, MyPercString);
                    if (PBarLayout == ProgressBarLayout.Vertical)
                    {
                        e.Graphics.Transform = MyTransformMatrix;
                    }
                }

                // The border is drawn last so that it lies on top of the background and the fill.
                if (PVisualStyle == ControlVisualStyles.Office2007)
                {
                    PBarStyle.BorderStyle.PaintOffice2007WithGraphicsPath(e.Graphics, MyGraphicsPath, POffice2007Scheme, ControlStates.Normal);
                }
                else
                {
                    PBarStyle.BorderStyle.Paint(e.Graphics, new Rectangle(0, 0, this.Width, this.Height), (PVisualStyle == ControlVisualStyles.Office2003), Office2003BorderColors.DarkShadow);
                }

            }
            else
            {
                SmoothingMode MySmoothingMode = e.Graphics.SmoothingMode;
                // The caller's smoothing mode is saved, switched to high quality for the
                // round-capped lines, and restored at the end.
                e.Graphics.SmoothingMode = SmoothingMode.HighQuality;
                // The Office styles override the circle's own LineColor. The pen below is created
                // with LineColor, but each drawn line resets the pen color to MyLineColor with its
                // own alpha.
                Color MyLineColor = PCircleStyle.LineColor;
                if (this.PVisualStyle == ControlVisualStyles.Office2007)
                {
                    MyLineColor = PBarStyle.BorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal);
                }
                else if (this.PVisualStyle == ControlVisualStyles.Office2003)
                {
                    MyLineColor = Office2003Colors.MenuBorder;
                }
                Pen MyPen = new Pen(PCircleStyle.LineColor);
                MyPen.StartCap = LineCap.Round;
                MyPen.EndCap = LineCap.Round;
                MyPen.Width = (float)this.PCircleStyle.LineSize;
                // Angles are in degrees, with 0 pointing right and growing clockwise on screen
                // because y grows downward; 270 is the top.
                double MyAngle = 270;
                PointF MyCircleCenter = new PointF(this.Width / 2, this.Height / 2);
                // Each line gets an equal share of the circle, so 12 lines are 30 degrees apart.
                double MyAngleIncrement = (360.0 / Convert.ToDouble(PCircleStyle.LineCount));
                if (PAnimate)
                {
                    // The animated ring draws every line, starting at MyAnimationStartLine and
                    // going round, with alpha rising by one step per line. The trail therefore
                    // fades behind the last and most opaque line. With 12 lines and alpha 255 the
                    // step is 21, giving 21, 42, … 252.
                    int MyStartLine = MyAnimationStartLine;
                    byte MyAlphaIncrement = Convert.ToByte(Convert.ToSingle(MyLineColor.A) / Convert.ToSingle(PCircleStyle.LineCount));
                    byte MyAlpha = 0;
                    for (int x = 0; x < PCircleStyle.LineCount; x++)
                    {
                        MyAngle = MyAngleIncrement * MyStartLine;
                        if (MyAlpha + MyAlphaIncrement > PCircleStyle.LineColor.A)
                        {
                            MyAlpha = PCircleStyle.LineColor.A;
                        }
                        else
                        {
                            MyAlpha += MyAlphaIncrement;
                        }
                        MyPen.Color = Color.FromArgb(MyAlpha, MyLineColor);

                        e.Graphics.DrawLine(MyPen, this.GetLineCoordinate(MyCircleCenter, this.PCircleStyle.InnerRadius, MyAngle), this.GetLineCoordinate(MyCircleCenter, this.PCircleStyle.OuterRadius, MyAngle));
                        // The line index wraps to 0 after the last line; index 0 and index
                        // LineCount both land at 0 degrees.
                        MyStartLine++;
                        if (MyStartLine == this.PCircleStyle.LineCount)
                        {
                            MyStartLine = 0;
                        }
                    }
                }
                else
                {
                    // The static ring fills clockwise from the top, with each line standing for
                    // 100/LineCount percent. Lines already passed are fully opaque, the line in
                    // progress gets a proportional alpha, and drawing stops at the first
                    // transparent line. With 10 lines at 35 percent, three lines are opaque, the
                    // fourth gets (35-30)/10×255 rounded to 128, and the fifth ends the loop.
                    byte MyAlpha = MyLineColor.A;
                    double MyAlphaIncrement = 100.0 / PCircleStyle.LineCount;
                    double MyPercentage = Convert.ToDouble(PValue - PMinimum) / Convert.ToDouble(PMaximum - PMinimum) * 100.0;
                    for (int x = 0; x < PCircleStyle.LineCount; x++)
                    {
                        // A Value of 0 draws every line at alpha 128 in the designer, so the ring
                        // stays visible, and draws nothing at run time.
                        if (PValue == 0 && DesignMode)
                        {
                            MyAlpha = 128;
                        }
                        else if (PValue == 0)
                        {
                            MyAlpha = 0;
                        }
                        else if (MyPercentage >= MyAlphaIncrement * (x + 1))
                        {
                            MyAlpha = MyLineColor.A;
                        }
                        else if (MyPercentage > MyAlphaIncrement * x)
                        {
                            MyAlpha = Convert.ToByte((MyPercentage - MyAlphaIncrement * x) / MyAlphaIncrement * MyLineColor.A);
                        }
                        else
                        {
                            MyAlpha = 0;
                        }
                        MyPen.Color = Color.FromArgb(MyAlpha, MyLineColor);
                        if (MyAlpha == 0)
                        {
                            break;
                        }
                        else
                        {
                            e.Graphics.DrawLine(MyPen, this.GetLineCoordinate(MyCircleCenter, this.PCircleStyle.InnerRadius, MyAngle), this.GetLineCoordinate(MyCircleCenter, this.PCircleStyle.OuterRadius, MyAngle));
                            MyAngle += MyAngleIncrement;
                        }
                    }
                }
                MyPen.Dispose();
                e.Graphics.SmoothingMode = MySmoothingMode;
            }
        }
        #endregion

        #region GetLineCoordinate (Private Method)
        private PointF GetLineCoordinate(PointF MyCircleCenter, int MyRadius, double MyAngle)
        {
            // Converts degrees to radians and returns the point at that radius from the center;
            // center (50,50), radius 10 and 270 degrees give about (50,40).
            double MyDeg2Rad = (Math.PI * MyAngle) / 180.0;
            return new PointF(MyCircleCenter.X + MyRadius * (float)Math.Cos(MyDeg2Rad), MyCircleCenter.Y + MyRadius * (float)Math.Sin(MyDeg2Rad));
        }
        #endregion

        #region PerformStep
        /// <summary>
        /// A step past Maximum stops at Maximum, and a negative step past Minimum at Minimum. Only
        /// while animating does a step taken at Maximum wrap back to Minimum, so the bar loops forever.
        /// </summary>
        public void PerformStep()
        {
            // The wrap test comes first, so while animating, a step taken at Maximum returns to
            // Minimum instead of staying there. With Min 0, Max 100 and Step 30, the value goes
            // 90, 100, 0.
            if (PValue == PMaximum && PAnimate)
            {
                Value = PMinimum;
            }
            else if (PValue + PStep > PMaximum)
            {
                Value = PMaximum;
            }
            else if (PValue + PStep < PMinimum)
            {
                Value = PMinimum;
            }
            else
            {
                Value = PValue + PStep;
            }
        }
        #endregion

        #region Dispose
        protected override void Dispose(bool disposing)
        {

            if (disposing && (components != null))
            {
                components.Dispose();
            }
            if (disposing)
            {
                if (MyGraphicsPath != null)
                {
                    this.MyGraphicsPath.Dispose();
                }
                // The timer is stopped before it is disposed. The timer, path and component
                // container are released only on an explicit Dispose, not from a finalizer.
                if (MyTimer.Enabled)
                {
                    MyTimer.Stop();
                }
                MyTimer.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region InitializeComponent
        /// <summary>
        /// Creates the component container that Dispose releases.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        } 
        #endregion

    }
    #endregion
}
