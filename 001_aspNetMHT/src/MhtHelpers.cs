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

internal static class Texts
{
	/// <summary>Name of the Content-Type header.</summary>
	internal const string Text07 = "Content-Type";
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

internal static class Patterns
{
	/// <summary>The parameters of a header value: everything after the first ';'.</summary>
	internal static readonly Regex Pattern06 = new Regex(@";\s*(?<parameters>.*)$", RegexOptions.Singleline);
	/// <summary>Style and script comments, cut out before the link search.</summary>
	internal static readonly Regex Pattern15 = new Regex(@"/\*.*?\*/", RegexOptions.Singleline);
	/// <summary>Linked resources: src and background attributes, link hrefs and CSS url().</summary>
	internal static readonly Regex Pattern20 = new Regex(@"(?:\b(?:src|background)\s*=\s*|<link\b[^>]*?\bhref\s*=\s*|url\(\s*)[""']?(?<link>[^""'\s>)]+)", RegexOptions.IgnoreCase);
	/// <summary>Meta tags, each attribute name paired with its value.</summary>
	internal static readonly Regex Pattern22 = new Regex(@"<meta(?:\s+(?<attName>[\w-]+)\s*=\s*(?<attValue>""[^""]*""|'[^']*'|[^\s>]*))+\s*/?>", RegexOptions.IgnoreCase);
	/// <summary>HTML comments, cut out before the link search.</summary>
	internal static readonly Regex Pattern28 = new Regex(@"<!--.*?-->", RegexOptions.Singleline);
}
