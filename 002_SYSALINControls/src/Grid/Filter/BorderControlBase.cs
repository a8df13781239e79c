/*
 * Paints a one-pixel solid border around the client area, with a separate colour for each side
 * that starts at a shared grey default. Every colour setter and every resize invalidates the
 * control, so the frame is redrawn in the new colour or at the new size. Subclasses place their
 * content inside and inherit the frame.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace SYSALIN.Controls.Grid.Filter
{
  [ToolboxItem(false)]
  public class BorderControlBase : UserControl
  {
    //-----------------------------------------------
    private static Color DEFAULT_COLOR = Color.FromArgb(161, 172, 181);
    //-----------------------------------------------
    private IContainer components;
    //-----------------------------------------------
    private Color borderColorLeft = DEFAULT_COLOR;
    private Color borderColorTop = DEFAULT_COLOR;
    private Color borderColorRight = DEFAULT_COLOR;
    private Color borderColorBottom = DEFAULT_COLOR;
    //-----------------------------------------------
    public Color BorderColorLeft
    {
      get
      {
        return borderColorLeft;
      }
      set
      {
        borderColorLeft = value;
        // Invalidate queues a repaint so the new colour shows without waiting for some other cause
        // to redraw the control.
        Invalidate();
      }
    }
    //-----------------------------------------------
    public Color BorderColorTop
    {
      get
      {
        return borderColorTop;
      }
      set
      {
        borderColorTop = value;
        Invalidate();
      }
    }
    //-----------------------------------------------
    public Color BorderColorRight
    {
      get
      {
        return borderColorRight;
      }
      set
      {
        borderColorRight = value;
        Invalidate();
      }
    }
    //-----------------------------------------------
    public Color BorderColorBottom
    {
      get
      {
        return borderColorBottom;
      }
      set
      {
        borderColorBottom = value;
        Invalidate();
      }
    }
    //-----------------------------------------------
    public BorderControlBase()
    {
      InitializeComponent();
    }
    //-----------------------------------------------
    protected override void OnPaint(PaintEventArgs pe)
    {
      // The border is drawn before base.OnPaint, so Paint handlers attached to the control run
      // afterwards and can draw over it.
      ControlPaint.DrawBorder(pe.Graphics, ClientRectangle,
                              borderColorLeft, 1, ButtonBorderStyle.Solid,          // left
                              borderColorTop, 1, ButtonBorderStyle.Solid,           // top
                              borderColorRight, 1, ButtonBorderStyle.Solid,         // right
                              borderColorBottom, 1, ButtonBorderStyle.Solid);       // bottom
      base.OnPaint(pe);
    }
    //-----------------------------------------------
    protected override void OnResize(EventArgs e)
    {
      base.OnResize(e);
      // The border follows ClientRectangle, so the whole control is repainted after a resize;
      // without this, edge lines drawn at the old size could remain visible.
      Invalidate();
    }
    //-----------------------------------------------
    protected override void Dispose(bool disposing)
    {
      if (disposing && components != null)
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    //-----------------------------------------------
    private void InitializeComponent()
    {
      SuspendLayout();
      // 
      // BorderControlBase
      // 
      AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      Name = "BorderControlBase";
      Size = new System.Drawing.Size(312, 110);
      ResumeLayout(false);
    }
  }
}
