// Stand-in for the HTML renderer core (CssBox, CssConstants, InitialContainer and their parser,
// CSS values and layout), which this part names but does not hold. Written for this project from
// its callers: it reads an HTML fragment into a tree of boxes, takes the few inline styles the
// tiles use (color, font-size, font-family, font-weight, font-style, text-decoration, display and
// the b/i/u/strong/em/br tags), wraps the words into the given bounds and draws them. No tables,
// images, margins or style sheets.
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;

namespace System.Drawing.Html
{
    /// <summary>
    /// Layout acts only on Block and None and compares them case-sensitively, so any other display
    /// value, such as "Block" or "inline-block", is laid out as inline.
    /// </summary>
    public static class CssConstants
    {
        public const string Block = "block";
        public const string Inline = "inline";
        public const string None = "none";
    }

    /// <summary>
    /// One element or text run of the fragment. A new box joins its parent's Boxes at the end.
    /// </summary>
    public class CssBox
    {
        private readonly List<CssBox> boxes = new List<CssBox>();
        private readonly CssBox parent;
        /// <summary>
        /// Lower-case property names, filled first from the tag itself and then from its style and
        /// color attributes in the order written; values are kept as written apart from trimming.
        /// </summary>
        internal readonly Dictionary<string, string> Style = new Dictionary<string, string>();
        internal string TagName = "";
        /// <summary>
        /// Set only on text-run boxes, with whitespace collapsed and entities decoded; element
        /// boxes leave it null.
        /// </summary>
        internal string Text;

        public CssBox(CssBox parent)
        {
            this.parent = parent;
            Display = CssConstants.Inline;
            if (parent != null)
                parent.Boxes.Add(this);
        }

        public string Display { get; set; }

        public List<CssBox> Boxes
        {
            get { return boxes; }
        }

        internal CssBox ParentBox
        {
            get { return parent; }
        }

        /// <summary>
        /// The box's own value of a style property, else its parent's (all properties inherit here).
        /// </summary>
        internal string GetStyle(string name)
        {
            string value;
            if (Style.TryGetValue(name, out value))
                return value;
            // Example: in <b><i>x</i></b> the text run of x has no styles of its own, so it gets
            // italic from the i box and bold from the b box.
            return parent == null ? null : parent.GetStyle(name);
        }
    }

    /// <summary>
    /// The root box of a fragment: SetBounds, then MeasureBounds lays the words out, then Paint draws them.
    /// </summary>
    public class InitialContainer : CssBox
    {
        /// <summary>
        /// Each match is one token: a comment (no groups); a tag, with group 1 the end slash, group
        /// 2 the name and group 3 the raw attribute text, whose quoted values may contain &gt;; or
        /// group 4, a text run up to the next &lt;.
        /// </summary>
        private static readonly Regex token = new Regex(@"<!--.*?-->|<(/?)([a-zA-Z0-9]+)((?:[^>""']|""[^""]*""|'[^']*')*)>|([^<]+)", RegexOptions.Singleline);
        private static readonly Regex attribute = new Regex(@"([a-zA-Z-]+)\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))");
        private static readonly string[] blockTags = { "div", "p", "h1", "h2", "h3", "h4", "h5", "h6", "ul", "ol", "li", "table", "tr", "center", "hr" };

        private struct Word
        {
            public string Text;
            public Font Font;
            public Color Color;
            public PointF Location;
        }

        private readonly List<Word> words = new List<Word>();
        private RectangleF bounds;
        private float x, y, lineHeight;

        public InitialContainer(string html) : base(null)
        {
            Display = CssConstants.Block;
            Parse(html ?? "");
        }

        public void SetBounds(RectangleF bounds)
        {
            this.bounds = bounds;
        }

        public void MeasureBounds(Graphics g)
        {
            // Restarts at the top-left of the bounds, so calling it again after SetBounds reflows
            // the words; Paint draws whatever the last call left.
            words.Clear();
            x = bounds.Left;
            y = bounds.Top;
            lineHeight = 0;
            Layout(g, this);
        }

