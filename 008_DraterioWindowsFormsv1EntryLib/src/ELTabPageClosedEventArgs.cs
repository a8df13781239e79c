using System;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    #region ELTabPageClosedEventArgs
    /// <summary>
    /// Argumentos que se producen cuando se cierra un <see cref="ELTabPage" />
    /// </summary>
    public class ELTabPageClosedEventArgs : EventArgs
    {
        /// <summary>
        /// Referencia interna al TabPage después de cerrarse
        /// </summary>
        protected ELTabPage PClosedTabPage;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="closedTabPage">El <see cref="ELTabPage" /> que fue cerrado</param>
        public ELTabPageClosedEventArgs(ELTabPage closedTabPage)
        {
            // Stores the page as given; null is not rejected.
            PClosedTabPage = closedTabPage;
        }

        /// <summary>
        /// Obtiene La referencia al TabPage que se marcó como cerrado
        /// </summary>
        public ELTabPage ClosedTabPage
        {
            get
            {
                return this.PClosedTabPage;
            }
        }
    }
    #endregion
}
