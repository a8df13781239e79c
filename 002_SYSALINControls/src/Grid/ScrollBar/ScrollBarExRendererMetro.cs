/*
 * Draws a flat Metro-style scroll bar with a plain background fill, a solid thumb with no grip or
 * track painting, and arrow images built as filled triangles. Five color fields drive all of this,
 * each exposed through a property. The thumb switches to its hover color when hot or pressed, and
 * the arrows switch to theirs in any state other than the two normal ones. ApplyColorScheme
 * overwrites four of those fields for a given MetroScheme, so it replaces colors set earlier
 * through the properties.
 */
using SYSALIN.Controls.Grid.Render;

namespace SYSALIN.Controls.Grid.ScrollBar
{
    /// <summary>
    /// Metroスクロール バー
    /// </summary>
    public class ScrollBarExRendererMetro : ScrollBarExRenderer
    {
        private System.Drawing.Color backColor = System.Drawing.Color.White;
        /// <summary>
        /// 背景色
        /// </summary>
        public System.Drawing.Color BackColor
        {
            get { return this.backColor; }
            set { this.backColor = value; }
        }


        /// <summary>
        /// Used only for arrows in the DownNormal and UpNormal states; every other arrow state
        /// takes arrowColorHover.
        /// </summary>
        private System.Drawing.Color arrowColor = System.Drawing.Color.FromArgb(140, 140, 140);
        /// <summary>
        /// アロー色
        /// </summary>
        public System.Drawing.Color ArrowColor
        {
            get { return this.arrowColor; }
            set { this.arrowColor = value; }
        }

        /// <summary>
        /// Default gray thumb; every scheme case in ApplyColorScheme restores this same value.
        /// </summary>
        private System.Drawing.Color thumbColor = System.Drawing.Color.FromArgb(140, 140, 140);
        public System.Drawing.Color ThumbColor
        {
            get { return this.thumbColor; }
            set { this.thumbColor = value; }
        }

        private System.Drawing.Color arrowColorHover = System.Drawing.Color.Black;
        public System.Drawing.Color ArrowColorHover
        {
            get { return this.arrowColorHover; }
            set { this.arrowColorHover = value; }
        }

        private System.Drawing.Color thumbColorHover = System.Drawing.Color.Black;
        public System.Drawing.Color ThumbColorHover
        {
            get { return this.thumbColorHover; }
            set { this.thumbColorHover = value; }
        }


        #region ScrollBarExRenderer メンバ

        public override void DrawBackground(System.Drawing.Graphics g, System.Drawing.Rectangle rect, System.Windows.Forms.ScrollOrientation orientation)
        {
            // The brush is disposed right after the fill, so nothing is kept between paints.
            using (var brush = new System.Drawing.SolidBrush(this.backColor))
            {
                g.FillRectangle(brush, rect);
            }
        }

        /// <summary>
        /// Draws nothing, so no grip marks appear on the thumb.
        /// </summary>
        public override void DrawThumbGrip(System.Drawing.Graphics g, System.Drawing.Rectangle rect, System.Windows.Forms.ScrollOrientation orientation)
        {

        }

        /// <summary>
        /// Draws nothing for any state, so the track gets no separate painting in this style.
        /// </summary>
        public override void DrawTrack(System.Drawing.Graphics g, System.Drawing.Rectangle rect, ScrollBarState state, System.Windows.Forms.ScrollOrientation orientation)
        {

        }



        public override void DrawThumb(System.Drawing.Graphics g, System.Drawing.Rectangle rect, ScrollBarState state, System.Windows.Forms.ScrollOrientation orientation)
        {
            // Hot and Pressed both use the hover color; every other state uses the normal thumb
            // color.
            var color = state == ScrollBarState.Hot || state == ScrollBarState.Pressed ? this.thumbColorHover : this.thumbColor;
            var rectBar = rect;
            if (orientation == System.Windows.Forms.ScrollOrientation.HorizontalScroll)
            {
                // 横方向
                rectBar = SYSALIN.Controls.Grid.Util.GraphicUtil.GetRectangle(rect, 0, 1);
                // The thumb is inset across the bar only. After GetRectangle it moves 2 pixels in
                // and loses 3 pixels of thickness, which leaves a gap on both sides. These two
                // lines leave its length along the track unchanged.
                rectBar.Y += 2;
                rectBar.Height -= 3;
            }
            else
            {
                // 縦方向
                rectBar = SYSALIN.Controls.Grid.Util.GraphicUtil.GetRectangle(rect, 1, 0);
                // Same inset as the horizontal case, applied to X and Width instead.
                rectBar.X += 2;
                rectBar.Width -= 3;
            }
            // メトロ形式
            using (var brush = new System.Drawing.SolidBrush(color))
            {
                g.FillRectangle(brush, rectBar);
            }
        }

