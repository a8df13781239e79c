/*
 * Static helpers that encode text and bytes as Base64 or Quoted-Printable, fold encoded values
 * into length-limited segments between decoded prefix and suffix markers, read files and streams
 * into byte arrays, and work out paths, URIs, dates and content-type data. EncodeBody chooses
 * EncodeStringBase64 or EncodeStringQp. EncodeStringQp and EncodeHeader both run
 * QuotedPrintableEncodeBytes first, remove the soft breaks it inserted, and then fold the result
 * again with their own limit. Three static hashtables are built lazily on first use and then
 * shared by all callers. Most string literals pass through StringDecoder.Decode at run time, so
 * markers, separators and table entries exist only in decoded form.
 */
using System;
using System.Text.RegularExpressions;
using System.Text;
using System.IO;
using System.Collections;
using System.Collections.Specialized;
using System.Reflection;
using System.Web;
using System.Web.UI;
using System.Globalization;
using aspNetMHT;

/// <summary>
/// Миссия класса - содержать все служебные методы и, по возможности, статические методы.
/// </summary>
internal class MimeTextUtility
{
	/// <summary>
	/// Every member is static and none reads instance state, so an instance carries nothing;
	/// callers go through the static methods.
	/// </summary>
	internal MimeTextUtility()
	{
	}

	#region [ PUBLIC ]

	/// <summary>
	/// Перекодирует строку в соответствии с указанной кодировкой.
	/// </summary>
	/// <param name="str">перекодируемая строка</param>
	/// <param name="encoding">кодировка, которая будет использоваться для перекодировки</param>
	/// <param name="encodingType">способ кодировки строки</param>
	/// <param name="curChar">разделяющий символ</param>
	/// <returns>результат перекодирования</returns>
	internal static string EncodeBody(string str, string encoding, MHTEncoding encodingType, char curChar)
	{
		// resStr starts as the input, so every path that skips encoding returns the original
		// reference, including a null str.
		string resStr = str;
		// Если кодировка не указана, то перекодирование не требуется.
		if ((encoding == null) || (String.Compare(encoding.Trim(),String.Empty)==0))
		{
			return resStr;
		}
		// Для 7bit перекодирование не требуется.
		if ( encodingType == MHTEncoding.Bit7 )
		{
			return resStr;
		}
		// выполняем перекодирование
		// Base 64
		if ( encodingType == MHTEncoding.Base64 )
		{
			// EncodeStringBase64 returns its prefix followed by its suffix even when str is null,
			// so a null body comes back as that pair rather than as null.
			resStr = EncodeStringBase64(str,encoding,curChar);
		}
		// Quoted Printable
		else if ( encodingType == MHTEncoding.QuotedPrintable )
		{
			resStr = EncodeStringQp(str,encoding,curChar);
		}

		// Any encodingType other than Bit7, Base64 and QuotedPrintable falls through here with the
		// input unchanged.
		return resStr;
	}

	#endregion

	#region[ PRIVATE ]

	/// <summary>
	/// Преобразует строку в формат Base64 в виде =?charset?B?String?=.
	/// Для очень длинных строк вставляется перенос и новый заголовок, чтобы каждая строка не превышала допустимую длину заголовка.
	/// </summary>
	/// <param name="str">перекодируемая строка</param>
	/// <param name="encoding">кодировка</param>
	/// <param name="curChar">разделяющий символ</param>
	/// <returns>Возвращает строку, преобразованную в Base64</returns>
	private static string EncodeStringBase64(string str, string encoding, char curChar)
	{
		// Only tab and space are kept as the continuation character; any other value becomes a
		// space, so the character written after each inserted break is always one of the two.
		switch(curChar)
		{
			case '\t':
				break;
			case ' ':
				break;
			default:
				curChar = ' ';
				break;
		}
		// startStr places the caller's encoding name between two decoded markers. Its length and
		// the length of endStr are subtracted from the line budget below, so a longer charset name
		// leaves less room in each segment.
		string startStr = StringDecoder.Decode("ᒦᒨ")+encoding+StringDecoder.Decode("ᒨᒫᒨ");
		string endStr = StringDecoder.Decode("ᒨᒦ");
		// With a null str the result is just the prefix followed by the suffix.
		string returnStr = startStr+endStr;
		if (str!=null) 
		{
			// MHTUtility.GetEncoding resolves the charset name, the text becomes bytes in that
			// encoding, and the bytes become one unbroken Base64 string.
			Encoding enc = MHTUtility.GetEncoding(encoding);
			string enStr = Convert.ToBase64String(enc.GetBytes(str));
			int strLength = enStr.Length;
			
			int prefixLength = startStr.Length;
			int suffixLength = endStr.Length;
			// Допустимая длина закодированной части строки.

			int outLength = maxHeaderLength-prefixLength-suffixLength;

			// outLength is what is left of maxHeaderLength after the prefix and suffix. For
			// example, if the two take 16 characters together, outLength is 56, and a
			// 120-character encoded string takes this splitting branch.
			if ( strLength > outLength )
			{
				// Base64 maps every 4 characters to 3 bytes, so cutting only at multiples of 4
				// lets each segment decode on its own.
				if ( outLength > 3 )
				{
					// The limit is lowered to a multiple of 4, so a limit of 57 becomes 56. This
					// is done only when the limit is above 3.
					if ( outLength % 4 != 0 )
					{
						outLength -= outLength % 4;
					}
				}
				// cnt is the number of breaks to insert, floor(strLength / outLength). With 120
				// characters and outLength 56 that is floor(2.14) = 2, giving segments of 56, 56
				// and 8 characters.
				int cnt = Convert.ToInt32(Math.Floor(Convert.ToDouble(strLength)/Convert.ToDouble(outLength)));
				StringBuilder sb = new StringBuilder(enStr);

				#region Перенос и обработка очень длинных строк
				
				// Если строка очень длинная, то обрабатываем ее таким образом, чтобы каждая строка не превышала максимальный лимит.
				string insStr = endStr + StringDecoder.Decode("ᑶᑳ") + curChar + startStr;
				// insStr closes the current segment, then adds a decoded break, the continuation
				// character and a fresh prefix. Its length matters because every insertion shifts
				// all later characters in the builder.
				int insLength = insStr.Length;
				// Начинаем обработку строки с позиции outLength.
				int cur = outLength;
				while ( cnt >= 1 )
				{
					// cur indexes the growing builder. After an insertion at 56, the next cut
					// falls at 56 + insLength + 56, which is 56 more original characters past the
					// inserted text.
					sb.Insert(cur,insStr);
					cur = cur + insLength + outLength;
					cnt = cnt - 1;
				}
				// Формируем итоговый код и вставляем в него обработанную строку
				returnStr = startStr + sb.ToString() + endStr;
				#endregion
			}
			else
			{
				// Строка не слишком длинная и умещается в одну строку.
				returnStr = startStr + enStr + endStr;
			}
		}
		
		return returnStr; 
	}

	/// <summary>
	/// Преобразует строку в формат Quoted Printable в виде =?charset?Q?String?=.
	/// </summary>
	/// <param name="str">перекодируемая строка</param>
	/// <param name="encoding">кодировка</param>
	/// <param name="curChar">разделяющий символ</param>
	/// <returns>Возвращает строку, преобразованную в Quoted Printable</returns>
	private static string EncodeStringQp(string str, string encoding, char curChar)
	{
		// Same rule as the Base64 path: only a tab or a space survives as the continuation
		// character.
		switch(curChar)
		{
			case '\t':
				break;
			case ' ':
				break;
			default:
				curChar = ' ';
				break;
		}
		// This prefix differs from the Base64 one only in its middle decoded marker. The encoding
		// name still sits between the outer markers.
		string startStr = StringDecoder.Decode("ᒦᒨ")+encoding+StringDecoder.Decode("ᒨᒺᒨ");
		string endStr = StringDecoder.Decode("ᒨᒦ");
		string returnStr = startStr+endStr;
		// The encoding is resolved even when str is null, although the result is used only for
		// non-null input.
		System.Text.Encoding enc = MHTUtility.GetEncoding(encoding);
		if ( str != null )
		{
			// QuotedPrintableEncodeText returns Empty for an empty string, which leaves nothing
			// between prefix and suffix.
			str = QuotedPrintableEncodeText(str,enc);
			// Затем заменяем спец символы и убираем мягкие переносы строк
			str = str.Replace(StringDecoder.Decode("ᒉ"),StringDecoder.Decode("ᓈ"));
			str = str.Replace(StringDecoder.Decode("ᒨ"),StringDecoder.Decode("ᒦᒜᒯ"));
			str = str.Replace(StringDecoder.Decode("ᒦᑶᑳ"),String.Empty);
			int strLength = str.Length;

			int prefixLength = startStr.Length;
			int suffixLength = endStr.Length;
			// Допустимая длина закодированной части строки.

			int outLength = maxHeaderLength-prefixLength-suffixLength;

			// Above the budget the text is copied character by character, and each segment is
			// closed with endStr and reopened with a break, the continuation character and
			// startStr.
			if ( strLength > outLength )
			{
				// Four characters of slack are left below outLength for the look-ahead further
				// down. With outLength 56, rstrLength is 52.
				int rstrLength = outLength - 4; // Длина строки
				StringBuilder sb = new StringBuilder();
				sb.Append(startStr);
				int pos = 0;
				for ( int i = 0; i < strLength; i++ )
				{
					sb.Append(str.Substring(i,1));
					pos++;
					// This fires after rstrLength + 1 characters; with outLength 56 that is after
					// 53 characters.
					if ( pos > rstrLength )
					{
						// Не разрываем закодированный знак.
						if ( i + 1 < strLength )
						{
							sb.Append(str.Substring(i+1,1));
							i++;
							if ( i + 1 < strLength )
							{
								if ( str.Substring(i+1,1) != StringDecoder.Decode("ᒦ") )
								{
									sb.Append(str.Substring(i+1,1));
									i++;
									if ( i + 1 < strLength )
									{
										if ( str.Substring(i+1,1) != StringDecoder.Decode("ᒦ") )
										{
											sb.Append(str.Substring(i+1,1));
											i++;
										}
									}
								}
							}
						}
						// No break is written after the final character, so the output never ends
						// with an empty segment.
						if ( i + 1 < strLength )
						{
							sb.Append(endStr);
							sb.Append(StringDecoder.Decode("ᑶᑳ"));
							sb.Append(curChar);
							sb.Append(startStr);
						}
						// The look-ahead characters belong to the segment just closed, so the
						// count for the new segment starts at zero.
						pos = 0;
					}
				}

				// The last segment is closed here, and this branch returns directly instead of
				// going through returnStr.
				sb.Append(endStr);
				return sb.ToString();
			}
			else
			{
				returnStr = startStr + str + endStr;
			}
		}
		return returnStr;
	}

	/// <summary>
	/// Кодирует значение заголовка в Quoted Printable, если в нем есть символы вне ASCII или оно слишком длинное.
	/// Переводы строк из значения удаляются.
	/// </summary>
	/// <param name="str">строка, которую предстоит закодировать</param>
	/// <param name="encoding">кодировка</param>
	/// <returns>закодированная строка</returns>
	internal static string EncodeHeader(string str, string encoding)
	{
		// A null value yields an empty string, not an encoded word.
		if (str==null)
		{
			return String.Empty;
		}
		// Both decoded characters are removed everywhere before NeedsEncoding runs, so they count
		// neither toward its length test nor toward the output.
		str = str.Replace(StringDecoder.Decode("ᑶ"),String.Empty).Replace(StringDecoder.Decode("ᑳ"),String.Empty);
		// Values that are short enough and contain only ASCII are returned as plain text, already
		// stripped.
		if ( !NeedsEncoding(str) )
		{
			return str;
		}
		// Only null is replaced by the decoded default name. An empty but non-null name is kept:
		// startStr embeds it as given, while GetEncodingByName turns it into Encoding.Default.
		if (encoding==null)
		{
			encoding = StringDecoder.Decode("ᓞᓝᓏᒖᒡ");
		}

		string startStr = StringDecoder.Decode("ᒦᒨ")+encoding+StringDecoder.Decode("ᒨᒺᒨ");
		string endStr = StringDecoder.Decode("ᒨᒦ");
		string returnStr = startStr+endStr;
		if (str!=null)
		{
			// EncodeStringWithCharset resolves the name through GetEncodingByName, so an unknown
			// name becomes Encoding.Default. The first replacement maps a decoded character to a
			// three-character decoded escape, whereas EncodeStringQp uses a one-character
			// substitute.
			string encoded = EncodeStringWithCharset(str,encoding).Replace(StringDecoder.Decode("ᒉ"),StringDecoder.Decode("ᒦᒛᒙ"));

			encoded = encoded.Replace(StringDecoder.Decode("ᒨ"),StringDecoder.Decode("ᒦᒜᒯ"));
			// Soft breaks from QuotedPrintableEncodeBytes are removed, so only the folding loop
			// below splits the value.
			encoded = encoded.Replace(StringDecoder.Decode("ᒦᑶᑳ"),String.Empty);
			int strLength = encoded.Length;
			
			int prefixLength = startStr.Length;
			int suffixLength = endStr.Length;
			// Допустимая длина закодированной части строки.

			int outLength = Limits.MaxSize-prefixLength-suffixLength;

			// The budget here comes from Limits.MaxSize rather than maxHeaderLength, so header
			// folding and body folding can use different widths.
			if ( strLength > outLength )
			{
				// Four characters of slack are kept for the look-ahead, just as rstrLength does in
				// EncodeStringQp, so no segment exceeds outLength.
				int lstrLength = outLength - 4; // Длина строки
				StringBuilder sb = new StringBuilder();
				sb.Append(startStr);
				int pos = 0;
				for ( int i = 0; i < strLength; i++ )
				{
					sb.Append(encoded.Substring(i,1));
					pos++;
					if ( pos > lstrLength )
					{
						// Не разрываем закодированный знак.
						if ( i + 1 < strLength )
						{
							sb.Append(encoded.Substring(i+1,1));
							i++;
							if ( i + 1 < strLength )
							{
								if ( encoded.Substring(i+1,1) != StringDecoder.Decode("ᒦ") )
								{
									sb.Append(encoded.Substring(i+1,1));
									i++;
									if ( i + 1 < strLength )
									{
										if ( encoded.Substring(i+1,1) != StringDecoder.Decode("ᒦ") )
										{
											sb.Append(encoded.Substring(i+1,1));
											i++;
										}
									}
								}
							}
						}
						// Between segments this writes a fixed decoded three-character sequence in
						// place of a caller-chosen continuation character, then a new startStr.
						if ( i + 1 < strLength )
						{
							sb.Append(endStr);
							sb.Append(StringDecoder.Decode("ᑶᑳᑲ")+startStr);
						}
						pos = 0;
					}
				}

				// The last segment is closed here, and the result leaves through returnStr.
				sb.Append(endStr);
				returnStr = sb.ToString();
			}
			else
			{
				returnStr = startStr + encoded + endStr;
			}
		}
		return returnStr;
	}

