/*
 * Defines an element type with no members of its own, so all its behaviour comes from BaseElement.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
    using Draterio.Windows.Forms.v1.Common;
    using System.Drawing.Design;
    using Draterio.Windows.Forms.v1.EntryLib.RichLabel.Design;

    internal class BrElement : BaseElement
    {
        public BrElement()
        {
        }
    }
}
