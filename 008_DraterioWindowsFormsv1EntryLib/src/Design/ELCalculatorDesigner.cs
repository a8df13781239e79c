/*
 * Maps a visual style name to the style XML text stored in the resources for the calculator
 * control. It does this by overriding GetItemStyleXML from the panel designer base class, and the
 * constructor adds nothing.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    using System.Windows.Forms.Design;
    using System.Windows.Forms.Design.Behavior;
    using System.Windows.Forms;
    using System.ComponentModel.Design.Serialization;
    using System.ComponentModel.Design;
    using Draterio.Windows.Forms.v1.EntryLib;
    using Draterio.Windows.Forms.v1.Common;
    using Draterio.Windows.Forms.v1.EntryLib.Properties;
    using Draterio.Windows.Forms.v1.EntryLib.Design;
    using Draterio.Windows.Forms.v1.Common.Design;

    public class ELCalculatorDesigner : KBasePanelControlDesigner
    {
        /// <summary>
        /// The match is exact and case-sensitive against twelve names: "CoolBlue" returns
        /// Resources.ELCalculator_CoolBlue, while "coolblue" or "Cool Blue" matches no case and
        /// falls through.
        /// </summary>
        protected override string GetItemStyleXML(string ItemName)
        {
            // The empty string is the result for any name not listed. That includes null, because
            // a switch on a null string matches none of these cases and does not throw.
            string returnValue = string.Empty;
            switch (ItemName)
            {
                case "Office2007ModernBlue":
                    returnValue = Resources.ELCalculator_Office2007ModernBlue;
                    break;

                case "Office2007ClassicBlue":
                    returnValue = Resources.ELCalculator_Office2007ClassicBlue;
                    break;

                case "Office2007ModernSilver":
                    returnValue = Resources.ELCalculator_Office2007ModernSilver;
                    break;

                case "Office2007ClassicSilver":
                    returnValue = Resources.ELCalculator_Office2007ClassicSilver;
                    break;

                case "Office2007ModernBlack":
                    returnValue = Resources.ELCalculator_Office2007ModernBlack;
                    break;

                case "Office2007ClassicBlack":
                    returnValue = Resources.ELCalculator_Office2007ClassicBlack;
                    break;

                case "Office2003":
                    returnValue = Resources.ELCalculator_Office2003;
                    break;

                case "CoolBlue":
                    returnValue = Resources.ELCalculator_CoolBlue;
                    break;

                case "SoftXP":
                    returnValue = Resources.ELCalculator_SoftXP;
                    break;

                case "BurningRed":
                    returnValue = Resources.ELCalculator_BurningRed;
                    break;

                case "IceBlue":
                    returnValue = Resources.ELCalculator_IceBlue;
                    break;

                case "LiveGreen":
                    returnValue = Resources.ELCalculator_LiveGreen;
                    break;
            }
            return returnValue;
        }

        /// <summary>
        /// The parameterless constructor only runs the base constructor.
        /// </summary>
        public ELCalculatorDesigner()
        {
            
        }
    }
}
