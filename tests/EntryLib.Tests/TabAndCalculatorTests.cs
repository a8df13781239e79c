/*
 * Tests ELTab page switching through a cancellable changing event, ELCalculator keyboard
 * evaluation and its OK button, hiding and showing an ELTabPage outside a tab, and ELProgress
 * stepping below its bottom value. Each control goes on a shared form that Dispose frees after the
 * test.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.EntryLib;
using Xunit;

namespace EntryLib.Tests
{
    public class TabAndCalculatorTests : IDisposable
    {
        readonly Form form = new Form();

        public void Dispose()
        {
            form.Dispose();
        }

        /// <summary>
        /// Scans the tab row by row in 2-pixel steps and returns the first point that
        /// GetPageByPoint maps to the page. Clicking there hits that page's caption. Throws, naming
        /// the page, when no point maps to it.
        /// </summary>
        static Point CaptionOf(ELTab tab, ELTabPage page)
        {
            for (int y = 0; y < tab.Height; y += 2)
                for (int x = 0; x < tab.Width; x += 2)
                    if (tab.GetPageByPoint(new Point(x, y)) == page)
                        return new Point(x, y);
            throw new InvalidOperationException("no caption for " + page.Text);
        }

        [Fact]
        public void ClickingATabCaptionSwitchesPagesUnlessTheChangeIsCancelled()
        {
            ELTab tab = new ELTab();
            tab.Size = new Size(300, 200);
            ELTabPage first = new ELTabPage(), second = new ELTabPage();
            first.Text = "First";
            second.Text = "Second";
            tab.TabPages.Add(first);
            tab.TabPages.Add(second);
            form.Controls.Add(tab);
            form.Show();
            // Refresh paints the tab so caption positions exist before GetPageByPoint is asked
            // about them.
            tab.Refresh();
            Assert.Same(first, tab.SelectedTabPage);

            bool cancel = true;
            ELTabPageChangingEventArgs changing = null;
            int changed = 0;
            // The handler records the event args and sets Cancel from the cancel variable, so the
            // same caption click is refused first and allowed the second time.
            tab.SelectedTabPageChanging += (s, e) => { changing = e; e.Cancel = cancel; };
            tab.SelectedTabPageChanged += delegate { changed++; };

            Point caption = CaptionOf(tab, second);
            Input.Click(tab, caption);
            Assert.Same(first, changing.PreviousTabPage);
            Assert.Same(second, changing.TabPage);
            Assert.Same(first, tab.SelectedTabPage);
            // A cancelled change keeps the first page selected and raises no Changed event.
            Assert.Equal(0, changed);

            cancel = false;
            Input.Click(tab, caption);
            Assert.Same(second, tab.SelectedTabPage);
            Assert.Equal(1, changed);
            // After the switch, the selected page is at child index 0 of the tab's Controls, the
            // front of the z-order.
            Assert.Equal(0, tab.Controls.GetChildIndex(second));
        }

        [Fact]
        public void CalculatorComputesKeyedExpressions()
        {
            ELCalculator calculator = new ELCalculator();
            calculator.Size = new Size(250, 250);
            double okValue = double.NaN;
            calculator.OkButtonClick += delegate { okValue = calculator.Value; };
            form.Controls.Add(calculator);
            form.Show();
            // Single requires the calculator to have exactly one child, the keypad control that
            // receives the typed characters.
            Control keys = calculator.Controls.Cast<Control>().Single();

            // Operators apply in the order they are keyed: 12+3 gives 15, then *2 gives 30, not
            // 18.
            Input.Type(keys, "12+3*2=");
            Assert.Equal(30, calculator.Value);
            // With 9 entered, the "@" key gives 3.
            Input.Type(keys, "9@");
            Assert.Equal(3, calculator.Value);
            // The carriage return completes the calculation like "=": 7-10 gives -3.
            Input.Type(keys, "7-10\r");
            Assert.Equal(-3, calculator.Value);
            // The escape character clears the calculator back to 0.
            Input.Type(keys, "\x1b");
            Assert.Equal(0, calculator.Value);

            Input.Type(keys, "1.5/3");
            // The test relies on the first ELButton in the keypad raising OkButtonClick. The
            // handler then captures Value, 1.5/3 = 0.5.
            keys.Controls.OfType<ELButton>().First().PerformClick();
            Assert.Equal(0.5, okValue);
        }

        [Fact]
        public void TabPageOutsideATabCanBeHiddenAndShownAgain()
        {
            ELTabPage page = new ELTabPage();
            // A page never added to an ELTab must allow hiding and showing, and must report
            // Visible afterwards.
            page.Visible = false;
            page.Visible = true;
            Assert.True(page.Visible);
        }

        [Fact]
        public void ProgressWithANegativeStepStopsAtMinimum()
        {
            ELProgress progress = new ELProgress();
            form.Controls.Add(progress);
            form.Show();
            progress.Value = 5;
            progress.Step = -10;
            // A step of -10 from 5 would reach -5, but the value stops at 0.
            progress.PerformStep();
            Assert.Equal(0, progress.Value);
        }
    }
}