	/// <summary>
	/// Проверяет, требуется ли кодирование строки: строка слишком длинная или содержит символы вне ASCII.
	/// </summary>
	private static bool NeedsEncoding(string str)
	{
		// Length alone can force encoding: a value of exactly Limits.MaxSize characters or more is
		// folded by EncodeHeader even when it is pure ASCII.
		if (str.Length >= Limits.MaxSize)
		{
			return true;
		}
		bool result = false;
		foreach (char ch in str.ToCharArray())
		{
			// Any UTF-16 code unit above 127 is outside ASCII, and the scan stops at the first one
			// it meets.
			if (ch > 127)
			{
				result = true;
				break;
			}
		}
		return result;
	}

	/// <summary>
	/// Кодирует строку в QuotedPrintable с кодировкой, заданной именем.
	/// </summary>
	internal static string EncodeStringWithCharset(string str, string encoding)
	{
		// An empty or unknown charset name becomes Encoding.Default through GetEncodingByName
		// instead of throwing.
		Encoding Enc = GetEncodingByName(encoding);
		return QuotedPrintableEncodeText(str,Enc);
	}

	/// <summary>
	/// Кодирует строку в QuotedPrintable
	/// </summary>
	/// <param name="str">кодируемая строка</param>
	/// <param name="encoding">кодировка строки</param>
	/// <returns>закодированная строка</returns>
	internal static string QuotedPrintableEncodeText(string str, Encoding encoding)
	{
		// Null and empty input both give Empty, so callers never receive null. For non-empty text
		// the encoding must be non-null, because GetBytes is called on it.
		if (str == null || str.Length==0)
		{
			return String.Empty;
		}
		return QuotedPrintableEncodeBytes(encoding.GetBytes(str));
	}

	/// <summary>
	/// Кодирует массив байт в QuotedPrintable
	/// *' ' (space) character (0x20)
	/// *Control characters (0x01-0x1f and 0x7f)
	/// </summary>
	/// <param name="arr">массив, кодируемый в QuotedPrintable</param>
	/// <returns>закодированная строка</returns>
	internal static string QuotedPrintableEncodeBytes(byte[] arr)
	{
		// Bytes are mapped one at a time. pos tracks the length of the current output line so that
		// a soft break can be written once the line passes lstrLength.
		StringBuilder sb = new StringBuilder();
		int lstrLength = 72; // Длина строки
		int pos = 0;
		byte tmp = 0;
		for (int byteCnt = 0; byteCnt < arr.Length; byteCnt++)
		{
			// Для подстановки переноса строки
			if (pos > lstrLength)
			{
				// This decoded sequence is the one that EncodeStringQp and EncodeHeader later
				// remove before doing their own folding.
				sb.Append(StringDecoder.Decode("ᒦᑶᑳ")); 
				pos = 0;
			}

			tmp = arr[byteCnt];
			if (tmp == 32 || tmp == 9) // пробел или табуляция
			{
				// Если знак табуляции или пробела стоит в конце строки, то он кодируется
				if (byteCnt + 1 < arr.Length && arr[byteCnt+1] == 13)
				{
					// The escape is the decoded marker plus the byte written with a decoded format
					// string, and pos grows by 3 for it.
					sb.Append(StringDecoder.Decode("ᒦ")+tmp.ToString(StringDecoder.Decode("ᓁᒛ")));
					pos+=3;
				}
				else
				{
					sb.Append((char)tmp);
					pos++;
				}
			}
			// Перенос строки \r\n сохраняется как есть
			else if (tmp == 13)
			{
				// Only the pair 13, 10 passes through as a line break; both bytes are consumed and
				// pos resets. A lone 13 is escaped. A lone 10 reaches the branch below, because it
				// is under 33.
				if (byteCnt + 1 < arr.Length && arr[byteCnt+1] == 10)
				{
					sb.Append(StringDecoder.Decode("ᑶᑳ"));
					byteCnt++;
					pos = 0;
				}
				else
				{
					sb.Append(StringDecoder.Decode("ᒦ")+tmp.ToString(StringDecoder.Decode("ᓁᒛ")));
					pos += 3;
				}
			}
			// Все эти символы пусть кодируются.
			else if (tmp < 33 || tmp > 126 || tmp == 61)
			{
				// Every byte below 33 or above 126 is escaped, and byte 61 is escaped as well; all
				// other printable bytes are copied as characters.
				sb.Append(StringDecoder.Decode("ᒦ")+tmp.ToString(StringDecoder.Decode("ᓁᒛ")));
				pos += 3;
			}
			// ... Все прочие оставляем в покое.
			else
			{
				sb.Append((char)tmp);
				pos++;
			}
		}
		
		// Если последний символ - пробел или табуляция, добавляем мягкий перенос.
		if (tmp == 9 || tmp == 32)
		{
			// tmp still holds the last byte read, and when that is a tab or a space a decoded soft
			// break follows it. For an empty array tmp stays 0, and when input ends with a 13, 10
			// pair tmp is 13, so nothing is added in either case.
			sb.Append(StringDecoder.Decode("ᒦᑶᑳ")); 
		}

		return sb.ToString();
	}

	/// <summary>
	/// Кодирует массив байт в Base64 с переносом строк
	/// </summary>
	/// <param name="arr">массив, кодируемый в Base64</param>
	/// <returns>закодированная строка</returns>
	internal static string Base64EncodeBytes(byte[] arr)
	{
		// Null and empty input give Empty; without this guard the do/while below would run once
		// even for zero bytes.
		if (arr == null || arr.Length == 0)
		{
			return String.Empty;
		}

		// 57 input bytes encode to exactly 76 Base64 characters (57 / 3 * 4). Since 57 is a
		// multiple of 3, no full line carries padding.
		int lstrLength = 57; // Длина строки
		StringBuilder sb = new StringBuilder(arr.Length);
		
		int alen = arr.Length;
		int ch = 0;
		do 
		{
			// With 120 bytes, offsets 0 and 57 each have more than 57 bytes left and are written
			// with a trailing decoded break. Offset 114 writes the last 6 bytes as 8 characters
			// with no break. With exactly 114 bytes, the chunk at 57 has 57 left, which is not
			// more, so no break follows it.
			if (alen-ch > lstrLength)
			{
				sb.Append(System.Convert.ToBase64String(arr,ch,lstrLength) +StringDecoder.Decode("ᑶᑳ"));
			}
			else
			{
				sb.Append(System.Convert.ToBase64String(arr,ch,alen-ch));
			}
			ch = ch + lstrLength;
		} while (ch < alen);

		return sb.ToString();
	}

	/// <summary>
	/// Кодирует строку в Base64 с кодировкой, заданной именем.
	/// </summary>
	/// <param name="str">строка, которую предстоит закодировать</param>
	/// <param name="encoding">кодировка, в которой пребывала строка</param>
	/// <returns>закодированная строка</returns>
	internal static string Base64EncodeStringWithCharset(string str, string encoding)
	{
		// The charset name goes through GetEncodingByName, so an unknown name encodes with
		// Encoding.Default.
		Encoding Enc = GetEncodingByName(encoding);
		return Base64EncodeText(str,Enc);
	}

	/// <summary>
	/// Кодирует строку в Base64
	/// </summary>
	/// <param name="str">строка, которую предстоит закодировать</param>
	/// <param name="encoding">кодировка, в которой пребывала строка</param>
	/// <returns>закодированная строка</returns>
	internal static string Base64EncodeText(string str, Encoding encoding)
	{
		// A null Encoding falls back to Encoding.Default, and this is checked before the
		// empty-string case.
		if (encoding == null)
		{
			encoding = Encoding.Default;
		}

		if (str == null || str.Length==0)
		{
			return String.Empty;
		}
		return Base64EncodeBytes(encoding.GetBytes(str));
	}

	/// <summary>
	/// Кодирует массив байт в Base64 с переносом строк
	/// </summary>
	/// <param name="arr">массив, кодируемый в Base64</param>
	/// <returns>закодированная строка</returns>
	internal static string Base64EncodeBytesWrapped(byte[] arr)
	{
		// Same chunking as Base64EncodeBytes but with no null or empty guard. An empty array still
		// runs the loop once and yields an empty string from a zero-length conversion.
		int lstrLength = 57; // Длина строки
		StringBuilder sb = new StringBuilder(arr.Length);
		
		int alen = arr.Length;
		int ch = 0;
		do 
		{
			if (alen-ch > lstrLength)
			{
				sb.Append(System.Convert.ToBase64String(arr,ch,lstrLength) +StringDecoder.Decode("ᑶᑳ"));
			}
			else
			{
				sb.Append(System.Convert.ToBase64String(arr,ch,alen-ch));
			}
			ch = ch + lstrLength;
		} while (ch < alen);

		return sb.ToString();
	}

	/// <summary>
	/// Возвращает массив байтов из файла.
	/// Путь может быть указан в виде файлового URL.
	/// </summary>
	/// <param name="str">Путь файла</param>
	internal static byte[] LoadFileBytes(string str)
	{
		// Null or blank paths give an empty array instead of reaching File.OpenRead.
		byte[] arr = new byte[0];
		
		if (str == null) 
		{
			return arr;
		}
		str = str.Trim();
		if (str.Length==0)
		{
			return arr;
		}
		// A file URL prefix is stripped, leading separators are added until the path starts with a
		// doubled marker unless it starts with a drive letter, and then slashes are converted. This
		// turns a file URL into a local or UNC path. Percent escapes are not decoded here.
		if (str.ToLower().StartsWith(StringDecoder.Decode("ᓏᓒᓕᓎᒣᒘᒘ")) && str.Length>7)
		{
			// Seven prefix characters are removed, and the length test above guarantees that
			// something remains.
			str = str.Substring(7);
			// A slash in front of a drive letter is dropped; for example a remainder of
			// /C:/dir/a.txt becomes C:/dir/a.txt.
			if ( str.Length > 2 && str[0] == '/' && str[2] == ':' )
			{
				str = str.Substring(1);
			}
			// The loop ends once the colon sits at index 1 or the path starts with the doubled
			// decoded separator. Because that doubled marker is two copies of the prepended one,
			// at most two are added.
			while ( str.IndexOf(':') != 1 && ! str.StartsWith(StringDecoder.Decode("ᓅᓅ")) )
			{
				str = StringDecoder.Decode("ᓅ") + str;
			}
			str = str.Replace(StringDecoder.Decode("ᒘ"),StringDecoder.Decode("ᓅ"));
		}
		// The file length is passed as the expected size, so a file is normally read into one
		// buffer of exactly that size.
		FileStream fs = File.OpenRead(str);
		arr = ReadStreamBytesWithSize(fs,fs.Length);
		fs.Close();
		fs = null;
		return arr;
	}

	/// <summary>
	/// Читает данные из потока и помещает в массив байт.
	/// </summary>
	/// <param name="s">Поток</param>
	internal static byte[] ReadStreamBytes(Stream s)
	{
		// -1 tells ReadStreamBytesWithSize to start from its default buffer size.
		return ReadStreamBytesWithSize(s,-1);
	}

	/// <summary>
	/// Читает данные из потока и помещает в массив байт.
	/// </summary>
	/// <param name="s">Поток</param>
	/// <param name="fileSize">Ожидаемый размер данных</param>
	internal static byte[] ReadStreamBytesWithSize(Stream s, long fileSize)
	{
		// Any size below 1 starts with a 32768-byte buffer: the -1 from ReadStreamBytes, and also
		// 0 from an empty file, which then yields an empty array.
		if (fileSize < 1)
		{
			fileSize = 32768;
		}
		byte[] b = new byte[fileSize];
		int n = 0;
		int read;
		// Read may return fewer bytes than requested, so reading continues at offset n until it
		// returns 0.
		while ((read = s.Read(b,n,b.Length-n))>0)
		{
			n += read;
			// A full buffer does not prove the stream has ended, so one more byte is probed. A
			// result of -1 means the buffer already holds everything, and it is returned as is.
			// Otherwise the buffer doubles, the probed byte goes to index n, and reading resumes.
			if (n == b.Length)
			{
				int extra = s.ReadByte();
				if (extra == -1)
				{
					return b;
				}
				// Example with fileSize 4 and a 10-byte stream: 4 bytes fill the buffer and the
				// probe grows it to 8 with n = 5. Three more fill it and the next probe grows it
				// to 16 with n = 9. One more byte gives n = 10, the next read returns 0, and 10
				// bytes are copied out.
				byte[] grown = new byte[b.Length*2];
				Array.Copy(b,grown,b.Length);
				grown[n] = (byte) extra;
				b = grown;
				n++;
			}
		}
		// Only the n bytes actually read are returned, cut from the larger buffer.
		byte[] r = new byte[n];
		Array.Copy(b,r,n);
		return r;
	}

	/// <summary>
	/// Убирает префикс файлового URL и раскодирует оставшийся путь.
	/// </summary>
	/// <param name="path">закодированная строка</param>
	/// <returns>раскодированная строка</returns>
	internal static string UnescapeFileUrl(string path)
	{
		// The lowercased copy only decides how many characters to cut. The cut itself is applied
		// to the original path, so its case is kept.
		string str = path.ToLower(CultureInfo.CurrentCulture);
		// If no prefix below matches, the first 5 characters are still removed.
		int startPos = 5;
		// The longest prefix is tested first, because each shorter one is a prefix of the longer
		// ones. Testing the shortest first would leave extra separators behind.
		if (str.StartsWith(StringDecoder.Decode("ᓏᓒᓕᓎᒣᒘᒘᒘ")))
		{
			startPos = 8;
		}
		else if (str.StartsWith(StringDecoder.Decode("ᓏᓒᓕᓎᒣᒘᒘ")))
		{
			startPos = 7;
		}
		else if (str.StartsWith(StringDecoder.Decode("ᓏᓒᓕᓎᒣᒘ")))
		{
			startPos = 6;
		}
		str = path.Remove(0,startPos);
		try
		{
			// A decoding failure is swallowed, and the undecoded remainder is returned.
			str = HttpUtility.UrlDecode(str);
		}
		catch
		{
		}
		return str;
	}

	/// <summary>
	/// Раскодирует URL-строку. В случае ошибки возвращает исходную строку.
	/// </summary>
	/// <param name="path">закодированная строка</param>
	/// <returns>раскодированная строка</returns>
	internal static string UrlDecodeSafe(string path)
	{
		// Null and blank input give Empty. Otherwise the trimmed value is what gets decoded, or
		// returned if decoding fails.
		if (path == null)
		{
			return String.Empty;
		}
		path = path.Trim();
		if (path.Length == 0)
		{
			return String.Empty;
		}
		string str = path;
		try
		{
			str = HttpUtility.UrlDecode(path);
		}
		catch
		{
			str = path;
		}
		return str;
	}

