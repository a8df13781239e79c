using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design.Behavior;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using Draterio.Windows.Forms.v1.EntryLib.Properties;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Xml;
using System.Drawing.Imaging;

namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
	/// <summary>
	/// Designer for ELEntryBox control
	/// </summary>
	/// <remarks>
	/// ELEntryBox control is a composite control formed of TextBox + ELStyleButtons (custom buttons)
	/// 
	/// HOW THIS DESIGNER WORKS:
	/// 
	/// StyleButtons belong to the ButtonStyle collection, this collection is serialized as part of the EntryBox control (no inner components
	/// should be serialized, only the collection containing the inner components or properties of the components of the collection
	/// 
	/// when you manually delete a control from the design surface, VS.NET2005 automatically calls <see cref="IDesignerHost.DestroyComponent"/>
	/// when this happens we must be sure the collection is not saved (note that collection is saved as part of the container control already), so we'll
	/// handle the event <see cref="IComponentChangeService.ComponentRemoving"/>
	/// 
	/// </remarks>
	public class ELEntryBoxDesigner:KBaseCaptionControlDesigner
	{
		IComponentChangeService MyComponentChangeService;

		public override void Initialize(IComponent component)
		{
			base.Initialize(component);
			
			//Customize base behavior of QAM
			CustomizeQuickAccessMenu();
			//Handle new behavior of the QAM, we'll include item for Editing the Buttons
			this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuClicked);

			//Handle the ComponentRemoving event
			MyComponentChangeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));
			MyComponentChangeService.ComponentRemoving += new ComponentEventHandler(MyComponentChangeService_ComponentRemoving);
		}

		private void MyComponentChangeService_ComponentRemoving(object sender, ComponentEventArgs e)
		{
			// The handler is attached to the designer-wide change service, so it fires for every
			// component removed from the surface; any other component is ignored here.
			if (e.Component != this.Component) return; //Only work if my control is being removed

			ELEntryBox entryBox = (ELEntryBox)this.Control;
			IDesignerHost host = (IDesignerHost)GetService(typeof(IDesignerHost));
			
			//NOTE: via code this is possible with Items.Clear() but as code gets reread in designer,
			//it'll trigger a event to remove all components of the collections, ends up in
			//an exception becaus the components were already destroyed and designer tries
			//to destroy them again, so we're handling disposal of components manually with the
			//host service

			//Report change TO my parent control
			MemberDescriptor member = TypeDescriptor.GetProperties(this.Component)["Visible"];
			// Announced on "Visible" only as a carrier member, so the designer records the button
			// removal as one change of this control.
			this.MyComponentChangeService.OnComponentChanging(Component, member);
			// Always removes index 0 and re-reads Count, because removing while iterating by
			// position or with foreach would skip items or invalidate the enumerator.
			while (entryBox.ButtonStyle.Buttons.Count > 0)
			{
				ELEntryBoxButton button = entryBox.ButtonStyle.Buttons[0];
				// The button leaves the collection before it is destroyed, so the collection never
				// holds a destroyed component that a later pass could try to destroy again.
				entryBox.ButtonStyle.Buttons.Remove(button);
				host.DestroyComponent(button);
			}
			// Closes the change opened above with the same member; changing and changed must stay
			// paired or the designer keeps the component marked as mid-change.
			this.MyComponentChangeService.OnComponentChanged(Component, member, false, true);
		}

		private void MyQAMButton_MenuClicked(object sender, ToolStripItemClickedEventArgs e)
		{
			ELEntryBox entryBox;
			switch (e.ClickedItem.Name)
			{
				case "MnEditButtons":
					// The menu hands back items by name only, so the name "MnEditButtons" given in
					// CustomizeQuickAccessMenu must match this case exactly.
					entryBox = (ELEntryBox)this.Control;
					//We need to tell designer host this is happening via EditorServiceContext
					EditorServiceContext.EditValue(this, entryBox.ButtonStyle, "Buttons");
					break;
			}
		}

		/// <summary>
		/// Implements SYNCHROUNUS retrieval of ItemStyle's
		/// </summary>
		/// <param name="ItemName"></param>
		/// <returns></returns>
		protected override string GetItemStyleXML(string ItemName)
		{
			// An unknown style name returns an empty string and leaves the buttons untouched.
			string Retval = string.Empty;

			switch (ItemName)
			{
				case "Office2007ModernBlue":
					Retval = Resources.ELEntryBox_Office2007ModernBlue;
					// Side effect: every button is restyled now, before the caller applies the
					// control's own XML.
					ApplyButtonStyles( Resources.ELEntryBoxButton_Office2007ModernBlue);
					break;
				case "Office2007ClassicBlue":
					Retval = Resources.ELEntryBox_Office2007ClassicBlue;
					ApplyButtonStyles(Resources.ELEntryBoxButton_Office2007ClassicBlue);
					break;
				case "Office2007ModernSilver":
					Retval = Resources.ELEntryBox_Office2007ModernSilver;
					ApplyButtonStyles(Resources.ELEntryBoxButton_Office2007ModernSilver);
					break;
				case "Office2007ClassicSilver":
					Retval = Resources.ELEntryBox_Office2007ClassicSilver;
					ApplyButtonStyles(Resources.ELEntryBoxButton_Office2007ClassicSilver);
					break;
				case "Office2007ModernBlack":
					Retval = Resources.ELEntryBox_Office2007ModernBlack;
					ApplyButtonStyles(Resources.ELEntryBoxButton_Office2007ModernBlack);
					break;
				case "Office2007ClassicBlack":
					Retval = Resources.ELEntryBox_Office2007ClassicBlack;
					ApplyButtonStyles(Resources.ELEntryBoxButton_Office2007ClassicBlack);
					break;
				case "Office2003":
					Retval = Resources.ELEntryBox_Office2003;
					ApplyButtonStyles(Resources.ELEntryBoxButton_Office2003);
					break;
				case "CoolBlue":
					Retval = Resources.ELEntryBox_CoolBlue;
					ApplyButtonStyles(Resources.ELEntryBoxButton_CoolBlue);
					break;
				case "SoftXP":
					Retval = Resources.ELEntryBox_SoftXP;
					ApplyButtonStyles(Resources.ELEntryBoxButton_SoftXP);
					break;
				case "BurningRed":
					Retval = Resources.ELEntryBox_BurningRed;
					ApplyButtonStyles(Resources.ELEntryBoxButton_BurningRed);
					break;
				case "IceBlue":
					Retval = Resources.ELEntryBox_IceBlue;
					ApplyButtonStyles(Resources.ELEntryBoxButton_IceBlue);
					break;
				case "LiveGreen":
					Retval = Resources.ELEntryBox_LiveGreen;
					ApplyButtonStyles(Resources.ELEntryBoxButton_LiveGreen);
					break;
			}

			return Retval;
		}

		/// <summary>
		/// Customize QAM, each inherited control should use this method to add custom behavior of the QAM Control
		/// </summary>
		private void CustomizeQuickAccessMenu()
		{
			// Taken before the inserts below; after them, index 1 would point at the new item
			// instead.
			ToolStripMenuItem miChangeStyle = (ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[1];

			//Ok, now we start adding new behavior, lets first insert a separator
			this.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripSeparator());
			//WHY ITEM 1
			//We'll tell this items is below "Change Style" child options, is kind of irrelevant where to place the options
			//but looks good actually keeping the "edit" like options bellow "Changle Style" (if present)
			//Now lets add a new item
			this.MyQAMButton.MyQAMMenu.Items.Insert(1, new ToolStripMenuItem("Edit Buttons", Properties.Resources.Edit16, null, "MnEditButtons"));
		}

		private void ApplyButtonStyles(string styleXml)
		{
			// Runs once per button, so each button gets its own transaction and undo entry; with
			// no buttons nothing happens.
			foreach (ELEntryBoxButton button in ((ELEntryBox)this.Component).ButtonStyle.Buttons)
			{
				ApplyButtonStyle(styleXml, button);
			}
		}

		private void ApplyButtonStyle(string styleXml, ELEntryBoxButton MyEntryBoxButton)
		{
			IDesignerHost iDesignerHost = (IDesignerHost)GetService(typeof(IDesignerHost));
			DesignerTransaction xactn = iDesignerHost.CreateTransaction("Apply Style");

			MemberDescriptor member = TypeDescriptor.GetProperties(this.Component)["Enabled"];
		
			RaiseComponentChanging(member);
			
			XmlDocument doc = new XmlDocument();
			// No resolver, so loading the style XML never fetches external entities or DTDs.
			doc.XmlResolver = null;
			doc.LoadXml(styleXml);
			
			// The interface lookup ignores case; BeginInit and EndInit bracket the deserialization
			// so the button can defer work until every property is set.
			if (MyEntryBoxButton.GetType().GetInterface("ISupportInitialize", true) != null)
				((ISupportInitialize)MyEntryBoxButton).BeginInit();

			XmlSerializer.DeSerializeObjectFromXML(MyEntryBoxButton, doc);
			
			if (MyEntryBoxButton.GetType().GetInterface("ISupportInitialize", true) != null)
				((ISupportInitialize)MyEntryBoxButton).EndInit();
			
			// Passes null old and new values; the change is reported against this control's
			// "Enabled", not the button.
			RaiseComponentChanged(member, null, null);
			// Commit is reached only if nothing above throws; an exception leaves the transaction
			// uncommitted.
			xactn.Commit();
		}
	}
}
