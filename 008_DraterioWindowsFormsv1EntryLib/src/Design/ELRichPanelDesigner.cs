/*
 * Supplies a designer for a panel control that loads a visual style's XML text from the assembly
 * resources by style name. GetItemStyleXML overrides the base designer's hook and maps each of
 * twelve style names to its resource string.
 */
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.EntryLib.Properties;


namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    public class ELRichPanelDesigner : KBasePanelParentControlDesigner
    {
        /// <summary>
        /// Matching is exact and case-sensitive, as with any C# switch on strings.
        /// </summary>
        protected override string GetItemStyleXML(string ItemName)
        {
            string xml = string.Empty;
            #region Images
            switch (ItemName)
            {
                case "Office2007ModernBlue":
                    xml = Resources.ELRichPanel_Office2007ModernBlue;
                    break;
                case "Office2007ClassicBlue":
                    xml = Resources.ELRichPanel_Office2007ClassicBlue;
                    break;
                case "Office2007ModernSilver":
                    xml = Resources.ELRichPanel_Office2007ModernSilver;
                    break;
                case "Office2007ClassicSilver":
                    xml = Resources.ELRichPanel_Office2007ClassicSilver;
                    break;
                case "Office2007ModernBlack":
                    xml = Resources.ELRichPanel_Office2007ModernBlack;
                    break;
                case "Office2007ClassicBlack":
                    xml = Resources.ELRichPanel_Office2007ClassicBlack;
                    break;
                case "Office2003":
                    xml = Resources.ELRichPanel_Office2003;
                    break;
                case "CoolBlue":
                    xml = Resources.ELRichPanel_CoolBlue;
                    break;
                case "SoftXP":
                    xml = Resources.ELRichPanel_SoftXP;
                    break;
                case "BurningRed":
                    xml = Resources.ELRichPanel_BurningRed;
                    break;
                case "IceBlue":
                    xml = Resources.ELRichPanel_IceBlue;
                    break;
                case "LiveGreen":
                    xml = Resources.ELRichPanel_LiveGreen;
                    break;
            }
            #endregion
            // An unknown name leaves xml empty, so the caller receives an empty string rather than
            // null or an exception.
            return xml;
        }
    }
}
