/*
 * Holds the settings of one button inside an entry box and paints it as a standard, drop-down or
 * spin button. The button's settings are its kind, arrow colour, side, shortcuts, enabled state
 * and drop-down targets. Painting enters at DrawButton, which branches on the button kind and then
 * on the visual style. It ends in themed or classic system drawing, or in the library's own
 * drawing with per-state style overrides. A spin button has two halves: the base class rectangle
 * and state serve the upper half, and MyButtonRectangle2 and MyControlState2 serve the lower half,
 * all read at draw time. Settings can be saved to XML and loaded back, and assigning StyleManager
 * moves this instance's registration from the old manager to the new one.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;
using Microsoft.Win32;
using System.Xml;
using VisualStyles = System.Windows.Forms.VisualStyles;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Represents the ELEntryBoxButton Component
	/// </summary>
	[Serializable(), System.ComponentModel.TypeConverter(typeof(ELEntryBoxButtonConverter)), Designer(typeof(Design.ELEntryBoxButtonDesigner))]
	public class ELEntryBoxButton : Common.EditorButtonBase, Common.IStyleManager, Common.IXMLSerializable
	{
		#region Properties

		#region Internal Use

		/// <summary>
		/// Internal Use
		/// </summary>
		protected EntryBoxButtonTypes PButtonType = EntryBoxButtonTypes.Standard;

		/// <summary>
		/// Internal Use
		/// </summary>
		protected Color PForeColor = SystemColors.ControlText;

		/// <summary>
		/// Internal Use
		/// </summary>
		protected LeftRightAlignment PButtonPosition = LeftRightAlignment.Right;

		/// <summary>
		/// Internal Use
		/// </summary>
		protected Shortcut PSecondShortcut = 0x0;

		/// <summary>
		/// Internal Use
		/// </summary>
		protected bool PEnabled = true;

		/// <summary>
		/// Internal Use
		/// </summary>
		protected Control PDropDownControl = null;

		/// <summary>
		/// Internal Use
		/// </summary>
		protected ContextMenuStrip PDropDownContextMenuStrip = null;

		/// <summary>
		/// Internal Use
		/// </summary>
		protected Common.DropDownShadowTypes PDropDownShadowType = Common.DropDownShadowTypes.None;

		/// <summary>
		/// Internal Use
		/// </summary>
		protected Shortcut PShortcut = Shortcut.None;

		/// <summary>
		/// Internal Use
		/// </summary>
		protected LeftRightAlignment PDropDownAlignment = LeftRightAlignment.Right;

		/// <summary>
		/// Rectangle of the lower half of a spin button; Bounds and both spin drawing paths read
		/// it, and nothing in this class assigns it.
		/// </summary>
		internal Rectangle MyButtonRectangle2 = Rectangle.Empty;

		/// <summary>
		/// State of the lower spin half, kept apart from MyControlState so each half can be hovered
		/// or pressed on its own; the Enabled setter does not change it.
		/// </summary>
		internal Common.ControlStates MyControlState2 = Common.ControlStates.Normal;

		internal Common.BorderStyle MyBorderStyle2 = new Common.BorderStyle();

		#endregion
		#region Private Members

		/// <summary>
		/// Backing field for StyleManager; it is changed only through that setter so that every
		/// include call is paired with an exclude on replacement.
		/// </summary>
		private Common.KStyleManager PStyleManager = null;

		#endregion

		/// <summary>
		/// Gets or sets StyleManager that manages the style of this control/component.
		/// </summary>
		[System.ComponentModel.Category("Style Manager"), Description("Indicates the ELStyleManager who manages the style of this control/component."), System.ComponentModel.DefaultValue(null)]
		public Common.KStyleManager StyleManager
		{
			get
			{
				return PStyleManager;
			}
			set
			{
				// Unregisters from the previous manager before the swap so the old manager stops
				// holding this instance; assigning the same manager again excludes and then
				// re-includes it, and assigning null only unregisters.
				if(PStyleManager!=null)
				{
					PStyleManager.ExcludeClass(this);
				}

				PStyleManager = value;

				if(PStyleManager!=null)
				{
					PStyleManager.IncludeClass(this);
				}
			}
		}

		/// <summary>
		/// Gets if object's property are all default values.
		/// </summary>
		[Browsable(false)]
		public override bool IsDefault
		{
			get
			{
				// Compares each backing field with the value it is initialized to above and
				// returns false on the first difference; the rectangles and control states are
				// runtime layout values and play no part in the test.
				if((!base.IsDefault) || (PButtonType!=EntryBoxButtonTypes.Standard) || (PForeColor!=SystemColors.ControlText) || (PButtonPosition!=LeftRightAlignment.Right) || (PSecondShortcut!=Shortcut.None) || (PEnabled!=true) || (PDropDownControl!=null) || (PDropDownContextMenuStrip!=null) || (PDropDownShadowType!=Common.DropDownShadowTypes.None) || (PShortcut!=Shortcut.None) || (PDropDownControl!=null) || (PDropDownContextMenuStrip!=null) || (PDropDownShadowType!=Common.DropDownShadowTypes.None) || (PDropDownAlignment!=LeftRightAlignment.Right))
					return false;

				return true;
			}
		}

		#region Style Serialize

		/// <summary>
		/// Loads a style to the Button from file
		/// </summary>
		/// <param name="fileName">Style File Path</param>
		public void LoadStyle(string fileName)
		{
			// Parses the file and applies the matching class element; any failure, such as a
			// missing file, malformed XML or a deserialization error, is caught and dropped, so
			// the button silently keeps its previous values.
			try
			{
				System.Xml.XmlDocument MyXmlDocument = new System.Xml.XmlDocument();
				// With no resolver the document does not fetch external DTDs or entities
				// referenced by the style file.
				MyXmlDocument.XmlResolver = null;

				MyXmlDocument.Load(fileName);
				DeSerializeClass(MyXmlDocument);
			}
			catch
			{
			}
		}

		/// <summary>
		/// Loads a style to the Button from xmlReader
		/// </summary>
		/// <param name="xmlReader"></param>
		public void LoadStyle(XmlReader xmlReader)
		{
			// Parsing is done by the supplied reader, so the reader's own settings decide how the
			// input is read; errors are swallowed as in the file overload.
			try
			{
				System.Xml.XmlDocument MyXmlDocument = new System.Xml.XmlDocument();

				MyXmlDocument.Load(xmlReader);
				DeSerializeClass(MyXmlDocument);
			}
			catch
			{
			}
		}

		/// <summary>
		/// Loads a style to the Button from textReader
		/// </summary>
		/// <param name="textReader"></param>
		public void LoadStyle(System.IO.TextReader textReader)
		{
			// Same as the file overload, reading from an already open text source; the caller
			// keeps ownership of the reader.
			try
			{
				System.Xml.XmlDocument MyXmlDocument = new System.Xml.XmlDocument();
				MyXmlDocument.XmlResolver = null;

				MyXmlDocument.Load(textReader);
				DeSerializeClass(MyXmlDocument);
			}
			catch
			{
			}
		}

		/// <summary>
		/// Loads a style to the Button from stream.
		/// </summary>
		/// <param name="stream"></param>
		public void LoadStyle(System.IO.Stream stream)
		{
			// Same as the file overload, reading from a stream whose position and lifetime stay
			// with the caller.
			try
			{
				System.Xml.XmlDocument MyXmlDocument = new System.Xml.XmlDocument();
				MyXmlDocument.XmlResolver = null;

				MyXmlDocument.Load(stream);
				DeSerializeClass(MyXmlDocument);
			}
			catch
			{
			}
		}

		/// <summary>
		/// Saves a style to file.
		/// </summary>
		/// <param name="fileName"></param>
		public void SaveStyle(string fileName)
		{
			// Serializes this button into a fresh document and writes it out; unlike LoadStyle,
			// exceptions from serialization or writing reach the caller.
			System.Xml.XmlDocument MyXmlDocument = new System.Xml.XmlDocument();
			
			Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
			MyXmlDocument.Save(fileName);
		}

		/// <summary>
		/// Saves a style to xmlWriter.
		/// </summary>
		/// <param name="xmlWriter"></param>
		public void SaveStyle(XmlWriter xmlWriter)
		{
			// Same as the file overload, writing through the caller's XmlWriter.
			System.Xml.XmlDocument MyXmlDocument = new System.Xml.XmlDocument();
			
			Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
			MyXmlDocument.Save(xmlWriter);
		}

		/// <summary>
		/// Saves a style to textWriter.
		/// </summary>
		/// <param name="textWriter"></param>
		public void SaveStyle(System.IO.TextWriter textWriter)
		{
			// Same as the file overload, writing to the caller's text writer.
			System.Xml.XmlDocument MyXmlDocument = new System.Xml.XmlDocument();
			
			Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
			MyXmlDocument.Save(textWriter);
		}

		/// <summary>
		/// Saves a style to stream.
		/// </summary>
		/// <param name="stream"></param>
		public void SaveStyle(System.IO.Stream stream)
		{
			// Same as the file overload, writing to the caller's stream.
			System.Xml.XmlDocument MyXmlDocument = new System.Xml.XmlDocument();
			
			Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
			MyXmlDocument.Save(stream);
		}

		/// <summary>
		/// Finds the Class element whose Type attribute equals this object's full type name, so a
		/// subclass only picks up entries written for that subclass. The lookup tries a
		/// KWFControlStyle root first and falls back to a Style root. Only the first match is
		/// applied, and a document with no match changes nothing. The assignments are bracketed by
		/// the ISupportInitialize calls of the base class.
		/// </summary>
		internal void DeSerializeClass(XmlDocument MyXmlDocument)
		{
			XmlNodeList MyXmlNodeList = MyXmlDocument.SelectNodes("/KWFControlStyle/Class[@Type='" + GetType().FullName + "']");

			if(MyXmlNodeList.Count==0)
			{
				MyXmlNodeList = MyXmlDocument.SelectNodes("/Style/Class[@Type='" + GetType().FullName + "']");
			}

			if(MyXmlNodeList.Count>0)
			{
				((ISupportInitialize)this).BeginInit();
				Common.XmlSerializer.DeSerializeObjectFromXML(this, (XmlElement)MyXmlNodeList[0]);
				((ISupportInitialize)this).EndInit();
			}
		}
		#endregion
		#region Common

		#region Behavior

		/// <summary>
		/// Indicates the Shurtcut Key of the button.
		/// </summary>
		[Category("Behavior"), Description("Indicates the Shurtcut Key of the button."), DefaultValue(Shortcut.None)]
		public Shortcut Shortcut
		{
			// Only stored here; no redraw is needed because the shortcut is not painted.
			get
			{
				return PShortcut;
			}
			set
			{
				PShortcut = value;
			}
		}

		#endregion
		#region Appearance

		/// <summary>
		/// Indicates the type of the ELEntryBoxButton.
		/// </summary>
		[Category("Appearance"), DefaultValue(EntryBoxButtonTypes.Standard), Description("Indicates the type of the ELEntryBoxButton.")]
		public EntryBoxButtonTypes ButtonType
		{
			get
			{
				return PButtonType;
			}
			// Redraws after the change because DrawButton picks its whole drawing path from this
			// value.
			set
			{
				PButtonType = value;
				DoRefresh();
			}
		}

		/// <summary>
		/// Indicates the Color of the Arrow for DropDown and Spin Button types to be drawn.
		/// </summary>
		[Category("Appearance"), Description("Indicates the Color of the Arrow for DropDown and Spin Button types to be drawn.")]
		public Color ForeColor
		{
			get
			{
				return PForeColor;
			}

			// Colour of the arrows drawn by DrawDownArrow and DrawUpArrow. It has no DefaultValue
			// attribute because a system colour is not a constant, so ShouldSerializeForeColor and
			// ResetForeColor supply the default to the designer.
			set
			{
				PForeColor = value;
				DoRefresh();
			}
		}

		/// <summary>
		/// Returns default property value for serialization
		/// </summary>
		/// <returns></returns>
		public bool ShouldSerializeForeColor()
		{
			// Color.Equals also compares whether a colour is named, so a colour built from the
			// same ARGB value as ControlText still counts as changed and is serialized.
			if(PForeColor.Equals(SystemColors.ControlText))
				return false;

			return true;
		}

		/// <summary>
		/// Resets property to default value
		/// </summary>
		public void ResetForeColor()
		{
			ForeColor = SystemColors.ControlText;
		}

		/// <summary>
		/// Indicates the position of the ELEntryBoxButton.
		/// </summary>
		[Category("Appearance"), Description("Indicates the position of the ELEntryBoxButton."), DefaultValue(LeftRightAlignment.Right)]
		public LeftRightAlignment ButtonPosition
		{
			// Redraws because the button's side affects where it is painted.
			set
			{
				PButtonPosition = value;
				DoRefresh();
			}

			get
			{
				return PButtonPosition;
			}
		}
		#endregion
		#region Spin

		/// <summary>
		/// Indicates the Shurtcut Key of the bottom button of Spin Button.
		/// </summary>
		[Category("Behavior"), Description("Indicates the Shurtcut Key of the bottom button of Spin Button."), DefaultValue(Shortcut.None)]
		public Shortcut SecondShortcut
		{
			get
			{
				return PSecondShortcut;
			}
			// Shortcut for the lower half of a spin button; it is only stored, like Shortcut.
			set
			{
				PSecondShortcut = value;
			}
		}
		#endregion
		#region DropDown

		/// <summary>
		/// Indicates whether button is enabled.
		/// </summary>
		[Category("Behavior"), Description("Indicates whether button is enabled."), DefaultValue(true)]
		public bool Enabled
		{
			get
			{
				return PEnabled;
			}

			// Keeps MyControlState in step with the flag and redraws only when the state actually
			// changes. Disabling while Hover sets Disabled and redraws. Enabling from Disabled
			// always returns to Normal, whatever the mouse is doing. Setting true while already
			// enabled changes nothing. The lower spin half's state is not touched.
			set
			{
				PEnabled = value;

				if(PEnabled && MyControlState==Common.ControlStates.Disabled)
				{
					MyControlState=Common.ControlStates.Normal;
					DoRefresh();
				}
				else if(!PEnabled && MyControlState!=Common.ControlStates.Disabled)
				{
					MyControlState=Common.ControlStates.Disabled;
					DoRefresh();
				}
			}
		}

		/// <summary>
		/// Indicates the DropDown control to be shown when the button type is DropDown.
		/// </summary>
		[Category("DropDown"), Description("Indicates the DropDown control to be shown when the button type is DropDown."), DefaultValue(null)]
		public Control DropDownControl
		{
			get
			{
				return PDropDownControl;
			}
			// Only a reference is stored; this class neither parents nor disposes the control.
			set
			{
				PDropDownControl = value;
			}
		}

		/// <summary>
		/// Indicates the DropDown ContextMenuStrip to be shown when the button type is DropDown.
		/// </summary>
		[Category("DropDown"), Description("Indicates the DropDown ContextMenuStrip to be shown when the button type is DropDown."), DefaultValue(null)]
		public ContextMenuStrip DropDownContextMenuStrip
		{
			get
			{
				return PDropDownContextMenuStrip;
			}
			// Only a reference is stored, as with DropDownControl.
			set
			{
				PDropDownContextMenuStrip = value;
			}
		}

		/// <summary>
		/// Indicates the ShadowType for the DropDown part.
		/// </summary>
		[Category("DropDown"), Description("Indicates the ShadowType for the DropDown part."), DefaultValue(Common.DropDownShadowTypes.None)]
		public Common.DropDownShadowTypes DropDownShadowType
		{
			get
			{
				return PDropDownShadowType;
			}
			// Only stored; no redraw follows because the value is not used in this class's
			// drawing.
			set
			{
				PDropDownShadowType = value;
			}
		}
		/// <summary>
		/// Gets the actual position of the EntryBoxButton in EntryBox control.
		/// </summary>
		[Browsable(false), Description("Gets the actual position of the EntryBoxButton in EntryBox control."), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Rectangle Bounds
		{
			// A spin button reports one rectangle covering both halves, from the top of the upper
			// half to the bottom of the lower half, with the lower half's width. For an upper half
			// of (100,2,16,8) and a lower half of (100,10,16,8) it returns (100,2,16,16). Any
			// other kind returns MyButtonRectangle unchanged.
			get
			{
				if(PButtonType==EntryBoxButtonTypes.Spin)
					return new Rectangle(MyButtonRectangle.Left, MyButtonRectangle.Top, MyButtonRectangle2.Width, MyButtonRectangle2.Bottom-MyButtonRectangle.Top);
				else
					return MyButtonRectangle;
			}
		}

		/// <summary>
		/// Indicates the Alignment for the DropDown part.
		/// </summary>
		[Category("DropDown"), DefaultValue(LeftRightAlignment.Right), Description("Indicates the Alignment for the DropDown part.")]
		public LeftRightAlignment DropDownAlignment
		{
			get
			{
				return PDropDownAlignment;
			}
			// Only stored, like the other drop-down settings.
			set
			{
				PDropDownAlignment = value;
			}
		}
		#endregion
		#endregion
		#region Internal
		/// <summary>
		/// Skips drawing when the combined bounds are empty, as they are before layout has set a
		/// rectangle. It then branches on the button kind; a kind not listed draws nothing.
		/// </summary>
		internal void DrawButton(Graphics MyGraphics, RightToLeft MyRightToLeft)
		{
			if(Bounds.Width <= 0 || Bounds.Height <=0)
				return;

			switch(PButtonType)
			{
				case EntryBoxButtonTypes.Standard:
					base.DrawStandardButton(MyGraphics, MyRightToLeft);
					break;
				case EntryBoxButtonTypes.DropDown:
					DrawDropDownButton(MyGraphics);
					break;
				case EntryBoxButtonTypes.Spin:
					DrawSpinButton(MyGraphics);
					break;
			}
		}

		/// <summary>
		/// Windows style uses system drawing, and the three other listed styles share the library's
		/// own drawing; any other style value draws nothing.
		/// </summary>
		private void DrawDropDownButton(Graphics MyGraphics)
		{
			switch(PVisualStyle)
			{
				case Common.EditorButtonVisualStyles.Windows:
					DrawSystemDropDownButton(MyGraphics);
					break;
				case Common.EditorButtonVisualStyles.Standard:
				case Common.EditorButtonVisualStyles.OfficeSoft:
				case Common.EditorButtonVisualStyles.Office2007Soft:
					DrawStandardDropDownButton(MyGraphics);
					break;
			}
		}

		/// <summary>
		/// The themed element is used only when themes are enabled on the button, the renderer is
		/// supported, and visual styles apply to the client area. Otherwise execution falls through
		/// to classic ControlPaint drawing.
		/// </summary>
		private void DrawSystemDropDownButton(Graphics MyGraphics)
		{
			#region Windows XP Styles

			if(PEnableThemes && VisualStyles.VisualStyleRenderer.IsSupported)
			{
				if(Application.VisualStyleState == VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled || Application.VisualStyleState == VisualStyles.VisualStyleState.ClientAreaEnabled)
				{
					VisualStyles.VisualStyleRenderer MyVisualStyleRenderer = null;

					// Each of the four control states picks the matching combo box drop-down
					// element.
					switch(MyControlState)
					{
						case Common.ControlStates.Normal:
							MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.ComboBox.DropDownButton.Normal);
							break;
						case Common.ControlStates.Disabled:
							MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.ComboBox.DropDownButton.Disabled);
							break;
						case Common.ControlStates.Hover:
							MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.ComboBox.DropDownButton.Hot);
							break;
						case Common.ControlStates.Pressed:
							MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.ComboBox.DropDownButton.Pressed);
							break;
					}

					// Themed drop-down drawing uses MyButtonRectangle, as does the classic path
					// below, so the two paths draw in the same place.
					MyVisualStyleRenderer.DrawBackground(MyGraphics, MyButtonRectangle);
					return;
				}
			}
			#endregion

			// Normal is the starting value, so the Normal state needs no case below.
			ButtonState MyButtonState = ButtonState.Normal;
			
			#region Windows Classic Styles

			// Hover maps to Normal because ButtonState has no hot value, so classic buttons show
			// no hover effect.
			switch(MyControlState)
			{
				case Common.ControlStates.Disabled:
					MyButtonState = ButtonState.Inactive;
					break;
				case Common.ControlStates.Hover:
					MyButtonState = ButtonState.Normal;
					break;
				case Common.ControlStates.Pressed:
					MyButtonState = ButtonState.Pushed;
					break;
			}

			ControlPaint.DrawComboButton(MyGraphics, MyButtonRectangle, MyButtonState);
			#endregion
		}

		private void DrawStandardDropDownButton(Graphics MyGraphics)
		{
			// Works on clones so that per-state overrides apply to this paint only and never alter
			// the stored styles.
			Common.PaintStyle MyPaintStyle = (Common.PaintStyle)PBackgroundStyle.Clone();
			Common.BorderStyle MyInnerBorderStyle = (Common.BorderStyle)MyBorderStyle.Clone();
			
			MyInnerBorderStyle.SolidColor = PBorderColor;
			MyInnerBorderStyle.BorderType = PBorderType;
			MyInnerBorderStyle.SmoothingMode = PBorderSmoothingMode;

			Common.TextStyle MyTextStyle = (Common.TextStyle)PTextStyle.Clone();
			Common.ForegroundImageStyle MyForegroundImageStyle = (Common.ForegroundImageStyle)PForegroundImageStyle.Clone();

			// Normal applies no overrides, and the other three states layer their own styles onto
			// the clones.
			switch(MyControlState)
			{
				case Common.ControlStates.Disabled:
					PStateStyles.DisabledStyle.UpdateBorderStyle(MyInnerBorderStyle);
					PStateStyles.DisabledStyle.UpdateForegroundImageStyle(MyForegroundImageStyle, true);
					PStateStyles.DisabledStyle.UpdatePaintStyle(MyPaintStyle);
					PStateStyles.DisabledStyle.UpdateTextStyle(MyTextStyle, true);
					break;
				case Common.ControlStates.Hover:
					PStateStyles.HoverStyle.UpdateBorderStyle(MyInnerBorderStyle);
					PStateStyles.HoverStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
					PStateStyles.HoverStyle.UpdatePaintStyle(MyPaintStyle);
					PStateStyles.HoverStyle.UpdateTextStyle(MyTextStyle);
					break;
				case Common.ControlStates.Pressed:
					PStateStyles.PressedStyle.UpdateBorderStyle(MyInnerBorderStyle);
					PStateStyles.PressedStyle.UpdateForegroundImageStyle(MyForegroundImageStyle);
					PStateStyles.PressedStyle.UpdatePaintStyle(MyPaintStyle);
					PStateStyles.PressedStyle.UpdateTextStyle(MyTextStyle);
					break;
			}

			// The background is painted first, then the arrow inside the border's inner rectangle.
			// The outline is then kept in the base class's MyGraphicsPath.
			base.DrawStandardStandardButtonBackground(MyGraphics, MyButtonRectangle, MyInnerRectangle, MyInnerBorderStyle, MyPaintStyle, MyControlState);
			DrawDownArrow(MyGraphics, MyInnerBorderStyle.GetInnerRectangle(MyButtonRectangle, MyInnerRectangle));
			
			MyGraphicsPath = MyInnerBorderStyle.GetGraphicsPath(MyButtonRectangle);
		}
		
		/// <summary>
		/// Same style dispatch as DrawDropDownButton, for the two-part spin button.
		/// </summary>
		private void DrawSpinButton(Graphics MyGraphics)
		{
			switch(PVisualStyle)
			{
				case Common.EditorButtonVisualStyles.Windows:
					DrawSystemSpinButton(MyGraphics);
					break;
				case Common.EditorButtonVisualStyles.Standard:
				case Common.EditorButtonVisualStyles.OfficeSoft:
				case Common.EditorButtonVisualStyles.Office2007Soft:
					DrawStandardSpinButton(MyGraphics);
					break;
			}
		}

		/// <summary>
		/// The upper half is drawn first in one themed-or-classic branch using MyControlState. The
		/// lower half then repeats the theme test below using its own rectangle and state.
		/// </summary>
		private void DrawSystemSpinButton(Graphics MyGraphics)
		{
			#region Windows XP Styles

			// Same three-part theme test as the drop-down path, combined into a single condition.
			if(PEnableThemes && VisualStyles.VisualStyleRenderer.IsSupported && (Application.VisualStyleState == VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled || Application.VisualStyleState == VisualStyles.VisualStyleState.ClientAreaEnabled))
			{
				VisualStyles.VisualStyleRenderer MyVisualStyleRenderer = null;

				switch(MyControlState)
				{
					case Common.ControlStates.Normal:
						MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Spin.Up.Normal);
						break;
					case Common.ControlStates.Disabled:
						MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Spin.Up.Disabled);
						break;
					case Common.ControlStates.Hover:
						MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Spin.Up.Hot);
						break;
					case Common.ControlStates.Pressed:
						MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Spin.Up.Pressed);
						break;
				}

				// Draws only the upper half; the lower half is drawn after this if/else in both
				// paths.
				MyVisualStyleRenderer.DrawBackground(MyGraphics, MyButtonRectangle);
			}
			else
			{
				ButtonState MyButtonState = ButtonState.Normal;

				#region Windows Classic Styles

				switch(MyControlState)
				{
					case Common.ControlStates.Disabled:
						MyButtonState = ButtonState.Inactive;
						break;
					case Common.ControlStates.Hover:
						MyButtonState = ButtonState.Normal;
						break;
					case Common.ControlStates.Pressed:
						MyButtonState = ButtonState.Pushed;
						break;
				}

				ControlPaint.DrawScrollButton(MyGraphics, MyButtonRectangle, ScrollButton.Up, MyButtonState);
				#endregion
			}

			// The theme test is repeated for the lower half, so both halves always take the same
			// themed or classic path.
			if(PEnableThemes && VisualStyles.VisualStyleRenderer.IsSupported)
			{
				if(Application.VisualStyleState == VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled || Application.VisualStyleState == VisualStyles.VisualStyleState.ClientAreaEnabled)
				{
					VisualStyles.VisualStyleRenderer MyVisualStyleRenderer = null;

					// Themed down-half drawing uses MyControlState2, the down half's own state, as
					// do the classic path and the standard drawing.
					switch(MyControlState2)
					{
						case Common.ControlStates.Normal:
							MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Spin.Down.Normal);
							break;
						case Common.ControlStates.Disabled:
							MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Spin.Down.Disabled);
							break;
						case Common.ControlStates.Hover:
							MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Spin.Down.Hot);
							break;
						case Common.ControlStates.Pressed:
							MyVisualStyleRenderer = new VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.Spin.Down.Pressed);
							break;
					}

					// Returns so that the classic lower-half drawing below runs only when themes
					// are off.
					MyVisualStyleRenderer.DrawBackground(MyGraphics, MyButtonRectangle2);
					return;
				}
			}
			#endregion

			// Classic lower half, with the same state mapping as the upper half, including Hover
			// drawn as Normal.
			ButtonState MyButtonState2 = ButtonState.Normal;

			#region Windows Classic Styles

			switch(MyControlState2)
			{
				case Common.ControlStates.Disabled:
					MyButtonState2 = ButtonState.Inactive;
					break;
				case Common.ControlStates.Hover:
					MyButtonState2 = ButtonState.Normal;
					break;
				case Common.ControlStates.Pressed:
					MyButtonState2 = ButtonState.Pushed;
					break;
			}

			ControlPaint.DrawScrollButton(MyGraphics, MyButtonRectangle2, ScrollButton.Down, MyButtonState2);
			#endregion
		}

		/// <summary>
		/// Both halves paint the same combined rectangle, each clipped to its own half. The border
		/// and gradient stay continuous across the button while each half shows its own state. With
		/// an upper half of (100,2,16,8) and a lower height of 8, MyRectangle is (100,2,16,16).
		/// </summary>
		private void DrawStandardSpinButton(Graphics MyGraphics)
		{
			Rectangle MyRectangle= new Rectangle(MyButtonRectangle.Left, MyButtonRectangle.Top, MyButtonRectangle.Width, MyButtonRectangle.Height+MyButtonRectangle2.Height);
			Common.PaintStyle MyPaintStyle = (Common.PaintStyle)PBackgroundStyle.Clone();
			Common.BorderStyle MyInnerBorderStyle = (Common.BorderStyle)MyBorderStyle.Clone();
			
			MyInnerBorderStyle.SolidColor = PBorderColor;
			MyInnerBorderStyle.BorderType = PBorderType;
			MyInnerBorderStyle.SmoothingMode = PBorderSmoothingMode;

			// Applies only border and paint overrides, since the spin halves draw arrows rather
			// than text or images.
			switch(MyControlState)
			{
				case Common.ControlStates.Disabled:
					PStateStyles.DisabledStyle.UpdateBorderStyle(MyInnerBorderStyle);
					PStateStyles.DisabledStyle.UpdatePaintStyle(MyPaintStyle);
					break;
				case Common.ControlStates.Hover:
					PStateStyles.HoverStyle.UpdateBorderStyle(MyInnerBorderStyle);
					PStateStyles.HoverStyle.UpdatePaintStyle(MyPaintStyle);
					break;
				case Common.ControlStates.Pressed:
					PStateStyles.PressedStyle.UpdateBorderStyle(MyInnerBorderStyle);
					PStateStyles.PressedStyle.UpdatePaintStyle(MyPaintStyle);
					break;
			}

			// The clip keeps this state's painting inside the upper half; ResetClip removes it
			// before the lower half is painted.
			MyGraphics.SetClip(MyButtonRectangle);
			base.DrawStandardStandardButtonBackground(MyGraphics, MyRectangle, MyInnerRectangle, MyInnerBorderStyle, MyPaintStyle, MyControlState);
			MyGraphics.ResetClip();

			// Fresh clones are taken so the upper half's state overrides do not carry into the
			// lower half.
			MyPaintStyle = (Common.PaintStyle)PBackgroundStyle.Clone();
			MyInnerBorderStyle = (Common.BorderStyle)MyBorderStyle.Clone();
			
			MyInnerBorderStyle.SolidColor = PBorderColor;
			MyInnerBorderStyle.BorderType = PBorderType;

			switch(MyControlState2)
			{
				case Common.ControlStates.Disabled:
					PStateStyles.DisabledStyle.UpdateBorderStyle(MyInnerBorderStyle);
					PStateStyles.DisabledStyle.UpdatePaintStyle(MyPaintStyle);
					break;
				case Common.ControlStates.Hover:
					PStateStyles.HoverStyle.UpdateBorderStyle(MyInnerBorderStyle);
					PStateStyles.HoverStyle.UpdatePaintStyle(MyPaintStyle);
					break;
				case Common.ControlStates.Pressed:
					PStateStyles.PressedStyle.UpdateBorderStyle(MyInnerBorderStyle);
					PStateStyles.PressedStyle.UpdatePaintStyle(MyPaintStyle);
					break;
			}

			MyGraphics.SetClip(MyButtonRectangle2);
			base.DrawStandardStandardButtonBackground(MyGraphics, MyRectangle, MyInnerRectangle, MyInnerBorderStyle, MyPaintStyle, MyControlState2);
			MyGraphics.ResetClip();
			
			// The stored outline covers both halves and uses the lower half's border style.
			MyGraphicsPath = MyInnerBorderStyle.GetGraphicsPath(MyRectangle);

			// Each arrow is centred inside the border's inner rectangle of its own half.
			Rectangle MyRect = MyInnerBorderStyle.GetInnerRectangle(MyButtonRectangle, MyInnerRectangle);
			DrawUpArrow(MyGraphics, MyRect);

			Rectangle MyRect2 = MyInnerBorderStyle.GetInnerRectangle(MyButtonRectangle2, MyInnerRectangle);
			DrawDownArrow(MyGraphics, MyRect2);

			// This pen draws the divider between the halves. It defaults to the border colour and
			// is replaced for the two Office styles.
			Pen MyPen = new Pen(MyInnerBorderStyle.SolidColor, 1.0F);

			if(PVisualStyle == Common.EditorButtonVisualStyles.Office2007Soft)
			{
				// The divider takes one state for both halves, with Hover on either half winning
				// over Pressed. An upper half Pressed with a lower half Hover gives Hover; if
				// neither is Hover or Pressed, the upper half's state is used.
				Common.ControlStates MyControlState3 = MyControlState;

				if(MyControlState==Common.ControlStates.Hover || MyControlState2==Common.ControlStates.Hover)
					MyControlState3 = Common.ControlStates.Hover;
				else if(MyControlState==Common.ControlStates.Pressed || MyControlState2==Common.ControlStates.Pressed)
					MyControlState3 = Common.ControlStates.Pressed;
				
				MyPen.Color = MyInnerBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, MyControlState3);
			}
			else if(PVisualStyle == Common.EditorButtonVisualStyles.OfficeSoft)
				MyPen.Color = Common.Office2003Colors.ToolStripEnd;
			
			// One pixel line along the top edge of the lower half, ending at Right-1 so it stays
			// inside the rectangle.
			MyGraphics.DrawLine(MyPen, MyButtonRectangle2.Left, MyButtonRectangle2.Top, MyButtonRectangle2.Right-1, MyButtonRectangle2.Top);
			
			MyPen.Dispose();
		}

		/// <summary>
		/// Draws a 5 by 3 pixel downward triangle centred in the rectangle. For (10,20,16,12), MyX
		/// = 11/2+10 = 15 and MyY = 9/2+20 = 24, giving rows x15 to 19 at y24, x16 to 18 at y25 and
		/// the tip at x17, y26. Integer division puts an odd leftover pixel on the right or bottom.
		/// </summary>
		private void DrawDownArrow(Graphics MyGraphics, Rectangle MyRectangle)
		{
			int MyX = 0;
			int MyY = 0;

			MyX = ((MyRectangle.Width-5)/2)+MyRectangle.Left;
			MyY = ((MyRectangle.Height-3)/2)+MyRectangle.Top;

			Pen MyPen = new Pen(PForeColor, 1.0F);
			MyGraphics.DrawLine(MyPen, MyX, MyY, MyX+4, MyY);
			MyGraphics.DrawLine(MyPen, MyX+1, MyY+1, MyX+3, MyY+1);
			// A short vertical stroke at the centre column that sets the tip pixel on the third
			// row.
			MyGraphics.DrawLine(MyPen, MyX+2, MyY+1, MyX+2, MyY+2);
			MyPen.Dispose();
		}

		/// <summary>
		/// Mirror of DrawDownArrow with the same centring: the tip is on the first row at MyX+2,
		/// and the five pixel base is on row MyY+2.
		/// </summary>
		private void DrawUpArrow(Graphics MyGraphics, Rectangle MyRectangle)
		{
			int MyX = 0;
			int MyY = 0;

			MyX = ((MyRectangle.Width-5)/2)+MyRectangle.Left;
			MyY = ((MyRectangle.Height-3)/2)+MyRectangle.Top;

			Pen MyPen = new Pen(PForeColor, 1.0F);
			MyGraphics.DrawLine(MyPen, MyX+2, MyY, MyX+2, MyY+1);
			MyGraphics.DrawLine(MyPen, MyX+1, MyY+1, MyX+3, MyY+1);
			MyGraphics.DrawLine(MyPen, MyX, MyY+2, MyX+4, MyY+2);
			MyPen.Dispose();
		}
		#endregion
		#endregion
	}
}