	/// <summary>
	/// Раскодирует HTML-сущности в строке. В случае ошибки возвращает исходную строку.
	/// </summary>
	/// <param name="path">закодированная строка</param>
	/// <returns>раскодированная строка</returns>
	internal static string HtmlDecodeSafe(string path)
	{
		// Same rules as UrlDecodeSafe: blank input gives Empty, and a failing HtmlDecode returns
		// the trimmed input.
		if (path == null)
		{
			return String.Empty;
		}
		path = path.Trim();
		if (path.Length == 0)
		{
			return String.Empty;
		}

		string str = path;
		try
		{
			str = HttpUtility.HtmlDecode(path);
		}
		catch
		{
			str = path;
		}
		return str;
	}

	/// <summary>
	/// Возвращает адрес папки, в которой находится страница.
	/// </summary>
	/// <param name="curUri">Текущий абсолютный адрес страницы</param>
	/// <returns>адрес папки страницы</returns>
	internal static string GetFolderUri(System.Uri curUri)
	{
		// AbsoluteUri is the escaped canonical form, so the checks below work on that text rather
		// than on what the caller supplied.
		string curPath = curUri.AbsoluteUri;
		// A URI whose text already ends with the decoded separator and contains none of the other
		// decoded character is returned unchanged.
		if (curPath.EndsWith(StringDecoder.Decode("ᒘ")) && (curPath.IndexOf(StringDecoder.Decode("ᒨ")) == -1))
		{
			return curPath;
		}
		// URIs whose text starts with the decoded prefix go to GetPathInsecure, which cuts at the
		// last separator. All others are rebuilt from their authority and path segments.
		if (curPath.ToLower(CultureInfo.CurrentCulture).StartsWith(StringDecoder.Decode("ᓏᓒᓕᓎᒣ")))
		{
			curPath = GetPathInsecure(curUri);
		}
		else
		{
			// GetLeftPart(UriPartial.Authority) gives the scheme, host and port without any path,
			// so segments are appended to it.
			curPath = curUri.GetLeftPart(UriPartial.Authority);
			// Uri.Segments keeps each separator at the end of its segment, so segments other than
			// the last usually end with it.
			string[] parts = curUri.Segments;
			foreach(string part in parts)
			{
				// Scanning stops at the first segment that contains the decoded character.
				// Segments that do not end with the separator, such as a trailing file name, are
				// skipped.
				if (part.IndexOf(StringDecoder.Decode("ᒨ"))>-1)
				{
					break;
				}
				if (part.EndsWith(StringDecoder.Decode("ᒘ")))
				{
					curPath += part;
				}
			}
		}
		return curPath;
	}

	private static string GetPathInsecure(System.Uri curUri)
	{
		// GetLeftPart(UriPartial.Path) drops the query and fragment. Everything after the last
		// decoded separator is then cut and the separator kept; if the separator is missing or
		// sits at index 0, the path is unchanged.
		string curPath = curUri.GetLeftPart(UriPartial.Path);
		int lastPos = curPath.LastIndexOf(StringDecoder.Decode("ᒘ"));
		if (lastPos>0)
		{
			curPath = curPath.Substring(0,lastPos+1);
		}
		return curPath;
	}

	/// <summary>
	/// Формирование строки, пригодной для вставки в Date, в формате для почты
	/// с учетом часового пояса.
	/// </summary>
	/// <param name="curDate">Текущее время</param>
	/// <returns>строка с временем</returns>
	internal static string FormatMailDate(DateTime curDate)
	{
		string result = String.Empty;
		try
		{
			// The date is written with a decoded pattern under the invariant culture, so the
			// output does not depend on the server's culture settings.
			string date = curDate.ToString(StringDecoder.Decode("ᓍᓍᓍᒕᒉᓍᓍᒉᒶᒶᒶᒉᓢᓢᓢᓢᒉᒱᒱᒐᒣᒐᓖᓖᒐᒣᒐᓜᓜ"),System.Globalization.DateTimeFormatInfo.InvariantInfo);
			// The offset is taken for curDate itself, so any daylight-saving shift in effect on
			// that date is reflected.
			TimeZone curTz = TimeZone.CurrentTimeZone;
			// TimeSpan text starts with a minus sign only for negative offsets, so its first
			// character carries the sign. Hours are made positive, and both parts are padded with
			// a decoded format.
			string sign = curTz.GetUtcOffset(curDate).ToString().Substring(0,1);
			string hours = Math.Abs(curTz.GetUtcOffset(curDate).Hours).ToString(StringDecoder.Decode("ᒙᒙ"));
			string minutes = curTz.GetUtcOffset(curDate).Minutes.ToString(StringDecoder.Decode("ᒙᒙ"));
			// That first character is compared with one decoded sign string to choose which of two
			// decoded prefixes goes before the hours and minutes.
			if (sign == StringDecoder.Decode("ᒖ"))
			{
				date+= StringDecoder.Decode("ᒉᒖ") + hours + minutes;
			}
			else
			{
				date+= StringDecoder.Decode("ᒉᒔ") + hours +minutes;
			}
			result = date;
		}
		catch
		{}
		// Any exception leaves result empty, so callers get an empty date string instead of an
		// error.
		return result;
	}

	/// <summary>
	/// Возвращает массив уникальных ссылок, найденных в строке. Комментарии предварительно удаляются.
	/// </summary>
	/// <param name="content">строка, в которой содержатся ссылки</param>
	/// <returns>список ссылок из строки</returns>
	internal static string[] ExtractUniqueMatches(string content)
	{
		// Null or empty content yields an empty array.
		if (content == null || content.Length==0)
		{
			return new string[0];
		}
		// Text matched by these two patterns is removed before the main pattern runs, so nothing
		// inside it is collected.
		content = Patterns.Pattern28.Replace(content,String.Empty);
		content = Patterns.Pattern15.Replace(content,String.Empty);
		MatchCollection mc = Patterns.Pattern20.Matches(content);
		System.Collections.Specialized.StringCollection coll = new System.Collections.Specialized.StringCollection();
		// Besides ASCII whitespace, the trim set covers no-break, typographic and ideographic
		// spaces, the zero-width space, the byte-order mark and both quote characters, so quoted
		// values lose their quotes.
		char[] trimChars = new char[] {'\t', '\n', '\u000B', '\u000C', '\r', ' ', '\u00A0', '\u2000', '\u2001', '\u2002', '\u2003', '\u2004', '\u2005', '\u2006', '\u2007', '\u2008', '\u2009', '\u200A', '\u200B', '\u3000', '\uFEFF', '\'', '"'};
		for(int i=0;i<mc.Count;i++)
		{
			// Only the decoded named group is used. A match where that group did not take part
			// gives an empty string, which is stored like any other value.
			string mcValue = mc[i].Groups[StringDecoder.Decode("ᓒᓖᓐᒼᓛᓌ")].Value.Trim(trimChars);
			// StringCollection.Contains uses case-sensitive string equality, so values that differ
			// only in case are both kept. The order of first appearance is preserved.
			if (!coll.Contains(mcValue))
			{
				coll.Add(mcValue);
			}
		}
		// CopyTo is skipped for an empty collection, and the zero-length array is returned as is.
		string[] res = new string[coll.Count];
		if (coll.Count>0)
		{
			coll.CopyTo(res,0);
		}
		return res;
	}

	/// <summary>
	/// Lazily built lookup tables: each stays null until its getter first runs and is then reused
	/// by every later call.
	/// </summary>
	private static Hashtable contentTypesByExtension;
	private static Hashtable extensionsByContentType;
	private static Hashtable offsetsByZone;

	private static void AddMapping(Hashtable table, string key, string value)
	{
		// Both key and value are decoded before insertion. Hashtable.Add throws on a repeated key,
		// so a table may list each key only once.
		table.Add(StringDecoder.Decode(key), StringDecoder.Decode(value));
	}

