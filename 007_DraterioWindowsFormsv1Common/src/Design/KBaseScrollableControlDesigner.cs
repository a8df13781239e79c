/*
 * Gives a designed scrollable container a quick-access button in its bottom right corner for as
 * long as the container is selected in the designer. SelectionChanged from the selection service
 * sets or clears IsSelected and lets ProcessQuickAccessMenu add or remove the button. GetHitTest
 * relies on that flag to take mouse input over the button and to toggle it between Default and
 * Hover.
 */
namespace Draterio.Windows.Forms.v1.Common.Design
{
    using System;
    using System.ComponentModel;
    using System.ComponentModel.Design;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;

    /// <summary>
    /// The quick-access menu designer: a ScrollableControlDesigner twin of KBaseControlDesigner, for designed scrollable containers.
    /// </summary>
    public class KBaseScrollableControlDesigner : ScrollableControlDesigner
    {
        protected bool IsSelected;
        protected KQAMButton MyQAMButton = new KQAMButton();
        protected ISelectionService MySelectionService;

        public override void Initialize(IComponent component)
        {
            base.Initialize(component);
            this.MySelectionService = (ISelectionService) base.GetService(typeof(ISelectionService));
            // Dispose removes this handler again; without that, the service would keep calling
            // into this designer.
            this.MySelectionService.SelectionChanged += new EventHandler(this.MySelectionService_SelectionChanged);
            this.MyQAMButton.Size = new Size(0x1a, 0x12);
            this.MyQAMButton.MyClass = component;
        }

        private void MySelectionService_SelectionChanged(object sender, EventArgs e)
        {
            if (this.MySelectionService.GetComponentSelected(base.Control))
            {
                this.IsSelected = true;
                this.ProcessQuickAccessMenu();
            }
            else if (this.IsSelected)
            {
                // Clearing happens once, on the first event after the control stops being
                // selected; later events for other components do nothing here.
                this.IsSelected = false;
                this.ProcessQuickAccessMenu();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.MySelectionService.SelectionChanged -= new EventHandler(this.MySelectionService_SelectionChanged);
                this.MyQAMButton.Dispose();
            }
            base.Dispose(disposing);
        }

        protected override bool GetHitTest(Point point)
        {
            if (this.IsSelected && this.MyQAMButton.Bounds.Contains(base.Control.PointToClient(point)))
            {
                if (this.MyQAMButton.MyControlState == ControlStates.Default)
                {
                    this.MyQAMButton.MyControlState = ControlStates.Hover;
                    this.MyQAMButton.Invalidate();
                }
                return true;
            }
            // Leaving the button, or losing selection, returns a hovered button to Default, so it
            // is redrawn without the highlight.
            if (this.MyQAMButton.MyControlState == ControlStates.Hover)
            {
                this.MyQAMButton.MyControlState = ControlStates.Default;
                this.MyQAMButton.Invalidate();
            }
            return base.GetHitTest(point);
        }

        private void ProcessQuickAccessMenu()
        {
            if (this.IsSelected)
            {
                // Each selection event while the control is selected runs this again and
                // recomputes the location, so the button follows the current client area.
                base.Control.Controls.Add(this.MyQAMButton);
                // For a 300x150 client area and the 26x18 button, x = 300 - 26 - 2 = 272 and y =
                // 150 - 18 - 2 = 130.
                this.MyQAMButton.Location = new Point((base.Control.ClientRectangle.Right - this.MyQAMButton.Width) - 2, (base.Control.ClientRectangle.Bottom - this.MyQAMButton.Height) - 2);
                this.MyQAMButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
                this.MyQAMButton.BringToFront();
            }
            else if (base.Control.Controls.Contains(this.MyQAMButton))
            {
                base.Control.Controls.Remove(this.MyQAMButton);
            }
        }
    }
}
