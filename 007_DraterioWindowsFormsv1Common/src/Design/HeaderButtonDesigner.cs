/*
 * Supplies the built-in style XML for header buttons. When the inherited predefined-style verb
 * asks for a style by name, this override returns the matching HeaderButton_ string resource.
 * Everything else is inherited unchanged from BaseEditorButtonDesigner.
 */
namespace Draterio.Windows.Forms.v1.Common.Design
{
    public class HeaderButtonDesigner : BaseEditorButtonDesigner
    {
        /// <summary>
        /// Called by the base designer with one of the twelve names listed in
        /// PredefinedControlStyle. The returned text is parsed as XML and deserialized onto the
        /// header button.
        /// </summary>
        protected override string GetItemStyleXML(string ItemName)
        {
            string returnValue = string.Empty;
            // The match is an exact, case-sensitive string comparison, so these labels must stay
            // identical to the names passed by PredefinedControlStyle. A name with no case here
            // leaves returnValue at string.Empty.
            switch (ItemName)
            {
                case "Office2007ModernBlue":
                    // Each case reads a resource string from the generated Resources class. Adding
                    // a style needs a case here, a resource, and a matching index in
                    // PredefinedControlStyle.
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ModernBlue;
                    break;
                case "Office2007ClassicBlue":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ClassicBlue;
                    break;
                case "Office2007ModernSilver":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ModernSilver;
                    break;
                case "Office2007ClassicSilver":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ClassicSilver;
                    break;
                case "Office2007ModernBlack":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ModernBlack;
                    break;
                case "Office2007ClassicBlack":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2007ClassicBlack;
                    break;
                case "Office2003":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_Office2003;
                    break;
                case "CoolBlue":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_CoolBlue;
                    break;
                case "SoftXP":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_SoftXP;
                    break;
                case "BurningRed":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_BurningRed;
                    break;
                case "IceBlue":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_IceBlue;
                    break;
                case "LiveGreen":
                    returnValue = Draterio.Windows.Forms.v1.Common.Properties.Resources.HeaderButton_LiveGreen;
                    break;
            }
            // There is one exit point, so a name that matched no case returns the initial value.
            return returnValue;
        }
    }
}
