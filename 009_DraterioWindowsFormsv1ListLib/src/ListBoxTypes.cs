#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Plain list or list with check boxes.
    /// </summary>
    public enum ListBoxTypes
    {
        Standard,
        Checked
    }
}
