/*
 * Hosts an ordered set of transform elements on a touch control and draws them whenever the
 * control paints. After the base paint, each element in collection order first applies its
 * transform to the shared Graphics and then paints itself, so later elements draw over earlier
 * ones. Elements are initialized only once, when the window handle is created.
 */
using System;
using System.Drawing;
using SYSALIN.Controls.Grid.Touch;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.CodeDom;

namespace SYSALIN.Controls.Grid.Images
{
    /// <summary>
    /// Container for transformation elements
    /// </summary>
    public class TransformElementContainer : TouchControl
    {
        private TransformElementCollection elements = new TransformElementCollection();

        public TransformElementContainer()
            : base()
        {
        }

        /// <summary>
        /// The transformation elements that belong together
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public TransformElementCollection Elements
        {
            get
            {
                return elements;
            }
            set
            {
                // Elements in a collection assigned after the handle exists are not initialized
                // here, because Initialize is called only from OnHandleCreated.
                elements = value;
            }
        }

        /// <summary>
        /// The last element in the collection. It paints last and so ends up on top. Returns null
        /// when the collection is empty.
        /// </summary>
        public TransformElement TopElement
        {
            get
            {
                if (Elements.Count > 0)
                    return Elements[Elements.Count - 1];
                return null;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            PaintElements(e.Graphics);
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            foreach (TransformElement element in Elements)
                element.Initialize();
        }

        private void PaintElements(Graphics g)
        {
            foreach (TransformElement element in Elements)
            {
                element.Transform(g);
                element.Paint(g);
            }
        }

    }
}
