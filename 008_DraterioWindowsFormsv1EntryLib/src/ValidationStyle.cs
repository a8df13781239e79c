/*
 * Sits between an inner text box and a typed value, choosing one of four validators (string,
 * numeric, date/time, mask) by ValidationType or none. Assigning TextBox hooks the key, focus,
 * text and ValidateText events, then reconciles the current text with the chosen validator. From
 * then on, key presses are filtered through the validator's CheckKey, each text change is parsed
 * into PValue, Enter shows the editing form and Leave shows the display form; Mask mode hands most
 * of this to MaskValidationStyle. Changes inside any sub-style go through one shared handler that
 * re-renders the text and raises ValidationPropertyChanged. Edit settings are cached in fields and
 * pushed to the box whenever it is attached.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Resources;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Xml.Serialization;
using Draterio.Windows.Forms.v1.Common;
namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>Provides the ValidationStyle used in KBaseEntryBox and KBaseEntryBoxList.</summary>
	[Serializable()]
	[TypeConverter(typeof(ValidationStyleConverter))]
	public class ValidationStyle: IDefault
	{

		/// <summary>
		/// Backing field for the attached inner box; while it is null, every setter below only
		/// caches its value.
		/// </summary>
		private KInnerTextBox PTextBox;
		/// <summary>The internal TextBox which uses this ValidationStyle.</summary>
		[Browsable(false)]
		internal KInnerTextBox TextBox
		{
			get{return PTextBox;}
			set
			{
				// Reassigning the same box does nothing, so its handlers are not hooked twice;
				// assigning null just clears the reference and hooks nothing.
				if(PTextBox!=value)
				{
					PTextBox=value;
					if(PTextBox!=null)
					{
						// Hooking comes first because it selects MyCurrentValidator, which the
						// validation pass then uses.
						HookToTextBox();
						ValidateTextBox();
					}
				}
			}
		}
		/// <summary>
		/// String is the starting type, matching the string validator the constructor selects as
		/// MyCurrentValidator.
		/// </summary>
		private ValidationTypes PValidationType=ValidationTypes.String;
		/// <summary>Indicates the type of validation used.</summary>
		[DefaultValue(ValidationTypes.String)]
		[Description("Indicates the type of validation.")]
		[Category("Behavior")]
		public ValidationTypes ValidationType
		{
			get{return PValidationType;}
			set
			{
				if(PValidationType!=value)
				{
					// A new type is only applied to the text when a box is attached; otherwise the
					// change takes effect on the next TextBox assignment.
					PValidationType=value;
					if(TextBox!=null)
					{
						HookToTextBox();
						ValidateTextBox();
					}
				}
			}
		}
		private DateTimeValidationStyle PDateTimeValidationStyle=new DateTimeValidationStyle();
		/// <summary>The DateTimeValidationStyle to do the validation of DateTime fields.</summary>
		[Description("Indicates the DateTimeValidationStyle.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Behavior")]
		public DateTimeValidationStyle DateTimeValidationStyle
		{
			get{return PDateTimeValidationStyle;}
			set
			{
				// Detaches the shared handler from the outgoing style before replacing it, so a
				// discarded style can no longer trigger re-rendering.
				if(PDateTimeValidationStyle!=null)
				{
					PDateTimeValidationStyle.DateSeparatorChanged -= MyPropertyChangedHandler;
					PDateTimeValidationStyle.FormatTypeChanged -= MyPropertyChangedHandler;
					PDateTimeValidationStyle.MaximumChanged -= MyPropertyChangedHandler;
					PDateTimeValidationStyle.MinimumChanged -= MyPropertyChangedHandler;
					PDateTimeValidationStyle.TimeSeparatorChanged -= MyPropertyChangedHandler;
					PDateTimeValidationStyle.EntryTypeChanged -= MyPropertyChangedHandler;
				}
				PDateTimeValidationStyle=value;
				// The active validator is swapped only when date/time validation is in use;
				// otherwise the new style waits until HookToTextBox selects it.
				if(PValidationType==ValidationTypes.DateTime)
					MyCurrentValidator=PDateTimeValidationStyle;
				PDateTimeValidationStyle.DateSeparatorChanged += MyPropertyChangedHandler;
				PDateTimeValidationStyle.FormatTypeChanged += MyPropertyChangedHandler;
				PDateTimeValidationStyle.MaximumChanged += MyPropertyChangedHandler;
				PDateTimeValidationStyle.MinimumChanged += MyPropertyChangedHandler;
				PDateTimeValidationStyle.TimeSeparatorChanged += MyPropertyChangedHandler;
				PDateTimeValidationStyle.EntryTypeChanged += MyPropertyChangedHandler;
			}
		}
		/// <summary>Indicates whether to serialize DateTimeValidationStyle.</summary>
		public bool ShouldSerializeDateTimeValidationStyle()
		{
			// Follows the designer's ShouldSerialize convention, so the nested style is written
			// out only when it differs from its defaults.
			return !PDateTimeValidationStyle.IsDefault;
		}
		private StringValidationStyle PStringValidationStyle=new StringValidationStyle();
		/// <summary>The StringValidationStyle to do the validation of String fields.</summary>
		[Description("Indicates the StringValidationStyle.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Behavior")]
		public StringValidationStyle StringValidationStyle
		{
			get{return PStringValidationStyle;}
			set
			{
				// Uses the same detach, replace, reattach sequence as the date/time setter, but
				// with the two string-style events.
				if(PStringValidationStyle!=null)
				{
					PStringValidationStyle.CharacterCasingChanged-=MyPropertyChangedHandler;
					PStringValidationStyle.InvalidCharactersChanged-=MyPropertyChangedHandler;
				}
				PStringValidationStyle=value;
				if(PValidationType==ValidationTypes.String)
					MyCurrentValidator=PStringValidationStyle;
				PStringValidationStyle.CharacterCasingChanged+=MyPropertyChangedHandler;
				PStringValidationStyle.InvalidCharactersChanged+=MyPropertyChangedHandler;
			}
		}
		/// <summary>Indicates whether to serialize StringValidationStyle.</summary>
		public bool ShouldSerializeStringValidationStyle()
		{
			return !PStringValidationStyle.IsDefault;
		}
		private NumericValidationStyle PNumericValidationStyle=new NumericValidationStyle();
		/// <summary>The NumericValidationStyle to do the validation of Numeric fields.</summary>
		[Description("Indicates the NumericValidationStyle.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Behavior")]
		public NumericValidationStyle NumericValidationStyle
		{
			get{return PNumericValidationStyle;}
			set
			{
				// Eleven numeric-style events are moved from the old instance to the new one; the
				// list must stay in step with the constructor and the += block below.
				if(PNumericValidationStyle!=null)
				{
					PNumericValidationStyle.AllowParenthesessChanged-=MyPropertyChangedHandler;
					PNumericValidationStyle.CurrencySymbolChanged-=MyPropertyChangedHandler;
					PNumericValidationStyle.DecimalDigitsChanged-=MyPropertyChangedHandler;
					PNumericValidationStyle.DecimalSeparatorChanged-=MyPropertyChangedHandler;
					PNumericValidationStyle.EditTypeChanged-=MyPropertyChangedHandler;
					PNumericValidationStyle.FormatTypeChanged-=MyPropertyChangedHandler;
					PNumericValidationStyle.MaximumChanged-=MyPropertyChangedHandler;
					PNumericValidationStyle.MinimumChanged-=MyPropertyChangedHandler;
					PNumericValidationStyle.NumericTypeChanged-=MyPropertyChangedHandler;
					PNumericValidationStyle.SymbolAlignmentChanged-=MyPropertyChangedHandler;
					PNumericValidationStyle.ThousandSeparatorChanged-=MyPropertyChangedHandler;
				}
				PNumericValidationStyle=value;
				if(PValidationType==ValidationTypes.Numeric)
					MyCurrentValidator=PNumericValidationStyle;
				PNumericValidationStyle.AllowParenthesessChanged+=MyPropertyChangedHandler;
				PNumericValidationStyle.CurrencySymbolChanged+=MyPropertyChangedHandler;
				PNumericValidationStyle.DecimalDigitsChanged+=MyPropertyChangedHandler;
				PNumericValidationStyle.DecimalSeparatorChanged+=MyPropertyChangedHandler;
				PNumericValidationStyle.EditTypeChanged+=MyPropertyChangedHandler;
				PNumericValidationStyle.FormatTypeChanged+=MyPropertyChangedHandler;
				PNumericValidationStyle.MaximumChanged+=MyPropertyChangedHandler;
				PNumericValidationStyle.MinimumChanged+=MyPropertyChangedHandler;
				PNumericValidationStyle.NumericTypeChanged+=MyPropertyChangedHandler;
				PNumericValidationStyle.SymbolAlignmentChanged+=MyPropertyChangedHandler;
				PNumericValidationStyle.ThousandSeparatorChanged+=MyPropertyChangedHandler;
			}
		}
		/// <summary>Indicates whether to serialize NumericValidationStyle.</summary>
		public bool ShouldSerializeNumericValidationStyle()
		{
			return !PNumericValidationStyle.IsDefault;
		}
		private MaskValidationStyle PMaskValidationStyle=new MaskValidationStyle();
		/// <summary>The MaskValidationStyle to do the validation of Mask string fields.</summary>
		[Description("Indicates the MaskValidationStyle.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Behavior")]
		public MaskValidationStyle MaskValidationStyle
		{
			get{return PMaskValidationStyle;}
			set
			{
				if(PMaskValidationStyle!=null)
				{
					PMaskValidationStyle.AllowPromptChanged-=MyPropertyChangedHandler;
					PMaskValidationStyle.MaskChanged-=MyPropertyChangedHandler;
					PMaskValidationStyle.PromptCharChanged-=MyPropertyChangedHandler;
				}
				// A replacement mask style also receives the attached box, because the mask style
				// edits the box text itself.
				PMaskValidationStyle=value;
				if(PValidationType==ValidationTypes.Mask)
					MyCurrentValidator=PMaskValidationStyle;
				PMaskValidationStyle.AllowPromptChanged+=MyPropertyChangedHandler;
				PMaskValidationStyle.MaskChanged+=MyPropertyChangedHandler;
				PMaskValidationStyle.PromptCharChanged+=MyPropertyChangedHandler;
				if(TextBox!=null)
					PMaskValidationStyle.MyTextBox=TextBox;
			}
		}
		/// <summary>Indicates whether to serialize MaskValidationStyle.</summary>
		public bool ShouldSerializeMaskValidationStyle()
		{
			return !PMaskValidationStyle.IsDefault;
		}
		private NullTypes PNullType;
		/// <summary>Indicates whether the Null value should be allowed and how.</summary>
		[DefaultValue(NullTypes.NoNulls)]
		[Category("Behavior")]
		[Description("Indicates whether Null values should be allowed and how.")]
		public NullTypes NullType
		{
			get{return PNullType;}
			set
			{
				// The new rule is applied right away: with a box attached, ValidateTextBox decides
				// again what blank or bad text becomes.
				PNullType=value;
				if(TextBox!=null)
				{
					ValidateTextBox();
				}
			}
		}
		/// <summary>
		/// Last accepted value: the validator's parsed result, null, DBNull.Value, or with None or
		/// a mask string the raw assigned object.
		/// </summary>
		private object PValue;
		/// <summary>The current value.</summary>
		[DefaultValue(null)]
		[Browsable(false)]
		[Description("Gets/Sets the value.")]
		[Category("Behavior")]
		internal object Value
		{
			get{return PValue;}
			set
			{
				object AValue=value;
				// With no validation, the text is set to the object's ToString and the object is
				// stored unchanged.
				if(PValidationType==ValidationTypes.None)
				{
					if(AValue!=null && TextBox!=null)
						TextBox.Text=AValue.ToString();
				}
				else
				{
					// Null that the rule does not allow shows the formatted default and returns
					// early, so PValue keeps its previous value.
					if(value==null && NullType!=NullTypes.AllowNull)
					{
						if(TextBox!=null)
							TextBox.Text=MyCurrentValidator.ToString(MyCurrentValidator.Default);
						return;
					}
					// DBNull.Value is handled the same way when AllowDBNull is not the rule.
					if(value==DBNull.Value && NullType!=NullTypes.AllowDBNull)
					{
						if(TextBox!=null)
							TextBox.Text=MyCurrentValidator.ToString(MyCurrentValidator.Default);
						return;
					}
					try
					{
						// A string in Mask mode is pasted from position 0 through the mask style
						// instead of being formatted.
						if(PValidationType==ValidationTypes.Mask && value is string)
						{
							PMaskValidationStyle.PasteText(0, (string)value);
						}
						else
						{
							string StringValue="";
							// While the box has focus, the editing form is shown; otherwise the
							// display form. Either way the string is parsed back below, so PValue
							// matches what the box shows.
							if(TextBox!=null && TextBox.Focused)
							{
								StringValue=MyCurrentValidator.GetDefString(AValue);
							}           
							else
							{
								StringValue=MyCurrentValidator.ToString(AValue);       
							}
							if(TextBox!=null)
								TextBox.Text=StringValue;
							AValue=MyCurrentValidator.Parse(StringValue);
						}
					}
					catch
					{
						// Any failure in formatting, parsing or pasting falls back to the
						// validator's default for both the value and the text.
						AValue=MyCurrentValidator.Default;
						if(TextBox!=null)
							TextBox.Text=MyCurrentValidator.ToString(MyCurrentValidator.Default);
					}
				}
				PValue=AValue;
			}
		}
		/// <summary>Indicates whether return characters are accepted as input for multi-line edit controls.</summary>
		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Indicates whether return characters are accepted as input for multi-line edit controls.")]
		public bool AcceptsReturn
		{
			get{return PAcceptsReturn;}
			// Each of these setters caches the value and, if a box is attached, applies it at
			// once; UpdateTextBox pushes all cached values together.
			set{PAcceptsReturn=value;if(TextBox!=null)TextBox.AcceptsReturn=PAcceptsReturn;}
		}
		private bool PAcceptsReturn=false;
		/// <summary>Indicates whether tab characters are accepted as input for multi-line edit controls.</summary>
		[DefaultValue(false)]
		[Description("Indicates whether tab characters are accepted as input for multi-line edit controls.")]
		[Category("Behavior")]
		public bool AcceptsTab
		{
			get{return PAcceptsTab;}
			set{PAcceptsTab=value;if(TextBox!=null)TextBox.AcceptsTab=PAcceptsTab;}
		}
		private bool PAcceptsTab=false;
		/// <summary>Indicates whether a selection should be hideden when the edit control looses focus.</summary>
		[Description("Indicates whether the selection should be hidden when the edit control looses focus.")]
		[DefaultValue(true)]
		[Category("Behavior")]
		public bool HideSelection
		{
			get{return PHideSelection;}
			set{PHideSelection=value;if(TextBox!=null)TextBox.HideSelection=PHideSelection;}
		}
		private bool PHideSelection=true;
		/// <summary>Indicates the maximum number of characters which can be entered to the edit control.</summary>
		[Category("Behavior")]
		[DefaultValue(32767)]
		[Description("Indicates the maximum number of characters which can be entered to the edit control.")]
		public int MaxLength
		{
			get{return PMaxLength;}
			set{PMaxLength=value;if(TextBox!=null)TextBox.MaxLength=PMaxLength;}
		}
		/// <summary>
		/// 32767 matches the Windows Forms TextBox default, which is also the value IsDefault
		/// checks.
		/// </summary>
		private int PMaxLength=32767;
		/// <summary>Indicates whether the text of the control can span more than one line.</summary>
		[Category("Behavior")]
		[Description("Indicates whether the text of the control can span more than one line.")]
		[DefaultValue(false)]
		public bool Multiline
		{
			get{return PMultiline;}
			set{PMultiline=value;if(TextBox!=null)TextBox.Multiline=PMultiline;}
		}
		private bool PMultiline=false;
		/// <summary>Indicates the character to display for password input for single-line edit controls.</summary>
		[DefaultValue("")]
		[Category("Behavior")]
		[Description("Indicates the character to display for password input for single-line edit controls.")]
		public char PasswordChar
		{
			get{return PPasswordChar;}
			set{PPasswordChar=value;if(TextBox!=null)TextBox.PasswordChar=PPasswordChar;}
		}
		/// <summary>
		/// A zero character means no password masking, the TextBox convention for PasswordChar.
		/// </summary>
		private char PPasswordChar=(char)0;
		/// <summary>Indicates whether the text in the edit control can be changed or not.</summary>
		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Indicates whether the text in the edit control can be changed or not.")]
		public bool ReadOnly
		{
			get{return PReadOnly;}
			set{PReadOnly=value;if(TextBox!=null)TextBox.ReadOnly=PReadOnly;}
		}
		private bool PReadOnly=false;
		/// <summary>Indicates whether lines are automatically word-wrapped for multi-line edit controls.</summary>
		[Description("Indicates whether lines are automatically word-wrapped for multi-line edit controls.")]
		[DefaultValue(true)]
		[Category("Behavior")]
		public bool WordWrap
		{
			get{return PWordWrap;}
			set{PWordWrap=value;if(TextBox!=null)TextBox.WordWrap=PWordWrap;}
		}
		private bool PWordWrap=true;
		/// <summary>Indicates whether ScrollBars should be shown in MultiLine mode.</summary>
		[Description("Indicates whether ScrollBars should be shown in MultiLine mode.")]
		[DefaultValue(ScrollBars.None)]
		[Category("Appearance")]
		public ScrollBars ScrollBars
		{
			get{return PScrollBars;}
			set
			{
				PScrollBars=value;
				if(TextBox!=null)TextBox.ScrollBars=value;
			}
		}
		/// <summary>Indicates whether ScrollBars should be shown in MultiLine mode.</summary>
		protected ScrollBars PScrollBars=ScrollBars.None;
		/// <summary>Indicates the text in EditBox should appear as the default password character.</summary>
		[Description("Indicates the text in EditBox should appear as the default password character.")]
		[DefaultValue(false)]
		[Category("Appearance")]
		public bool UseSystemPasswordChar
		{
			get{return PUseSystemPasswordChar;}
			set
			{
				PUseSystemPasswordChar=value;
				if(TextBox!=null)TextBox.UseSystemPasswordChar=value;
			}
		}
		/// <summary>Indicates whether the text in EditBox should appear as the default password character.</summary>
		protected bool PUseSystemPasswordChar=false;
		/// <summary>
		/// Validator for the current ValidationType; null when the type is None, which is why each
		/// path that uses it tests for None first.
		/// </summary>
		internal IValidator MyCurrentValidator;
		/// <summary>Constructor.</summary>
		public ValidationStyle()
		{
			// A single delegate instance is shared by every sub-style subscription, so the -=
			// calls in the style setters remove exactly what was added.
			MyPropertyChangedHandler=new EventHandler(PropertyChanged);
			PStringValidationStyle.CharacterCasingChanged+=MyPropertyChangedHandler;
			PStringValidationStyle.InvalidCharactersChanged+=MyPropertyChangedHandler;
			PDateTimeValidationStyle.DateSeparatorChanged+=MyPropertyChangedHandler;
			PDateTimeValidationStyle.FormatTypeChanged+=MyPropertyChangedHandler;
			PDateTimeValidationStyle.MaximumChanged+=MyPropertyChangedHandler;
			PDateTimeValidationStyle.MinimumChanged+=MyPropertyChangedHandler;
			PDateTimeValidationStyle.TimeSeparatorChanged+=MyPropertyChangedHandler;
			PDateTimeValidationStyle.EntryTypeChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.AllowParenthesessChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.CurrencySymbolChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.DecimalDigitsChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.DecimalSeparatorChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.EditTypeChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.FormatTypeChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.MaximumChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.MinimumChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.NumericTypeChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.SymbolAlignmentChanged+=MyPropertyChangedHandler;
			PNumericValidationStyle.ThousandSeparatorChanged+=MyPropertyChangedHandler;
			PMaskValidationStyle.AllowPromptChanged+=MyPropertyChangedHandler;
			PMaskValidationStyle.MaskChanged+=MyPropertyChangedHandler;
			PMaskValidationStyle.PromptCharChanged+=MyPropertyChangedHandler;
			// Must match the String starting value of PValidationType.
			MyCurrentValidator=PStringValidationStyle;
		}
		/// <summary>
		/// Virtual so derived styles can hook additional events; callers pair it with
		/// UnhookKeyEvents to avoid duplicate handlers.
		/// </summary>
		internal virtual void HookKeyEvents(KInnerTextBox MyTextBox)
		{
			MyTextBox.KeyPress+=new KeyPressEventHandler(TextBox_KeyPress);
			MyTextBox.KeyDown+=new KeyEventHandler(TextBox_KeyDown);
			MyTextBox.TextChanged+=new EventHandler(TextBox_TextChanged);
			MyTextBox.Enter+=new EventHandler(TextBox_Enter);
			MyTextBox.Leave+=new EventHandler(TextBox_Leave);
			MyTextBox.ValidateText+=new ValidateTextEventHandler(TextBox_ValidateText);
		}
		/// <summary>
		/// Fresh delegates still remove the earlier ones, because delegate equality compares target
		/// and method.
		/// </summary>
		internal virtual void UnhookKeyEvents(KInnerTextBox MyTextBox)
		{
			MyTextBox.KeyPress-=new KeyPressEventHandler(TextBox_KeyPress);
			MyTextBox.KeyDown-=new KeyEventHandler(TextBox_KeyDown);
			MyTextBox.TextChanged-=new EventHandler(TextBox_TextChanged);
			MyTextBox.Enter-=new EventHandler(TextBox_Enter);
			MyTextBox.Leave-=new EventHandler(TextBox_Leave);
			MyTextBox.ValidateText-=new ValidateTextEventHandler(TextBox_ValidateText);
		}
		internal virtual void TextBox_KeyDown(object sender, KeyEventArgs e)
		{
			// In read-only mode key handling is skipped entirely, including the mask style's
			// navigation.
			if(PReadOnly) return;
			if(PValidationType==ValidationTypes.Mask)
				PMaskValidationStyle.KeyDown(sender, e);
		}
		internal virtual void TextBox_KeyPress(object sender, KeyPressEventArgs e)
		{
			if(PReadOnly) return;
			if(PValidationType==ValidationTypes.Mask)
			{
				PMaskValidationStyle.KeyPress(sender, e);
				return;
			}
			if(PValidationType==ValidationTypes.None)
				return;
			// Builds the text as it would be after the key: the selection is replaced by the typed
			// character. Example: "1234" with selection start 1 and length 2, key '9', gives
			// "194".
			KInnerTextBox MyTextBox=sender as KInnerTextBox;
			string NewValue=MyTextBox.Text;
			// Backspace (char 8) is not inserted into the candidate text and is never sent to
			// CheckKey.
			if(e.KeyChar!=(char)8)
            {
			    if(MyTextBox.SelectionLength>0)
				    NewValue=NewValue.Remove(MyTextBox.SelectionStart, MyTextBox.SelectionLength);
			    NewValue=NewValue.Insert(MyTextBox.SelectionStart, e.KeyChar.ToString());
            }
			char MyKeyChar=e.KeyChar;
			int MySelectionStart=MyTextBox.SelectionStart;

            // The && binds before ||: the key is blocked when the validator rejects it, or when
            // CheckKey replaced it with another character (for example a case change), which is
            // then inserted by hand below.
            e.Handled = e.KeyChar != (char)8 && !MyCurrentValidator.CheckKey(NewValue, ref MyKeyChar, ref MySelectionStart) || MyKeyChar != e.KeyChar;
			if(MyKeyChar!=e.KeyChar)
			{
				// If the validator left the caret where it was, it is kept; otherwise it is
				// stepped back one, because +1 is added after the insert. Caret 2 and an unchanged
				// 2 end at 3.
				if(MyTextBox.SelectionStart==MySelectionStart)
					MySelectionStart=MyTextBox.SelectionStart;
				else
					MySelectionStart--;
				if(MyTextBox.SelectionLength>0)
					MyTextBox.Text=MyTextBox.Text.Remove(MyTextBox.SelectionStart, MyTextBox.SelectionLength);
				// Inserts the replacement character in place of the selection, as the box would
				// have done with the original key.
				MyTextBox.Text=MyTextBox.Text.Insert(MyTextBox.SelectionStart, MyKeyChar.ToString());
				MyTextBox.SelectionStart=MySelectionStart+1;
			}
		}
		internal virtual void TextBox_Enter(object sender, EventArgs e)
		{
			if(PValidationType==ValidationTypes.None)
				return;
			// Mask mode handles focus through the mask style and skips the editing-form rewrite.
			if(PValidationType==ValidationTypes.Mask)
			{
				PMaskValidationStyle.Enter(sender, EventArgs.Empty);
				return;
			}
			// Shows the stored value in its editing form; if that fails, the editing form of the
			// default.
			try
			{
				(sender as KInnerTextBox).Text=MyCurrentValidator.GetDefString(PValue);
			}
			catch
			{
				(sender as KInnerTextBox).Text=MyCurrentValidator.GetDefString(MyCurrentValidator.Default);
			}
		}
		internal virtual void TextBox_TextChanged(object sender, EventArgs e)
		{
			if(PValidationType!=ValidationTypes.None)
			{
				try
				{
				    KInnerTextBox MyTextBox=sender as KInnerTextBox;
                    // Blank or whitespace-only text is mapped by NullType instead of being parsed:
                    // AllowNull gives null, NoNulls the default, AllowDBNull DBNull.Value.
                    if (MyTextBox.Text.Trim() == "")
                    {
                        switch (NullType)
                        {
                            case NullTypes.AllowNull:
                                PValue = null;
                                break;
                            case NullTypes.NoNulls:
                                PValue = MyCurrentValidator.Default;
                                break;
                            case NullTypes.AllowDBNull:
                                PValue = DBNull.Value;
                                break;
                        }
                    }
                    else
                    {
                        // Parse failures are swallowed below, so while the user types a
                        // half-entered value, PValue keeps the last text that parsed.
                        PValue = MyCurrentValidator.Parse(this.TextBox.Text);
                    }
				}
				catch
				{

				}
			}
		}
		internal protected virtual void TextBox_Leave(object sender, EventArgs e)
		{
			if(PValidationType==ValidationTypes.None)
				return;
			if(PValidationType==ValidationTypes.Mask)
			{
				PMaskValidationStyle.Leave(sender, EventArgs.Empty);
				return;
			}
			// Null, DBNull and, under NoNulls, the default value all leave the box empty when
			// focus leaves; any other value is shown in its display form.
			if(PValue==null || PValue==DBNull.Value || (NullType==NullTypes.NoNulls && PValue==MyCurrentValidator.Default))
			{
				TextBox.Text="";
			}
			else
			{
				TextBox.Text=MyCurrentValidator.ToString(PValue);
			}
		}
		/// <summary>
		/// The one handler attached to every sub-style event, so any sub-style setting change
		/// reaches PropertyChanged.
		/// </summary>
		internal EventHandler MyPropertyChangedHandler;
		/// <summary>
		/// Raised after every sub-style setting change, whether or not a box is attached.
		/// </summary>
		internal EventHandler ValidationPropertyChanged;
		void PropertyChanged(object sender, EventArgs e)
		{
			if(TextBox!=null && PValidationType!=ValidationTypes.None)
			{
				// Re-reads the value from the current text first, then re-renders it under the
				// changed settings.
				TextBox_TextChanged(TextBox, e);
				try
				{
					TextBox.Text=MyCurrentValidator.ToString(PValue);
				}
				catch
				{
					TextBox.Text=MyCurrentValidator.ToString(MyCurrentValidator.Default);
				}
			}
			if(ValidationPropertyChanged!=null)
				ValidationPropertyChanged(this, EventArgs.Empty);
		}
		void TextBox_ValidateText(object sender, ValidateTextEventArgs ValidationResult)
		{
			// In Mask mode cut, copy and paste are done by the mask style, and the result is
			// always reported as false.
			if(PValidationType==ValidationTypes.Mask)
			{
				switch(ValidationResult.Action)
				{
					case TextBoxDataActions.Cut:
						PMaskValidationStyle.CutText();
						break;
					case TextBoxDataActions.Copy:
						PMaskValidationStyle.CopyText();
						break;
					case TextBoxDataActions.Paste:
						PMaskValidationStyle.PasteText(TextBox.SelectionStart);
						break;
				}
				ValidationResult.ValidationResult=false;
				return;
			}
			if(PValidationType==ValidationTypes.None)
				return;
			try
			{
				// For the other types, text counts as valid exactly when Parse does not throw; the
				// parsed value is discarded here.
				MyCurrentValidator.Parse(ValidationResult.String);
			}
			catch
			{
				ValidationResult.ValidationResult=false;
			}
		}
		/// <summary>
		/// Dereferences TextBox without a check, so it may only be called while a box is attached.
		/// </summary>
		internal void UpdateTextBox()
		{
			TextBox.AcceptsReturn=PAcceptsReturn;
			TextBox.AcceptsTab=PAcceptsTab;
			TextBox.HideSelection=PHideSelection;
			TextBox.MaxLength=PMaxLength;
			TextBox.Multiline=PMultiline;
			TextBox.PasswordChar=PPasswordChar;
			TextBox.ReadOnly=PReadOnly;
			TextBox.WordWrap=PWordWrap;
			TextBox.ScrollBars=PScrollBars;
			TextBox.UseSystemPasswordChar=PUseSystemPasswordChar;
		}
		/// <summary>
		/// Unhooks before hooking so repeated calls, such as on each ValidationType change, leave
		/// one set of handlers.
		/// </summary>
		void HookToTextBox()
		{
			if(TextBox!=null)
				UnhookKeyEvents(TextBox);
			switch(PValidationType)
			{
				case ValidationTypes.Numeric:
					MyCurrentValidator=NumericValidationStyle;
					break;
				case ValidationTypes.Mask:
					MyCurrentValidator=MaskValidationStyle;
					// The mask style gets the box because it reads and writes the text directly.
					if(TextBox!=null)
						PMaskValidationStyle.MyTextBox=TextBox;
					break;
				case ValidationTypes.String:
					MyCurrentValidator=StringValidationStyle;
					break;
				case ValidationTypes.DateTime:
					MyCurrentValidator=DateTimeValidationStyle;
					break;
				case ValidationTypes.None:
					MyCurrentValidator=null;
					break;
			}
			if(PTextBox!=null)
				HookKeyEvents(PTextBox);
			// Mask text is left to the mask style, and None has nothing to validate, so only the
			// other three types are reconciled here.
			if(PValidationType!=ValidationTypes.Mask && PValidationType!=ValidationTypes.None)
				ValidateTextBox();
		}
		/// <summary>
		/// Reconciles the box text with PValue. Requires an attached box, since TextBox.Text is
		/// read before any null test.
		/// </summary>
		internal void ValidateTextBox()
		{
			if(PValidationType==ValidationTypes.None)
				return;
			bool BadText=false;
			try
			{
                // Text is parsed and reformatted only when it is non-blank and the stored value is
                // neither null nor DBNull; otherwise it takes the bad-text path.
                if (TextBox.Text.Trim()!="" && PValue!=null && PValue!=DBNull.Value)
                {
                    PValue = MyCurrentValidator.Parse(TextBox.Text);
                    TextBox.Text = MyCurrentValidator.ToString(PValue);
                }
                else
                {
                    BadText = true;
                }
			}
			catch
			{
				BadText=true;
			}
			if(BadText)
			{
				// Bad text is resolved by the null rule: NoNulls shows the formatted default,
				// while AllowNull and AllowDBNull store null or DBNull.Value and blank the box.
				switch(PNullType)
				{
					case NullTypes.NoNulls:
						PValue=MyCurrentValidator.Default;
						if(TextBox!=null)
							TextBox.Text=MyCurrentValidator.ToString(PValue);
						break;
					case NullTypes.AllowNull:
						PValue=null;
						if(TextBox!=null)
							TextBox.Text="";
						break;
					case NullTypes.AllowDBNull:
						PValue=DBNull.Value;
						if(TextBox!=null)
							TextBox.Text="";
						break;
				}
			}
		}
		/// <summary>Indicates whether to serialize ValidationStyle.</summary>
		[Browsable(false)]
		public bool IsDefault
		{
			get
			{
				// True only when every setting equals its declared default, all four sub-styles
				// report default, and no value is stored.
				return PValidationType==ValidationTypes.String && PDateTimeValidationStyle.IsDefault && PStringValidationStyle.IsDefault && PNumericValidationStyle.IsDefault && PMaskValidationStyle.IsDefault && PNullType==NullTypes.NoNulls && PValue==null && 
					!PAcceptsReturn && !PAcceptsTab && PHideSelection && PMaxLength==32767 && !PMultiline && PPasswordChar==(char)0 && !PReadOnly && PWordWrap && PScrollBars==ScrollBars.None && !PUseSystemPasswordChar;
			}
		}
	}//ValidationStyle
}
