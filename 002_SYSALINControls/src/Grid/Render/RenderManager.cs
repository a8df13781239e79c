using System.Windows.Forms;
using SYSALIN.Controls.Common;

namespace SYSALIN.Controls.Grid.Render
{
    /// <summary>
    /// Pushes one render type and metro color scheme to a host control and all its descendants.
    /// </summary>
    public class RenderManager
    {
        #region private fields

        private MetroScheme metroColorScheme;
        private EnRenderType renderType;
        private Control host;

        #endregion

        #region public properties

        /// <summary>
        /// Must be set before ApplyRenderSupport, which reads its Controls.
        /// </summary>
        public Control Host
        {
            get { return host; }
            set { host = value; }
        }

        /// <summary>
        /// Gets or sets the type of the render that is being used on the host control and all the child controls.
        /// Should call the ApplyRenderSupport to take effect to all the child controls.
        /// </summary>
        public EnRenderType RenderType
        {
            get { return renderType; }
            set { renderType = value; }
        }

        /// <summary>
        /// Gets or sets the metro color scheme.
        /// </summary>
        public MetroScheme MetroColorScheme
        {
            get { return metroColorScheme; }
            set { metroColorScheme = value; }
        }

        #endregion

        #region public methods

        /// <summary>
        /// Applies the color scheme on the host and all the controls.
        /// </summary>
        public void ApplyRenderSupport()
        {
            // Children get the scheme first, then the host itself. Controls added later are not
            // covered until this is called again.
            ApplyRenderSupportRecursive(host.Controls);
            ApplyRenderSupport(host);
        }

        #endregion

        #region private methods

        /// <summary>
        /// Goes down the tree depth-first. Controls that do not implement IRenderSupport are
        /// skipped, but their children are still visited.
        /// </summary>
        private void ApplyRenderSupportRecursive(Control.ControlCollection controls)
        {
            foreach (Control control in controls)
            {
                ApplyRenderSupport(control);
                ApplyRenderSupportRecursive(control.Controls);
            }
        }

        /// <summary>
        /// Applies the scheme based on the control type.
        /// </summary>
        /// <param name="control">The control.</param>
        private void ApplyRenderSupport(Control control)
        {
            if (control is IRenderSupport)
            {
                IRenderSupport support = (IRenderSupport)control;

                support.RenderType = RenderType;
                support.MetroColorScheme = MetroColorScheme;
            }
        }

        #endregion
    }
}
