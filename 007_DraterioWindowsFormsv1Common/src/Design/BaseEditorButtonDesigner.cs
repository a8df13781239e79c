/*
 * Design-time designer for editor buttons that adds four context-menu verbs: pick a built-in
 * style, edit the style in a dialog, and load or save the style as an XML file. Every style change
 * goes through XmlSerializer, which writes the component's properties into an XmlDocument or reads
 * them back. When the component implements ISupportInitialize, reading is wrapped in
 * BeginInit/EndInit. Changes meant to persist are wrapped in a designer transaction named "Apply
 * Style" and announced with component-changing and component-changed notifications. Built-in
 * styles are looked up by name through the overridable GetItemStyleXML, which derived designers
 * fill in.
 */
using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel;
using System.ComponentModel.Design;

namespace Draterio.Windows.Forms.v1.Common.Design
{
	public class BaseEditorButtonDesigner : System.ComponentModel.Design.ComponentDesigner
	{
		/// <summary>
		/// 设置组件对象的默认属性
		/// </summary>
		public override void OnSetComponentDefaults()
		{
			// Base defaults are applied first, so the gradient angle set below is not overwritten
			// by them.
			base.OnSetComponentDefaults ();
			// The cast throws InvalidCastException if this designer is attached to a component
			// that is not an EditorButtonBase.
			EditorButtonBase myButton = (EditorButtonBase)this.Component;
			myButton.BackgroundStyle.GradientAngle = 45f;
		}
		

		/// <summary>
		/// 快捷菜单
		/// </summary>
		public override System.ComponentModel.Design.DesignerVerbCollection Verbs
		{
			get
			{
				// A new collection is built on every get: the inherited verbs come first, then the
				// four style verbs in menu order.
				DesignerVerbCollection myVerbs = new DesignerVerbCollection();
				myVerbs.AddRange(base.Verbs);

                myVerbs.Add(new DesignerVerb("Predefined Styles", new EventHandler(this.PredefinedControlStyle)));
                myVerbs.Add(new DesignerVerb("Edit Style", new EventHandler(this.EditControlStyle)));
				
				myVerbs.Add(new DesignerVerb("Load Style", new EventHandler(this.LoadControlStyle)));
				myVerbs.Add(new DesignerVerb("Save Style", new EventHandler(this.SaveControlStyle)));
				return myVerbs;
			}
		}

		private void PredefinedControlStyle(object sender, EventArgs e)
		{
			FrmPredefinedStylePicker myFrmPredefinedStylePicker = new FrmPredefinedStylePicker();
			if (myFrmPredefinedStylePicker.ShowDialog() == DialogResult.OK)
			{
				// The selected index picks a style name in list order, for example 0 gives
				// Office2007ModernBlue and 6 gives Office2003. Any other index, such as -1 when
				// nothing is selected, applies nothing.
				switch (myFrmPredefinedStylePicker.CboPredefinedStyles.SelectedIndex)
				{
					case 0:
						ApplyItemStyle(this.GetItemStyleXML("Office2007ModernBlue"));
						break;
					case 1:
						ApplyItemStyle(this.GetItemStyleXML("Office2007ClassicBlue"));
						break;
					case 2:
						ApplyItemStyle(this.GetItemStyleXML("Office2007ModernSilver"));
						break;
					case 3:
						ApplyItemStyle(this.GetItemStyleXML("Office2007ClassicSilver"));
						break;
					case 4:
						ApplyItemStyle(this.GetItemStyleXML("Office2007ModernBlack"));
						break;
					case 5:
						ApplyItemStyle(this.GetItemStyleXML("Office2007ClassicBlack"));
						break;
					case 6:
						ApplyItemStyle(this.GetItemStyleXML("Office2003"));
						break;
					case 7:
						ApplyItemStyle(this.GetItemStyleXML("CoolBlue"));
						break;
					case 8:
						ApplyItemStyle(this.GetItemStyleXML("SoftXP"));
						break;
					case 9:
						ApplyItemStyle(this.GetItemStyleXML("BurningRed"));
						break;
					case 10:
						ApplyItemStyle(this.GetItemStyleXML("IceBlue"));
						break;
					case 11:
						ApplyItemStyle(this.GetItemStyleXML("LiveGreen"));
						break;
				}
			}

			// The picker is disposed whether it was confirmed or cancelled.
			myFrmPredefinedStylePicker.Dispose();
		}

