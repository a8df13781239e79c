/*
 * Provides design-time support for the ELGroupBox control, and it differs from the check-box
 * designer in two places. The first is OnSetComponentDefaults, which styles both the box and its
 * caption. The second is a SnapLines override that adds alignment guides taken from the caption's
 * position. As in the check-box designer, Initialize adds style presets to the quick-access menu,
 * and every preset reaches one switch on the item Name. That switch picks an XML resource, and
 * ApplyItemStyle deserializes it onto the component inside a designer transaction. The snap lines
 * are recomputed from the control's current state on every read, so a changed caption size, indent
 * or RightToLeft shows up the next time the designer asks for them.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.Design
{
    using System;
    using System.Collections;
    using System.Windows.Forms;
    using System.Windows.Forms.Design.Behavior;
    using System.ComponentModel;
    using System.ComponentModel.Design;
    using System.Drawing;
    using System.Windows.Forms.Design;
    using System.Drawing.Design;
    using Draterio.Windows.Forms.v1.Common;
    using Draterio.Windows.Forms.v1.Common.Design;

    public class ELGroupBoxDesigner : KBaseParentControlDesigner
    {
        public ELGroupBoxDesigner() : base()
		{
		}

        /// <summary>
        /// Runs after the base defaults so these values win. The cast assumes this designer is
        /// attached only to an ELGroupBox.
        /// </summary>
        public override void OnSetComponentDefaults()
        {
            base.OnSetComponentDefaults();

            ELGroupBox tmpControl = (ELGroupBox)this.Control;
            // The caption text starts as the control's design-time name.
            tmpControl.CaptionStyle.TextStyle.Text = this.Control.Name;
            tmpControl.BackgroundStyle.GradientAngle = 45.0f;
            // The outer box gets rounded corners, while the caption border set further down is
            // made straight on all four corners.
            tmpControl.BorderStyle.BorderShape.BottomLeft = BorderShapes.Round;
            tmpControl.BorderStyle.BorderShape.BottomRight = BorderShapes.Round;
            tmpControl.BorderStyle.BorderShape.TopLeft = BorderShapes.Round;
            tmpControl.BorderStyle.BorderShape.TopRight = BorderShapes.Round;                        
            // The new font is derived from the caption's current font with only the style changed
            // to Bold, so the family and size it had are kept.
            tmpControl.CaptionStyle.TextStyle.Font = new Font(tmpControl.CaptionStyle.TextStyle.Font, FontStyle.Bold);
            tmpControl.CaptionStyle.TextStyle.ForeColor = SystemColors.Window;
            tmpControl.CaptionStyle.TextStyle.BackColor = SystemColors.ControlText;
            // Shadowed text uses the caption's BackColor, set just above, alongside ForeColor.
            tmpControl.CaptionStyle.TextStyle.TextType = TextTypes.Shadowed;
            tmpControl.CaptionStyle.TextStyle.TextAlign = ContentAlignment.MiddleCenter;
            tmpControl.CaptionStyle.BorderStyle.BorderType = BorderTypes.Single;
            tmpControl.CaptionStyle.BorderStyle.BorderShape.BottomLeft = BorderShapes.Straight;
            tmpControl.CaptionStyle.BorderStyle.BorderShape.BottomRight = BorderShapes.Straight;
            tmpControl.CaptionStyle.BorderStyle.BorderShape.TopLeft = BorderShapes.Straight;
            tmpControl.CaptionStyle.BorderStyle.BorderShape.TopRight = BorderShapes.Straight;
            tmpControl.CaptionStyle.BackgroundStyle.SolidColor = SystemColors.ActiveCaption;
            // The PaintType is set to Paint, which is the setting that SolidColor is paired with
            // here and in the flash style below.
            tmpControl.CaptionStyle.BackgroundStyle.PaintType = PaintTypes.Paint;

            tmpControl.CaptionStyle.FlashStyle.SolidColor = Color.FromArgb(253, 240, 191);
            tmpControl.CaptionStyle.FlashStyle.PaintType = PaintTypes.Paint;            
        }
        
        public override void Initialize(IComponent component)
        {
            base.Initialize(component);

            this.CustomizeQuickAccessMenu();
            // The items are added after base.Initialize, and the handler is attached once they
            // exist.
            this.MyQAMButton.MenuItemClicked += new ToolStripItemClickedEventHandler(MyQAMButton_MenuItemClicked);

        }

        private void CustomizeQuickAccessMenu()
        {
            // Assumes the second menu entry exists and is a ToolStripMenuItem; otherwise the index
            // or the cast throws.
            ToolStripMenuItem ParentMenuItem = (ToolStripMenuItem)this.MyQAMButton.MyQAMMenu.Items[1];
            // This grouping item has no handler, and no case matches its name, so clicking it
            // applies no style.
            ToolStripMenuItem Office2007Presets = new ToolStripMenuItem("Office 2007", Properties.Resources.Style16,
                null, "MnOffice2007Style");

            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Modern Blue", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlueStyle"));
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Classic Blue", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlueStyle"));
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Modern Silver", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernSilverStyle"));
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Classic Silver", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicSilverStyle"));
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Modern Black", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ModernBlackStyle"));
            Office2007Presets.DropDownItems.Add(new ToolStripMenuItem("Classic Black", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2007ClassicBlackStyle"));
            
            ParentMenuItem.DropDownItems.Add(Office2007Presets);
            ParentMenuItem.DropDownItems.Add(new ToolStripSeparator());
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Office 2003", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnOffice2003Style"));
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Cool Blue", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnCoolBlueStyle"));
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Soft XP", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnSoftXPStyle"));
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Burning Red", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnBurningRedStyle"));
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Ice Blue", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnIceBlueStyle"));
            ParentMenuItem.DropDownItems.Add(new ToolStripMenuItem("Live Green", Properties.Resources.SingleStyle16,
               new EventHandler(QAMSubMenuHandler), "MnLiveGreenStyle"));
        }

        /// <summary>
        /// Each case loads the ELGroupBox variant of the preset's XML resource. Any name without a
        /// case, including a separator, does nothing.
        /// </summary>
        private void MyQAMButton_MenuItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            switch (e.ClickedItem.Name)
            {
                case "MnCoolBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_CoolBlue);
                    break;
                case "MnSoftXPStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_SoftXP);
                    break;
                case "MnBurningRedStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_BurningRed);
                    break;
                case "MnIceBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_IceBlue);
                    break;
                case "MnLiveGreenStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_LiveGreen);
                    break;
                case "MnOffice2003Style":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_Office2003);
                    break;
                case "MnOffice2007ModernBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_Office2007ModernBlue);
                    break;
                case "MnOffice2007ClassicBlueStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_Office2007ClassicBlue);
                    break;
                case "MnOffice2007ModernSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_Office2007ModernSilver);
                    break;
                case "MnOffice2007ClassicSilverStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_Office2007ClassicSilver);
                    break;
                case "MnOffice2007ModernBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_Office2007ModernBlack);
                    break;
                case "MnOffice2007ClassicBlackStyle":
                    this.ApplyItemStyle(Properties.Resources.ELGroupBox_Office2007ClassicBlack);
                    break;
            }
        }

        /// <summary>
        /// Turns a submenu item's plain Click into the clicked-item form so it reaches the same
        /// switch; the sender must be a ToolStripItem.
        /// </summary>
        private void QAMSubMenuHandler(object sender, EventArgs e)
        {
            this.MyQAMButton_MenuItemClicked(sender, new ToolStripItemClickedEventArgs((ToolStripItem)sender));
        }

        private void ApplyItemStyle(string styleXml)
        {
            // Changing is raised before the deserialization and Changed after it, and all of it
            // sits in one Apply Style transaction.
            IDesignerHost designerHost = (IDesignerHost)this.GetService(typeof(IDesignerHost));
            DesignerTransaction transaction = designerHost.CreateTransaction("Apply Style");
            // If the component has no VisualStyle property, this lookup returns null.
            MemberDescriptor visualStyleProperty = TypeDescriptor.GetProperties(this.Component)["VisualStyle"];
            this.RaiseComponentChanging(visualStyleProperty);

            System.Xml.XmlDocument xml = new System.Xml.XmlDocument();
            xml.LoadXml(styleXml);

            // The interface is found by name, ignoring case, and the matching EndInit test keeps
            // the two calls paired.
            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)this.Component).BeginInit();
            }

            // The deserializer writes the parsed style into this.Component, which is why the
            // component is inside BeginInit/EndInit at this point.
            Draterio.Windows.Forms.v1.Common.XmlSerializer.DeSerializeObjectFromXML(this.Component, xml);

            if (this.Component.GetType().GetInterface("ISupportInitialize", true) != null)
            {
                ((ISupportInitialize)this.Component).EndInit();
            }
            // Old and new values are passed as null, so listeners see which member changed but not
            // the values.
            this.RaiseComponentChanged(visualStyleProperty, null, null);
            transaction.Commit();
        }

        public override IList SnapLines
        {
            get
            {
                // The caption lines are appended to the list the base designer returned, so its
                // own lines are kept.
                ArrayList snapLines = base.SnapLines as ArrayList;
                ELGroupBox control = (ELGroupBox)this.Control;

                // Add Snaplines for Caption
                if (control.CaptionStyle.Visible == true)
                {
                    // With RightToLeft the caption is mirrored from the right edge. For example,
                    // with Width 200, indent X 10 and caption width 80, the right line is at 190
                    // and the left line at 110.
                    if (control.RightToLeft == RightToLeft.Yes)
                    {
                        snapLines.Add(new SnapLine(SnapLineType.Right, (control.Width - control.CaptionStyle.PositionIndent.X), SnapLinePriority.Always));
                        snapLines.Add(new SnapLine(SnapLineType.Left, (control.Width - (control.CaptionStyle.PositionIndent.X + control.CaptionStyle.Size.Width)), SnapLinePriority.Always));
                    }
                    else
                    {
                        // In left-to-right layout, the same numbers give a left line at 10 and a
                        // right line at 90.
                        snapLines.Add(new SnapLine(SnapLineType.Left, control.CaptionStyle.PositionIndent.X, SnapLinePriority.Always));
                        snapLines.Add(new SnapLine(SnapLineType.Right, (control.CaptionStyle.PositionIndent.X + control.CaptionStyle.Size.Width), SnapLinePriority.Always));
                    }
                    // Top and Bottom share one y, the caption's vertical centre, and the division
                    // truncates. For example, indent Y 0 and height 21 give 10.
                    snapLines.Add(new SnapLine(SnapLineType.Top, control.CaptionStyle.PositionIndent.Y + (control.CaptionStyle.Size.Height / 2), SnapLinePriority.Always));
                    snapLines.Add(new SnapLine(SnapLineType.Bottom, control.CaptionStyle.PositionIndent.Y + (control.CaptionStyle.Size.Height / 2), SnapLinePriority.Always));
                }

                // When the caption is hidden, only the base lines are returned.
                return snapLines;
            }
        }
    }
}
