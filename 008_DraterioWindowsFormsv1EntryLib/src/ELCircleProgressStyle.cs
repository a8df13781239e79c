using System;
using Draterio.Windows.Forms.v1.Common;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel.Design;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// This class represents the ProgressIndicator Styles used by Entry Library.
    /// </summary>
	[Serializable]
	[TypeConverter(typeof(ELCircleProgressStyleConverter))]
	public class ELCircleProgressStyle : IRefreshable, IDefault
	{
		#region Data Members
		/// <summary>
		/// Set by the owning control; while it is null, every property change is stored but no
		/// repaint is requested.
		/// </summary>
		internal IRefreshable Parent = null;
		/// <summary>
		/// These initial values must match IsDefault, the DefaultValue attributes and
		/// ResetLineColor, or the designer will serialize or omit the wrong values.
		/// </summary>
		protected int PLineCount = 12;
		protected int PLineSize = 2;
		protected int PInnerRadius = 5;
		protected int POuterRadius = 11;
		protected System.Drawing.Color PLineColor = System.Drawing.Color.Gray;
		#endregion

        #region Nested Methods
        /// <summary>
        /// Causes the control to initiate refresh and request a repaint.
        /// </summary>
		public void DoRefresh()
		{
			// Without a parent the refresh is silently dropped, so a style built standalone can be
			// changed freely before it is attached.
			if (Parent != null)
			{
				Parent.DoRefresh();
			}
		}

        /// <summary>
        /// Causes the control to initiate refresh for a rectangle and request a repaint for that area.
        /// </summary>
		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if (Parent != null)
			{
				Parent.DoRefresh(RefreshRactangle);
			}
		}

        /// <summary>
        /// Indicates whether the properties of the ProgressIndicatorStyle have their default values.
        /// </summary>
        [Browsable(false)]
		public bool IsDefault
		{
			get
			{
				// Compares every field against its initial value; changing a default here without
				// changing the field initializer makes a fresh instance report as non-default.
				return (
					PLineCount == 12 &&
					PLineSize == 2 &&
					PInnerRadius == 5 &&
					POuterRadius == 11 &&
					PLineColor == System.Drawing.Color.Gray
					);
			}
		}
        #endregion

        #region Administration
        #region Sizes
        /// <summary>
        /// Indicates the Count of the Lines to drawn to create a circle.
        /// </summary>
        [
        Description("Indicates the Count of the Lines to drawn to create a circle."),
        DefaultValue(12)
        ]
        public int LineCount
        {
            get
            {
                return PLineCount;
            }
            set
            {
                // No range check is made; zero or negative counts, sizes and radii are stored as
                // given and passed to whatever paints the indicator.
                PLineCount = value;
                // Each setter repaints immediately, so setting several properties in a row causes
                // one refresh per assignment.
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates the Size of the each drawn line in pixels.
        /// </summary>
        [
        Description("Indicates the Size of the each drawn line in pixels."),
        DefaultValue(2)
        ]
        public int LineSize
        {
            get
            {
                return PLineSize;
            }
            set
            {
                PLineSize = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates the Radius of the inner circle.
        /// </summary>
        [
        Description("Indicates the Radius of the inner circle."),
        DefaultValue(5)
        ]
        public int InnerRadius
        {
            get
            {
                return PInnerRadius;
            }
            set
            {
                PInnerRadius = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates the Radius of the outer circle.
        /// </summary>
        [
        Description("Indicates the Radius of the outer circle."),
        DefaultValue(11)
        ]
        public int OuterRadius
        {
            get
            {
                return POuterRadius;
            }
            set
            {
                POuterRadius = value;
                DoRefresh();
            }
        }
        #endregion
        #region Colors
        /// <summary>
        /// Indicates the Color of the line to be drawn.
        /// </summary>
        [
        Description("Indicates the Color of the line to be drawn.")
        ]
        public System.Drawing.Color LineColor
        {
            get
            {
                return PLineColor;
            }
            set
            {
                PLineColor = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the PLineColor should be serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeLineColor()
        {
            // Color.Equals also compares the name, so a color with Gray's ARGB value but built
            // another way is still serialized.
            return (!PLineColor.Equals(System.Drawing.Color.Gray));
        }
        /// <summary>
        /// Resets the PLineColor to the Default value.
        /// </summary>
        public void ResetLineColor()
        {
            LineColor = System.Drawing.Color.Gray;
        }
        #endregion
        #endregion
    }
}
