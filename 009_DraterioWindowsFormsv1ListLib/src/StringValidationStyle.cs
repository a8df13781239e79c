/*
 * A string validator that applies a character-casing rule and rejects listed characters, offered
 * to editing code through explicit IValidator members. CheckKey converts each typed character to
 * the casing rule and accepts it only if it is not among InvalidCharacters. Parse and ToString
 * apply the same casing to whole strings, and Proper casing goes through ToProper, which
 * capitalises the first letter after each full stop. Property setters raise their change event
 * only when the value actually differs.
 */
using System;
using System.ComponentModel;
using System.Text;

namespace Draterio.Windows.Forms.v1.ListLib
{
  [ TypeConverterAttribute( typeof( StringValidationStyleConverter ) ) ]
  [ Serializable ]
  public class StringValidationStyle : IValidator, Draterio.Windows.Forms.v1.Common.IDefault, ICloneable
  {
    //
    // Property variables section
    //
    private string PInvalidCharacters = "";
    private CharacterCasing PCharacterCasing = CharacterCasing.Normal;

    #region Constructors ------

    public StringValidationStyle()
    {}

    #endregion Constructors------

    #region IDefault Members ------

    [ Browsable( false ) ]
    public bool IsDefault
    {
      // True only while both settings still equal their initial values.
      get
      {
        return ( PInvalidCharacters == "" && PCharacterCasing == ListLib.CharacterCasing.Normal );
      }
    }

    #endregion IDefault Members ------

    #region Properties ------

    [ Category( "Behavior" ) ]
    [ Description( "Indicates the character casing in the TextBox." ) ]
    [ DefaultValue( ListLib.CharacterCasing.Normal ) ]
    public CharacterCasing CharacterCasing
    {
      get
      {
        return PCharacterCasing;
      }
      set
      {
        if( PCharacterCasing != value )
        {
          PCharacterCasing = value;
          OnCharacterCasingChanged( EventArgs.Empty );
        }
      }
    }

    protected internal event EventHandler  CharacterCasingChanged;

    protected virtual void OnCharacterCasingChanged( EventArgs args )
    {
      if( CharacterCasingChanged != null )
      {
        CharacterCasingChanged( this, args );
      }
    }

    [ Category( "Behavior" ) ]
    [ Description( "Indicates the invalid characters which can't be entered by the user." ) ]
    [ DefaultValue( "" ) ]
    public string InvalidCharacters
    {
      get
      {
        return PInvalidCharacters;
      }
      set
      {
        if( PInvalidCharacters != value )
        {
          PInvalidCharacters = value;
          OnInvalidCharactersChanged( EventArgs.Empty );
        }
      }
    }

    protected internal event EventHandler  InvalidCharactersChanged;

    protected virtual void OnInvalidCharactersChanged( EventArgs args )
    {
      if( InvalidCharactersChanged != null )
      {
        InvalidCharactersChanged( this, args );
      }
    }

    #endregion Properties ------

    #region IValidator Members ------

    object IValidator.Default
    {
      get
      {
        return "";
      }
    }

    /// <summary>
    /// A null input parses to an empty string. Otherwise the casing rule is applied, and Normal
    /// returns the text unchanged.
    /// </summary>
    object IValidator.Parse( string value )
    {
      if( value == null )
      {
        return "";
      }

      switch( PCharacterCasing )
      {
        case CharacterCasing.Lower:
          return value.ToLower();
        case CharacterCasing.Upper:
          return value.ToUpper();
        case CharacterCasing.Proper:
          return ToProper( value );
        default:
          return value;
      }
    }

    /// <summary>
    /// Only Proper casing reads text and caretPos, and there caretPos must lie between 0 and
    /// text.Length or Substring throws. The invalid-character test runs on the converted character:
    /// with Upper casing and InvalidCharacters "A", a typed 'a' becomes 'A' and is rejected.
    /// </summary>
    bool IValidator.CheckKey( string text, ref char keyChar, ref int caretPos )
    {
      switch( this.CharacterCasing )
      {
        case CharacterCasing.Lower:
          keyChar = Char.ToLower( keyChar );
          break;
        case CharacterCasing.Upper:
          keyChar = Char.ToUpper( keyChar );
          break;
        case CharacterCasing.Proper:
          // Example: text "Hi. " with caret 4 trims to "Hi.", which ends with a full stop, so the
          // key becomes upper case. With caret 2, "Hi" gives lower case.
          string leftText = text.Substring( 0, caretPos ).Trim();
          if( leftText == "" || leftText.EndsWith( "." ) )
          {
            keyChar = Char.ToUpper( keyChar );
          }
          else
          {
            keyChar = Char.ToLower( keyChar );
          }
          break;
      }

      return ( PInvalidCharacters.IndexOf( keyChar ) < 0 );
    }

    /// <summary>
    /// String.Concat turns a null value into an empty string, so null never reaches ToLower or
    /// ToUpper.
    /// </summary>
    string IValidator.ToString( Object value )
    {
      switch( this.CharacterCasing )
      {
        case ListLib.CharacterCasing.Normal:
          return String.Concat( value );
        case ListLib.CharacterCasing.Proper:
          return ToProper( String.Concat( value ) );
        case ListLib.CharacterCasing.Lower:
          return String.Concat( value ).ToLower();
        case ListLib.CharacterCasing.Upper:
          return String.Concat( value ).ToUpper();
        default:
          return String.Concat( value );
      }
    }

    /// <summary>
    /// Returns the value as text without applying the casing rule.
    /// </summary>
    string IValidator.GetDefString( Object value )
    {
      return String.Concat( value );
    }

    /// <summary>
    /// Splits on '.', keeps each piece's leading whitespace, upper-cases the first other character
    /// and lower-cases the rest. Empty input yields one empty piece, which gives "." and then ""
    /// after trimming. A trailing full stop survives: "a.b." becomes "A.B.." and then "A.B.".
    /// </summary>
    private string ToProper( string value )
    {
      StringBuilder sb = new StringBuilder();
      string[] sentences = value.Split( '.' );
      int i;

      foreach( string sentence in sentences )
      {
        for( i = 0; i < sentence.Length && Char.IsWhiteSpace( sentence[ i ] ); i++ )
        {
          sb.Append( sentence[ i ] );
        }

        if( i < sentence.Length )
        {
          sb.Append( Char.ToUpper( sentence[ i ] ) );

          if( i + 1 < sentence.Length )
            sb.Append( sentence.Substring( i + 1, sentence.Length - i - 1 ).ToLower() );
        }

        // A full stop is appended after every sentence, so a final one is added even
        // when the input had none.
        sb.Append( '.' );
      }

      string result = sb.ToString();
      // Drops the extra full stop added above after the last sentence; for example
      // "hello. world" gives "Hello. World".
      if( result.Length > 0 )
      {
        return result.Substring( 0, result.Length - 1 );
      }

      return result;
    }

    #endregion IValidator Members ------

    #region ICloneable Members ------

    /// <summary>
    /// The copy starts with no event subscribers, so the events raised by these setters reach no
    /// one. Subscribers of this instance are not copied.
    /// </summary>
    public Object Clone()
    {
      StringValidationStyle Result = new StringValidationStyle();

      Result.CharacterCasing       = PCharacterCasing;
      Result.InvalidCharacters     = PInvalidCharacters;

      return Result;
    }

    #endregion ICloneable Members ------
  }
}
