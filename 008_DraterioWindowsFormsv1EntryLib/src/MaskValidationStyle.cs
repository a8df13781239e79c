/*
 * Keeps a masked text box in step with an input mask. The mask becomes a template string, where
 * each editable slot holds a typed character or an internal empty marker, plus a list of the
 * display positions of those slots. Key, focus, paste, cut and copy handlers edit the template
 * slot by slot, and each change is written back to the attached KInnerTextBox, with empty slots
 * shown as PromptChar while it has focus and as spaces otherwise. MyTextBox must be set before the
 * handlers, or the IValidator members that read it, are used.
 */
namespace Draterio.Windows.Forms.v1.EntryLib {
	using System;
	using System.Collections;
	using System.Globalization;
	using System.Text;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Drawing.Design;
	using System.Runtime.CompilerServices;
	using Draterio.Windows.Forms.v1.Common;


	[Serializable]
	[TypeConverter(typeof(MaskValidationStyleConverter))]
	public class MaskValidationStyle  :IValidator, IDefault {
		/// <summary>
		/// Marks an empty slot inside PLiteralString; before text reaches the box or the clipboard
		/// it is swapped for PromptChar or a space.
		/// </summary>
		private const char
			INTERNAL_PROMPT_CHAR = '■';
		/// <summary>
		/// Mask characters that ProcessLiteralString treats as codes; any other mask character, and
		/// any character after a backslash, is copied into the template as a literal.
		/// </summary>
		private const string
			MASK_PATTERN = "09#AaL?&C.,/:\\";
		public MaskValidationStyle() {
		}
		private string
			PMask = "";
		private char
			PPromptChar = '_';
		private bool
			PAllowPrompt;
		private bool
			PIsMasked;
		/// <summary>
		/// The template: one character per display position, with literals in place and the
		/// internal marker in each unfilled slot.
		/// </summary>
		private string
			PLiteralString = string.Empty;
		/// <summary>
		/// Last text written to the box; Parse and ToString hand it back instead of converting
		/// their argument.
		/// </summary>
		private string
			PDisplayText = string.Empty;
		[Browsable(false)]
		public bool IsDefault {
			get {
				return (PMask == "" && PPromptChar == '_' && !PAllowPrompt);
			}
		}
		[DefaultValue("")]
		[Category("Behavior")]
		[Editor(typeof(MaskUITypeEditor), typeof(UITypeEditor))]
		[Description("Indicates the Mask.")]
		public string Mask {
			get {
				return PMask;
			}
			set {
				PMask = (value == null) ? "" : value;
				PIsMasked = (PMask != null && PMask.Length > 0);
				BuildCharPosition();
				// Clearing the template first means ProcessLiteralString keeps nothing from the
				// old mask, so each slot of the new mask starts empty.
				PLiteralString = "";
				ProcessLiteralString();
				if (MyTextBox != null) {
					SetBaseText();
				}
				OnMaskChanged(EventArgs.Empty);
			}
		}
		protected internal event EventHandler MaskChanged;
		protected virtual void OnMaskChanged(EventArgs args) {
			if (MaskChanged != null) {
				MaskChanged(this, args);
			}
		}
		[Category("Behavior")]
		[Description("Indicates the PromptChar used to display on empty digits, empty string means nothing will be displayed instead.")]
		[DefaultValue('_')]
		public char PromptChar {
			get {
				return PPromptChar;
			}
			set {
				if (PPromptChar != value) {
					PPromptChar = value;
					OnPromptCharChanged(EventArgs.Empty);
				}
			}
		}
		protected internal event EventHandler PromptCharChanged;
		protected virtual void OnPromptCharChanged(EventArgs args) {
			if (PromptCharChanged != null) {
				PromptCharChanged(this, args);
			}
		}
		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Indicates whether PromptChar should be accepted as a valid character.")]
		public bool AllowPrompt {
			get {
				return PAllowPrompt;
			}
			set {
				if (PAllowPrompt != value) {
					PAllowPrompt = value;
					OnAllowPromptChanged(EventArgs.Empty);
				}
			}
		}
		protected internal event EventHandler AllowPromptChanged;
		protected virtual void OnAllowPromptChanged(EventArgs args) {
			if (AllowPromptChanged != null) {
				AllowPromptChanged(this, args);
			}
		}
		internal KInnerTextBox
			MyTextBox;
		private bool
			TextBoxHasFocus;
		/// <summary>
		/// Display indices of the editable slots, rebuilt by BuildCharPosition on each mask change
		/// and used to decide which positions delete, paste and GetUnmaskedText may touch.
		/// </summary>
		private ArrayList
			MyCharList = new ArrayList();
		object IValidator.Parse(string value) {
			return PDisplayText;
		}
		bool IValidator.CheckKey(string text, ref char keyChar, ref int caretPos) {
			return false;
		}
		string IValidator.ToString(object value) {
			// The template is rebuilt only while the box is blank; otherwise the value argument is
			// ignored and the last display text is returned.
			if (MyTextBox.Text.Trim() == "") {
				ProcessLiteralString();
				if (TextBoxHasFocus) {
					PDisplayText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, PPromptChar);
				} else {
					PDisplayText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, ' ');
				}
			}
			return PDisplayText;
		}
		string IValidator.GetDefString(object value) {
			return value + "";
		}
		object IValidator.Default {
			get {
				ProcessLiteralString();
				if (TextBoxHasFocus) {
					PDisplayText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, PPromptChar);
				} else {
					PDisplayText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, ' ');
				}
				return PDisplayText;
			}
		}
		internal void KeyPress(object sender, KeyPressEventArgs args) {
			// Backspace is handled here and every other key goes to InsertChar; marking them
			// handled keeps the text box from inserting the key itself. A backspace with the caret
			// at 0 and nothing selected is left unhandled.
			if (args.KeyChar == 8) {
				if (MyTextBox.SelectionStart == 0 && MyTextBox.SelectionLength == 0) {
					return;
				}
				DeleteChars(true);
				args.Handled = true;
				return;
			}
			InsertChar(args.KeyChar, MyTextBox.SelectionStart);
			args.Handled = true;
		}
		internal void Enter(object sender, EventArgs args) {
			TextBoxHasFocus = true;
			if (PIsMasked) {
				SetBaseText();
			}
		}
		internal void KeyDown(object sender, KeyEventArgs args) {
			if (args.KeyCode == Keys.Delete) {
				DeleteChars(false);
				args.Handled = true;
				return;
			}
		}
		internal void Leave(object sender, EventArgs args) {
			TextBoxHasFocus = false;
			if (PIsMasked) {
				// Leaving the box shows empty slots as spaces without rebuilding the template.
				PDisplayText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, ' ');
				MyTextBox.Text = PDisplayText;
			}
		}
		private void DeleteChars(bool isBackSpace) {
			// Clears the editable slots in the range from the selection start to its end, clamped
			// to the template length, and then places the caret.
			int sp = MyTextBox.SelectionStart;
			StringBuilder sb = new StringBuilder(PLiteralString);
			int end = MyTextBox.SelectionStart+MyTextBox.SelectionLength;
			end = Math.Min(end, PLiteralString.Length);
			// With no selection, backspace widens the range one place to the left and Delete one
			// place to the right, so the neighbouring position is cleared if it is a slot.
			if (isBackSpace) {
				if (MyTextBox.SelectionLength == 0) {
					sp--;
				}
			} else {
				if (MyTextBox.SelectionLength == 0) {
					end++;
				}
			}
			for (int i = 0; i < MyCharList.Count; i++) {
				if ((int)MyCharList[i] >= sp && (int)MyCharList[i] < end) {
					// Only positions listed in MyCharList are cleared, so literals inside the
					// selection stay.
					sb.Replace(PLiteralString[(int)MyCharList[i]], INTERNAL_PROMPT_CHAR, (int)MyCharList[i], 1);
				}
			}
			PLiteralString = sb.ToString();
			SetBaseText();
			// The caret goes to the last slot at or before sp, or one place past it if that slot
			// is not sp itself. With mask "(000)" the slots are 1, 2 and 3; backspace at caret 3
			// gives sp 2, clears slot 2 and leaves the caret at 2.
			int newSP = 0;
			for (int i = 0; i < MyCharList.Count; i++) {
				if ((int)MyCharList[i] > sp) {
					break;
				}
				newSP = (int)MyCharList[i];
			}
			if (newSP != sp) {
				MyTextBox.SelectionStart = newSP+1;
			} else {
				MyTextBox.SelectionStart = newSP;
			}
		}
		private bool InsertChar(char key, int charPos) {
			// The key lands in the first editable slot at or after charPos, skipping literals; a
			// position past the last slot refuses the key.
			charPos = GetNextCharPos(charPos);
			if (charPos >= PMask.Replace("\\", "").Length) {
				return false;
			}
			StringBuilder sb = new StringBuilder(PLiteralString);
			char mChar = PMask.Replace("\\", "")[charPos];
			bool result = false;
			// With AllowPrompt on, the prompt character is accepted in any slot type.
			if (PAllowPrompt && key == PPromptChar) {
				result = true;
			} else {
				switch (mChar) {
					case '0':
						if (char.IsDigit(key)) {
							result = true;
						}
						break;
					case '9':
					case '#':
						if (char.IsDigit(key) || key == ' ') {
							result = true;
						}
						break;
					case 'L':
					case '?':
						if (char.IsLetter(key)) {
							result = true;
						}
						break;
					case 'a':
					case 'A':
						if (char.IsLetterOrDigit(key)) {
							result = true;
						}
						break;
					case '&':
					case 'C':
						// Encoding.ASCII turns a non-ASCII character into '?', whose byte lies in
						// 32 to 126, so such keys also pass this test.
						byte asciibyte = Encoding.ASCII.GetBytes(key.ToString())[0];
						if ((asciibyte >= 32 && asciibyte <= 126) || (asciibyte >= 128 && asciibyte <= 255)) {
							result = true;
						}
						break;
					default:
						break;
				}
			}
			if (result) {
				sb.Replace(PLiteralString[charPos], key, charPos, 1);
				PLiteralString = sb.ToString();
				SetBaseText();
				// After a successful insert the caret jumps to the next editable slot, so typing
				// steps over literals.
				MyTextBox.SelectionStart = GetNextCharPos(charPos+1);
			}
			return result;
		}
		private void ProcessLiteralString() {
			StringBuilder sb = new StringBuilder();
			if (PIsMasked) {
				// Each mask character adds to the template: a placeholder keeps the character
				// already at the same display position if it fits that slot type, and otherwise
				// gets the empty marker. A template of 1, marker, 3 under mask "000" comes back
				// unchanged.
				for (int i = 0; i < PMask.Length; i++) {
					// Tells whether an earlier character exists at this display position to keep.
					int pos = sb.Length;
					bool isLiteral = (pos < PLiteralString.Length)?true:false;
					char mChar = PMask[i];
					if (mChar == '\\') {
						i++;
						if (i < PMask.Length) {
							sb.Append(PMask[i]);
						}
					} else if (MASK_PATTERN.IndexOf(mChar) > -1) {
						switch (mChar) {
							case '0':
								if (isLiteral) {
									if (!Char.IsDigit(PLiteralString[pos])) {
										sb.Append(INTERNAL_PROMPT_CHAR);
									} else {
										sb.Append(PLiteralString[pos]);
									}
								} else {
									sb.Append(INTERNAL_PROMPT_CHAR);
								}
								break;
							case '9':
							case '#':
								if (isLiteral) {
									if ((!Char.IsDigit(PLiteralString[pos])) && PLiteralString[pos] != ' ') {
										sb.Append(INTERNAL_PROMPT_CHAR);
									} else {
										sb.Append(PLiteralString[pos]);
									}
								} else {
									sb.Append(INTERNAL_PROMPT_CHAR);
								}
								break;
							case 'a':
							case 'A':
								if (isLiteral) {
									if (!Char.IsLetterOrDigit(PLiteralString[pos])) {
										sb.Append(INTERNAL_PROMPT_CHAR);
									} else {
										sb.Append(PLiteralString[pos]);
									}
								} else {
									sb.Append(INTERNAL_PROMPT_CHAR);
								}
								break;
							case 'L':
							case '?':
								if (isLiteral) {
									if (!Char.IsLetter(PLiteralString[pos])) {
										sb.Append(INTERNAL_PROMPT_CHAR);
									} else {
										sb.Append(PLiteralString[pos]);
									}
								} else {
									sb.Append(INTERNAL_PROMPT_CHAR);
								}
								break;
							case '&':
							case 'C':
								if (isLiteral) {
									byte asciibyte = Encoding.ASCII.GetBytes(PLiteralString)[pos];
									if ((!(asciibyte >= 32 && asciibyte <= 126)) && (!(asciibyte >= 128 && asciibyte <= 255))) {
										sb.Append(INTERNAL_PROMPT_CHAR);
									} else {
										sb.Append(PLiteralString[pos]);
									}
								} else {
									sb.Append(INTERNAL_PROMPT_CHAR);
								}
								break;
							case '.':
								// Separator codes append the current culture's separator, which
								// may be longer than one character.
								sb.Append(NumberFormatInfo.CurrentInfo.NumberDecimalSeparator.ToCharArray());
								break;
							case ',':
								sb.Append(NumberFormatInfo.CurrentInfo.NumberGroupSeparator.ToCharArray());
								break;
							case '/':
								sb.Append(DateTimeFormatInfo.CurrentInfo.DateSeparator.ToCharArray());
								break;
							case ':':
								sb.Append(DateTimeFormatInfo.CurrentInfo.TimeSeparator.ToCharArray());
								break;
							default:
								break;
						}
					} else {
						sb.Append(mChar);
					}
				}
				PLiteralString = sb.ToString();
			}
		}
		internal void SetBaseText() {
			string result = "";
			if (TextBoxHasFocus) {
				result = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, PPromptChar);
			} else {
				result = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, ' ');
			}
			PDisplayText = result;
			MyTextBox.Text = result;
		}
		private void BuildCharPosition() {
			// Collects slot positions by calling GetNextCharPos repeatedly until it returns
			// PMask.Length. For "(000)" the calls give 1, 2, 3 and then 5, so MyCharList becomes
			// 1, 2, 3.
			MyCharList.Clear();
			int pos = GetNextCharPos(0);
			MyCharList.Add(pos);
			while (pos < PMask.Length) {
				pos = GetNextCharPos(pos+1);
				if (pos < PMask.Length) {
					MyCharList.Add(pos);
				}
			}
		}
		private int GetNextCharPos(int CharPos) {
			int result = 0;
			int sp = 0;
			int charCount = 0;
			// A positive CharPos is first turned into a mask index by counting CharPos display
			// characters, where a backslash and its escaped character count as one. The scan for
			// the next placeholder starts there, while result keeps counting in display positions,
			// and PMask.Length means no slot remains. Example: mask "(000)" with CharPos 0 skips
			// "(" and returns 1.
			if (CharPos > 0) {
				for (int i = 0; i < PMask.Length; i++) {
					if (PMask[i] == '\\') {
						i++;
					}
					charCount++;
					if (charCount == CharPos) {
						sp = i+1;
						break;
					}
				}
			}
			result = CharPos;
			for (int i = sp; i < PMask.Length; i++) {
				switch (PMask[i]) {
					case '\\':
						i++;
						break;
					case '0':
					case '#':
					case '9':
					case 'L':
					case '?':
					case 'A':
					case 'a':
					case '&':
					case 'C':
						return result;
				}
				result++;
			}
			return PMask.Length;
		}
		internal bool IsEntryValid() {
			// Slots for '0', 'L' and '&' must hold a matching character, while '9', '#', '?', 'a',
			// 'A' and 'C' may also stay empty. The check stops at the first failing slot, so mask
			// "00-99" with only the first digit typed is invalid.
			string mask = PMask.Replace("\\", "");
			bool result = true;
			for (int i = 0; i < mask.Length; i++) {
				bool valid = false;
				char mChar = mask[i];
				char lChar = PLiteralString[i];
				switch (mChar) {
					case '0':
						if (char.IsDigit(lChar)) {
							valid = true;
						}
						break;
					case '9':
					case '#':
						if (char.IsDigit(lChar) || lChar == ' ' || lChar == INTERNAL_PROMPT_CHAR) {
							valid = true;
						}
						break;
					case 'L':
					case '?':
						if (char.IsLetter(lChar)) {
							valid = true;
						}
						if (mChar == '?' && lChar == INTERNAL_PROMPT_CHAR) {
							valid = true;
						}
						break;
					case 'a':
					case 'A':
						if (char.IsLetterOrDigit(lChar) || lChar == INTERNAL_PROMPT_CHAR) {
							valid = true;
						}
						break;
					case '&':
					case 'C':
						byte asciibyte = Encoding.ASCII.GetBytes(lChar.ToString())[0];
						if (lChar != INTERNAL_PROMPT_CHAR && ((asciibyte >= 32 && asciibyte <= 126) ||
							(asciibyte >= 128 && asciibyte <= 255))) {
							valid = true;
						}
						if (mChar == 'C' && lChar == INTERNAL_PROMPT_CHAR) {
							valid = true;
						}
						break;
					default:
						// Literals and separator codes always pass.
						valid = true;
						break;
				}
				if (!valid) {
					result = false;
					break;
				}
			}
			return result;
		}
		internal string GetUnmaskedText() {
			StringBuilder text = new StringBuilder();
			// Concatenates only the filled slots, so a template whose slots hold 1, empty and 3
			// yields "13".
			for (int i = 0; i < MyCharList.Count; i++) {
				if (PLiteralString[(int)MyCharList[i]] != INTERNAL_PROMPT_CHAR) {
					text.Append(PLiteralString[(int)MyCharList[i]]);
				}
			}
			return text.ToString();
		}
		internal void PasteText(int MySelectionStart) {
			try {
				IDataObject iData;
				iData = Clipboard.GetDataObject();
				// Clipboard errors and non-text data leave the template as it was.
				if (iData != null && iData.GetDataPresent(typeof(string))) {
					string MyText = (string)iData.GetData(typeof(string));
					if (MyText != null && MyText.Length > 0) {
						PasteText(MySelectionStart, MyText);
					}
				}
			}
			catch {

			}
		}
		internal void PasteText(int MySelectionStart, string MyText) {
			try {
				for (int i = 0; i < MyText.Length; i++) {
					char MyChar = MyText[i];
					int MyPos = MySelectionStart+i;
					bool found = false;
					// Pasted characters keep their offsets: the i-th goes to position start+i only
					// if that position is a slot, and is dropped otherwise. Pasting "123" at 0
					// into "(000)" drops '1', since position 0 holds "(", and fills slots 1 and 2
					// with '2' and '3'.
					for (int j = 0; j < MyCharList.Count; j++) {
						if (MyPos == (int)MyCharList[j]) {
							found = true;
							break;
						}
					}
					if (found) {
						InsertChar(MyChar, MyPos);
					}
				}
			}
			catch {

			}
		}
		internal void CutText() {
			// Empty slots go to the clipboard as spaces; then the selected range is cleared, or
			// with no selection the slot at the caret.
			string MyText = PLiteralString.Substring(MyTextBox.SelectionStart, MyTextBox.SelectionLength).Replace(INTERNAL_PROMPT_CHAR, ' ');
			if (MyText != null) {
				try {
					Clipboard.SetDataObject(MyText);
				}
				catch {

				}
			}
			DeleteChars(false);
		}
		internal void CopyText() {
			// Copies the same text as CutText but leaves the template unchanged.
			string MyText=PLiteralString.Substring(MyTextBox.SelectionStart, MyTextBox.SelectionLength).Replace(INTERNAL_PROMPT_CHAR, ' ');
			if (MyText != null) {
				try {
					Clipboard.SetDataObject(MyText);
				}
				catch {

				}
			}
		}
	}
}
