/*
 * Holds one item shown by an ExRepeater: its data object, its layout bounds and its selection
 * state. Setting Selected tells the owning repeater about the change, while SetSelection changes
 * the state without telling it. Painting fills the background in the repeater's selection or item
 * color, then calls DrawContent, which subclasses override.
 */
using System.Drawing;

namespace SYSALIN.Controls.Grid.Repeater
{
    public class RepeaterItem
    {
        private Rectangle bounds = Rectangle.Empty;
        private object data;
        private ExRepeater repeater;
        private bool selected = false;
        public Rectangle Bounds { get { return bounds; } }
        public object Data { get { return data; } set { data = value; } }
        public bool Selected {
            get { return selected; }
            set {
                // The repeater is told only when the value really changes and the item has a
                // repeater.
                if (selected != value) {
                    selected = value;
                    if (repeater != null) {
                        repeater.OnSelectionChanged(this);
                    }
                }
            }
        }
        /// <summary>
        /// Sets the flag without telling the repeater.
        /// </summary>
        internal void SetSelection(bool selected) {
            this.selected = selected;
        }
        public void ToggleSelection() {
            Selected = !selected;
        }

        internal void SetRepeater(ExRepeater repeater) {
            this.repeater = repeater;
        }
        public ExRepeater GetRepeater() { return repeater; }
        internal void SetBounds(Rectangle bounds) { this.bounds = bounds; }
        public virtual void OnPaint(Graphics g) {
            // Nothing is drawn when the bounds fall outside the visible clip.
            if (g.IsVisible(bounds)) {
                DrawBackground(g);
                DrawContent(g);
            }
        }
        protected virtual void DrawContent(Graphics g) { }
        protected virtual void DrawBackground(Graphics g) {
            // Reads colors from the repeater, so an item needs a repeater before it is painted.
            using (SolidBrush brush = new SolidBrush(Selected ? repeater.SelectionBackColor : repeater.ItemBackColor)) {
                g.FillRectangle(brush, bounds);
            }
        }
    }
}
