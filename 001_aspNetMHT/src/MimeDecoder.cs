/*
 * Decodes MIME content: quoted-printable and Base64 text into bytes or strings, with a UTF-8
 * fallback for unknown charsets. It also splits a raw byte buffer into parts around a marker,
 * splits address lists, cleans file names, picks a part by content type and parses loosely
 * formatted date strings. Every method is static and the class keeps no fields, so calls need no
 * order. Base64 text flows DecodeBase64Text → DecodeBase64Bytes, which retries with
 * DecodeBase64Parts. SplitBinaryParts relies on FindBytes, and ParseDate classifies tokens with
 * IsTime, IsMonth, IsDay and IsYear.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Globalization;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using aspNetMHT;

/// <summary>
/// Holds only static helpers; the empty constructor gives instances no behaviour.
/// </summary>
internal class MimeDecoder
{
	internal MimeDecoder()
	{
	}

    /// <summary>
    /// Returns the first index at or after start where e occurs in b, or -1. Example: b = "abcab",
    /// e = "ab", start = 1 tries 1 and 2, then matches at 3 and returns 3.
    /// </summary>
    internal static int FindBytes(byte[] b, byte[] e, int start)
	{
        int bIndex = start;
        int eIndex = 0;
        int bLen = b.Length;
        int eLen = e.Length;

        int returnValue = -1;
        // Last start position where e still fits; if e is longer than the rest of b this is below
        // start, the loop never runs and -1 is returned.
        int LastIndex = bLen - eLen;
        while (bIndex <= LastIndex && returnValue == -1)
        {
            // Each candidate is assumed to match until the inner loop proves otherwise.
            returnValue = bIndex;
            // bIndex and eIndex both advance while bytes agree. After a mismatch, bIndex restarts one
            // past the last candidate and eIndex resets, so overlapping candidates are still tried.
            while (eIndex < eLen && b[bIndex++] == e[eIndex++])
            {
            }
            if (eIndex != eLen)
            {
                eIndex = 0;
                bIndex = returnValue + 1;
                returnValue = -1;
            }
        }
        return returnValue;
	}

    internal static string[] SplitByPattern(string s)
    {
        // The same constant is removed as literal text from Base64 input in DecodeBase64Bytes.
        Regex re = new Regex(Constants.container.name_6378);
        return re.Split(s);
    }

    internal static string DecodeQuotedPrintableCharset(string Text, string Charset)
    {
         // An unknown or invalid charset name falls back to UTF-8 inside GetEncodingOrDefault, so
         // this never fails on the charset.
         Encoding currentEncoding = GetEncodingOrDefault(Charset);
         return DecodeQuotedPrintable(Text, currentEncoding);
    }

    internal static string DecodeQuotedPrintable(string Text, Encoding currentEncoding)
    {
        // Bytes are gathered in a stream and decoded with the encoding in one step at the end, so
        // multi-byte characters split across escapes are rebuilt correctly.
        byte[] bytes = new byte[1];
        Regex re = new Regex(Constants.container.name_6400);

        Text = Text.Replace(Constants.container.name_6408, String.Empty);
        Text = Text.Replace(Constants.container.name_6760, String.Empty);
        Text = Text.Replace(Constants.container.name_6912, String.Empty);

        int length = Text.Length;
        MemoryStream stream = new MemoryStream();        
        
        for (int pos = 0; pos < length; pos++)
        {
            // An '=' needs two characters after it to count as an escape: "=41" writes byte 0x41.
            // If the pair fails the pattern, nothing is written, but the '=' and both characters
            // are still skipped. A trailing "=" or "=4" falls to the else branch and is written
            // literally.
            if (Text[pos] == '=' && pos + 3 <= length)
            {
                string sBuffer = Text.Substring(pos + 1, 2);
                if (re.IsMatch(sBuffer))
                {
                    bytes[0] = Convert.ToByte(sBuffer, 16);
                    stream.WriteByte(bytes[0]);                    
                }
                pos += 2;
            }
            else
            {
                try
                {
                    // Plain characters are written as one byte each through the cast, so the text
                    // is treated as one byte per char before the final decode.
                    stream.WriteByte((byte)Text[pos]);
                }
                catch{}
            }
        }

        return currentEncoding.GetString(stream.ToArray());
    }

    internal static string DecodeQuotedPrintableUtf8(string Text)
    {
        return DecodeQuotedPrintable(Text, Encoding.UTF8);
    }

    /// <summary>
    /// Returns null for null input. Otherwise strips the pattern text and surrounding whitespace,
    /// and drops the last four characters when the text ends with the given suffix. It then tries a
    /// strict decode before the lenient one.
    /// </summary>
    internal static byte[] DecodeBase64Bytes(string Text)
    {
        byte[] returnValue = null;
        if (Text != null)
        {
            Text = Text.Replace(Constants.container.name_6378, String.Empty).Trim();
            if (Text.EndsWith(Constants.container.name_6928)) 
            {
                Text = Text.Substring(0, Text.Length - 4);
            }

            try
            {
                returnValue = Convert.FromBase64String(Text);
            }
            catch
            {
                try
                {
                    // The lenient path decodes four-character groups one by one and drops groups
                    // it cannot read.
                    returnValue = DecodeBase64Parts(Text);
                }
                catch (Exception ex)
                {
                    // The thrown message carries the inner exception and the cleaned input, which
                    // helps locate the bad data.
                    throw new Exception(Constants.container.name_6976 + ex.ToString() + Constants.container.name_7368 + Text);
                }
            }
        }

        return returnValue;
    }

    /// <summary>
    /// Pads the text with '=' up to a multiple of four, then decodes each four-character group on
    /// its own and appends the bytes. Example: 10 characters get "==" added, giving groups at 0, 4
    /// and 8. A group that throws is skipped, so later valid groups still decode.
    /// </summary>
    private static byte[] DecodeBase64Parts(string Text)
    {
        MemoryStream sBufferStrm = new MemoryStream();
        int pad = Text.Length % 4;
        if (pad > 0)
        {
            string padStr = new string('=', 4 - pad);
            Text += padStr;
        }

        for (int i = 0; i < Text.Length; i += 4)
        {
            string sBuffer = Text.Substring(i, 4);
            try
            {
                byte[] byteArray = Convert.FromBase64String(sBuffer);
                sBufferStrm.Write(byteArray, 0, byteArray.Length);
            }
            catch { } //Zählt das Zeichen nicht zur Zeichenkette
        }
        return sBufferStrm.ToArray();
    }

    internal static string DecodeBase64Utf8(string Text)
    {
        return DecodeBase64Text(Text, Encoding.UTF8);
    }

    internal static string DecodeBase64Charset(string Text, string Charset)
    {
        Encoding currentEncoding = GetEncodingOrDefault(Charset);
        return DecodeBase64Text(Text, currentEncoding);
    }

    /// <summary>
    /// Null input returns null here, before DecodeBase64Bytes would return null and make GetString
    /// fail.
    /// </summary>
    internal static string DecodeBase64Text(string Text, Encoding currentEncoding)
    {
        if (Text == null) return null;
        return currentEncoding.GetString(DecodeBase64Bytes(Text));
    }

    internal static Encoding GetEncodingOrDefault(string charset)
    {
        Encoding returnValue = Encoding.UTF8;
        try
        {
            // Any exception from the lookup, such as an unknown or null name, leaves the UTF-8
            // default in place.
            returnValue = Encoding.GetEncoding(charset);
        }
        catch { }
        return returnValue;
    }

    /// <summary>
    /// Returns a list whose first item is the bytes before the first marker, or an empty array when
    /// the buffer starts with it. Each following item is the content after a marker. If the marker
    /// never occurs, the list holds the original array itself, not a copy.
    /// </summary>
    internal static ArrayList SplitBinaryParts(byte[] b, byte[] e)
    {
        ArrayList returnValue = new ArrayList();

        int eLen = e.Length;
        int pos = 0;

        pos = FindBytes(b, e, pos);
        ArrayList alPosition = new ArrayList();
        while (pos > -1)
        {
            alPosition.Add(pos);
            // Searching resumes after the whole marker, so matches never overlap.
            pos = FindBytes(b, e, pos + eLen);
        }

        if (alPosition.Count > 0)
        {
            int[] IndexArray = (int[])alPosition.ToArray(typeof(int));

            pos = IndexArray[0];
            if (pos == 0)
            {
                returnValue.Add(new byte[0]);
            }
            else
            {
                byte[] preamble = new byte[pos];
                Array.Copy(b, 0, preamble, 0, pos);
                returnValue.Add(preamble);
            }

            // Example: b = "AB--X\r\nhello\r\n--X", e = "--X". Markers sit at 2 and 14, giving
            // preamble "AB". The first segment starts at 5, skips the CRLF to 7, ends at 14 and
            // trims the trailing CRLF, which yields "hello". The second starts at 17 = end and is
            // not added.
            for (int i = 0; i < IndexArray.Length; i++)
            {
                pos = IndexArray[i];
                int end = b.Length;
                if (i + 1 < IndexArray.Length)
                {
                    end = IndexArray[i + 1];
                }
                
                pos += eLen;
                // A CRLF right after the marker belongs to the separator line and is excluded from
                // the part.
                if (pos + 1 < b.Length && b[pos] == 13 && b[pos + 1] == 10) pos += 2;
                if (end > pos)
                {
                    int len = end - pos;
                    try
                    {
                        // A CRLF just before the next marker, or before the end of the buffer, is
                        // also trimmed off.
                        if (((pos + len) > 2) && (b[pos + len - 2] == 13) && (b[pos + len - 1] == 10))
                        {
                            len = len - 2;
                        }
                    }
                    catch{}

                    byte[] sBuffer = new byte[len];
                    Array.Copy(b, pos, sBuffer, 0, len);
                    returnValue.Add(sBuffer);
                }
            }
        }
        else
        {
            returnValue.Add(b);
        }
        return returnValue;
    }

    /// <summary>
    /// Splits on ',' or ';' unless inside double quotes, so "\"Doe, J\" &lt;a@x&gt;; b@y" gives two
    /// entries. Quote characters are kept, entries are trimmed and empty ones are dropped. Null or
    /// blank input gives an empty array.
    /// </summary>
    internal static string[] SplitAddressList(string Input)
    {
        if (Input == null || Input.Trim().Length == 0) return new string[0];

        StringCollection stringList = new StringCollection();
        string[] returnValue;

        String param = String.Empty;

        bool inQuotes = false;
        char c;
        System.CharEnumerator ch = Input.GetEnumerator();
        while (ch.MoveNext())
        {
            c = ch.Current;
            if (c == '\"')
            {
                // A lone unmatched quote keeps the rest of the string in quoted mode, so no
                // further splits happen.
                inQuotes = !inQuotes;
            }
            if (!inQuotes && (c == ',' || c == ';'))
            {
                param = param.Trim();
                if (param.Length > 0)
                {
                    stringList.Add(param);
                    param = String.Empty;
                }
            }
            else
            {
                param += c.ToString();
            }
        }
        if (param.Trim().Length > 0) stringList.Add(param.Trim());

        returnValue = new string[stringList.Count];
        stringList.CopyTo(returnValue, 0);

        return returnValue;
    }

    /// <summary>
    /// Decodes the header value, sanitizes it, and returns only the last path segment via
    /// FileInfo.Name. If decoding throws, the result is empty. If FileInfo throws, the sanitized
    /// value is returned as is.
    /// </summary>
    internal static string ExtractFileName(string sFileName)
    {
        if (sFileName == null) return null;
        if (sFileName.Trim() == String.Empty) return String.Empty;

        string returnValue = String.Empty;
        try
        {
            returnValue = SanitizeFileName(MHTHeader.DecodeHeaderValue(sFileName));
            FileInfo oFile = new FileInfo(returnValue);
            returnValue = oFile.Name;
        }
        catch { }

        return returnValue;
    }

    /// <summary>
    /// Trims the name and replaces characters from MHT.InvalidPathChars, except its final entry,
    /// with '_'.
    /// </summary>
    internal static string SanitizeFileName(string sFileName)
    {
        if (sFileName == null) return null;

        sFileName = sFileName.Trim();
        if (sFileName.Length == 0) return String.Empty;

        if (sFileName.IndexOfAny(MHT.InvalidPathChars) > -1)
        {
            for (int i = 0; i < MHT.InvalidPathChars.Length - 1; i++)
            {
                sFileName = sFileName.Replace(MHT.InvalidPathChars[i], '_');
            }
        }

        return sFileName;
    }    

    internal static string DecodeUtf7Text(string Input)
    {
        if (Input == null || Input.Length == 0) return string.Empty;
        // The string's characters are taken as ASCII bytes and then read as UTF-7, so '+'-prefixed
        // runs turn back into Unicode text.
        return Encoding.UTF7.GetString(Encoding.ASCII.GetBytes(Input));
    }

    /// <summary>
    /// Returns the first part whose lowercased ContentType contains Language at an index above zero
    /// and that meets one of four rules on ContentId, FileName and ContentBase. Language is matched
    /// against lowercased text, so an uppercase Language never matches. Returns null for a null or
    /// empty container or when nothing qualifies.
    /// </summary>
    internal static MimePart FindMatchingPart(ArrayList Container, string Language)
    {
        if ((Container == null) || (Container.Count == 0)) return null;

        MimePart returnValue = null;
        for (int i = 0; i < Container.Count; i++)
        {
            MimePart oPart = (MimePart)Container[i];

            string ContentId = oPart.ContentId;
            string FileName = oPart.FileName;
            string ContentBase = oPart.ContentBase;
            string ContentType = oPart.ContentType;

            // First preference within a part: the part has no Content-ID, file name or
            // Content-Base at all.
            if (ContentId.Length == 0 && FileName.Length == 0 && ContentBase.Length == 0 && ContentType.ToLower(CultureInfo.CurrentCulture).IndexOf(Language) > 0)
            {
                returnValue = oPart;
            }
            else if (ContentId.Length == 0 &&
                     ContentBase.Length == 0 &&
                     ContentType.ToLower(CultureInfo.CurrentCulture).IndexOf(Language) > 0 &&
                     FileName.ToLower(CultureInfo.CurrentCulture) == Constants.container.name_8016)
            {
                returnValue = oPart;
            }
            else if (ContentBase.Length == 0 && ContentType.ToLower(CultureInfo.CurrentCulture).IndexOf(Language) > 0)
            {
                if (FileName == null)
                {
                    returnValue = oPart;
                }
                else if (FileName != null && FileName.ToLower(CultureInfo.CurrentCulture) == Constants.container.name_8016)
                {
                    returnValue = oPart;
                }
            }
            else if (FileName == null || FileName.Length == 0)
            {
                // Parts that do have a Content-Base only qualify when Language itself contains the
                // second constant.
                if (ContentBase.Length > 0 &&
                    ContentType.ToLower(CultureInfo.CurrentCulture).IndexOf(Language) > 0 &&
                    Language.ToLower(CultureInfo.CurrentCulture).IndexOf(Constants.container.name_8056) > -1)
                {
                    returnValue = oPart;
                }
            }
            // The loop stops at the first qualifying part, so list order decides between several
            // candidates.
            if (returnValue != null) break;
        }
        return returnValue;
    }

    /// <summary>
    /// Expects a five-character offset such as "+0200" and moves the time the opposite way: "+0200"
    /// subtracts two hours and "-0130" adds one hour thirty. Any other length, or unparseable
    /// digits, returns the date unchanged.
    /// </summary>
    private static DateTime ParseDifference(string Difference, DateTime dDate)
    {
        try
        {
            if (Difference.Length == 5)
            {
                int sign = -1;
                if (Difference[0] == '-') sign = 1;
                int Stunden = int.Parse(Difference.Substring(1, 2)) * sign;
                int Minuten = int.Parse(Difference.Substring(3, 2)) * sign;
                dDate = dDate.AddMinutes(Minuten);
                dDate = dDate.AddHours(Stunden);
            }
        }
        catch { }
        return dDate;
    }

    /// <summary>
    /// When both markers are found with at least one character between them, returns the trimmed
    /// text before the opening marker's last character; otherwise returns the input unchanged.
    /// </summary>
    private static string RemoveBrackets(string Text)
    {
        string Bracket1 = Constants.container.name_8112;
        string Bracket2 = Constants.container.name_8120;

        String returnValue = Text;
        int Pos1 = Text.IndexOf(Bracket1) + Bracket1.Length - 1;
        int Pos2 = Text.LastIndexOf(Bracket2);
        int Len = Pos2 - Pos1 - 1;
        if (Pos1 > -1 && Pos2 > -1 && Len > 0) returnValue = Text.Substring(0, Pos1).Trim();
        return returnValue;
    }

    /// <summary>
    /// Only the whole-hour part of the local UTC offset is returned, so an offset of +05:30 gives
    /// 5.
    /// </summary>
    private static int GetTimeDifference()
    {
        TimeZone local = TimeZone.CurrentTimeZone;
        TimeSpan currentOffset = local.GetUtcOffset(DateTime.Now);
        int returnValue = currentOffset.Hours;
               
        return returnValue;
    }

    /// <summary>
    /// Splits the string with a regex and assigns each token to the first empty slot it fits,
    /// checking time, month, day and year in that order. A token that fits a filled slot may still
    /// take a later one. The slots are formatted into one string and parsed with the current
    /// culture. If parsing fails, the current local time is returned. A null Date throws from
    /// Regex.Split, outside the try.
    /// </summary>
    internal static DateTime ParseDate(string Date)
    {
        string[] DateParts = Regex.Split(Date, Constants.container.name_8144);
        string ParseMonth = String.Empty;
        string Month = String.Empty;
        string ParseYear = String.Empty;
        string ParseTime = String.Empty;
        string ParseDay = String.Empty;
        int n;

        for (n = 0; n < DateParts.Length; n++)
        {
            string currentPart = DateParts[n];

            if (ParseTime == String.Empty && IsTime(currentPart))
            {
                ParseTime = currentPart;
                continue;
            }
            // The token is lowercased before the lookup, so month names match regardless of case.
            if (ParseMonth == String.Empty && IsMonth(currentPart.ToLower(CultureInfo.CurrentCulture), out Month))
            {
                ParseMonth = Month;
                continue;
            }
            if (ParseDay == String.Empty && IsDay(currentPart))
            {
                ParseDay = currentPart;
                continue;
            }
            if (ParseYear == String.Empty && IsYear(currentPart))
            {
                ParseYear = currentPart;
                continue;
            }
        }
        DateTime returnValue = System.DateTime.Now; 

        try
        {
            string DateString = String.Format(
                                             Constants.container.name_8224,
                                             ParseDay,
                                             ParseMonth,
                                             ParseYear,
                                             ParseTime);

            returnValue = System.DateTime.Parse(DateString);            
        }
        catch { }

        return returnValue;
    }

    private static bool IsTime(string sText)
    {
        string pattern = Constants.container.name_8236;
        return Regex.IsMatch(sText, pattern);
    }

    /// <summary>
    /// A day is one or two characters that pass IsNumber, e.g. "7" or "31".
    /// </summary>
    private static bool IsDay(string sText)
    {
        bool returnValue = false;
        if (sText.Length == 1 || sText.Length == 2) returnValue = IsNumber(sText);
        return returnValue;
    }

    /// <summary>
    /// Accepts digits with at most one '.', so "12." and "1.5" pass but "1.2.3" fails; an empty
    /// string passes.
    /// </summary>
    private static bool IsNumber(string sText)
    {
        bool b = false;
        for (int i = 0; i < sText.Length; i++)
        {
            if (sText[i] == '.')
            {
                if (b) return false;
                b = true;
                continue;
            }
            if (!Char.IsNumber(sText[i])) return false;
        }

        return true;
    }

    private static bool IsMonth(string Text, out string result)
    {
        bool returnValue = false;
        result = String.Empty;

        switch(Text)
        {
            case Constants.container.name_8256:
                returnValue = true;
                result = Constants.container.name_8704;
                break;
            case Constants.container.name_8280:
                returnValue = true;
                result = Constants.container.name_8712;
                break;
            case Constants.container.name_8296:
                returnValue = true;
                result = Constants.container.name_8720;
                break;
            case Constants.container.name_8312:
                returnValue = true;
                result = Constants.container.name_8728;
                break;
            case Constants.container.name_8328:
                returnValue = true;
                result = Constants.container.name_8736;
                break;
            case Constants.container.name_8344:
                returnValue = true;
                result = Constants.container.name_8744;
                break;
            case Constants.container.name_8360:
                returnValue = true;
                result = Constants.container.name_8752;
                break;
            case Constants.container.name_8376:
                returnValue = true;
                result = Constants.container.name_8760;
                break;
            case Constants.container.name_8400:
                returnValue = true;
                result = Constants.container.name_8768;
                break;
            case Constants.container.name_8416:
                returnValue = true;
                result = Constants.container.name_8776;
                break;
            case Constants.container.name_8432:
                returnValue = true;
                result = Constants.container.name_8784;
                break;
            case Constants.container.name_8440:
                returnValue = true;
                result = Constants.container.name_8792;
                break;
        }
        return returnValue;
    }

    /// <summary>
    /// A year is four number characters whose first two parse above 18: "2004" passes (20), while
    /// "1850" fails (18).
    /// </summary>
    private static bool IsYear(string sText)
    {
        bool returnValue = false;
        if (sText.Length == 4 && IsNumber(sText))
        {
            int Century = int.Parse(sText.Substring(0, 2));
            if (Century > 18) returnValue = true;
        }
        return returnValue;
    }   
 
    /// <summary>
    /// Uppercases the token and maps known values through the switch. Anything else returns the
    /// regex match found in the original token, or the default constant when there is no match.
    /// </summary>
    private static string IsWeekday(string sValue)
    {
        string returnValue = Constants.container.name_8800;
        string tValue = sValue.ToUpper(CultureInfo.CurrentCulture);

        switch (tValue)
        {
            case Constants.container.name_8512:
            case Constants.container.name_8608:
                returnValue = Constants.container.name_8800;
                break;
            case Constants.container.name_8632:
                returnValue = Constants.container.name_8808;
                break;
            case Constants.container.name_8664:
            case Constants.container.name_8696:
                returnValue = Constants.container.name_8816;
                break;
            case Constants.container.name_8640:
            case Constants.container.name_8616:
                returnValue = Constants.container.name_8824;
                break;
            case Constants.container.name_8680:
            case Constants.container.name_8656:
                returnValue = Constants.container.name_8832;
                break;
            case Constants.container.name_8624:
                returnValue = Constants.container.name_8840;
                break;
            default:
                Match regMatch = Regex.Match(sValue, Constants.container.name_8848);
                if (regMatch.Success)
                {
                    returnValue = regMatch.Value;
                }
                else
                {
                    returnValue = Constants.container.name_8800;
                }
                break;
        }

        return returnValue;
    }

}
