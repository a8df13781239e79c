/*
 * Models one key of an on-screen keyboard, holding its normal and upper text, key code, size,
 * colours, pressed flag and bounds, and draws the key. All constructors chain to the six-argument
 * one. Any colour left as Color.Empty falls back, at paint time, to the matching colour passed to
 * OnPaint. Painting uses only the bounds given through SetBounds, never X, Y, Width or Height, and
 * draws nothing while those bounds are empty. UpperText falls back to Text, and the caller's
 * UpperState chooses which of the two is shown.
 */
namespace SYSALIN.Controls.Grid.Input
{
    using System.Drawing;

    public class Key
    {
        /// <summary>
        /// Both defaults equal the 12 used by the field initialisers and the constructors.
        /// </summary>
        public const int DEFAULT_WIDTH = 12;
        public const int DEFAULT_HEIGHT = 12;
        private Rectangle bounds = Rectangle.Empty;
        private Color backColor = Color.Empty;
        private Color foreColor = Color.Empty;
        private Color backColorPressed = Color.Empty;
        private Color foreColorPressed = Color.Empty;
        private string text;
        private string upperText;
        private string keyCode;
        private int width = 12;
        private int height = 12;
        private bool pressed;
        private int x;
        private int y;
        /// <summary>
        /// No constructor sets keySet, so every new key starts at -1.
        /// </summary>
        private int keySet = -1;

        /// <summary>
        /// In this constructor chain, an omitted key code becomes an empty string, an omitted size
        /// becomes 12 by 12, and an omitted back colour becomes Color.Empty. OnPaint reads
        /// Color.Empty as "use the caller's colour".
        /// </summary>
        public Key(string text, string upperText) : this(text, upperText, "", Color.Empty)
        {
        }

        public Key(string text, string upperText, Color backColor) : this(text, upperText, "", backColor)
        {
        }

        public Key(string text, string upperText, string keyCode) : this(text, upperText, keyCode, Color.Empty)
        {
        }

        public Key(string text, string upperText, string keyCode, Color backColor) : this(text, upperText, keyCode, 12, 12, backColor)
        {
        }

        public Key(string text, string upperText, string keyCode, int width, int height, Color backColor)
        {
            this.text = text;
            this.upperText = upperText;
            this.keyCode = keyCode;
            this.width = width;
            this.height = height;
            this.backColor = backColor;
        }

        public Key() : this("", "", "", 12, 12, Color.Empty)
        {
        }

        public Key(int width) : this(width, Color.Empty)
        {
        }

        /// <summary>
        /// Width-only keys keep height 12 and have empty text and key code.
        /// </summary>
        public Key(int width, Color backColor) : this("", "", "", width, 12, backColor)
        {
        }

        /// <summary>
        /// Only code in this assembly can set where the key is drawn; Bounds exposes the value
        /// read-only.
        /// </summary>
        internal void SetBounds(Rectangle bounds)
        {
            this.bounds = bounds;
        }

        public int Width
        {
            get
            {
                return this.width;
            }
            set
            {
                this.width = value;
            }
        }

        public int Height
        {
            get
            {
                return this.height;
            }
            set
            {
                this.height = value;
            }
        }

        public string Text
        {
            get
            {
                return this.text;
            }
            set
            {
                this.text = value;
            }
        }

        public string UpperText
        {
            get
            {
                // IsNullOrEmpty treats both null and an empty upper text as "not given", so Text
                // is shown in upper state instead.
                if (string.IsNullOrEmpty(this.upperText))
                {
                    return this.text;
                }
                return this.upperText;
            }
            set
            {
                this.upperText = value;
            }
        }

        public string KeyCode
        {
            get
            {
                return this.keyCode;
            }
            set
            {
                this.keyCode = value;
            }
        }

        public Color BackColor
        {
            get
            {
                return this.backColor;
            }
            set
            {
                this.backColor = value;
            }
        }

        public Color ForeColor
        {
            get
            {
                return this.foreColor;
            }
            set
            {
                this.foreColor = value;
            }
        }

        public Color BackColorPressed
        {
            get
            {
                return this.backColorPressed;
            }
            set
            {
                this.backColorPressed = value;
            }
        }

        public Color ForeColorPressed
        {
            get
            {
                return this.foreColorPressed;
            }
            set
            {
                this.foreColorPressed = value;
            }
        }

        /// <summary>
        /// OnPaint picks the pressed colours while this is true.
        /// </summary>
        internal bool Pressed
        {
            get
            {
                return this.pressed;
            }
            set
            {
                this.pressed = value;
            }
        }

        /// <summary>
        /// X and Y are only stored; nothing in this class uses them for drawing.
        /// </summary>
        public int X
        {
            get
            {
                return this.x;
            }
            set
            {
                this.x = value;
            }
        }

        public int Y
        {
            get
            {
                return this.y;
            }
            set
            {
                this.y = value;
            }
        }

        public Rectangle Bounds
        {
            get
            {
                return this.bounds;
            }
        }

        public int KeySet
        {
            get
            {
                return this.keySet;
            }
            set
            {
                this.keySet = value;
            }
        }

        /// <summary>
        /// Each colour argument is used only when the key's own matching colour is Color.Empty. A
        /// key with BackColor Red paints red whatever backColor is passed, while one with an empty
        /// BackColor paints backColor. The background is filled before the text so the text is
        /// drawn on top.
        /// </summary>
        public virtual void OnPaint(Graphics g, UpperState uppered, Color backColor, Color backColorPressed, Color foreColor, Color foreColorPressed, Font font)
        {
            if (!this.bounds.IsEmpty)
            {
                Color back = this.BackColor.IsEmpty ? backColor : this.BackColor;
                Color backPressed = this.BackColorPressed.IsEmpty ? backColorPressed : this.BackColorPressed;
                Color fore = this.ForeColor.IsEmpty ? foreColor : this.ForeColor;
                Color forePressed = this.ForeColorPressed.IsEmpty ? foreColorPressed : this.ForeColorPressed;
                this.DrawBackground(g, this.Pressed, backPressed, back, uppered);
                this.DrawText(g, this.Pressed, forePressed, fore, uppered, font);
            }
        }

        protected virtual void DrawText(Graphics g, bool pressed, Color foreColorPressed, Color foreColor, UpperState uppered, Font font)
        {
            using (SolidBrush brush = new SolidBrush(pressed ? foreColorPressed : foreColor))
            {
                StringFormat format = new StringFormat();
                format.Alignment = StringAlignment.Center;
                format.LineAlignment = StringAlignment.Center;
                // Upper and UpperPermanent both show UpperText; any other state shows Text.
                bool upper = (uppered == UpperState.Upper) || (uppered == UpperState.UpperPermanent);
                string s = upper ? this.UpperText : this.Text;
                // The string is centred horizontally and vertically inside bounds.
                g.DrawString(s, font, brush, this.bounds, format);
            }
        }

        protected virtual void DrawBackground(Graphics g, bool pressed, Color backColorPressed, Color backColor, UpperState uppered)
        {
            using (SolidBrush brush = new SolidBrush(pressed ? backColorPressed : backColor))
            {
                g.FillRectangle(brush, this.bounds);
            }
        }

        /// <summary>
        /// The base bodies of OnKeyDown and OnKeyUp are empty; a subclass overrides them to act
        /// when the key goes down or up, and receives the Keyboard.
        /// </summary>
        public virtual void OnKeyDown(Keyboard keyboard)
        {
        }

        public virtual void OnKeyUp(Keyboard keyboard)
        {
        }
    }
}
