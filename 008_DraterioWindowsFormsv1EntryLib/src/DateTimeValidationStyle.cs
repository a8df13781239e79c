/*
 * Validates and formats DateTime input for an entry control through the IValidator members Parse,
 * CheckKey, ToString and GetDefString. FormatType, DateSeparator and TimeSeparator feed
 * UpdateFormat, which rebuilds a writable copy of the current culture's DateTimeFormatInfo and a
 * standard format specifier; parsing and formatting both use these. Minimum and Maximum bound the
 * accepted range, and each parsed or formatted value inside it becomes MyLastCorrect, which
 * ToString shows in place of out-of-range values. Each setting raises its own changed event, and
 * the converter lets the designer serialize the style as a parameterless construction followed by
 * its properties.
 */
using System;
using System.ComponentModel.Design.Serialization;
using System.ComponentModel;
using System.Globalization;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	#region DateTimeValidationStyleConverter
	/// <summary>
	/// Serializes the style as a call to the parameterless constructor; passing false for
	/// isComplete leaves the property values to be serialized one by one. Converting to string
	/// gives empty text, so the property grid shows nothing beside the expandable entry.
	/// </summary>
	internal class DateTimeValidationStyleConverter : ExpandableObjectConverter
	{
		public override bool CanConvertTo(System.ComponentModel.ITypeDescriptorContext context, Type destType)
		{
			if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
				return true;
			return base.CanConvertTo(context, destType);
		}

		public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context, CultureInfo culture, object value, Type destType)
		{
			if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
			{
				ConstructorInfo ctor = typeof(DateTimeValidationStyle).GetConstructor(Type.EmptyTypes);
				return new InstanceDescriptor(ctor, null, false);
			}
			else if (destType == typeof(String))
				return "";
			else
				return base.ConvertTo(context, culture, value, destType);
		}
	}

	#endregion
	[Serializable()]
	[TypeConverter(typeof(DateTimeValidationStyleConverter))]
	public class DateTimeValidationStyle : IValidator, Draterio.Windows.Forms.v1.Common.IDefault
	{
		#region private fields
		
		/// <summary>
		/// These initial values match the DefaultValue attributes and IsDefault, so the designer
		/// treats an untouched style as default.
		/// </summary>
		DateTimeFormatTypes PFormatType = DateTimeFormatTypes.ShortDate;
		DateTimeEntryTypes PEntryType = DateTimeEntryTypes.Free;
		string PDateSeparator = "";
		string PTimeSeparator = "";
		/// <summary>
		/// Both limits are replaced in the constructor with fixed values.
		/// </summary>
		DateTime PMaximum = System.DateTime.Now;
		DateTime PMinimum = System.DateTime.Now;
		int PSecondIncrement = 5;
		int PMinuteIncrement = 5;
		int PHourIncrement = 1;
		int PDayIncrement = 1;
		int PMonthIncrement = 1;
		int PYearIncrement = 1;

		/// <summary>
		/// Built by UpdateFormat from the current culture plus the chosen separators; every parse
		/// and format here uses it.
		/// </summary>
		internal DateTimeFormatInfo MyDateTimeFormat;
		/// <summary>
		/// Standard format specifier chosen from FormatType: d, D, t, T, g or G.
		/// </summary>
		string MyFormat;
		/// <summary>
		/// The last value seen inside the range. It holds DateTime's default value until an
		/// in-range value is parsed or formatted.
		/// </summary>
		DateTime MyLastCorrect;
		#endregion

		#region constructor
		public DateTimeValidationStyle()
			: base()
		{
			// Maximum becomes 9998-12-31 and Minimum becomes 1753-01-01. The backing fields are
			// set directly, so no changed events fire and MyLastCorrect is not clamped.
			PMaximum = DateTime.MaxValue.Date.AddYears(-1);
			PMinimum = DateTime.MinValue.Date.AddYears(1752);

			// Must run once so that MyDateTimeFormat and MyFormat exist before any Parse or
			// ToString call.
			UpdateFormat();
		}
		#endregion

		#region Default
		/// <summary>
		/// Compares the limits with the fixed defaults set in the constructor.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public bool IsDefault
		{
			get
			{
				return PDateSeparator == "" &&
					   PTimeSeparator == "" &&
					   PMaximum == DateTime.MaxValue.Date.AddYears(-1) &&
					   PMinimum == DateTime.MinValue.Date.AddYears(1752) &&
					   PFormatType == DateTimeFormatTypes.ShortDate &&
					   PSecondIncrement == 5 &&
					   PMinuteIncrement == 5 &&
					   PHourIncrement == 1 &&
					   PDayIncrement == 1 &&
					   PMonthIncrement == 1 &&
					   PYearIncrement == 1 &&
					   PEntryType == DateTimeEntryTypes.Free;
			}
		}
		#endregion
		#region properties
		/// <summary>
		/// The six increment properties only store their value, with no range check and no event.
		/// </summary>
		[System.ComponentModel.Category("Behavior")]
		[DefaultValue(5)]
		[System.ComponentModel.Description("Indicates the increase/decrease value of Second section in Masked edit.")]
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
		[System.ComponentModel.Category("Behavior")]
		[DefaultValue(5)]
		[System.ComponentModel.Description("Indicates the increase/decrease value of Minute section in Masked edit.")]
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
		[System.ComponentModel.Category("Behavior")]
		[DefaultValue(1)]
		[System.ComponentModel.Description("Indicates the increase/decrease value of Hour section in Masked edit.")]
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
		[System.ComponentModel.Category("Behavior")]
		[DefaultValue(1)]
		[System.ComponentModel.Description("Indicates the increase/decrease value of Day section in Masked edit.")]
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
		[System.ComponentModel.Category("Behavior")]
		[DefaultValue(1)]
		[System.ComponentModel.Description("Indicates the increase/decrease value of Month section in Masked edit.")]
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
		[System.ComponentModel.Category("Behavior")]
		[DefaultValue(1)]
		[System.ComponentModel.Description("Indicates the increase/decrease value of Year section in Masked edit.")]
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
		[System.ComponentModel.Category("Behavior")]
		[DefaultValue(DateTimeEntryTypes.Free)]
		[System.ComponentModel.Description("Indicates the type of entry as free or masked.")]
		public DateTimeEntryTypes EntryType
		{
			get
			{
				return PEntryType;
			}
			set
			{
				// Unlike the other setters, this one raises its event even when the value is
				// unchanged.
				PEntryType = value;
				OnEntryTypeChanged(EventArgs.Empty);
			}
		}

		private event EventHandler EntryTypeChange;
		protected internal event EventHandler EntryTypeChanged
		{
			add
			{
				EntryTypeChange += value;
			}
			remove
			{
				EntryTypeChange -= value;
			}
		}
		protected virtual void OnEntryTypeChanged(EventArgs args)
		{
			if(EntryTypeChange != null)
				EntryTypeChange(this, args);
		}

		[System.ComponentModel.Category("Behavior")]
		[DefaultValue("")]
		[System.ComponentModel.Description("Indicates the character used as Date Separator, empty character means it's defined by system.")]
		public string DateSeparator
		{
			get
			{
				return PDateSeparator;
			}
			set
			{
				if (PDateSeparator != value)
				{
					PDateSeparator = value;
					// UpdateFormat runs before the event, so handlers already see the rebuilt
					// format.
					UpdateFormat();
					OnDateSeparatorChanged(EventArgs.Empty);
				}
			}
		}
		/// <summary>
		/// The separator CheckKey accepts: the custom value unless it is null, empty or whitespace,
		/// otherwise the current culture's separator.
		/// </summary>
		private string dateSeparator
		{
			get
			{
									
				if ((PDateSeparator ?? "").Trim() != "")
				{
					return PDateSeparator;
				}
				else
				{
					return DateTimeFormatInfo.CurrentInfo.DateSeparator;
				}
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
				else
				{
					return DateTimeFormatInfo.CurrentInfo.TimeSeparator;
				}
			}
		}

		private event EventHandler DateSeparatorChange;
		protected internal event EventHandler DateSeparatorChanged
		{
			add
			{
				DateSeparatorChange += value;
			}
			remove
			{
				DateSeparatorChange -= value;
			}
		}
		protected virtual void OnDateSeparatorChanged(EventArgs args)
		{
			if(DateSeparatorChange != null)
				DateSeparatorChange(this, args);
		}

		[System.ComponentModel.Category("Behavior")]
		[DefaultValue("")]
		[System.ComponentModel.Description("Indicates the character used as Time Separator, empty character means it's defined by system.")]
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

		private event EventHandler TimeSeparatorChange;
		protected internal event EventHandler TimeSeparatorChanged
		{
			add
			{
				TimeSeparatorChange += value;
			}
			remove
			{
				TimeSeparatorChange -= value;
			}
		}
		protected virtual void OnTimeSeparatorChanged(EventArgs args)
		{
			if(TimeSeparatorChange != null)
				TimeSeparatorChange(this, args);
		}
		[System.ComponentModel.Category("Behavior")]
		[System.ComponentModel.Description("Indicates the maximum DateTime value that will be accepted.")]
		public System.DateTime 	Maximum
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
					// Keeps MyLastCorrect inside the new upper bound, so the fallback shown by
					// ToString stays at or below it.
					if (MyLastCorrect.CompareTo(value) > 0)
						MyLastCorrect = value;
					OnMaximumChanged(EventArgs.Empty);
				}
			}
		}
		/// <summary>
		/// A DateTime cannot be an attribute argument, so this method and ResetMaximum take the
		/// role of DefaultValue for the designer. The value is written only when it differs from
		/// 9998-12-31, and the reset goes through the setter so the event fires.
		/// </summary>
		public bool ShouldSerializeMaximum()
		{
			return !(PMaximum.Equals(DateTime.MaxValue.Date.AddYears(-1)));
		}
		public void ResetMaximum()
		{
			Maximum = DateTime.MaxValue.Date.AddYears(-1);
		}
		private event EventHandler MaximumChange;
		protected internal event EventHandler MaximumChanged
		{
			add
			{
				MaximumChange += value;
			}
			remove
			{
				MaximumChange -= value;
			}
		}
		protected virtual void OnMaximumChanged(EventArgs args)
		{
			if(MaximumChange != null)
				MaximumChange(this, args);
		}
		[System.ComponentModel.Category("Behavior")]
		[System.ComponentModel.Description("Indicates the maximum DateTime value that will be accepted.")]
		public System.DateTime Minimum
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
					// Raises MyLastCorrect to the new lower bound when it falls below it.
					if (MyLastCorrect.CompareTo(value) < 0)
						MyLastCorrect = value;
					OnMinimumChanged(EventArgs.Empty);
				}
			}
		}
		public bool ShouldSerializeMinimum()
		{
			return !(PMinimum.Equals(DateTime.MinValue.Date.AddYears(1752)));
		}
		public void ResetMinimum()
		{
			Minimum = DateTime.MinValue.Date.AddYears(1752);
		}
		private event EventHandler MinimumChange;
		protected internal event EventHandler MinimumChanged
		{
			add
			{
				MinimumChange += value;
			}
			remove
			{
				MinimumChange -= value;
			}
		}
		protected virtual void OnMinimumChanged(EventArgs args)
		{
			if (MinimumChange != null)
				MinimumChange(this, args);
		}
		[System.ComponentModel.Category("Behavior")]
		[DefaultValue(DateTimeFormatTypes.ShortDate)]
		[System.ComponentModel.Description("Indicates the DateTimeFormat type.")]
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
		private event EventHandler FormatTypeChange;
		protected internal event EventHandler FormatTypeChanged
		{
			add
			{
				FormatTypeChange += value;
			}
			remove
			{
				FormatTypeChange -= value;
			}
		}
		protected virtual void OnFormatTypeChanged(EventArgs args)
		{
			if (FormatTypeChange != null)
				FormatTypeChange(this, args);
		}
		#endregion
		#region IValidator Members

		object IValidator.Parse(string value)
		{
			if((value ?? "") == "")
				return null;

			// Parses with the custom separators through MyDateTimeFormat; invalid text throws
			// FormatException from DateTime.Parse. An out-of-range result is still returned, but
			// it is not recorded as MyLastCorrect.
			DateTime result = System.DateTime.Parse(value, MyDateTimeFormat);

			if(Validate(result))
				MyLastCorrect = result;
			
			return result;
		}

		bool IValidator.CheckKey(string text, ref char keyChar, ref int caretPos)
		{
			bool result = false;
			// Short formats accept only digits, the effective separators, spaces and the letters
			// of the AM/PM designators; the other formats
			// accept any letter, digit, punctuation, separator or symbol. The text and caret
			// position are not used.
			if (FormatType == DateTimeFormatTypes.ShortDate || FormatType == DateTimeFormatTypes.ShortTime || FormatType == DateTimeFormatTypes.ShortDateTime)
			{
				// Designator letters are compared without regard to case: with designators AM and
				// PM, the keys a, m and p pass in either case.
				result = Char.IsDigit(keyChar) || dateSeparator.IndexOf(keyChar) >= 0 || timeSeparator.IndexOf(keyChar) >= 0 ||
					Char.IsSeparator(keyChar) ||
					(MyDateTimeFormat.AMDesignator + MyDateTimeFormat.PMDesignator).ToUpper().IndexOf(Char.ToUpper(keyChar)) >= 0;
			}
			else
			{
				result = Char.IsLetterOrDigit(keyChar) || Char.IsPunctuation(keyChar) || Char.IsSeparator(keyChar) || Char.IsSymbol(keyChar);
			}
			return result;
		}

		#endregion
        #region IValidator Members

        /// <summary>
        /// Null or blank text gives an empty string; any other value must be a DateTime or the cast
        /// throws. An in-range value is recorded and shown, while an out-of-range value is replaced
        /// by the last in-range one. Example: with Maximum 2000-01-01, formatting 2001-05-05 after
        /// 1999-03-03 shows 1999-03-03.
        /// </summary>
        string IValidator.ToString(object value)
        {
            if (value == null)
                return "";

            if (value.ToString().Trim() == "")
                return "";

            if (Validate((DateTime)value))
                MyLastCorrect = (DateTime)value;

            return MyLastCorrect.ToString(MyFormat, MyDateTimeFormat);
        }

		/// <summary>
		/// Formats without the range check and without touching MyLastCorrect.
		/// </summary>
		string IValidator.GetDefString(object value)
		{
			if(value == null)
				return "";

			return ((DateTime)value).ToString(MyFormat, MyDateTimeFormat);
		}
		object IValidator.Default
		{
			// Goes through Parse, so today's date also becomes MyLastCorrect when it lies within
			// the range.
			get { return ((IValidator)this).Parse(DateTime.Now.Date.ToShortDateString());}
		}
		#endregion
		#region private methods
		private void UpdateFormat()
		{
			// CurrentInfo is read-only, so it must be cloned before its pattern and separators can
			// be changed. Each call starts again from fresh culture data, which drops any earlier
			// changes.
			MyDateTimeFormat = (DateTimeFormatInfo)(DateTimeFormatInfo.CurrentInfo.Clone());
			switch(FormatType)
			{
				case DateTimeFormatTypes.LongDate:
					MyFormat = "D";
					break;
				case DateTimeFormatTypes.ShortDate:
					MyFormat = "d";
					// The pattern's separator is replaced before MyDateTimeFormat.DateSeparator is
					// overwritten below, because Replace searches for the culture's original
					// separator. Example: pattern M/d/yyyy with culture separator / and custom -
					// becomes M-d-yyyy.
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
			// Applied for every format type, so any pattern that uses the / or : placeholders
			// picks up the custom separators.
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
			// Both bounds are inclusive.
			if (value.CompareTo(Maximum) > 0 || value.CompareTo(Minimum) < 0)
				return false;
			return true;
		}
		#endregion
	}
}
