using System;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	#region ELEntryBoxButtonClickEventArgs Class

	/// <summary>
	/// Notify Parent of a Item Click event.
	/// </summary>
	public class ELEntryBoxButtonClickEventArgs : EventArgs
	{
		#region Constructor/Destructor

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="ELEntryBoxButton">The Button Item.</param>
		/// <param name="buttonPart">The part of the Item.</param>
		public ELEntryBoxButtonClickEventArgs(ELEntryBoxButton ELEntryBoxButton, ELEntryBoxButtonParts buttonPart)
		{
			PELEntryBoxButton = ELEntryBoxButton;
			PButtonPart = buttonPart;
		}

		#endregion

		#region protected Variables

		protected ELEntryBoxButton PELEntryBoxButton;
		protected ELEntryBoxButtonParts PButtonPart;

		#endregion

		#region Public Properties

		public ELEntryBoxButton ELEntryBoxButton
		{
			get
			{
				return PELEntryBoxButton;
			}
		}

		public ELEntryBoxButtonParts ButtonPart
		{
			get
			{
				return PButtonPart;
			}
		}

		#endregion
	}

	#endregion ELEntryBoxButtonClickEventArgs Class
}
