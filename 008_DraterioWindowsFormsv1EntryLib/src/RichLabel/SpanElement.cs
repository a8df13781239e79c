namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
    /// <summary>
    /// Usado para crear un estructura de Grupo dentro de la UI
    /// </summary>
    internal class SpanElement : DecoratorElement
    {
        /// <summary>
        /// Adds no behaviour of its own; all of it comes from DecoratorElement.
        /// </summary>
        public SpanElement()
        {

        }
    }
}
