/*
 * Edits the month part of a date held by an ELEntryBox. Each member reads the owner's Value,
 * falling back to the current time when Value is not a DateTime, and writes a whole new DateTime
 * back. Text renders the month per SectionFormat; Increment and Decrement step it within the
 * validation limits; InsertChar takes typed digits into PText or jumps to a month by its first
 * letter, and CommitChanges parses any pending digits and clears the edit state.
 */
using System;
using System.Globalization;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Summary description for MonthSection.
	/// </summary>
	internal class MonthSection : BaseDateTimeSection
	{
		#region Constructor/Destructor

		public MonthSection(ELEntryBox owner) : base(owner)
		{
		}

		#endregion

		#region Properties

		public override string Text
		{
			get
			{
				DateTime date = DateTime.Now;
				if (POwner.Value is DateTime)
				{
					date = (DateTime)POwner.Value;
				}

				// Any format other than the three below shows the bare number, e.g. 3 for March;
				// "MM" gives "03", and the name formats use the current culture.
				string text = date.Month.ToString();

				if (SectionFormat == "MMM")
				{
					text = DateTimeFormatInfo.CurrentInfo.GetAbbreviatedMonthName(date.Month);
				}
				else if (SectionFormat == "MMMM")
				{
					text = DateTimeFormatInfo.CurrentInfo.GetMonthName(date.Month);
				}
                else if (SectionFormat == "MM")
                {
                    text = text.PadLeft(2, '0');
                }

				return text;
			}
			set
			{ base.Text = value; }
		}

		#endregion Properties

		#region API

		public override bool Increment(int delta)
		{
			DateTime date = DateTime.Now;
			if (POwner.Value is DateTime)
			{
				date = (DateTime)POwner.Value;
			}

			// AddMonths keeps the day valid, e.g. Jan 31 plus one month gives Feb 28 or 29; only
			// the upper limit is checked here, and Decrement checks only the lower one.
			if (POwner.ValidationStyle.DateTimeValidationStyle.Maximum < date.AddMonths(delta))
			{
				return false;
			}

			POwner.Value = date.AddMonths(delta);

			OnSectionValueChanged();

			return true;
		}

		public override bool Decrement(int delta)
		{
			DateTime date = DateTime.Now;
			if (POwner.Value is DateTime)
			{
				date = (DateTime)POwner.Value;
			}

			if (POwner.ValidationStyle.DateTimeValidationStyle.Minimum > date.AddMonths(-delta))
			{
				return false;
			}

			POwner.Value = date.AddMonths(-delta);
			OnSectionValueChanged();
			return true;
		}

		public override bool InsertChar(char inputKey)
		{
			if (Char.IsDigit(inputKey))
			{
				// The first digit is parsed at once, so typing "1" sets January immediately; later
				// digits only accumulate in PText and advance the selection until CommitChanges
				// parses them, e.g. "1" then "2" gives December.
				PCharPos++;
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
			else if (Char.IsLetter(inputKey))
			{
				DateTime date = DateTime.Now;
				if (POwner.Value is DateTime)
				{
					date = (DateTime)POwner.Value;
				}

				// Month is 1-based, so used as a zero-based index it points at the next month:
				// from March the search starts at April and wraps round to March last. December
				// maps to 0 so the first loop covers the whole year.
				int startIndex = date.Month;
				if (startIndex == 12)
				{
					startIndex = 0;
				}

				if (SectionFormat == "MMM" || SectionFormat == "MMMM")
				{
					// Both name formats match against abbreviated names using StartsWith, and only
					// the first 12 entries are searched.
					string[] monthNames = DateTimeFormatInfo.CurrentInfo.AbbreviatedMonthNames;

					for (int i = startIndex; i < 12; i++)
					{
						if (monthNames[i].StartsWith(inputKey.ToString()))
						{
							POwner.Value = new DateTime(date.Year, i+1, Math.Min(date.Day, DateTime.DaysInMonth(date.Year, i+1)), date.Hour, date.Minute, date.Second);
							return true;
						}
					}

					if (startIndex > 0)
					{
						for (int i = 0; i < startIndex; i++)
						{
							if (monthNames[i].StartsWith(inputKey.ToString()))
							{
								POwner.Value = new DateTime(date.Year, i+1, Math.Min(date.Day, DateTime.DaysInMonth(date.Year, i+1)), date.Hour, date.Minute, date.Second);
								return true;
							}
						}
					}
				}
			}

			return false;
		}

		#endregion

		#region Private Functions

		internal override bool CommitChanges()
		{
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
			DateTime date = DateTime.Now;
			if (POwner.Value is DateTime)
			{
				date = (DateTime)POwner.Value;
			}

			// Out-of-range input is clamped to 1..12, e.g. "00" gives 1 and "15" gives 12. As in
			// the letter path, time of day is kept.
			int m = int.Parse(PText);
			if (m > 12)
			{
				m = 12;
			}
			else if(m < 1)
			{
				m = 1;
			}

			int day = Math.Min(date.Day, DateTime.DaysInMonth(date.Year, m));
			POwner.Value = new DateTime(date.Year, m, day, date.Hour, date.Minute, date.Second);
		}

		#endregion
	}
}