	/// <summary>
	/// Возвращает тип содержимого по расширению файла.
	/// </summary>
	/// <param name="extension">расширение файла</param>
	/// <returns>тип содержимого</returns>
	internal static string GetContentType(string extension)
	{
		// The table is filled in a local variable and published only when complete, so a
		// concurrent caller never sees a half-filled table. Two first callers may each build one;
		// both have the same contents and the last assignment wins.
		if (contentTypesByExtension == null)
		{
			// Capacity 386 with load factor 0.5 is well above the 192 entries below, so the table
			// does not grow while being filled.
			Hashtable table = new Hashtable(386, 0.5f);
			AddMapping(table, "ᒗᒜᒛᒜ", "ᓝᓎᓡᓝᒘᓑᒜᒛᒜ");
			AddMapping(table, "ᒗᓊᓌᓡ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓒᓗᓝᓎᓛᓗᓎᓝᒖᓙᓛᓘᓙᓎᓛᓝᓢᒖᓜᓝᓛᓎᓊᓖ");
			AddMapping(table, "ᒗᓊᓒ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓘᓜᓝᓜᓌᓛᓒᓙᓝ");
			AddMapping(table, "ᒗᓊᓒᓏ", "ᓊᓞᓍᓒᓘᒘᓡᒖᓊᓒᓏᓏ");
			AddMapping(table, "ᒗᓊᓒᓏᓌ", "ᓊᓞᓍᓒᓘᒘᓊᓒᓏᓏ");
			AddMapping(table, "ᒗᓊᓒᓏᓏ", "ᓊᓞᓍᓒᓘᒘᓊᓒᓏᓏ");
			AddMapping(table, "ᒗᓊᓜᓏ", "ᓟᓒᓍᓎᓘᒘᓡᒖᓖᓜᒖᓊᓜᓏ");
			AddMapping(table, "ᒗᓊᓜᓛ", "ᓟᓒᓍᓎᓘᒘᓡᒖᓖᓜᒖᓊᓜᓏ");
			AddMapping(table, "ᒗᓊᓜᓡ", "ᓟᓒᓍᓎᓘᒘᓡᒖᓖᓜᒖᓊᓜᓏ");
			AddMapping(table, "ᒗᓊᓞ", "ᓊᓞᓍᓒᓘᒘᓋᓊᓜᓒᓌ");
			AddMapping(table, "ᒗᓊᓟᓒ", "ᓟᓒᓍᓎᓘᒘᓡᒖᓖᓜᓟᓒᓍᓎᓘ");
			AddMapping(table, "ᒗᓊᓡᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓘᓕᓎᓜᓌᓛᓒᓙᓝ");
			AddMapping(table, "ᒗᓋᓊᓜ", "ᓝᓎᓡᓝᒘᓙᓕᓊᓒᓗ");
			AddMapping(table, "ᒗᓋᓌᓙᓒᓘ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓋᓌᓙᓒᓘ");
			AddMapping(table, "ᒗᓋᓒᓗ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓘᓌᓝᓎᓝᒖᓜᓝᓛᓎᓊᓖ");
			AddMapping(table, "ᒗᓋᓖᓙ", "ᓒᓖᓊᓐᓎᒘᓋᓖᓙ");
			AddMapping(table, "ᒗᓌ", "ᓝᓎᓡᓝᒘᓙᓕᓊᓒᓗ");
			AddMapping(table, "ᒗᓌᓊᓝ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᓖᓜᒖᓙᓔᓒᓜᓎᓌᓌᓊᓝ");
			AddMapping(table, "ᒗᓌᓍᓏ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓌᓍᓏ");
			AddMapping(table, "ᒗᓌᓎᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓡᒞᒙᒢᒖᓌᓊᒖᓌᓎᓛᓝ");
			AddMapping(table, "ᒗᓌᓕᓙ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓌᓕᓒᓙ");
			AddMapping(table, "ᒗᓌᓖᓡ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓌᓖᓡ");
			AddMapping(table, "ᒗᓌᓘᓍ", "ᓒᓖᓊᓐᓎᒘᓌᓒᓜᒖᓌᓘᓍ");
			AddMapping(table, "ᒗᓌᓙᓒᓘ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓌᓙᓒᓘ");
			AddMapping(table, "ᒗᓌᓛᓍ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓌᓊᓛᓍᓏᓒᓕᓎ");
			AddMapping(table, "ᒗᓌᓛᓕ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓔᓒᓡᒖᓌᓛᓕ");
			AddMapping(table, "ᒗᓌᓛᓝ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓡᒞᒙᒢᒖᓌᓊᒖᓌᓎᓛᓝ");
			AddMapping(table, "ᒗᓌᓜᓑ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓌᓜᓑ");
			AddMapping(table, "ᒗᓌᓜᓜ", "ᓝᓎᓡᓝᒘᓌᓜᓜ");
			AddMapping(table, "ᒗᓍᓌᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓍᓒᓛᓎᓌᓝᓘᓛ");
			AddMapping(table, "ᒗᓍᓎᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓡᒞᒙᒢᒖᓌᓊᒖᓌᓎᓛᓝ");
			AddMapping(table, "ᒗᓍᓒᓋ", "ᓒᓖᓊᓐᓎᒘᓋᓖᓙ");
			AddMapping(table, "ᒗᓍᓒᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓍᓒᓛᓎᓌᓝᓘᓛ");
			AddMapping(table, "ᒗᓍᓒᓜᓌᓘ", "ᓝᓎᓡᓝᒘᓡᓖᓕ");
			AddMapping(table, "ᒗᓍᓕᓕ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓍᓘᓠᓗᓕᓘᓊᓍ");
			AddMapping(table, "ᒗᓍᓘᓌ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓖᓜᓠᓘᓛᓍ");
			AddMapping(table, "ᒗᓍᓘᓝ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓖᓜᓠᓘᓛᓍ");
			AddMapping(table, "ᒗᓍᓟᓒ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓍᓟᓒ");
			AddMapping(table, "ᒗᓍᓡᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓍᓒᓛᓎᓌᓝᓘᓛ");
			AddMapping(table, "ᒗᓎᓖᓕ", "ᓖᓎᓜᓜᓊᓐᓎᒘᓛᓏᓌᒡᒛᒛ");
			AddMapping(table, "ᒗᓎᓙᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓘᓜᓝᓜᓌᓛᓒᓙᓝ");
			AddMapping(table, "ᒗᓎᓝᓡ", "ᓝᓎᓡᓝᒘᓡᒖᓜᓎᓝᓎᓡᓝ");
			AddMapping(table, "ᒗᓎᓟᓢ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓎᓗᓟᓘᓢ");
			AddMapping(table, "ᒗᓎᓡᓎ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓘᓌᓝᓎᓝᒖᓜᓝᓛᓎᓊᓖ");
			AddMapping(table, "ᒗᓏᓒᓏ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓏᓛᓊᓌᓝᓊᓕᓜ");
			AddMapping(table, "ᒗᓏᓕᓛ", "ᓡᒖᓠᓘᓛᓕᓍᒘᓡᒖᓟᓛᓖᓕ");
			AddMapping(table, "ᒗᓐᓒᓏ", "ᓒᓖᓊᓐᓎᒘᓐᓒᓏ");
			AddMapping(table, "ᒗᓐᓝᓊᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓐᓝᓊᓛ");
			AddMapping(table, "ᒗᓐᓣ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓐᓣᓒᓙ");
			AddMapping(table, "ᒗᓑ", "ᓝᓎᓡᓝᒘᓙᓕᓊᓒᓗ");
			AddMapping(table, "ᒗᓑᓍᓏ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓑᓍᓏ");
			AddMapping(table, "ᒗᓑᓕᓙ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓠᓒᓗᓑᓕᓙ");
			AddMapping(table, "ᒗᓑᓚᓡ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓖᓊᓌᒖᓋᓒᓗᓑᓎᓡᒝᒙ");
			AddMapping(table, "ᒗᓑᓝᓊ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓑᓝᓊ");
			AddMapping(table, "ᒗᓑᓝᓌ", "ᓝᓎᓡᓝᒘᓡᒖᓌᓘᓖᓙᓘᓗᓎᓗᓝ");
			AddMapping(table, "ᒗᓑᓝᓖ", "ᓝᓎᓡᓝᒘᓑᓝᓖᓕ");
			AddMapping(table, "ᒗᓑᓝᓖᓕ", "ᓝᓎᓡᓝᒘᓑᓝᓖᓕ");
			AddMapping(table, "ᒗᓑᓝᓝ", "ᓝᓎᓡᓝᒘᓠᓎᓋᓟᓒᓎᓠᓑᓝᓖᓕ");
			AddMapping(table, "ᒗᓒᓌᓘ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓒᓌᓘᓗ");
			AddMapping(table, "ᒗᓒᓎᓏ", "ᓒᓖᓊᓐᓎᒘᓒᓎᓏ");
			AddMapping(table, "ᒗᓒᓒᓒ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓒᓙᓑᓘᓗᓎ");
			AddMapping(table, "ᒗᓒᓗᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓒᓗᓝᓎᓛᓗᓎᓝᒖᓜᓒᓐᓗᓞᓙ");
			AddMapping(table, "ᒗᓒᓜᓙ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓒᓗᓝᓎᓛᓗᓎᓝᒖᓜᓒᓐᓗᓞᓙ");
			AddMapping(table, "ᒗᒲᒿᒯ", "ᓟᓒᓍᓎᓘᒘᓡᒖᓒᓟᓏ");
			AddMapping(table, "ᒗᓓᓏᓒᓏ", "ᓒᓖᓊᓐᓎᒘᓙᓓᓙᓎᓐ");
			AddMapping(table, "ᒗᓓᓙᓎ", "ᓒᓖᓊᓐᓎᒘᓓᓙᓎᓐ");
			AddMapping(table, "ᒗᓓᓙᓎᓐ", "ᓒᓖᓊᓐᓎᒘᓓᓙᓎᓐ");
			AddMapping(table, "ᒗᓓᓙᓐ", "ᓒᓖᓊᓐᓎᒘᓓᓙᓎᓐ");
			AddMapping(table, "ᒗᓓᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓓᓊᓟᓊᓜᓌᓛᓒᓙᓝ");
			AddMapping(table, "ᒗᓕᓊᓝᓎᓡ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓕᓊᓝᓎᓡ");
			AddMapping(table, "ᒗᓕᓜᓏ", "ᓟᓒᓍᓎᓘᒘᓡᒖᓕᓊᒖᓊᓜᓏ");
			AddMapping(table, "ᒗᓕᓜᓡ", "ᓟᓒᓍᓎᓘᒘᓡᒖᓕᓊᒖᓊᓜᓏ");
			AddMapping(table, "ᒗᓖᒚᒜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓖᓎᓍᓒᓊᓟᓒᓎᓠ");
			AddMapping(table, "ᒗᓖᒚᒝ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓖᓎᓍᓒᓊᓟᓒᓎᓠ");
			AddMapping(table, "ᒗᓖᒚᓟ", "ᓟᓒᓍᓎᓘᒘᓖᓙᓎᓐ");
			AddMapping(table, "ᒗᓖᒜᓞ", "ᓊᓞᓍᓒᓘᒘᓡᒖᓖᓙᓎᓐᓞᓛᓕ");
			AddMapping(table, "ᒗᓖᓊᓗ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓛᓘᓏᓏᒖᓖᓊᓗ");
			AddMapping(table, "ᒗᓖᓍᓋ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓊᓌᓌᓎᓜᓜ");
			AddMapping(table, "ᒗᓖᓎ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓛᓘᓏᓏᒖᓖᓎ");
			AddMapping(table, "ᒗᓖᓑᓝ", "ᓖᓎᓜᓜᓊᓐᓎᒘᓛᓏᓌᒡᒛᒛ");
			AddMapping(table, "ᒗᓖᓑᓝᓖᓕ", "ᓖᓎᓜᓜᓊᓐᓎᒘᓛᓏᓌᒡᒛᒛ");
			AddMapping(table, "ᒗᓖᓒᓍ", "ᓊᓞᓍᓒᓘᒘᓖᓒᓍ");
			AddMapping(table, "ᒗᓖᓗᓢ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓖᓘᓗᓎᓢ");
			AddMapping(table, "ᒗᓖᓘᓟ", "ᓟᓒᓍᓎᓘᒘᓚᓞᓒᓌᓔᓝᓒᓖᓎ");
			AddMapping(table, "ᒗᓖᓘᓟᓒᓎ", "ᓟᓒᓍᓎᓘᒘᓡᒖᓜᓐᓒᒖᓖᓘᓟᓒᓎ");
			AddMapping(table, "ᒗᓖᓙᒛ", "ᓟᓒᓍᓎᓘᒘᓖᓙᓎᓐ");
			AddMapping(table, "ᒗᓖᓙᒜ", "ᓊᓞᓍᓒᓘᒘᓖᓙᓎᓐ");
			AddMapping(table, "ᒗᓖᓙᓊ", "ᓟᓒᓍᓎᓘᒘᓖᓙᓎᓐ");
			AddMapping(table, "ᒗᓖᓙᓎ", "ᓟᓒᓍᓎᓘᒘᓖᓙᓎᓐ");
			AddMapping(table, "ᒗᓖᓙᓎᓐ", "ᓟᓒᓍᓎᓘᒘᓖᓙᓎᓐ");
			AddMapping(table, "ᒗᓖᓙᓐ", "ᓟᓒᓍᓎᓘᒘᓖᓙᓎᓐ");
			AddMapping(table, "ᒗᓖᓙᓙ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓙᓛᓘᓓᓎᓌᓝ");
			AddMapping(table, "ᒗᓖᓙᓟᒛ", "ᓟᓒᓍᓎᓘᒘᓖᓙᓎᓐ");
			AddMapping(table, "ᒗᓖᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓛᓘᓏᓏᒖᓖᓜ");
			AddMapping(table, "ᒗᓖᓟᓋ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓖᓎᓍᓒᓊᓟᓒᓎᓠ");
			AddMapping(table, "ᒗᓗᓌ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓗᓎᓝᓌᓍᓏ");
			AddMapping(table, "ᒗᓗᓠᓜ", "ᓖᓎᓜᓜᓊᓐᓎᒘᓛᓏᓌᒡᒛᒛ");
			AddMapping(table, "ᒗᓘᓍᓊ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓘᓍᓊ");
			AddMapping(table, "ᒗᓘᓍᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓘᓕᓎᓘᓋᓓᓎᓌᓝ");
			AddMapping(table, "ᒗᓙᒚᒙ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓔᓌᓜᒚᒙ");
			AddMapping(table, "ᒗᓙᒚᒛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓔᓌᓜᒚᒛ");
			AddMapping(table, "ᒗᓙᒠᓋ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓔᓌᓜᒠᒖᓌᓎᓛᓝᓒᓏᓒᓌᓊᓝᓎᓜ");
			AddMapping(table, "ᒗᓙᒠᓌ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓔᓌᓜᒠᒖᓖᓒᓖᓎ");
			AddMapping(table, "ᒗᓙᒠᓖ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓔᓌᓜᒠᒖᓖᓒᓖᓎ");
			AddMapping(table, "ᒗᓙᒠᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓔᓌᓜᒠᒖᓌᓎᓛᓝᓛᓎᓚᓛᓎᓜᓙ");
			AddMapping(table, "ᒗᓙᒠᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓔᓌᓜᒠᒖᓜᓒᓐᓗᓊᓝᓞᓛᓎ");
			AddMapping(table, "ᒗᓙᓋᓖ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓙᓘᓛᓝᓊᓋᓕᓎᒖᓋᓒᓝᓖᓊᓙ");
			AddMapping(table, "ᒗᓙᓍᓏ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓍᓏ");
			AddMapping(table, "ᒗᓙᓏᓡ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓔᓌᓜᒚᒛ");
			AddMapping(table, "ᒗᓙᓐᓖ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓙᓘᓛᓝᓊᓋᓕᓎᒖᓐᓛᓊᓢᓖᓊᓙ");
			AddMapping(table, "ᒗᓙᓔᓘ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᓖᓜᒖᓙᓔᓒᓙᓔᓘ");
			AddMapping(table, "ᒗᓙᓖᓊ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓎᓛᓏᓖᓘᓗ");
			AddMapping(table, "ᒗᓙᓖᓌ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓎᓛᓏᓖᓘᓗ");
			AddMapping(table, "ᒗᓙᓖᓕ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓎᓛᓏᓖᓘᓗ");
			AddMapping(table, "ᒗᓙᓖᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓎᓛᓏᓖᓘᓗ");
			AddMapping(table, "ᒗᓙᓖᓠ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓎᓛᓏᓖᓘᓗ");
			AddMapping(table, "ᒗᓙᓗᓐ", "ᓒᓖᓊᓐᓎᒘᓙᓗᓐ");
			AddMapping(table, "ᒗᓙᓗᓖ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓙᓘᓛᓝᓊᓋᓕᓎᒖᓊᓗᓢᓖᓊᓙ");
			AddMapping(table, "ᒗᓙᓘᓝ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓙᓘᓠᓎᓛᓙᓘᓒᓗᓝ");
			AddMapping(table, "ᒗᓙᓙᓖ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓙᓘᓛᓝᓊᓋᓕᓎᒖᓙᓒᓡᓖᓊᓙ");
			AddMapping(table, "ᒗᓙᓙᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓙᓘᓠᓎᓛᓙᓘᓒᓗᓝ");
			AddMapping(table, "ᒗᓙᓙᓝ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓙᓘᓠᓎᓛᓙᓘᓒᓗᓝ");
			AddMapping(table, "ᒗᓙᓛᓏ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓒᓌᓜᒖᓛᓞᓕᓎᓜ");
			AddMapping(table, "ᒗᓙᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓘᓜᓝᓜᓌᓛᓒᓙᓝ");
			AddMapping(table, "ᒗᓙᓞᓋ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓙᓞᓋᓕᓒᓜᓑᓎᓛ");
			AddMapping(table, "ᒗᓚᓝ", "ᓟᓒᓍᓎᓘᒘᓚᓞᓒᓌᓔᓝᓒᓖᓎ");
			AddMapping(table, "ᒗᓛᓊ", "ᓊᓞᓍᓒᓘᒘᓡᒖᓙᓗᒖᓛᓎᓊᓕᓊᓞᓍᓒᓘ");
			AddMapping(table, "ᒗᓛᓊᓖ", "ᓊᓞᓍᓒᓘᒘᓡᒖᓙᓗᒖᓛᓎᓊᓕᓊᓞᓍᓒᓘ");
			AddMapping(table, "ᒗᓛᓊᓜ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓌᓖᓞᒖᓛᓊᓜᓝᓎᓛ");
			AddMapping(table, "ᒗᓛᓐᓋ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓛᓐᓋ");
			AddMapping(table, "ᒗᓛᓖᓒ", "ᓊᓞᓍᓒᓘᒘᓖᓒᓍ");
			AddMapping(table, "ᒗᓛᓘᓏᓏ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓛᓘᓏᓏ");
			AddMapping(table, "ᒗᓛᓝᓏ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓛᓝᓏ");
			AddMapping(table, "ᒗᓛᓝᓡ", "ᓝᓎᓡᓝᒘᓛᓒᓌᓑᓝᓎᓡᓝ");
			AddMapping(table, "ᒗᓜᓌᓍ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓜᓌᓑᓎᓍᓞᓕᓎ");
			AddMapping(table, "ᒗᓜᓌᓝ", "ᓝᓎᓡᓝᒘᓜᓌᓛᓒᓙᓝᓕᓎᓝ");
			AddMapping(table, "ᒗᓜᓎᓝᓙᓊᓢ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓜᓎᓝᒖᓙᓊᓢᓖᓎᓗᓝᒖᓒᓗᓒᓝᓒᓊᓝᓒᓘᓗ");
			AddMapping(table, "ᒗᓜᓎᓝᓛᓎᓐ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓜᓎᓝᒖᓛᓎᓐᓒᓜᓝᓛᓊᓝᓒᓘᓗᒖᓒᓗᓒᓝᓒᓊᓝᓒᓘᓗ");
			AddMapping(table, "ᒗᓜᓑ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓜᓑ");
			AddMapping(table, "ᒗᓜᓑᓊᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓜᓑᓊᓛ");
			AddMapping(table, "ᒗᓜᓒᓝ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓜᓝᓞᓏᓏᓒᓝ");
			AddMapping(table, "ᒗᓜᓗᓍ", "ᓊᓞᓍᓒᓘᒘᓋᓊᓜᓒᓌ");
			AddMapping(table, "ᒗᓜᓙᓌ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓔᓌᓜᒠᒖᓌᓎᓛᓝᓒᓏᓒᓌᓊᓝᓎᓜ");
			AddMapping(table, "ᒗᓜᓙᓕ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓏᓞᓝᓞᓛᓎᓜᓙᓕᓊᓜᓑ");
			AddMapping(table, "ᒗᓜᓛᓌ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓠᓊᓒᓜᒖᓜᓘᓞᓛᓌᓎ");
			AddMapping(table, "ᒗᓜᓜᓝ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᓖᓜᒖᓙᓔᓒᓌᓎᓛᓝᓜᓝᓘᓛᓎ");
			AddMapping(table, "ᒗᓜᓝᓕ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᓖᓜᒖᓙᓔᓒᓜᓝᓕ");
			AddMapping(table, "ᒗᓜᓝᓖ", "ᓝᓎᓡᓝᒘᓑᓝᓖᓕ");
			AddMapping(table, "ᒗᓜᓟᒝᓌᓙᓒᓘ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓜᓟᒝᓌᓙᓒᓘ");
			AddMapping(table, "ᒗᓜᓟᒝᓌᓛᓌ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓜᓟᒝᓌᓛᓌ");
			AddMapping(table, "ᒗᓝ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓛᓘᓏᓏ");
			AddMapping(table, "ᒗᓝᓊᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓊᓛ");
			AddMapping(table, "ᒗᓝᓌᓕ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓌᓕ");
			AddMapping(table, "ᒗᓝᓎᓡ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓎᓡ");
			AddMapping(table, "ᒗᓝᓎᓡᓒ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓎᓡᓒᓗᓏᓘ");
			AddMapping(table, "ᒗᓝᓎᓡᓒᓗᓏᓘ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓎᓡᓒᓗᓏᓘ");
			AddMapping(table, "ᒗᓝᓐᓣ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓌᓘᓖᓙᓛᓎᓜᓜᓎᓍ");
			AddMapping(table, "ᒗᓝᓒᓏ", "ᓒᓖᓊᓐᓎᒘᓝᓒᓏᓏ");
			AddMapping(table, "ᒗᓝᓒᓏᓏ", "ᓒᓖᓊᓐᓎᒘᓝᓒᓏᓏ");
			AddMapping(table, "ᒗᓝᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓛᓘᓏᓏ");
			AddMapping(table, "ᒗᓝᓛᓖ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓝᓎᓛᓖᓒᓗᓊᓕ");
			AddMapping(table, "ᒗᓝᓜᓟ", "ᓝᓎᓡᓝᒘᓝᓊᓋᒖᓜᓎᓙᓊᓛᓊᓝᓎᓍᒖᓟᓊᓕᓞᓎᓜ");
			AddMapping(table, "ᒗᓝᓡᓝ", "ᓝᓎᓡᓝᒘᓙᓕᓊᓒᓗ");
			AddMapping(table, "ᒗᓞᓕᓜ", "ᓝᓎᓡᓝᒘᓒᓞᓕᓜ");
			AddMapping(table, "ᒗᓞᓜᓝᓊᓛ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓞᓜᓝᓊᓛ");
			AddMapping(table, "ᒗᓟᓌᓏ", "ᓝᓎᓡᓝᒘᓡᒖᓟᓌᓊᓛᓍ");
			AddMapping(table, "ᒗᓠᓊᓟ", "ᓊᓞᓍᓒᓘᒘᓠᓊᓟ");
			AddMapping(table, "ᒗᓠᓌᓖ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓠᓘᓛᓔᓜ");
			AddMapping(table, "ᒗᓠᓍᓋ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓠᓘᓛᓔᓜ");
			AddMapping(table, "ᒗᓠᓔᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓠᓘᓛᓔᓜ");
			AddMapping(table, "ᒗᓠᓖᓏ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓖᓎᓝᓊᓏᓒᓕᓎ");
			AddMapping(table, "ᒗᓠᓙᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓠᓘᓛᓔᓜ");
			AddMapping(table, "ᒗᓠᓛᓒ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓠᓛᓒᓝᓎ");
			AddMapping(table, "ᒗᓠᓛᓕ", "ᓡᒖᓠᓘᓛᓕᓍᒘᓡᒖᓟᓛᓖᓕ");
			AddMapping(table, "ᒗᓠᓛᓣ", "ᓡᒖᓠᓘᓛᓕᓍᒘᓡᒖᓟᓛᓖᓕ");
			AddMapping(table, "ᒗᓠᓜᓍᓕ", "ᓝᓎᓡᓝᒘᓡᓖᓕ");
			AddMapping(table, "ᒗᓡᓊᓏ", "ᓡᒖᓠᓘᓛᓕᓍᒘᓡᒖᓟᓛᓖᓕ");
			AddMapping(table, "ᒗᓡᓋᓖ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓡᓋᓒᓝᓖᓊᓙ");
			AddMapping(table, "ᒗᓡᓕᓊ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓎᓡᓌᓎᓕ");
			AddMapping(table, "ᒗᓡᓕᓌ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓎᓡᓌᓎᓕ");
			AddMapping(table, "ᒗᓡᓕᓖ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓎᓡᓌᓎᓕ");
			AddMapping(table, "ᒗᓡᓕᓜ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓎᓡᓌᓎᓕ");
			AddMapping(table, "ᒗᓡᓕᓝ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓎᓡᓌᓎᓕ");
			AddMapping(table, "ᒗᓡᓕᓠ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓎᓡᓌᓎᓕ");
			AddMapping(table, "ᒗᓡᓖᓕ", "ᓝᓎᓡᓝᒘᓡᓖᓕ");
			AddMapping(table, "ᒗᓡᓘᓏ", "ᓡᒖᓠᓘᓛᓕᓍᒘᓡᒖᓟᓛᓖᓕ");
			AddMapping(table, "ᒗᓡᓙᓖ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓡᓙᓒᓡᓖᓊᓙ");
			AddMapping(table, "ᒗᓡᓜᓍ", "ᓝᓎᓡᓝᒘᓡᓖᓕ");
			AddMapping(table, "ᒗᓡᓜᓕ", "ᓝᓎᓡᓝᒘᓡᓖᓕ");
			AddMapping(table, "ᒗᓡᓠᓍ", "ᓒᓖᓊᓐᓎᒘᓡᒖᓡᓠᓒᓗᓍᓘᓠᓍᓞᓖᓙ");
			AddMapping(table, "ᒗᓣ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓌᓘᓖᓙᓛᓎᓜᓜ");
			AddMapping(table, "ᒗᓣᓒᓙ", "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓣᓒᓙᒖᓌᓘᓖᓙᓛᓎᓜᓜᓎᓍ");
			contentTypesByExtension = table;
		}
		// This decoded default is returned when extension is null, empty or not in the table.
		string contentType = StringDecoder.Decode("ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓘᓌᓝᓎᓝᒖᓜᓝᓛᓎᓊᓖ");
		if (extension != null && extension.Length > 0)
		{
			// Keys are matched in lower case using the current culture. Every key begins with the
			// same decoded character, so callers must pass the extension including it.
			string key = extension.ToLower(CultureInfo.CurrentCulture);
			// Hashtable's indexer returns null for a missing key instead of throwing, and the null
			// check below relies on that.
			object found = contentTypesByExtension[key];
			if (found != null)
			{
				contentType = (string)found;
			}
		}
		return contentType;
	}

