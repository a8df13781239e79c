/*
 * Paints an Office-style button (border, split area with divider, text and background) from a
 * palette of colour fields that SetColors fills for the current render type. Each Draw method
 * chooses between the normal, hover and pressed colours. The pressed state uses a fixed colour.
 * Otherwise InterpolateColor gets the normal colour, the hover colour and alphaHover. SetColors
 * runs in the constructor and again in Initialize, so the palette always matches the render type
 * that is current after the base initialization.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Buttons {
  public class OfficeButtonRenderer : ButtonRendererBase {
    /// <summary>
    /// Border colours for normal, hover and pressed. Pressed always wins over any hover amount.
    /// </summary>
    private Color borderColor;
    private Color borderColorHover;
    private Color borderColorPressed;

    /// <summary>
    /// Colours for the divider of the split area. Each pair (start, End) goes to InterpolateColor
    /// with alphaHover.
    /// </summary>
    private Color splitColor1;
    private Color splitColor1End;
    private Color splitColor2;
    private Color splitColor2End;

    /// <summary>
    /// Text colour pair used only when the button is enabled and no explicit fore colour was given.
    /// </summary>
    private Color textColorStart;
    private Color textColorEnd;

    /// <summary>
    /// Start colours of the two background parts: index 1 is filled with the flag true, index 2
    /// with false.
    /// </summary>
    private Color backColorFrom1;
    private Color backColorFrom1Hover;
    private Color backColorFrom1Pressed;
    private Color backColorFrom2;
    private Color backColorFrom2Hover;
    private Color backColorFrom2Pressed;

    /// <summary>
    /// End colours of the two background parts, paired with the From fields of the same index and
    /// state.
    /// </summary>
    private Color backColorTo1;
    private Color backColorTo1Hover;
    private Color backColorTo1Pressed;
    private Color backColorTo2;
    private Color backColorTo2Hover;
    private Color backColorTo2Pressed;

    /// <summary>
    /// Fills the palette from whatever render type the base holds at construction. Initialize
    /// repeats this once the real type is known.
    /// </summary>
    public OfficeButtonRenderer() {
      this.SetColors();
    }

    public override void Initialize(ExButton button, Common.EnRenderType renderType) {
      base.Initialize(button, renderType);
      this.SetColors();
    }

    /// <summary>
    /// Office2007 and Office2003 share one palette, and Office2010 and Office2010Light share
    /// another. For any other render type, every colour field keeps its previous value, which is
    /// Color.Empty if no earlier call matched a case.
    /// </summary>
    protected override void SetColors() {
      switch( this.renderType ) {
        case Common.EnRenderType.Office2007:
        case Common.EnRenderType.Office2003:
          this.borderColor = Color.FromArgb(120, 148, 186);
          this.borderColorHover = Color.FromArgb(251, 192, 92);
          this.borderColorPressed = Color.FromArgb(251, 148, 65);

          this.splitColor1 = Color.FromArgb(120, 148, 186);
          this.splitColor1End = Color.Black;
          this.splitColor2 = Color.FromArgb(232, 241, 252);
          this.splitColor2End = Color.White;

          this.textColorStart = Color.FromArgb(21, 66, 139);
          this.textColorEnd = Color.Black;

          this.backColorFrom1 = Color.FromArgb(232, 241, 252);
          this.backColorFrom1Hover = Color.FromArgb(255, 245, 199);
          this.backColorFrom1Pressed = Color.FromArgb(255, 184, 93);
          this.backColorFrom2 = Color.FromArgb(211, 226, 244);
          this.backColorFrom2Hover = Color.FromArgb(255, 216, 106);
          this.backColorFrom2Pressed = Color.FromArgb(251, 148, 65);

          this.backColorTo1 = Color.FromArgb(232, 241, 252);
          this.backColorTo1Hover = Color.FromArgb(255, 230, 158);
          this.backColorTo1Pressed = Color.FromArgb(255, 184, 93);
          // The alpha argument is 0, so in the normal state the second background part ends fully
          // transparent.
          this.backColorTo2 = Color.FromArgb(0, 211, 226, 244);
          this.backColorTo2Hover = Color.FromArgb(255, 216, 106);
          this.backColorTo2Pressed = Color.FromArgb(255, 192, 93);
          break;

        case Common.EnRenderType.Office2010:
        case Common.EnRenderType.Office2010Light:
          this.borderColor = Color.FromArgb(99, 99, 99);
          this.borderColorHover = Color.FromArgb(251, 192, 92);
          this.borderColorPressed = Color.FromArgb(251, 148, 65);

          this.splitColor1 = Color.FromArgb(33, 33, 33);
          this.splitColor1End = Color.Black;
          // Both split colours here have alpha 0. DrawSplitArea replaces the result with
          // Transparent for these types anyway.
          this.splitColor2 = Color.FromArgb(0x00, 99, 99, 99);
          this.splitColor2End = Color.FromArgb(0x00, 99, 99, 99);

          this.textColorStart = Color.FromArgb(33, 33, 33);
          this.textColorEnd = Color.Black;

          this.backColorFrom1 = Color.FromArgb(252, 252, 252);
          this.backColorFrom1Hover = Color.FromArgb(255, 245, 199);
          this.backColorFrom1Pressed = Color.FromArgb(255, 184, 93);
          this.backColorFrom2 = Color.FromArgb(201, 201, 201);
          this.backColorFrom2Hover = Color.FromArgb(255, 216, 106);
          this.backColorFrom2Pressed = Color.FromArgb(251, 148, 65);

          this.backColorTo1 = Color.FromArgb(235, 235, 235);
          this.backColorTo1Hover = Color.FromArgb(255, 230, 158);
          this.backColorTo1Pressed = Color.FromArgb(255, 184, 93);
          this.backColorTo2 = Color.FromArgb(252, 252, 252);
          this.backColorTo2Hover = Color.FromArgb(255, 216, 106);
          this.backColorTo2Pressed = Color.FromArgb(255, 192, 93);
          break;

        default:
          break;
      }

    }

    /// <summary>
    /// rect is a struct passed by value, so shrinking it does not affect the caller.
    /// </summary>
    public override void DrawBorder(Graphics g, Rectangle rect, ExButton.State state, double alphaHover, int cornerRadius) {
      // GDI+ pens draw on the right and bottom edge coordinates, so a path of full width and
      // height would lose its last pixel column and row. Shrinking by one keeps the outline
      // inside.
      rect.Width -= 1;
      rect.Height -= 1;
      Color borderColorNew = state == ExButton.State.Pressed ? this.borderColorPressed :
                              InterpolateColor(this.borderColor, this.borderColorHover, alphaHover);

      using( GraphicsPath gp = GraphicUtil.RoundRect(rect, cornerRadius, cornerRadius, cornerRadius, cornerRadius) ) {
        using( Pen pen = new Pen(borderColorNew) ) {
          g.DrawPath(pen, gp);
        }
      }
    }

    public override void DrawSplitArea(Graphics g, Rectangle rectSplit, double alphaHover, ExButton.State state) {
      base.DrawSplitArea(g, rectSplit, alphaHover, state);

      Color s1 = this.InterpolateColor(this.splitColor1, this.splitColor1End, alphaHover);
      Color s2 = this.InterpolateColor(this.splitColor2, this.splitColor2End, alphaHover);
      // For the Office2010 types the second split colour is forced to Transparent, whatever
      // alphaHover produced.
      if( this.renderType == Common.EnRenderType.Office2010
        || this.renderType == Common.EnRenderType.Office2010Light ) {
        // do not draw this gradient between to lines
        s2 = Color.Transparent;
      }

      this.DrawLineAndTriangle(g, rectSplit, alphaHover, state, s1, s2);
    }

    public override void DrawText(Graphics g, String text, Font font, 
                                  Color foreColor, ContentAlignment textAlign, Rectangle rect, 
                                  double alphaHover, bool enabled, ExButton.State state) {
      base.DrawText(g, text, font, foreColor, textAlign, rect, alphaHover, enabled, state);

      StringFormat sf = GetStringFormat(textAlign);
      Rectangle textRect = new Rectangle(rect.X, rect.Y, rect.Width, rect.Height);

      // A disabled button always uses GrayText, even when foreColor is set. An enabled one uses
      // foreColor unless it is Color.Empty, in which case the theme text pair applies.
      Color textColor = SystemColors.GrayText;
      if( enabled ) {
        if( foreColor.IsEmpty )
          textColor = this.InterpolateColor(this.textColorStart, this.textColorEnd, alphaHover);
        else
          textColor = foreColor;
      }

      using( SolidBrush br = new SolidBrush(textColor) ) {
        g.DrawString(text, font, br, textRect, sf);
      }
    }

    /// <summary>
    /// Pressed takes the four pressed colours unchanged and ignores alphaHover. Any other state
    /// passes each normal colour with its hover counterpart and alphaHover to InterpolateColor.
    /// </summary>
    public override void DrawBackground(Graphics g, Rectangle rect, ExButton.State state, double alphaHover, int cornerRadius) {
      Color f1 = this.backColorFrom1;
      Color t1 = this.backColorTo1;
      Color f2 = this.backColorFrom2;
      Color t2 = this.backColorTo2;

      if( state == ExButton.State.Pressed ) {
        f1 = this.backColorFrom1Pressed;
        t1 = this.backColorTo1Pressed;
        f2 = this.backColorFrom2Pressed;
        t2 = this.backColorTo2Pressed;
      }
      else {
        f1 = this.InterpolateColor(f1, this.backColorFrom1Hover, alphaHover);
        t1 = this.InterpolateColor(t1, this.backColorTo1Hover, alphaHover);
        f2 = this.InterpolateColor(f2, this.backColorFrom2Hover, alphaHover);
        t2 = this.InterpolateColor(t2, this.backColorTo2Hover, alphaHover);
      }

      // Both parts get the same rectangle and corner radius; only the boolean and the colour pair
      // differ.
      this.FillPart(g, f1, t1, rect, true, cornerRadius);
      this.FillPart(g, f2, t2, rect, false, cornerRadius);
    }
  }
}
