using System;
using System.Xml.Serialization;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    //-----------------------------------------------------------------------------------
    /// <summary>
    /// ELEntryBoxDropDownEventArgs. Handle this event passing a delegate to it in order to be informed about a ELEntryBoxButton DropDown event
    /// </summary>
    public class ELEntryBoxDropDownEventArgs : EventArgs
    {
        /// <summary>
        /// Carries the button that raised the drop-down event. The value passed in is stored
        /// unchecked.
        /// </summary>
        protected ELEntryBoxButton PELEntryBoxButton = null;

        public ELEntryBoxDropDownEventArgs(ELEntryBoxButton eLEntryBoxButton)
        {
            PELEntryBoxButton = eLEntryBoxButton;
        }

        //------------------------
        public ELEntryBoxButton ELEntryBoxButton
        {
            get { return PELEntryBoxButton; }
        }
    }
}