	/// <summary>
	/// Возвращает расширение файла по типу содержимого.
	/// </summary>
	/// <param name="contentType">тип содержимого</param>
	/// <returns>расширение файла</returns>
	internal static string GetExtensionForContentType(string contentType)
	{
		if (extensionsByContentType == null)
		{
			// Built lazily in the same way, with 127 entries. Several extensions share one value
			// in the other table, and this one maps such a value back to only one of them, so a
			// round trip through both methods need not return the starting extension.
			Hashtable table = new Hashtable(256, 0.5f);
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓘᓌᓝᓎᓝᒖᓜᓝᓛᓎᓊᓖ", "ᒗᓋᓒᓗ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓑᒜᒛᒜ", "ᒗᒜᒛᒜ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓒᓗᓝᓎᓛᓗᓎᓝᒖᓙᓛᓘᓙᓎᓛᓝᓢᒖᓜᓝᓛᓎᓊᓖ", "ᒗᓊᓌᓡ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓘᓜᓝᓜᓌᓛᓒᓙᓝ", "ᒗᓙᓜ");
			AddMapping(table, "ᓊᓞᓍᓒᓘᒘᓡᒖᓊᓒᓏᓏ", "ᒗᓊᓒᓏ");
			AddMapping(table, "ᓊᓞᓍᓒᓘᒘᓊᓒᓏᓏ", "ᒗᓊᓒᓏ");
			AddMapping(table, "ᓟᓒᓍᓎᓘᒘᓡᒖᓖᓜᒖᓊᓜᓏ", "ᒗᓊᓜᓏ");
			AddMapping(table, "ᓟᓒᓍᓎᓘᒘᓡᒖᓖᓜᓟᓒᓍᓎᓘ", "ᒗᓊᓟᓒ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓘᓕᓎᓜᓌᓛᓒᓙᓝ", "ᒗᓊᓡᓜ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓙᓕᓊᓒᓗ", "ᒗᓝᓡᓝ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓋᓌᓙᓒᓘ", "ᒗᓋᓌᓙᓒᓘ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓋᓖᓙ", "ᒗᓋᓖᓙ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᓖᓜᒖᓙᓔᓒᓜᓎᓌᓌᓊᓝ", "ᒗᓌᓊᓝ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓌᓍᓏ", "ᒗᓌᓍᓏ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓡᒞᒙᒢᒖᓌᓊᒖᓌᓎᓛᓝ", "ᒗᓌᓎᓛ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓌᓕᓒᓙ", "ᒗᓌᓕᓙ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓌᓖᓡ", "ᒗᓌᓖᓡ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓌᓒᓜᒖᓌᓘᓍ", "ᒗᓌᓘᓍ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓌᓙᓒᓘ", "ᒗᓌᓙᓒᓘ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓌᓊᓛᓍᓏᓒᓕᓎ", "ᒗᓌᓛᓍ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓔᓒᓡᒖᓌᓛᓕ", "ᒗᓌᓛᓕ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓌᓜᓑ", "ᒗᓌᓜᓑ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓌᓜᓜ", "ᒗᓌᓜᓜ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓍᓒᓛᓎᓌᓝᓘᓛ", "ᒗᓍᓌᓛ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓍᓘᓠᓗᓕᓘᓊᓍ", "ᒗᓍᓕᓕ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓖᓜᓠᓘᓛᓍ", "ᒗᓍᓘᓌ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓍᓟᓒ", "ᒗᓍᓟᓒ");
			AddMapping(table, "ᓖᓎᓜᓜᓊᓐᓎᒘᓛᓏᓌᒡᒛᒛ", "ᒗᓎᓖᓕ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓡᒖᓜᓎᓝᓎᓡᓝ", "ᒗᓎᓝᓡ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓎᓗᓟᓘᓢ", "ᒗᓎᓟᓢ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓏᓛᓊᓌᓝᓊᓕᓜ", "ᒗᓏᓒᓏ");
			AddMapping(table, "ᓡᒖᓠᓘᓛᓕᓍᒘᓡᒖᓟᓛᓖᓕ", "ᒗᓏᓕᓛ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓐᓒᓏ", "ᒗᓐᓒᓏ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓐᓝᓊᓛ", "ᒗᓐᓝᓊᓛ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓐᓣᓒᓙ", "ᒗᓐᓣ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓑᓍᓏ", "ᒗᓑᓍᓏ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓠᓒᓗᓑᓕᓙ", "ᒗᓑᓕᓙ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓖᓊᓌᒖᓋᓒᓗᓑᓎᓡᒝᒙ", "ᒗᓑᓚᓡ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓑᓝᓊ", "ᒗᓑᓝᓊ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓡᒖᓌᓘᓖᓙᓘᓗᓎᓗᓝ", "ᒗᓑᓝᓌ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓑᓝᓖᓕ", "ᒗᓑᓝᓖ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓠᓎᓋᓟᓒᓎᓠᓑᓝᓖᓕ", "ᒗᓑᓝᓝ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓒᓌᓘᓗ", "ᒗᓒᓌᓘ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓒᓎᓏ", "ᒗᓒᓎᓏ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓒᓙᓑᓘᓗᓎ", "ᒗᓒᓒᓒ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓒᓗᓝᓎᓛᓗᓎᓝᒖᓜᓒᓐᓗᓞᓙ", "ᒗᓒᓗᓜ");
			AddMapping(table, "ᓟᓒᓍᓎᓘᒘᓡᒖᓒᓟᓏ", "ᒗᒲᒿᒯ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓙᓓᓙᓎᓐ", "ᒗᓓᓏᓒᓏ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓓᓙᓎᓐ", "ᒗᓓᓙᓐ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓓᓊᓟᓊᓜᓌᓛᓒᓙᓝ", "ᒗᓓᓜ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓓᓊᓟᓊᓜᓌᓛᓒᓙᓝ", "ᒗᓓᓜ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓕᓊᓝᓎᓡ", "ᒗᓕᓊᓝᓎᓡ");
			AddMapping(table, "ᓟᓒᓍᓎᓘᒘᓡᒖᓕᓊᒖᓊᓜᓏ", "ᒗᓕᓜᓏ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓖᓎᓍᓒᓊᓟᓒᓎᓠ", "ᒗᓖᒚᒜ");
			AddMapping(table, "ᓊᓞᓍᓒᓘᒘᓡᒖᓖᓙᓎᓐᓞᓛᓕ", "ᒗᓖᒜᓞ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓛᓘᓏᓏᒖᓖᓊᓗ", "ᒗᓖᓊᓗ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓊᓌᓌᓎᓜᓜ", "ᒗᓖᓍᓋ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓛᓘᓏᓏᒖᓖᓎ", "ᒗᓖᓎ");
			AddMapping(table, "ᓊᓞᓍᓒᓘᒘᓖᓒᓍ", "ᒗᓖᓒᓍ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓖᓘᓗᓎᓢ", "ᒗᓖᓗᓢ");
			AddMapping(table, "ᓟᓒᓍᓎᓘᒘᓚᓞᓒᓌᓔᓝᓒᓖᓎ", "ᒗᓖᓘᓟ");
			AddMapping(table, "ᓟᓒᓍᓎᓘᒘᓡᒖᓜᓐᓒᒖᓖᓘᓟᓒᓎ", "ᒗᓖᓘᓟᓒᓎ");
			AddMapping(table, "ᓟᓒᓍᓎᓘᒘᓖᓙᓎᓐ", "ᒗᓖᓙᓎᓐ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓙᓛᓘᓓᓎᓌᓝ", "ᒗᓖᓙᓙ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓛᓘᓏᓏᒖᓖᓜ", "ᒗᓖᓜ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓗᓎᓝᓌᓍᓏ", "ᒗᓗᓌ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓘᓍᓊ", "ᒗᓘᓍᓊ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓘᓕᓎᓘᓋᓓᓎᓌᓝ", "ᒗᓘᓍᓜ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓔᓌᓜᒚᒙ", "ᒗᓙᒚᒙ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓔᓌᓜᒚᒛ", "ᒗᓙᒚᒛ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓔᓌᓜᒠᒖᓌᓎᓛᓝᓒᓏᓒᓌᓊᓝᓎᓜ", "ᒗᓙᒠᓋ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓔᓌᓜᒠᒖᓖᓒᓖᓎ", "ᒗᓙᒠᓖ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓔᓌᓜᒠᒖᓌᓎᓛᓝᓛᓎᓚᓛᓎᓜᓙ", "ᒗᓙᒠᓛ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓔᓌᓜᒠᒖᓜᓒᓐᓗᓊᓝᓞᓛᓎ", "ᒗᓙᒠᓜ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓙᓘᓛᓝᓊᓋᓕᓎᒖᓋᓒᓝᓖᓊᓙ", "ᒗᓙᓋᓖ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓍᓏ", "ᒗᓙᓍᓏ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓙᓘᓛᓝᓊᓋᓕᓎᒖᓐᓛᓊᓢᓖᓊᓙ", "ᒗᓙᓐᓖ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᓖᓜᒖᓙᓔᓒᓙᓔᓘ", "ᒗᓙᓔᓘ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓙᓎᓛᓏᓖᓘᓗ", "ᒗᓙᓖᓌ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓙᓗᓐ", "ᒗᓙᓗᓐ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓙᓘᓛᓝᓊᓋᓕᓎᒖᓊᓗᓢᓖᓊᓙ", "ᒗᓙᓗᓖ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓙᓘᓛᓝᓊᓋᓕᓎᒖᓙᓒᓡᓖᓊᓙ", "ᒗᓙᓙᓖ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓙᓘᓠᓎᓛᓙᓘᓒᓗᓝ", "ᒗᓙᓙᓝ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓙᓒᓌᓜᒖᓛᓞᓕᓎᓜ", "ᒗᓙᓛᓏ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓙᓞᓋᓕᓒᓜᓑᓎᓛ", "ᒗᓙᓞᓋ");
			AddMapping(table, "ᓊᓞᓍᓒᓘᒘᓡᒖᓙᓗᒖᓛᓎᓊᓕᓊᓞᓍᓒᓘ", "ᒗᓛᓊ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓌᓖᓞᒖᓛᓊᓜᓝᓎᓛ", "ᒗᓛᓊᓜ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓛᓐᓋ", "ᒗᓛᓐᓋ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓛᓘᓏᓏ", "ᒗᓛᓘᓏᓏ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓛᓝᓏ", "ᒗᓛᓝᓏ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓛᓒᓌᓑᓝᓎᓡᓝ", "ᒗᓛᓝᓡ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓜᓌᓑᓎᓍᓞᓕᓎ", "ᒗᓜᓌᓍ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓜᓌᓛᓒᓙᓝᓕᓎᓝ", "ᒗᓜᓌᓝ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓜᓎᓝᒖᓙᓊᓢᓖᓎᓗᓝᒖᓒᓗᓒᓝᓒᓊᓝᓒᓘᓗ", "ᒗᓜᓎᓝᓙᓊᓢ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓜᓎᓝᒖᓛᓎᓐᓒᓜᓝᓛᓊᓝᓒᓘᓗᒖᓒᓗᓒᓝᓒᓊᓝᓒᓘᓗ", "ᒗᓜᓎᓝᓛᓎᓐ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓜᓑ", "ᒗᓜᓑ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓜᓑᓊᓛ", "ᒗᓜᓑᓊᓛ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓜᓝᓞᓏᓏᓒᓝ", "ᒗᓜᓒᓝ");
			AddMapping(table, "ᓊᓞᓍᓒᓘᒘᓋᓊᓜᓒᓌ", "ᒗᓜᓗᓍ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓏᓞᓝᓞᓛᓎᓜᓙᓕᓊᓜᓑ", "ᒗᓜᓙᓕ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓠᓊᓒᓜᒖᓜᓘᓞᓛᓌᓎ", "ᒗᓜᓛᓌ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᓖᓜᒖᓙᓔᓒᓌᓎᓛᓝᓜᓝᓘᓛᓎ", "ᒗᓜᓜᓝ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᓖᓜᒖᓙᓔᓒᓜᓝᓕ", "ᒗᓜᓝᓕ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓜᓟᒝᓌᓙᓒᓘ", "ᒗᓜᓟᒝᓌᓙᓒᓘ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓜᓟᒝᓌᓛᓌ", "ᒗᓜᓟᒝᓌᓛᓌ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓊᓛ", "ᒗᓝᓊᓛ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓌᓕ", "ᒗᓝᓌᓕ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓎᓡ", "ᒗᓝᓎᓡ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓝᓎᓡᓒᓗᓏᓘ", "ᒗᓝᓎᓡᓒᓗᓏᓘ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓌᓘᓖᓙᓛᓎᓜᓜᓎᓍ", "ᒗᓝᓐᓣ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓝᓒᓏᓏ", "ᒗᓝᓒᓏᓏ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓝᓎᓛᓖᓒᓗᓊᓕ", "ᒗᓝᓛᓖ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓝᓊᓋᒖᓜᓎᓙᓊᓛᓊᓝᓎᓍᒖᓟᓊᓕᓞᓎᓜ", "ᒗᓝᓜᓟ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓒᓞᓕᓜ", "ᒗᓞᓕᓜ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓞᓜᓝᓊᓛ", "ᒗᓞᓜᓝᓊᓛ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓡᒖᓟᓌᓊᓛᓍ", "ᒗᓟᓌᓏ");
			AddMapping(table, "ᓊᓞᓍᓒᓘᒘᓠᓊᓟ", "ᒗᓠᓊᓟ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓠᓘᓛᓔᓜ", "ᒗᓠᓔᓜ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓖᓎᓝᓊᓏᓒᓕᓎ", "ᒗᓠᓖᓏ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓖᓜᓠᓛᓒᓝᓎ", "ᒗᓠᓛᓒ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓡᓋᓒᓝᓖᓊᓙ", "ᒗᓡᓋᓖ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓟᓗᓍᒗᓖᓜᒖᓎᓡᓌᓎᓕ", "ᒗᓡᓕᓜ");
			AddMapping(table, "ᓝᓎᓡᓝᒘᓡᓖᓕ", "ᒗᓡᓖᓕ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓡᓙᓒᓡᓖᓊᓙ", "ᒗᓡᓙᓖ");
			AddMapping(table, "ᓒᓖᓊᓐᓎᒘᓡᒖᓡᓠᓒᓗᓍᓘᓠᓍᓞᓖᓙ", "ᒗᓡᓠᓍ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓌᓘᓖᓙᓛᓎᓜᓜ", "ᒗᓣ");
			AddMapping(table, "ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗᒘᓡᒖᓣᓒᓙᒖᓌᓘᓖᓙᓛᓎᓜᓜᓎᓍ", "ᒗᓣᓒᓙ");
			extensionsByContentType = table;
		}
		// This decoded default is returned when contentType is null, empty or unknown.
		string extension = StringDecoder.Decode("ᒗᓝᓖᓙ");
		if (contentType != null && contentType.Length > 0)
		{
			// The key is trimmed and lowercased, so surrounding spaces and letter case do not
			// matter. Any text after the type itself stays in the key and makes the lookup miss
			// unless that exact text is listed.
			string key = contentType.Trim().ToLower();
			object found = extensionsByContentType[key];
			if (found != null)
			{
				extension = (string)found;
			}
		}
		return extension;
	}

