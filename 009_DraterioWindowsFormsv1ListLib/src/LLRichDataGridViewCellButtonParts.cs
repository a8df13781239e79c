/*
 * Names the top and bottom halves of a cell button.
 */
namespace Draterio.Windows.Forms.v1.ListLib
{
    public enum LLRichDataGridViewCellButtonParts
    {
        Top,
        Bottom
    }
}
