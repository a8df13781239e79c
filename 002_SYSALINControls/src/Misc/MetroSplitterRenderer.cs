/*
 * Draws splitters in a flat style: both orientations fill the splitter with one solid colour,
 * switching to a hover colour while the mouse is over the splitter or its grip. The vertical
 * grip's dots are drawn without shadow. ApplyColorScheme switches the stored colours between a
 * dark set and a light set, and leaves them as they are for the custom scheme.
 */
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using SYSALIN.Controls.Grid.Render;

namespace SYSALIN.Controls.Misc
{
  [ToolboxItem(false)]
  public class MetroSplitterRenderer : SplitterRendererBase
  {
    //-----------------------------------------------
    protected Color backColor = Color.FromArgb(212, 212, 212);
    protected Color backColorHover = Color.FromArgb(122, 122, 122);
    //-----------------------------------------------
    protected Color colorGrip = Color.FromArgb(88, 88, 88);
    //-----------------------------------------------
    public MetroSplitterRenderer()
    {
      // The grip colour the base class draws with is taken from colorGrip here, at construction.
      GripColor = colorGrip;
    }
    //-----------------------------------------------
    public override void DrawBackgroundVertical(Graphics g, Rectangle rectSplitter, MouseState mouseState)
    {
      DrawBackground(g, rectSplitter, mouseState, LinearGradientMode.Horizontal);
    }
    //-----------------------------------------------
    private Rectangle DrawBackground(Graphics g, Rectangle rectSplitter, MouseState mouseState, LinearGradientMode gradMode)
    {
      // Over and OverGrip both count as hover; any other mouse state uses the normal background
      // colour.
      bool isHover = (mouseState == MouseState.Over || mouseState == MouseState.OverGrip);
      Color back = isHover ? backColorHover : backColor;
      using (SolidBrush b = new SolidBrush(back))
      {
        g.FillRectangle(b, rectSplitter);
      }

      return rectSplitter;
    }
    //-----------------------------------------------
    public override void DrawBackgroundHorizontal(Graphics g, Rectangle rectSplitter, MouseState mouseState)
    {
      DrawBackground(g, rectSplitter, mouseState, LinearGradientMode.Vertical);
    }
    //-----------------------------------------------
    protected override void DrawGripPointsShadow(Graphics g, int x, int y, int i)
    {
      // no shadow at all
    }
    //-----------------------------------------------
    internal void ApplyColorScheme(MetroScheme metroScheme)
    {
      // Black selects a dark background, Custom keeps whatever colours were set, and every other
      // scheme restores the values the fields start with.
      if (metroScheme == MetroScheme.Black)
      {
        backColor = Color.FromArgb(39, 39, 39);
        backColorHover = Color.FromArgb(122, 122, 122);
        colorGrip = Color.FromArgb(100, 100, 100);
      }
      else if (metroScheme != MetroScheme.Custom)
      {
        // with a custom scheme the user sets the colors on their own
        backColor = Color.FromArgb(212, 212, 212);
        backColorHover = Color.FromArgb(122, 122, 122);
        colorGrip = Color.FromArgb(88, 88, 88);
      }
    }
  }
}