	/// <summary>
	/// Возвращает смещение по обозначению, либо найденное в строке значение.
	/// </summary>
	internal static string ExtractVersionToken(string str)
	{
		// Ten fixed entries, built lazily like the other tables.
		if (offsetsByZone == null)
		{
			Hashtable table = new Hashtable(22, 0.5f);
			AddMapping(table, "ᒾᒽ", "ᒔᒙᒙᒙᒙ");
			AddMapping(table, "ᒰᒶᒽ", "ᒔᒙᒙᒙᒙ");
			AddMapping(table, "ᒮᒭᒽ", "ᒖᒙᒝᒙᒙ");
			AddMapping(table, "ᒮᒼᒽ", "ᒖᒙᒞᒙᒙ");
			AddMapping(table, "ᒬᒭᒽ", "ᒖᒙᒞᒙᒙ");
			AddMapping(table, "ᒬᒼᒽ", "ᒖᒙᒟᒙᒙ");
			AddMapping(table, "ᒶᒭᒽ", "ᒖᒙᒟᒙᒙ");
			AddMapping(table, "ᒶᒼᒽ", "ᒖᒙᒠᒙᒙ");
			AddMapping(table, "ᒹᒭᒽ", "ᒖᒙᒠᒙᒙ");
			AddMapping(table, "ᒹᒼᒽ", "ᒖᒙᒡᒙᒙ");
			offsetsByZone = table;
		}
		string result;
		// Lookup uses the upper-cased input, so str must not be null.
		string key = str.ToUpper();
		object found = offsetsByZone[key];
		if (found != null)
		{
			result = (string)found;
		}
		else
		{
			// When the whole string is not a key, the first match of a decoded regular expression
			// anywhere in it is returned.
			Match match = Regex.Match(str, StringDecoder.Decode("ᒑᓅᒔᓥᓅᒖᒒᓅᓍᓤᒝᓦ"));
			if (match.Success)
			{
				result = match.Value;
			}
			else
			{
				// With neither a key nor a match, the result is the same decoded value stored for
				// the first two keys.
				result = StringDecoder.Decode("ᒔᒙᒙᒙᒙ");
			}
		}
		return result;
	}

	/// <summary>
	/// Возвращает основной тип из типа содержимого.
	/// </summary>
	internal static string GetMajorType(string contentType)
	{
		if (contentType == null)
		{
			return String.Empty;
		}
		// The result is everything before the first decoded separator, lowercased. The text is not
		// trimmed first, and without a separator the result is empty.
		int pos = contentType.IndexOf(StringDecoder.Decode("ᒘ"));
		if (pos < 0)
		{
			return String.Empty;
		}
		string major = contentType.Substring(0, pos);
		return major.ToLower();
	}

	/// <summary>
	/// Возвращает подтип из типа содержимого.
	/// </summary>
	internal static string GetMinorType(string contentType)
	{
		if (contentType == null)
		{
			return String.Empty;
		}
		// Unlike GetMajorType, this lowercases and trims the value before splitting.
		contentType = contentType.ToLower().Trim();
		if (contentType.Length == 0)
		{
			return String.Empty;
		}
		int pos = contentType.IndexOf(StringDecoder.Decode("ᒘ"));
		// No separator, or a separator as the last character, gives Empty. Otherwise everything
		// after the first separator is returned, including any later text.
		if (pos < 0 || pos == contentType.Length - 1)
		{
			return String.Empty;
		}
		string minor = contentType.Substring(pos + 1, contentType.Length - pos - 1);
		return minor;
	}

	/// <summary>
	/// Определяет по типу содержимого, к какой группе относится содержимое.
	/// </summary>
	internal static bool IsTextualMimeType(string contentType)
	{
		// For one decoded major type the result is true unless the minor part contains either of
		// two decoded substrings. Three other major types are always true. Every other major type,
		// and input with no separator, gives false.
		bool result = false;
		string majorType = GetMajorType(contentType);
		string minorType = GetMinorType(contentType);
		if (majorType.Length > 0)
		{
			minorType = minorType.ToLower();
			if (majorType == StringDecoder.Decode("ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗ"))
			{
				if (minorType.IndexOf(StringDecoder.Decode("ᓓᓊᓟᓊᓜᓌᓛᓒᓙᓝ")) > -1)
				{
					result = false;
				}
				else if (minorType.IndexOf(StringDecoder.Decode("ᓡᓑᓝᓖᓕᒔᓡᓖᓕ")) > -1)
				{
					result = false;
				}
				else
				{
					result = true;
				}
			}
			else if (majorType == StringDecoder.Decode("ᓒᓖᓊᓐᓎ") || majorType == StringDecoder.Decode("ᓟᓒᓍᓎᓘ") || majorType == StringDecoder.Decode("ᓊᓞᓍᓒᓘ"))
			{
				result = true;
			}
			else
			{
				result = false;
			}
		}
		return result;
	}

	/// <summary>
	/// All five ContainsToken methods work the same way. Null or blank input gives false; otherwise
	/// the trimmed, lowercased input is searched for one decoded substring, so a match inside a
	/// longer word also counts. This one searches for the same string that IsTextualMimeType
	/// accepts as one of its always-true major types.
	/// </summary>
	internal static bool ContainsTokenOne(string str)
	{
		if (str == null)
		{
			return false;
		}
		if (str.Trim().Length == 0)
		{
			return false;
		}
		if (str.Trim().ToLower().IndexOf(StringDecoder.Decode("ᓒᓖᓊᓐᓎ")) > -1)
		{
			return true;
		}
		return false;
	}

	/// <summary>
	/// Same check as ContainsTokenOne. The substring is the same one that IsTextualMimeType
	/// compares against first as a major type.
	/// </summary>
	internal static bool ContainsTokenTwo(string str)
	{
		if (str == null)
		{
			return false;
		}
		if (str.Trim().Length == 0)
		{
			return false;
		}
		if (str.Trim().ToLower().IndexOf(StringDecoder.Decode("ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗ")) > -1)
		{
			return true;
		}
		return false;
	}

	/// <summary>
	/// Same check as ContainsTokenOne, with a different decoded substring.
	/// </summary>
	internal static bool ContainsTokenThree(string str)
	{
		if (str == null)
		{
			return false;
		}
		if (str.Trim().Length == 0)
		{
			return false;
		}
		if (str.Trim().ToLower().IndexOf(StringDecoder.Decode("ᓑᓝᓖᓕ")) > -1)
		{
			return true;
		}
		return false;
	}

	/// <summary>
	/// Same check as ContainsTokenOne, with a different decoded substring.
	/// </summary>
	internal static bool ContainsTokenFour(string str)
	{
		if (str == null)
		{
			return false;
		}
		if (str.Trim().Length == 0)
		{
			return false;
		}
		if (str.Trim().ToLower().IndexOf(StringDecoder.Decode("ᓌᓜᓜ")) > -1)
		{
			return true;
		}
		return false;
	}

	/// <summary>
	/// Same check as ContainsTokenOne. The substring is the first minor-type substring that makes
	/// IsTextualMimeType return false.
	/// </summary>
	internal static bool ContainsTokenFive(string str)
	{
		if (str == null)
		{
			return false;
		}
		if (str.Trim().Length == 0)
		{
			return false;
		}
		if (str.Trim().ToLower().IndexOf(StringDecoder.Decode("ᓓᓊᓟᓊᓜᓌᓛᓒᓙᓝ")) > -1)
		{
			return true;
		}
		return false;
	}

	/// <summary>
	/// Метод возвращает объект Encoding по строке кодировки
	/// </summary>
	/// <param name="str">Кодировка в виде строки</param>
	internal static Encoding GetEncodingByName(string str)
	{
		// Encoding.Default is kept for null, blank and unrecognised names. Encoding.GetEncoding
		// throws for a name it does not know, and that exception is swallowed below.
		Encoding main = Encoding.Default;
		if (str!=null && str.Trim().Length>0)
		{
			str = str.Trim();
			try
			{
				main = Encoding.GetEncoding(str);
			}
			catch
			{
				main = Encoding.Default;
			}
		}
		return main;
	}

