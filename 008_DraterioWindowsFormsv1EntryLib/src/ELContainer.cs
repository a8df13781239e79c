/*
 * A container control that exposes the checked ELRadioButton among its children as one bindable
 * value, and keeps children inside its border. RadioGroupValue reads and sets the Checked state of
 * direct child radio buttons by comparing their CheckedValue. When AutoPadding is on, each paint
 * recomputes Padding from the border's inner rectangle. DisplayRectangle, the area used to lay out
 * children, is the client area minus that Padding.
 */
namespace Draterio.Windows.Forms.v1.EntryLib
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Design;
    using System.Windows.Forms;
    using System.Reflection;

    using Draterio.Windows.Forms.v1.Common;
    using Draterio.Windows.Forms.v1.EntryLib.Design;

    [Designer(typeof(ELContainerDesigner))]
    [ToolboxItem(true)]
    [ToolboxBitmapAttribute(typeof(ELContainer), "ELContainer.ico")]
    [LicenseProvider(typeof(KWF1LicenseProvider))]
    public class ELContainer : ELShapeControlBase
    {
        protected bool PAutoPadding = true;

        public ELContainer()
        {
            // The licence check applies only to callers from other assemblies; construction from
            // this library's own assembly skips it.
            if (Assembly.GetCallingAssembly() != typeof(ELContainer).Assembly)
            {
                KWF1LicenseProvider.CheckLicense(typeof(ELContainer), this);
            }

            // The control is marked as a container and made non-selectable, so the container
            // itself never takes focus.
            SetStyle(ControlStyles.ContainerControl, true);
            SetStyle(ControlStyles.Selectable, false);
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        [Description("Represents the value of the checked ELRadioButton control inside this container.")]
        [DefaultValue(null)]
        [Bindable(true)]
        public object RadioGroupValue
        {
            // Only direct children are searched, so radio buttons nested inside another panel are
            // ignored. Returns the CheckedValue of the first checked button in Controls order, or
            // null when no button is checked.
            get
            {
                object ReturnValue = null;
                foreach (Control ctl in Controls)
                {
                    if (ctl is ELRadioButton)
                    {
                        if (((ELRadioButton)ctl).Checked == true)
                        {
                            ReturnValue = ((ELRadioButton)ctl).CheckedValue;
                            break;
                        }
                    }
                }
                return ReturnValue;
            }
            // Walks the children in order. A button whose non-null CheckedValue equals value is
            // checked and the loop stops; checked buttons met before it are unchecked, and buttons
            // after it are not visited. With value null, no non-null CheckedValue matches, so
            // every checked radio button is cleared.
            set
            {
                foreach (Control ctl in Controls)
                {
                    if (ctl is ELRadioButton)
                    {
                        if (((ELRadioButton)ctl).CheckedValue != null)
                        {
                            if (((ELRadioButton)ctl).CheckedValue.Equals(value))
                            {
                                ((ELRadioButton)ctl).Checked = true;
                                break;
                            }
                            else
                            {
                                if ((((ELRadioButton)ctl).Checked))
                                {
                                    ((ELRadioButton)ctl).Checked = false;
                                }
                            }
                        }
                        else
                        {
                            // A radio button with a null CheckedValue can never match, so this
                            // setter can only clear it.
                            if ((((ELRadioButton)ctl).Checked))
                            {
                                ((ELRadioButton)ctl).Checked = false;
                            }
                        }
                    }
                }
            }
        }

        [DefaultValue(true)]
        [Category("Layout")]
        [Description("Indicates whether Padding should be calculated automatically.")]
        public bool AutoPadding
        {
            get
            {
                return PAutoPadding;
            }
            set
            {
                PAutoPadding = value;
                // The new setting takes effect on the next paint, where Padding is recalculated.
                // Turning AutoPadding off keeps the last computed Padding rather than resetting
                // it.
                DoRefresh();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (PAutoPadding)
            {
                // Example: a 100x50 control whose border leaves an inner rectangle at (3,3) sized
                // 94x44 gives Right 97 and Bottom 47, so Padding becomes 3 on every side.
                Rectangle dr = PBorderStyle.GetInnerRectangle(new Rectangle(0, 0, Width, Height));
                Padding p = new Padding(dr.Left, dr.Top, Width - dr.Right, Height-dr.Bottom);
                // Padding is assigned only when a side differs, so an unchanged size and border
                // cause no Padding change on each paint.
                if ((p.Left != Padding.Left) ||
                    (p.Top != Padding.Top) ||
                    (p.Right != Padding.Right) ||
                    (p.Bottom != Padding.Bottom))
                {
                    Padding = p;
                }
            }

            base.OnPaint(e);
        }

        public override Rectangle DisplayRectangle
        {
            get
            {
                Size ClientSize = this.ClientSize;
                Padding borderAdjustment = this.Padding;
                // Example: ClientSize 100x50 with Padding 3 on all sides gives (3,3,94,44). If the
                // Padding is wider or taller than the client area, that width or height is held at
                // 0 instead of going negative.
                return new Rectangle(borderAdjustment.Left, borderAdjustment.Top, Math.Max(ClientSize.Width - borderAdjustment.Horizontal, 0), Math.Max(ClientSize.Height - borderAdjustment.Vertical, 0));
            }
        }
    }
}
