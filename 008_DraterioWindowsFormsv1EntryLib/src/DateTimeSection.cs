/*
 * Models one editable section of a date-time entry box. Each section holds its typed text, screen
 * bounds and format, and reports changes through SectionValueChanged. The base section does
 * nothing useful on its own: Increment, Decrement and CommitChanges return false, and Separator
 * uses it unchanged. HourSection reads and writes the hour of the owning ELEntryBox's Value, and
 * uses the current time when Value is not a DateTime. Typing goes through InsertChar, which
 * buffers digits in PText and sets InEdit. CommitChanges then parses the buffer into the owner and
 * clears the edit state, so Text shows the buffer while editing and the owner's hour otherwise.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    #region BaseDateTimeSection
    internal class BaseDateTimeSection
    {
        public event SectionValueChangedHandler SectionValueChanged;
        /// <summary>
        /// Digits typed into the section during the current edit; HourSection empties it on commit.
        /// </summary>
        protected string PText = string.Empty;
        private Rectangle _Rect = Rectangle.Empty;
        /// <summary>
        /// Count of characters typed in the current edit; ResetInsertPosition sets it back to 0 so
        /// the next key starts a new entry.
        /// </summary>
        protected int PCharPos;
        protected ELEntryBox POwner;
        private bool _Selected;

        public BaseDateTimeSection(ELEntryBox owner)
        {
            this.POwner = owner;
        }

        public virtual string Text
        {
            get { return PText; }
            set
            {
                // SectionValueChanged is raised only when the text actually differs, so assigning
                // the same string twice fires once.
                if (PText != value)
                {
                    PText = value;
                    OnSectionValueChanged();
                }
            }
        }

        public bool Selected
        {
            get { return _Selected; }
            set { _Selected = value; }
        }

        public virtual bool Increment(int delta)
        {
            return false;
        }

        public virtual bool Decrement(int delta)
        {
            return false;
        }

        /// <summary>
        /// The base accepts every key by returning true without storing it.
        /// </summary>
        public virtual bool InsertChar(char inputKey)
        {
            return true;
        }

        public void ResetInsertPosition()
        {
            PCharPos = 0;
        }

        protected internal Rectangle Bounds
        {
            get { return _Rect; }
            set { _Rect = value; }
        }

        /// <summary>
        /// Rectangle.Contains counts the left and top edges as inside but not the right and bottom
        /// edges.
        /// </summary>
        protected internal bool Hittest(int X, int Y)
        {
            return _Rect.Contains(X, Y);
        }

        internal bool InEdit
        {
            get { return PInEdit; }
            set { PInEdit = value; }
        }

        private bool PInEdit;

        protected virtual void OnSectionValueChanged()
        {
            if (SectionValueChanged != null) { SectionValueChanged(this); }
        }

        private string PSectionFormat;
        public string SectionFormat
        {
            get { return PSectionFormat; }
            set { PSectionFormat = value; }
        }

        /// <summary>
        /// Returns false to report that nothing was committed; HourSection returns true only when
        /// it had buffered text.
        /// </summary>
        internal virtual bool CommitChanges()
        {
            return false;
        }

    }

    internal class Separator : BaseDateTimeSection
    {
        public Separator(ELEntryBox owner) : base(owner) { }
    }

    internal class HourSection : BaseDateTimeSection
    {
        public HourSection(ELEntryBox owner) : base(owner) { }

        /// <summary>Gets or sets the text of the section. May throw exceptions.</summary>
        public override string Text
        {
            get
            {
                DateTime dt = DateTime.Now;
                if (POwner.Value is DateTime) { dt = (DateTime)POwner.Value; }
                string text = string.Empty;
                if (!InEdit) //if not editing, return time's hour -> updates while typing dates
                {
                    int hh = dt.Hour;
                    text = hh.ToString();
                    // Only a lowercase leading h turns 13 to 23 into 1 to 11, e.g. 15 shows as 3,
                    // while hour 0 still shows 0.
                    if (SectionFormat.StartsWith("h") && dt.Hour > 12) { text = (dt.Hour - 12).ToString(); }
                }
                else
                {
                    text = PText; //if editing, return internal stored value
                }
                // Either hh or HH pads to two digits, e.g. 7 becomes 07.
                if (SectionFormat.ToLower() == "hh") { text = text.PadLeft(2, '0'); }
                return text;
            }
            set { base.Text = value; }
        }

        public override bool Increment(int delta)
        {
            DateTime dt = DateTime.Now;
            if (POwner.Value is DateTime) { dt = (DateTime)POwner.Value; }
            TimeSpan addTime = new TimeSpan(delta, 0, 0);
            DateTime MaxDate = DateTime.MaxValue;
            // Comparing MaxValue minus the step with dt checks the upper limit without adding to
            // dt first, which could go past DateTime.MaxValue.
            if (MaxDate.Subtract(addTime) >= dt)
            {
                // The step must also stay within the validation Maximum; if either check fails,
                // Value is left unchanged and false is returned.
                if (POwner.ValidationStyle.DateTimeValidationStyle.Maximum.Subtract(addTime) >= dt)
                {
                    POwner.Value = dt.Add(addTime);
                    OnSectionValueChanged();
                    return true;
                }
            }
            return false;
        }

        public override bool Decrement(int delta)
        {
            DateTime dt = DateTime.Now;
            if (POwner.Value is DateTime) { dt = (DateTime)POwner.Value; }
            TimeSpan subTime = new TimeSpan(delta, 0, 0);
            DateTime MinDate = DateTime.MinValue;
            // Mirrors Increment: MinValue plus the step is compared with dt so that subtracting
            // cannot go below DateTime.MinValue, and then the validation Minimum is checked.
            if (MinDate.Add(subTime) <= dt)
            {
                if (POwner.ValidationStyle.DateTimeValidationStyle.Minimum.Add(subTime) <= dt)
                {
                    POwner.Value = dt.Subtract(subTime);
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
                PCharPos++;
                // Only the first digit of an edit is parsed at once; later digits are appended,
                // the caret moves on, and the whole buffer is parsed in CommitChanges. Typing 1
                // then 5 sets hour 1 immediately and hour 15 on commit.
                if (PCharPos > 1)
                {
                    PText += inputKey.ToString();
                    POwner.SelectionPosition += 1;
                    return true;
                }
                else
                {
                    InEdit = true;
                    PText += inputKey.ToString();
                    ParseInput();
                }
                return true;
            }
            return false;
        }

        internal override bool CommitChanges()
        {
            // An empty buffer means nothing was typed, so the owner's value is left alone and
            // false is returned.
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
            DateTime dt = DateTime.Now;
            if (POwner.Value is DateTime) { dt = (DateTime)POwner.Value; }
            int hour = int.Parse(PText);
            // Hour 0 is kept as typed. Example: typing "0" gives hour 0.
            if (hour < 0)
            {
                hour = 1;
                PText = "1";
            }
            else if (hour > 24)
            {
                //this is odd typing 2 then pressed 5... sshould be 25 but not allowed
                //remove first char and set to 5
                PText = PText.Substring(1, 1);
                hour = int.Parse(PText);
            }
            // The DateTime constructor throws for hour 24, and the catch turns that into midnight
            // of the next day: typing 24 at 10:30:15 gives 00:30:15 of the following day. Any
            // other failure is swallowed and leaves Value unchanged.
            try
            {
                POwner.Value = new DateTime(dt.Year, dt.Month, dt.Day, hour, dt.Minute, dt.Second);
            }
            catch
            {
                //allow users to type 24 as valid... and cause a change to 00 next day
                if (hour == 24) { POwner.Value = new DateTime(dt.Year, dt.Month, dt.Day, 0, dt.Minute, dt.Second).AddDays(1); }
            }

        }
    }
    #endregion
}