	/// <summary>
	/// Удаляем кавычку вначале и в конце строки, если есть
	/// </summary>
	/// <param name="str">Строка, которую намереваемся почистить</param>
	/// <returns>Строка без начальной и конечной кавычек</returns>
	internal static string TrimQuotes(string str)
	{
		// Null and whitespace-only strings are returned unchanged, not trimmed.
		if ( str == null || str.Trim().Length == 0 )
		{
			return str;
		}
		// Each end is checked on its own against two decoded quote characters, so mismatched or
		// one-sided quotes are removed too. Single-character strings never change. A two-character
		// string made of two such characters becomes empty, because the end check runs on the one
		// character left.
		if (str.Length > 1)
		{
			if (str.StartsWith(StringDecoder.Decode("ᒐ")) || str.StartsWith(StringDecoder.Decode("ᒋ")))
			{
				str = str.Substring(1);
			}
			if (str.EndsWith(StringDecoder.Decode("ᒐ")) || str.EndsWith(StringDecoder.Decode("ᒋ")))
			{
				str = str.Substring(0,str.Length-1);
			}
		}
		return str;
	}

	/// <summary>
	/// Приводит строку адреса к абсолютному виду.
	/// </summary>
	internal static string NormalizeUriString(string uri)
	{
		// new Uri(string) accepts only absolute addresses and throws UriFormatException otherwise.
		// The result is the escaped canonical AbsoluteUri.
		return GetAbsoluteUriString(new Uri(uri));
	}

	/// <summary>
	/// Возвращает абсолютный адрес.
	/// </summary>
	internal static string GetAbsoluteUriString(Uri uri)
	{
		return uri.AbsoluteUri;
	}

	/// <summary>
	/// Возвращает абсолютный адрес относительной ссылки.
	/// </summary>
	internal static string ResolveRelativeUri(Uri baseUri, string relativeUri)
	{
		// If relativeUri is itself absolute it replaces baseUri entirely; otherwise it is resolved
		// against the path of baseUri.
		Uri uri = new Uri(baseUri, relativeUri);
		return GetAbsoluteUriString(uri);
	}

	/// <summary>
	/// Возвращает версию сборки.
	/// </summary>
	internal static string GetAssemblyVersion()
	{
		// Version.ToString gives all four components of the version of the assembly that contains
		// this code.
		Version version = Assembly.GetExecutingAssembly().GetName().Version;
		return version.ToString();
	}

	/// <summary>
	/// Разбивает значение заголовка на основную часть и параметры.
	/// </summary>
	/// <param name="str">разделяемая строка</param>
	/// <returns>массив строк</returns>
	internal static string[] SplitHeaderParameter(string str)
	{
		// Both slots are always non-null, and any slot not filled below stays Empty.
		string[] result = new string[2];
		result[0] = String.Empty;
		result[1] = String.Empty;

		if (str == null || str.Trim().Length==0)
		{
			return result;
		}
		str = str.Trim();
		// Only the first decoded separator decides the split. The main part is the text before it
		// and is not trimmed again, so a space just before the separator stays.
		int index = str.IndexOf(StringDecoder.Decode("ᒤ"));
		if (index == - 1)
		{
			// Нет параметров
			result[0] = str;
		}
		else
		{
			result[0] = str.Substring(0,index);
			// The parameter part comes from a named group of Patterns.Pattern06 applied to the
			// whole string. When nothing matches, Group.Value is Empty.
			result[1] = Patterns.Pattern06.Match(str).Groups[StringDecoder.Decode("ᓌᓑᓊᓛᓜᓎᓝ")].Value;
		}
		return result;
	}

	/// <summary>
	/// Разделяет строку на массив строк по переводам строк
	/// </summary>
	/// <param name="str">разделяемая строка</param>
	/// <returns>массив строк</returns>
	internal static string[] SplitLines(string str)
	{
		// The decoded text is used as a regular-expression pattern, not a literal, and the Regex
		// is built anew on each call. str must not be null.
		Regex reader = new Regex(StringDecoder.Decode("ᑶᑳ"));
		return reader.Split(str);
	}

	/// <summary>
	/// Генерация Random-строки из заглавных латинских букв
	/// </summary>
	/// <returns>строка, пригодная для Boundary и для имен файлов</returns>
	internal static string GenerateRandomLetters() 
	{
		string letters = String.Empty;
		// The seed is the current tick count cut to int, so calls that read the same clock value
		// get the same seed and therefore the same six letters.
		Random r = new Random((int) DateTime.Now.Ticks);
		for (int i = 1; i <= 6; i++) 
		{
			// Random.Next excludes its upper bound, so codes run from 65 to 90, the uppercase
			// ASCII letters.
			int letter = r.Next(65, 91);
			letters += (char) letter;
		}
		return letters;
	}

	/// <summary>
	/// Транслятор Web-контролов в строку
	/// </summary>
	/// <param name="control">web-контрол, который будет транслироваться</param>
	/// <returns>String</returns>
	internal static string RenderControlToString(Control control)
	{
		if (control == null)
		{
			return String.Empty;
		}
		// The control writes into an HtmlTextWriter that wraps a StringWriter. Closing the
		// HtmlTextWriter closes the StringWriter too, but StringWriter.ToString still returns the
		// collected text.
		System.IO.StringWriter tw = new System.IO.StringWriter();
		System.Web.UI.HtmlTextWriter hw = new HtmlTextWriter(tw);
		try
		{
			control.RenderControl(hw);
			hw.Close();
		}
		catch(Exception exc)
		{
			// Any rendering error is rethrown as a plain Exception with a decoded message, and the
			// original is kept as InnerException.
			throw new Exception(StringDecoder.Decode("ᒮᓛᓛᓘᓛᒉᓕᓘᓊᓍᓒᓗᓐᒉᓠᓎᓋᒉᓌᓘᓗᓝᓛᓘᓕᒗ"),exc);
		}
		return tw.ToString();
	}

