/*
 * Supplies the style XML for the rich data grid view cell button designer by overriding the lookup
 * declared in BaseEditorButtonDesigner, mapping a theme name to the matching XML text kept in the
 * project resources.
 */
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.ListLib.Properties;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib.Design
{
    /// <summary>
    /// LLRichDataGridViewCellButtonDesigner
    /// </summary>
    public class LLRichDataGridViewCellButtonDesigner : BaseEditorButtonDesigner
    {
        /// <summary>
        /// Matching is exact and case-sensitive over twelve names; a null or unlisted name matches
        /// no case, so the method returns an empty string instead of throwing.
        /// </summary>
        protected override string GetItemStyleXML(string ItemName)
        {
            // This starting value is the result for any name the switch does not list.
            string MyXml = string.Empty;

            // Each case reads one resource property, so a new theme needs both a case here and a
            // resource entry of matching name.
            switch (ItemName)
            {
                case "Office2007ModernBlue":
                    MyXml = Resources.LLRichDataGridViewCellButton_Office2007ModernBlue;
                    break;
                case "Office2007ClassicBlue":
                    MyXml = Resources.LLRichDataGridViewCellButton_Office2007ClassicBlue;
                    break;
                case "Office2007ModernSilver":
                    MyXml = Resources.LLRichDataGridViewCellButton_Office2007ModernSilver;
                    break;
                case "Office2007ClassicSilver":
                    MyXml = Resources.LLRichDataGridViewCellButton_Office2007ClassicSilver;
                    break;
                case "Office2007ModernBlack":
                    MyXml = Resources.LLRichDataGridViewCellButton_Office2007ModernBlack;
                    break;
                case "Office2007ClassicBlack":
                    MyXml = Resources.LLRichDataGridViewCellButton_Office2007ClassicBlack;
                    break;
                case "Office2003":
                    MyXml = Resources.LLRichDataGridViewCellButton_Office2003;
                    break;
                case "CoolBlue":
                    MyXml = Resources.LLRichDataGridViewCellButton_CoolBlue;
                    break;
                case "SoftXP":
                    MyXml = Resources.LLRichDataGridViewCellButton_SoftXP;
                    break;
                case "BurningRed":
                    MyXml = Resources.LLRichDataGridViewCellButton_BurningRed;
                    break;
                case "IceBlue":
                    MyXml = Resources.LLRichDataGridViewCellButton_IceBlue;
                    break;
                case "LiveGreen":
                    MyXml = Resources.LLRichDataGridViewCellButton_LiveGreen;
                    break;
            }
            return MyXml;
        }
    }
}
