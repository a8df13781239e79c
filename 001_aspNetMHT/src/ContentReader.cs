/*
 * Wraps content so it can be read either as raw bytes through a BinaryReader or as text through a
 * StringReader, and records which kind it holds as a ReadSource value: MHTML for reader, stream
 * and byte input, HTML for string input. Every constructor settles the encoding first, and a null
 * encoding becomes UTF-8 without a byte order mark. readByteContents and readContents each read to
 * the end, then close and null their reader, so each can run only once per instance;
 * readLineContents reads one line per call.
 */
using System.IO;
using System.Text;

internal partial class ContentReader
{
	/// <summary>
	/// Byte source for MHTML input; null when the content came from a string, or after
	/// readByteContents has run.
	/// </summary>
	private BinaryReader brContents;
	private StringReader srContents;
	/// <summary>
	/// Never null after construction, because setEncoding substitutes UTF-8 for a null argument.
	/// </summary>
	private Encoding encContents;
	public ReadSource Source
	{
		get
		{
			return this.source;
		}
	}
	public Encoding Encoding
	{
		get
		{
			return this.encContents;
		}
	}
	/// <summary>
	/// The given BinaryReader keeps whatever encoding it was created with for ReadChar; the
	/// encoding argument only sets encContents.
	/// </summary>
	public ContentReader(BinaryReader br, Encoding encoding)
	{
		this.brContents = br;
		this.setEncoding(encoding);
		this.setSource(ReadSource.MHTML);
	}
	public ContentReader(StringReader sr, Encoding encoding)
	{
		this.srContents = sr;
		this.setEncoding(encoding);
		this.setSource(ReadSource.HTML);
	}
	public ContentReader(Stream stream, Encoding encoding)
	{
		this.setEncoding(encoding);
		this.setSource(ReadSource.MHTML);
		// The BinaryReader takes the stored encoding, so a null encoding uses the fallback.
		this.brContents = new BinaryReader(stream, this.encContents);
	}
	public ContentReader(byte[] data, Encoding encoding)
	{
		this.setEncoding(encoding);
		this.setSource(ReadSource.MHTML);
		this.brContents = new BinaryReader(new MemoryStream(data), this.encContents);
	}
	/// <summary>
	/// The text is stored as it is; it becomes bytes only in readContents, through encContents.
	/// </summary>
	public ContentReader(string contents, Encoding encoding)
	{
		this.setEncoding(encoding);
		this.setSource(ReadSource.HTML);
		this.srContents = new StringReader(contents);
	}
	/// <summary>
	/// Copies everything left in the reader into memory in 1024-byte chunks until Read returns 0,
	/// then closes the reader, which also closes its stream, and clears brContents.
	/// </summary>
	private byte[] readByteContents()
	{
		MemoryStream memoryStream = new MemoryStream();
		byte[] buffer = new byte[1024];
		int count = this.brContents.Read(buffer, 0, buffer.Length);
		while (count > 0)
		{
			memoryStream.Write(buffer, 0, count);
			count = this.brContents.Read(buffer, 0, buffer.Length);
		}
		this.brContents.Close();
		this.brContents = null;
		if (memoryStream.Length > 0L)
		{
			return memoryStream.ToArray();
		}
		return new byte[0];
	}
	/// <summary>
	/// Reads all remaining text and encodes it with encContents; under the UTF-8 fallback, "é"
	/// becomes the two bytes 0xC3 0xA9. If reading or encoding throws, the result is an empty
	/// array.
	/// </summary>
	private byte[] readContents()
	{
		byte[] result = null;
		try
		{
			string s = this.srContents.ReadToEnd();
			result = this.encContents.GetBytes(s);
		}
		catch
		{
			result = new byte[0];
		}
		this.srContents.Close();
		this.srContents = null;
		return result;
	}
	/// <summary>
	/// Returns one line without its terminator: CR+LF, a lone CR or a lone LF. It returns null when
	/// there is no reader or nothing left, and "" for an empty line. For example, "a\n\rb" yields
	/// "a", then "", then "b", then null.
	/// </summary>
	private string readLineContents()
	{
		if (this.brContents == null)
		{
			return null;
		}
		StringBuilder stringBuilder = null;
		if (this.brContents.PeekChar() != -1)
		{
			stringBuilder = new StringBuilder(80);
			do
			{
				char c = this.brContents.ReadChar();
				if (c == '\r' || c == '\n')
				{
					// PeekChar value 10 is LF, so only a CR that is directly followed by LF
					// consumes both characters.
					if (c != '\r' || this.brContents.PeekChar() != 10)
					{
						break;
					}
					this.brContents.ReadChar();
					break;
				}
				else
				{
					stringBuilder.Append(c);
				}
			}
			while (this.brContents.PeekChar() != -1);
		}
		if (stringBuilder != null)
		{
			return stringBuilder.ToString();
		}
		return null;
	}
	/// <summary>
	/// UTF8Encoding(false, false) writes no byte order mark and replaces invalid bytes instead of
	/// throwing.
	/// </summary>
	private void setEncoding(Encoding enc)
	{
		if (enc == null)
		{
			this.encContents = new UTF8Encoding(false, false);
			return;
		}
		this.encContents = enc;
	}
	private void setSource(ReadSource type)
	{
		this.source = type;
	}
}
