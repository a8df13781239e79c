/*
 * Edits the minute part of an ELEntryBox date-time value. Text shows the owner's current minute,
 * or the typed digits while editing. Increment and Decrement shift the value by whole minutes
 * within DateTime and validation bounds. InsertChar collects typed digits, ParseInput writes them
 * into the owner's value, and CommitChanges ends the edit and resets the typing state.
 */
using System;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    internal class MinuteSection : BaseDateTimeSection
    {
        public MinuteSection(ELEntryBox owner)
            : base(owner)
        {
        }

        public override string Text
        {
            get
            {
                // When the owner holds no DateTime, the current time is used as the base.
                DateTime _value = DateTime.Now;

                if (POwner.Value is DateTime)
                {
                    _value = (DateTime)POwner.Value;
                }

                string _text  = string.Empty;

                if (!InEdit)
                {
                    _text = _value.Minute.ToString();
                }
                else
                {
                    _text = PText;
                }

                if (SectionFormat == "mm") //two digits
                {
                    // Example: minute 5 is shown as 05 for the mm format; other formats keep 5.
                    _text = _text.PadLeft(2, '0');
                }

                return _text;
            }
            set
            {
                base.Text = value;
            }
        }

        public override bool Increment(int delta)
        {
            DateTime _value = DateTime.Now;

            if (POwner.Value is DateTime)
            {
                _value = (DateTime)POwner.Value;
            }

            TimeSpan _delta = new TimeSpan(0, delta, 0);

            // The limits are reduced by delta instead of adding delta to the value, so the check
            // itself cannot overflow. Example: at 10:58 an increment of 5 gives 11:03, because the
            // hour carries over.
            if (DateTime.MaxValue.Subtract(_delta) >= _value)
            {
                if (POwner.ValidationStyle.DateTimeValidationStyle.Maximum.Subtract(_delta) >= _value)
                {
                    POwner.Value = _value.Add(_delta);
                    OnSectionValueChanged();
                    return true;
                }
            }


            return false;
        }

        public override bool Decrement(int delta)
        {
            DateTime _value = DateTime.Now;

            if (POwner.Value is DateTime)
            {
                _value = (DateTime)POwner.Value;
            }

            TimeSpan _delta = new TimeSpan(0, delta, 0);

            if (DateTime.MinValue.Add(_delta) <= _value)
            {
                // The validation minimum is checked as well, so a decrement that would pass it is
                // refused.
                if (POwner.ValidationStyle.DateTimeValidationStyle.Minimum.Add(_delta) <= _value)
                {
                    POwner.Value = _value.Subtract(_delta);
                    OnSectionValueChanged();
                    return true;
                }
            }

            return false;
        }

        //---------------------------------------------------------------
        public override bool InsertChar(char inputKey)
        {
            if (char.IsDigit(inputKey)) //Insert!
            {
                // The counter is raised before the check, so the first digit (position 1) is
                // parsed at once, and later digits are only appended until CommitChanges parses
                // them.
                PCharPos++;

                //We never edit beyond the second position
                if (PCharPos > 1)
                {
                    PText += inputKey.ToString();
                    POwner.SelectionPosition += 1;
                    return true;
                }

                InEdit = true;
                PText += inputKey.ToString();

                ParseInput();

                return true;
            }

            return false;
        }

        //---------------------------------------------------------------
        internal override bool CommitChanges()
        {
            if (PText.Length > 0)
            {
                ParseInput();
                PText = string.Empty;
                // Resetting the counter lets the next typed digit start a new edit at position 1.
                PCharPos = 0;
                InEdit = false;
                return true;
            }

            return false;
        }

        //---------------------------------------------------------------
        private void ParseInput()
        {
            DateTime _value = DateTime.Now;

            if (POwner.Value is DateTime)
            {
                _value = (DateTime)POwner.Value;
            }

            int _typedValue = int.Parse(PText);

            // Values below zero are raised to 1; "0" or "00" stays minute 0.
            if (_typedValue < 0)
            {
                _typedValue = 1;
                PText = "1";
            }
            else if (_typedValue > 59) //We cannot allow more than 59
            {
                // Above 59, only the second typed digit is kept: typing 7 then 5 gives 75, which
                // becomes 5.
                PText = PText.Substring(1, 1);
                _typedValue = int.Parse(PText);
            }

            // Building a new DateTime keeps everything from year to second but drops any
            // milliseconds of the old value.
            POwner.Value = new DateTime(_value.Year, _value.Month, _value.Day,
                                        _value.Hour, _typedValue, _value.Second);
        }
    }
}
