/// <summary>
/// Reading: header lines one at a time, then the rest of the input as the body.
/// </summary>
internal partial class ContentReader
{
	private ReadSource source;

	/// <summary>
	/// The next line without its line break, or null at the end of input.
	/// </summary>
	internal string ReadLine()
	{
		if (this.source == ReadSource.HTML)
		{
			return this.srContents == null ? null : this.srContents.ReadLine();
		}
		return this.readLineContents();
	}

	/// <summary>
	/// Everything not read yet, as bytes. Text sources are turned into bytes with the reader's
	/// encoding.
	/// </summary>
	internal byte[] ReadToEnd()
	{
		if (this.source == ReadSource.HTML)
		{
			return this.readContents();
		}
		return this.readByteContents();
	}
}
