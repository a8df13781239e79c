namespace System.Drawing.Html
{
    public class CssAnonymousBox : CssBox
    {
        /// <summary>
        /// Creates a box that is not bounded to an html tag, just to follow the box model. 
        /// </summary>
        /// <param name="parentBox">Box parent of this inherited box</param>
        public CssAnonymousBox(CssBox parentBox)
            : base(parentBox)
        {
        }
    }
}
