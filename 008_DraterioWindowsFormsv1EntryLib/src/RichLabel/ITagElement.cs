namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	///--------------------------------------------------------------------------------------
	/// <summary>
	/// This tag currently allow the user to set font italic.
	/// This is basically an emphasized text container element.
	/// Usage: &lt;i&gt; ...Text.. &lt;/i&gt;
	/// </summary>
	internal class ITagElement : DecoratorElement
	{
		public ITagElement()
		{
		}

		/// <summary>
		/// Italic is added the first time the font is read and then stored, so later reads return
		/// the same Font object. Bold and underline are kept, but strikeout is dropped.
		/// </summary>
		public override System.Drawing.Font Font
		{
			get
			{
				System.Drawing.Font _curFont = base.Font;

				// Change the font to italic just after getting it, 
				// if it has not been retrieved with 'italic' setting already
				if (!_curFont.Italic)
				{
					System.Drawing.FontStyle _newStyle  = System.Drawing.FontStyle.Italic;
					
					// acquire the proper bold setting
					if (_curFont.Bold)
						_newStyle |= System.Drawing.FontStyle.Bold;

					// acquire the proper underline setting
					if (_curFont.Underline)
						_newStyle |= System.Drawing.FontStyle.Underline;
					
					// now create a new font and set it as this element's font,
					// it will be modeled on the _curFont anyway.
					base.Font = new System.Drawing.Font(_curFont, _newStyle);
				}

				// returns the current settings if set for italic
				return base.Font;
			}
			set
			{
				// A font set here still gets italic added on the next read.
				base.Font = value;
			}
		}
	}
	///--------------------------------------------------------------------------------------
}
