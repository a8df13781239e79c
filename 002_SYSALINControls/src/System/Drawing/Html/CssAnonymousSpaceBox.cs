namespace System.Drawing.Html
{
    /// <summary>
    /// Represents a box that is not bounded to an html tag but represents a space.
    /// </summary>
    public class CssAnonymousSpaceBox : CssAnonymousBox
    {
        public CssAnonymousSpaceBox(CssBox parentBox)
            : base(parentBox)
        {
        }
    }
}
