/*
 * Handles the seconds part of a date/time entry box. It shows the seconds of the owner's Value,
 * steps Value by whole seconds within DateTime limits and the validation Minimum and Maximum, and
 * accepts typed digits. When the owner's Value is not a DateTime, the current time is used
 * instead. Typed text collects in PText while InEdit is set. The first digit is parsed into Value
 * at once; later digits wait until CommitChanges parses them and clears the edit state.
 */
namespace Draterio.Windows.Forms.v1.EntryLib
{
    using System;

    using Draterio.Windows.Forms.v1.Common;

    internal class SecondSection : BaseDateTimeSection
    {
        public SecondSection(ELEntryBox owner)
            : base(owner)
        {

        }

        /// <summary>
        /// Outside editing this shows the seconds of Value; while editing it shows the typed PText.
        /// Format ss pads to two digits, so 7 becomes 07; any other format leaves 7.
        /// </summary>
        public override string Text
        {
            get
            {
                DateTime MyDateTime = DateTime.Now;

                if (POwner.Value is DateTime)
                {
                    MyDateTime = (DateTime)POwner.Value;
                }

                string text = string.Empty;

                if (InEdit == false)
                {
                    text = MyDateTime.Second.ToString();
                }
                else
                {
                    text = PText;
                }

                if (SectionFormat == "ss")
                {
                    text = text.PadLeft(2, '0');
                }

                return text;
            }
            set
            {
                base.Text = value;
            }
        }

        public override bool Increment(int delta)
        {
            DateTime MyDateTime = DateTime.Now;

            if (POwner.Value is DateTime)
            {
                MyDateTime = (DateTime)POwner.Value;
            }

            // delta counts whole seconds, and adding can carry into the minutes: 12:00:58 plus 5
            // gives 12:01:03.
            TimeSpan span = new TimeSpan(0, 0, delta);

            //Is the value Less than the maximum
            DateTime maxDateTime = DateTime.MaxValue;
            // The test is written as MaxValue minus span, so the comparison itself cannot
            // overflow. The same test is then made against the validation Maximum. A false result
            // leaves Value unchanged.
            if (maxDateTime.Subtract(span) >= MyDateTime)
            {
                //is the new value within the validation maximum
                if (POwner.ValidationStyle.DateTimeValidationStyle.Maximum.Subtract(span) >= MyDateTime)
                {
                    POwner.Value = MyDateTime.Add(span);
                    OnSectionValueChanged();
                    return true;
                }
            }
            return false;
        }

        public override bool Decrement(int delta)
        {
            DateTime MyDateTime = DateTime.Now;

            if (POwner.Value is DateTime)
            {
                MyDateTime = (DateTime)POwner.Value;
            }


            TimeSpan span = new TimeSpan(0, 0, delta);

            //Is the value greater than the minimum
            DateTime minDateTime = DateTime.MinValue;
            // Mirrors Increment: after subtracting, Value must stay at or above both
            // DateTime.MinValue and the validation Minimum.
            if (minDateTime.Add(span) <= MyDateTime)
            {
                //is the new value within the validation minimum
                if (POwner.ValidationStyle.DateTimeValidationStyle.Minimum.Add(span) <= MyDateTime)
                {
                    POwner.Value = MyDateTime.Subtract(span);
                    OnSectionValueChanged();
                    return true;
                }
            }
            return false;
        }

        public override bool InsertChar(char inputKey)
        {
            if (char.IsDigit(inputKey))
            {
                // PCharPos counts the digits typed in this edit. For example, typing 4 sets the
                // seconds to 4 at once. Typing 2 next only makes PText 42 and moves the selection;
                // the seconds become 42 on commit.
                PCharPos++;

                if (PCharPos > 1)
                {
                    PText = PText + inputKey;
                    POwner.SelectionPosition++;
                    return true;
                }
                else
                {
                    InEdit = true;
                    PText = PText + inputKey;
                    ParseInput();
                    return true;
                }
            }
            // A non-digit returns false and leaves both the text and the edit state unchanged.
            return false;
        }

        internal override bool CommitChanges()
        {
            // With nothing typed there is nothing to parse, so false is returned and the edit
            // state is left as it is.
            if (PText.Length > 0)
            {
                ParseInput();
                PText = string.Empty;
                PCharPos = 0;
                InEdit = false;
                return true;
            }
            return false;
        }

        private void ParseInput()
        {
            DateTime MyDateTime = DateTime.Now;

            if (POwner.Value is DateTime)
            {
                MyDateTime = (DateTime)POwner.Value;
            }

            // PText holds only digits typed here. Zero is kept, and a value above 59 keeps only
            // its second digit, so "75" gives 5.
            int seconds = int.Parse(PText);

            //range check the input
            if (seconds < 0)
            {
                seconds = 0;
                PText = "0";
            }
            else if (seconds > 59)
            {
                PText = PText.Substring(1, 1);
                seconds = int.Parse(PText);
            }

            // Rebuilds the value from its date, hour and minute parts, so milliseconds drop to
            // zero and Kind becomes Unspecified.
            POwner.Value = new DateTime(MyDateTime.Year, MyDateTime.Month, MyDateTime.Day, MyDateTime.Hour, MyDateTime.Minute, seconds);
        }
    }
}
