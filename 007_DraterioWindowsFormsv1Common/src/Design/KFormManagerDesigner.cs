/*
 * Designer for KFormManager. At load it points the manager at the first Form in the design
 * container and watches for the manager's removal so that it can run PreDispose. It extends the
 * second menu of the inherited quick access button with named style entries. A click on any entry
 * reaches a single name switch, which picks a resource XML string and hands it to ApplyItemStyle.
 * ApplyItemStyle wraps the property update in a designer transaction and in change notifications
 * on VisualStyle, so the designer records the whole restyle as one change.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Collections;
using Draterio.Windows.Forms.v1.Common.Properties;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    /// <summary>
    /// Provides Designer class for KFormManager component.
    /// </summary>
    public class KFormManagerDesigner : KBaseComponentDesigner
    {
        /// <summary>
        /// Initializes this designer. Do not call this. Will be called by the VS.NET Environment.
        /// </summary>
        /// <param name="component">The associated component.</param>
        public override void Initialize(System.ComponentModel.IComponent component)
        {
            base.Initialize(component);

            // Only the first Form found in the container becomes MainContainer. Without an
            // IDesignerHost the loop stops before the removal hook is added.
            IContainer container = ((Component)component).Container;
            foreach (System.ComponentModel.Component comp in container.Components)
            {
                if (comp is Form)
                {
                    Form MyMainForm = (Form)comp;

                    ((KFormManager)component).MainContainer = MyMainForm;
                    object service = GetService(typeof(IDesignerHost));
                    if (service == null)
                    {
                        break;
                    }
                    IDesignerHost MainFormDesignerHost = (IDesignerHost)service;
                    IComponentChangeService service_changed = (IComponentChangeService)MainFormDesignerHost.GetService(typeof(IComponentChangeService));
                    service_changed.ComponentRemoving += new ComponentEventHandler(service_ComponentRemoving);
                    break;
                }
            }

            // Customize QuickAccessMenu
            CustomizeQuickAccessMenu();
            // Register the MenuItemClicked event handler to receive click events.
            MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);
        }

        private void MyQAMButton_MenuItemClicked (object sender, ToolStripItemClickedEventArgs e)
        {
            // ClickedItem.Name is the name passed as the last constructor argument in
            // CustomizeQuickAccessMenu. Each known name selects one style XML string from
            // Resources. Other names, such as the Office 2007 parent item, fall to the default and
            // change nothing.
            switch (e.ClickedItem.Name)
            {
                case "MnCoolBlueStyle":
                    ApplyItemStyle(Resources.KFormManager_CoolBlue);
                    break;

                case "MnSoftXPStyle":
                    ApplyItemStyle(Resources.KFormManager_SoftXP);
                    break;

                case "MnBurningRedStyle":
                    ApplyItemStyle(Resources.KFormManager_BurningRed);
                    break;

                case "MnIceBlueStyle":
                    ApplyItemStyle(Resources.KFormManager_IceBlue);
                    break;

                case "MnLiveGreenStyle":
                    ApplyItemStyle(Resources.KFormManager_LiveGreen);
                    break;

                case "MnOffice2003Style":
                    ApplyItemStyle(Resources.KFormManager_Office2003);
                    break;

                case "MnOffice2007ModernBlueStyle":
                    ApplyItemStyle(Resources.KFormManager_Office2007ModernBlue);
                    break;


                case "MnOffice2007ClassicBlueStyle":
                    ApplyItemStyle(Resources.KFormManager_Office2007ClassicBlue);
                    break;

                case "MnOffice2007ModernSilverStyle":
                    ApplyItemStyle(Resources.KFormManager_Office2007ModernSilver);
                    break;

                case "MnOffice2007ClassicSilverStyle":
                    ApplyItemStyle(Resources.KFormManager_Office2007ClassicSilver);
                    break;

                case "MnOffice2007ModernBlackStyle":
                    ApplyItemStyle(Resources.KFormManager_Office2007ModernBlack);
                    break;

                case "MnOffice2007ClassicBlackStyle":
                    ApplyItemStyle(Resources.KFormManager_Office2007ClassicBlack);
                    break;

                default:
                    break;
            }
        }

        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            // Dropdown items carry their own click handler. Wrapping the clicked item in
            // ToolStripItemClickedEventArgs sends them through the same name switch as the items
            // reported by MenuItemClicked.
            MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs(sender as ToolStripItem));
        }

        private void ApplyItemStyle(string styleXml)
        {
            IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
            // The transaction groups the property changes below into one designer change named
            // Apply Style, which Commit completes at the end.
            DesignerTransaction transaction = host.CreateTransaction("Apply Style");

            // The VisualStyle descriptor brackets the update with ComponentChanging and
            // ComponentChanged, so the designer treats the component as modified and serializes
            // the new values.
            MemberDescriptor VS = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
            this.RaiseComponentChanging(VS);
            // Get the values in the XML node, converted
            System.Xml.XmlDocument Doc = new System.Xml.XmlDocument();
            Doc.LoadXml(styleXml);
            // Set the serialized properties on the object
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)Component).BeginInit();
            }
            // When the component implements ISupportInitialize, the deserialized properties are
            // applied between BeginInit and EndInit; the interface lookup by name ignores case.
            XmlSerializer.DeSerializeObjectFromXML(Component, Doc);
            if (Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)Component).EndInit();
            }
            RaiseComponentChanged(VS, null, null);

            transaction.Commit();
        }

        void service_ComponentRemoving(object sender, ComponentEventArgs e)
        {
            // The change service reports the removal of every component in the host, so only this
            // designer's own component triggers PreDispose.
            if (e.Component == this.Component)
            {
                ((KFormManager)Component).PreDispose();
            }
        }

        /// <summary>
        /// Overridden to sets the necessary properties while adding the component in the Designer. Do not call this. Will be called by the VS.NET Environment.
        /// </summary>
        /// <param name="defaultValues">The default properties to be applied for the component.</param>
        public override void InitializeNewComponent(System.Collections.IDictionary defaultValues)
        {
            // InitializeNewComponent runs when the component is first added in the designer, not
            // when a form is loaded. This EndInit call therefore happens only for newly dropped
            // components, after the base class has applied the default values.
            base.InitializeNewComponent(defaultValues);
            ((KFormManager)Component).EndInit();
        }

        private void CustomizeQuickAccessMenu()
		{
			// Items[1] of the button's menu must be a ToolStripMenuItem or the cast throws; the
			// style entries are appended to its dropdown.
			ToolStripMenuItem MyVSsubMenu = (ToolStripMenuItem)MyQAMButton.MyQAMMenu.Items[1];			
						
			// The Office 2007 parent has no click handler and a name absent from the switch; only
			// its six children apply styles.
			ToolStripMenuItem MyOffice2007SubMenu = new ToolStripMenuItem("Office 2007", Resources.Style16, null, "MnOffice2007Style");			                
            MyOffice2007SubMenu.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
			MyOffice2007SubMenu.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
			MyOffice2007SubMenu.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
			MyOffice2007SubMenu.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            MyOffice2007SubMenu.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
			MyOffice2007SubMenu.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Resources.SingleStyle16, new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));            

			MyVSsubMenu.DropDownItems.Add(MyOffice2007SubMenu);
            // After the Office 2007 submenu come a separator, Office 2003 and five more single
            // styles. That makes twelve style entries in all, and each shares QAMSubMenuHandler.
            MyVSsubMenu.DropDownItems.Add(new ToolStripSeparator());
            MyVSsubMenu.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnOffice2003Style"));

			MyVSsubMenu.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnCoolBlueStyle"));
			MyVSsubMenu.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnSoftXPStyle"));
			MyVSsubMenu.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnBurningRedStyle"));
			MyVSsubMenu.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnIceBlueStyle"));
			MyVSsubMenu.DropDownItems.Add(new ToolStripMenuItem("Live Green", Resources.SingleStyle16, new EventHandler(this.QAMSubMenuHandler), "MnLiveGreenStyle"));
		}
    }
}
