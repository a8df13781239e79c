using System.Text;
using System.Text.RegularExpressions;

/// <summary>
/// Which kind of source a ContentReader reads: MHTML for binary sources, HTML for text sources.
/// </summary>
internal enum ReadSource
{
	MHTML,
	HTML
}

/// <summary>
/// A pool of the part's hidden strings (MimePart reads Text07 as the name of the header that
/// gives a part's type). Its value is absent from the part, so the member holds its own name as a
/// placeholder, as Constants.container does: what rests on it does not give the real result.
/// </summary>
internal static class Texts
{
	internal const string Text07 = "Text07";
}

internal static class Limits
{
	/// <summary>Longest header line an encoded header value may take (RFC 2047).</summary>
	internal const int MaxSize = 76;
}

internal static class MHTUtility
{
	/// <summary>
	/// Same lookup as MimeTextUtility.GetEncodingByName: an unknown or blank name gives
	/// Encoding.Default.
	/// </summary>
	internal static Encoding GetEncoding(string charset)
	{
		return MimeTextUtility.GetEncodingByName(charset);
	}
}

/// <summary>
/// The part's hidden regular expressions, read by MimeTextUtility: header parameters (Pattern06),
/// regions cut out before the link search (Pattern15, Pattern28), linked resources (Pattern20)
/// and meta tags (Pattern22). Their text is absent from the part, so each holds its own name as a
/// placeholder, as Constants.container does: none finds what it is meant to find.
/// </summary>
internal static class Patterns
{
	internal static readonly Regex Pattern06 = new Regex("Pattern06");
	internal static readonly Regex Pattern15 = new Regex("Pattern15");
	internal static readonly Regex Pattern20 = new Regex("Pattern20");
	internal static readonly Regex Pattern22 = new Regex("Pattern22");
	internal static readonly Regex Pattern28 = new Regex("Pattern28");
}