        public void Paint(Graphics g)
        {
            foreach (Word w in words)
                using (SolidBrush brush = new SolidBrush(w.Color))
                    g.DrawString(w.Text, w.Font, brush, w.Location, StringFormat.GenericTypographic);
        }

        private void Parse(string html)
        {
            CssBox current = this;
            foreach (Match m in token.Matches(html))
            {
                // Text runs of only whitespace are dropped; Layout puts one space width after
                // every word, which keeps the words of adjacent runs apart.
                if (m.Groups[4].Success)
                {
                    string text = Regex.Replace(m.Groups[4].Value, @"\s+", " ");
                    if (text.Trim().Length > 0)
                        new CssBox(current).Text = Decode(text);
                    continue;
                }
                if (!m.Groups[2].Success)
                    continue;
                string tag = m.Groups[2].Value.ToLowerInvariant();
                if (m.Groups[1].Value == "/")
                {
                    // Closes the nearest open box of that tag; a stray end tag is ignored.
                    for (CssBox b = current; b != null && b != this; b = b.ParentBox)
                        if (b.TagName == tag)
                        {
                            // Going back to the parent of the matched box also closes any boxes
                            // opened inside it and left open, so in <b><i>x</b>y the y lands
                            // outside both.
                            current = b.ParentBox;
                            break;
                        }
                    continue;
                }
                CssBox box = new CssBox(current);
                box.TagName = tag;
                if (Array.IndexOf(blockTags, tag) >= 0)
                    box.Display = CssConstants.Block;
                // Tag meanings are stored as ordinary styles, so a style attribute on the same tag
                // can override them; h followed by a digit counts as a heading.
                if (tag == "b" || tag == "strong" || tag.Length == 2 && tag[0] == 'h' && char.IsDigit(tag[1]))
                    box.Style["font-weight"] = "bold";
                else if (tag == "i" || tag == "em")
                    box.Style["font-style"] = "italic";
                else if (tag == "u")
                    box.Style["text-decoration"] = "underline";
                foreach (Match a in attribute.Matches(m.Groups[3].Value))
                {
                    string name = a.Groups[1].Value.ToLowerInvariant();
                    string value = a.Groups[2].Success ? a.Groups[2].Value : a.Groups[3].Success ? a.Groups[3].Value : a.Groups[4].Value;
                    if (name == "style")
                        ParseStyle(box, value);
                    else if (name == "color")
                        box.Style["color"] = value;
                }
                // Example: display:none in a style hides the tag with all its content, and
                // display:inline on a div drops its line breaks.
                if (box.Style.ContainsKey("display"))
                    box.Display = box.Style["display"];
                // Only the void tags stand alone; a "/>" on any other tag opens it, as browsers read it.
                if (tag != "br" && tag != "hr" && tag != "img")
                    current = box;
            }
        }

        private static void ParseStyle(CssBox box, string style)
        {
            // Example: "color: red; font-size:12px" stores color=red and font-size=12px; a
            // declaration without a colon, or starting with one, is skipped, and a repeated
            // property keeps the last value.
            foreach (string declaration in style.Split(';'))
            {
                int colon = declaration.IndexOf(':');
                if (colon > 0)
                    box.Style[declaration.Substring(0, colon).Trim().ToLowerInvariant()] = declaration.Substring(colon + 1).Trim();
            }
        }

        private static string Decode(string text)
        {
            // &amp; is decoded last, so "&amp;lt;" yields the text "&lt;" and not "<"; other
            // entities stay as written.
            return text.Replace("&nbsp;", " ").Replace("&lt;", "<").Replace("&gt;", ">").Replace("&quot;", "\"").Replace("&amp;", "&");
        }

