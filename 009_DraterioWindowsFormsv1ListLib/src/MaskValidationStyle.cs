/*
 * A masked-input validator that attaches to a KInnerTextBox and rewrites the box's text on every
 * edit instead of letting the textbox edit itself. Setting Mask builds MyCharList, the display
 * positions that accept input, and PLiteralString, a display-width string of literals, entered
 * characters and an internal marker for each empty slot. The KeyPress, KeyDown, Enter and Leave
 * handlers, plus paste, cut and copy, change PLiteralString and then call SetBaseText to copy it
 * into the textbox. MyTextBox must be set before any handler or IValidator.ToString runs.
 */
using System;
using System.Text;
using System.Collections;
using System.ComponentModel;
using Draterio.Windows.Forms.v1.Common;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.ListLib
{
  [Serializable]
  [TypeConverter(typeof(MaskValidationStyleConverter))]
  public class MaskValidationStyle : IValidator, IDefault, ICloneable
  {
    /// <summary>
    /// Marks an empty editable slot inside PLiteralString; display code swaps it for PromptChar
    /// while focused and for a space otherwise.
    /// </summary>
    private const char INTERNAL_PROMPT_CHAR = '\u25A0';
    /// <summary>
    /// Mask chars that ProcessLiteralString treats specially: placeholders that take input and the
    /// four culture separators. The backslash escape is handled before this lookup, and any other
    /// mask char is copied as a literal.
    /// </summary>
    private const string MASK_PATTERN = "09#AaL?&C.,/:\\";
    private bool PAllowPrompt = false;
    private bool PIsMasked = false;
    private string PMask = "";
    private char PPromptChar = '_';
    /// <summary>
    /// Display-width working text; with single-character separators its index i lines up with index
    /// i of the mask with backslashes removed, which InsertChar and IsEntryValid rely on.
    /// </summary>
    private string PLiteralString = string.Empty;
    private string PDisplayText = string.Empty;

    /// <summary>
    /// Boxed ints holding the display indexes of editable slots in ascending order, rebuilt by
    /// BuildCharPosition whenever Mask is set.
    /// </summary>
    private ArrayList MyCharList = new ArrayList();
    internal KInnerTextBox MyTextBox;
    /// <summary>
    /// Chooses the display substitute for empty slots; set by Enter and cleared by Leave.
    /// </summary>
    private bool TextBoxHasFocus = false;

    public MaskValidationStyle() { }

    [Browsable(false)]
    public bool IsDefault
    {
      // Matches the three DefaultValue attributes, so a style with nothing set reports default.
      get 
      {
        return ((PMask == "") && (PPromptChar == '_') && (PAllowPrompt == false));
      }
    }

    #region Creating the Events and Handlers
    [Category("Behavior"), 
    Description("Indicates the Mask."),
    DefaultValue("")]
    public string Mask
    {
      get { return PMask; }
      // Order matters: MyCharList is built first, then PLiteralString is cleared and rebuilt so it
      // holds only literals and empty slots for the new mask; SetBaseText is skipped while no
      // textbox is attached. Example: mask "(000)" gives MyCharList [1, 2, 3] and a literal string
      // of '(', three empty slots and ')'.
      set
      { PMask = (value == null) ? "" : value;
        PIsMasked = ((PMask != null) && ((PMask.Length > 0)));
        BuildCharPosition();
        PLiteralString = "";
        ProcessLiteralString();
        if (MyTextBox != null) SetBaseText();
        OnMaskChanged(EventArgs.Empty);
      }
    }
    protected internal event EventHandler MaskChanged;
    protected virtual void OnMaskChanged(EventArgs args)
    {
      if (MaskChanged != null) MaskChanged(this, args);
    }

    [Category("Behavior"), 
    Description("Indicates the PromptChar used to display on empty digits, empty string means nothing will be displayed instead."),
    DefaultValue('_')]
    public char PromptChar
    {
      get { return PPromptChar; }
      // Raises the event only on a real change; the textbox text is not rewritten here, so the new
      // char shows once SetBaseText, Enter or an IValidator member rebuilds the display.
      set
      {
        if (PPromptChar != value)
        {
          PPromptChar = value;
          OnPromptCharChanged(EventArgs.Empty);
        }
      }
    }
    protected internal event EventHandler PromptCharChanged;
    protected virtual void OnPromptCharChanged(EventArgs args)
    {
      if (PromptCharChanged != null) PromptCharChanged(this, args);
    }

    [Category("Behavior"), 
    Description("Indicates whether PromptChar should be accepted as a valid character."),
    DefaultValue(false)]
    public bool AllowPrompt
    {
      get { return PAllowPrompt; }
      set 
      { 
        if (PAllowPrompt != value)
        {
          PAllowPrompt = value;
          OnAllowPromptChanged(EventArgs.Empty);
        }
      }
    }
    protected internal event EventHandler AllowPromptChanged;
    protected virtual void OnAllowPromptChanged(EventArgs args)
    {
      if (AllowPromptChanged != null) AllowPromptChanged(this, args);
    }

    #endregion

    #region Interface IValidator Members
    /// <summary>
    /// Ignores its argument and returns the last display text, literals and prompt or space
    /// substitutes included.
    /// </summary>
    object IValidator.Parse(string value)
    {
      return PDisplayText;
    }
    /// <summary>
    /// Always returns false and leaves the passed key and caret unchanged.
    /// </summary>
    bool IValidator.CheckKey(string text, ref char keyChar, ref int caretPos)
    {
      return false;
    }
    /// <summary>
    /// Ignores value. Only when the textbox shows nothing but whitespace is PLiteralString rebuilt
    /// from the mask and the display text recomputed; otherwise the cached PDisplayText is
    /// returned.
    /// </summary>
    String IValidator.ToString(Object value)
    {
      if(MyTextBox.Text.Trim() == "")
      {
        ProcessLiteralString();
        if(TextBoxHasFocus)
          PDisplayText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, PPromptChar);
        else
          PDisplayText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, ' ');
      }
      return PDisplayText;
    }
    String IValidator.GetDefString(Object value)
    {
      // String.Concat turns null into an empty string and any other value into its ToString text.
      return String.Concat(value);
    }
    Object IValidator.Default
    {
      get
      {
        // Re-runs the mask pass, which keeps entered characters that still fit their slot class,
        // then returns the focus-dependent text without touching the textbox.
        ProcessLiteralString();
        if(TextBoxHasFocus)
          PDisplayText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, PPromptChar);
        else
          PDisplayText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, ' ');
        return PDisplayText;
      }
    }
    #endregion

    #region Internal Part. Not useful for API User
    internal void KeyPress(Object sender, KeyPressEventArgs args)
    {
      // Special process for KeyPress
      if(args.KeyChar == 8) // BackSpace Key
      {
          // Backspace at caret 0 with no selection has nothing to remove and returns without
          // setting Handled.
          if (MyTextBox.SelectionStart == 0 && MyTextBox.SelectionLength == 0)
              return;
        DeleteChars(true);
        args.Handled = true;
        return;
      }
      
      // Insert char to LiteralString
      InsertChar(args.KeyChar, MyTextBox.SelectionStart);
      args.Handled = true;
    }
    internal void Enter(Object sender, EventArgs args)
    {
      // The flag is set before SetBaseText so empty slots show PromptChar while editing.
      TextBoxHasFocus = true;
      if(PIsMasked) SetBaseText();
    }
    internal void KeyDown(Object sender, KeyEventArgs args)
    {
      // Delete removes forward here; other keys are left to KeyPress.
      if (args.KeyCode == Keys.Delete)
      {
        DeleteChars(false);
        args.Handled = true;
        return;
      }
    }
    internal void Leave(Object sender, EventArgs args)
    {
      TextBoxHasFocus = false;
      if(PIsMasked)
      {
        // Empty slots become spaces once focus is gone; PLiteralString keeps the internal marker.
        PDisplayText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR, ' ');
        MyTextBox.Text = PDisplayText;
      }
    }
    /// <summary>
    /// Clears the editable slots in the selection, or in the one character beside the caret, leaves
    /// literals in place, then moves the caret. Example, mask "(000)" showing (123) with caret 4:
    /// Backspace gives range [3,4), slot 3 is emptied and the caret lands on 3. Delete at caret 4
    /// gives range [4,5), which holds only ')', so nothing changes and the caret stays at 4, one
    /// past the last editable slot 3.
    /// </summary>
    private void DeleteChars(bool isBackSpace)
    {
      int MyPosition = MyTextBox.SelectionStart;
      StringBuilder TextBuilder = new StringBuilder(PLiteralString);
      int MyEnd = MyTextBox.SelectionStart + 
                                   MyTextBox.SelectionLength;
      // Clamps the selection end to the length of the literal string.
      MyEnd = Math.Min(MyEnd, PLiteralString.Length);
      if (isBackSpace)
      {
        if (MyTextBox.SelectionLength == 0)
          MyPosition = MyPosition - 1;
      }
      else
      {
        // Because it is Delete process
        if (MyTextBox.SelectionLength == 0)
          MyEnd = MyEnd + 1;
      }

      // Process the selected text. First remove it.
      for (int i=0; i<MyCharList.Count; i++)
      {
        // Only positions listed in MyCharList are cleared, so literal characters inside the range
        // survive.
        if((int)MyCharList[i]>=MyPosition && (int)MyCharList[i]<MyEnd)
          TextBuilder.Replace(PLiteralString[(int)MyCharList[i]], 
                                        INTERNAL_PROMPT_CHAR, (int)MyCharList[i], 1);
      }
      
      PLiteralString = TextBuilder.ToString();
      SetBaseText();
      int MyNewPosition = 0;
      // Finds the last editable slot at or before the range start; the caret goes there if it is
      // the start itself, otherwise one past it.
      for(int i=0; i<MyCharList.Count; i++)
      {
        if((int)MyCharList[i]<=MyPosition)
          MyNewPosition = (int)MyCharList[i];
        else
          break;
      }
      if (MyNewPosition == MyPosition)
        MyTextBox.SelectionStart = MyNewPosition;
      else
        MyTextBox.SelectionStart = MyNewPosition+1;
    }
    /// <summary>
    /// Writes key into the next editable slot at or after charPos if that slot's mask class accepts
    /// it, refreshes the textbox and moves the caret to the following editable slot; returns
    /// whether it wrote. Example, mask "(000)" all empty, caret 0, key '5': the slot becomes 1,
    /// mask char '0' takes a digit, the text becomes '(' then 5, two empty slots and ')', and the
    /// caret moves to 2.
    /// </summary>
    private bool InsertChar(char key, int charPos)
    {
      // if char is inserted before any literal, the literal must be skipped,
      // so auto skip to next position available, and check whether can be inserted.
      charPos = GetNextCharPos(charPos);

      // GetNextCharPos reports no slot left by returning the mask length, e.g. 5 for "(000)", so
      // nothing is written.
      if(charPos >= PMask.Replace("\\","").Length)
        return false;       // Cannot be insert for the MASK is used up.
      
      StringBuilder TextBuilder = new StringBuilder(PLiteralString);
      bool CanInsert;

      // Prepare data to be used by validator
      char MyMask = PMask.Replace("\\","")[charPos];

      CanInsert = false;
      // If AllowPrompt is true, just accept the prompt char
      if(PAllowPrompt && key==PPromptChar)
        CanInsert = true;
      else
      {
        // Dependent on Char Type, check whether can be insert.
        switch (MyMask)
        {
          // Digit
          case '0':
            if(Char.IsDigit(key))
              CanInsert = true;
            break;
          case '9':
          case '#':
            if ((Char.IsDigit(key) == true) || (key == ' '))
              CanInsert = true;
            break;

          // Alphanumeric
          case 'A':
          case 'a':
            if (Char.IsLetterOrDigit(key))
              CanInsert = true;
            break;

          // Alphabetic
          case 'L':
          case '?':
            if (Char.IsLetter(key))
              CanInsert = true;
            break;

          // Any visible character
          case '&':
          case 'C':
            // Tests the first byte of the key's ASCII encoding against the printable ranges.
            int MyCharCode = System.Text.Encoding.ASCII.GetBytes(key.ToString())[0];
            if ((MyCharCode>=32 && MyCharCode<=126) || (MyCharCode>=128 && MyCharCode<=255))
              CanInsert = true;
            break;
        }
      }

      // Process Insertion
      if(CanInsert)
      {
        // Replace with start charPos and count 1 swaps only the character at charPos.
        TextBuilder.Replace(PLiteralString[charPos], key, charPos, 1);
        PLiteralString = TextBuilder.ToString();
        SetBaseText();
        MyTextBox.SelectionStart = GetNextCharPos(charPos+1);
      }
      return CanInsert;
    }
    /// <summary>
    /// Rebuilds PLiteralString from the mask, reading the old string at the current output length
    /// so old and new positions line up. Escaped chars and plain literals are copied, separators
    /// come from the current culture, and each placeholder keeps the old character if it still fits
    /// its class or gets the internal marker. Does nothing when no mask is set.
    /// </summary>
    private void ProcessLiteralString()
    {
      StringBuilder ResultBuilder = new StringBuilder();
      
      if(PIsMasked)
      {
        bool CharExists;
        char MyMaskChar;

        // Insert literal string base on Mask. If char in LiteralString not match the Mask
        // then insert PromptChar
        for (int i = 0; i < PMask.Length; i++)
        {
          int MyPos = ResultBuilder.Length;
          CharExists = (MyPos < PLiteralString.Length);
          MyMaskChar = PMask[i];

          // A backslash makes the next mask char a literal; a trailing backslash adds nothing.
          if (MyMaskChar == '\\')
          {
            i++;
            if (i < PMask.Length)
              ResultBuilder.Append(PMask[i]);
          }
          else if (MASK_PATTERN.IndexOf(MyMaskChar) > -1)
          {
            switch (MyMaskChar)
            {
                case '0':
                    if (CharExists)
                    {
                        if (Char.IsDigit(PLiteralString[MyPos]))
                            ResultBuilder.Append(PLiteralString[MyPos]);
                        else
                            ResultBuilder.Append(INTERNAL_PROMPT_CHAR);
                    }
                    else
                        ResultBuilder.Append(INTERNAL_PROMPT_CHAR);

                    break;
                case '9':
                case '#':
                    if (CharExists)
                    {
                        if ((Char.IsDigit(PLiteralString[MyPos]) || PLiteralString[MyPos] == ' '))
                            ResultBuilder.Append(PLiteralString[MyPos]);
                        else
                            ResultBuilder.Append(INTERNAL_PROMPT_CHAR);
                    }
                    else
                        ResultBuilder.Append(INTERNAL_PROMPT_CHAR);

                    break;
                case 'A':
                case 'a':
                    if (CharExists)
                    {
                        if (Char.IsLetterOrDigit(PLiteralString[MyPos]))
                            ResultBuilder.Append(PLiteralString[MyPos]);
                        else
                            ResultBuilder.Append(INTERNAL_PROMPT_CHAR);
                    }
                    else
                        ResultBuilder.Append(INTERNAL_PROMPT_CHAR);

                    break;
                case 'L':
                case '?':
                    if (CharExists)
                    {
                        if (Char.IsLetter(PLiteralString[MyPos]))
                            ResultBuilder.Append(PLiteralString[MyPos]);
                        else
                            ResultBuilder.Append(INTERNAL_PROMPT_CHAR);
                    }
                    else
                        ResultBuilder.Append(INTERNAL_PROMPT_CHAR);

                    break;
                case '&':
                case 'C':
                    if (CharExists)
                    {
                        // Encodes the whole string and reads the byte at MyPos; ASCII yields one
                        // byte per char, so the index lines up with the string.
                        byte MyCharCode = System.Text.Encoding.ASCII.GetBytes(PLiteralString)[MyPos];
                        if ((MyCharCode >= 32 && MyCharCode <= 126) || (MyCharCode >= 128 && MyCharCode <= 255))
                            ResultBuilder.Append(PLiteralString[MyPos]);
                        else
                            ResultBuilder.Append(INTERNAL_PROMPT_CHAR);
                    }
                    else
                        ResultBuilder.Append(INTERNAL_PROMPT_CHAR);

                    break;
                case '.':
                    ResultBuilder.Append(System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator.ToCharArray());
                    break;
                case ',':
                    ResultBuilder.Append(System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator.ToCharArray());
                    break;
                case '/':
                    ResultBuilder.Append(System.Globalization.DateTimeFormatInfo.CurrentInfo.DateSeparator.ToCharArray());
                    break;
                case ':':
                    ResultBuilder.Append(System.Globalization.DateTimeFormatInfo.CurrentInfo.TimeSeparator.ToCharArray());
                    break;
            }
          }
          else
          {
            // Just Insert the Literal
            ResultBuilder.Append(MyMaskChar);
          }
        }
        PLiteralString = ResultBuilder.ToString();
      }
    }
    /// <summary>
    /// Projects PLiteralString to the shown text, caches it in PDisplayText and writes it to the
    /// textbox, so MyTextBox must be non-null.
    /// </summary>
    internal void SetBaseText()
    {
      String MyText = "";
      if (TextBoxHasFocus)
        MyText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR,PPromptChar);
      else
        MyText = PLiteralString.Replace(INTERNAL_PROMPT_CHAR,' ');
      PDisplayText = MyText;
      MyTextBox.Text = MyText;
    }
    /// <summary>
    /// Collects editable display indexes by asking GetNextCharPos for the next slot after the last
    /// one found, stopping at PMask.Length. The first result is added without that check, so a mask
    /// with no editable char, or an empty mask, leaves one entry equal to PMask.Length.
    /// </summary>
    private void BuildCharPosition()
    {
      MyCharList.Clear();
      
      // The First character must a Mask Character, so collect it.
      int MyIndex = GetNextCharPos(0);
      MyCharList.Add(MyIndex);

      while (MyIndex < PMask.Length)
      {
        // The next is collect the next post by passing the 1st character position
        MyIndex = GetNextCharPos(MyIndex+1);
        if (MyIndex < PMask.Length)
          MyCharList.Add(MyIndex);
      }
    }
    /// <summary>
    /// Returns the first display index at or after CharPos whose mask char takes input, or
    /// PMask.Length if none; an escaped pair counts as one display position. The first loop finds
    /// the mask index just past the CharPos-th display char, the second scans on from there.
    /// Example, mask "(000)": CharPos 0 skips '(' and returns 1; CharPos 4 starts the scan at mask
    /// index 4, finds only ')' and returns 5.
    /// </summary>
    private int GetNextCharPos(int CharPos)
    {
      int MyIndex = 0;

      int MyMaskPos = 0;  // Index to the PMask character
      int MyCharNum = 0;  // Counter of the PMask character

      if (CharPos > 0)
      {
        for (int i = 0; i < PMask.Length; i++)
        {
          // Skip if Mask contains '\\'
          if (PMask[i] == '\\')
            i++;

          MyCharNum++;
          if (MyCharNum == CharPos)
          {
            MyMaskPos = i + 1;
            break;
          }
        }
      }

      MyIndex = CharPos;
      for (int i = MyMaskPos; i < PMask.Length; i++)
      {
        if (PMask[i] == '\\')
          i++;
        else
        {
          switch (PMask[i])
          {
            case '0':
            case '9':
            case '#':
            case 'A':
            case 'a':
            case '?':
            case 'L':
            case '&':
            case 'C':
              return MyIndex;
          }
        }
        MyIndex++;
      }

      return PMask.Length;
    }
    /// <summary>
    /// Checks each position of the unescaped mask against PLiteralString and stops at the first
    /// mismatch. Slots for '0', 'L' and '&amp;' must be filled; '9', '#', 'A', 'a', '?' and 'C'
    /// also accept an empty slot; literal positions always pass. Example: mask "(000)" with only 1
    /// and 2 entered fails at index 3.
    /// </summary>
    internal bool IsEntryValid()
    {
      string MyMask = PMask.Replace("\\", "");
      bool MyResult=true;
      
      // Check each char defined in Mask info,
      // until not match is found (break command) or the string ended.
      for(int i = 0; i < MyMask.Length; i++)
      {
        bool MyValid = false;
        char MyMaskChar = MyMask[i];
        char MyChar = PLiteralString[i];

        switch (MyMaskChar)
        {
          case '0':
            if (Char.IsDigit(MyChar))
              MyValid = true;
            break;
          case '9':
          case '#':
            if (Char.IsDigit(MyChar) || (MyChar == ' ') || (MyChar == INTERNAL_PROMPT_CHAR))
              MyValid = true;
            break;
          case 'A':
          case 'a':
            if (Char.IsLetterOrDigit(MyChar) || (MyChar == INTERNAL_PROMPT_CHAR))
              MyValid = true;
            break;
          case 'L':
          case '?':
            if (Char.IsLetter(MyChar))
              MyValid = true;
            if ((MyMaskChar == '?') && (MyChar == INTERNAL_PROMPT_CHAR))
              MyValid = true;
            break;
          case '&':
          case 'C':
            byte MyCharCode = System.Text.Encoding.ASCII.GetBytes(MyChar.ToString())[0];
            if ((MyChar != INTERNAL_PROMPT_CHAR) && ((MyCharCode >= 32 && MyCharCode <= 126) || (MyCharCode >= 128 && MyCharCode <= 255)))
              MyValid = true;
            if ((MyMaskChar == 'C') && (MyChar == INTERNAL_PROMPT_CHAR))
              MyValid = true;
            break;
          default:
            MyValid = true;
            break;
        }

        // If valid==false, break, because mask string not match the inputted string
        if (MyValid == false)
        {
          MyResult = false;
          break;
        }
      }

      return MyResult;
    }
    /// <summary>
    /// Collects characters from editable slots, skipping empty ones and all literals; mask "(000)"
    /// showing (12 plus an empty slot gives "12".
    /// </summary>
    internal string GetUnmaskedText()
    {
      StringBuilder MyBuilder = new StringBuilder();
      for (int i = 0; i < MyCharList.Count; i++)
      {
        if (PLiteralString[(int)MyCharList[i]] != INTERNAL_PROMPT_CHAR)
          MyBuilder.Append(PLiteralString[(int)MyCharList[i]]);
      }
      return MyBuilder.ToString();
    }
    /// <summary>
    /// Reads a string from the clipboard and hands it to the overload below; missing, empty or
    /// non-string data does nothing, and any exception is swallowed.
    /// </summary>
    internal void PasteText(int MySelectionStart)
    {
      try
      {
        IDataObject MyData = Clipboard.GetDataObject();
        if (MyData != null && MyData.GetDataPresent(typeof(string)))
        {
          string MyText = (string)MyData.GetData(typeof(string));
          if (MyText != null)
          {
            if (MyText.Length > 0)
            {
              PasteText(MySelectionStart, MyText);
            }
          }
        }
      }
      catch 
      {// In Case of Any exception, Action is ignored to prevent any error.
      }
    }
    /// <summary>
    /// Maps pasted char i to display position MySelectionStart + i and inserts it only when that
    /// position is an editable slot. Example, mask "(000)", paste "(123)" at 0: '(' and ')' fall on
    /// literal positions and are skipped, and 1, 2, 3 fill slots 1 to 3. Chars that fail the slot
    /// class are dropped by InsertChar.
    /// </summary>
    internal void PasteText(int MySelectionStart, string MyText)
    {
      try
      {
        for (int i = 0; i < MyText.Length; i++)
        {
          char MyChar = MyText[i];
          int MyCharPos = MySelectionStart + i;

          bool IsInMyCharList = false;
          for (int x = 0; x < MyCharList.Count; x++)
          {
            if (MyCharPos == (int)MyCharList[x])
            {
              IsInMyCharList = true;
              break;
            }
          }
          if (IsInMyCharList)
            InsertChar(MyChar, MyCharPos);
        }
      }
      catch
      {// In Case of Any exception, Action is ignored to prevent any error.
      }
    }
    /// <summary>
    /// Puts the selected part of PLiteralString on the clipboard with empty slots as spaces, then
    /// clears it through DeleteChars as a Delete key would; clipboard errors are ignored.
    /// </summary>
    internal void CutText()
    {
      string MyText = PLiteralString.Substring(MyTextBox.SelectionStart, MyTextBox.SelectionLength).Replace(INTERNAL_PROMPT_CHAR, ' ');
      if (MyText != null)
      {
        try
        {
          Clipboard.SetDataObject(MyText);
        }
        catch
        {// In Case of Any exception, Action is ignored to prevent any error.
        }
      }
      DeleteChars(false);
    }
    /// <summary>
    /// Same as CutText but leaves the selection in place.
    /// </summary>
    internal void CopyText()
    {
      string MyText = PLiteralString.Substring(MyTextBox.SelectionStart, MyTextBox.SelectionLength).Replace(INTERNAL_PROMPT_CHAR, ' ');
      if (MyText != null)
      {
        try
        {
          Clipboard.SetDataObject(MyText);
        }
        catch
        {// In Case of Any exception, Action is ignored to prevent any error.
        }
      }
    }
    #endregion

    #region ICloneable Members

    /// <summary>
    /// Copies only the three settings, through the public setters so the clone rebuilds its own
    /// MyCharList and literal string; entered text, the textbox link and event handlers are not
    /// carried over.
    /// </summary>
    public object Clone()
    {
      MaskValidationStyle MyResult = new MaskValidationStyle();
      
      MyResult.AllowPrompt = this.PAllowPrompt;
      MyResult.Mask = this.PMask;
      MyResult.PromptChar = this.PPromptChar;

      return MyResult;
    }

    #endregion
  }
}
