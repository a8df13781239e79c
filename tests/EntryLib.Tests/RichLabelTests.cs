/*
 * Checks links in ELRichLabel markup. Each test shows a label with body markup and finds a link by
 * moving the mouse over the InnerRichLabel until it shows the hand cursor. It then clicks that
 * point and reads the HRef from LinkClick. The cases are a plain link, a link whose tag repeats an
 * attribute, and a link after a <br> that must sit on the second line.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.EntryLib;
using Draterio.Windows.Forms.v1.EntryLib.RichLabel;
using Xunit;

namespace EntryLib.Tests
{
    public class RichLabelTests
    {
        /// <summary>Moves the mouse over the label until it shows the hand cursor; the point found, or Point.Empty.</summary>
        private static Point FindLink(InnerRichLabel inner)
        {
            // Scans in 2-pixel steps, top to bottom within each column, moving left to right. The
            // first hit is the link's leftmost scanned column, then its topmost pixel in that
            // column.
            for (int x = 0; x < inner.Width; x += 2)
                for (int y = 0; y < inner.Height; y += 2)
                {
                    Input.Move(inner, new Point(x, y));
                    // The cursor changes only because of Move's WM_MOUSEMOVE, so each point is
                    // tested right after the move to it.
                    if (inner.Cursor == Cursors.Hand)
                        return new Point(x, y);
                }
            return Point.Empty;
        }

        // A label of the given markup, shown on the form.
        static ELRichLabel ShowLabel(Form form, string text)
        {
            // The label is 200 by 60, tall enough for a second line of text.
            ELRichLabel label = new ELRichLabel();
            label.Size = new Size(200, 60);
            label.Text = text;
            form.Controls.Add(label);
            form.Show();
            // Refresh paints the label so its text layout exists before the mouse is moved over
            // it.
            label.Refresh();
            return label;
        }

        [Fact]
        public void LinkShowsTheHandCursorAndRaisesLinkClick()
        {
            using (Form form = new Form())
            {
                ELRichLabel label = ShowLabel(form, "<body>Open <a href='page1'>the page</a></body>");
                string clicked = null;
                label.LinkClick += (s, e) => clicked = e.HRef;
                InnerRichLabel inner = label.Controls.OfType<InnerRichLabel>().Single();

                Point link = FindLink(inner);
                // An empty point means no scanned point showed the hand cursor, so the link was
                // not found.
                Assert.False(link.IsEmpty);
                Input.Click(inner, link);
                Assert.Equal("page1", clicked);
            }
        }

        [Fact]
        public void LinkWithARepeatedAttributeStillShows()
        {
            using (Form form = new Form())
            {
                // The repeated href in the tag must not stop the link from being laid out and
                // found.
                ELRichLabel label = ShowLabel(form, "<body>Open <a href='page1' href='page1'>the page</a></body>");
                InnerRichLabel inner = label.Controls.OfType<InnerRichLabel>().Single();

                Assert.False(FindLink(inner).IsEmpty);
            }
        }

        [Fact]
        public void LinkAfterALineBreakInBodyMarkupShowsOnTheSecondLine()
        {
            using (Form form = new Form())
            {
                ELRichLabel label = ShowLabel(form, "<body>Open<br><a href='page1'>the page</a></body>");
                string clicked = null;
                label.LinkClick += (s, e) => clicked = e.HRef;
                InnerRichLabel inner = label.Controls.OfType<InnerRichLabel>().Single();

                Point link = FindLink(inner);
                Assert.False(link.IsEmpty);
                // The link must be at least one font height down, so the <br> has put it below
                // "Open" on a second line.
                Assert.True(link.Y >= label.Font.Height);
                Input.Click(inner, link);
                Assert.Equal("page1", clicked);
            }
        }
    }
}
