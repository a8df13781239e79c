namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	/// <summary>
    /// Summary description for StrongElement.
	/// </summary>
    internal class StrongElement : BElement
    {
    }
}
