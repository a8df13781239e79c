/*
 * Base designer that shows a quick access button on the component tray while the designed
 * component is selected, centred on the bottom-right corner of that component's tray icon.
 * Initialize caches the tray and the selection service and subscribes to selection changes. Each
 * change runs ProcessQuickAccessMenu, which adds the button and hooks the tray icon's Paint event
 * on selection, and unhooks and removes the button on deselection. The Paint handler moves the
 * button whenever the icon's bounds change, and subclasses reach the button through MyQAMButton.
 */
using System;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    /// <summary>
    /// Provides generic Designer class of KWF Components. This is a baseclass. Means, this class is used by the other Designer classes. It means, this class does not actually associated with any component. All the methods of this class are protected, expect the ones inherited from Microsoft.
    /// </summary>
    public class KBaseComponentDesigner : ComponentDesigner
    {
        protected KQAMButton MyQAMButton = new KQAMButton();
        protected ComponentTray MyComponentTray;
        protected ISelectionService MySelectionService;
        protected bool IsSelected = false;
        private Control MyTrayControl;
        /// <summary>
        /// Holds the icon bounds at the last reposition; the Paint handler moves the button only
        /// when the icon's current bounds differ from these.
        /// </summary>
        private Rectangle MyTrayControlLastBounds = Rectangle.Empty;

        /// <summary>
        /// Initializes this designer. Do not call this. Will be called by the VS.NET Environment.
        /// </summary>
        /// <param name="component">The associated component.</param>
        public override void Initialize(System.ComponentModel.IComponent component)
        {
            base.Initialize(component);

            // The tray service may be unavailable here, which leaves null, so
            // ProcessQuickAccessMenu asks for it again later.
            MyComponentTray = GetService(typeof(ComponentTray)) as ComponentTray;
            MySelectionService = (ISelectionService)GetService(typeof(ISelectionService));
            MySelectionService.SelectionChanged += new EventHandler(MySelectionService_SelectionChanged);

            MyQAMButton.Size = new Size (26, 18);
            MyQAMButton.MyClass = component;
        }

        private void MySelectionService_SelectionChanged(object sender, EventArgs e)
        {
            if (MySelectionService.GetComponentSelected(Component))
            {
                IsSelected = true;
                ProcessQuickAccessMenu();
            }
            else if (IsSelected)
            {
                // Only a component that was selected before goes through removal, so selection
                // changes that never involved it do nothing.
                IsSelected = false;
                ProcessQuickAccessMenu();
            }
        }

        private void MyTrayControl_Paint(object sender, PaintEventArgs e)
        {
            if (MyComponentTray != null)
            {
                MyTrayControl = GetComponetTrayControl();

                if (IsSelected && (MyTrayControlLastBounds != MyTrayControl.Bounds))
                {
                    // With the 26x18 size set in Initialize the offset is 13 and 9, so an icon
                    // whose Right is 100 and Bottom is 50 puts the button at (87, 41).
                    MyQAMButton.Location = new Point(MyTrayControl.Right - (MyQAMButton.Width / 2), MyTrayControl.Bottom - (MyQAMButton.Height / 2));
                    MyQAMButton.BringToFront();
                    MyTrayControlLastBounds = MyTrayControl.Bounds;
                }
            }
        }

        /// <summary>
        /// Used to free resources in the designer.
        /// </summary>
        /// <param name="disposing">Indicates the state of the designer.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Unsubscribing stops the selection service from calling into this designer after
                // it is disposed.
                MySelectionService.SelectionChanged -= new EventHandler(MySelectionService_SelectionChanged);
                MyQAMButton.Dispose();
            }
            base.Dispose(disposing);
        }

        private void GetComponentTray()
        {
            MyComponentTray = GetService(typeof(ComponentTray)) as ComponentTray;
        }

        private Control GetComponetTrayControl()
        {
            Control MyTrayControl = null;
            foreach (Control MyControl in MyComponentTray.Controls)
            {
                // Tray icons are matched by Text equal to the component's site name; with no match
                // the result is null.
                if (MyControl.Text == Component.Site.Name)
                {
                    MyTrayControl = MyControl;
                    break;
                }
            }
            return MyTrayControl;
        }

        private void ProcessQuickAccessMenu()
        {
            if (MyComponentTray == null)
            {
                GetComponentTray();
            }
            if (MyComponentTray != null)
            {
                if (IsSelected)
                {
                    MyTrayControl = GetComponetTrayControl();
                    MyTrayControl.Paint += new PaintEventHandler(MyTrayControl_Paint);

                    MyQAMButton.Location = new System.Drawing.Point(MyTrayControl.Right - (MyQAMButton.Width / 2), MyTrayControl.Bottom - (MyQAMButton.Height / 2));
                    MyComponentTray.Controls.Add(MyQAMButton);
                    MyQAMButton.BringToFront();
                }
                else
                {
                    // The Contains check turns a deselection into a no-op when the button is not
                    // in the tray.
                    if (MyComponentTray.Controls.Contains(MyQAMButton))
                    {
                        MyTrayControl.Paint -= new PaintEventHandler(MyTrayControl_Paint);
                        MyComponentTray.Controls.Remove(MyQAMButton);
                    }
                }
            }
        }
    }

}
