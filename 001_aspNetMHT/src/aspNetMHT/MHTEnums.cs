using System;

namespace aspNetMHT {
	/// <summary>
	/// Content-Transfer-Encoding of a part.
	/// </summary>
	[CLSCompliant(true)]
	public enum MHTEncoding {
		NullEncoding,
		QuotedPrintable,
		Base64,
		Bit7
	}

	/// <summary>
	/// How MimeTextUtility.HtmlEncode writes characters above ASCII: not at all, as named
	/// entities where one exists, or as numeric references.
	/// </summary>
	internal enum HtmlEncodeOption {
		None,
		NamedCodes,
		NumericCodes
	}

	/// <summary>
	/// Kind of an extracted part; kept both as its type flags and as its status.
	/// </summary>
	[Flags]
	internal enum Category {
		Undefined = 0,
		IMG = 1,
		Script = 2,
		Html = 4,
		Css = 8
	}
}
