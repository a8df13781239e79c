/// <summary>
/// The part keeps its own strings hidden and turns each one into text through this class. The
/// hidden strings stay hidden in this build: Decode returns what it is given, so whatever rests on
/// them (header and type names, the extension table, messages) does not give the real result.
/// </summary>
internal static class StringDecoder
{
	internal static string Decode(string text)
	{
		return text;
	}
}