        private void Layout(Graphics g, CssBox box)
        {
            if (box.Display == CssConstants.None)
                return;
            bool block = box.Display == CssConstants.Block;
            // BreakLine moves down only when the current line holds words, so a block starts on a
            // fresh line without leaving blank lines between consecutive or nested blocks.
            if (block)
                BreakLine(g, box, false);
            // A br moves down even on an empty line, so two br tags in a row give a blank line.
            if (box.TagName == "br")
                BreakLine(g, box, true);
            if (box.Text != null)
            {
                Font font = GetFont(box);
                Color color = GetColor(box);
                float space = g.MeasureString(" ", font, PointF.Empty, StringFormat.GenericTypographic).Width;
                foreach (string text in box.Text.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    float width = g.MeasureString(text, font, PointF.Empty, StringFormat.GenericTypographic).Width;
                    // Wraps only when the line already holds a word and this word would cross the
                    // right edge, so a first word wider than the bounds overflows, and zero-width
                    // bounds never wrap. Example: with Left 0 and Right 100, a word 50 wide at x
                    // 60 would end at 110, so it moves to x 0 on the next line.
                    if (x > bounds.Left && x + width > bounds.Right && bounds.Width > 0)
                        BreakLine(g, box, false);
                    words.Add(new Word { Text = text, Font = font, Color = color, Location = new PointF(x, y) });
                    x += width + space;
                    // Only the next line's position depends on this; words already placed keep
                    // their top at y, so mixed sizes on one line share a top edge.
                    lineHeight = Math.Max(lineHeight, font.GetHeight(g));
                }
            }
            foreach (CssBox child in box.Boxes)
                Layout(g, child);
            if (block)
                BreakLine(g, box, false);
        }

        /// <summary>
        /// Ends the current line; an empty line counts only when forced (br), at the box's font height.
        /// </summary>
        private void BreakLine(Graphics g, CssBox box, bool force)
        {
            // Example: after a line of 12-point words y moves down by that font's height, while a
            // br on an empty line moves it by the br's inherited font height.
            if (x > bounds.Left || force)
                y += lineHeight > 0 ? lineHeight : GetFont(box).GetHeight(g);
            x = bounds.Left;
            lineHeight = 0;
        }

        /// <summary>
        /// One Font per family, size and style, shared by all matching words and kept for the
        /// container's lifetime.
        /// </summary>
        private readonly Dictionary<string, Font> fonts = new Dictionary<string, Font>();

        private Font GetFont(CssBox box)
        {
            // Only the first family in a list is used, without quotes; with no font-family
            // anywhere, Segoe UI.
            string family = (box.GetStyle("font-family") ?? "Segoe UI").Split(',')[0].Trim().Trim('"', '\'');
            float size = 9f;
            string sizeText = box.GetStyle("font-size");
            if (sizeText != null)
            {
                // The first number is taken and any unit dropped, so "12px", "12pt" and "12" all
                // give a 12-point font; with no number the size stays 9.
                Match number = Regex.Match(sizeText, @"[0-9]+(\.[0-9]+)?");
                if (number.Success)
                    size = float.Parse(number.Value, CultureInfo.InvariantCulture);
            }
            // Only the exact values bold, italic and underline count; "700" or "Bold" leave the
            // font regular.
            FontStyle style = FontStyle.Regular;
            if (box.GetStyle("font-weight") == "bold")
                style |= FontStyle.Bold;
            if (box.GetStyle("font-style") == "italic")
                style |= FontStyle.Italic;
            if (box.GetStyle("text-decoration") == "underline")
                style |= FontStyle.Underline;
            string key = family + "|" + size + "|" + style;
            Font font;
            if (!fonts.TryGetValue(key, out font))
                fonts[key] = font = new Font(family, size <= 0 ? 9f : size, style);
            return font;
        }

        private static Color GetColor(CssBox box)
        {
            string value = box.GetStyle("color");
            if (value != null)
            {
                try
                {
                    // Reads rgb(r, g, b) with integers, else any name or #hex form that
                    // ColorTranslator accepts; a value that fails, such as rgb(300,0,0), gives
                    // black, as does having no color at all.
                    Match rgb = Regex.Match(value, @"rgb\(\s*(\d+)\s*,\s*(\d+)\s*,\s*(\d+)\s*\)");
                    return rgb.Success ? Color.FromArgb(int.Parse(rgb.Groups[1].Value), int.Parse(rgb.Groups[2].Value), int.Parse(rgb.Groups[3].Value))
                        : ColorTranslator.FromHtml(value);
                }
                catch (Exception)
                {
                }
            }
            return Color.Black;
        }
    }
}