        /// <summary>
        /// 下方向ボタン
        /// </summary>
        /// <param name="state">状態</param>
        /// <returns></returns>
        protected override System.Drawing.Image GetArrowDownButtonImage(ScrollBarArrowButtonState state)
        {
            System.Drawing.Rectangle rect = new System.Drawing.Rectangle(0, 0, 18, 18);
            // The bitmap is returned to the caller, who then owns it. Only the brush and the
            // Graphics are disposed here.
            System.Drawing.Bitmap retBit = new System.Drawing.Bitmap(18, 18, System.Drawing.Imaging.PixelFormat.Format32bppArgb);
            retBit.SetResolution(72, 72);

            // Only the two normal states pick arrowColor; any other state value gets
            // arrowColorHover.
            var color = state == ScrollBarArrowButtonState.DownNormal || ScrollBarArrowButtonState.UpNormal == state ? this.arrowColor : this.arrowColorHover;
            System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(color);

            using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(retBit))
            {
                // No antialiasing is used, so the triangle has hard pixel edges on the transparent
                // 18x18 image.
                g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None;
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Low;
                System.Drawing.Drawing2D.GraphicsPath p = new System.Drawing.Drawing2D.GraphicsPath();

                // Worked points: rect.Y becomes 6 and xOffset is 4. The path runs from (4,6) to
                // (14,6) to (8,11) and back to (4,6). That gives a downward triangle 10 pixels
                // wide and 5 tall inside the 18x18 image.
                rect.Y += 6; int xOffset = 4;
                p.AddLine(rect.X + xOffset, rect.Y, rect.X + 10 + xOffset, rect.Y);
                p.AddLine(rect.X + 10 + xOffset, rect.Y, rect.X + 4 + xOffset, rect.Y + 5);
                p.AddLine(rect.X + 4 + xOffset, rect.Y + 5, rect.X + xOffset, rect.Y);
                p.CloseFigure();

                g.FillPath(brush, p);
            }
            brush.Dispose();
            return retBit;
        }

        /// <summary>
        /// Metroスクロール バーの矢印を描画します
        /// </summary>
        /// <param name="g"></param>
        /// <param name="rect"></param>
        /// <param name="state"></param>
        /// <param name="arrowUp"></param>
        /// <param name="orientation"></param>
        public override void DrawArrowButton(System.Drawing.Graphics g, System.Drawing.Rectangle rect, ScrollBarArrowButtonState state, bool arrowUp, System.Windows.Forms.ScrollOrientation orientation)
        {
            base.DrawArrowButton(g, rect, state, arrowUp, orientation);
        }
        #endregion


        /// <summary> 
        ///Metroカラースキーム切り替え処理
        /// </summary>
        internal void ApplyColorScheme(SYSALIN.Controls.Grid.Render.MetroScheme colorScheme)
        {
            // Orange, Red and Blue share one light palette. Black gets white hover colors on a
            // black background. Any other value returns without changing a field. arrowColor is
            // left as it is in every case.
            switch (colorScheme)
            {
                case MetroScheme.Orange:
                case MetroScheme.Red:
                case MetroScheme.Blue:
                    this.arrowColorHover = System.Drawing.Color.Black;
                    this.thumbColorHover = System.Drawing.Color.Black;
                    this.backColor = System.Drawing.Color.White;
                    this.thumbColor = System.Drawing.Color.FromArgb(140, 140, 140);
                    break;
                case MetroScheme.Black:
                    this.arrowColorHover = System.Drawing.Color.White;
                    this.thumbColorHover = System.Drawing.Color.White;
                    this.backColor = System.Drawing.Color.Black;
                    this.thumbColor = System.Drawing.Color.FromArgb(140, 140, 140);
                    break;
                default:
                    return;
            }

        }
    }
}
