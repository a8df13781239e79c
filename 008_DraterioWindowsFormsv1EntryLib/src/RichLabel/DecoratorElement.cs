/*
 * A rich-label element whose Invalidate does no redraw of its own; instead it calls Invalidate on
 * every component in its container, refreshing all of them together.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
    internal class DecoratorElement : BaseElement
    {
        public DecoratorElement() : base()
        {
        }


        public override void Invalidate()
        {
            foreach (BaseElement comp in this.Container.Components)
            {
                comp.Invalidate();
            }
        }

    }
}
