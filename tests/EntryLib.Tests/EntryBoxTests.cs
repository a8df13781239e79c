using System;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.EntryLib;
using Xunit;

namespace EntryLib.Tests
{
    public class EntryBoxTests : IDisposable
    {
        readonly Form form = new Form();
        readonly ELEntryBox entry = new ELEntryBox();
        readonly TextBox box;

        public EntryBoxTests()
        {
            form.Controls.Add(entry);
            form.Show();
            box = entry.Controls.OfType<TextBox>().First();
        }

        public void Dispose()
        {
            form.Dispose();
        }

        void TypeInto(string text)
        {
            box.Text = "";
            Input.Type(box, text);
        }

        [Fact]
        public void NumericEntryTakesDigitsAndRefusesLetters()
        {
            entry.ValidationStyle.ValidationType = ValidationTypes.Numeric;
            TypeInto("12a3");
            Assert.Equal("123", box.Text);
            Assert.Equal(123, Convert.ToInt32(entry.Value));
            entry.Text = "abc";
            Assert.Equal(123, Convert.ToInt32(entry.Value));
        }

        [Fact]
        public void DateTimeEntryParsesDatesAndRefusesOtherText()
        {
            entry.ValidationStyle.ValidationType = ValidationTypes.DateTime;
            DateTime date = new DateTime(2021, 3, 4);
            entry.Text = date.ToString(CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern);
            Assert.Equal(date, entry.Value);
            entry.Text = "no date";
            Assert.Equal(date, entry.Value);
            TypeInto("x");
            Assert.Equal("", box.Text);
        }

        [Fact]
        public void MaskEntryFillsTheMaskAndIsValidOnlyWhenComplete()
        {
            entry.ValidationStyle.ValidationType = ValidationTypes.Mask;
            entry.ValidationStyle.MaskValidationStyle.Mask = "000-00";
            box.Focus();
            Input.Type(box, "12a3");
            Assert.False(entry.IsEntryValid());
            Input.Type(box, "45");
            Assert.Equal("123-45", box.Text);
            Assert.Equal("12345", entry.UnMaskedText);
            Assert.True(entry.IsEntryValid());
        }

        [Fact]
        public void StringEntryAppliesCasingAndRefusesInvalidCharacters()
        {
            entry.ValidationStyle.StringValidationStyle.CharacterCasing = Draterio.Windows.Forms.v1.EntryLib.CharacterCasing.Upper;
            entry.ValidationStyle.StringValidationStyle.InvalidCharacters = "#";
            TypeInto("ab#c");
            Assert.Equal("ABC", box.Text);
            Assert.Equal("ABC", entry.Value);
        }
    }
}
