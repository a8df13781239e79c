namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
    /// <summary>
    /// Usado para crear la estructura de un Layout de Tabla
    /// </summary>
    internal class TableElement : BaseElement
    {
        #region CTOR
        /// <summary>
        /// Initialize an instance of <see cref="TableElement"/>
        /// </summary>
        public TableElement() : base()
        {
            // Each table element starts with a 2 pixel inner padding on every side.
            this.Padding.Left = 2;
            this.Padding.Bottom = 2;
            this.Padding.Right = 2;
            this.Padding.Top = 2;
        }
        #endregion
    }
}
