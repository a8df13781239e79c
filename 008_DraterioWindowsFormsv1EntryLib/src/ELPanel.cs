/*
 * A panel that paints its own background from a PaintStyle and a BackgroundImageStyle, picking the
 * Office 2007, Office 2003 or standard painting path from VisualStyle and the chosen color scheme.
 * The inherited BackColor, BackgroundImage and BackgroundImageLayout properties are hidden and
 * routed into those two style objects. Styles can be loaded from and saved to XML, and the panel
 * can register with a KStyleManager. BeginInit and EndInit bracket batch updates: while
 * Initializing is true, DoRefresh does nothing, and EndInit then does one full repaint.
 */
#region Using directives

using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;

using Draterio.Windows.Forms.v1.EntryLib.Design;
using Draterio.Windows.Forms.v1.Common;
using System.Diagnostics.CodeAnalysis;

#endregion Using directives

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// The EntryLib Panel.
	/// </summary>
	[
	LicenseProvider(typeof(KWF1LicenseProvider)),
	Designer(typeof(ELPanelDesigner)),
	ToolboxItem(true),
	ToolboxBitmap(typeof(ELPanel),"ELPanel.ico")
	]
	public class ELPanel : Panel, IXMLSerializable, IStyleManager, IRefreshable, ISupportInitialize
	{
		/// <summary>
		/// Standard Win32 message ids for horizontal scroll, vertical scroll and mouse wheel,
		/// watched in WndProc.
		/// </summary>
		private const int WM_HSCROLL = 0x0114;

		private const int WM_VSCROLL = 0x0115;

		private const int WM_MOUSEWHEEL = 0x020A;

		private System.ComponentModel.Container components = null;

		private KStyleManager PStyleManager = null;

		/// <summary>
		/// While true, DoRefresh skips invalidation, so many property changes cost one repaint in
		/// EndInit.
		/// </summary>
		internal bool Initializing = false;

		/// <summary>
		/// Both style objects are given this panel as Parent in the constructor and again whenever
		/// a new one is assigned.
		/// </summary>
		protected PaintStyle PBackgroundStyle = new PaintStyle();
		protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
		protected Office2003Schemes POffice2003Scheme = Office2003Schemes.System;
		protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;
		protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
		
		private Office2007Painter MyOffice2007Painter = new Office2007Painter();

		public ELPanel()
		{
			InitializeComponent();
			// The CheckLicense call runs only when the caller is in another assembly, so code in
			// this library can create panels without it.
			if(System.Reflection.Assembly.GetCallingAssembly() != typeof(ELPanel).Assembly)
				KWF1LicenseProvider.CheckLicense(typeof(ELPanel),this);

			// User painting with double buffering and redraw on resize lets OnPaintBackground draw
			// the full client area without flicker each time the size changes.
			this.SetStyle(ControlStyles.ResizeRedraw,true);
			this.SetStyle(ControlStyles.UserPaint,true);
					
			this.SetStyle(ControlStyles.AllPaintingInWmPaint,true);
			this.SetStyle(ControlStyles.DoubleBuffer,true);
			this.SetStyle(ControlStyles.SupportsTransparentBackColor,true);
			// Links the default style objects to this panel; the setters of BackgroundStyle and
			// BackgroundImageStyle repeat this for replacement objects.
			PBackgroundStyle.Parent = this;
			PBackgroundImageStyle.Parent = this;
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}
		#region Style Manager

		/// <summary>
		/// The setter takes the panel out of the old manager before it joins the new one, so it is
		/// never held by two managers; assigning the same manager again removes it and then adds it
		/// back.
		/// </summary>
		[Category("Style Manager")]
		[DefaultValue(null)]
		[Description("Indicates the ELStyleManager who manages the style of this control/component.")]
		public KStyleManager StyleManager
		{
			get
			{
				return PStyleManager;
			}
			set
			{
				//ClearPreviousStyleManager
				if(PStyleManager != null)
				{
					PStyleManager.ExcludeClass(this);
				}
				PStyleManager = value;
				if(PStyleManager != null)
				{
					PStyleManager.IncludeClass(this);
				}
			}
		}

		#endregion Public Properties

		#region Load and Save Style Methods

		/// <summary>
		/// Loads style from ELNET Style XML File 
		/// </summary>
		/// <param name="fileName">FileName (EntryLibNetControlStyle(.xml) extension)</param>
		public void LoadStyle(string fileName)
		{
			// Any exception from reading or applying the style is caught and discarded, so a bad
			// file or stream gives no error to the caller. The other LoadStyle overloads behave
			// the same way.
			try
			{
				System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
				// With no resolver, the XmlDocument does not fetch external DTDs or entities while
				// it loads.
				myXmlDocument.XmlResolver = null;
				myXmlDocument.Load(fileName);
				DeSerializeClass(myXmlDocument);
			}
			catch
			{
			}
		}

		/// <summary>
		/// Loads style from ELNET Style XMLReader 
		/// </summary>
		/// <param name="xmlReader">XMLReader</param>
		public void LoadStyle(System.Xml.XmlReader xmlReader)
		{
			try
			{
				System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
				myXmlDocument.XmlResolver = null;
				myXmlDocument.Load(xmlReader);
				DeSerializeClass(myXmlDocument);
			}
			catch
			{
			}
		}


		/// <summary>
		/// Loads style from ELNET Style TextReader 
		/// </summary>
		/// <param name="textReader">TextReader</param>
		public void LoadStyle(System.IO.TextReader textReader)
		{
			try
			{
				System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
				myXmlDocument.XmlResolver = null;
				myXmlDocument.Load(textReader);
				DeSerializeClass(myXmlDocument);
			}
			catch
			{
			}
		}

		/// <summary>
		/// Loads style from ELNET Style Stream 
		/// </summary>
		/// <param name="stream">Stream</param>
		public void LoadStyle(System.IO.Stream stream)
		{
			try
			{
				System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
				myXmlDocument.XmlResolver = null;
				myXmlDocument.Load(stream);
				DeSerializeClass(myXmlDocument);
			}
			catch
			{
			}
		}


		/// <summary>
		/// SaveStyle to ELNET Style XML File 
		/// </summary>
		/// <param name="fileName">FileName (ELNET Style File.xml)</param>
		public void SaveStyle(string fileName)
		{
			// Unlike LoadStyle, the SaveStyle overloads let serialization and I/O exceptions reach
			// the caller.
			System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
			XmlSerializer.SerializeObjectToXml(this,myXmlDocument,true);
			myXmlDocument.Save(fileName);
		}

		/// <summary>
		/// SaveStyle to ELNET Style XMLWriter 
		/// </summary>
		/// <param name="xmlWriter">XMLWriter</param>
		public void SaveStyle(System.Xml.XmlWriter xmlWriter)
		{
			System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
			XmlSerializer.SerializeObjectToXml(this,myXmlDocument,true);
			myXmlDocument.Save(xmlWriter);			
		}

		/// <summary>
		/// SaveStyle to ELNET Style TextWriter 
		/// </summary>
		/// <param name="textWriter">TextWriter</param>
		public void SaveStyle(System.IO.TextWriter textWriter)
		{
			System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
			XmlSerializer.SerializeObjectToXml(this,myXmlDocument,true);
			myXmlDocument.Save(textWriter);			
		}


		/// <summary>
		/// SaveStyle to ELNET Style Stream 
		/// </summary>
		/// <param name="stream">Stream</param>
		public void SaveStyle(System.IO.Stream stream)
		{
			System.Xml.XmlDocument myXmlDocument = new System.Xml.XmlDocument();
			XmlSerializer.SerializeObjectToXml(this,myXmlDocument,true);
			myXmlDocument.Save(stream);			
		}


		#endregion Load and Save Style Methods
		#region Methods

		/// <summary>
		/// Finds the Class element whose Type attribute matches this control's full type name. Only
		/// the first match is applied.
		/// </summary>
		internal void DeSerializeClass(System.Xml.XmlDocument MyXmlDocument)
		{
			// Looks first under an EntryLibNetControlStyle root. A document with a Style root is
			// searched only when this finds nothing.
			System.Xml.XmlNodeList MyXmlNodeList = MyXmlDocument.SelectNodes("/EntryLibNetControlStyle/Class[@Type='" + this.GetType().FullName + "']");
			if(MyXmlNodeList.Count == 0)
			{
				MyXmlNodeList = MyXmlDocument.SelectNodes("/Style/Class[@Type='" + this.GetType().FullName + "']");
			}
			if(MyXmlNodeList.Count > 0)
			{
				// Bracketing deserialization with BeginInit and EndInit stops each property setter
				// from repainting. The finally block clears Initializing and repaints even when
				// deserialization throws.
				BeginInit();
				try
				{
					XmlSerializer.DeSerializeObjectFromXML(this,(System.Xml.XmlElement)MyXmlNodeList[0]);
				}
				finally
				{
					EndInit();
				}
			}
		}

		/// <summary>
		/// Begins the initialization.
		/// </summary>
		public void BeginInit()
		{
			this.Initializing = true;
		}

		/// <summary>
		/// Ends the initialization.
		/// </summary>
		public void EndInit()
		{
			// Clears the flag before DoRefresh, because DoRefresh does nothing while Initializing
			// is set.
			this.Initializing = false;
			DoRefresh();
		}
		[SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
		public virtual void DoRefresh()
		{
			// Passing true invalidates child controls as well, so they repaint over the new
			// background.
			if(!Initializing)
				this.Invalidate(true);			
		}
		/// <summary>
		/// Limits the repaint to the given rectangle, including children, and is skipped during
		/// initialization.
		/// </summary>
		public void DoRefresh(System.Drawing.Rectangle RefreshRactangle)
		{
			if(!Initializing)
				this.Invalidate(RefreshRactangle,true);
		}
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override ImageLayout BackgroundImageLayout
		{
			get
			{
				return base.BackgroundImageLayout;
			}
			set
			{
				// Maps the layout onto the image style. Zoom is treated like Stretch.
				base.BackgroundImageLayout = value;
				switch(value)
				{
						
					case ImageLayout.Center :
						//centered on the control
						PBackgroundImageStyle.SizeMode = SizeMode.Original;
						PBackgroundImageStyle.ImageAlign = ContentAlignment.MiddleCenter;
						break;
					// Only the size mode changes here; ImageAlign keeps whatever value it had
					// before.
					case ImageLayout.None :
						//upper-left corner of the control
						PBackgroundImageStyle.SizeMode = SizeMode.Original;
						break;
					case ImageLayout.Stretch :
					case ImageLayout.Zoom :
						//the whole control
						PBackgroundImageStyle.SizeMode = SizeMode.Stretch;
						break;
					case ImageLayout.Tile :
						//tiled automatically
						PBackgroundImageStyle.SizeMode = SizeMode.Tile;
						break;
				}

			}
		}
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new Color BackColor
		{
			get
			{
				// The getter always reports Transparent. The real fill color lives in
				// BackgroundStyle.SolidColor.
				return Color.Transparent;
			}
			set
			{
				// The color goes into the paint style, and the base control is forced to
				// Transparent, which SupportsTransparentBackColor allows.
				PBackgroundStyle.SolidColor = value;
				base.BackColor = Color.Transparent;

			}
		}
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new Image BackgroundImage
		{
			get
			{
				return PBackgroundImageStyle.Image;
			}
			set
			{
				// Stored only in the image style; the base BackgroundImage is never set, so only
				// OnPaintBackground draws the image.
				PBackgroundImageStyle.Image = value;
			}
		}
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new Font Font
		{
			get
			{
				return base.Font;
			}
			set
			{
				base.Font = value;
			}
		}
		[Browsable(false),
		DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new Color ForeColor
		{
			get
			{
				return base.ForeColor;
			}
			set
			{
				base.ForeColor = value;
			}
		}
		/// <summary>
		/// Gets or sets the background style of the panel.
		/// </summary>
		[Category("Appearance")]
		[Description("Indicates the BackgroundStyle of the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaintStyle BackgroundStyle 
		{
			get
			{
				return PBackgroundStyle;
			}
			set
			{
				PBackgroundStyle = value;
				PBackgroundStyle.Parent = this;
				DoRefresh();
			}
		}
		/// <summary>
		/// By the designer's ShouldSerialize naming rule, the style is written to designer code
		/// only when it differs from its defaults.
		/// </summary>
		public bool ShouldSerializeBackgroundStyle()
		{
			return !PBackgroundStyle.IsDefault;
		}
		/// <summary>
		/// Gets or sets the background image style of the Panel.
		/// </summary>
		[Category("Appearance")]
		[Description("Indicates the BackgroundImageStyle of the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public BackgroundImageStyle BackgroundImageStyle 
		{
			get
			{
				return PBackgroundImageStyle;
			}
			set
			{
				PBackgroundImageStyle = value;
				PBackgroundImageStyle.Parent = this;
				DoRefresh();
			}
		}
		public bool ShouldSerializeBackgroundImageStyle()
		{
			return !PBackgroundImageStyle.IsDefault;
		}
		/// <summary>
		/// Gets or sets the Office2003Scheme of the Control.
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(Office2003Schemes.System)]
		[Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
		public Office2003Schemes Office2003Scheme
		{
			get 
			{
				return POffice2003Scheme; 
			}
			set 
			{
				POffice2003Scheme = value;
				DoRefresh();
			}
		}
		/// <summary>
		/// Gets or sets the Office2007Scheme of the control.
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(Office2007Schemes.Blue)]
		[Description("Indicates the Office2007 Scheme to be used to draw the Control.")]
		public Office2007Schemes Office2007Scheme
		{
			get 
			{ 
				return POffice2007Scheme; 
			}
			set
			{
				POffice2007Scheme = value;
				// Each pair of scheme values picks one color set; any other value leaves the
				// painter's colors as they were.
				switch(POffice2007Scheme)
				{
					case Office2007Schemes.Blue : 
					case Office2007Schemes.Blue2007 :
						MyOffice2007Painter.Colors = new Office2007BlueColors();
						break;
					case Office2007Schemes.Black :
					case Office2007Schemes.Black2007 :
						MyOffice2007Painter.Colors = new Office2007BlackColors();
						break;					
					case Office2007Schemes.Silver :
					case Office2007Schemes.Silver2007 :
						MyOffice2007Painter.Colors = new Office2007SilverColors();
						break;					
				}
				if(!Initializing)
					DoRefresh();
			}
		}
						
		/// <summary>
		/// Gets or sets the VisualStyle of the Control.
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(ControlVisualStyles.Office2007)]
		[Description("Indicates the VisualStyle of the Control.")]
		public ControlVisualStyles VisualStyle
		{
			get 
			{
				return PVisualStyle; 
			}
			set 
			{
				PVisualStyle = value;
				DoRefresh();
			}
		}
				
		#endregion Public Properties
		
		#region Overrided Methods
		
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			// Painting always covers the whole client area, whatever region is invalid; the clip
			// rectangle is passed only to the image painter.
			Rectangle MyRectangle = new Rectangle (0,0,this.ClientSize.Width,this.ClientSize.Height);
			// A System paint type falls back to the standard Panel background and ignores
			// VisualStyle.
			if(PBackgroundStyle.PaintType == PaintTypes.System)
			{
				base.OnPaintBackground(e);
			}
			else
			{
				// A VisualStyle outside these three cases draws no fill from the paint style.
				switch(PVisualStyle)
				{
					case ControlVisualStyles.Office2007 :
						PBackgroundStyle.PaintOffice2007Background(e.Graphics,MyRectangle,POffice2007Scheme,Office2007BackgroundItem.ControlBackground,ControlStates.Normal);
						break;
					case ControlVisualStyles.Office2003 :
						PBackgroundStyle.PaintOffice2003(e.Graphics,MyRectangle,POffice2003Scheme,ControlStates.Normal);
						break;
					case ControlVisualStyles.Standard :
						PBackgroundStyle.Paint(e.Graphics,MyRectangle);
						break;
				}
			}
			// The image is painted last, on top of the fill, in every case, including the System
			// path.
			PBackgroundImageStyle.Paint(e.Graphics,MyRectangle,this.RightToLeft,e.ClipRectangle);
		}
		protected override void OnSystemColorsChanged(System.EventArgs e)
		{
			// Rebuilds the image style's bitmap before the base handler runs, so the repaint that
			// follows uses current system colors.
			PBackgroundImageStyle.RefreshBitmap();
			base.OnSystemColorsChanged (e);
		}
		protected override void WndProc(ref Message msg)
		{
			// The base handler runs first so the scroll position is already updated when the
			// repaint is queued.
			base.WndProc (ref msg);
			switch(msg.Msg)
			{
				case WM_VSCROLL:
				case WM_HSCROLL:
				case WM_MOUSEWHEEL:
					// Scrolling moves the pixels already on screen, but the background is drawn
					// over the fixed client rectangle, so the panel and its children are fully
					// invalidated.
					Invalidate(true);
					break;
			}
		}
		#endregion Overrided Methods

	}
}
