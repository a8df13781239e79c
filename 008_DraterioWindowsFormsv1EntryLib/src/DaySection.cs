/*
 * Shows and edits the day part of the owner's date value, falling back to the current time
 * whenever the owner's Value is not a DateTime. Text formats the day by SectionFormat, and
 * Increment and Decrement move the whole date by days within the validation limits. Typed digits
 * build up in PText: the first is applied at once through ParseInput, and the second waits until
 * CommitChanges parses the pair and resets PText, PCharPos and InEdit.
 */
namespace Draterio.Windows.Forms.v1.EntryLib {
	using System;
	using System.Globalization;
	using System.Runtime.CompilerServices;

	using System.Windows.Forms;

	using Draterio.Windows.Forms.v1.Common;

	internal class DaySection:BaseDateTimeSection {
		public DaySection(ELEntryBox owner):base(owner) {

		}

		public override string Text {
			get {
				DateTime dt=DateTime.Now;
				if (POwner.Value is DateTime) {
					dt=(DateTime)POwner.Value;
				}
				string minute=dt.Day+"";
				// A format starting with "dddd" gives the full weekday name, "ddd" the abbreviated
				// one, and "dd" a two-digit day (day 7 gives "07"); any other format leaves the
				// bare number.
				if (SectionFormat.StartsWith("dddd")) {
					minute=DateTimeFormatInfo.CurrentInfo.GetDayName(dt.DayOfWeek);
				} else if (SectionFormat=="ddd") {
					minute=DateTimeFormatInfo.CurrentInfo.GetAbbreviatedDayName(dt.DayOfWeek);
				} else if (SectionFormat=="dd") {
					minute=minute.PadLeft(2, '0');
				}
				return minute;
			}
			set {
				base.Text=value;
			}
		}

		public override bool Increment(int delta) {
			DateTime dt=DateTime.Now;
			if (POwner.Value is DateTime) {
				dt=(DateTime)POwner.Value;
			}
			TimeSpan ts=new TimeSpan(delta, 0, 0, 0);
			// Checking Maximum minus the step against the date refuses the step rather than
			// clipping it: with Maximum on the 31st and the date on the 30th, a step of 2 returns
			// false and the value stays.
			if (POwner.ValidationStyle.DateTimeValidationStyle.Maximum.Subtract(ts)>=dt) {
				POwner.Value=dt.Add(ts);
				OnSectionValueChanged();
				return true;
			}
			return false;
		}

		public override bool Decrement(int delta) {
			DateTime dt=DateTime.Now;
			if (POwner.Value is DateTime) {
				dt=(DateTime)POwner.Value;
			}
			TimeSpan ts=new TimeSpan(delta, 0, 0, 0);
			if (POwner.ValidationStyle.DateTimeValidationStyle.Minimum.Add(ts)<=dt) {
				POwner.Value=dt.Subtract(ts);
				OnSectionValueChanged();
				return true;
			}
			return false;
		}

		public override bool InsertChar(char inputKey) {
			if (char.IsDigit(inputKey)) {
				PCharPos++;
				// The second digit is only appended and the caret advanced; it takes effect when
				// CommitChanges parses the whole of PText.
				if (PCharPos>1) {
					PText+=inputKey.ToString();
					POwner.SelectionPosition++;
					return true;
				} else {
					InEdit=true;
					PText+=inputKey.ToString();
					ParseInput();
					return true;
				}
			}
			return false;
		}

		internal override bool CommitChanges() {
			if (PText.Length>0) {
				ParseInput();
				PText=string.Empty;
				PCharPos=0;
				InEdit=false;
				return true;
			}
			return false;
		}

		private void ParseInput() {
			DateTime dt=DateTime.Now;
			if (POwner.Value is DateTime) {
				dt=(DateTime)POwner.Value;
			}
			int intValue=int.Parse(PText);
			// Zero is raised to day 1, while the typed 0 stays for the next digit. A value past the
			// month's length keeps only its second digit, and a second digit of zero is raised to 1.
			// Example: "35" in a 31-day month becomes day 5.
			if (intValue<1) {
				intValue=1;
			} else if (intValue>DateTime.DaysInMonth(dt.Year, dt.Month)) {
				PText=PText.Substring(1, 1);
				if (PText=="0") {
					PText="1";
				}
				intValue=int.Parse(PText);
			}
			// Year, month and time to the second are kept; only the day changes.
			POwner.Value=new DateTime(dt.Year, dt.Month, intValue, dt.Hour, dt.Minute, dt.Second);
		}
	}
}
