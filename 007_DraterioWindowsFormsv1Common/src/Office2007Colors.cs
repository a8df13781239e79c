using System.Windows.Forms;
using System.ComponentModel;

namespace Draterio.Windows.Forms.v1.Common
{
	/// <summary>
	/// Represents the colors for the Office2007 controls
	/// </summary>
    public class Office2007Colors
    {
        /// <summary>
        /// Creates a new instance of Office2007Colors
        /// </summary>
        public Office2007Colors()
		{
            // The default constructor uses the Blue colours directly, matching the Blue default of
            // PCurrentColorTheme.
            PColors = new Office2007BlueColors();
		}

        /// <summary>
        /// Creats new instance of Office2007Colors using Office2007ColorTheme
        /// </summary>
        public Office2007Colors(Office2007ColorTheme office2007ColorTheme)
		{
			// This goes through the setter so that PColors is built for the requested theme.
			CurrentColorTheme = office2007ColorTheme;
		}

        /// <summary>
        /// Gets the current Colors used for Office2007 drawing.
        /// </summary>
        [Description("Represents the current colors for the selected theme.")]
        public IOffice2007Colors Colors
        {
            get
            {
                return PColors;
            }
        }

        /// <summary>
        /// Gets the current Colors used for Office2007 drawing.
        /// </summary>
        [DefaultValue(Office2007ColorTheme.Blue)]
        [Description("Indicates the Current ColorTheme used for Office2007 drawing.")]
		public Office2007ColorTheme CurrentColorTheme
		{
			get
			{
				return PCurrentColorTheme;
			}
			set
			{
				PCurrentColorTheme = value;

				// Create the appropriate color object.
				switch (value)
				{
					case Office2007ColorTheme.Blue:
						PColors = new Office2007BlueColors();
						break;
					case Office2007ColorTheme.Black:
						PColors = new Office2007BlackColors();
						break;
					case Office2007ColorTheme.Silver:
						PColors = new Office2007SilverColors();
						break;
				}
			}
		}

        private IOffice2007Colors PColors;
        private Office2007ColorTheme PCurrentColorTheme = Office2007ColorTheme.Blue;
    }
}
