/*
 * Parses and formats numeric text for a list control, using configurable separators, decimal
 * digits, a currency or percent symbol, negative parentheses and a target numeric type. Each
 * setter that affects parsing or display rebuilds a shared NumberStyles value and NumberFormatInfo
 * through UpdateStyleAndFormat before raising its change event, and the constructor does the same
 * so both exist before any parse. Parsing strips symbols, parentheses and group separators, checks
 * decimal places, calls the target type's Parse and then checks the Minimum/Maximum range unless
 * the text comes from keystroke checking. Formatting applies a standard .NET format letter and
 * moves the symbol to the side chosen by SymbolAlignment, showing the last parsed value when the
 * given one is out of range.
 */
#region Using directives
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Globalization;
using Draterio.Windows.Forms.v1.Common;
#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// The IValidator members are implemented explicitly, so callers reach Parse, ToString,
    /// GetDefString, CheckKey and Default only through that interface.
    /// </summary>
    [Serializable()]
    [TypeConverter(typeof(NumericValidationStyleConverter))]
    public class NumericValidationStyle : IValidator, IDefault, ICloneable
    {
        #region Var
        private NumericFormatTypes PFormatType;
        private bool PAllowParenthesess;
        private EditTypes PEditType;
        /// <summary>
        /// Parse flags rebuilt by UpdateStyleAndFormat from AllowParenthesess, EditType, FormatType
        /// and NumericType, and passed to every type's Parse call in InnerParse.
        /// </summary>
        private NumberStyles MyNumberStyle;
        private string PDecimalSeparator = "";
        private string PThousandSeparator = "";
        /// <summary>
        /// -1 means InnerParse puts no limit on typed decimal places, and decimalDigits turns it
        /// into 0 for the format info.
        /// </summary>
        private int PDecimalDigits = -1;
        private string PCurrencySymbol = "";
        /// <summary>
        /// Created fresh by UpdateStyleAndFormat, but the private ToString also writes digit counts
        /// and the currency symbol into it, and those writes last until the next rebuild.
        /// </summary>
        private NumberFormatInfo MyNumberFormat;
        private string PMaximum = "";
        private string PMinimum = "";
        private SymbolAlignment PSymbolAlignment = Draterio.Windows.Forms.v1.ListLib.SymbolAlignment.AfterValue;
        private NumericTypes PNumericType = NumericTypes.Int32;
        private float PIncrement = 1;
        /// <summary>
        /// Result of the most recent InnerParse that reached the end. IValidator.ToString shows it
        /// when a value fails Validate, and it is null until such a parse happens.
        /// </summary>
        private object MyLastCorrect = null;
        /// <summary>
        /// True only while CheckKey runs, so that InnerParse skips the range check on partial
        /// input.
        /// </summary>
        private bool IsKeyboardEntry;
        #endregion

        #region Constructor
        public NumericValidationStyle()
        {
            // Field initializers have already run, so style and format are built from the default
            // settings. Without this call MyNumberFormat would be null in the first Parse or
            // ToString.
            UpdateStyleAndFormat();
        }
        #endregion

        #region Properties
        [DefaultValue(1f)]
        [Category("Behavior")]
        [Description("Indicates the increase/decrease value used by SpinButtons.")]
        public float Increment
        {
            get { return PIncrement; }
            set
            {
                // Only stored: unlike the other settings it neither rebuilds the format nor raises
                // an event.
                PIncrement = value;
            }
        }

        [DefaultValue("")]
        [Category("Behavior")]
        [Description("Indicates the character used as Decimal Separator, empty string means it will be defined by the system.")]
        public string DecimalSeparator
        {
            get { return PDecimalSeparator; }
            set
            {
                // Only a real change rebuilds the format and raises the event, so assigning the
                // current value again has no side effects. The other setters follow the same rule.
                if (PDecimalSeparator != value)
                {
                    PDecimalSeparator = value;
                    UpdateStyleAndFormat();
                    OnDecimalSeparatorChanged(EventArgs.Empty);
                }
            }
        }

        protected internal event EventHandler DecimalSeparatorChanged;
        /// <summary>
        /// Raises the event only when a handler is attached. The other On...Changed methods work
        /// the same way.
        /// </summary>
        protected virtual void OnDecimalSeparatorChanged(EventArgs args)
        {
            if (DecimalSeparatorChanged != null)
                DecimalSeparatorChanged(this, args);
        }

        private string decimalSeparator
        {
            get
            {
                // A null or empty setting falls back to the current culture's separator, read on
                // each access rather than stored.
                if ((PDecimalSeparator ?? "") == "")
                    return NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
                else
                    return PDecimalSeparator;
            }
        }

        private string currencyDecimalSeparator
        {
            get
            {
                // Same fallback as decimalSeparator, but taken from the culture's currency
                // separator, which can differ from the number one.
                if ((PDecimalSeparator ?? "") == "")
                    return NumberFormatInfo.CurrentInfo.CurrencyDecimalSeparator;
                else
                    return PDecimalSeparator;
            }
        }

        [DefaultValue("")]
        [Category("Behavior")]
        [Description("Indicates the character used as Decimal Separator, empty string means it will be defined by the system.")]
        public string ThousandSeparator
        {
            get { return PThousandSeparator; }
            set
            {
                if (PThousandSeparator != value)
                {
                    PThousandSeparator = value;
                    UpdateStyleAndFormat();
                    OnThousandSeparatorChanged(EventArgs.Empty);
                }
            }
        }

        protected internal event EventHandler ThousandSeparatorChanged;
        protected virtual void OnThousandSeparatorChanged(EventArgs args)
        {
            if (ThousandSeparatorChanged != null)
                ThousandSeparatorChanged(this, args);
        }



        private string thousandSeparator
        {
            get
            {
                // Empty means the current culture's group separator. InnerParse removes this
                // string from the text before parsing.
                if ((PThousandSeparator ?? "") == "")
                    return NumberFormatInfo.CurrentInfo.NumberGroupSeparator;
                else
                    return PThousandSeparator;
            }
        }

        private string currencyThousandSeparator
        {
            get
            {
                if ((PThousandSeparator ?? "") == "")
                    return NumberFormatInfo.CurrentInfo.CurrencyGroupSeparator;
                else
                    return PThousandSeparator;
            }
        }

        [DefaultValue(-1)]
        [Category("Behavior")]
        [Description("Indicates the count of Decimal digits to be allowed.")]
        public int DecimalDigits
        {
            get { return PDecimalDigits; }
            set
            {
                if (PDecimalDigits != value)
                {
                    PDecimalDigits = value;
                    UpdateStyleAndFormat();
                    OnDecimalDigitsChanged(EventArgs.Empty);
                }
            }
        }

        private int decimalDigits
        {
            get
            {
                // Maps -1, or any other negative value, to 0 digits for the NumberFormatInfo used
                // in formatting.
                if (PDecimalDigits < 0) return 0;
                return PDecimalDigits;
            }
        }

        protected internal event EventHandler DecimalDigitsChanged;
        protected virtual void OnDecimalDigitsChanged(EventArgs args)
        {
            if (DecimalDigitsChanged != null)
                DecimalDigitsChanged(this, args);
        }
        
        [DefaultValue("")]
        [Category("Behavior")]
        [Description("Indicates the Currency symbol to be used, emtpy string means it'll be retrieved from the system.")]
        public string CurrencySymbol
        {
            get { return PCurrencySymbol; }
            set
            {
                if (PCurrencySymbol != value)
                {
                    PCurrencySymbol = value;
                    UpdateStyleAndFormat();
                    OnCurrencySymbolChanged(EventArgs.Empty);
                }
            }
        }

        protected internal event EventHandler CurrencySymbolChanged;
        protected virtual void OnCurrencySymbolChanged(EventArgs args)
        {
            if (CurrencySymbolChanged != null)
                CurrencySymbolChanged(this, args);
        }

        private string currencySymbol
        {
            get
            {
                // Null or empty uses the current culture's currency symbol. UpdateStyleAndFormat
                // applies it only when FormatType is Currency.
                if ((PCurrencySymbol ?? "") == "")
                {
                    return NumberFormatInfo.CurrentInfo.CurrencySymbol;
                }
                else
                    return PCurrencySymbol;
            }
        }
                
        [DefaultValue(NumericFormatTypes.General)]
        [Category("Behavior")]
        [Description("Indicates the value NumericFormat type.")]
        public NumericFormatTypes FormatType
        {
            get { return PFormatType; }
            set
            {
                if (PFormatType != value)
                {
                    PFormatType = value;
                    UpdateStyleAndFormat();
                    OnFormatTypeChanged(EventArgs.Empty);
                }
            }
        }

        protected internal event EventHandler FormatTypeChanged;
        protected virtual void OnFormatTypeChanged(EventArgs args)
        {
            if (FormatTypeChanged != null)
                FormatTypeChanged(this, args);
        }
        
        [DefaultValue(NumericTypes.Int32)]
        [Category("Behavior")]
        [Description("Indicates the NumericType.")]
        public NumericTypes NumericType
        {
            get { return PNumericType; }
            set
            {
                if (PNumericType != value)
                {
                    PNumericType = value;
                    UpdateStyleAndFormat();
                    OnNumericTypeChanged(EventArgs.Empty);
                }
            }
        }

        protected internal event EventHandler NumericTypeChanged;
        protected virtual void OnNumericTypeChanged(EventArgs args)
        {
            if (NumericTypeChanged != null)
                NumericTypeChanged(this, args);
        }
        
        [DefaultValue(false)]
        [Category("Behavior")]
        [Description("Indicates whether parenthesess would be accepted as a negative value.")]
        public bool AllowParenthesess
        {
            get { return PAllowParenthesess; }
            set
            {
                if (PAllowParenthesess != value)
                {
                    PAllowParenthesess = value;
                    UpdateStyleAndFormat();
                    OnAllowParenthesessChanged(EventArgs.Empty);
                }
            }
        }

        protected internal event EventHandler AllowParenthesessChanged;
        protected virtual void OnAllowParenthesessChanged(EventArgs args)
        {
            if (AllowParenthesessChanged != null)
                AllowParenthesessChanged(this, args);
        }
        
        
        [DefaultValue(EditTypes.General)]
        [Category("Behavior")]
        [Description("Indicates the formatting style while editing the control.")]
        public EditTypes EditType
        {
            get { return PEditType; }
            set
            {
                if (PEditType != value)
                {
                    PEditType = value;
                    UpdateStyleAndFormat();
                    OnEditTypeChanged(EventArgs.Empty);
                }
            }
        }

        protected internal event EventHandler EditTypeChanged;
        protected virtual void OnEditTypeChanged(EventArgs args)
        {
            if (EditTypeChanged != null)
                EditTypeChanged(this, args);
        }

        [DefaultValue("")]
        [Category("Behavior")]
        [Description("Indicates the Maximum value that can be.")]
        public string Maximum
        {
            get { return PMaximum; }
            set
            {
                if (PMaximum != value)
                {
                    PMaximum = value;
                    // Maximum and Minimum do not rebuild the style. Validate and Default parse
                    // them with double.Parse in the current culture each time they are read.
                    OnMaximumChanged(EventArgs.Empty);
                }
            }
        }

        protected internal event EventHandler MaximumChanged;
        protected virtual void OnMaximumChanged(EventArgs args)
        {
            if (MaximumChanged != null)
                MaximumChanged(this, args);
        }
       
        
        [DefaultValue("")]
        [Category("Behavior")]
        [Description("Indicates the Minimum value that can be.")]
        public string Minimum
        {
            get { return PMinimum; }
            set
            {
                if (PMinimum != value)
                {
                    PMinimum = value;
                    OnMinimumChanged(EventArgs.Empty);
                }
            }
        }

        protected internal event EventHandler MinimumChanged;
        protected virtual void OnMinimumChanged(EventArgs args)
        {
            if (MinimumChanged != null)
                MinimumChanged(this, args);
        }

        
        [DefaultValue(Draterio.Windows.Forms.v1.ListLib.SymbolAlignment.AfterValue)]
        [Category("Behavior")]
        [Description("Indicates how the SymbolAlignment should be.")]
        public SymbolAlignment SymbolAlignment
        {
            get { return PSymbolAlignment; }
            set
            {
                if (PSymbolAlignment != value)
                {
                    PSymbolAlignment = value;
                    UpdateStyleAndFormat();
                    OnSymbolAlignmentChanged(EventArgs.Empty);
                }
            }
        }

        protected internal event EventHandler SymbolAlignmentChanged;
        protected virtual void OnSymbolAlignmentChanged(EventArgs args)
        {
            if (SymbolAlignmentChanged != null)
                SymbolAlignmentChanged(this, args);
        }

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True when every setting still equals its field initializer, Increment included.
                return (PDecimalSeparator == "" &&
                    PThousandSeparator == "" &&
                    PDecimalDigits == -1 &&
                    PCurrencySymbol == "" &&
                PFormatType == NumericFormatTypes.General &&
                PAllowParenthesess == false &&
                PEditType == EditTypes.General &&
                PMaximum == "" &&
                PMinimum == "" &&
                PSymbolAlignment == Draterio.Windows.Forms.v1.ListLib.SymbolAlignment.AfterValue &&
                PNumericType == NumericTypes.Int32 &&
                PIncrement == 1);
            }
        }
        #endregion

        #region Methods
        object IValidator.Parse(string value)
        {
            return InnerParse(value);
        }

        private object InnerParse(string value)
        {
            // Spaces are removed first so that symbols and signs sit next to the digits, e.g. '12
            // %' becomes '12%'.
            string Number = value.Replace(" ", "");
            string Symbol;
            if (FormatType == NumericFormatTypes.Currency || FormatType == NumericFormatTypes.Percent)
            {
                // The percent symbol here is the '%' that UpdateStyleAndFormat fixes, not the
                // culture's sign.
                Symbol = (FormatType == NumericFormatTypes.Currency) ? MyNumberFormat.CurrencySymbol : MyNumberFormat.PercentSymbol;

                if (this.SymbolAlignment == SymbolAlignment.BeforeValue)
                {
                    // RemoveFirst and RemoveLast also strip a partly typed symbol, so text entered
                    // one key at a time can still parse.
                    Number = RemoveFirst(Number, Symbol);
                }
                else
                {
                    Number = RemoveLast(Number, Symbol);
                }
            }
            Number = Number.Trim();
            // Without parentheses support, a bare '-' returns the original input string instead of
            // a number, so a sign typed alone passes CheckKey.
            if (AllowParenthesess)
            {
                // With both parentheses present the text is unwrapped and negated: '(12)' becomes
                // '-12', while '()' becomes empty and so parses as 0.
                if (Number.IndexOf(")") > -1 && Number.IndexOf("(") > -1)
                {
                    Number = RemoveFirst(Number, "(");
                    Number = RemoveLast(Number, ")");
                    if (Number.Trim() != "") Number = "-" + Number;
                } if (Number.IndexOf(")") == -1)
                {
                    // A lone opening parenthesis is dropped without negating, so '(12' parses as
                    // 12. A lone closing one is dropped the same way below.
                    Number = RemoveFirst(Number, "(");
                } if (Number.IndexOf("(") == -1)
                {
                    Number = RemoveLast(Number, ")");
                }
            }
            else if (Number.Trim() == "-")
                return value;
            // Empty text, including text that held only a symbol, yields a boxed Int32 0 whatever
            // NumericType is, and skips both the range check and MyLastCorrect.
            if (Number.Trim() == "")
                return 0;
            // Each character of the separator splits the text, and the last piece is treated as
            // the fraction. With DecimalDigits 2, '1.234' splits into '1' and '234' and fails
            // because 3 > 2. With DecimalDigits 0 any separator fails, and with -1 there is no
            // limit.
            string[] DecimalPortion = Number.Split(decimalSeparator.ToCharArray());
            if ((DecimalPortion.Length > 1 && DecimalPortion[DecimalPortion.Length - 1].Length > PDecimalDigits && PDecimalDigits > 0)
                || (DecimalPortion.Length > 1 && PDecimalDigits == 0))
            {
                throw (new FormatException());
            }
            // Group separators are removed outright and their positions are never checked: with
            // ',' as separator, '1,2,3' parses as 123.
            Number = Number.Replace(thousandSeparator, "");
            object result = null;
            // The chosen type's Parse enforces that type's own range, e.g. '300' as Byte throws
            // OverflowException to the caller.
            switch (NumericType)
            {
                case NumericTypes.Byte: result = Byte.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                case NumericTypes.Decimal: result = Decimal.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                case NumericTypes.Double: result = Double.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                case NumericTypes.Int16: result = Int16.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                case NumericTypes.Int32: result = Int32.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                case NumericTypes.Int64: result = Int64.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                case NumericTypes.SByte: result = SByte.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                case NumericTypes.Single: result = Single.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                case NumericTypes.UInt16: result = UInt16.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                case NumericTypes.UInt32: result = UInt32.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                case NumericTypes.UInt64: result = UInt64.Parse(Number, MyNumberStyle, MyNumberFormat); break;
                default: result = null; break;
            }
            // During CheckKey the Minimum/Maximum check is skipped so intermediate keystrokes are
            // accepted. Otherwise an out-of-range value throws FormatException and MyLastCorrect
            // keeps its earlier value.
            if (!IsKeyboardEntry)
                if (!Validate(result))
                    throw (new FormatException());

            MyLastCorrect = result;
            return result;
        }

        /// <summary>
        /// Removes subStr from the start of str, or else the longest start of str that matches the
        /// start of subStr: with subStr 'abc', 'ab12' becomes '12' and '12' stays unchanged.
        /// </summary>
        private string RemoveFirst(string str, string subStr)
        {
            if (str.Trim().StartsWith(subStr))
            {
                str = str.Remove(0, subStr.Length);
            }
            else
            {
                int i = 0;
                while (i < Math.Min(str.Length, subStr.Length) && str[i] == subStr[i]) i++;
                if (i > 0) str = str.Remove(0, i);
            }
            return str;
        }

        /// <summary>
        /// Removes subStr from the end of str. Otherwise it counts i while str ends with the first
        /// i+1 characters of subStr and removes i characters: with subStr 'kr', '12k' becomes '12'.
        /// </summary>
        private string RemoveLast(string str, string subStr)
        {
            if (str.Trim().EndsWith(subStr))
            {
                str = str.Remove(str.Length - subStr.Length, subStr.Length);
            }
            else
            {
                int i = 0;
                while (i < subStr.Length  && str.EndsWith(subStr.Substring(0, i + 1)))
                    i++;
                if (i > 0) str = str.Remove(str.Length - i, i);
            }
            return str;
        }

        string IValidator.ToString(object value)
        {
            // An out-of-range value is not shown. The last parsed value is shown instead, or an
            // empty string if none exists yet.
            if (Validate(value))
                return ToString(value, GetFormatValue());
            else
                return ToString(MyLastCorrect, GetFormatValue());
        }

        string IValidator.GetDefString(object value)
        {
            // With EditType General the edit text uses plain 'G', with no symbol or grouping.
            // Otherwise it uses the same format as the display text.
            return ToString(value, (EditType == EditTypes.General) ? "G" : GetFormatValue());
        }

        bool IValidator.CheckKey(string text, ref char keyChar, ref int caretPos)
        {
            bool isOk = true;
            // The flag makes InnerParse skip the range check. The whole text is parsed, and any
            // exception means the key is rejected. keyChar and caretPos are left unchanged.
            IsKeyboardEntry = true;
            try
            {
                InnerParse(text);
            } catch {
                isOk = false;
            }
            // Reset after the catch, so a failed parse does not leave range checks switched off
            // for later Parse calls.
            IsKeyboardEntry = false;
            return isOk;
        }
        
        object IValidator.Default
        {
            get
            {
                // The default is Minimum clamped up to 0: Minimum '5' gives 5, Minimum '-3' gives
                // 0, and an empty Minimum with Int32 gives max(-2147483648, 0) = 0.
                double min = (Minimum == "") ? MinValue() : double.Parse(Minimum);
                double result = Math.Max(min, 0);
                switch (NumericType)
                {
                    case NumericTypes.Byte: return (byte)result;
                    case NumericTypes.Decimal: return (decimal)result;
                    case NumericTypes.Double: return (double)result;
                    case NumericTypes.Int16: return (short)result;
                    case NumericTypes.Int32: return (int)result;
                    case NumericTypes.Int64: return (long)result;
                    case NumericTypes.SByte: return (sbyte)result;
                    case NumericTypes.Single: return (float)result;
                    case NumericTypes.UInt16: return (ushort)result;
                    // UInt32 and UInt64 have no case here, so they receive the double itself.
                    default: return result;
                }
            }
        }

        private string GetFormatValue()
        {
            // Maps FormatType to .NET standard format letters. General and any other value use
            // 'G'.
            string format = "G";
            switch (FormatType)
            {
                case NumericFormatTypes.Currency: format = "C"; break;
                case NumericFormatTypes.Percent: format = "P"; break;
                case NumericFormatTypes.Numeric: format = "N"; break;
                default: format = "G"; break;
            }
            return format;
        }
        
        private string ToString(object value, string format)
        {
            if (value == null || value == DBNull.Value)
                return "";
            string result = "";
            // When there is no digit limit the display shows no decimal places. This writes into
            // the shared format info until the next rebuild.
            if (PDecimalDigits < 0)
            {
                MyNumberFormat.NumberDecimalDigits = 0;
                MyNumberFormat.CurrencyDecimalDigits = 0;
                MyNumberFormat.PercentDecimalDigits = 0;
            }
            // 'P' would multiply by 100, so percent is rendered as currency with the percent
            // symbol: 12 shows as '12 %', not '1,200 %'. This also overwrites CurrencySymbol in
            // the shared format info.
            if (format == "P")
            {
                MyNumberFormat.CurrencySymbol = MyNumberFormat.PercentSymbol;
                format = "C";
            }
            switch (NumericType)
            {
                // Convert.To... throws when the value does not fit the type, e.g. 300 as Byte
                // raises OverflowException to the caller.
                case NumericTypes.Byte: result = Convert.ToByte(value).ToString(format, MyNumberFormat); break;
                case NumericTypes.Decimal: result = Convert.ToDecimal(value).ToString(format, MyNumberFormat); break;
                case NumericTypes.Double: result = Convert.ToDouble(value).ToString(format, MyNumberFormat); break;
                case NumericTypes.Int16: result = Convert.ToInt16(value).ToString(format, MyNumberFormat); break;
                case NumericTypes.Int32: result = Convert.ToInt32(value).ToString(format, MyNumberFormat); break;
                case NumericTypes.Int64: result = Convert.ToInt64(value).ToString(format, MyNumberFormat); break;
                case NumericTypes.SByte: result = Convert.ToSByte(value).ToString(format, MyNumberFormat); break;
                case NumericTypes.Single: result = Convert.ToSingle(value).ToString(format, MyNumberFormat); break;
                case NumericTypes.UInt16: result = Convert.ToUInt16(value).ToString(format, MyNumberFormat); break;
                case NumericTypes.UInt32: result = Convert.ToUInt32(value).ToString(format, MyNumberFormat); break;
                case NumericTypes.UInt64: result = Convert.ToUInt64(value).ToString(format, MyNumberFormat); break;
                default: break;
            }
            // Only Currency and Percent reach the symbol step, since 'P' was turned into 'C'
            // above. With symbol '$', two digits and AfterValue, 12.5 formats as '$12.50', loses
            // the symbol and becomes '12.50 $'. With parentheses a negative becomes '(12.50) $'.
            if (format != "G")
            {
                if (FormatType == NumericFormatTypes.Currency || FormatType == NumericFormatTypes.Percent)
                {
                    string Symbol = (FormatType == NumericFormatTypes.Currency) ? MyNumberFormat.CurrencySymbol : MyNumberFormat.PercentSymbol;
                    Symbol = Symbol ?? "";
                    if (result.IndexOf(Symbol) >= 0)
                    {
                        result = result.Remove(result.IndexOf(Symbol), Symbol.Length);
                    }
                    if (this.SymbolAlignment == SymbolAlignment.BeforeValue)
                    {
                        result = Symbol + " " + result;
                    }
                    else
                    {
                        result = result + " " + Symbol;
                    }
                }
            }
            return result;
        }

        internal bool Validate(object value)
        {
            try
            {
                // Any failure, such as a non-numeric value, DBNull or a Maximum/Minimum string
                // that cannot be parsed, makes the value invalid instead of throwing.
                double MyValue = Convert.ToDouble(value);
                double max = (Maximum == "") ? MaxValue() : double.Parse(Maximum);
                double min = (Minimum == "") ? MinValue() : double.Parse(Minimum);
                // Both bounds are inclusive: with NumericType Byte and no Maximum, 255 passes and
                // 256 fails.
                if (MyValue > max || MyValue < min)
                {
                    return false;
                }
                else
                    return true;
            }
            catch
            {
                return false;
            }
        }

        #region Min Max Values
        /// <summary>
        /// Type limits as doubles, used when Maximum is empty. The conversion rounds the limits of
        /// Int64, UInt64 and Decimal.
        /// </summary>
        private double MaxValue()
        {
            switch (NumericType)
            {
                case NumericTypes.Byte: return (double)Byte.MaxValue;
                case NumericTypes.Decimal: return (double)Decimal.MaxValue;
                case NumericTypes.Double: return Double.MaxValue;
                case NumericTypes.Int16: return (double)Int16.MaxValue;
                case NumericTypes.Int32: return (double)Int32.MaxValue;
                case NumericTypes.Int64: return (double)Int64.MaxValue;
                case NumericTypes.SByte: return (double)SByte.MaxValue;
                case NumericTypes.Single: return (double)Single.MaxValue;
                case NumericTypes.UInt16: return (double)UInt16.MaxValue;
                case NumericTypes.UInt32: return (double)UInt32.MaxValue;
                case NumericTypes.UInt64: return (double)UInt64.MaxValue;
                default: return (double)0;
            }
        }

        /// <summary>
        /// UInt32 and UInt64 fall to the default 0, which equals their real minimum.
        /// </summary>
        private double MinValue()
        {
            switch (NumericType)
            {
                case NumericTypes.Byte: return (double)Byte.MinValue;
                case NumericTypes.Decimal: return (double)Decimal.MinValue;
                case NumericTypes.Double: return Double.MinValue;
                case NumericTypes.Int16: return (double)Int16.MinValue;
                case NumericTypes.Int32: return (double)Int32.MinValue;
                case NumericTypes.Int64: return (double)Int64.MinValue;
                case NumericTypes.SByte: return (double)SByte.MinValue;
                case NumericTypes.Single: return (double)Single.MinValue;
                case NumericTypes.UInt16: return (double)UInt16.MinValue;
                default: return (double)0;
            }
        }
        #endregion

        /// <summary>
        /// Integer types do not get AllowDecimalPoint, so their Parse rejects a decimal separator.
        /// </summary>
        private bool IsInteger
        {
            get
            {
                return (NumericType == NumericTypes.Byte ||
                    NumericType == NumericTypes.SByte ||
                    NumericType == NumericTypes.Int16 ||
                    NumericType == NumericTypes.Int32 ||
                    NumericType == NumericTypes.Int64 ||
                    NumericType == NumericTypes.UInt16 ||
                    NumericType == NumericTypes.UInt32 ||
                    NumericType == NumericTypes.UInt64);
            }
        }

        /// <summary>
        /// Rebuilds the parse flags and a new NumberFormatInfo from the current settings. It is
        /// called by the constructor and by each style-affecting setter, so after such a change
        /// both match the settings.
        /// </summary>
        private void UpdateStyleAndFormat()
        {
            // With parentheses off only a leading sign is allowed. With them on, AllowParentheses
            // is added only for EditType Formatted.
            if (!AllowParenthesess)
                MyNumberStyle = NumberStyles.AllowLeadingSign;
            if (AllowParenthesess && EditType == EditTypes.Formatted)
            {
                MyNumberStyle = (MyNumberStyle | NumberStyles.AllowParentheses);
            }
            // As grouped, the currency-symbol flag is added for Currency only under EditType
            // Formatted, but for Percent under any EditType.
            if ((EditType == EditTypes.Formatted && (FormatType == NumericFormatTypes.Currency) ||
                (FormatType == NumericFormatTypes.Percent)))
            {
                MyNumberStyle = (MyNumberStyle | NumberStyles.AllowCurrencySymbol);
            }
            if (!IsInteger)
            {
                MyNumberStyle = (MyNumberStyle | NumberStyles.AllowDecimalPoint);
            }
            if (EditType == EditTypes.Formatted && thousandSeparator != "")
            {
                MyNumberStyle = (MyNumberStyle | NumberStyles.AllowThousands);
            }
            // A new NumberFormatInfo starts from invariant settings, so every separator, digit
            // count and symbol needed later is set explicitly below.
            MyNumberFormat = new NumberFormatInfo();
            if (FormatType == NumericFormatTypes.Currency)
            {
                MyNumberFormat.CurrencySymbol = currencySymbol;
            }
            else if (FormatType == NumericFormatTypes.Percent)
            {
                // For Percent the currency symbol holds the culture's percent sign, while
                // PercentSymbol below is fixed to '%'.
                MyNumberFormat.CurrencySymbol = CultureInfo.CurrentCulture.NumberFormat.PercentSymbol;
            }
            MyNumberFormat.NumberDecimalSeparator = decimalSeparator;
            MyNumberFormat.CurrencyDecimalSeparator = currencyDecimalSeparator;
            MyNumberFormat.PercentDecimalSeparator = decimalSeparator;
            MyNumberFormat.NumberDecimalDigits = decimalDigits;
            MyNumberFormat.CurrencyDecimalDigits = decimalDigits;
            MyNumberFormat.PercentDecimalDigits = decimalDigits;
            MyNumberFormat.PercentSymbol = "%";
            MyNumberFormat.NumberGroupSeparator = thousandSeparator;
            MyNumberFormat.CurrencyGroupSeparator = currencyThousandSeparator;
            MyNumberFormat.PercentGroupSeparator = thousandSeparator;
            // Pattern 0 shows negatives in parentheses, as '(12)' or '($12)', and pattern 1 shows
            // them with a leading minus, as '-12' or '-$12'.
            MyNumberFormat.NumberNegativePattern = (AllowParenthesess) ? 0 : 1;
            MyNumberFormat.CurrencyNegativePattern = (AllowParenthesess) ? 0 : 1;
            MyNumberFormat.PercentNegativePattern = (AllowParenthesess) ? 0 : 1;
        } 
        #endregion

        #region ICloneable Members

        /// <summary>
        /// Copies the settings through the public setters so that the changes rebuild the new
        /// instance's style and format. MyLastCorrect and event handlers are not carried over.
        /// </summary>
        public object Clone()
        {
            NumericValidationStyle result = new NumericValidationStyle();
            result.AllowParenthesess = this.PAllowParenthesess;
            result.CurrencySymbol = this.PCurrencySymbol;
            result.DecimalDigits = this.PDecimalDigits;
            result.DecimalSeparator = this.PDecimalSeparator;
            result.EditType = this.PEditType;
            result.FormatType = this.PFormatType;
            result.Increment = this.PIncrement;
            result.Maximum = this.PMaximum;
            result.Minimum = this.PMinimum;
            result.NumericType = this.PNumericType;
            result.SymbolAlignment = this.PSymbolAlignment;
            result.ThousandSeparator = this.PThousandSeparator;
            return result;
        }

        #endregion
    }
}
