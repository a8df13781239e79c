using System.Drawing;
using SYSALIN.Controls.Grid.Buttons;

namespace SYSALIN.Controls.Grid.Text
{
   /// <summary>
   /// Renders a rectangle, area, border, button window in the current office-client manner.
   /// </summary>
   public class ButtonTextBoxRenderer
   {
      /// <summary>
      /// Creates a border painting.
      /// </summary>
      /// <param name="g">Graphics used to paint border.</param>
      /// <param name="bounds">Rectangle where to draw border.</param>
      /// <param name="borderColor">Color of border.</param>
      public virtual void DrawBorder(Graphics g, Rectangle bounds, Color borderColor)
      {
         // The pen is disposed after each call, so a new one is made on every border paint.
         using (Pen pen = new Pen(borderColor))
         {
            // DrawRectangle covers one pixel more than the width and height, so a border drawn
            // with the full client bounds loses its right and bottom edges.
            g.DrawRectangle(pen, bounds);
         }
      }

      /// <summary>
      /// Gets the office button renderer.
      /// </summary>
      /// <returns>OfficeButtonRenderer</returns>
      public virtual ButtonRendererBase GetButtonRenderer()
      {
         // A new renderer is returned on every call, and overrides can supply a different style.
         return new OfficeButtonRenderer();
      }
   }
}
