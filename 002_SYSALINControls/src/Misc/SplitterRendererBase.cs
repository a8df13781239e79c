/*
 * A base splitter renderer that provides a grip colour and size and leaves background drawing
 * empty for subclasses. It draws each grip as two small arrow heads with a line of eight dots
 * between them. The arrow heads flip direction with the collapsed state and the dock side. A
 * virtual hook draws the shadow under each dot of the vertical grip.
 */
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using SYSALIN.Controls.Grid.Render;

namespace SYSALIN.Controls.Misc
{
  [ToolboxItem(false)]
  public class SplitterRendererBase
  {
    //-----------------------------------------------
    public Color GripColor
    {
      get
      {
        return gripColor;
      }
      set
      {
        gripColor = value;
      }
    }

    private Color gripColor = Color.Gray;
    //-----------------------------------------------
    public SplitterRendererBase()
    {
    }
    //-----------------------------------------------
    public virtual int GripSize
    {
      // Fixed at 70 pixels; the grip drawing below reaches 66 pixels from the grip origin along
      // its length, from the first arrow at 0 to the second ending at 65.
      get { return 70; }
    }
    //-----------------------------------------------
    public virtual void DrawBackgroundVertical(Graphics g, Rectangle rectSplitter, MouseState mouseState)
    {
    }
    //-----------------------------------------------
    public virtual void DrawBackgroundHorizontal(Graphics g, Rectangle rectSplitter, MouseState mouseState)
    {
    }
    //-----------------------------------------------
    public virtual void DrawGripVertical(Graphics g, Rectangle rectGrip, MouseState mouseState, SplitterState splitterState, DockStyle dockStyle)
    {
      int[] xCoor = new int[3];
      // Each arrow head is three vertical strokes, 6, 4 and 2 pixels tall, at xCoor[0], [1] and
      // [2]. With X = 10, DockStyle.Left and not collapsed, the x values are 13, 14 and 15: the
      // long stroke is on the left, so the head points right. Collapsed swaps these to 15, 14 and
      // 13, so it points left. Other dock styles swap the two offsets and reverse both cases.
      int x1Close = dockStyle == DockStyle.Left ? 5 : 3;
      int x2Close = dockStyle == DockStyle.Left ? 3 : 5;

      // modify outline shape if collapsed state
      xCoor[0] = (splitterState == SplitterState.Collapsed) ? rectGrip.X + x1Close : rectGrip.X + x2Close;
      xCoor[1] = rectGrip.X + 4;
      xCoor[2] = (splitterState == SplitterState.Collapsed) ? rectGrip.X + x2Close : rectGrip.X + x1Close;

      // The bottom arrow starts 60 pixels below the grip top, clear of the dots, which step by 5
      // pixels from Y + 14 to a last dot at Y + 49.
      int y1 = 60 + rectGrip.Y;
      int x = rectGrip.X + 3;
      int y = rectGrip.Y + 14;

      using (Pen p = new Pen(GripColor))
      {
        // top arrow head
        g.DrawLine(p, xCoor[0], rectGrip.Y, xCoor[0], rectGrip.Y + 5);
        g.DrawLine(p, xCoor[1], rectGrip.Y + 1, xCoor[1], rectGrip.Y + 4);
        g.DrawLine(p, xCoor[2], rectGrip.Y + 2, xCoor[2], rectGrip.Y + 3);

        // grip points
        for (int i = 0; i < 8; i++)
        {
          // The hook is called before each dot, so the inner point lands on top of any shadow; it
          // gets the index i to compute the same 5-pixel offset.
          DrawGripPointsShadow(g, x, y, i);
          // draw inner points
          g.DrawRectangle(p, x, y + (i * 5), 1, 1);
        }

        //bottom arrow head
        g.DrawLine(p, xCoor[0], y1, xCoor[0], y1 + 5);
        g.DrawLine(p, xCoor[1], y1 + 1, xCoor[1], y1 + 4);
        g.DrawLine(p, xCoor[2], y1 + 2, xCoor[2], y1 + 3);
      }
    }
    //-----------------------------------------------
    protected virtual void DrawGripPointsShadow(Graphics g, int x, int y, int i)
    {
      // draw shadow
      g.DrawRectangle(new Pen(Color.WhiteSmoke), x, y + (i * 5), 2, 2);
      // draw bold white upper left point
      g.DrawRectangle(new Pen(Color.White), x + 1, y + 1 + (i * 5), 1, 1);
    }
    //-----------------------------------------------
    public virtual void DrawGripHorizontal(Graphics g, Rectangle rectGrip, MouseState mouseState, SplitterState splitterState, DockStyle dockStyle)
    {
      int[] yCoor = new int[3];
      // Mirrors DrawGripVertical with the axes swapped, where DockStyle.Top plays the role that
      // Left has there.
      int y1Close = dockStyle == DockStyle.Top ? 5 : 3;
      int y2Close = dockStyle == DockStyle.Top ? 3 : 5;

      // modify outline shape if collapsed state
      yCoor[0] = (splitterState == SplitterState.Collapsed) ? rectGrip.Y + y1Close : rectGrip.Y + y2Close;
      yCoor[1] = rectGrip.Y + 4;
      yCoor[2] = (splitterState == SplitterState.Collapsed) ? rectGrip.Y + y2Close : rectGrip.Y + y1Close;

      int x1 = 60 + rectGrip.X;

      using (Pen p = new Pen(GripColor))
      {
        // left arrow head
        g.DrawLine(p, rectGrip.X, yCoor[0], rectGrip.X + 5, yCoor[0]);
        g.DrawLine(p, rectGrip.X + 1, yCoor[1], rectGrip.X + 4, yCoor[1]);
        g.DrawLine(p, rectGrip.X + 2, yCoor[2], rectGrip.X + 3, yCoor[2]);

        // grip points
        int x = rectGrip.X + 15;
        int y = rectGrip.Y + 3;

        // The shadow and highlight are drawn inline here rather than through DrawGripPointsShadow,
        // so overriding that hook changes only the vertical grip.
        for (int i = 0; i < 8; i++)
        {
          // draw shadow
          g.DrawRectangle(new Pen(Color.WhiteSmoke), x + (i * 5), y, 2, 2);
          // draw bold white upper left point
          g.DrawRectangle(new Pen(Color.White), x + 1 + (i * 5), y + 1, 1, 1);
          // draw inner points
          g.DrawRectangle(p, x + (i * 5), y, 1, 1);
        }

        // right arrow head
        g.DrawLine(p, x1, yCoor[0], x1 + 5, yCoor[0]);
        g.DrawLine(p, x1 + 1, yCoor[1], x1 + 4, yCoor[1]);
        g.DrawLine(p, x1 + 2, yCoor[2], x1 + 3, yCoor[2]);
      }
    }
  }
}
