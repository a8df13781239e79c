using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Where the image and the text of a text-and-image item go (TextStyle.CalculateTextImageItemRectangle).
    /// </summary>
    public class RelationItemsRectangles
    {
        public Rectangle ImageRectangle = Rectangle.Empty;
        public Rectangle TextRectangle = Rectangle.Empty;
    }
}
