/*
 * Defines a per-state style override for tab captions, in which each background and text setting
 * stays unset until given a value, plus a designer converter for ELTabButtonStateStyles. Unset
 * means Color.Empty, a null font, an empty blend list, angle -1 or paint type LinearGradient.
 * UpdatePaintStyle and UpdateTextStyle copy only the set values onto a PaintStyle or TextStyle
 * passed in by the caller and leave its other values as they were. Every property setter forwards
 * a refresh to the owner held in Parent, and the ShouldSerialize and Reset methods tell the
 * designer which values to write into code.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    [Serializable(), TypeConverter(typeof(ELTabCaptionStateStyleConverter))]
    public class ELTabCaptionStateStyle : Draterio.Windows.Forms.v1.Common.IRefreshable, IDisposable, Draterio.Windows.Forms.v1.Common.IDefault
    {
        private Color PBackgroundGradientStartColor = Color.Empty;
        private Color PBackgroundGradientEndColor = Color.Empty;
        private Color PBackgroundSolidColor = Color.Empty;
        private GradientBlendCollection PBackgroundGradientBlend = new GradientBlendCollection();
        private float PBackgroundGradientAngle = -1f;
        private PaintTypes PBackgroundPaintType = PaintTypes.LinearGradient;

        private Font PTextFont = null;
        private Color PTextForeColor = Color.Empty;
        private Color PTextBackColor = Color.Empty;

        /// <summary>
        /// Owner notified on every change; while it is null, setters still store values but nothing
        /// is refreshed.
        /// </summary>
        internal IRefreshable Parent;

        public ELTabCaptionStateStyle()
        {
        }

        /// <summary>
        /// Forwards to the owner's full refresh; the rectangle overload below forwards a partial
        /// one.
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }

        #region IRefreshable Members

        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        #endregion


        #region IDisposable Members

        public void Dispose()
        {
        }

        #endregion

        #region IDefault Members

        /// <summary>
        /// True only when every field still holds its unset value, which are the same values that
        /// UpdatePaintStyle and UpdateTextStyle skip.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                return (PBackgroundGradientStartColor == Color.Empty &&
                        PBackgroundGradientEndColor == Color.Empty &&
                        PBackgroundSolidColor == Color.Empty &&
                        PBackgroundGradientBlend.Count == 0 &&
                        PBackgroundGradientAngle == -1f &&
                        PBackgroundPaintType == PaintTypes.LinearGradient &&
                        PTextFont == null &&
                        PTextForeColor == Color.Empty &&
                        PTextBackColor == Color.Empty);
            }
        }

        #endregion

        #region Properties

        [Description("Indicates the Start color of Gradient drawing.")]
        public Color BackgroundGradientStartColor
        {
            get
            {
                return PBackgroundGradientStartColor;
            }
            set
            {
                PBackgroundGradientStartColor = value;
                this.DoRefresh();
            }
        }

        /// <summary>
        /// Follows the designer pattern: ShouldSerialize returns false while the color is Empty,
        /// and Reset sets it back to Empty through the property so a refresh follows.
        /// </summary>
        public bool ShouldSerializeBackgroundGradientStartColor()
        {
            return !PBackgroundGradientStartColor.Equals(Color.Empty);
        }

        public void ResetBackgroundGradientStartColor()
        {
            this.BackgroundGradientStartColor = Color.Empty;
        }

        [Description("Indicates the End color of Gradient drawing.")]
        public Color BackgroundGradientEndColor
        {
            get
            {
                return PBackgroundGradientEndColor;
            }
            set
            {
                PBackgroundGradientEndColor = value;
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeBackgroundGradientEndColor()
        {
            return !PBackgroundGradientEndColor.Equals(Color.Empty);
        }

        public void ResetBackgroundGradientEndColor()
        {
            this.BackgroundGradientEndColor = Color.Empty;
        }

        [Description("Indicates the Solid color of drawing.")]
        public Color BackgroundSolidColor
        {
            get
            {
                return PBackgroundSolidColor;
            }
            set
            {
                PBackgroundSolidColor = value;
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeBackgroundSolidColor()
        {
            return !PBackgroundSolidColor.Equals(Color.Empty);
        }

        public void ResetBackgroundSolidColor()
        {
            this.BackgroundSolidColor = Color.Empty;
        }

        [Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public GradientBlendCollection BackgroundGradientBlend
        {
            get
            {
                return PBackgroundGradientBlend;
            }
            set
            {
                PBackgroundGradientBlend = value;
                this.DoRefresh();
            }
        }

        /// <summary>
        /// Blend entries are serialized as content only when the list has at least one entry.
        /// </summary>
        public bool ShouldSerializeBackgroundGradientBlend()
        {
            return !(PBackgroundGradientBlend.Count == 0);
        }

        public void ResetBackgroundGradientBlend()
        {
            // Replaces the collection with a new empty one rather than clearing the existing
            // instance.
            this.BackgroundGradientBlend = new GradientBlendCollection();
        }

        /// <summary>
        /// -1 is the unset marker, so an angle of exactly -1 can never be passed on as an override.
        /// </summary>
        [Description("Indicates the Angle for the Gradient drawing."), Editor(typeof(GradientAngleUITypeEditor), typeof(UITypeEditor))]
        [DefaultValue(-1.0f)]
        public float BackgroundGradientAngle
        {
            get
            {
                return PBackgroundGradientAngle;
            }
            set
            {
                PBackgroundGradientAngle = value;
                this.DoRefresh();
            }
        }

        /// <summary>
        /// Because LinearGradient is the unset marker, choosing it here never overrides a target
        /// whose PaintType holds another value.
        /// </summary>
        [DefaultValue(PaintTypes.LinearGradient)]
        [Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
        public PaintTypes BackgroundPaintType
        {
            get
            {
                return PBackgroundPaintType;
            }
            set
            {
                PBackgroundPaintType = value;
                this.DoRefresh();
            }
        }

        [Description("Indicates the Font of the text to be drawn."), DefaultValue(null)]
        public Font TextFont
        {
            get
            {
                return PTextFont;
            }
            set
            {
                PTextFont = value;
                this.DoRefresh();
            }
        }

        [Description("Indicates the Color of the text to be drawn.")]
        public Color TextForeColor
        {
            get
            {
                return PTextForeColor;
            }
            set
            {
                PTextForeColor = value;
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeTextForeColor()
        {
            return !PTextForeColor.Equals(Color.Empty);
        }

        public void ResetTextForeColor()
        {
            this.TextForeColor = Color.Empty;
        }

        [Description("Indicates the Color which is used for Drop and Block shadow part of the text to be drawn.")]
        public Color TextBackColor
        {
            get
            {
                return PTextBackColor;
            }
            set
            {
                PTextBackColor = value;
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeTextBackColor()
        {
            return !PTextBackColor.Equals(Color.Empty);
        }

        public void ResetTextBackColor()
        {
            this.TextBackColor = Color.Empty;
        }


        #endregion

        #region Methods


        /// <summary>
        /// Overlays this state's set values on MyPaintStyle; for example, with only
        /// BackgroundSolidColor set, only the target's SolidColor changes.
        /// </summary>
        internal void UpdatePaintStyle(PaintStyle MyPaintStyle)
        {
            if (PBackgroundGradientStartColor != Color.Empty)
            {
                MyPaintStyle.GradientStartColor = PBackgroundGradientStartColor;
            }

            if (PBackgroundGradientEndColor != Color.Empty)
            {
                MyPaintStyle.GradientEndColor = PBackgroundGradientEndColor;
            }

            if (PBackgroundSolidColor != Color.Empty)
            {
                MyPaintStyle.SolidColor = PBackgroundSolidColor;
            }

            // A non-empty blend replaces the target's whole blend list with new GradientBlend
            // objects carrying the same Factor and Position, so the target shares no entries with
            // this style.
            if (PBackgroundGradientBlend.Count != 0)
            {
                MyPaintStyle.GradientBlend.Clear();
                foreach (GradientBlend MyGradientBlend in PBackgroundGradientBlend)
                {
                    GradientBlend NewGradientBlend = new GradientBlend();
                    NewGradientBlend.Factor = MyGradientBlend.Factor;
                    NewGradientBlend.Position = MyGradientBlend.Position;
                    MyPaintStyle.GradientBlend.Add(NewGradientBlend);
                }
            }

            if (PBackgroundGradientAngle != -1)
            {
                MyPaintStyle.GradientAngle = PBackgroundGradientAngle;
            }

            if (PBackgroundPaintType != PaintTypes.LinearGradient)
            {
                MyPaintStyle.PaintType = PBackgroundPaintType;
            }
        }

        internal void UpdateTextStyle(TextStyle MyTextStyle)
        {
            UpdateTextStyle(MyTextStyle, false);
        }

        /// <summary>
        /// With Disabled true, an unset fore color falls back to SystemColors.ControlDark and an
        /// unset back color to SystemColors.ControlLightLight, while colors that are set win even
        /// when disabled. The font is cloned so the target gets its own Font instance.
        /// </summary>
        internal void UpdateTextStyle(TextStyle MyTextStyle, bool Disabled)
        {
            if (PTextFont != null)
            {
                MyTextStyle.Font = (Font)PTextFont.Clone();
            }

            if (PTextForeColor != Color.Empty)
            {
                MyTextStyle.ForeColor = PTextForeColor;
            }
            else if (Disabled == true)
            {
                MyTextStyle.ForeColor = SystemColors.ControlDark;
            }

            if (PTextBackColor != Color.Empty)
            {
                MyTextStyle.BackColor = PTextBackColor;
            }
            else if (Disabled == true)
            {
                MyTextStyle.BackColor = SystemColors.ControlLightLight;
            }
        }


        #endregion
    }

    /// <summary>
    /// Lets the designer serialize an ELTabButtonStateStyles as a call to its parameterless
    /// constructor.
    /// </summary>
    internal class ELTabButtonStateStylesConverter : System.ComponentModel.ExpandableObjectConverter
    {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                return true;
            }

            return base.CanConvertTo(context, destType);
        }

        /// <summary>
        /// The InstanceDescriptor is marked incomplete, so the designer still serializes the
        /// object's properties after construction. Conversion to string yields an empty string, so
        /// the property grid shows no summary text beside the expandable entry.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
            {
                ConstructorInfo ConstructorInfoObj = typeof(ELTabButtonStateStyles).GetConstructor(Type.EmptyTypes);
                return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ConstructorInfoObj, null, false);
            }
            else if (destType == typeof(string))
            {
                return "";
            }

            return base.ConvertTo(context, culture, value, destType);
        }
    }
}
