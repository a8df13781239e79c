/*
 * Holds the settings that control how a masked date/time field accepts keystrokes, parses text,
 * range-checks values and formats them back, and shows them in the property grid through a type
 * converter. The constructor and each setter of DateSeparator, TimeSeparator or FormatType call
 * UpdateFormat. UpdateFormat rebuilds a private copy of the current culture's DateTimeFormatInfo
 * plus a standard format string, and Parse, ToString and GetDefString all read that pair. Parse
 * and ToString remember the latest value inside Minimum..Maximum in MyLastCorrect, and ToString
 * shows that remembered value when the given one is out of range. Changes to separators, bounds
 * and format type raise events for the owning component.
 */
using System;
using System.ComponentModel;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.ListLib
{
    [Serializable]
    [TypeConverter(typeof(DateTimeValidationStyleConverter))]
    public class DateTimeValidationStyle : IValidator, Draterio.Windows.Forms.v1.Common.IDefault, ICloneable
    {
        private string PDateSeparator = "";
        private string PTimeSeparator = "";
        /// <summary>
        /// Default upper bound: DateTime.MaxValue.Date is 9999-12-31, and one year earlier gives
        /// 9998-12-31. IsDefault, ShouldSerializeMaximum and ResetMaximum repeat this expression,
        /// so all four must change together.
        /// </summary>
        private DateTime PMaximum = DateTime.MaxValue.Date.AddYears(-1);
        /// <summary>
        /// Default lower bound: DateTime.MinValue is 0001-01-01, and adding 1752 years gives
        /// 1753-01-01. IsDefault, ShouldSerializeMinimum and ResetMinimum repeat the same
        /// expression.
        /// </summary>
        private DateTime PMinimum = DateTime.MinValue.Date.AddYears(1752);
        private DateTimeFormatTypes PFormatType = DateTimeFormatTypes.ShortDate;
        /// <summary>
        /// Writable copy of the culture's format info with any custom separators applied.
        /// UpdateFormat rebuilds it, and both parsing and formatting use it.
        /// </summary>
        internal DateTimeFormatInfo MyDateTimeFormat = null;
        /// <summary>
        /// Standard format specifier that UpdateFormat picks from FormatType: one of D, d, T, t, G
        /// or g.
        /// </summary>
        private string MyFormat = null;
        /// <summary>
        /// The six increments are only stored, compared in IsDefault and copied in Clone within
        /// this class; nothing here limits their range.
        /// </summary>
        private int PSecondIncrement = 5;
        private int PMinuteIncrement = 5;
        private int PHourIncrement = 1;
        private int PDayIncrement = 1;
        private int PMonthIncrement = 1;
        private int PYearIncrement = 1;
        /// <summary>
        /// Last value that passed Validate in Parse or ToString, or that the Maximum/Minimum
        /// setters clamped. It starts as default(DateTime), 0001-01-01 00:00, until one of those
        /// sets it.
        /// </summary>
        private DateTime MyLastCorrect;

        public DateTimeValidationStyle()
        {
            // Field initializers have already run, so this builds the short-date format before any
            // Parse or ToString call needs MyDateTimeFormat and MyFormat.
            UpdateFormat();
        }
        #region IDefault Members

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when every setting equals its initializer value. MyLastCorrect and the
                // derived format fields are not part of the comparison.
                return (PDateSeparator == "" &&
                         PTimeSeparator == "" &&
                         PMaximum == DateTime.MaxValue.Date.AddYears(-1) &&
                         PMinimum == DateTime.MinValue.Date.AddYears(1752) &&
                         PFormatType == DateTimeFormatTypes.ShortDate &&
                         PSecondIncrement == 5 &&
                         PMinuteIncrement == 5 &&
                         PHourIncrement == 1 &&
                         PDayIncrement == 1 &&
                         PMonthIncrement == 1 &&
                         PYearIncrement == 1);
            }
        }

        #endregion
        #region ICloneable Members

        public object Clone()
        {
            // The new instance already holds defaults and a built format. Each property set below
            // that changes a separator or the format type rebuilds the format, so the final format
            // matches the copied settings. MyLastCorrect stays at its initial value in the copy.
            DateTimeValidationStyle _Dup = new DateTimeValidationStyle();

            _Dup.DateSeparator = PDateSeparator;
            _Dup.DayIncrement = PDayIncrement;
            _Dup.FormatType = PFormatType;
            _Dup.HourIncrement = PHourIncrement;
            _Dup.Maximum = PMaximum;
            _Dup.Minimum = PMinimum;
            _Dup.MinuteIncrement = PMinuteIncrement;
            _Dup.MonthIncrement = PMonthIncrement;
            _Dup.SecondIncrement = PSecondIncrement;
            _Dup.TimeSeparator = PTimeSeparator;
            _Dup.YearIncrement = PYearIncrement;

            return _Dup;
        }

        #endregion
        [Description("Indicates the increase/decrease value of Second section in Masked edit.")]
        [DefaultValue(5)]
        [Category("Behavior")]
        public int SecondIncrement
        {
            get
            {
                return PSecondIncrement;
            }
            set
            {
                PSecondIncrement = value;
            }
        }
        [Description("Indicates the increase/decrease value of Minute section in Masked edit.")]
        [DefaultValue(5)]
        [Category("Behavior")]
        public int MinuteIncrement
        {
            get
            {
                return PMinuteIncrement;
            }
            set
            {
                PMinuteIncrement = value;
            }
        }
        [Description("Indicates the increase/decrease value of Hour section in Masked edit.")]
        [DefaultValue(1)]
        [Category("Behavior")]
        public int HourIncrement
        {
            get
            {
                return PHourIncrement;
            }
            set
            {
                PHourIncrement = value;
            }
        }
        [Description("Indicates the increase/decrease value of Day section in Masked edit.")]
        [DefaultValue(1)]
        [Category("Behavior")]
        public int DayIncrement
        {
            get
            {
                return PDayIncrement;
            }
            set
            {
                PDayIncrement = value;
            }
        }
        [Description("Indicates the increase/decrease value of Month section in Masked edit.")]
        [DefaultValue(1)]
        [Category("Behavior")]
        public int MonthIncrement
        {
            get
            {
                return PMonthIncrement;
            }
            set
            {
                PMonthIncrement = value;
            }
        }
        [Description("Indicates the increase/decrease value of Year section in Masked edit.")]
        [DefaultValue(1)]
        [Category("Behavior")]
        public int YearIncrement
        {
            get
            {
                return PYearIncrement;
            }
            set
            {
                PYearIncrement = value;
            }
        }
        [Description("Indicates the character used as Date Separator, empty character means it's defined by system.")]
        [DefaultValue("")]
        [Category("Behavior")]
        public string DateSeparator
        {
            get
            {
                return PDateSeparator;
            }
            set
            {
                // Only a real change rebuilds the format and raises the event. The format is
                // rebuilt first, so handlers already see the new separator in effect.
                if (PDateSeparator != value)
                {
                    PDateSeparator = value;
                    UpdateFormat();
                    OnDateSeparatorChanged(EventArgs.Empty);
                }
            }
        }
        private string dateSeparator
        {
            get
            {
                // Effective separator for key checks. A null, empty or blank custom value falls
                // back to the current culture's separator, so a setting of " " behaves like "".
                if ((PDateSeparator ?? "").Trim() != "")
                {
                    return PDateSeparator;
                }
                return DateTimeFormatInfo.CurrentInfo.DateSeparator;
            }
        }
        private string timeSeparator
        {
            get
            {
                if ((PTimeSeparator ?? "").Trim() != "")
                {
                    return PTimeSeparator;
                }
                return DateTimeFormatInfo.CurrentInfo.TimeSeparator;
            }
        }

        protected internal event EventHandler DateSeparatorChanged;
        protected virtual void OnDateSeparatorChanged(EventArgs args)
        {
            if (DateSeparatorChanged != null)
            {
                DateSeparatorChanged(this,args);
            }
        }
        [Description("Indicates the character used as Time Separator, empty character means it's defined by system.")]
        [DefaultValue("")]
        [Category("Behavior")]
        public string TimeSeparator
        {
            get
            {
                return PTimeSeparator;
            }
            set
            {
                if (PTimeSeparator != value)
                {
                    PTimeSeparator = value;
                    UpdateFormat();
                    OnTimeSeparatorChanged(EventArgs.Empty);
                }
            }
        }
        protected internal event EventHandler TimeSeparatorChanged;
        protected virtual void OnTimeSeparatorChanged(EventArgs args)
        {
            if (TimeSeparatorChanged != null)
            {
                TimeSeparatorChanged(this, args);
            }
        }
        [Description("Indicates the maximum DateTime value that will be accepted.")]
        [Category("Behavior")]
        public DateTime Maximum
        {
            get
            {
                return PMaximum;
            }
            set
            {
                if (PMaximum != value)
                {
                    PMaximum = value;
                    // Keeps the remembered value inside the new range. For example, a remembered
                    // 2025-06-01 becomes 2024-12-31 when Maximum is set to 2024-12-31.
                    if (MyLastCorrect.CompareTo(value) > 0)
                    {
                        MyLastCorrect = value;
                    }
                    OnMaximumChanged(EventArgs.Empty);
                }
            }
        }
        /// <summary>
        /// DateTime values can't be attribute arguments, so this ShouldSerialize/Reset pair tells
        /// the designer when to persist the property and how to reset it.
        /// </summary>
        public bool ShouldSerializeMaximum()
        {
            return !PMaximum.Equals(DateTime.MaxValue.Date.AddYears(-1));
        }
        public void ResetMaximum()
        {
            Maximum = DateTime.MaxValue.Date.AddYears(-1);
        }
        protected internal event EventHandler MaximumChanged;
        protected virtual void OnMaximumChanged(EventArgs args)
        {
            if (MaximumChanged != null)
            {
                MaximumChanged(this, args);
            }
        }
        [Description("Indicates the maximum DateTime value that will be accepted.")]
        [Category("Behavior")]
        public DateTime Minimum
        {
            get
            {
                return PMinimum;
            }
            set
            {
                if (PMinimum != value)
                {
                    PMinimum = value;
                    // Mirror of the Maximum setter: a remembered value earlier than the new
                    // minimum is raised to it. While MyLastCorrect still holds its initial
                    // 0001-01-01, setting any later Minimum moves it up to that bound.
                    if (MyLastCorrect.CompareTo(value) < 0)
                    {
                        MyLastCorrect = value;
                    }
                    OnMinimumChanged(EventArgs.Empty);
                }
            }
        }
        public bool ShouldSerializeMinimum()
        {
            return !PMinimum.Equals(DateTime.MinValue.Date.AddYears(1752));
        }
        public void ResetMinimum()
        {
            Minimum = DateTime.MinValue.Date.AddYears(1752);
        }
        protected internal event EventHandler MinimumChanged;
        protected virtual void OnMinimumChanged(EventArgs args)
        {
            if (MinimumChanged != null)
            {
                MinimumChanged(this, args);
            }
        }

        [Description("Indicates the DateTimeFormat type.")]
        [Category("Behavior")]
        [DefaultValue(DateTimeFormatTypes.ShortDate)]
        public DateTimeFormatTypes FormatType
        {
            get
            {
                return PFormatType;
            }
            set
            {
                if (PFormatType != value)
                {
                    PFormatType = value;
                    UpdateFormat();
                    OnFormatTypeChanged(EventArgs.Empty);
                }
            }
        }
        protected internal event EventHandler FormatTypeChanged;
        protected virtual void OnFormatTypeChanged(EventArgs args)
        {
            if (FormatTypeChanged != null)
            {
                FormatTypeChanged(this, args);
            }
        }
        #region IValidator Members

        object IValidator.Parse(string value)
        {
            // Null or empty text maps to null rather than a DateTime, so callers must handle a
            // null result.
            if ((value ?? "") == "") return null;
            // Uses the customized format info, so text typed with a custom separator parses.
            // DateTime.Parse throws FormatException on text it can't read, and that exception
            // reaches the caller.
            DateTime _Result = DateTime.Parse(value, MyDateTimeFormat);
            // Out-of-range values are still returned; only in-range ones update the remembered
            // value that ToString falls back on.
            if (this.Validate(_Result))
            {
                MyLastCorrect = _Result;
            }
            return _Result;
        }

        bool IValidator.CheckKey(string text, ref char keyChar, ref int caretPos)
        {
            bool _Result = false;
            // Short formats are numeric, so only digits and the effective date or time separators
            // pass. ShortTime also admits the date separator, and ShortDate the time separator.
            if (FormatType == DateTimeFormatTypes.ShortDate ||
                FormatType == DateTimeFormatTypes.ShortTime ||
                FormatType == DateTimeFormatTypes.ShortDateTime)
            {
                _Result = Char.IsDigit(keyChar) ||
                dateSeparator.IndexOf(keyChar) >= 0 ||
                timeSeparator.IndexOf(keyChar) >= 0;
            }
            else
            {
                // Long formats may contain month or day names and other text, so any letter,
                // digit, punctuation, separator or symbol passes. Control characters give false.
                _Result = Char.IsLetterOrDigit(keyChar) ||
                Char.IsPunctuation(keyChar) ||
                Char.IsSeparator(keyChar) ||
                Char.IsSymbol(keyChar);
            }
            // keyChar and caretPos are passed by ref but left unchanged here.
            return _Result;
        }

        string IValidator.ToString(object value)
        {
            if (value == null) return "";
            // A value whose text is blank also gives an empty string. A non-null value that is not
            // a DateTime throws InvalidCastException at the casts below.
            if (value.ToString().Trim() == "") return "";
            if (Validate((DateTime)value))
            {
                MyLastCorrect = (DateTime)value;
            }
            // Formats the remembered value, not necessarily the given one. With Maximum 2024-12-31
            // and a last valid 2024-03-01, passing 2025-01-01 displays 2024-03-01.
            return MyLastCorrect.ToString(MyFormat, MyDateTimeFormat);
        }

        string IValidator.GetDefString(object value)
        {
            if (value == null || value == DBNull.Value) return "";
            // Unlike ToString, formats the given value as is: no range check and no change to
            // MyLastCorrect. DBNull from a data source is treated like null.
            return ((DateTime)value).ToString(MyFormat, MyDateTimeFormat);
        }

        #endregion
        #region IValidator Members

        object IValidator.Default
        {
            get
            {
                // Today's date at midnight, written with the current culture's short pattern and
                // read back through Parse. It is remembered when inside the range and returned
                // even when it is not.
                return ((IValidator)this).Parse(DateTime.Now.Date.ToShortDateString());
            }
        }

        #endregion

        private void UpdateFormat()
        {
            // Cloning gives a writable copy, so the custom patterns and separators below never
            // alter the culture's shared format info. The copy reflects the culture as it is at
            // the time of this call.
            MyDateTimeFormat = (DateTimeFormatInfo)DateTimeFormatInfo.CurrentInfo.Clone();
            switch (FormatType)
            {
                case DateTimeFormatTypes.LongDate:
                    MyFormat = "D";
                    break;
                case DateTimeFormatTypes.ShortDate:
                    MyFormat = "d";
                    // The culture separator appears literally in the short date pattern, so it is
                    // replaced in the pattern itself. For example, "M/d/yyyy" with "/" replaced by
                    // "-" becomes "M-d-yyyy". Both strings are checked because String.Replace
                    // rejects an empty search string.
                    if ((DateSeparator ?? "") != "")
                    {
                        if ((MyDateTimeFormat.DateSeparator ?? "") != "")
                        {
                            MyDateTimeFormat.ShortDatePattern = MyDateTimeFormat.ShortDatePattern.Replace(MyDateTimeFormat.DateSeparator, DateSeparator);
                        }
                    }
                    break;
                case DateTimeFormatTypes.LongTime:
                    MyFormat = "T";
                    break;
                case DateTimeFormatTypes.ShortTime:
                    MyFormat = "t";
                    break;
                case DateTimeFormatTypes.LongDateTime:
                    MyFormat = "G";
                    break;
                case DateTimeFormatTypes.ShortDateTime:
                    MyFormat = "g";
                    if ((DateSeparator ?? "") != "")
                    {
                        if ((MyDateTimeFormat.DateSeparator ?? "") != "")
                        {
                            MyDateTimeFormat.ShortDatePattern = MyDateTimeFormat.ShortDatePattern.Replace(MyDateTimeFormat.DateSeparator, DateSeparator);
                        }
                    }
                    break;
            }
            // Also sets the separator properties, which the "/" and ":" placeholders of any
            // pattern resolve to. The custom time separator is applied only here.
            if ((DateSeparator ?? "") != "")
            {
                MyDateTimeFormat.DateSeparator = DateSeparator;
            }
            if ((TimeSeparator ?? "") != "")
            {
                MyDateTimeFormat.TimeSeparator = TimeSeparator;
            }
        }

        private bool Validate(DateTime value)
        {
            // Both bounds are inclusive, so a value equal to Minimum or Maximum passes.
            if (value.CompareTo(Maximum) > 0 ||
                value.CompareTo(Minimum) < 0)
            {
                return false;
            }
            return true;
        }
    }
}
