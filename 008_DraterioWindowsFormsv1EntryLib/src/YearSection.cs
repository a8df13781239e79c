/*
 * Edits the year part of an ELEntryBox's date. Typed digits collect in PText while InEdit is set,
 * and Text shows them instead of the stored year; CommitChanges turns them into a year, expanding
 * two-digit entries, and writes a new DateTime back to the owner. Increment and Decrement step the
 * year within the validation limits.
 */
using System;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Summary description for YearSection.
	/// </summary>
	internal class YearSection : BaseDateTimeSection
	{
		#region Constructor/Destructor

		public YearSection(ELEntryBox owner) : base(owner)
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

				string text = string.Empty;
				if(!InEdit)
				{
					text = date.Year.ToString();
				}
				else
				{
					text = PText;
				}

				if (SectionFormat == "yy")
				{
					// The short form is shown only when the box is not focused on this section,
					// e.g. 2024 reads "24"; while this section is being edited the full text stays
					// visible.
					if(!POwner.Focused || POwner.CurrentSection != this)
					{

						// Text shorter than four characters, for example a partly typed year, is
						// padded with leading zeros first.
						text = text.PadLeft(4, '0').Substring(2, 2);
					}
				}
	
				if (SectionFormat == "yyyy")
				{
					// Only the stored year is padded, e.g. 7 becomes "0007"; typed digits show as
					// entered.
					if(!InEdit)
					{
						text = text.PadLeft(4, '0');
					}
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

			// AddYears keeps the day valid, e.g. Feb 29 plus one year gives Feb 28; only the upper
			// limit is checked here.
			if (POwner.ValidationStyle.DateTimeValidationStyle.Maximum < date.AddYears(delta))
			{
				return false;
			}

			POwner.Value = date.AddYears(delta);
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

			if (POwner.ValidationStyle.DateTimeValidationStyle.Minimum > date.AddYears(-delta))
			{
				return false;
			}

			POwner.Value = date.AddYears(-delta);
			OnSectionValueChanged();
			return true;
		}

		public override bool InsertChar(char inputKey)
		{
			if (Char.IsDigit(inputKey))
			{
				PCharPos++;
				// The fourth and later digits also move the selection position forward; no digit
				// is parsed until CommitChanges.
				if (PCharPos > 3)
				{
					PText += inputKey.ToString();
					POwner.SelectionPosition += 1;
					return true;
				}

				InEdit = true;
				PText += inputKey.ToString();

				return true;
			}
			return false;
		}

		#endregion

		#region Private Functions

		internal override bool CommitChanges()
		{
			if (PText.Length > 0)
			{
				DateTime date = DateTime.Now;
				if (POwner.Value is DateTime)
				{
					date = (DateTime)POwner.Value;
				}
				
				int y = int.Parse(PText);
				// Entries of one or two digits use a fixed window: "5" gives 2005, "29" gives
				// 2029, "30" gives 1930; three or more digits are taken as the year itself.
				if (PText.Length < 3) //Two digit year
				{
					if (y < 30)
					{
						y += 2000;
					}
					else
					{
						y += 1900;
					}
				}

				// Clamps the day for the new year, e.g. Feb 29 in 2024 set to 2023 becomes Feb 28.
				// Time of day is kept.
				int day = Math.Min(date.Day, DateTime.DaysInMonth(y, date.Month));
				POwner.Value = new DateTime(y, date.Month, day, date.Hour, date.Minute, date.Second);

				PText = string.Empty;
				PCharPos = 0;
				InEdit = false;
				return true;
			}
			return false;
		}

		#endregion
	}
}
