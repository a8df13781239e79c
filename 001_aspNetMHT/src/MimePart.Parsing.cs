using System.Collections;
using System.Text;
using aspNetMHT;

internal partial class MimePart
{
	/// <summary>
	/// Reads the header lines up to the first empty line (a line that starts with a space or a tab
	/// continues the header before it), then takes the rest as the body. A part whose Content-Type
	/// names a boundary is split there, and each piece becomes a child part in mimeParts.
	/// </summary>
	private void parseHeaders(ContentReader reader, ArrayList mimeParts)
	{
		ArrayList lines = new ArrayList();
		string line = reader.ReadLine();
		while (line != null && line.Length > 0)
		{
			if ((line[0] == ' ' || line[0] == '\t') && lines.Count > 0)
			{
				lines[lines.Count - 1] = (string)lines[lines.Count - 1] + " " + line.Trim();
			}
			else
			{
				lines.Add(line);
			}
			line = reader.ReadLine();
		}
		this.arrHeaders = new ArrayList();
		foreach (string text in lines)
		{
			if (text.IndexOf(':') > 0)
			{
				MHTHeader header = new MHTHeader(null, null);
				header.Parse(text);
				this.arrHeaders.Add(header);
			}
		}
		foreach (MHTHeader header in this.arrHeaders)
		{
			this.setParam(header);
		}
		this.convertToProperEncoding();
		this.encoding = reader.Encoding;
		this.byteData = reader.ReadToEnd();
		this.body = this.Encoding.GetString(this.byteData);

		MHTHeader type = this.FindHeader(Texts.Text07);
		string boundary = type == null ? null : type.HeaderParameters["boundary"];
		if (boundary == null || boundary.Length == 0 || mimeParts == null)
		{
			return;
		}
		ArrayList pieces = MimeDecoder.SplitBinaryParts(this.byteData, Encoding.ASCII.GetBytes("--" + boundary));
		// The first piece is the preamble; a piece that starts with "--" follows the closing
		// boundary.
		for (int i = 1; i < pieces.Count; i++)
		{
			byte[] piece = (byte[])pieces[i];
			if (piece.Length >= 2 && piece[0] == '-' && piece[1] == '-')
			{
				break;
			}
			mimeParts.Add(new MimePart(piece, this.Encoding, mimeParts, this));
		}
	}
}
