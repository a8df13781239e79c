/*
 * Parses, validates and formats numeric text for an entry control, using a configurable number
 * type, format type, separators, decimal digits, currency symbol, parentheses rule and bounds.
 * Every setter except Increment, Maximum and Minimum rebuilds a cached NumberStyles and
 * NumberFormatInfo pair through UpdateStyleAndFormat. InnerParse and ToString both read that
 * shared pair, so the cache must be rebuilt before a parse or format can see new settings. Parsing
 * strips the symbol, parentheses, spaces and group separators, checks the decimal count, then
 * calls the Parse method of the chosen type. Outside keystroke checks it also enforces Minimum and
 * Maximum, and display falls back to the last value that parsed successfully.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Design;
using System.Globalization;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib
{
  [Serializable]
  [TypeConverter(typeof(NumericValidationStyleConverter))]
  public class NumericValidationStyle : IValidator, IDefault
  {
    private float PIncrement = 1f;
    [Category("Behavior")]
    [DefaultValue(1f)]
    [Description("Indicates the increase/decrease value used by SpinButtons.")]
    public float Increment
    {
      get { return PIncrement; }
      set { PIncrement = value; }
    }

    /// <summary>
    /// An empty value means the decimal separator comes from the current culture. It is resolved
    /// through decimalSeparator and currencyDecimalSeparator.
    /// </summary>
    private string PDecimalSeparator = "";
    [Description("Indicates the character used as Decimal Separator, empty string means it will be defined by the system.")]
    [DefaultValue("")]
    [Category("Behavior")]
    public string DecimalSeparator
    {
      get { return PDecimalSeparator; }
      set
      {
        // The value is compared before storing so that assigning the same value neither rebuilds
        // the format nor raises the event.
        if (PDecimalSeparator != value)
        {
          PDecimalSeparator = value;
          // The format is rebuilt before the event is raised, so handlers already see the new
          // separator applied to MyNumberFormat.
          UpdateStyleAndFormat();
          this.OnDecimalSeparatorChanged(EventArgs.Empty);
        }
      }
    }

    protected internal event EventHandler DecimalSeparatorChanged;

    protected virtual void OnDecimalSeparatorChanged(System.EventArgs args)
    {
      if (DecimalSeparatorChanged != null)
        DecimalSeparatorChanged(this, args);
    }

    /// <summary>
    /// Resolves the separator that is actually used: the explicit PDecimalSeparator, or the
    /// culture's number separator when it is empty. The culture is read only when
    /// UpdateStyleAndFormat runs, so a later culture change has no effect until some setter
    /// rebuilds the format.
    /// </summary>
    private string decimalSeparator
    {
      get
      {
        if ((string.IsNullOrEmpty(PDecimalSeparator)))
        {
          return NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
        }
        else
        {
          return PDecimalSeparator;
        }
      }
    }
    /// <summary>
    /// Same fallback as decimalSeparator, but it takes the culture's currency decimal separator,
    /// which can differ from the number separator.
    /// </summary>
    private string currencyDecimalSeparator
    {
      get
      {
        if ((string.IsNullOrEmpty(PDecimalSeparator)))
        {
          return NumberFormatInfo.CurrentInfo.CurrencyDecimalSeparator;
        }
        else
        {
          return PDecimalSeparator;
        }
      }

    }

    /// <summary>
    /// An empty value means the group separator comes from the current culture, through
    /// thousandSeparator and currencyThousandSeparator.
    /// </summary>
    private string PThousandSeparator = "";

    [DefaultValue("")]
    [Description("Indicates the character used as Decimal Separator, empty string means it will be defined by the system.")]
    [Category("Behavior")]
    public string ThousandSeparator
    {
      get { return PThousandSeparator; }
      set
      {
        if (PThousandSeparator != value)
        {
          PThousandSeparator = value;
          UpdateStyleAndFormat();
          this.OnThousandSeparatorChanged(EventArgs.Empty);
        }
      }
    }

    protected internal event EventHandler ThousandSeparatorChanged;

    protected virtual void OnThousandSeparatorChanged(System.EventArgs args)
    {
      if (ThousandSeparatorChanged != null)
        ThousandSeparatorChanged(this, args);
    }
    /// <summary>
    /// Resolves the group separator used for parsing and number formatting: PThousandSeparator, or
    /// the culture's NumberGroupSeparator when it is empty.
    /// </summary>
    private string thousandSeparator
    {
      get
      {
        if ((string.IsNullOrEmpty(PThousandSeparator)))
        {
          return NumberFormatInfo.CurrentInfo.NumberGroupSeparator;
        }
        else
        {
          return PThousandSeparator;
        }
      }
    }
    /// <summary>
    /// Group separator used for currency formatting; with an empty PThousandSeparator it falls back
    /// to the culture's CurrencyGroupSeparator instead of NumberGroupSeparator.
    /// </summary>
    private string currencyThousandSeparator
    {
      get
      {
        if ((string.IsNullOrEmpty(PThousandSeparator)))
        {
          return NumberFormatInfo.CurrentInfo.CurrencyGroupSeparator;
        }
        else
        {
          return PThousandSeparator;
        }
      }
    }

    /// <summary>
    /// -1 means no limit on typed decimals and zero decimals on display. 0 rejects any decimal
    /// separator, and a positive value caps the length of the fractional part in InnerParse.
    /// </summary>
    private int PDecimalDigits = -1;
    [Description("Indicates the count of Decimal digits to be allowed.")]
    [DefaultValue(-1)]
    [Category("Behavior")]
    public int DecimalDigits
    {
      get { return PDecimalDigits; }
      set
      {
        if (PDecimalDigits != value)
        {
          PDecimalDigits = value;
          UpdateStyleAndFormat();
          this.OnDecimalDigitsChanged(EventArgs.Empty);
        }
      }
    }
    /// <summary>
    /// Clamps the sentinel -1, and any other negative value, to 0 so that it can be assigned to the
    /// NumberFormatInfo digit properties, which reject negatives.
    /// </summary>
    private int decimalDigits
    {
      get
      {
        if ((PDecimalDigits < 0))
          return 0;
        else
          return PDecimalDigits;
      }
    }

    protected internal event EventHandler DecimalDigitsChanged;

    protected virtual void OnDecimalDigitsChanged(System.EventArgs args)
    {
      if (DecimalDigitsChanged != null)
        DecimalDigitsChanged(this, args);
    }

    private string PCurrencySymbol = "";
    [Category("Behavior")]
    [Description("Indicates the Currency symbol to be used, emtpy string means it'll be retrieved from the system.")]
    [DefaultValue("")]
    public string CurrencySymbol
    {
      get { return PCurrencySymbol; }
      set
      {
        if (PCurrencySymbol != value)
        {
          PCurrencySymbol = value;
          UpdateStyleAndFormat();
          this.OnCurrencySymbolChanged(EventArgs.Empty);
        }
      }
    }

    protected internal event EventHandler CurrencySymbolChanged;

    protected virtual void OnCurrencySymbolChanged(System.EventArgs args)
    {
      if (CurrencySymbolChanged != null)
        CurrencySymbolChanged(this, args);
    }

    /// <summary>
    /// Used only when FormatType is Currency. It falls back to the culture's currency symbol when
    /// PCurrencySymbol is empty.
    /// </summary>
    private string currencySymbol
    {
      get
      {
        if (string.IsNullOrEmpty(PCurrencySymbol))
        {
          return NumberFormatInfo.CurrentInfo.CurrencySymbol;
        }
        else
        {
          return PCurrencySymbol;
        }
      }
    }

    private NumericFormatTypes PFormatType = NumericFormatTypes.General;
    [DefaultValue(NumericFormatTypes.General)]
    [Description("Indicates the value NumericFormat type.")]
    [Category("Behavior")]
    public NumericFormatTypes FormatType
    {
      get { return PFormatType; }
      set
      {
        if (PFormatType != value)
        {
          PFormatType = value;
          UpdateStyleAndFormat();
          this.OnFormatTypeChanged(EventArgs.Empty);
        }
      }
    }

    protected internal event EventHandler FormatTypeChanged;

    protected virtual void OnFormatTypeChanged(System.EventArgs args)
    {
      if (FormatTypeChanged != null)
        FormatTypeChanged(this, args);
    }


    private NumericTypes PNumericType = NumericTypes.Int32 ;
    [Description("Indicates the NumericType.")]
    [Category("Behavior")]
    [DefaultValue(NumericTypes.Int32)]
    public NumericTypes NumericType
    {
      get { return PNumericType; }
      set
      {
        if (PNumericType != value)
        {
          PNumericType = value;
          UpdateStyleAndFormat();
          this.OnNumericTypeChanged(EventArgs.Empty);
        }
      }
    }

    protected internal event EventHandler NumericTypeChanged;

    protected virtual void OnNumericTypeChanged(System.EventArgs args)
    {
      if (NumericTypeChanged != null)
        NumericTypeChanged(this, args);
    }

    private bool PAllowParenthesess = false;

    [Description("Indicates whether parenthesess would be accepted as a negative value.")]
    [DefaultValue(false)]
    [Category("Behavior")]
    public bool AllowParenthesess
    {
      get { return PAllowParenthesess; }
      set
      {
        if (PAllowParenthesess != value)
        {
          PAllowParenthesess = value;
          UpdateStyleAndFormat();
          this.OnAllowParenthesessChanged(EventArgs.Empty);
        }
      }
    }

    protected internal event EventHandler AllowParenthesessChanged;

    protected virtual void OnAllowParenthesessChanged(System.EventArgs args)
    {
      if (AllowParenthesessChanged != null)
        AllowParenthesessChanged(this, args);
    }
    private EditTypes PEditType = EditTypes.General;

    [Description("Indicates the formatting style while editing the control.")]
    [Category("Behavior")]
    [DefaultValue(EditTypes.General)]
    public EditTypes EditType
    {
      get { return PEditType; }
      set
      {
        if (PEditType != value)
        {
          PEditType = value;
          UpdateStyleAndFormat();
          this.OnEditTypeChanged(EventArgs.Empty);
        }
      }
    }

    protected internal event EventHandler EditTypeChanged;

    protected virtual void OnEditTypeChanged(System.EventArgs args)
    {
      if (EditTypeChanged != null)
        EditTypeChanged(this, args);
    }

    /// <summary>
    /// Kept as text and parsed with double.Parse at each validation. An empty string means the
    /// limit of the NumericType is used, and changing it needs no format rebuild.
    /// </summary>
    private string PMaximum = "";

    [Description("Indicates the Maximum value that can be.")]
    [Category("Behavior")]
    [DefaultValue("")]
    public string Maximum
    {
      get { return PMaximum; }
      set
      {
        if (PMaximum != value)
        {
          PMaximum = value;
          // No UpdateStyleAndFormat here, because Validate and Default read Maximum and Minimum
          // directly each time.
          this.OnMaximumChanged(EventArgs.Empty);
        }
      }
    }

    protected internal event EventHandler MaximumChanged;

    protected virtual void OnMaximumChanged(System.EventArgs args)
    {
      if (MaximumChanged != null)
        MaximumChanged(this, args);
    }
    private string PMinimum = "";

    [Description("Indicates the Minimum value that can be.")]
    [Category("Behavior")]
    [DefaultValue("")]
    public string Minimum
    {
      get { return PMinimum; }
      set
      {
        if (PMinimum != value)
        {
          PMinimum = value;
          this.OnMinimumChanged(EventArgs.Empty);
        }
      }
    }

    protected internal event EventHandler MinimumChanged;

    protected virtual void OnMinimumChanged(System.EventArgs args)
    {
      if (MinimumChanged != null)
        MinimumChanged(this, args);
    }
    private SymbolAlignment PSymbolAlignment = SymbolAlignment.AfterValue;

    [Category("Behavior")]
    [Description("Indicates how the SymbolAlignment should be.")]
    [DefaultValue(SymbolAlignment.AfterValue)]
    public SymbolAlignment SymbolAlignment
    {
      get { return PSymbolAlignment; }
      set
      {
        if (PSymbolAlignment != value)
        {
          PSymbolAlignment = value;
          UpdateStyleAndFormat();
          this.OnSymbolAlignmentChanged(EventArgs.Empty);
        }
      }
    }

    protected internal event EventHandler SymbolAlignmentChanged;

    protected virtual void OnSymbolAlignmentChanged(System.EventArgs args)
    {
      if (SymbolAlignmentChanged != null)
        SymbolAlignmentChanged(this, args);
    }

    /// <summary>
    /// True only when every backing field still equals its initial value, Increment included.
    /// </summary>
    [Browsable(false)]
    public bool IsDefault
    {
      get
      {
        return PDecimalSeparator == "" && PThousandSeparator == "" && PDecimalDigits == -1 && PCurrencySymbol == "" && PFormatType == NumericFormatTypes.General && PAllowParenthesess == false && PEditType == EditTypes.General && PMaximum == "" && PMinimum == "" && PSymbolAlignment == SymbolAlignment.AfterValue && PNumericType == NumericTypes.Int32 && PIncrement == 1;
      }
    }


    /// <summary>
    /// Builds MyNumberStyle and MyNumberFormat at once, because InnerParse and ToString dereference
    /// MyNumberFormat and would fail if no setter had run yet.
    /// </summary>
    public NumericValidationStyle()
    {
      UpdateStyleAndFormat();
    }

    object IValidator.Parse(string value)
    {
      return InnerParse(value);
    }

    /// <summary>
    /// Cached parse flags and format info, rebuilt by UpdateStyleAndFormat and shared by InnerParse
    /// and ToString. ToString also changes MyNumberFormat in place.
    /// </summary>
    private NumberStyles MyNumberStyle;
    private NumberFormatInfo MyNumberFormat;

    /// <summary>
    /// Last value returned by InnerParse. IValidator.ToString shows it in place of an out-of-range
    /// value, and while it is null the result is an empty string.
    /// </summary>
    private object MyLastCorrect = null;

    /// <summary>
    /// Turns text into a boxed value of NumericType, or throws. For example, with Currency, symbol
    /// "$", AfterValue and 2 decimals, "1,234.50 $" loses its spaces, then its trailing "$". The
    /// decimal check passes, the group separators are removed, and "1234.50" goes to the parser.
    /// </summary>
    private object InnerParse(string value)
    {
      // Every space is removed, including the one ToString puts between the value and the symbol,
      // so displayed text parses back.
      string data = value.Replace(" ", "");
      string currencySymbol;
      if (FormatType == NumericFormatTypes.Currency || FormatType == NumericFormatTypes.Percent)
      {
        // Both symbols are read from MyNumberFormat, so the percent case strips the "%" set in
        // UpdateStyleAndFormat and not the culture's symbol.
        currencySymbol = (FormatType == NumericFormatTypes.Currency) ? MyNumberFormat.CurrencySymbol : MyNumberFormat.PercentSymbol;
        if ((SymbolAlignment == SymbolAlignment.BeforeValue))
        {
          data = RemoveFirst(data, currencySymbol);
        }
        else
        {
          data = RemoveLast(data, currencySymbol);
        }
      }
      data = data.Trim();

      if ((((this.AllowParenthesess))))
      {
        // When both parentheses are present they are replaced here by a leading minus sign, so a
        // value written as "(5)" reaches Parse as "-5".
        if ((data.IndexOf(")") > -1 && data.IndexOf("(") > -1))
        {
          data = RemoveFirst(data, "(");
          data = RemoveLast(data, ")");
          if ((data.Trim() != "")) data = "-" + data;
        }
        // A lone opening parenthesis is dropped, so a partly typed "(5" parses as a positive 5
        // until the closing one is entered.
        if ((data.IndexOf(")") < 0))
        {
          data = RemoveFirst(data, "(");
        }
        if ((data.IndexOf("(") < 0))
        {
          data = RemoveLast(data, ")");
        }
      }
      else
      {
        // A lone minus sign is returned as the raw input string instead of a number, so CheckKey
        // accepts it as the start of a negative entry.
        if ((data.Trim() == "-")) return value;
      }
      // Empty input after stripping yields a boxed Int32 zero, whatever NumericType is.
      if ((data.Trim() == ""))
      {
        return 0;
      }
      // Split treats each character of the separator string as a split point. With DecimalDigits
      // 2, "1.234" splits into "1" and "234", and 3 > 2 throws. With DecimalDigits 0, any
      // separator throws, and -1 skips the check.
      string[] decimals = data.Split(decimalSeparator.ToCharArray());
      if (decimals.Length > 1 && decimals[decimals.Length - 1].Length > PDecimalDigits && PDecimalDigits > 0 || decimals.Length > 1 && PDecimalDigits == 0)
      {
        throw new FormatException();
      }
      // Group separators are removed before parsing, so misplaced grouping such as "12,34" is
      // accepted as 1234.
      data = data.Replace(thousandSeparator, "");
      object returnValue = null;
      // Each type's Parse throws FormatException or OverflowException on bad or out-of-type text;
      // for example, "300" as Byte overflows. CheckKey turns either into a rejected keystroke.
      switch (NumericType)
      {
        case NumericTypes.Byte:
          returnValue = byte.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        case NumericTypes.Decimal:
          returnValue = decimal.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        case NumericTypes.Double:
          returnValue = double.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        case NumericTypes.Int16:
          returnValue = Int16.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        case NumericTypes.Int32:
          returnValue = Int32.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        case NumericTypes.Int64:
          returnValue = Int64.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        case NumericTypes.SByte:
          returnValue = sbyte.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        case NumericTypes.Single:
          returnValue = Single.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        case NumericTypes.UInt16:
          returnValue = UInt16.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        case NumericTypes.UInt32:
          returnValue = UInt32.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        case NumericTypes.UInt64:
          returnValue = UInt64.Parse(data, MyNumberStyle, MyNumberFormat);
          break;
        default:
          returnValue = null;
          break;
      }
      // Keystroke checks skip the range test, so a partial value like "1" can be typed toward a
      // Minimum of 10. A full parse outside Minimum and Maximum throws.
      if (((!this.IsKeyboardEntry && !this.Validate(returnValue))))
      {
        throw new FormatException();
      }
      // Runs for keystroke parses too, so an out-of-range partial value can also become the
      // fallback shown by IValidator.ToString.
      MyLastCorrect = returnValue;
      return returnValue;
    }
    /// <summary>
    /// Removes subStr from the start of str. When only a prefix of subStr has been typed, that
    /// prefix is removed instead: RemoveFirst("US12", "US$") matches 2 characters and returns "12".
    /// </summary>
    private string RemoveFirst(string str, string subStr)
    {
      // The test trims str, but the removal counts from index 0 of the untrimmed string. Callers
      // pass text with its spaces already removed.
      if ((str.Trim().StartsWith(subStr)))
      {
        str = str.Remove(0, subStr.Length);
      }
      else
      {
        int index = 0;
        while ((index < Math.Min(str.Length, subStr.Length) && str[index] == subStr[index]))
          index++;
        if ((index > 0))
          str = str.Remove(0, index);
      }
      return str;
    }
    /// <summary>
    /// Removes subStr from the end of str. Otherwise the loop counts how many leading characters of
    /// subStr keep matching the end of str, and removes that many: RemoveLast("12E", "EUR") returns
    /// "12".
    /// </summary>
    private string RemoveLast(string str, string subStr)
    {
      if ((str.Trim().EndsWith(subStr)))
      {
        str = str.Remove(str.Length - subStr.Length, subStr.Length);
      }
      else
      {
        int index = 0;
        while ((index < subStr.Length && str.EndsWith(subStr.Substring(0, index + 1))))
          index++;
        if ((index > 0))
          str = str.Remove(str.Length - index, index);
      }
      return str;
    }

    /// <summary>
    /// Values inside Minimum and Maximum are shown with the display format. Anything else,
    /// including text Validate cannot convert, shows MyLastCorrect.
    /// </summary>
    string IValidator.ToString(object value)
    {
      if ((Validate(value)))
      {
        return ToString(value, GetFormatValue());
      }
      else
      {
        return ToString(MyLastCorrect, GetFormatValue());
      }
    }
    /// <summary>
    /// Text used while editing: the plain "G" form when EditType is General, otherwise the same
    /// format code as the display.
    /// </summary>
    string IValidator.GetDefString(object value)
    {
      return ToString(value, EditType == EditTypes.General ? "G" : GetFormatValue());
    }

    /// <summary>
    /// A keystroke is accepted when the whole resulting text parses. Any exception is caught, so
    /// IsKeyboardEntry is always reset before returning.
    /// </summary>
    bool IValidator.CheckKey(string text, ref char keyChar, ref int caretPos)
    {
      bool ret = true;
      IsKeyboardEntry = true;
      try
      {
        InnerParse(text);
      }
      catch
      {
        ret = false;
      }
      IsKeyboardEntry = false;
      return ret;
    }
    /// <summary>
    /// The initial value is Minimum raised to at least zero, then cast to NumericType. An empty
    /// Minimum for Int32 gives max(-2147483648, 0) = 0, and a Minimum of "5" gives 5.
    /// </summary>
    object IValidator.Default
    {
      get
      {
        // double.Parse uses the current culture here, not the configured separators, so Minimum
        // must be written in culture format.
        double minimum = Minimum == "" ? MinValue() : double.Parse(Minimum);
        double defaultValue = Math.Max(minimum, 0);
        switch (NumericType)
        {
          case NumericTypes.Byte:
            return (byte)defaultValue;
          case NumericTypes.Decimal:
            return (decimal)defaultValue;
          case NumericTypes.Double:
            return defaultValue;
          case NumericTypes.Int16:
            return (short)defaultValue;
          case NumericTypes.Int32:
            return (int)defaultValue;
          case NumericTypes.Int64:
            return (long)defaultValue;
          case NumericTypes.SByte:
            return (sbyte)defaultValue;
          case NumericTypes.Single:
            return (float)defaultValue;
          case NumericTypes.UInt16:
            return (ushort)defaultValue;
          case NumericTypes.UInt32:
            return (uint)defaultValue;
          case NumericTypes.UInt64:
            return (ulong)defaultValue;
          default:
            return defaultValue;
        }
      }
    }


    /// <summary>
    /// Maps FormatType to a standard .NET numeric format code; General and unknown values use "G".
    /// </summary>
    string GetFormatValue()
    {
      string format = "G";
      switch (FormatType)
      {
        case NumericFormatTypes.Currency:
          format = "C";
          break;
        case NumericFormatTypes.Percent:
          format = "P";
          break;
        case NumericFormatTypes.Numeric:
          format = "N";
          break;
        case NumericFormatTypes.General:
        default:
          format = "G";
          break;
      }
      return format;
    }

    /// <summary>
    /// Formats value with the cached MyNumberFormat. Null and DBNull give an empty string, and the
    /// symbol is then moved to the side chosen by SymbolAlignment.
    /// </summary>
    string ToString(object value, string format)
    {
      if ((value == null || value == DBNull.Value))
      {
        return "";
      }
      string ret = "";
      // Forces zero displayed decimals for the -1 sentinel. The assignment changes the shared
      // MyNumberFormat, which keeps it until the next rebuild.
      if (this.PDecimalDigits < 0)
      {
        MyNumberFormat.NumberDecimalDigits = 0;
        MyNumberFormat.CurrencyDecimalDigits = 0;
        MyNumberFormat.PercentDecimalDigits = 0;
      }

      // .NET's "P" format multiplies by 100, so percent values are formatted as currency with the
      // percent symbol instead. A stored 12 then shows as 12 % and not 1,200 %.
      if (format == "P")
      {
        MyNumberFormat.CurrencySymbol = MyNumberFormat.PercentSymbol;
        format = "C";
      }
      switch (NumericType)
      {
        case NumericTypes.Byte:
          ret = System.Convert.ToByte(value).ToString(format, MyNumberFormat);
          break;
        case NumericTypes.Decimal:
          ret = System.Convert.ToDecimal(value).ToString(format, MyNumberFormat);
          break;
        case NumericTypes.Double:
          ret = System.Convert.ToDouble(value).ToString(format, MyNumberFormat);
          break;
        case NumericTypes.Int16:
          ret = System.Convert.ToInt16(value).ToString(format, MyNumberFormat);
          break;
        case NumericTypes.Int32:
          ret = System.Convert.ToInt32(value).ToString(format, MyNumberFormat);
          break;
        case NumericTypes.Int64:
          ret = System.Convert.ToInt64(value).ToString(format, MyNumberFormat);
          break;
        case NumericTypes.SByte:
          ret = System.Convert.ToSByte(value).ToString(format, MyNumberFormat);
          break;
        case NumericTypes.Single:
          ret = System.Convert.ToSingle(value).ToString(format, MyNumberFormat);
          break;
        case NumericTypes.UInt16:
          ret = System.Convert.ToUInt16(value).ToString(format, MyNumberFormat);
          break;
        case NumericTypes.UInt32:
          ret = System.Convert.ToUInt32(value).ToString(format, MyNumberFormat);
          break;
        case NumericTypes.UInt64:
          ret = System.Convert.ToUInt64(value).ToString(format, MyNumberFormat);
          break;
      }
      // The symbol placed by the format pattern is removed and put back with a space on the chosen
      // side. With "$" and 2 decimals, 1234.5 gives "$1,234.50", then "1,234.50 $" for AfterValue.
      if (format != "G")
      {
        if (FormatType == NumericFormatTypes.Currency || FormatType == NumericFormatTypes.Percent)
        {
          string currencySymbol = FormatType == NumericFormatTypes.Currency ? MyNumberFormat.CurrencySymbol : MyNumberFormat.PercentSymbol;
          if ((currencySymbol == null))
          {
            currencySymbol = "";
          }
          // Only the first occurrence is removed. With an empty symbol, IndexOf returns 0 and
          // nothing is removed, but a leading or trailing space is still added.
          if (ret.IndexOf(currencySymbol) >= 0)
            ret = ret.Remove(ret.IndexOf(currencySymbol), currencySymbol.Length);
          if ((SymbolAlignment == SymbolAlignment.BeforeValue))
          {
            ret = currencySymbol + " " + ret;
          }
          else
          {
            ret = ret + " " + currencySymbol;
          }
        }
      }
      return ret;
    }

    /// <summary>
    /// True when value converts to double and lies within the bounds, limits included. Bad bounds
    /// text or an unconvertible value makes it false instead of throwing.
    /// </summary>
    internal bool Validate(object value)
    {
      try
      {
        double val = Convert.ToDouble(value);
        double max = Maximum == "" ? MaxValue() : double.Parse(Maximum);
        double min = Minimum == "" ? MinValue() : double.Parse(Minimum);
        if ((val > max || val < min))
        {
          return false;
        }
        else
        {
          return true;
        }
      }
      catch
      {
        return false;
      }
    }
    /// <summary>
    /// Type limits as doubles, used when Maximum is empty. Decimal and the 64-bit types are rounded
    /// to the nearest double, so bounds near those limits are approximate.
    /// </summary>
    private double MaxValue()
    {
      switch (NumericType)
      {
        case NumericTypes.Byte:
          return (byte.MaxValue);
        case NumericTypes.Decimal:
          return ((double)Decimal.MaxValue);
        case NumericTypes.Double:
          return (Double.MaxValue);
        case NumericTypes.Int16:
          return (Int16.MaxValue);
        case NumericTypes.Int32:
          return (Int32.MaxValue);
        case NumericTypes.Int64:
          return (Int64.MaxValue);
        case NumericTypes.SByte:
          return (sbyte.MaxValue);
        case NumericTypes.Single:
          return (Single.MaxValue);
        case NumericTypes.UInt16:
          return (UInt16.MaxValue);
        case NumericTypes.UInt32:
          return (UInt32.MaxValue);
        case NumericTypes.UInt64:
          return (UInt64.MaxValue);
        default:
          return (0);
      }
    }

    /// <summary>
    /// UInt32 and UInt64 reach the default branch, whose 0 equals their true minimum.
    /// </summary>
    private double MinValue()
    {
      switch (NumericType)
      {
        case NumericTypes.Byte:
          return (byte.MinValue);
        case NumericTypes.Decimal:
          return ((double)Decimal.MinValue);
        case NumericTypes.Double:
          return (Double.MinValue);
        case NumericTypes.Int16:
          return (Int16.MinValue);
        case NumericTypes.Int32:
          return (Int32.MinValue);
        case NumericTypes.Int64:
          return (Int64.MinValue);
        case NumericTypes.SByte:
          return (sbyte.MinValue);
        case NumericTypes.Single:
          return (Single.MinValue);
        case NumericTypes.UInt16:
          return (UInt16.MinValue);
        default:
          return (0);
      }
    }

    private bool IsInteger
    {
      get
      {
        return NumericType == NumericTypes.Byte || NumericType == NumericTypes.SByte || NumericType == NumericTypes.Int16 || NumericType == NumericTypes.Int32 || NumericType == NumericTypes.Int64 || NumericType == NumericTypes.UInt16 || NumericType == NumericTypes.UInt32 || NumericType == NumericTypes.UInt64;
      }
    }

    /// <summary>
    /// Set only while CheckKey runs. It lets InnerParse skip the range check for partial input.
    /// </summary>
    private bool IsKeyboardEntry = false;

    /// <summary>
    /// Rebuilds the cached parse flags and format info from the current properties. It must run
    /// after any change that affects separators, digits, symbols or type, and InnerParse and
    /// ToString must not run before it.
    /// </summary>
    private void UpdateStyleAndFormat()
    {
      if ((!AllowParenthesess))
      {
        MyNumberStyle = System.Globalization.NumberStyles.AllowLeadingSign;
      }
      if (AllowParenthesess && EditType == EditTypes.Formatted)
      {
        MyNumberStyle |= System.Globalization.NumberStyles.AllowParentheses;
      }
      if (EditType == EditTypes.Formatted && FormatType == NumericFormatTypes.Currency || FormatType == NumericFormatTypes.Percent)
      {
        MyNumberStyle |= System.Globalization.NumberStyles.AllowCurrencySymbol;
      }
      if (!IsInteger)
      {
        // Only non-integer types accept a decimal point, so "1.5" for Int32 fails in Parse even
        // when DecimalDigits allows decimals.
        MyNumberStyle |= System.Globalization.NumberStyles.AllowDecimalPoint;
      }
      if (EditType == EditTypes.Formatted && thousandSeparator != "")
      {
        MyNumberStyle |= System.Globalization.NumberStyles.AllowThousands;
      }

      // A fresh NumberFormatInfo starts from invariant settings, so properties not set below, such
      // as the positive currency pattern, follow invariant defaults and not the user's culture.
      MyNumberFormat = new System.Globalization.NumberFormatInfo();

      if (FormatType == NumericFormatTypes.Currency)
      {
        MyNumberFormat.CurrencySymbol = currencySymbol;
      }
      else if (FormatType == NumericFormatTypes.Percent)
      {
        // Percent mode formats through the currency pattern, so the percent symbol is stored as
        // the currency symbol.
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
      // Negative pattern 0 writes negatives as "(n)" for numbers and "($n)" for currency, and
      // pattern 1 writes them as "-n" and "-$n".
      MyNumberFormat.NumberNegativePattern = AllowParenthesess ? 0 : 1;
      MyNumberFormat.CurrencyNegativePattern = AllowParenthesess ? 0 : 1;
      MyNumberFormat.PercentNegativePattern = AllowParenthesess ? 0 : 1;
    }
  }
}
