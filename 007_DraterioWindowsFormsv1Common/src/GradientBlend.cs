using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Drawing.Text;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Resources;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Defines a gradient blending color component (for a detailed gradient color pattern)
    /// </summary>
    [Serializable]
    [TypeConverter(typeof(GradientBlendConverter))]
    public class GradientBlend : IDefault
    {
        /// <summary>
        /// Defines the position inside the gradient gradient (0->1)
        /// </summary>
        private float PPosition;
        /// <summary>
        /// Defines the blending factor for for this gradient (0->1)
        /// </summary>
        private float PFactor;


        #region constructors


        /// <summary>
        /// Initializes a new instance of the <see cref="GradientBlend"/> class.
        /// </summary>
        public GradientBlend()
        {
        }


        #endregion constructors


        #region public properties


        /// <summary>
        /// Gets a value indicating whether this instance is default.
        /// </summary>
        /// <value><c>true</c> if this instance is default; otherwise, <c>false</c>.</value>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // The default state is both values at 0, which is what a new instance holds; a
                // blend set on purpose to position 0 and factor 0 also counts as default.
                return this.Position == 0 && this.Factor == 0;
            }
        }
        /// <summary>
        /// Gets or sets the relative position (0 to 1) in the gradient.
        /// </summary>
        /// <value>The position.</value>
        public float Position
        {
            get { return this.PPosition; }
            set
            {
                // Values outside 0..1 are clamped instead of rejected, e.g. 1.5 is stored as 1 and
                // -0.2 as 0.
                if (value > 1) { this.PPosition = 1; }
                else if (value < 0) { this.PPosition = 0; }
                else { this.PPosition = value; }
            }
        }
        /// <summary>
        /// Gets or sets the blend factor (0 to 1) of the gradient at the defined position.
        /// </summary>
        /// <value>The factor.</value>
        public float Factor
        {
            get { return this.PFactor; }
            set
            {
                // Clamped to 0..1 in the same way as Position.
                if (value > 1) { this.PFactor = 1; }
                else if (value < 0) { this.PFactor = 0; }
                else { this.PFactor = value; }

            }
        }


        #endregion
    }
}
