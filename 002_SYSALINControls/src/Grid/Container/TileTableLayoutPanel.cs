using System.ComponentModel;
using System.Security.Permissions;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Container
{
    #region Definition.

    /// <summary>
    /// This class inherits from the System.Windows.Forms.TableLayoutPanel class.  It specifies re-design support for
    /// Table Layout Panel controls at design time, within the Visual Studio IDE.
    /// </summary>
    [Designer("System.Windows.Forms.Design.TableLayoutPanelDesigner, System.Design",
        typeof(System.ComponentModel.Design.IDesigner))]
    public class TileTableLayoutPanel : TableLayoutPanel
    {
        #region Default constructor.
        /// <summary>
        /// No behaviour is added. The Designer attribute binds the standard TableLayoutPanel
        /// designer, named by type in System.Design, for design-time layout.
        /// </summary>
        public TileTableLayoutPanel()
        {
        }
        #endregion
    }

    #endregion
}