		private void EditControlStyle(object sender, EventArgs e)
		{
			FrmControlStyle myFrmControlStyle = new FrmControlStyle();
			// The dialog is handed the live component, so the snapshot taken below is what lets
			// Cancel undo the edits.
			myFrmControlStyle.InitializeClass(this.Component);
			myFrmControlStyle.Text = this.Component.GetType().Name + " Style";

            System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();

			// The snapshot must be taken before ShowDialog, while the component still holds its
			// pre-edit values.
			XmlSerializer.SerializeObjectToXml(this.Component, myXmlDocument, true);

            if (myFrmControlStyle.ShowDialog() == DialogResult.Cancel)
			{
                if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
				{
					((System.ComponentModel.ISupportInitialize)this.Component).BeginInit();
				}

				// On Cancel the snapshot is written back over whatever the dialog changed. No
				// transaction or change notification is raised for this.
				XmlSerializer.DeSerializeObjectFromXML(this.Component, myXmlDocument);
                if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
				{
					((System.ComponentModel.ISupportInitialize)this.Component).EndInit();
				}
			}
			else
			{
                // On OK no properties are set here, because the dialog has already changed them.
                // Only the transaction and notifications are issued, so the designer sees the
                // component as modified.
                IDesignerHost myIDesignerHost = (IDesignerHost)this.GetService(typeof(IDesignerHost));
				DesignerTransaction myDesignerTransaction = myIDesignerHost.CreateTransaction("Apply Style");

				// The "Enabled" property descriptor is used as the member for both notifications,
				// with null old and new values.
				MemberDescriptor myMemberDescriptor = TypeDescriptor.GetProperties(this.Component)["Enabled"];
				this.RaiseComponentChanging(myMemberDescriptor);

                this.RaiseComponentChanged(myMemberDescriptor, null, null);

				myDesignerTransaction.Commit();
			}

			myFrmControlStyle.Dispose();

		}
		
		private void LoadControlStyle(object sender, EventArgs e)
		{
			OpenFileDialog myOpenFileDialog = new OpenFileDialog();
            myOpenFileDialog.Filter = "Draterio Windows Forms Style File(*.kws)|*.kws";
            myOpenFileDialog.Title = "Open Draterio Windows Forms Style File...";

            if (myOpenFileDialog.ShowDialog() == DialogResult.OK)
			{
                IDesignerHost myIDesignerHost = (IDesignerHost)this.GetService(typeof(IDesignerHost));
                DesignerTransaction myDesignerTransaction = myIDesignerHost.CreateTransaction("Apply Style");
				try
				{

				MemberDescriptor myMemberDescriptor = TypeDescriptor.GetProperties(this.Component)["Enabled"];
				// ComponentChanging is raised before the file is read, so it precedes every
				// property change made by the deserialization.
				this.RaiseComponentChanging(myMemberDescriptor);

                
                
				System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
                // With no resolver, external references in the chosen file are not fetched while
                // it is loaded.
                myXmlDocument.XmlResolver = null;
                myXmlDocument.Load(myOpenFileDialog.FileName);
                
				if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
				{
					((System.ComponentModel.ISupportInitialize)this.Component).BeginInit();
				}				
				XmlSerializer.DeSerializeObjectFromXML(this.Component, myXmlDocument);	
				
				if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
				{
					((System.ComponentModel.ISupportInitialize)this.Component).EndInit();
				}

				this.RaiseComponentChanged(myMemberDescriptor, null, null);

				myDesignerTransaction.Commit();
				}
				catch
				{
					// Any failure, such as an unreadable file, malformed XML or a deserialization
					// error, cancels the transaction and rethrows the exception to the verb's
					// caller.
					myDesignerTransaction.Cancel();
					throw;
				}

			
			}

			myOpenFileDialog.Dispose();

		}
		
		private void SaveControlStyle(object sender, EventArgs e)
		{
			SaveFileDialog mySaveFileDialog = new SaveFileDialog();
            mySaveFileDialog.Filter = "Draterio Windows Forms Style File(*.kws)|*.kws";
            mySaveFileDialog.Title = "Save Draterio Windows Forms Style To File...";

			if (mySaveFileDialog.ShowDialog() == DialogResult.OK)
			{
				System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
				// The component's current properties are serialized into a fresh document, which
				// is then written to the chosen path.
				XmlSerializer.SerializeObjectToXml(this.Component, myXmlDocument, true);			
				myXmlDocument.Save(mySaveFileDialog.FileName);
			}
			mySaveFileDialog.Dispose();
		}

        /// <summary>
        /// Follows the same order as LoadControlStyle: open the transaction, raise Changing, parse,
        /// deserialize inside BeginInit/EndInit, raise Changed, then commit. The difference is that
        /// the XML comes from a string instead of a file.
        /// </summary>
        private void ApplyItemStyle(string styleXml)
        {
            IDesignerHost myIDesignerHost = (IDesignerHost)this.GetService(typeof(IDesignerHost));
            DesignerTransaction myDesignerTransaction = myIDesignerHost.CreateTransaction("Apply Style");

            MemberDescriptor myMemberDescriptor = TypeDescriptor.GetProperties(this.Component)["Enabled"];
            this.RaiseComponentChanging(myMemberDescriptor);


            System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
            myXmlDocument.LoadXml(styleXml);

            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((System.ComponentModel.ISupportInitialize)this.Component).BeginInit();
            }

            XmlSerializer.DeSerializeObjectFromXML(this.Component, myXmlDocument);

            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((System.ComponentModel.ISupportInitialize)this.Component).EndInit();
            }

            this.RaiseComponentChanged(myMemberDescriptor, null, null);

            myDesignerTransaction.Commit();

        }
        
        /// <summary>
        /// Returns the style XML for a style name, and this base version returns string.Empty.
        /// Derived designers override it to supply XML for the names that PredefinedControlStyle
        /// passes.
        /// </summary>
        protected virtual string GetItemStyleXML(string ItemName)
        {
            return string.Empty;
        }
	}
}
