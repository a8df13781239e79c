/*
 * Models one MIME section of an MHT document. The constructors hand a ContentReader and a shared
 * list of parts to parseHeaders; header values are routed through setParam into fields such as
 * content type, charset, transfer encoding and content ID, and the body is kept as a string. The
 * static Parse methods wrap their input in a ContentReader and call parseMHTReader. That method
 * builds a root part, copies the root's headers, type, charset and transfer encoding into an MHT,
 * and then either keeps the root body as raw text or converts the collected parts into MHTPart
 * objects. Body decoding chooses a decoder from the transfer-encoding value and uses a charset
 * inherited from parent parts when a part has none.
 */
using System;
using System.IO;
using System.Text;
using System.Collections;
using System.Globalization;
using aspNetMHT;

internal partial class MimePart
{
	/// <summary>
	/// Stays null until parsing fills it; FindHeader and IsNestedSection treat null as having no
	/// headers.
	/// </summary>
	private ArrayList arrHeaders;
	private byte[] byteData;
	/// <summary>
	/// Null for the root part; ResolveCharSet follows this link upward.
	/// </summary>
	private MimePart partParent;
	/// <summary>
	/// The text fields start as empty strings, and later code calls Length on them directly,
	/// relying on this default.
	/// </summary>
	private string charSet = string.Empty;
	private string fileName = string.Empty;
	private string contentLocation = string.Empty;
	private string contentId = string.Empty;
	private string contentBase = string.Empty;
	private string contentType = string.Empty;
	private string contentTransferEncoding = string.Empty;
	private Encoding encoding = new UTF8Encoding(false, false);
	private string decodedFileName = string.Empty;
	private string decodedName = string.Empty;
	private string comment = string.Empty;
	private string body = string.Empty;
	internal string Charset
	{
		get
		{
			return this.charSet;
		}
	}
	internal string FileName
	{
		get
		{
			return this.fileName;
		}
	}
	internal string ContentLocation
	{
		get
		{
			return this.contentLocation;
		}
	}
	internal string ContentId
	{
		get
		{
			return this.contentId;
		}
	}
	internal string ContentBase
	{
		get
		{
			return this.contentBase;
		}
	}
	internal string ContentType
	{
		get
		{
			return this.contentType;
		}
	}
	internal string ContentTransferEncoding
	{
		get
		{
			return this.contentTransferEncoding;
		}
	}
	internal Encoding Encoding
	{
		get
		{
			if (this.encoding == null)
			{
				this.encoding = new UTF8Encoding(false, false);
			}
			return this.encoding;
		}
	}
	internal string DecodedFileName
	{
		get
		{
			return this.decodedFileName;
		}
	}
	internal string DecodedName
	{
		get
		{
			return this.decodedName;
		}
	}
	internal MimePart Parent
	{
		get
		{
			return this.partParent;
		}
	}
	internal string Comment
	{
		get
		{
			return this.comment;
		}
	}
	internal string Body
	{
		get
		{
			return this.body;
		}
	}
	/// <summary>
	/// Only this constructor replaces a null mimeParts with a new list; the other two pass it to
	/// parseHeaders unchanged.
	/// </summary>
	internal MimePart(string text, Encoding encoding, ArrayList mimeParts, MimePart parent)
	{
		this.partParent = parent;
		ContentReader readMHT = new ContentReader(text, encoding);
		if (mimeParts == null)
		{
			mimeParts = new ArrayList();
		}
		this.parseHeaders(readMHT, mimeParts);
	}
	internal MimePart(byte[] data, Encoding encoding, ArrayList mimeParts, MimePart parent)
	{
		this.partParent = parent;
		this.parseHeaders(new ContentReader(data, encoding), mimeParts);
	}
	internal MimePart(ContentReader reader, ArrayList mimeParts, MimePart parent)
	{
		this.partParent = parent;
		this.parseHeaders(reader, mimeParts);
	}
	internal bool HasHeader(string headerName)
	{
		MHTHeader header = this.FindHeader(headerName);
		return header != null;
	}
	/// <summary>
	/// A null, empty or whitespace-only body is returned as it is. Otherwise the ContentDecoder tag
	/// chooses quoted-printable or base64 decoding with the charset from ResolveCharSet. With any
	/// other tag, the body is decoded as UTF-7 only when the charset matches the name the code
	/// pairs with UTF-7, and is otherwise returned unchanged.
	/// </summary>
	internal string GetBodyText()
	{
		string result = null;
		if (this.body != null && this.body.Trim().Length > 0)
		{
			string defaultCharSet = this.ResolveCharSet();
			string decoder = this.ContentDecoder();
			if (decoder == StringDecoder.Decode("ᓚᓙ"))
			{
				result = MimeDecoder.DecodeQuotedPrintableCharset(this.body, defaultCharSet);
				return result;
			}
			if (decoder == StringDecoder.Decode("ᓋᓊᓜᓎᒟᒝ"))
			{
				result = MimeDecoder.DecodeBase64Charset(this.body, defaultCharSet);
				return result;
			}
			if (defaultCharSet.ToLower(CultureInfo.CurrentCulture) == StringDecoder.Decode("ᓞᓝᓏᒖᒠ"))
			{
				result = MimeDecoder.DecodeUtf7Text(this.body);
			}
			else
			{
				result = this.body;
			}
		}
		else
		{
			result = this.body;
		}
		return result;
	}
	/// <summary>
	/// A null body gives null; an empty body still goes through decoding. With no matching tag, the
	/// body is encoded with the resolved charset through Encoding.GetEncoding, which throws for a
	/// name the runtime does not know.
	/// </summary>
	internal byte[] GetBodyBytes()
	{
		byte[] result = null;
		if (this.body != null)
		{
			string decoder = this.ContentDecoder();
			if (decoder == StringDecoder.Decode("ᓚᓙ"))
			{
				result = this.byteFromQP(this.body);
				return result;
			}
			if (decoder == StringDecoder.Decode("ᓋᓊᓜᓎᒟᒝ"))
			{
				result = MimeDecoder.DecodeBase64Bytes(this.body);
				return result;
			}
			string defaultCharSet = this.ResolveCharSet();
			if (defaultCharSet.ToLower(CultureInfo.CurrentCulture) == StringDecoder.Decode("ᓞᓝᓏᒖᒠ"))
			{
				result = Encoding.UTF7.GetBytes(this.body);
			}
			else
			{
				result = Encoding.GetEncoding(defaultCharSet).GetBytes(this.body);
			}
		}
		return result;
	}
	/// <summary>
	/// Compares names case-insensitively after trimming both sides; when a name repeats, the first
	/// header wins.
	/// </summary>
	internal MHTHeader FindHeader(string headerName)
	{
		if (this.arrHeaders == null)
		{
			return null;
		}
		headerName = headerName.Trim().ToLower(CultureInfo.CurrentCulture);
		MHTHeader result = null;
		for (int i = 0; i < this.arrHeaders.Count; i++)
		{
			MHTHeader header = (MHTHeader)this.arrHeaders[i];
			if (header.Name != null && header.Name.ToLower(CultureInfo.CurrentCulture).Trim() == headerName)
			{
				result = header;
				break;
			}
		}
		return result;
	}
	/// <summary>
	/// Tests only FileName, which holds the raw value of the header that setParam reads; the file
	/// name parameter is kept in decodedFileName.
	/// </summary>
	internal bool IsMultipart()
	{
		bool result = false;
		if (this.FileName != null && this.FileName.Length > 0)
		{
			string text = this.FileName.ToLower(CultureInfo.CurrentCulture);
			if (text.IndexOf(StringDecoder.Decode("ᓒᓗᓕᓒᓗᓎ")) > -1)
			{
				result = true;
			}
		}
		return result;
	}
	/// <summary>
	/// When FileName is set, the result is true if it contains either of two markers. Otherwise the
	/// decision rests on ContentType: one substring always gives true, and a second gives true only
	/// when FileName, ContentBase and ContentId are all empty.
	/// </summary>
	internal bool IsInline()
	{
		bool result = false;
		if (this.FileName != null && this.FileName.Length > 0)
		{
			string text = this.FileName.ToLower(CultureInfo.CurrentCulture);
			if (text.IndexOf(StringDecoder.Decode("ᓊᓝᓝᓊᓌᓑᓖᓎᓗᓝ")) > -1 || text.IndexOf(StringDecoder.Decode("ᓒᓗᓕᓒᓗᓎ")) > -1)
			{
				result = true;
			}
		}
		else
		{
			if (this.ContentType != null && this.ContentType.Length > 0)
			{
				if (this.ContentType.ToLower(CultureInfo.CurrentCulture).IndexOf(StringDecoder.Decode("ᓖᓎᓜᓜᓊᓐᓎ")) > -1)
				{
					result = true;
				}
				else
				{
					if (this.FileName.Length == 0 && this.ContentBase.Length == 0 && this.ContentId.Length == 0 && this.ContentType.ToLower(CultureInfo.CurrentCulture).IndexOf(StringDecoder.Decode("ᓊᓙᓙᓕᓒᓌᓊᓝᓒᓘᓗ")) > -1)
					{
						result = true;
					}
				}
			}
		}
		return result;
	}
	/// <summary>
	/// A FileName containing the marker makes this false at once; otherwise a non-empty ContentId
	/// or ContentBase makes it true.
	/// </summary>
	internal bool IsAttachment()
	{
		bool result = false;
		if (this.FileName != null && this.FileName.Length > 0)
		{
			string text = this.FileName.ToLower(CultureInfo.CurrentCulture);
			if (text.IndexOf(StringDecoder.Decode("ᓊᓝᓝᓊᓌᓑᓖᓎᓗᓝ")) > -1)
			{
				return false;
			}
		}
		if (this.ContentId != null && this.ContentId.Length > 0)
		{
			return true;
		}
		if (this.ContentBase != null && this.ContentBase.Length > 0)
		{
			return true;
		}
		return result;
	}
	/// <summary>
	/// parseMHTReader uses a true result to leave a part out of the MHT.
	/// </summary>
	internal bool IsNestedSection()
	{
		if (this.arrHeaders == null)
		{
			return false;
		}
		bool result = false;
		MHTHeader header = this.FindHeader(Texts.Text07);
		if (header != null && header.Value != null)
		{
			string text = header.Value.ToLower();
			if (text.IndexOf(StringDecoder.Decode("ᓖᓞᓕᓝᓒᓙᓊᓛᓝ")) > -1)
			{
				result = true;
			}
		}
		return result;
	}
	/// <summary>
	/// Both sides are trimmed and lower-cased before an exact comparison, so " Text/HTML " matches
	/// "text/html".
	/// </summary>
	internal bool ContentTypeIs(string type)
	{
		if (this.ContentType == null)
		{
			return false;
		}
		if (type == null)
		{
			return false;
		}
		string text = this.ContentType;
		if (text == null)
		{
			return false;
		}
		text = text.ToLower().Trim();
		type = type.Trim().ToLower();
		return string.Equals(text, type);
	}
	/// <summary>
	/// Walks up the parent chain until it finds a non-empty charset; a part and parent with none
	/// under a grandparent with "x" resolves to "x". If no part in the chain has one, a fixed
	/// default is returned.
	/// </summary>
	internal string ResolveCharSet()
	{
		string text = this.charSet;
		MimePart part = this.partParent;
		while (text == null || text.Length == 0)
		{
			if (part == null)
			{
				break;
			}
			text = part.Charset;
			part = part.Parent;
		}
		if (text != null && text.Length > 0)
		{
			return text;
		}
		return StringDecoder.Decode("ᓞᓝᓏᒖᒡ");
	}
	/// <summary>
	/// The same header objects are shared with the new MHTPart. The body goes to Data as bytes only
	/// when the lower-cased, untrimmed transfer encoding equals the tag exactly; ContentDecoder, by
	/// contrast, matches by prefix.
	/// </summary>
	internal MHTPart ToMhtPart()
	{
		MHTPart result = new MHTPart();
		result.Headers.Clear();
		foreach (MHTHeader header in this.arrHeaders)
		{
			result.Headers.Add(header);
		}
		if (this.ContentTransferEncoding != null && this.ContentTransferEncoding.ToLower() == StringDecoder.Decode("ᓋᓊᓜᓎᒟᒝ"))
		{
			result.Data = this.GetBodyBytes();
		}
		else
		{
			result.RawText = this.GetBodyText();
		}
		return result;
	}
	/// <summary>
	/// Each recognised lower-cased header name sets its own fields and returns, and unrecognised
	/// names change nothing. A later header with the same name overwrites the earlier value.
	/// </summary>
	private void setParam(MHTHeader header)
	{
		string text = header.Name.ToLower(CultureInfo.CurrentCulture);
		if (text == StringDecoder.Decode("ᓌᓘᓗᓝᓎᓗᓝᒖᓝᓢᓙᓎ"))
		{
			this.contentType = header.Value;
			// charSet changes only when the parameter is present, whereas decodedName is always
			// replaced.
			if (header.HeaderParameters[StringDecoder.Decode("ᓌᓑᓊᓛᓜᓎᓝ")] != null)
			{
				this.charSet = header.HeaderParameters[StringDecoder.Decode("ᓌᓑᓊᓛᓜᓎᓝ")];
			}
			this.decodedName = MimeDecoder.ExtractFileName(header.HeaderParameters[StringDecoder.Decode("ᓗᓊᓖᓎ")]);
			return;
		}
		if (text == StringDecoder.Decode("ᓌᓘᓗᓝᓎᓗᓝᒖᓝᓛᓊᓗᓜᓏᓎᓛᒖᓎᓗᓌᓘᓍᓒᓗᓐ"))
		{
			this.contentTransferEncoding = header.Value;
			return;
		}
		if (text == StringDecoder.Decode("ᓌᓘᓗᓝᓎᓗᓝᒖᓍᓒᓜᓙᓘᓜᓒᓝᓒᓘᓗ"))
		{
			this.fileName = header.Value;
			this.decodedFileName = MimeDecoder.ExtractFileName(header.HeaderParameters[StringDecoder.Decode("ᓏᓒᓕᓎᓗᓊᓖᓎ")]);
			return;
		}
		if (text == StringDecoder.Decode("ᓌᓘᓗᓝᓎᓗᓝᒖᓕᓘᓌᓊᓝᓒᓘᓗ"))
		{
			this.contentBase = header.Value;
			return;
		}
		// Trims whitespace and then angle brackets, so " <abc@x> " becomes "abc@x".
		if (text == StringDecoder.Decode("ᓌᓘᓗᓝᓎᓗᓝᒖᓒᓍ"))
		{
			this.contentId = header.Value;
			if (this.contentId != null)
			{
				this.contentId = this.contentId.Trim();
				this.contentId = this.contentId.Trim(new char[]
				{
					'<',
					'>'
				});
			}
			return;
		}
		if (text == StringDecoder.Decode("ᓌᓘᓗᓝᓎᓗᓝᒖᓍᓎᓜᓌᓛᓒᓙᓝᓒᓘᓗ"))
		{
			this.contentLocation = header.Value;
		}
	}
	/// <summary>
	/// Only this part's own charset is checked here; no charset is inherited from parents.
	/// </summary>
	private void convertToProperEncoding()
	{
		if (this.Charset != null && this.Charset.ToLower(CultureInfo.CurrentCulture) == StringDecoder.Decode("ᓞᓝᓏᒖᒠ"))
		{
			this.readHeadersAsUtf7();
		}
	}
	/// <summary>
	/// Each header is turned back into text, its characters are taken as ASCII bytes, decoded as
	/// UTF-7 and parsed again, and setParam is applied again so the fields take the decoded values.
	/// </summary>
	private void readHeadersAsUtf7()
	{
		if (this.arrHeaders == null)
		{
			return;
		}
		for (int i = 0; i < this.arrHeaders.Count; i++)
		{
			MHTHeader header = (MHTHeader)this.arrHeaders[i];
			string text = header.ToString();
			byte[] bytes = Encoding.ASCII.GetBytes(text);
			text = Encoding.UTF7.GetString(bytes);
			header.Parse(text);
			this.setParam(header);
		}
	}
	/// <summary>
	/// Matches prefixes of the trimmed, lower-cased transfer encoding and returns one of three
	/// tags, or null when the value is empty or not recognised.
	/// </summary>
	internal string ContentDecoder()
	{
		string decoder = null;
		if (this.contentTransferEncoding.Length > 0)
		{
			string encodingName = this.contentTransferEncoding.Trim().ToLower(CultureInfo.CurrentCulture);
			if (encodingName.StartsWith(StringDecoder.Decode("ᓚᓞᓘᓝᓎᓍ")))
			{
				decoder = StringDecoder.Decode("ᓚᓙ");
			}
			else
			{
				if (encodingName.StartsWith(StringDecoder.Decode("ᓋᓊᓜᓎ")))
				{
					decoder = StringDecoder.Decode("ᓋᓊᓜᓎᒟᒝ");
				}
				else
				{
					if (encodingName.StartsWith(StringDecoder.Decode("ᒠᓋᓒᓝ")))
					{
						decoder = StringDecoder.Decode("ᒠᓋᓒᓝ");
					}
				}
			}
		}
		return decoder;
	}
	internal MHTEncoding GetEncodingType()
	{
		string decoder = this.ContentDecoder();
		MHTEncoding encodingType = MHTEncoding.NullEncoding;
		if (decoder != null)
		{
			if (decoder == StringDecoder.Decode("ᓚᓙ"))
			{
				encodingType = MHTEncoding.QuotedPrintable;
			}
			else if (decoder == StringDecoder.Decode("ᓋᓊᓜᓎᒟᒝ"))
			{
				encodingType = MHTEncoding.Base64;
			}
			else if (decoder == StringDecoder.Decode("ᒠᓋᓒᓝ"))
			{
				encodingType = MHTEncoding.Bit7;
			}
		}
		return encodingType;
	}
	/// <summary>
	/// An '=' followed by CR LF is a soft line break and is dropped; any other pair is read as hex,
	/// so "A=3D=\r\nB" gives 41 3D 42. Pairs that are not valid hex are skipped without error, and
	/// an '=' without two characters after it ends decoding.
	/// </summary>
	private byte[] byteFromQP(string text)
	{
		MemoryStream memoryStream = new MemoryStream();
		for (int i = 0; i < text.Length; i++)
		{
			char c = text[i];
			if (c == '=')
			{
				if (i + 2 >= text.Length)
				{
					break;
				}
				char high = text[++i];
				char low = text[++i];
				if (high != '\r' || low != '\n')
				{
					string hex = Convert.ToString(high) + Convert.ToString(low);
					try
					{
						byte decoded = Convert.ToByte(hex, 16);
						memoryStream.WriteByte(decoded);
					}
					catch
					{
					}
				}
			}
			else
			{
				try
				{
					memoryStream.WriteByte((byte)c);
				}
				catch
				{
				}
			}
		}
		return memoryStream.ToArray();
	}
	/// <summary>
	/// Opens the file read-only, parses it, and closes the file after a successful parse.
	/// </summary>
	internal static MHT ParseFile(string fileName, Encoding defaultEncoding, bool throwOnMissingHeaders)
	{
		FileStream input = File.Open(fileName, FileMode.Open, FileAccess.Read);
		MHT result = ParseStream(input, defaultEncoding, throwOnMissingHeaders);
		input.Close();
		return result;
	}
	internal static MHT ParseStream(Stream stream, Encoding defaultEncoding, bool throwOnMissingHeaders)
	{
		return parseMHTReader(new ContentReader(stream, defaultEncoding), throwOnMissingHeaders);
	}
	internal static MHT ParseText(string data, Encoding defaultEncoding, bool throwOnMissingHeaders)
	{
		return parseMHTReader(new ContentReader(data, defaultEncoding), throwOnMissingHeaders);
	}
	internal static MHT ParseBytes(byte[] data, Encoding defaultEncoding, bool throwOnMissingHeaders)
	{
		return parseMHTReader(new ContentReader(data, defaultEncoding), throwOnMissingHeaders);
	}
	/// <summary>
	/// The root constructor fills parts with the sub-parts it reads. Each of the three header steps
	/// below is wrapped in its own try block: when throwOnMissingHeaders is false, a failure such
	/// as a null ContentType is ignored and that MHT property keeps its default; when it is true,
	/// the failure is wrapped in an MHTParseException.
	/// </summary>
	private static MHT parseMHTReader(ContentReader reader, bool throwOnMissingHeaders)
	{
		bool isMultipart = false;
		ArrayList parts = new ArrayList();
		MimePart root = new MimePart(reader, parts, null);
		MHT result = new MHT();
		string messageFormat = StringDecoder.Decode("ᒽᓑᓎᒉᓏᓘᓕᓕᓘᓠᓒᓗᓐᒉᓎᓡᓌᓎᓙᓝᓒᓘᓗᒉᓠᓊᓜᒉᓝᓑᓛᓘᓠᓗᒕᒉᓠᓑᓒᓕᓎᒉᓊᓝᓝᓎᓖᓙᓝᓒᓗᓐᒉᓝᓘᒉᓙᓊᓛᓜᓎᒉᓝᓑᓎᒉᒐᓤᒙᓦᒐᒉᓙᓊᓛᓝᒉᓘᓏᒉᓝᓑᓎᒉᒶᒱᒽᒉᓍᓘᓌᓞᓖᓎᓗᓝᒗᒉᒬᓑᓎᓌᓔᒉᓝᓑᓎᒉᓒᓗᓗᓎᓛᒉᓎᓡᓌᓎᓙᓝᓒᓘᓗᓜᒉᓏᓘᓛᒉᓖᓘᓛᓎᒉᓒᓗᓏᓘᓛᓖᓊᓝᓒᓘᓗᒗᒉᓤᒚᓦ");
		ArrayList arrHeaders = root.arrHeaders;
		if (arrHeaders != null)
		{
			for (int i = 0; i < arrHeaders.Count; i++)
			{
				MHTHeader header = arrHeaders[i] as MHTHeader;
				if (header != null && header.Name != null)
				{
					string name = header.Name.Trim().ToLower();
					// Skips the header whose name setParam treats as the content type; its value
					// reaches the MHT through ContentType instead.
					if (!(name == StringDecoder.Decode("ᓌᓘᓗᓝᓎᓗᓝᒖᓝᓢᓙᓎ")))
					{
						result.Headers.Add(header);
					}
				}
			}
		}
		string type = null;
		try
		{
			type = root.ContentType.ToLower(CultureInfo.CurrentCulture);
			if (type.Length > 0)
			{
				// A type starting with the same marker that IsNestedSection tests marks the
				// document as multipart; any other non-empty type is stored as a header named
				// Texts.Text07.
				if (type.StartsWith(StringDecoder.Decode("ᓖᓞᓕᓝᓒᓙᓊᓛᓝ")))
				{
					isMultipart = true;
				}
				else
				{
					result.ContentType = new MHTHeader(Texts.Text07, type);
				}
			}
		}
		catch (Exception ex)
		{
			if (throwOnMissingHeaders)
			{
				throw new MHTParseException(string.Format(messageFormat, StringDecoder.Decode("ᒬᓘᓗᓝᓎᓗᓝᒖᒽᓢᓙᓎᒉᒱᓎᓊᓍᓎᓛ"), ex.ToString()), ex);
			}
		}
		try
		{
			if (root.Charset.Length > 0)
			{
				result.CharSet = root.Charset;
			}
		}
		catch (Exception ex2)
		{
			if (throwOnMissingHeaders)
			{
				throw new MHTParseException(string.Format(messageFormat, StringDecoder.Decode("ᒬᓑᓊᓛᓊᓌᓝᓎᓛᓜᓎᓝᒉᓑᓎᓊᓍᓎᓛ"), ex2.ToString()), ex2);
			}
		}
		try
		{
			MHTEncoding encodingType = root.GetEncodingType();
			if (encodingType != MHTEncoding.NullEncoding)
			{
				result.ContentTransferEncoding = encodingType;
			}
		}
		catch (Exception ex3)
		{
			if (throwOnMissingHeaders)
			{
				throw new MHTParseException(string.Format(messageFormat, StringDecoder.Decode("ᒬᓘᓗᓝᓎᓗᓝᒖᒽᓛᓊᓗᓜᓏᓎᓛᒖᒮᓗᓌᓘᓍᓒᓗᓐ"), ex3.ToString()), ex3);
			}
		}
		if (!isMultipart)
		{
			result.RawText = root.Body;
		}
		else
		{
			// Parts are added in the order they were collected; parts for which IsNestedSection is
			// true are left out.
			if (parts.Count > 0)
			{
				for (int j = 0; j < parts.Count; j++)
				{
					MimePart part = parts[j] as MimePart;
					if (part != null && !part.IsNestedSection())
					{
						result.MHTParts.Add(part.ToMhtPart());
					}
				}
			}
		}
		return result;
	}
}
