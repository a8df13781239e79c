/*
 * Paints tool strips, menu strips, status strips, context menus and drop-down menus by overriding
 * the ToolStripProfessionalRenderer hooks. Each hook reads its colors from the current
 * IOffice2007Colors theme, swapping in the Classic-prefixed colors when RendererStyle is Classic.
 * It then either draws through the shared Office2007Painter or falls back to the base renderer for
 * strips and states it does not handle. The theme and the painter are shared state: the painter's
 * Colors is assigned only by the CurrentColorTheme setter, so set that property before painting to
 * keep both in step.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;
using System.ComponentModel;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Provides a theme aware imitation of the Microsoft Office 2007 Renderer.
    /// </summary>
    public class ToolStripOffice2007Renderer : ToolStripProfessionalRenderer
    {
        #region Private Fields

        /// <summary>
        /// Chooses between the Modern and Classic drawing paths in every override that checks it.
        /// It is read directly, so a change shows up at the next paint.
        /// </summary>
        private ToolStripRendererStyle PRendererStyle;
        /// <summary>
        /// Starts as a blue theme so color lookups never meet a null theme before CurrentColorTheme
        /// is assigned. Assigning null through the setter would make every color read in the
        /// overrides throw.
        /// </summary>
        private IOffice2007Colors PCurrentColorTheme = new Office2007BlueColors();
        /// <summary>
        /// One painter is reused for every paint call, so its Colors must track PCurrentColorTheme
        /// through the CurrentColorTheme setter.
        /// </summary>
        private Office2007Painter MyOffice2007Painter = new Office2007Painter();

        #endregion Private Fields

        #region Constructor

        /// <summary>
        /// Initializes a new instance of the ToolStripOffice2007Renderer class.
        /// </summary>
        public ToolStripOffice2007Renderer()
            : base()
        {
        }

        /// <summary>
        /// Initializes a new instance of the ToolStripOffice2007Renderer and sets its CurrentColorTable property.
        /// </summary>
        /// <param name="colorTable">The ColorTable to set the renderer colors to.</param>
        public ToolStripOffice2007Renderer(ProfessionalColorTable colorTable)
            : base(colorTable)
        {
        }

        #endregion Constructor

        #region Overrides

        /// <summary>
        /// Replaces the theme used for all later painting. Nothing is invalidated here, so existing
        /// strips change only when they next repaint.
        /// </summary>
        [Description("Indicates the current ColorTheme the Renderer uses.")]
        public IOffice2007Colors CurrentColorTheme
        {
            get
            {
                return this.PCurrentColorTheme;
            }
            set
            {
                this.PCurrentColorTheme = value;
                // Keeps the painter's colors in step with the theme the renderer reads. Without
                // this, painter-drawn parts such as selections and checks would keep the old
                // colors while text and separators switch.
                this.MyOffice2007Painter.Colors = this.PCurrentColorTheme;
            }
        }

        /// <summary>
        /// Only Classic is tested against in most overrides; any other value takes the Modern path,
        /// except in the menu-item and image-margin code, which test Modern or Classic directly.
        /// </summary>
        [Description("Indicates the style of the renderer, Modern or Classic.")]
        public ToolStripRendererStyle RendererStyle
        {
            get
            {
                return this.PRendererStyle;
            }
            set
            {
                this.PRendererStyle = value;
            }
        }

        /// <summary>
        /// Draws drop-down arrows and also serves the split-button code, which calls this method
        /// directly to put the arrow on top of its own background.
        /// </summary>
        protected override void OnRenderArrow(ToolStripArrowRenderEventArgs e)
        {
            Rectangle ArrowRectangle = e.ArrowRectangle;

            // A zero-width or zero-height arrow rectangle draws nothing.
            if (ArrowRectangle.Width > 0)
            {
                if (e.ArrowRectangle.Height > 0)
                {
                    Color light = this.PCurrentColorTheme.ArrowLight;
                    Color dark = this.PCurrentColorTheme.ArrowDark;
                    Color disabled = this.PCurrentColorTheme.ArrowDisabled;

                    // Classic mode replaces all three arrow colors with their Classic
                    // counterparts.
                    if (this.PRendererStyle == ToolStripRendererStyle.Classic)
                    {
                        light = this.PCurrentColorTheme.ClassicArrowLight;
                        dark = this.PCurrentColorTheme.ClassicArrowDark;
                        disabled = this.PCurrentColorTheme.ClassicArrowDisabled;
                    }

                    Graphics g = e.Graphics;

                    // A disabled item uses the disabled color for both shades, giving a flat
                    // arrow.
                    Color lightColor = e.Item.Enabled ? light : disabled;
                    Color darkColor = e.Item.Enabled ? dark : disabled;

                    Rectangle ArrowBounds = e.ArrowRectangle;

                    switch (e.Direction)
                    {
                        case ArrowDirection.Up:
                        case ArrowDirection.Down:

                            // Exact type checks mean subclasses of these buttons take the general
                            // branch. For a ToolStripDropDownButton with ArrowRectangle
                            // (20,0,10,22), the arrow box becomes (20,10,5,3); a split button gets
                            // (23,10,5,3).
                            if (e.Item.GetType() == typeof(ToolStripDropDownButton))
                                ArrowBounds = new Rectangle(ArrowBounds.X, ArrowBounds.Y + 10, 5, 3);
                            else if (e.Item.GetType() == typeof(ToolStripSplitButton))
                                ArrowBounds = new Rectangle(ArrowBounds.X + 3, ArrowBounds.Y + 10, 5, 3);
                            else
                                ArrowBounds = new Rectangle(ArrowBounds.X + 3, ArrowBounds.Y + 10, ArrowBounds.Width - 6, ArrowBounds.Height - 17);
                            break;
                        case ArrowDirection.Left:
                        case ArrowDirection.Right:
                            // Left and right arrows are shifted 5 px in from the top-left and lose
                            // 5 px of width and 10 px of height.
                            ArrowBounds = new Rectangle(ArrowBounds.X + 5, ArrowBounds.Y + 5, ArrowBounds.Width - 5, ArrowBounds.Height - 10);
                            break;
                    }

                    MyOffice2007Painter.DrawArrow(g, ArrowBounds, lightColor, darkColor, e.Direction);
                }
            }
        }

        /// <summary>
        /// Draws the button background of the specified ToolStripButton.
        /// </summary>
        /// <param name="e">A ToolStripItemRenderEventArgs that contains the event data.</param>
        protected override void OnRenderButtonBackground(ToolStripItemRenderEventArgs e)
        {
            // Classic mode uses the `as` result without a null test, so the item is expected to be
            // a ToolStripButton.
            if (this.PRendererStyle == ToolStripRendererStyle.Classic)
            {
                ToolStripButton b = e.Item as ToolStripButton;

                Rectangle drawRectangle = new Rectangle(Point.Empty, b.Size);
                // One pixel is removed from width and height because an outline drawn with
                // DrawRectangle covers Width+1 by Height+1 pixels; this keeps the right and bottom
                // edges inside the item.
                drawRectangle.Width -= 1;
                drawRectangle.Height -= 1;

                // Pressed or checked buttons get the pressed look, a merely hovered button the
                // raised look, and an idle button nothing.
                if (b.Pressed || b.Selected || b.Checked)
                    MyOffice2007Painter.DrawClassicButtonBase(e.Graphics, drawRectangle, b.Pressed || b.Checked);
                return;
            }

            ToolStripButton targetButton = (ToolStripButton)e.Item;
            Graphics g = e.Graphics;

            Rectangle bounds = new Rectangle(Point.Empty, targetButton.Size);
            bounds.Width -= 1;
            bounds.Height -= 1;

            // Hover is drawn first and the pressed or checked selection may then be painted over
            // it, so a hovered, checked button shows both layers in that order.
            if (targetButton.Selected)
                MyOffice2007Painter.DrawGallerySelection(g, bounds, GallerySelectionSate.Hover);
            if (targetButton.Pressed)
                MyOffice2007Painter.DrawGallerySelection(g, bounds, GallerySelectionSate.Pressed);
            else if (targetButton.Checked)
                MyOffice2007Painter.DrawGallerySelection(g, bounds, GallerySelectionSate.Selected);
        }

        /// <summary>
        /// Draws the background of a ToolStripDropDownButton.
        /// </summary>
        /// <param name="e">A ToolStripItemRenderEventArgs that contains the event data.</param>
        protected override void OnRenderDropDownButtonBackground(ToolStripItemRenderEventArgs e)
        {
            // Classic drop-down buttons ignore a checked state; only pressed and hover are
            // painted.
            if (this.PRendererStyle == ToolStripRendererStyle.Classic)
            {
                ToolStripDropDownButton b = e.Item as ToolStripDropDownButton;

                Rectangle drawRectangle = new Rectangle(Point.Empty, b.Size);
                drawRectangle.Width -= 1;
                drawRectangle.Height -= 1;


                if (b.Pressed || b.Selected)
                    MyOffice2007Painter.DrawClassicButtonBase(e.Graphics, drawRectangle, b.Pressed);
                return;
            }

            // A pressed Modern drop-down button gets a flat fill with a single-pixel border, the
            // same look as a pressed top-level menu item.
            if (e.Item.Pressed)
            {
                Rectangle bounds = new Rectangle(0, 0, e.Item.Width - 1, e.Item.Height - 1);

                using (SolidBrush b = new SolidBrush(this.CurrentColorTheme.SeparatorMenuLight))
                using (Pen p = new Pen(this.CurrentColorTheme.MenuBorder))
                {
                    e.Graphics.FillRectangle(b, bounds);
                    e.Graphics.DrawRectangle(p, bounds);
                }
            }
            else if (e.Item.Selected)
            {
                Graphics g = e.Graphics;

                Rectangle bounds = new Rectangle(Point.Empty, e.Item.Size);
                bounds.Width -= 1;
                bounds.Height -= 1;

                MyOffice2007Painter.DrawGallerySelection(g, bounds, GallerySelectionSate.Hover);
            }
        }

        /// <summary>
        /// Draws the CheckMark
        /// </summary>
        /// <param name="e">A ToolStripItemImageRenderEventArgs that contains the event data.</param>
        protected override void OnRenderItemCheck(ToolStripItemImageRenderEventArgs e)
        {
            // Classic mode hands the whole event to the painter, which then handles every item
            // type itself.
            if (this.PRendererStyle == ToolStripRendererStyle.Classic)
            {
                MyOffice2007Painter.DrawClassicItemCheck(e);
                return;
            }

            // Only menu items supply a real check state; any other item type is drawn as
            // Unchecked.
            CheckState stateSingle = CheckState.Unchecked;

            if (e.Item is ToolStripMenuItem)
            {
                ToolStripMenuItem mnu = (ToolStripMenuItem)e.Item;

                stateSingle = mnu.CheckState;
            }

            MyOffice2007Painter.DrawCheckBox(e.Graphics, e.Item.Bounds, e.ImageRectangle, stateSingle);
        }

        protected override void OnRenderMenuItemBackground(ToolStripItemRenderEventArgs e)
        {
            // Only menu-type strips are custom drawn; any other strip falls to the base renderer
            // at the end.
            if (e.ToolStrip is MenuStrip || e.ToolStrip is ContextMenuStrip || e.ToolStrip is ToolStripDropDownMenu)
            {
                // The pressed look applies only to top-level items on a MenuStrip; a pressed item
                // inside a drop-down falls through to the selected branch.
                if (e.Item.Pressed && e.ToolStrip is MenuStrip)
                {
                    Rectangle targetRectangle = new Rectangle(0, 0, e.Item.Width - 1, e.Item.Height - 1);

                    if (this.PRendererStyle == ToolStripRendererStyle.Classic)
                    {
                        // Classic pressed items use a vertical gradient from ClassicMenuBegin to
                        // ClassicMenuEnd inside a ClassicMenuBorder outline.
                        using (Pen p = new Pen(this.CurrentColorTheme.ClassicMenuBorder))
                        using (LinearGradientBrush brush = new LinearGradientBrush(targetRectangle, this.CurrentColorTheme.ClassicMenuBegin, this.CurrentColorTheme.ClassicMenuEnd, LinearGradientMode.Vertical))
                        {
                            e.Graphics.FillRectangle(brush, targetRectangle);
                            e.Graphics.DrawRectangle(p, targetRectangle);
                        }
                    }
                    else
                    {
                        using (SolidBrush b = new SolidBrush(this.CurrentColorTheme.SeparatorMenuLight))
                        using (Pen p = new Pen(this.CurrentColorTheme.MenuBorder))
                        {
                            e.Graphics.FillRectangle(b, targetRectangle);
                            e.Graphics.DrawRectangle(p, targetRectangle);
                        }
                    }
                }
                else if (e.Item.Selected && e.Item.Enabled)
                {
                    Rectangle bounds = new Rectangle(Point.Empty, e.Item.Size);

                    if (e.ToolStrip is MenuStrip)
                    {
                        bounds.Width -= 1;
                        bounds.Height -= 1;
                    }
                    else
                    {
                        // Drop-down items are inset 2 px on each side, so a 150 px wide item is
                        // highlighted from x=2 with width 146; top-level items only lose the 1 px
                        // for the outline.
                        bounds.X += 2;
                        bounds.Width -= 4;
                        bounds.Height -= 1;
                    }

                    // This branch tests for Modern, so any style other than Modern takes the
                    // Classic drawing below.
                    if (this.RendererStyle == ToolStripRendererStyle.Modern)
                    {
                        // Draws the Gallery Selection
                        MyOffice2007Painter.DrawGallerySelection(e.Graphics, bounds, GallerySelectionSate.Hover);
                    }
                    else
                    {
                        if (e.ToolStrip is MenuStrip)
                            MyOffice2007Painter.DrawClassicButtonBase(e.Graphics, bounds, false);
                        else
                            MyOffice2007Painter.DrawClassicMenuButtonBase(e.Graphics, bounds);
                    }
                }
            }
            else
                base.OnRenderMenuItemBackground(e);
        }

        protected override void OnRenderSplitButtonBackground(ToolStripItemRenderEventArgs e)
        {
            // Classic split buttons draw the button base and then the arrow; in the idle state the
            // base renderer draws the whole button.
            if (this.PRendererStyle == ToolStripRendererStyle.Classic)
            {
                ToolStripSplitButton b = e.Item as ToolStripSplitButton;

                Rectangle drawRectangle = new Rectangle(Point.Empty, b.Size);
                drawRectangle.Width -= 1;
                drawRectangle.Height -= 1;

                if (b.Pressed || b.Selected)
                {
                    MyOffice2007Painter.DrawClassicButtonBase(e.Graphics, drawRectangle, b.Pressed);

                    // The arrow is drawn through OnRenderArrow so it gets the split-button sizing
                    // and theme colors there and lands above the base just drawn.
                    OnRenderArrow(new ToolStripArrowRenderEventArgs(
                        e.Graphics, b, b.DropDownButtonBounds,
                        SystemColors.ControlText, ArrowDirection.Down));
                }
                else
                    base.OnRenderSplitButtonBackground(e);
                return;
            }

            // The Modern path casts directly, so the item must be a ToolStripSplitButton.
            ToolStripSplitButton targetButton = (ToolStripSplitButton)e.Item;
            Rectangle dropDownBounds = targetButton.DropDownButtonBounds;

            if (e.Item.Pressed)
            {
                Rectangle bounds = new Rectangle(0, 0, e.Item.Width - 1, e.Item.Height - 1);

                using (SolidBrush b = new SolidBrush(this.CurrentColorTheme.SeparatorMenuLight))
                using (Pen p = new Pen(this.CurrentColorTheme.MenuBorder))
                {
                    e.Graphics.FillRectangle(b, bounds);
                    e.Graphics.DrawRectangle(p, bounds);

                    // The arrow is drawn after the fill so the pressed background does not cover
                    // it.
                    OnRenderArrow(new ToolStripArrowRenderEventArgs(
                        e.Graphics, targetButton, dropDownBounds,
                        SystemColors.ControlText, ArrowDirection.Down));
                }
            }
            else if (e.Item.Selected)
            {
                // The hover box loses 2 px of height here, one more than the pressed box above.
                Rectangle bounds = new Rectangle(0, 0, targetButton.Width - 1, targetButton.Height - 2);

                MyOffice2007Painter.DrawGallerySelection(e.Graphics, bounds, GallerySelectionSate.Hover);

                OnRenderArrow(new ToolStripArrowRenderEventArgs(
                        e.Graphics, targetButton, dropDownBounds,
                        SystemColors.ControlText, ArrowDirection.Down));
            }
            else
                base.OnRenderSplitButtonBackground(e);
        }

        protected override void OnRenderItemText(ToolStripItemTextRenderEventArgs e)
        {
            Color disabled = this.PCurrentColorTheme.TextDisabled;
            Color textMenuStripItem = this.PCurrentColorTheme.TextMenuStripItem;
            Color textStatusStripItem = this.PCurrentColorTheme.TextStatusStripItem;
            Color textContextMenuItem = this.PCurrentColorTheme.TextContextMenuItem;

            // Classic mode swaps all four text colors for their Classic counterparts.
            if (this.PRendererStyle == ToolStripRendererStyle.Classic)
            {
                disabled = this.PCurrentColorTheme.ClassicTextDisabled;
                textMenuStripItem = this.PCurrentColorTheme.ClassicTextMenuStripItem;
                textStatusStripItem = this.PCurrentColorTheme.ClassicTextStatusStripItem;
                textContextMenuItem = this.PCurrentColorTheme.ClassicTextContextMenuItem;
            }

            // Because e.ToolStrip != null is one of the alternatives, any item on a strip takes
            // this branch; only a null strip reaches the plain base call below.
            if (e.ToolStrip is MenuStrip || e.ToolStrip != null || e.ToolStrip is ContextMenuStrip || e.ToolStrip is ToolStripDropDownMenu)
            {
                // Precedence: disabled wins; then idle items on a MenuStrip or StatusStrip get
                // their own colors; pressed or selected items and all other strips get the
                // context-menu text color.
                if (!e.Item.Enabled)
                    e.TextColor = disabled;
                else if (e.ToolStrip is MenuStrip && !e.Item.Pressed && !e.Item.Selected)
                    e.TextColor = textMenuStripItem;
                else if (e.ToolStrip is StatusStrip && !e.Item.Pressed && !e.Item.Selected)
                    e.TextColor = textStatusStripItem;
                else e.TextColor = textContextMenuItem;

                // Draw clear type text
                TextRenderingHint textRenderingHint = e.Graphics.TextRenderingHint;
                // The hint is changed only for this text draw and restored afterwards, so later
                // painting on the same Graphics keeps its own setting.
                e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit;

                base.OnRenderItemText(e);

                e.Graphics.TextRenderingHint = textRenderingHint;
            }
            else
                base.OnRenderItemText(e);
        }

        protected override void OnRenderItemImage(ToolStripItemImageRenderEventArgs e)
        {
            // Only drop-down and context-menu images go through the painter, which gets the
            // enabled flag to draw a disabled look; other strips use the base image drawing.
            if (e.ToolStrip is ContextMenuStrip || e.ToolStrip is ToolStripDropDownMenu)
                MyOffice2007Painter.DrawImage(e.Graphics, e.Image, e.ImageRectangle, e.Item.Enabled);
            else
                base.OnRenderItemImage(e);
        }

        /// <summary>
        /// Draws the SizingGrip for the specified StatusStrip
        /// </summary>
        /// <param name="e">A ToolStripRenderEventArgs that contains the event data.</param>
        protected override void OnRenderStatusStripSizingGrip(ToolStripRenderEventArgs e)
        {
            // The right-to-left flag is passed so the painter can mirror the grip for
            // right-to-left layouts.
            MyOffice2007Painter.DrawGrip(e.Graphics, e.AffectedBounds, e.ToolStrip.RightToLeft == RightToLeft.Yes,
                this.CurrentColorTheme.GripDark, this.CurrentColorTheme.GripLight);
        }

        protected override void OnRenderSeparator(ToolStripSeparatorRenderEventArgs e)
        {
            Color separatorMenuLight = this.PCurrentColorTheme.SeparatorMenuLight;
            Color separatorMenuDark = this.PCurrentColorTheme.SeparatorMenuDark;

            // Classic mode uses the Classic separator colors for both lines.
            if (PRendererStyle == ToolStripRendererStyle.Classic)
            {
                separatorMenuLight = this.PCurrentColorTheme.ClassicSeparatorMenuLight;
                separatorMenuDark = this.PCurrentColorTheme.ClassicSeparatorMenuDark;
            }

            // This fixed offset is passed on unchanged to DrawSeparator with the item bounds and
            // the right-to-left flag.
            int offsetFromLeft = 31;

            if (e.ToolStrip is ContextMenuStrip || e.ToolStrip is ToolStripDropDownMenu)
            {
                // The separator's own Vertical flag picks the direction; separators outside
                // drop-downs are drawn by the base renderer.
                Direction seperatorDirection = e.Vertical ? Direction.Vertical : Direction.Horizontal;

                MyOffice2007Painter.DrawSeparator(e.Graphics, seperatorDirection, e.Item.Bounds,
                    separatorMenuLight, separatorMenuDark, offsetFromLeft, e.ToolStrip.RightToLeft == RightToLeft.Yes);
            }
            else
                base.OnRenderSeparator(e);
        }

        protected override void OnRenderToolStripBackground(ToolStripRenderEventArgs e)
        {
            // Exact type checks mean a class derived from MenuStrip or ToolStrip misses these two
            // branches and reaches the later `is` tests or the base renderer.
            if (e.ToolStrip.GetType() == typeof(MenuStrip))
            {
                using (Pen p = new Pen(this.CurrentColorTheme.MenuToolBackground))
                using (Brush b = new SolidBrush(this.CurrentColorTheme.MenuToolBackground))
                {
                    e.Graphics.FillRectangle(b, e.AffectedBounds);
                    e.Graphics.DrawRectangle(p, e.AffectedBounds);
                }
            }
            else if (e.ToolStrip.GetType() == typeof(ToolStrip))
            {
                Rectangle bounds = e.AffectedBounds;

                // The gradient passes through ToolStripMiddle at 20 percent of the height, so on a
                // 25 px strip the middle color sits 5 px below the top and fades to ToolStripEnd
                // at the bottom.
                LinearGradientBrush b = new LinearGradientBrush(bounds, this.CurrentColorTheme.ToolStripBegin, this.CurrentColorTheme.ToolStripEnd, LinearGradientMode.Vertical);

                ColorBlend interpolation = new ColorBlend();
                interpolation.Colors = new Color[] { this.CurrentColorTheme.ToolStripBegin, this.CurrentColorTheme.ToolStripMiddle, this.CurrentColorTheme.ToolStripEnd };
                interpolation.Positions = new float[] { 0.0f, 0.2f, 1.0f };
                b.InterpolationColors = interpolation;

                e.Graphics.FillRectangle(b, e.AffectedBounds);
                Pen p = new Pen(this.CurrentColorTheme.ToolColorBorder);

                // A single border line is drawn 2 px above the bottom of the painted area, across
                // its full width.
                e.Graphics.DrawLine(p, bounds.X, bounds.Bottom - 2, bounds.Right, bounds.Bottom - 2);

                p.Dispose();
                b.Dispose();
            }
            else if (e.ToolStrip is ContextMenuStrip || e.ToolStrip is ToolStripDropDownMenu)
            {
                using (SolidBrush b = new SolidBrush(this.CurrentColorTheme.ContextMenuBack))
                    e.Graphics.FillRectangle(b, e.AffectedBounds);
            }
            else if (e.ToolStrip is StatusStrip)
            {
                // The status strip background covers the whole strip, not only the affected
                // bounds, so the gradient stays continuous when just part of it repaints.
                Rectangle bounds = new Rectangle(0, 0, e.ToolStrip.Width, e.ToolStrip.Height);
                MyOffice2007Painter.DrawStatusStripBackground(e.Graphics, bounds, this.CurrentColorTheme.StatusStripGradientBegin, this.CurrentColorTheme.StatusStripGradientEnd);
            }
            else
                base.OnRenderToolStripBackground(e);
        }

        protected override void OnRenderToolStripBorder(ToolStripRenderEventArgs e)
        {
            // Drop-down borders are drawn by the painter, which receives ConnectedArea and the
            // current style.
            if (e.ToolStrip is ContextMenuStrip || e.ToolStrip is ToolStripDropDownMenu)
                MyOffice2007Painter.DrawToolStripBorder(e.Graphics, e.ConnectedArea, e.AffectedBounds, this.PRendererStyle);
            else if (e.ToolStrip.GetType() == typeof(ToolStrip))
                e.ToolStrip.BackColor = this.CurrentColorTheme.MenuToolBackground;
            else if (e.ToolStrip is StatusStrip)
            {
                // Status strips get a two-line top edge: the dark line at y=0 and the light line
                // just below it at y=1.
                using (Pen topSide = new Pen(this.CurrentColorTheme.StatusStripBorderDark))
                using (Pen bottomSide = new Pen(this.CurrentColorTheme.StatusStripBorderLight))
                {
                    e.Graphics.DrawLine(topSide, 0, 0, e.ToolStrip.Width, 0);
                    e.Graphics.DrawLine(bottomSide, 0, 1, e.ToolStrip.Width, 1);
                }
            }
            else
                base.OnRenderToolStripBorder(e);
        }


        protected override void OnRenderImageMargin(ToolStripRenderEventArgs e)
        {
            if (e.ToolStrip is ContextMenuStrip || e.ToolStrip is ToolStripDropDownMenu)
            {
                // Classic mode fills the image margin with a fixed gray; the Modern path draws
                // through the painter, mirrored for right-to-left strips.
                if (this.RendererStyle == ToolStripRendererStyle.Classic)
                {
                    SolidBrush b = new SolidBrush(Color.FromArgb(239, 239, 239));
                    e.Graphics.FillRectangle(b, e.AffectedBounds);

                    b.Dispose();
                }
                else
                    MyOffice2007Painter.DrawImageMargin(e.Graphics, e.AffectedBounds, e.ToolStrip.RightToLeft == RightToLeft.Yes);
            }
            else
                base.OnRenderImageMargin(e);
        }

        /// <summary>
        /// Instead of painting, this sets the panel's BackColor to the menu background, so the fill
        /// happens when the panel paints itself.
        /// </summary>
        protected override void OnRenderToolStripPanelBackground(ToolStripPanelRenderEventArgs e)
        {
            e.ToolStripPanel.BackColor = this.CurrentColorTheme.MenuToolBackground;
        }
        #endregion Overrides
    }
}
