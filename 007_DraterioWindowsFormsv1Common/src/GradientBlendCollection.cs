using System;
using System.Collections;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The blend points of a gradient (PaintStyle, BorderStyle and the state styles).
    /// </summary>
    [Serializable()]
    public class GradientBlendCollection : CollectionBase
    {
        public void Add(GradientBlend NewGradientBlend)
        {
            List.Add(NewGradientBlend);
        }
        public GradientBlend this[int index]
        {
            get { return (GradientBlend)List[index]; }
        }
    }
}
