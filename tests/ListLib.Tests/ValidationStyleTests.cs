/*
 * Tests the validation styles: numeric parsing, proper casing, masks, key handling on a
 * KInnerTextBox, and cloning. Parsing and formatting tests cast the styles to IValidator and call
 * Parse or ToString directly. Key tests call TextBox_KeyPress by hand on a box hosted in a Form.
 */
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.ListLib;
using Xunit;

namespace ListLib.Tests
{
    public class ValidationStyleTests
    {
        [Fact]
        public void NumericStyleWithParenthesesReadsABracketedValueAsNegative()
        {
            NumericValidationStyle style = new NumericValidationStyle();
            // With AllowParenthesess on, "(5)" parses as -5, and a plain "5" stays positive.
            style.AllowParenthesess = true;
            Assert.Equal(-5, ((IValidator)style).Parse("(5)"));
            Assert.Equal(5, ((IValidator)style).Parse("5"));
        }

        [Fact]
        public void ProperCasingKeepsEveryFullStopAndTrailingSpace()
        {
            StringValidationStyle style = new StringValidationStyle();
            style.CharacterCasing = Draterio.Windows.Forms.v1.ListLib.CharacterCasing.Proper;
            // Proper casing capitalises the first letter after each full stop. Repeated stops,
            // spaces between them and a trailing space are all kept.
            Assert.Equal("One. . Two", ((IValidator)style).ToString("one. . two"));
            Assert.Equal("Hello. ", ((IValidator)style).ToString("hello. "));
            Assert.Equal("Hello. World.", ((IValidator)style).ToString("hello. world."));
        }

        [Fact]
        public void MaskWithAnEscapedLiteralKeepsTheTypedCharactersInTheirSlots()
        {
            using (Form form = new Form())
            {
                KInnerTextBox box = new KInnerTextBox();
                form.Controls.Add(box);
                MaskValidationStyle mask = new MaskValidationStyle();
                mask.MyTextBox = box;
                // The C# literal is \#00. The backslash makes # a literal, followed by two digit
                // slots, so pasting "12" at position 1 fills those slots and gives "#12".
                mask.Mask = "\\#00";
                mask.PasteText(1, "12");
                Assert.Equal("#12", box.Text);
                // Default returns the same text the box shows after the paste.
                Assert.Equal("#12", ((IValidator)mask).Default);
            }
        }

        [Fact]
        public void UpperCasingReplacesTheSelectionWithTheTypedCharacter()
        {
            using (Form form = new Form())
            {
                KInnerTextBox box = new KInnerTextBox();
                form.Controls.Add(box);
                ValidationStyle style = new ValidationStyle();
                style.StringValidationStyle.CharacterCasing = Draterio.Windows.Forms.v1.ListLib.CharacterCasing.Upper;
                style.TextBox = box;
                box.Text = "ABCD";
                // Selecting two characters from index 1 selects "BC".
                box.Select(1, 2);
                // The handler replaces "BC" with the upper-cased 'X' and puts the caret after it,
                // at index 2.
                style.TextBox_KeyPress(box, new KeyPressEventArgs('x'));
                Assert.Equal("AXD", box.Text);
                Assert.Equal(2, box.SelectionStart);
            }
        }

        [Fact]
        public void StyleWithoutValidationLetsKeysThrough()
        {
            using (Form form = new Form())
            {
                KInnerTextBox box = new KInnerTextBox();
                form.Controls.Add(box);
                ValidationStyle style = new ValidationStyle();
                style.ValidationType = ValidationTypes.None;
                style.TextBox = box;
                KeyPressEventArgs key = new KeyPressEventArgs('a');
                style.TextBox_KeyPress(box, key);
                // An unhandled key is left for the text box to insert as typed.
                Assert.False(key.Handled);
            }
        }

        [Fact]
        public void ClonedStyleFormatsWithItsOwnCasing()
        {
            ValidationStyle style = new ValidationStyle();
            style.StringValidationStyle.CharacterCasing = Draterio.Windows.Forms.v1.ListLib.CharacterCasing.Upper;
            // The clone's current validator must use the Upper casing copied from the original.
            ValidationStyle clone = (ValidationStyle)style.Clone();
            Assert.Equal("ABC", clone.MyCurrentValidator.ToString("abc"));
        }
    }
}