	/// <summary>
	/// Кодирует все символы вне ASCII в мнемонические или числовые HTML-сущности.
	/// </summary>
	/// <param name="source">строка, с которой осуществляется процесс преобразования</param>
	/// <param name="encodeOption">опция кодирования</param>
	/// <returns>строка, содержащая строку с закодированными мнемоническими сущностями</returns>
	internal static string HtmlEncode(string source, HtmlEncodeOption encodeOption)
	{
		// Null, empty and whitespace-only input all give Empty, so whitespace-only text is not
		// passed through.
		if ( source==null || source.Trim().Length==0 )
		{
			return String.Empty;
		}
		// None returns the input untouched, including any characters above 127.
		if ( encodeOption==HtmlEncodeOption.None )
		{
			return source;
		}
		StringBuilder newSource = new StringBuilder(source.Length*2);
		for(int i=0;i<source.Length;i++)
		{
			char ch = source[i];
			// Only characters above 127 change. ASCII characters, markup characters among them,
			// pass through as they are.
			if ( ch > 127 ) //127 - последний символ набора ASCII
			{
				// With NamedCodes, a fixed list of code points gets a decoded named entity; any
				// other option always uses the numeric form.
				if ( encodeOption == HtmlEncodeOption.NamedCodes ) 
				{
					// searchResult stays true only when one of the branches below matched the code
					// point.
					bool searchResult = (true);
					string strOut = String.Empty;
					int chr = ch;
					if ( chr == 8216 )
					{
						strOut = StringDecoder.Decode("ᒏᓕᓜᓚᓞᓘᒤ");
					}
					else if ( chr == 8217 )
					{
						strOut = StringDecoder.Decode("ᒏᓛᓜᓚᓞᓘᒤ");
					}
					else if ( chr == 8220 )
					{
						strOut = StringDecoder.Decode("ᒏᓕᓍᓚᓞᓘᒤ");
					}
					else if ( chr == 8221 )
					{
						strOut = StringDecoder.Decode("ᒏᓛᓍᓚᓞᓘᒤ");
					}
					else if ( chr == 8222 )
					{
						strOut = StringDecoder.Decode("ᒏᓋᓍᓚᓞᓘᒤ");
					}
					else if ( chr == 8224 )
					{
						strOut = StringDecoder.Decode("ᒏᓍᓊᓐᓐᓎᓛᒤ");
					}
					else if ( chr == 8225 )
					{
						strOut = StringDecoder.Decode("ᒏᒭᓊᓐᓐᓎᓛᒤ");
					}
					else if ( chr == 8240 )
					{
						strOut = StringDecoder.Decode("ᒏᓙᓎᓛᓖᓒᓕᒤ");
					}
					else if ( chr == 8249 )
					{
						strOut = StringDecoder.Decode("ᒏᓕᓜᓊᓚᓞᓘᒤ");
					}
					else if ( chr == 8250 )
					{
						strOut = StringDecoder.Decode("ᒏᓛᓜᓊᓚᓞᓘᒤ");
					}
					else if ( chr == 9824 )
					{
						strOut = StringDecoder.Decode("ᒏᓜᓙᓊᓍᓎᓜᒤ");
					}
					else if ( chr == 9827 )
					{
						strOut = StringDecoder.Decode("ᒏᓌᓕᓞᓋᓜᒤ");
					}
					else if ( chr == 9829 )
					{
						strOut = StringDecoder.Decode("ᒏᓑᓎᓊᓛᓝᓜᒤ");
					}
					else if ( chr == 9830 )
					{
						strOut = StringDecoder.Decode("ᒏᓍᓒᓊᓖᓜᒤ");
					}
					else if ( chr == 8254 )
					{
						strOut = StringDecoder.Decode("ᒏᓘᓕᓒᓗᓎᒤ");
					}
					else if ( chr == 8592 )
					{
						strOut = StringDecoder.Decode("ᒏᓕᓊᓛᓛᒤ");
					}
					else if ( chr == 8593 )
					{
						strOut = StringDecoder.Decode("ᒏᓞᓊᓛᓛᒤ");
					}
					else if ( chr == 8594 )
					{
						strOut = StringDecoder.Decode("ᒏᓛᓊᓛᓛᒤ");
					}
					else if ( chr == 8595 )
					{
						strOut = StringDecoder.Decode("ᒏᓍᓊᓛᓛᒤ");
					}
					else if ( chr == 8482 )
					{
						strOut = StringDecoder.Decode("ᒏᓝᓛᓊᓍᓎᒤ");
					}
					else if ( chr == 161 )
					{
						strOut = StringDecoder.Decode("ᒏᓒᓎᓡᓌᓕᒤ");
					}
					else if ( chr == 162 )
					{
						strOut = StringDecoder.Decode("ᒏᓌᓎᓗᓝᒤ");
					}
					else if ( chr == 163 )
					{
						strOut = StringDecoder.Decode("ᒏᓙᓘᓞᓗᓍᒤ");
					}
					else if ( chr == 164 )
					{
						strOut = StringDecoder.Decode("ᒏᓌᓞᓛᓛᓎᓗᒤ");
					}
					else if ( chr == 165 )
					{
						strOut = StringDecoder.Decode("ᒏᓢᓎᓗᒤ");
					}
					else if ( chr == 167 )
					{
						strOut = StringDecoder.Decode("ᒏᓜᓎᓌᓝᒤ");
					}
					else if ( chr == 169 )
					{
						strOut = StringDecoder.Decode("ᒏᓌᓘᓙᓢᒤ");
					}
					else if ( chr == 170 )
					{
						strOut = StringDecoder.Decode("ᒏᓘᓛᓍᓏᒤ");
					}
					else if ( chr == 171 )
					{
						strOut = StringDecoder.Decode("ᒏᓕᓊᓚᓞᓘᒤ");
					}
					else if ( chr == 172 )
					{
						strOut = StringDecoder.Decode("ᒏᓗᓘᓝᒤ");
					}
					else if ( chr == 173 )
					{
						strOut = StringDecoder.Decode("ᒏᓜᓑᓢᒤ");
					}
					else if ( chr == 174 )
					{
						strOut = StringDecoder.Decode("ᒏᓛᓎᓐᒤ");
					}
					else if ( chr == 176 )
					{
						strOut = StringDecoder.Decode("ᒏᓍᓎᓐᒤ");
					}
					else if ( chr == 177 )
					{
						strOut = StringDecoder.Decode("ᒏᓙᓕᓞᓜᓖᓗᒤ");
					}
					else if ( chr == 178 )
					{
						strOut = StringDecoder.Decode("ᒏᓜᓞᓙᒛᒤ");
					}
					else if ( chr == 179 )
					{
						strOut = StringDecoder.Decode("ᒏᓜᓞᓙᒜᒤ");
					}
					else if ( chr == 180 )
					{
						strOut = StringDecoder.Decode("ᒏᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 181 )
					{
						strOut = StringDecoder.Decode("ᒏᓖᓒᓌᓛᓘᒤ");
					}
					else if ( chr == 182 )
					{
						strOut = StringDecoder.Decode("ᒏᓙᓊᓛᓊᒤ");
					}
					else if ( chr == 183 )
					{
						strOut = StringDecoder.Decode("ᒏᓖᓒᓍᓍᓘᓝᒤ");
					}
					else if ( chr == 184 )
					{
						strOut = StringDecoder.Decode("ᒏᓌᓎᓍᓒᓕᒤ");
					}
					else if ( chr == 185 )
					{
						strOut = StringDecoder.Decode("ᒏᓜᓞᓙᒚᒤ");
					}
					else if ( chr == 186 )
					{
						strOut = StringDecoder.Decode("ᒏᓘᓛᓍᓖᒤ");
					}
					else if ( chr == 187 )
					{
						strOut = StringDecoder.Decode("ᒏᓛᓊᓚᓞᓘᒤ");
					}
					else if ( chr == 188 )
					{
						strOut = StringDecoder.Decode("ᒏᓏᓛᓊᓌᒚᒝᒤ");
					}
					else if ( chr == 189 )
					{
						strOut = StringDecoder.Decode("ᒏᓏᓛᓊᓌᒚᒛᒤ");
					}
					else if ( chr == 190 )
					{
						strOut = StringDecoder.Decode("ᒏᓏᓛᓊᓌᒜᒝᒤ");
					}
					else if ( chr == 191 )
					{
						strOut = StringDecoder.Decode("ᒏᓒᓚᓞᓎᓜᓝᒤ");
					}
					else if ( chr == 192 )
					{
						strOut = StringDecoder.Decode("ᒏᒪᓐᓛᓊᓟᓎᒤ");
					}
					else if ( chr == 193 )
					{
						strOut = StringDecoder.Decode("ᒏᒪᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 194 )
					{
						strOut = StringDecoder.Decode("ᒏᒪᓌᓒᓛᓌᒤ");
					}
					else if ( chr == 195 )
					{
						strOut = StringDecoder.Decode("ᒪᓝᓒᓕᓍᓎᒤ");
					}
					else if ( chr == 196 )
					{
						strOut = StringDecoder.Decode("ᒏᒪᓞᓖᓕᒤ");
					}
					else if ( chr == 197 )
					{
						strOut = StringDecoder.Decode("ᒏᒪᓛᓒᓗᓐᒤ");
					}
					else if ( chr == 198 )
					{
						strOut = StringDecoder.Decode("ᒏᒪᒮᓕᓒᓐᒤ");
					}
					else if ( chr == 199 )
					{
						strOut = StringDecoder.Decode("ᒏᒬᓌᓎᓍᓒᓕᒤ");
					}
					else if ( chr == 200 )
					{
						strOut = StringDecoder.Decode("ᒏᒮᓐᓛᓊᓟᓎᒤ");
					}
					else if ( chr == 201 )
					{
						strOut = StringDecoder.Decode("ᒏᒮᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 202 )
					{
						strOut = StringDecoder.Decode("ᒏᒮᓌᓒᓛᓌᒤ");
					}
					else if ( chr == 203 )
					{
						strOut = StringDecoder.Decode("ᒏᒮᓞᓖᓕᒤ");
					}
					else if ( chr == 204 )
					{
						strOut = StringDecoder.Decode("ᒏᒲᓐᓛᓊᓟᓎᒤ");
					}
					else if ( chr == 205 )
					{
						strOut = StringDecoder.Decode("ᒏᒲᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 206 )
					{
						strOut = StringDecoder.Decode("ᒏᒲᓌᓒᓛᓌᒤ");
					}
					else if ( chr == 207 )
					{
						strOut = StringDecoder.Decode("ᒏᒲᓞᓖᓕᒤ");
					}
					else if ( chr == 208 )
					{
						strOut = StringDecoder.Decode("ᒏᒮᒽᒱᒤ");
					}
					else if ( chr == 209 )
					{
						strOut = StringDecoder.Decode("ᒏᒷᓝᓒᓕᓍᓎᒤ");
					}
					else if ( chr == 210 )
					{
						strOut = StringDecoder.Decode("ᒏᒸᓐᓛᓊᓟᓎᒤ");
					}
					else if ( chr == 211 )
					{
						strOut = StringDecoder.Decode("ᒏᒸᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 212 )
					{
						strOut = StringDecoder.Decode("ᒏᒸᓌᓒᓛᓌᒤ");
					}
					else if ( chr == 213 )
					{
						strOut = StringDecoder.Decode("ᒏᒸᓝᓒᓕᓍᓎᒤ");
					}
					else if ( chr == 214 )
					{
						strOut = StringDecoder.Decode("ᒏᒸᓞᓖᓕᒤ");
					}
					else if ( chr == 215 )
					{
						strOut = StringDecoder.Decode("ᒏᓝᓒᓖᓎᓜᒤ");
					}
					else if ( chr == 216 )
					{
						strOut = StringDecoder.Decode("ᒏᒸᓜᓕᓊᓜᓑᒤ");
					}
					else if ( chr == 217 )
					{
						strOut = StringDecoder.Decode("ᒏᒾᓐᓛᓊᓟᓎᒤ");
					}
					else if ( chr == 218 )
					{
						strOut = StringDecoder.Decode("ᒏᒾᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 219 )
					{
						strOut = StringDecoder.Decode("ᒏᒾᓌᓒᓛᓌᒤ");
					}
					else if ( chr == 220 )
					{
						strOut = StringDecoder.Decode("ᒏᒾᓞᓖᓕᒤ");
					}
					else if ( chr == 221 )
					{
						strOut = StringDecoder.Decode("ᒏᓂᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 222 )
					{
						strOut = StringDecoder.Decode("ᒏᒽᒱᒸᒻᒷᒤ");
					}
					else if ( chr == 223 )
					{
						strOut = StringDecoder.Decode("ᒏᓜᓣᓕᓒᓐᒤ");
					}
					else if ( chr == 224 )
					{
						strOut = StringDecoder.Decode("ᒏᓊᓐᓛᓊᓟᓎᒤ");
					}
					else if ( chr == 225 )
					{
						strOut = StringDecoder.Decode("ᒏᓊᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 226 )
					{
						strOut = StringDecoder.Decode("ᒏᓊᓌᓒᓛᓌᒤ");
					}
					else if ( chr == 227 )
					{
						strOut = StringDecoder.Decode("ᒏᓊᓝᓒᓕᓍᓎᒤ");
					}
					else if ( chr == 228 )
					{
						strOut = StringDecoder.Decode("ᒏᓊᓞᓖᓕᒤ");
					}
					else if ( chr == 229 )
					{
						strOut = StringDecoder.Decode("ᒏᓊᓛᓒᓗᓐᒤ");
					}
					else if ( chr == 230 )
					{
						strOut = StringDecoder.Decode("ᒏᓊᓎᓕᓒᓐᒤ");
					}
					else if ( chr == 231 )
					{
						strOut = StringDecoder.Decode("ᒏᓌᓌᓎᓍᓒᓕᒤ");
					}
					else if ( chr == 232 )
					{
						strOut = StringDecoder.Decode("ᒏᓎᓐᓛᓊᓟᓎᒤ");
					}
					else if ( chr == 233 )
					{
						strOut = StringDecoder.Decode("ᒏᓎᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 234 )
					{
						strOut = StringDecoder.Decode("ᒏᓎᓌᓒᓛᓌᒤ");
					}
					else if ( chr == 235 )
					{
						strOut = StringDecoder.Decode("ᒏᓎᓞᓖᓕᒤ");
					}
					else if ( chr == 236 )
					{
						strOut = StringDecoder.Decode("ᒏᓒᓐᓛᓊᓟᓎᒤ");
					}
					else if ( chr == 237 )
					{
						strOut = StringDecoder.Decode("ᒏᓒᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 238 )
					{
						strOut = StringDecoder.Decode("ᒏᓒᓌᓒᓛᓌᒤ");
					}
					else if ( chr == 239 )
					{
						strOut = StringDecoder.Decode("ᒏᓒᓞᓖᓕᒤ");
					}
					else if ( chr == 240 )
					{
						strOut = StringDecoder.Decode("ᒏᓎᓝᓑᒤ");
					}
					else if ( chr == 241 )
					{
						strOut = StringDecoder.Decode("ᒏᓗᓝᓒᓕᓍᓎᒤ");
					}
					else if ( chr == 242 )
					{
						strOut = StringDecoder.Decode("ᒏᓘᓐᓛᓊᓟᓎᒤ");
					}
					else if ( chr == 243 )
					{
						strOut = StringDecoder.Decode("ᒏᓘᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 244 )
					{
						strOut = StringDecoder.Decode("ᒏᓘᓌᓒᓛᓌᒤ");
					}
					else if ( chr == 245 )
					{
						strOut = StringDecoder.Decode("ᒏᓘᓝᓒᓕᓍᓎᒤ");
					}
					else if ( chr == 246 )
					{
						strOut = StringDecoder.Decode("ᒏᓘᓞᓖᓕᒤ");
					}
					else if ( chr == 247 )
					{
						strOut = StringDecoder.Decode("ᒏᓍᓒᓟᓒᓍᓎᒤ");
					}
					else if ( chr == 248 )
					{
						strOut = StringDecoder.Decode("ᒏᓘᓜᓕᓊᓜᓑᒤ");
					}
					else if ( chr == 249 )
					{
						strOut = StringDecoder.Decode("ᒏᓞᓐᓛᓊᓟᓎᒤ");
					}
					else if ( chr == 250 )
					{
						strOut = StringDecoder.Decode("ᒏᓞᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 251 )
					{
						strOut = StringDecoder.Decode("ᒏᓞᓌᓒᓛᓌᒤ");
					}
					else if ( chr == 252 )
					{
						strOut = StringDecoder.Decode("ᒏᓞᓞᓖᓕᒤ");
					}
					else if ( chr == 253 )
					{
						strOut = StringDecoder.Decode("ᒏᓢᓊᓌᓞᓝᓎᒤ");
					}
					else if ( chr == 254 )
					{
						strOut = StringDecoder.Decode("ᒏᓝᓑᓘᓛᓗᒤ");
					}
					else if ( chr == 255 )
					{
						strOut = StringDecoder.Decode("ᒏᓢᓞᓖᓕᒤ");
					}
					else
					{
						searchResult = false;
					}
					// Unlisted code points fall back to the numeric form: decoded prefix, decimal
					// code, decoded suffix. For example, code 8364 is written as the prefix, then
					// 8364, then the suffix.
					if ( !searchResult )
					{
						int chr2 = ch;
						newSource.Append(StringDecoder.Decode("ᒏᒌ"));
						newSource.Append(chr2);
						newSource.Append(StringDecoder.Decode("ᒤ"));
					}
					else
					{
						if ( strOut.Length > 0 )
						{
							newSource.Append(strOut);
						}
					}
				}
				else
				{
						// This numeric form is used for every character above 127 when the option
						// is not NamedCodes. Each UTF-16 code unit is handled on its own.
						int chr3 = ch;
						newSource.Append(StringDecoder.Decode("ᒏᒌ"));
						newSource.Append(chr3);
						newSource.Append(StringDecoder.Decode("ᒤ"));
				}
			}
			else
			{
				newSource.Append(ch);
			}
		}
		return newSource.ToString();
	}

	/// <summary>
	/// Объединяет путь и имя папки, завершая результат разделителем каталогов.
	/// </summary>
	/// <param name="basePath">исходный путь</param>
	/// <param name="part">добавляемая часть</param>
	/// <returns>объединенный путь</returns>
	internal static string CombinePath(string basePath, string part)
	{
		// Null arguments are treated as empty strings.
		if (basePath == null)
		{
			basePath = String.Empty;
		}
		if (part == null)
		{
			part = String.Empty;
		}
		char[] separators = new char[] { Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar };
		// Only trailing separators are removed from basePath, so a leading root survives. part
		// loses separators at both ends, so it cannot add a doubled separator.
		basePath = basePath.TrimEnd(separators).Trim();
		part = part.Trim(separators).Trim();
		string result = basePath;
		// A separator goes between the two parts only when basePath is not empty, and one always
		// ends the result. On Windows, C:\a\ and \b give C:\a\b\, and two empty inputs give a lone
		// separator.
		if (result.Length > 0)
		{
			result = result + Path.DirectorySeparatorChar.ToString();
		}
		result += part;
		result = result + Path.DirectorySeparatorChar.ToString();
		return result;
	}

	/// <summary>
	/// Определяет кодировку, указанную в мета-теге страницы.
	/// Возвращает null, если кодировка не найдена или не поддерживается.
	/// </summary>
	/// <param name="html">html-код страницы</param>
	/// <returns>имя кодировки</returns>
	internal static string GetCharsetFromHeader(string html)
	{
		// null, not Empty, signals that no usable charset was found.
		string charset = null;
		if (html == null)
		{
			return charset;
		}
		// FindMetaContent returns Empty when no matching meta tag exists, so the searches below
		// never see null.
		string content = FindMetaContent(StringDecoder.Decode("ᓌᓘᓗᓝᓎᓗᓝᒖᓝᓢᓙᓎ"), html);
		// The search is case-sensitive, and the keyword must appear after at least one character,
		// because pos > 0 rejects index 0.
		int pos = content.IndexOf(StringDecoder.Decode("ᓌᓑᓊᓛᓜᓎᓝ"));
		if (pos > 0)
		{
			try
			{
				string rest = content.Substring(pos);
				// The charset is everything after the first decoded delimiter that follows the
				// keyword, trimmed. The delimiter must not be the last character.
				pos = rest.IndexOf(StringDecoder.Decode("ᒦ"));
				if (pos > 0 && pos < rest.Length - 1)
				{
					rest = rest.Substring(pos + 1);
					charset = rest.Trim();
				}
			}
			catch
			{
				charset = null;
			}
		}
		if (charset != null)
		{
			try
			{
				// The name is kept only if Encoding.GetEncoding accepts it; the returned Encoding
				// object is discarded.
				Encoding.GetEncoding(charset);
			}
			catch
			{
				charset = null;
			}
		}
		return charset;
	}

	/// <summary>
	/// Ищет мета-тег с указанным именем и возвращает значение его содержимого.
	/// </summary>
	/// <param name="name">имя мета-тега</param>
	/// <param name="html">html-код страницы</param>
	/// <returns>содержимое мета-тега или пустая строка</returns>
	private static string FindMetaContent(string name, string html)
	{
		// A blank name or blank html gives Empty.
		if (name == null || name.Trim().Length == 0)
		{
			return String.Empty;
		}
		if (html == null || html.Trim().Length == 0)
		{
			return String.Empty;
		}
		string metaName = String.Empty;
		string metaContent = String.Empty;
		bool found = false;
		// Each match of Patterns.Pattern22 is treated as one tag whose name and value groups hold
		// parallel captures: capture i of the name group is paired with capture i of the value
		// group.
		foreach (Match match in Patterns.Pattern22.Matches(html))
		{
			metaName = String.Empty;
			metaContent = String.Empty;
			for (int i = 0; i < match.Groups[StringDecoder.Decode("ᓊᓝᓝᒷᓊᓖᓎ")].Captures.Count; i++)
			{
				string attrName = match.Groups[StringDecoder.Decode("ᓊᓝᓝᒷᓊᓖᓎ")].Captures[i].Value.Trim().ToLower();
				// Two decoded attribute names supply the tag's name and a third supplies its
				// content. If an attribute repeats inside one tag, the last occurrence wins.
				if (attrName == StringDecoder.Decode("ᓗᓊᓖᓎ") || attrName == StringDecoder.Decode("ᓑᓝᓝᓙᒖᓎᓚᓞᓒᓟ"))
				{
					metaName = match.Groups[StringDecoder.Decode("ᓊᓝᓝᒿᓊᓕᓞᓎ")].Captures[i].Value;
				}
				else if (attrName == StringDecoder.Decode("ᓌᓘᓗᓝᓎᓗᓝ"))
				{
					metaContent = match.Groups[StringDecoder.Decode("ᓊᓝᓝᒿᓊᓕᓞᓎ")].Captures[i].Value;
				}
			}
			// Both values lose one surrounding quote character at each end before the comparison.
			metaName = TrimQuotes(metaName);
			metaContent = TrimQuotes(metaContent);
			// Names are compared after lowercasing both sides. The first matching tag ends the
			// search, and its content is returned even when empty.
			if (metaName.ToLower() == name.ToLower())
			{
				found = true;
				break;
			}
		}
		// After a full scan without a match, metaContent would still hold the last tag's value, so
		// it is reset here.
		if (!found)
		{
			metaContent = String.Empty;
		}
		return metaContent;
	}

	/// <summary>
	/// Line budget used by EncodeStringBase64 and EncodeStringQp; EncodeHeader uses Limits.MaxSize
	/// instead.
	/// </summary>
	private static readonly int maxHeaderLength = 72;

	#endregion	
}
