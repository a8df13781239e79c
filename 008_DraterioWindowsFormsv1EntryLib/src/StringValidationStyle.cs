/*
 * Keeps the casing rule and the set of forbidden characters for a text input, raising a change
 * event when either changes. Through IValidator it recases each typed key and rejects forbidden
 * ones, recases whole strings when parsing and formatting, and supplies an empty string as the
 * default value.
 */
#region Using directives

using System;
using System.CodeDom;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Text;

using Draterio.Windows.Forms.v1.Common;

#endregion Using directives

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Holds the Validation Rules for the ELInpuptBox.
	/// </summary>
	[
	TypeConverter(typeof(StringValidationStyleConverter)),
	]
	[Serializable]
	public class StringValidationStyle : IValidator, IDefault
	{
		private CharacterCasing PCharacterCasing = CharacterCasing.Normal;
		private string PInvalidCharacters = "";

		public StringValidationStyle()
		{
		}

		[Browsable(false)]
		public bool IsDefault
		{
			get
			{ 
				// Drives the designer's default check: only an empty InvalidCharacters string with
				// Normal casing counts as default.
				return PInvalidCharacters == "" && PCharacterCasing == CharacterCasing.Normal; 
			}
		}
		/// <summary>
		/// Gets or Sets the character casing in the TextBox.
		/// </summary>
		[ Category("Behavior"),
		Description("Indicates the character casing in the TextBox."),
		DefaultValue(CharacterCasing.Normal)
		]
		public CharacterCasing CharacterCasing
		{
			get 
			{
				return PCharacterCasing;
			}
			set 
			{
				if(PCharacterCasing != value)
				{
					PCharacterCasing = value;
					OnCharacterCasingChanged(EventArgs.Empty);
				}
			}
		}
		protected internal event EventHandler CharacterCasingChanged;
		
		protected virtual void OnCharacterCasingChanged(EventArgs args)
		{
			if(CharacterCasingChanged != null)
				CharacterCasingChanged(this,args);
		}
		/// <summary>
		/// Gets or Sets the invalid characters which can't be entered by the user.
		/// </summary>
		[ Category("Behavior"),
		Description("Indicates the invalid characters which can't be entered by the user."),
		DefaultValue("")
		]
		public string InvalidCharacters
		{
			get 
			{
				return PInvalidCharacters;
			}
			set 
			{
				if(PInvalidCharacters != value)
				{
					PInvalidCharacters = value;
					OnInvalidCharactersChanged(EventArgs.Empty);
				}
			}
		}
		protected internal event EventHandler InvalidCharactersChanged;
		
		protected virtual void OnInvalidCharactersChanged(EventArgs args)
		{
			if(InvalidCharactersChanged != null)
				InvalidCharactersChanged(this,args);
		}

		#region IValidator Members

		object IValidator.Parse(string value) 
		{
			// Null input parses to an empty string, never null.
			if (value == null)
			{
				return "";
			}
			else
			{
				switch (PCharacterCasing)
				{
					case CharacterCasing.Lower:
						return value.ToLower(CultureInfo.CurrentCulture);
					case CharacterCasing.Upper:
						return value.ToUpper(CultureInfo.CurrentCulture);
					case CharacterCasing.Proper:
						return ToProper(value);
					default:
						return value;
				}
			}
		}
		bool IValidator.CheckKey(string text, ref char keyChar, ref int caretPos) 
		{
			switch (CharacterCasing)
			{
				case CharacterCasing.Lower:
					keyChar = char.ToLower(keyChar,CultureInfo.CurrentCulture);
					break;
				case CharacterCasing.Upper:
					keyChar = char.ToUpper(keyChar,CultureInfo.CurrentCulture);
					break;
				case CharacterCasing.Proper:
					// caretPos must lie between 0 and text.Length, or Substring throws. For
					// example, with text "abc. " and caret 5, the trimmed prefix is "abc.", so the
					// key is uppercased.
					string textBeforeCaret = text.Substring(0,caretPos).Trim();
					if(textBeforeCaret == "" || textBeforeCaret.EndsWith("."))
						keyChar = char.ToUpper(keyChar,CultureInfo.CurrentCulture);
					else
						keyChar = char.ToLower(keyChar,CultureInfo.CurrentCulture);
					break;
			}
			// The check runs after recasing, so a forbidden uppercase letter also blocks a
			// lowercase key that Upper casing turns into it.
			return (PInvalidCharacters.IndexOf(keyChar) < 0);
		}

		string IValidator.ToString(object value) 
		{
			switch (CharacterCasing)
			{
				case CharacterCasing.Normal:
					// A null value becomes "" through string concatenation, and the same holds in
					// every branch below.
					return value + "";
				case CharacterCasing.Proper:
					return ToProper(value + "");
				case CharacterCasing.Lower:
					return (value + "").ToLower(CultureInfo.CurrentCulture);
				case CharacterCasing.Upper:
					return (value + "").ToUpper(CultureInfo.CurrentCulture);
			}
			return value + "";
		}

		string IValidator.GetDefString(object value) 
		{
			// Formats the value with no casing rule applied.
			return value + "";
		}

		#endregion

		/// <summary>
		/// Each period-separated segment keeps its leading spaces, gets its first letter uppercased
		/// and the rest lowercased, and is followed by '.'. For example, "hello
		/// WORLD. foo" becomes "Hello world. Foo".
		/// </summary>
		private string ToProper(string value)
		{
			StringBuilder sb = new StringBuilder();

			foreach (string word in value.Split('.'))
			{
				int i = 0;
				// Leading whitespace is copied as it is, so the capital letter falls on the first
				// non-space character of the segment.
				for (; i < word.Length && char.IsWhiteSpace(word[i]); i++)
					sb.Append(word[i]);

				if (i < word.Length)
				{
					sb.Append(char.ToUpper(word[i],CultureInfo.CurrentCulture));
					if (i + 1 < word.Length)
						sb.Append(word.Substring(i + 1, word.Length - i -1).ToLower(CultureInfo.CurrentCulture));
				}

				// Split returns one more segment than there are periods, so a period follows every
				// segment, including the last.
				sb.Append('.');
			}

			string result = sb.ToString();

			// The loop adds one period more than the input holds, so the final one is dropped.
			if (result.Length > 0)
				return (result.Substring(0, result.Length-1));

			return result;
		}
		#region IValidator Members

		object IValidator.Default
		{
			get
			{
				// Matches Parse(null), which also gives an empty string.
				return "";
			}
		}

		#endregion
	}
}
