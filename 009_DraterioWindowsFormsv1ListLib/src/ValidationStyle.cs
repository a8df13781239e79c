namespace Draterio.Windows.Forms.v1.ListLib
{
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;

	using Draterio.Windows.Forms.v1.Common;

	/// <summary>
	///		Specifies how validation works within the TextBox control.
	/// </summary>

	[Serializable, TypeConverter(typeof(ValidationStyleConverter))]
	public class ValidationStyle :IDefault, ICloneable
	{
	//========================================================================
	//	Internal Fields
	#region Internal Fields

		/// <summary>
		///		Just a local variable to store the TextBox 
		///		that this style will be applied to.
		/// </summary>
		private KInnerTextBox	PTextBox				= null;

		/// <summary>
		///		The desired validation for the TextBox.
		/// </summary>
		private ValidationTypes		PValidationType		= ValidationTypes.String;

		/// <summary>
		///		Specifies DateTime validation applied to the TextBox.
		/// </summary>
		private DateTimeValidationStyle	PDateTimeValidationStyle	= new DateTimeValidationStyle();

		/// <summary>
		///		Specifies String validation applied to the TextBox.
		/// </summary>
		private StringValidationStyle	PStringValidationStyle		= new StringValidationStyle();

		/// <summary>
		///		Specifies Numeric validation applied to the TextBox.
		/// </summary>
		private NumericValidationStyle	PNumericValidationStyle		= new NumericValidationStyle();

		/// <summary>
		///		Specifies Mask validation applied to the TextBox.
		/// </summary>
		private MaskValidationStyle PMaskValidationStyle	= new MaskValidationStyle();

		/// <summary>
		///		Wether or not validation should be applied to the textbox
		///		if it contains a blank string.
		/// </summary>
		private NullTypes		PNullType		= NullTypes.NoNulls;

		/// <summary>
		///		Actual selected value in TextBox.
		/// </summary>
		private object	PValue		= null;


		// MultiLine properties

		/// <summary>
		///		Strores the AcceptsReturn state.
		/// </summary>
		private bool		PAcceptsReturn		= false;

		/// <summary>
		///		Stores the AcceptsTab state.
		/// </summary>
		private bool		PAcceptsTab			= false;

		/// <summary>
		///		Stores the HideSelection state.
		/// </summary>
		private bool		PHideSelection		= true;

		/// <summary>
		///		Stores the MaxLength state.
		/// </summary>
		private int			PMaxLength			= 32767;

		/// <summary>
		///		Stores the Multiline state.
		/// </summary>
		private bool		PMultiline			= false;

		/// <summary>
		///		Stores the PasswordChar state.
		///		Only valid in Single-Line mode.
		/// </summary>
		private char		PPasswordChar		= '\0';

		/// <summary>
		///		Stores the Read Only state.
		/// </summary>
		private bool		PReadOnly			= false;

		/// <summary>
		///		Stores the WordWrap state.
		/// </summary>
		private bool		PWordWrap			= true;

		/// <summary>
		///		Stores the ScrollBars state.
		/// </summary>
		protected System.Windows.Forms.ScrollBars	PScrollBars			= 0;

		/// <summary>
		///		Whether the system password char is used or not.
		/// </summary>
		protected bool			PUseSystemPasswordChar	= false;

		#endregion

	//========================================================================
	//	l Fields
	#region l Fields

		/// <summary>
		///		These are internal variables.
		/// </summary>
		internal IValidator			MyCurrentValidator;
		/// <summary>
		/// Kept in a field so the same delegate instance can later be removed from the sub-style
		/// events.
		/// </summary>
		internal EventHandler		MyPropertyChangedHandler;
		/// <summary>
		/// Raised after any sub-style change is applied to the text box.
		/// </summary>
		internal EventHandler		ValidationPropertyChanged;

		#endregion

	//========================================================================
	//	 Methods
	#region  Methods

		/// <summary>
		///		Constructor
		/// </summary>
		public ValidationStyle()
		{
			// Setup the event handlers
			MyPropertyChangedHandler = new EventHandler(PropertyChanged);
			
			// Any change to a sub-style routes through PropertyChanged, which reformats the text
			// and raises ValidationPropertyChanged.
			PStringValidationStyle.CharacterCasingChanged	+= MyPropertyChangedHandler;
			PStringValidationStyle.InvalidCharactersChanged	+= MyPropertyChangedHandler;

			PDateTimeValidationStyle.DateSeparatorChanged		+= MyPropertyChangedHandler;
			PDateTimeValidationStyle.FormatTypeChanged			+= MyPropertyChangedHandler;
			PDateTimeValidationStyle.MaximumChanged				+= MyPropertyChangedHandler;
			PDateTimeValidationStyle.MinimumChanged				+= MyPropertyChangedHandler;
			PDateTimeValidationStyle.TimeSeparatorChanged		+= MyPropertyChangedHandler;

			PNumericValidationStyle.AllowParenthesessChanged	+= MyPropertyChangedHandler;
			PNumericValidationStyle.CurrencySymbolChanged		+= MyPropertyChangedHandler;
			PNumericValidationStyle.DecimalDigitsChanged		+= MyPropertyChangedHandler;
			PNumericValidationStyle.DecimalSeparatorChanged		+= MyPropertyChangedHandler;
			PNumericValidationStyle.EditTypeChanged				+= MyPropertyChangedHandler;
			PNumericValidationStyle.FormatTypeChanged			+= MyPropertyChangedHandler;
			PNumericValidationStyle.MaximumChanged				+= MyPropertyChangedHandler;
			PNumericValidationStyle.MinimumChanged				+= MyPropertyChangedHandler;
			PNumericValidationStyle.NumericTypeChanged			+= MyPropertyChangedHandler;
			PNumericValidationStyle.SymbolAlignmentChanged		+= MyPropertyChangedHandler;
			PNumericValidationStyle.ThousandSeparatorChanged	+= MyPropertyChangedHandler;

			
			PMaskValidationStyle.AllowPromptChanged				+= MyPropertyChangedHandler;
			PMaskValidationStyle.MaskChanged					+= MyPropertyChangedHandler;
			PMaskValidationStyle.PromptCharChanged				+= MyPropertyChangedHandler;

			// Matches the String default of PValidationType.
			MyCurrentValidator = PStringValidationStyle;
		}

		/// <summary>
		///		Checks whether all the properties are set to default or not.
		/// </summary>
		[Browsable(false)]
		public bool IsDefault
		{
			get
			{
				// Must match every field initializer above. Change a default there and here
				// together, or the designer will persist or drop the wrong values.
				return
					PValidationType			== ValidationTypes.String			&&
					PDateTimeValidationStyle.IsDefault							&&
					PStringValidationStyle.IsDefault							&&
					PNumericValidationStyle.IsDefault							&&
					PMaskValidationStyle.IsDefault								&&
					PNullType				== NullTypes.NoNulls				&&
					PValue					== null								&&
					PAcceptsReturn			== false							&&
					PAcceptsTab				== false							&&
					PHideSelection			== true								&&
					PMaxLength				== 32767							&&
					PMultiline				== false							&&
					PPasswordChar			== '\0'								&&
					PReadOnly				== false							&&
					PWordWrap				== true								&&
					PScrollBars				== System.Windows.Forms.ScrollBars.None	&&
					PUseSystemPasswordChar	== false;
			}
		}

		/// <summary>
		///		Clones an exact instance of this ValidationStyle to another 
		///		ValidationStyle object.
		/// </summary>
		/// <returns></returns>
		public object Clone()
		{
			// The clone starts without a text box and without a Value. The sub-styles are cloned,
			// not shared, so edits to one copy do not reach the other.
			ValidationStyle	Result	= new ValidationStyle();

			Result.AcceptsReturn				= PAcceptsReturn;
			Result.AcceptsTab					= PAcceptsTab;
			Result.DateTimeValidationStyle		= (DateTimeValidationStyle)PDateTimeValidationStyle.Clone();
			Result.HideSelection				= PHideSelection;
			Result.MaskValidationStyle			= (MaskValidationStyle)PMaskValidationStyle.Clone();
			Result.MaxLength					= PMaxLength;
			Result.Multiline					= PMultiline;
			Result.NullType						= PNullType;
			Result.NumericValidationStyle		= (NumericValidationStyle)PNumericValidationStyle.Clone();
			Result.PasswordChar					= PPasswordChar;
			Result.ReadOnly						= PReadOnly;
			Result.ScrollBars					= PScrollBars;
			Result.StringValidationStyle		= (StringValidationStyle)PStringValidationStyle.Clone();
			Result.UseSystemPasswordChar		= PUseSystemPasswordChar;
			Result.ValidationType				= PValidationType;
			Result.WordWrap						= PWordWrap;
			
			return Result;
		}

		#endregion

	//========================================================================
	//	Internal
	#region Internal

		/// <summary>
		///		Handles final stage of removing a ValidationStyle object to an KInnerTextBox.
		/// </summary>
		[Browsable(false)]
		internal KInnerTextBox TextBox
		{
			get
			{
				return PTextBox;
			}
			set
			{
				// Remove handlers
				if (PTextBox != null)
				{
					// Handlers leave the old box before the switch, so the old box stops driving
					// this style.
					UnhookKeyEvents(PTextBox);
				}

				// Re-assign
				PTextBox	= value;

				// Add handlers and validate
				if (PTextBox != null)
				{
					// The validator is chosen and the key events are hooked before validating,
					// because ValidateTextBox uses MyCurrentValidator.
					HookToTextBox();
					ValidateTextBox();
				}
			}
		}

		#endregion

	//========================================================================
	//	Public
	#region Public

		/// <summary>
		///		Specifies the type of validation.
		/// </summary>
		[Category("Behavior")]
		[Description("Indicates the type of validation.")]
		[DefaultValue(ValidationTypes.String)]
		public ValidationTypes ValidationType
		{
			get
			{
				return PValidationType;
			}
			set
			{
				if (PValidationType != value)
				{
					// The order matters: the type is set, then the validator is picked for that
					// type, then the text is validated with it.
					PValidationType = value;			// Assign the new value
					HookToTextBox();					// Update event handlers
					ValidateTextBox();					// Re-validate the textbox
				}
			}
		}

		/// <summary>
		///		Gets/Sets the StringValidationStyle for this TextBoxValidationStyle.
		///		This is only used if the ValidationType is String.
		/// </summary>
		[
		Category("Behavior"),
		Description("Indicates the StringValidationStyle."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public StringValidationStyle StringValidationStyle
		{
			get
			{
				return PStringValidationStyle;
			}
			set
			{
				// Remove handlers
				if (PStringValidationStyle != null)
				{
					// The replaced style is detached so its changes no longer reformat this text
					// box. The new value must not be null, because handlers are added to it
					// without a check.
					PStringValidationStyle.CharacterCasingChanged	-= MyPropertyChangedHandler;
					PStringValidationStyle.InvalidCharactersChanged	-= MyPropertyChangedHandler;
				}
				
				// Set the new object
				PStringValidationStyle	= value;

				// Add handlers
				PStringValidationStyle.CharacterCasingChanged		+= MyPropertyChangedHandler;
				PStringValidationStyle.InvalidCharactersChanged		+= MyPropertyChangedHandler;

				if (PValidationType == ValidationTypes.String)
				{
					MyCurrentValidator = PStringValidationStyle;
				}
			}
		}

		/// <summary>
		///		Called by the designer to find out if the StringValidationStyle 
		///		has been modified from its default value. Returns true if any
		///		property inside StringValidationStyle has been changed from its
		///		default value.
		/// </summary>
		/// <remarks>
		///		This method is required for the VS.Net designer support - the
		///		object browser calls this method to determine whether or not to
		///		persist the value of StringValidationStyle to the InitializeComponent method
		///		in the WinForm designer.
		/// </remarks>
		public bool ShouldSerializeStringValidationStyle()
		{
			return !PStringValidationStyle.IsDefault;
		}

		/// <summary>
		///		Gets/Sets the DateTimeValidationStyle for this TextBoxValidationStyle.
		///		This is only used if the ValidationType is DateTime.
		/// </summary>
		[
		Category("Behavior"),
		Description("Indicates the DateTimeValidationStyle."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public DateTimeValidationStyle DateTimeValidationStyle
		{
			get
			{
				return PDateTimeValidationStyle;
			}
			set
			{
				// Remove handlers
				if (PDateTimeValidationStyle != null)
				{
					// The replaced style is detached so its changes no longer reformat this text
					// box. The new value must not be null.
					PDateTimeValidationStyle.DateSeparatorChanged	-= MyPropertyChangedHandler;
					PDateTimeValidationStyle.FormatTypeChanged		-= MyPropertyChangedHandler;
					PDateTimeValidationStyle.MaximumChanged			-= MyPropertyChangedHandler;
					PDateTimeValidationStyle.MinimumChanged			-= MyPropertyChangedHandler;
					PDateTimeValidationStyle.TimeSeparatorChanged	-= MyPropertyChangedHandler;
				}
				
				// Set the new object
				PDateTimeValidationStyle	= value;

				// Add handlers
				PDateTimeValidationStyle.DateSeparatorChanged		+= MyPropertyChangedHandler;
				PDateTimeValidationStyle.FormatTypeChanged			+= MyPropertyChangedHandler;
				PDateTimeValidationStyle.MaximumChanged				+= MyPropertyChangedHandler;
				PDateTimeValidationStyle.MinimumChanged				+= MyPropertyChangedHandler;
				PDateTimeValidationStyle.TimeSeparatorChanged		+= MyPropertyChangedHandler;

				if (PValidationType == ValidationTypes.DateTime)
				{
					MyCurrentValidator = PDateTimeValidationStyle;
				}
			}
		}

		/// <summary>
		///		Called by the designer to find out if the DateTimeValidationStyle 
		///		has been modified from its default value. Returns true if any
		///		property inside DateTimeValidationStyle has been changed from its
		///		default value.
		/// </summary>
		/// <remarks>
		///		This method is required for the VS.Net designer support - the
		///		object browser calls this method to determine whether or not to
		///		persist the value of DateTimeValidationStyle to the InitializeComponent method
		///		in the WinForm designer.
		/// </remarks>
		public bool ShouldSerializeDateTimeValidationStyle()
		{
			return !PDateTimeValidationStyle.IsDefault;
		}

		/// <summary>
		///		Gets/Sets the NumericValidationStyle for this TextBoxValidationStyle.
		///		This is only used if the ValidationType is Numeric.
		/// </summary>
		[
		Category("Behavior"),
		Description("Indicates the NumericValidationStyle."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public NumericValidationStyle NumericValidationStyle
		{
			get
			{
				return PNumericValidationStyle;
			}
			set
			{
				// Remove handlers
				if (PNumericValidationStyle != null)
				{
					// The replaced style is detached so its changes no longer reformat this text
					// box. The new value must not be null.
					PNumericValidationStyle.AllowParenthesessChanged	-= MyPropertyChangedHandler;
					PNumericValidationStyle.CurrencySymbolChanged		-= MyPropertyChangedHandler;
					PNumericValidationStyle.DecimalDigitsChanged		-= MyPropertyChangedHandler;
					PNumericValidationStyle.DecimalSeparatorChanged		-= MyPropertyChangedHandler;
					PNumericValidationStyle.EditTypeChanged				-= MyPropertyChangedHandler;
					PNumericValidationStyle.FormatTypeChanged			-= MyPropertyChangedHandler;
					PNumericValidationStyle.MaximumChanged				-= MyPropertyChangedHandler;
					PNumericValidationStyle.MinimumChanged				-= MyPropertyChangedHandler;
					PNumericValidationStyle.NumericTypeChanged			-= MyPropertyChangedHandler;
					PNumericValidationStyle.SymbolAlignmentChanged		-= MyPropertyChangedHandler;
					PNumericValidationStyle.ThousandSeparatorChanged	-= MyPropertyChangedHandler;
				}
				
				// Set the new object
				PNumericValidationStyle	= value;

				// Add handlers
				PNumericValidationStyle.AllowParenthesessChanged	+= MyPropertyChangedHandler;
				PNumericValidationStyle.CurrencySymbolChanged		+= MyPropertyChangedHandler;
				PNumericValidationStyle.DecimalDigitsChanged		+= MyPropertyChangedHandler;
				PNumericValidationStyle.DecimalSeparatorChanged		+= MyPropertyChangedHandler;
				PNumericValidationStyle.EditTypeChanged				+= MyPropertyChangedHandler;
				PNumericValidationStyle.FormatTypeChanged			+= MyPropertyChangedHandler;
				PNumericValidationStyle.MaximumChanged				+= MyPropertyChangedHandler;
				PNumericValidationStyle.MinimumChanged				+= MyPropertyChangedHandler;
				PNumericValidationStyle.NumericTypeChanged			+= MyPropertyChangedHandler;
				PNumericValidationStyle.SymbolAlignmentChanged		+= MyPropertyChangedHandler;
				PNumericValidationStyle.ThousandSeparatorChanged	+= MyPropertyChangedHandler;

				if (PValidationType == ValidationTypes.Numeric)
				{
					MyCurrentValidator = PNumericValidationStyle;
				}
			}
		}

		/// <summary>
		///		Called by the designer to find out if the NumericValidationStyle 
		///		has been modified from its default value. Returns true if any
		///		property inside NumericValidationStyle has been changed from its
		///		default value.
		/// </summary>
		/// <remarks>
		///		This method is required for the VS.Net designer support - the
		///		object browser calls this method to determine whether or not to
		///		persist the value of NumericValidationStyle to the InitializeComponent method
		///		in the WinForm designer.
		/// </remarks>
		public bool ShouldSerializeNumericValidationStyle()
		{
			return !PNumericValidationStyle.IsDefault;
		}

		/// <summary>
		///		Gets/Sets the MaskValidationStyle for this TextBoxValidationStyle.
		///		This is only used if the ValidationType is Mask.
		/// </summary>
		[
		Category("Behavior"),
		Description("Indicates the MaskValidationStyle."),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
		]
		public MaskValidationStyle MaskValidationStyle
		{
			get
			{
				return PMaskValidationStyle;
			}
			set
			{
				// Remove handlers
				if (PMaskValidationStyle != null)
				{
					// The replaced style is detached so its changes no longer reformat this text
					// box. The new value must not be null.
					PMaskValidationStyle.AllowPromptChanged		-= MyPropertyChangedHandler;
					PMaskValidationStyle.MaskChanged			-= MyPropertyChangedHandler;
					PMaskValidationStyle.PromptCharChanged		-= MyPropertyChangedHandler;
				}
				
				// Set the new object
				PMaskValidationStyle	= value;

				// Add handlers
				PMaskValidationStyle.AllowPromptChanged			+= MyPropertyChangedHandler;
				PMaskValidationStyle.MaskChanged				+= MyPropertyChangedHandler;
				PMaskValidationStyle.PromptCharChanged			+= MyPropertyChangedHandler;

				if (PValidationType == ValidationTypes.Mask)
				{
					MyCurrentValidator = PMaskValidationStyle;
				}

				if (TextBox != null)
				{
					// The mask style edits the text box directly, so a replacement needs the link
					// too.
					PMaskValidationStyle.MyTextBox				= TextBox;
				}
			}
		}

		/// <summary>
		///		Called by the designer to find out if the MaskValidationStyle 
		///		has been modified from its default value. Returns true if any
		///		property inside MaskValidationStyle has been changed from its
		///		default value.
		/// </summary>
		/// <remarks>
		///		This method is required for the VS.Net designer support - the
		///		object browser calls this method to determine whether or not to
		///		persist the value of MaskValidationStyle to the InitializeComponent method
		///		in the WinForm designer.
		/// </remarks>
		public bool ShouldSerializeMaskValidationStyle()
		{
			return !PMaskValidationStyle.IsDefault;
		}


		/// <summary>
		///		Whether or not validation should be applied to the 
		///		textbox if it contains a blank string.
		/// </summary>
		[
		Category("Behavior"),
		Description("Indicates whether Null values should be allowed and how."),
		DefaultValue(NullTypes.NoNulls)
		]
		public NullTypes NullType
		{
			get
			{
				return PNullType;
			}
			set
			{
				PNullType = value;

				// Re-validate if required
				if (TextBox != null)
				{
					ValidateTextBox();
				}
			}
		}

		/// <summary>
		///		Gets/Sets the Value
		/// </summary>
		[
		Browsable(false),
		Category("Behavior"),
		Description("Gets/Sets the value."),
		DefaultValue(null)
		]
		internal object Value
		{
			get
			{
				return PValue;
			}
			set
			{
				object	MyValue = value;

				if (PValidationType == ValidationTypes.None)
				{
					if (MyValue != null && TextBox != null)
					{
						TextBox.Text = MyValue.ToString();	
					}
				}
				else // Handle null
				{
					#region Validate the supplied object

					// A null that NullType does not allow resets the text to the validator default
					// and returns early. PValue keeps its previous value in that case.
					if (value == null && PNullType != NullTypes.AllowNull)
					{
						if (TextBox != null)
						{
							TextBox.Text = MyCurrentValidator.ToString(MyCurrentValidator.Default);
						}
						return;
					}

					// Same rule for DBNull when AllowDBNull is not set.
					if (value == System.DBNull.Value && PNullType != NullTypes.AllowDBNull)
					{
						if (TextBox != null)
						{
							TextBox.Text = MyCurrentValidator.ToString(MyCurrentValidator.Default);
						}
						return;
					}

					try
					{
						// Mask masks are different
						if (PValidationType == ValidationTypes.Mask && value is string)
						{
							// A string for a mask is pasted from position 0 through the mask
							// style. MyValue stays the supplied string.
							PMaskValidationStyle.PasteText(0, (string)value);
						}
						else
						{
							string	MyText	= "";

							// While focused the text shows the raw editing form. Otherwise it
							// shows the display form. Either way the text is parsed back, so
							// PValue is whatever that text round-trips to.
							if (TextBox != null && TextBox.Focused)
							{
								MyText	= MyCurrentValidator.GetDefString(MyValue);
							}
							else
							{
								MyText	= MyCurrentValidator.ToString(MyValue);
							}

							if (TextBox != null)
							{
								TextBox.Text	= MyText;
							}

							MyValue = MyCurrentValidator.Parse(MyText);
						}
					}
					catch
					{
						// Any conversion or parse failure falls back to the default, in both the
						// value and the text.
						MyValue	= MyCurrentValidator.Default;
						if (TextBox != null)
						{
							TextBox.Text	= MyCurrentValidator.ToString(MyCurrentValidator.Default);
						}
					}

					#endregion
				}

				// Assign the value
				if (value == null || value == System.DBNull.Value)
				{
					if (PNullType == NullTypes.AllowNull)
					{
						MyValue = null;
					}
				}
				if (value == null || value == System.DBNull.Value)
				{
					if (PNullType == NullTypes.AllowDBNull)
					{
						MyValue = System.DBNull.Value;
					}
				}

				PValue = MyValue;
			}
		}

		/// <summary>
		///		Validates the specified object against this ValidationStyle.
		/// </summary>
		/// <param name="MyValue">The object to validate.</param>
		/// <returns>The validated object.</returns>
		internal object ValidateValue(object MyValue)
		{
			if (PValidationType != ValidationTypes.None)
			{
				// Applies the same null rules as Value, but never writes to the text box. On the
				// mask path the mask style is still fed the string.
				if ((MyValue == null && PNullType != NullTypes.AllowNull) || (MyValue == System.DBNull.Value && PNullType != NullTypes.AllowDBNull))
				{
					MyValue = MyCurrentValidator.Default;
				}
				else
				{
					if (MyValue == null || MyValue == System.DBNull.Value)
					{
						if (PNullType == NullTypes.AllowNull)
						{
							return null;
						}
					}

					if (MyValue == null || MyValue == System.DBNull.Value)
					{
						if (PNullType == NullTypes.AllowDBNull)
						{
							return System.DBNull.Value;
						}
					}

					try
					{
						// Mask masks are different
						if (PValidationType == ValidationTypes.Mask && MyValue is string)
						{
							PMaskValidationStyle.PasteText(0, (string)MyValue);
						}
						else
						{
							// Non-string values are formatted first and then parsed, so the result
							// always has the validator's own type.
							if (!(MyValue is string))
							{
								MyValue = MyCurrentValidator.ToString(MyValue);
							}

							MyValue = MyCurrentValidator.Parse((string)MyValue);
						}
					}
					catch
					{
						// Unparseable input yields the validator default instead of throwing.
						MyValue = MyCurrentValidator.Default;
					}
				}
			}

			return MyValue;
		}


		// Multiline Properties

		/// <summary>
		///		Gets/Sets if return characters are accepted as input.
		/// </summary>
		/// <remarks>
		///		This flag is only applicable in MultiLine mode.
		/// </remarks>
		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Indicates whether return characters are accepted as input for multi-line edit controls.")]
		public bool AcceptsReturn
		{
			get
			{
				return PAcceptsReturn;
			}
			set
			{
				PAcceptsReturn = value;

				if (TextBox != null)
				{
					TextBox.AcceptsReturn	= PAcceptsReturn;
				}
			}
		}

		/// <summary>
		///		Gets/Sets if Tab characters are accepted as input.
		/// </summary>
		/// <remarks>
		///		This flag is only applicable in MultiLine mode.
		/// </remarks>
		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Indicates whether tab characters are accepted as input for multi-line edit controls.")]
		public bool AcceptsTab
		{
			get
			{
				return PAcceptsTab;
			}
			set
			{
				PAcceptsTab = value;

				if (TextBox != null)
				{
					TextBox.AcceptsTab	= PAcceptsTab;
				}
			}
		}

		/// <summary>
		///		Gets/Sets if Selection should be hidden when focus is lost.
		/// </summary>
		/// <remarks>
		///		This flag is only applicable in MultiLine mode.
		/// </remarks>
		[Category("Behavior")]
		[DefaultValue(true)]
		[Description("Indicates whether the selection should be hidden when the edit control looses focus.")]
		public bool HideSelection
		{
			get
			{
				return PHideSelection;
			}
			set
			{
				PHideSelection = value;

				if (TextBox != null)
				{
					TextBox.HideSelection	= PHideSelection;
				}
			}
		}

		/// <summary>
		///		Gets/Sets the maximum length of characters.
		/// </summary>
		/// <remarks>
		///		This flag is only applicable in MultiLine mode.
		/// </remarks>
		[Category("Behavior")]
		[DefaultValue(32767)]
		[Description("Indicates the maximum number of characters which can be entered to the edit control.")]
		public int MaxLength
		{
			get
			{
				return PMaxLength;
			}
			set
			{
				PMaxLength = value;

				if (TextBox != null)
				{
					TextBox.MaxLength	= PMaxLength;
				}
			}
		}

		/// <summary>
		///		Gets/Sets if this is in Multiline mode.
		/// </summary>
		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Indicates whether the text of the control can span more than one line.")]
		public bool Multiline
		{
			get
			{
				return PMultiline;
			}
			set
			{
				PMultiline = value;

				if (TextBox != null)
				{
					TextBox.Multiline	= PMultiline;
				}
			}
		}

		/// <summary>
		///		Gets/Sets the character used to mask characters of a password in a
		///		single-line EditBox.
		/// </summary>
		/// <remarks>
		///		This flag is only applicable in Single-Line mode.
		/// </remarks>
		[Category("Behavior")]
		[DefaultValue("")]
		[Description("Indicates the character to display for password input for single-line edit controls.")]
		public char PasswordChar
		{
			get
			{
				return PPasswordChar;
			}
			set
			{
				PPasswordChar = value;

				if (TextBox != null)
				{
					TextBox.PasswordChar	= PPasswordChar;
				}
			}
		}

		/// <summary>
		///		Gets/Sets if the contents of the EditBox are read-only.
		/// </summary>
		[Category("Behavior")]
		[DefaultValue(false)]
		[Description("Indicates whether the text in the edit control can be changed or not.")]
		public bool ReadOnly
		{
			get
			{
				return PReadOnly;
			}
			set
			{
				PReadOnly = value;

				if (TextBox != null)
				{
					TextBox.ReadOnly	= PReadOnly;
				}
			}
		}

		/// <summary>
		///		Gets/Sets WordWrap.
		/// </summary>
		/// <remarks>
		///		This flag is only applicable in MultiLine mode.
		/// </remarks>
		[Category("Behavior")]
		[DefaultValue(true)]
		[Description("Indicates whether lines are automatically word-wrapped for multi-line edit controls.")]
		public bool WordWrap
		{
			get
			{
				return PWordWrap;
			}
			set
			{
				PWordWrap = value;

				if (TextBox != null)
				{
					TextBox.WordWrap	= PWordWrap;
				}
			}
		}

		/// <summary>
		///		Gets/Sets the way the scrollbars behave in MultiLine mode.
		/// </summary>
		/// <remarks>
		///		This flag is only applicable in MultiLine mode.
		/// </remarks>
		[Category("Appearance")]
		[DefaultValue(System.Windows.Forms.ScrollBars.None)]
		[Description("Indicates whether ScrollBars should be shown in MultiLine mode.")]
		public System.Windows.Forms.ScrollBars ScrollBars
		{
			get
			{
				return PScrollBars;
			}
			set
			{
				PScrollBars = value;

				if (TextBox != null)
				{
					TextBox.ScrollBars	= value;
				}
			}
		}

		/// <summary>
		///		Gets/Sets the way the edit contorl shows the typed characters (uses the system password
		///		character).
		/// </summary>
		/// <remarks>
		///		This flag is only applicable in Single-Line mode.
		/// </remarks>
		[Category("Appearance")]
		[DefaultValue(false)]
		[Description("Indicates the text in EditBox should appear as the default password character.")]
		public bool UseSystemPasswordChar
		{
			get
			{
				return PUseSystemPasswordChar;
			}
			set
			{
				PUseSystemPasswordChar = value;

				if (TextBox != null)
				{
					TextBox.UseSystemPasswordChar	= value;
				}
			}
		}


		#endregion

	//========================================================================
	//	Internal : Events
	#region Internal Events

		/// <summary>
		///		Hooks the KInnerTextBoxs Events to the ValidationStyles Handlers.
		///		Overridden by TextBox and ComboBox
		/// </summary>
		/// <param name="MyTextBox">The KInnerTextBox to receive the validation.</param>
		internal virtual void HookKeyEvents(KInnerTextBox MyTextBox)
		{
			// This is the only way to capture the final Char in the TextBox]
			MyTextBox.KeyPress	+= new System.Windows.Forms.KeyPressEventHandler(TextBox_KeyPress);
			MyTextBox.KeyDown	+= new KeyEventHandler(TextBox_KeyDown);
			// TextChanged keeps PValue updated on every edit, not only when the box loses focus.
			MyTextBox.TextChanged
								+= new System.EventHandler(TextBox_TextChanged);
			MyTextBox.Enter		+= new System.EventHandler(TextBox_Enter);
			MyTextBox.Leave		+= new System.EventHandler(TextBox_Leave);
			// Raised by the text box for cut, copy and paste actions.
			MyTextBox.ValidateText
								+= new ValidateTextEventHandler(TextBox_ValidateText);
		}

		/// <summary>
		///		Removes the Validation from KInnerTextBox.
		///		Overridden by TextBox and ComboBox
		/// </summary>
		/// <param name="MyTextBox">The TextBox to Remove.</param>
		internal virtual void UnhookKeyEvents(KInnerTextBox MyTextBox)
		{
			// This is the only way to capture the final Char in the TextBox]
			MyTextBox.KeyPress	-= new System.Windows.Forms.KeyPressEventHandler(TextBox_KeyPress);
			// Removal relies on delegates comparing equal by target and method, so the new
			// instances here match the ones that were added.
			MyTextBox.KeyDown	-= new KeyEventHandler(TextBox_KeyDown);
			MyTextBox.TextChanged
								-= new System.EventHandler(TextBox_TextChanged);
			MyTextBox.Enter		-= new System.EventHandler(TextBox_Enter);
			MyTextBox.Leave		-= new System.EventHandler(TextBox_Leave);
			MyTextBox.ValidateText
								-= new ValidateTextEventHandler(TextBox_ValidateText);
		}

		/// <summary>
		///		Handles key down events for the TextBox bound to this ValidationStyle.
		///		Virtual so they can be overridden in derived classes.
		/// </summary>
		/// <param name="sender">The KInnerTextBox object which raised this event.</param>
		/// <param name="e">The System.KeyEventArgs object containing the triggered 
		///  key information</param>
		internal virtual void TextBox_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			// Read-only boxes get no filtering or mask handling.
			if (PReadOnly)
			{
				return;
			}

			// If the type is mask then have a special case!
			if (PValidationType == ValidationTypes.Mask)
			{
				PMaskValidationStyle.KeyDown(sender, e);
			}
		}

		/// <summary>
		///		Handles keypress events for the TextBox assigned to this ValidationStyle.
		///		Virtual so they can be overridden in derived classes.
		/// </summary>
		/// <param name="sender">The KInnerTextBox object which raised this event.</param>
		/// <param name="e">The System.KeyPressEventArgs object containing the triggered 
		///  KeyPress information</param>
		internal virtual void TextBox_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			if (PReadOnly || PValidationType == ValidationTypes.None)
			{
				return;
			}

			// If the type is mask then have a special case_!
			if (PValidationType == ValidationTypes.Mask)
			{
				PMaskValidationStyle.KeyPress(sender, e);
				// The mask style takes the key completely; the generic check below is not used.
				return;
			}

			// sender is assumed to be a KInnerTextBox.
			KInnerTextBox	MyTextBox	= sender as KInnerTextBox;

			// If is trivial (Backspace key has been pressed, then
			// let it through no matter what.
			string	MyString	= MyTextBox.Text;

			// Builds the text as it would look after this key, so the validator judges the whole
			// result rather than the single char. Backspace leaves the text as it is.
			if (e.KeyChar != '\b')
			{
				// Removed the selected text.
				if (MyTextBox.SelectionLength > 0)
				{
					// A typed char replaces the selection, so the selection is removed before the
					// insert.
					MyString	= MyString.Remove(MyTextBox.SelectionStart, MyTextBox.SelectionLength);
				}

				MyString = MyString.Insert(MyTextBox.SelectionStart, e.KeyChar.ToString());
			}

			// Validate the key
			char	MyNewChar	= e.KeyChar;
			// Used to store the correct position...
			// Usually string gets reformatted after we have exit the validate function
			int		MySelectionStart	= MyTextBox.SelectionStart;
				
			// The key is swallowed if the validator rejects the prospective text, or if it
			// replaced the typed char with another one. In the replacement case the new char is
			// inserted by hand below. Backspace is never swallowed here.
			e.Handled	= (e.KeyChar != '\b' && !MyCurrentValidator.CheckKey(MyString, ref MyNewChar, ref MySelectionStart)) || MyNewChar != e.KeyChar;

			// The validator substituted a character, for example by changing its casing. It may
			// also have moved the caret through MySelectionStart.
			if (MyNewChar != e.KeyChar)
			{
				// Bring the caret back a spot
				if (MyTextBox.SelectionStart == MySelectionStart)
				{
					MySelectionStart	= MyTextBox.SelectionStart;
				}
				else
				{
					MySelectionStart--;
				}

				// Removed the selected text.
				string	MyText	= MyTextBox.Text;
				if (MyTextBox.SelectionLength > 0)
				{
					// Mirrors what the text box would have done for the swallowed key: the
					// selection is replaced by the char.
					MyText	= MyText.Remove(MyTextBox.SelectionStart, MyTextBox.SelectionLength);
				}

				MyTextBox.Text		= MyText.Insert(MyTextBox.SelectionStart, MyNewChar.ToString());
				// Example: caret at 3 and unchanged gives 4, just after the inserted char.
				MyTextBox.SelectionStart
									= MySelectionStart + 1;
			}
		}

		/// <summary>
		///		Handles the Enter event for the TextBox bound to this ValidationStyle.
		///		Virtual so it can be overridden.
		/// </summary>
		/// <param name="sender">The KInnerTextBox object which raised this event.</param>
		/// <param name="e">The System.EventArgs object.</param>
		internal virtual void TextBox_Enter(object sender, System.EventArgs e)
		{
			// If the type is mask then have a special case_!
			if (PValidationType == ValidationTypes.Mask)
			{
				// The mask style manages its own text on focus.
				PMaskValidationStyle.Enter(sender, EventArgs.Empty);
				return;
			}

			if (PValidationType == ValidationTypes.None)
			{
				return;
			}

			// When the text box has focus use raw values
			try
			{
				(sender as KInnerTextBox).Text	= MyCurrentValidator.GetDefString(PValue);
			}
			catch
			{
				(sender as KInnerTextBox).Text		= MyCurrentValidator.GetDefString(MyCurrentValidator.Default);
			}
		}

		/// <summary>
		///		Handles the TextChanged event for the TextBox bound to this ValidationStyle.
		/// </summary>
		/// <param name="sender">The KInnerTextBox object which raised this event.</param>
		/// <param name="e">The System.EventArgs object.</param>
		internal virtual void TextBox_TextChanged(object sender, System.EventArgs e)
		{
			// No Validation then don't do anything
			if (PValidationType != ValidationTypes.None)
			{
				try
				{
					KInnerTextBox	MyTextBox	= sender as KInnerTextBox;

					// Whitespace-only text counts as empty and maps to the NullType value.
					if (MyTextBox.Text.Trim() == "")
					{
						switch (NullType)
						{
							case NullTypes.AllowNull:
							{
								PValue = null;
								break;
							}
							case NullTypes.NoNulls :
							{
								PValue = MyCurrentValidator.Default;
								break;
							}
							case NullTypes.AllowDBNull:
							{
								PValue = System.DBNull.Value;
								break;
							}
						}
					}
					else
					{
						// A parse failure is swallowed, so PValue keeps the last value that
						// parsed. This lets partial input be typed freely.
						PValue = MyCurrentValidator.Parse(TextBox.Text);
					}
				}
				catch
				{
				}
			}
		}

		/// <summary>
		///		Handles the Leave Event for the TextBox bound to this ValidationStyle.
		///		Virtual so this behaviour can be overridden.
		/// </summary>
		/// <param name="sender">The KInnerTextBox object which raised this event.</param>
		/// <param name="e">The System.EventArgs object.</param>
		internal protected virtual void TextBox_Leave(object sender, System.EventArgs e)
		{
			// If the type is mask then have a special case_!
			if (PValidationType == ValidationTypes.Mask)
			{
				PMaskValidationStyle.Leave(sender, EventArgs.Empty);
				return;
			}

			if (PValidationType == ValidationTypes.None)
			{
				return;
			}

			// On leaving, null, DBNull and (with NoNulls) the default value all show as empty
			// text. Every other value shows in display form.
			if (PValue == null || PValue == System.DBNull.Value || (PNullType == NullTypes.NoNulls && PValue == MyCurrentValidator.Default))
			{
				TextBox.Text = "";
			}
			else
			{
				TextBox.Text	= MyCurrentValidator.ToString(PValue);
			}
		}

		/// <summary>
		///		Handles any changes to the Style of the validation.
		/// </summary>
		/// <param name="sender">The object that raised the event.</param>
		/// <param name="e">The associated eventargs.</param>
		private void PropertyChanged(object sender, EventArgs e)
		{
			// Validate everything
			if (TextBox != null && PValidationType != ValidationTypes.None)
			{
				// The current text is re-parsed under the changed settings first. Only then is it
				// reformatted from PValue.
				TextBox_TextChanged(sender, e);

				try
				{
					TextBox.Text = MyCurrentValidator.ToString(PValue);
				}
				catch
				{
					TextBox.Text = MyCurrentValidator.ToString(MyCurrentValidator.Default);
				}
			}

			// Raise the ValidationStyle PropertyChanged event
			if (ValidationPropertyChanged != null)
			{
				// Raised after the text box is updated, whether or not a text box is attached.
				ValidationPropertyChanged(this, EventArgs.Empty);
			}
		}

		/// <summary>
		///		Executed when the TextBox asks for its text to be validated.
		/// </summary>
		private void TextBox_ValidateText(object sender, ValidateTextEventArgs ValidationResult)
		{
			// Only interested in masked textboxes
			if (PValidationType == ValidationTypes.Mask)
			{
				switch (ValidationResult.Action)
				{
					// Cut
					case TextBoxDataActions.Cut	:
					{
						PMaskValidationStyle.CutText();
						break;
					}

					// Copy
					case TextBoxDataActions.Copy:
					{
						PMaskValidationStyle.CopyText();
						break;
					}

					// Paste
					case TextBoxDataActions.Paste:
					{
						// Pastes at the caret position.
						PMaskValidationStyle.PasteText(TextBox.SelectionStart);
						break;
					}
				}

				// For masks the mask style performs cut, copy and paste itself. The result is
				// always reported false, so the text box does not apply the action a second time.
				ValidationResult.ValidationResult	= false;
			}
			else if (PValidationType != ValidationTypes.None)
			{
				try
				{
					// Only a parse failure sets the result to false. Otherwise it is left as the
					// caller set it.
					MyCurrentValidator.Parse(ValidationResult.String);
				}
				catch
				{
					ValidationResult.ValidationResult	= false;
				}
			}
		}

		#endregion

	//========================================================================
	//	Private Methods
	#region Private Methods

		/// <summary>
		///		Updates all the special properties in the associated KInnerTextBox.
		/// </summary>
		/// <remarks>
		///		This procedure gets called when we are trying to align the
		///		TextBox with the associated ValidationStyle - when the TextBox
		///		is first created.
		/// </remarks>
		internal void UpdateTextBox()
		{
			// TextBoxBaseSpecific
			TextBox.AcceptsReturn		= PAcceptsReturn;
			TextBox.AcceptsTab			= PAcceptsTab;
			TextBox.HideSelection		= PHideSelection;
			TextBox.MaxLength			= PMaxLength;
			TextBox.Multiline			= PMultiline;
			TextBox.PasswordChar		= PPasswordChar;
			TextBox.ReadOnly			= PReadOnly;
			TextBox.WordWrap			= PWordWrap;
			TextBox.ScrollBars			= PScrollBars;
			TextBox.UseSystemPasswordChar= PUseSystemPasswordChar;
		}

		/// <summary>
		///		Connects event handlers to the associated KInnerTextBox.
		/// </summary>
		private void HookToTextBox()
		{
			// Set the local copy of the validator
			switch (PValidationType)
			{
				case ValidationTypes.Numeric:
				{
					// MyCurrentValidator always follows PValidationType. Every code path that uses
					// it first rules out None.
					MyCurrentValidator = NumericValidationStyle;
					break;
				}
				case ValidationTypes.Mask:
				{
					MyCurrentValidator = MaskValidationStyle;

					// Handle the link
					if (TextBox != null)
					{
						// The mask style needs the text box to edit prompt characters in place.
						PMaskValidationStyle.MyTextBox = TextBox;
					}
					break;
				}
				case ValidationTypes.String:
				{
					MyCurrentValidator = StringValidationStyle;
					break;
				}
				case ValidationTypes.DateTime:
				{
					MyCurrentValidator = DateTimeValidationStyle;
					break;
				}
				case ValidationTypes.None:
				{
					// No validator exists for None. Value, ValidateValue, TextChanged and
					// ValidateTextBox all check for None before using it.
					MyCurrentValidator = null;
					break;
				}
			}

			// Update event handlers
			if (PTextBox != null)
			{
				// Key events are hooked here each time the validation type is set.
				UnhookKeyEvents(PTextBox);
				HookKeyEvents(PTextBox);

				// Need the use Value property to correctly format the Mask
				if (PValidationType != ValidationTypes.Mask && PValidationType != ValidationTypes.None)
				{
					ValidateTextBox();
				}
			}
		}

		/// <summary>
		///		Validates the Text in the control.
		/// </summary>
		internal void ValidateTextBox()
		{
			// With None the text is left exactly as typed.
			if (PValidationType == ValidationTypes.None)
			{
				return;
			}

			// Validate the contents of the TextBox on the first attempt!
			bool MyException = false;
								
			try
			{
				// Empty or whitespace text, or a stored null or DBNull, skips the parse and goes
				// to the NullType handling below.
				if (TextBox.Text.Trim() != "" && PValue != null && PValue != System.DBNull.Value)
				{
					// Re-parses and then rewrites the text, so the text always ends in the
					// validator's display form.
					PValue		= MyCurrentValidator.Parse(TextBox.Text);
					TextBox.Text= MyCurrentValidator.ToString(PValue);
				}
				else
				{
					MyException	= true;
				}
			}
			catch
			{
				MyException = true;
			}
			
			// Catch empty string
			if (MyException)
			{
				// Reached on empty input as well as on a parse failure. AllowNull and AllowDBNull
				// blank the text. NoNulls shows the default.
				switch (PNullType)
				{
					case NullTypes.AllowNull:
					{
						PValue = null;
						if (TextBox != null)
						{
							TextBox.Text = "";
						}
						break;
					}
					case NullTypes.NoNulls :
					{
						PValue = MyCurrentValidator.Default;
						if (TextBox != null)
						{
							TextBox.Text = MyCurrentValidator.ToString(PValue);
						}
						break;
					}
					case NullTypes.AllowDBNull:
					{
						PValue = System.DBNull.Value;
						if (TextBox != null)
						{
							TextBox.Text = "";
						}
						break;
					}
				}
			}
		}

		#endregion
	}
}
