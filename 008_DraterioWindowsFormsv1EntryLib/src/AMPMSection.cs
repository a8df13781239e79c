/*
 * Shows and edits the AM/PM part of the owner's date-time value, using the current time when the
 * owner's Value is not a DateTime. Reading Text recomputes the marker. Typing 'a' or 'p', or
 * stepping up or down, moves the owner's value by twelve hours.
 */
using System;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    class AMPMSection : BaseDateTimeSection
    {
        public AMPMSection(ELEntryBox owner) : base(owner)
        {

        }

        public override string Text
        {
            get
            {
                // PText is refreshed only here, and InsertChar and Increment compare against it,
                // so they act on the marker as of the last read of Text.
                PText = string.Empty;
                DateTime dt = DateTime.Now;
                if (POwner.Value is DateTime)
                    dt = (DateTime)POwner.Value;
                // For example, 12:30 has 12.5 total hours, so it counts as PM.
                if (dt.TimeOfDay.TotalHours >= 12)
                    PText = "PM";
                else
                    PText = "AM";
                return PText;
            }
            set
            {
                base.Text = value;
            }
        }

        public override bool InsertChar(char inputKey)
        {
            if (Char.IsLetter(inputKey))
            {
                string input = inputKey.ToString();
                DateTime dt = DateTime.Now;
                if (POwner.Value is DateTime)
                    dt = (DateTime)POwner.Value;
                // Only a letter that switches the marker changes the value; for example, 15:00
                // minus twelve hours gives 03:00. Pressing 'a' while the marker is already AM
                // returns false.
                if (input.ToLower() == "a" && this.PText == "PM")
                {
                    POwner.Value = dt.Subtract(new TimeSpan(12, 0, 0));
                    return true;
                }
                else if (input.ToLower() == "p" && this.PText == "AM")
                {
                    POwner.Value = dt.Add(new TimeSpan(12, 0, 0));
                    return true;
                }
            }
            return false;
        }

        public override bool Increment(int delta)
        {
            if (PText == "PM")
                return InsertChar('a');
            else
                return InsertChar('p');
        }

        public override bool Decrement(int delta)
        {
            // Both directions toggle the marker, so delta is ignored.
            return this.Increment(delta);
        }
    }
}
