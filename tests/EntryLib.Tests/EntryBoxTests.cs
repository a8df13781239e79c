/*
 * Exercises ELEntryBox in its numeric, date-time, mask and string validation modes, along with its
 * drop-down and spin buttons. xUnit builds a new instance for each test, so every test gets its
 * own form and entry. The constructor shows that form and captures the entry's inner TextBox, and
 * Dispose frees the form. Typed text reaches that TextBox as character messages through Input.
 * Press instead feeds key-down messages to the entry's PreProcessMessage, which is how the masked
 * date and time fields are driven. Tests that depend on date formats switch the thread culture and
 * restore it in a finally block.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.EntryLib;
using Xunit;

namespace EntryLib.Tests
{
    public class EntryBoxTests : IDisposable
    {
        readonly Form form = new Form();
        readonly ELEntryBox entry = new ELEntryBox();
        /// <summary>
        /// Captured after the form is shown. Tests type into this TextBox directly and read its
        /// Text to see which characters were accepted.
        /// </summary>
        readonly TextBox box;

        public EntryBoxTests()
        {
            form.Controls.Add(entry);
            form.Show();
            // First throws when the entry has no TextBox child, so every test would fail in setup
            // rather than at a later assertion.
            box = entry.Controls.OfType<TextBox>().First();
        }

        public void Dispose()
        {
            form.Dispose();
        }

        void TypeInto(string text)
        {
            // Clearing first means each call starts from empty text, so the assertions see only
            // the characters the entry let through.
            box.Text = "";
            Input.Type(box, text);
        }

        [Fact]
        public void NumericEntryTakesDigitsAndRefusesLetters()
        {
            entry.ValidationStyle.ValidationType = ValidationTypes.Numeric;
            // The letter is refused keystroke by keystroke while the digits go in, leaving "123".
            TypeInto("12a3");
            Assert.Equal("123", box.Text);
            Assert.Equal(123, Convert.ToInt32(entry.Value));
            // Text set directly to letters is not a number, so Value keeps its last valid number,
            // 123.
            entry.Text = "abc";
            Assert.Equal(123, Convert.ToInt32(entry.Value));
        }

        [Fact]
        public void DateTimeEntryParsesDatesAndRefusesOtherText()
        {
            entry.ValidationStyle.ValidationType = ValidationTypes.DateTime;
            DateTime date = new DateTime(2021, 3, 4);
            // Formatting with the current culture's own short date pattern lets the text parse
            // back to the same date whatever culture the test runs under.
            entry.Text = date.ToString(CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern);
            Assert.Equal(date, entry.Value);
            entry.Text = "no date";
            // Text that does not parse as a date leaves Value at the last date that did.
            Assert.Equal(date, entry.Value);
            TypeInto("x");
            // The character "x" is refused and the box was cleared first, so the text stays empty.
            Assert.Equal("", box.Text);
        }

        [Fact]
        public void MaskEntryFillsTheMaskAndIsValidOnlyWhenComplete()
        {
            entry.ValidationStyle.ValidationType = ValidationTypes.Mask;
            entry.ValidationStyle.MaskValidationStyle.Mask = "000-00";
            box.Focus();
            Input.Type(box, "12a3");
            // The mask "000-00" needs five digits. After "12a3" the letter is refused, only three
            // digits are in, and the entry is not yet valid.
            Assert.False(entry.IsEntryValid());
            Input.Type(box, "45");
            // The mask's literal "-" appears in the text between the third and fourth digits.
            Assert.Equal("123-45", box.Text);
            // UnMaskedText leaves out the mask's literal, so only the five typed digits remain.
            Assert.Equal("12345", entry.UnMaskedText);
            Assert.True(entry.IsEntryValid());
            entry.ValidationStyle.MaskValidationStyle.Mask = "&&";
            Input.Type(box, "x");
            // After the mask changes to "&&", the entry reports itself invalid again once one more
            // character is typed.
            Assert.False(entry.IsEntryValid());
        }

        [Fact]
        public void DropDownButtonWithAContextMenuOpensAgainAndCloses()
        {
            ELEntryBoxButton button = new ELEntryBoxButton();
            button.ButtonType = EntryBoxButtonTypes.DropDown;
            button.DropDownContextMenuStrip = new ContextMenuStrip();
            button.DropDownContextMenuStrip.Items.Add("One");
            entry.ButtonStyle.Buttons.Add(button);
            // ShowDropDown is called twice in a row. The second call must leave the context menu
            // open rather than close the one the first call opened.
            entry.ShowDropDown(button);
            entry.ShowDropDown(button);
            Assert.True(button.DropDownContextMenuStrip.Visible);
            entry.CloseDropDown();
            // The counter is attached after CloseDropDown, so that close is not counted. Only the
            // two Close calls that follow should raise DropDownClosed.
            int closed = 0;
            entry.DropDownClosed += (s, e) => closed++;
            // Closing the strip itself, not through CloseDropDown, must still raise DropDownClosed
            // and leave the button able to open it again.
            button.DropDownContextMenuStrip.Close();
            entry.ShowDropDown(button);
            button.DropDownContextMenuStrip.Close();
            Assert.Equal(2, closed);
        }

        [Fact]
        public void StringEntryAppliesCasingAndRefusesInvalidCharacters()
        {
            entry.ValidationStyle.StringValidationStyle.CharacterCasing = Draterio.Windows.Forms.v1.EntryLib.CharacterCasing.Upper;
            entry.ValidationStyle.StringValidationStyle.InvalidCharacters = "#";
            // Upper casing and the refused "#" together turn "ab#c" into "ABC", in both the box
            // and Value.
            TypeInto("ab#c");
            Assert.Equal("ABC", box.Text);
            Assert.Equal("ABC", entry.Value);
        }

        /// <summary>
        /// For each key, builds a key-down message (0x0100) for the entry's own handle and passes
        /// it to PreProcessMessage. In WinForms that method sees keys before the window procedure
        /// does. No key-up or character message follows.
        /// </summary>
        void Press(params Keys[] keys)
        {
            foreach (Keys key in keys)
            {
                Message msg = Message.Create(entry.Handle, 0x0100, (IntPtr)key, IntPtr.Zero);
                entry.PreProcessMessage(ref msg);
            }
        }

        /// <summary>
        /// Switches to the invariant culture so the masked formats do not depend on the machine's
        /// settings. Sets the start value to 4 March 2021 13:30, focuses the entry, presses the
        /// keys and returns Value cast to DateTime. The finally block restores the caller's culture
        /// even when a setter, key or cast throws.
        /// </summary>
        DateTime TypeIntoMaskedEntry(DateTimeFormatTypes format, params Keys[] keys)
        {
            CultureInfo culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
            try
            {
                entry.ValidationStyle.ValidationType = ValidationTypes.DateTime;
                entry.ValidationStyle.DateTimeValidationStyle.EntryType = DateTimeEntryTypes.Masked;
                entry.ValidationStyle.DateTimeValidationStyle.FormatType = format;
                entry.Value = new DateTime(2021, 3, 4, 13, 30, 0);
                entry.Focus();
                Press(keys);
                return (DateTime)entry.Value;
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void MaskedTimeEntryTakesHourAndMinuteWithALeadingZero()
        {
            // In short time format the keys 0, 5, 0, 7 fill hour 05 and minute 07, giving 05:07.
            DateTime value = TypeIntoMaskedEntry(DateTimeFormatTypes.ShortTime, Keys.D0, Keys.D5, Keys.D0, Keys.D7);
            Assert.Equal(new TimeSpan(5, 7, 0), value.TimeOfDay);
        }

        [Fact]
        public void MaskedDateEntryTakesMonthAndDayAndKeepsTheTimeOfDay()
        {
            // In ShortDateTime format the same keys land in month and day, giving 05/07. The year
            // 2021 and the time 13:30 from the start value stay as they were.
            DateTime value = TypeIntoMaskedEntry(DateTimeFormatTypes.ShortDateTime, Keys.D0, Keys.D5, Keys.D0, Keys.D7);
            Assert.Equal(new DateTime(2021, 5, 7, 13, 30, 0), value);
        }
    

        [Fact]
        public void NumericEntryReadsParenthesesAsANegativeNumber()
        {
            entry.ValidationStyle.ValidationType = ValidationTypes.Numeric;
            // With parentheses allowed, "(5)" is read as the negative number -5.
            entry.ValidationStyle.NumericValidationStyle.AllowParenthesess = true;
            entry.Text = "(5)";
            Assert.Equal(-5, Convert.ToInt32(entry.Value));
        }

        [Fact]
        public void NumericEntryOfTypeUInt32TakesTypedDigits()
        {
            entry.ValidationStyle.ValidationType = ValidationTypes.Numeric;
            entry.ValidationStyle.NumericValidationStyle.NumericType = NumericTypes.UInt32;
            TypeInto("42");
            // Assert.Equal compares boxed objects here, so the test passes only if Value is a
            // uint. An int 42 would not be equal to 42u.
            Assert.Equal(42u, entry.Value);
        }

        [Fact]
        public void EntryWithoutValidationTakesStyleChanges()
        {
            entry.ValidationStyle.ValidationType = ValidationTypes.None;
            // A numeric style property set while validation is None must be kept, not refused or
            // reset.
            entry.ValidationStyle.NumericValidationStyle.DecimalDigits = 2;
            Assert.Equal(2, entry.ValidationStyle.NumericValidationStyle.DecimalDigits);
        }

        [Fact]
        public void ProperCasingKeepsEveryPeriodAndSpace()
        {
            entry.ValidationStyle.StringValidationStyle.CharacterCasing = Draterio.Windows.Forms.v1.EntryLib.CharacterCasing.Proper;
            // Proper casing capitalises the first letter after each period, while the doubled
            // period and the trailing space stay as typed.
            entry.Text = "one..two. ";
            Assert.Equal("One..Two. ", entry.Value);
        }

        [Fact]
        public void MaskedTimeEntryTakesZeroSeconds()
        {
            CultureInfo culture = CultureInfo.CurrentCulture;
            System.Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture;
            try
            {
                entry.ValidationStyle.ValidationType = ValidationTypes.DateTime;
                entry.ValidationStyle.DateTimeValidationStyle.FormatType = DateTimeFormatTypes.LongTime;
                entry.ValidationStyle.DateTimeValidationStyle.EntryType = DateTimeEntryTypes.Masked;
                // Starts at 10:20:30 today in long time format, which in the invariant culture
                // shows seconds.
                entry.Value = DateTime.Today.AddHours(10).AddMinutes(20).AddSeconds(30);
                entry.Focus();
                Press(Keys.Left, Keys.D0, Keys.D5, Keys.Left);
                // The keys change only the seconds, which become 05 from the typed 0 and 5, while
                // the hour 10 and minute 20 are unchanged.
                Assert.Equal(new TimeSpan(10, 20, 5), ((DateTime)entry.Value).TimeOfDay);
            }
            finally
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void MaskedDateEntryShowsAThreeDigitYearInTwoDigitFormat()
        {
            CultureInfo culture = CultureInfo.CurrentCulture;
            // The invariant culture is read-only, so the test works on a clone. Only the clone can
            // take the two-digit-year pattern "MM/dd/yy".
            CultureInfo shortYear = (CultureInfo)CultureInfo.InvariantCulture.Clone();
            shortYear.DateTimeFormat.ShortDatePattern = "MM/dd/yy";
            System.Threading.Thread.CurrentThread.CurrentCulture = shortYear;
            Exception thrown = null;
            // Exceptions raised inside a control's window procedure, such as during painting, go
            // to Application.ThreadException instead of the test. This handler records them so
            // Assert.Null can see one.
            System.Threading.ThreadExceptionEventHandler paintFailed = (s, e) => thrown = e.Exception;
            Application.ThreadException += paintFailed;
            try
            {
                entry.ValidationStyle.ValidationType = ValidationTypes.DateTime;
                entry.ValidationStyle.DateTimeValidationStyle.EntryType = DateTimeEntryTypes.Masked;
                // Lowering Minimum to DateTime.MinValue lets a date in year 123 be accepted as a
                // value.
                entry.ValidationStyle.DateTimeValidationStyle.Minimum = DateTime.MinValue;
                entry.Value = new DateTime(2021, 3, 4);
                entry.Focus();
                // The digits 1, 2, 3 typed into the year field give year 123, which does not fit
                // the two-digit display. The Refresh that follows must paint it without throwing.
                Press(Keys.Left, Keys.D1, Keys.D2, Keys.D3, Keys.Left);
                entry.Refresh();
                Assert.Null(thrown);
                Assert.Equal(new DateTime(123, 3, 4), entry.Value);
            }
            finally
            {
                Application.ThreadException -= paintFailed;
                System.Threading.Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void SpinDownStopsAtTheNumericMinimum()
        {
            entry.ValidationStyle.ValidationType = ValidationTypes.Numeric;
            entry.ValidationStyle.NumericValidationStyle.Minimum = "-5";
            ELEntryBoxButton spin = new ELEntryBoxButton();
            spin.ButtonType = EntryBoxButtonTypes.Spin;
            spin.VisualStyle = Draterio.Windows.Forms.v1.Common.EditorButtonVisualStyles.Button;
            entry.ButtonStyle.Buttons.Add(spin);
            entry.Value = -5;
            entry.Refresh();
            // The click is 8 pixels in from the right edge, three quarters of the way down, aiming
            // at the lower half of the spin button. Since the value is already at Minimum -5,
            // stepping down must leave it at -5.
            Input.Click(entry, new System.Drawing.Point(entry.Width - 8, entry.Height * 3 / 4));
            Assert.Equal(-5, Convert.ToInt32(entry.Value));
        }
    }
}
