/*
 * Applies an Office-like visual style to a WinForms Form and to the ToolStrips found on it and in
 * its container, through a native window helper that is created when a form is assigned. Property
 * setters store a value and, outside initialization, either reconfigure the nonclient area and
 * repaint or just repaint; ToolStrip-related setters rescan and reassign renderers. BeginInit and
 * EndInit bracket batch changes: during that span setters skip all refresh work, and EndInit runs
 * the full setup once. Styles can be saved to XML and loaded back, with loading wrapped in the
 * same BeginInit/EndInit pair.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design; 
using System.ComponentModel.Design.Serialization;
using System.Drawing; 
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.Common
{
 [ToolboxBitmap(typeof(KFormManager), "KFormManager.ico"),
  LicenseProvider(typeof(KWF1LicenseProvider)),
  Designer(typeof(KFormManagerDesigner))]
 public class KFormManager : Component,ISupportInitialize,IRefreshable,IStyleManager,IXMLSerializable
 {
  #region Protected Members
  
  /// <summary>
  /// The form being styled; it is only assigned through the MainContainer setter, which keeps a
  /// native window alongside it.
  /// </summary>
  protected Form PMainContainer;
  protected FormClientAreaDefinitions PClientAreaDefinition;
  #endregion

  #region Private Members
  
  /// <summary>
  /// Created by the MainContainer setter when a form is assigned, and disposed there when the form
  /// changes or is cleared outside initialization.
  /// </summary>
  private KFormManagerNativeWindow MyFormManagerNativeWindow;
  #endregion

  #region Internal Members
  
  /// <summary>
  /// Only set by the container constructor; it is the first place PopulateToolStripComponents looks
  /// for ToolStrips.
  /// </summary>
  internal IContainer MyContainer;
  #endregion

  #region Protected Variables
  
  protected bool PDetectVistaGlass = true;
  protected bool PDrawToolStrip = true;
  protected Office2007Schemes PToolStripOffice2007Scheme = Office2007Schemes.ModernBlue;
  protected Office2007Schemes PFormOffice2007Scheme = Office2007Schemes.ModernBlue;
  protected Office2003Schemes PFormOffice2003Scheme = Office2003Schemes.ButtonBar;
  protected bool PDrawNCArea = true;
  protected bool PDrawClientArea = true;
  protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
  protected PaintStyle PBackgroundStyle = new PaintStyle();
  protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
  protected BorderShape PBorderShape = new BorderShape();
  protected Padding PClientAreaPadding = Padding.Empty;
  /// <summary>
  /// True between BeginInit and EndInit; while set, DoRefresh and the property setters skip window
  /// and renderer work so a batch of changes is applied once.
  /// </summary>
  protected bool Initializing = false;
  #endregion

  #region Private Variables
  
  /// <summary>
  /// Rebuilt from scratch on each PopulateToolStripComponents call and holds each ToolStrip at most
  /// once; SetToolStripRenderers assigns renderers to exactly this list.
  /// </summary>
  private System.Collections.ArrayList MyToolStripComponents = 
   new System.Collections.ArrayList();
  #endregion

  #region StyleManager Private Variables

  private KStyleManager PStyleManager;
  #endregion

  #region Internal Events
  
  internal event PaintEventHandler AfterPaint;
  #endregion

  #region Not Serialized Variables
  
  internal static bool IsDropDownEnabled = false;
  #endregion

  #region Constructors
  
  public KFormManager()
  {
   this.InitializeComponent();
  }

  /// <summary>
  /// Adding to the container ties this component's disposal to the container and lets the ToolStrip
  /// scan use the container's components.
  /// </summary>
  public KFormManager(IContainer container)
  {
   container.Add(this);
   this.MyContainer = container;

   this.InitializeComponent();
  }

  /// <summary>
  /// Sets the bottom two corners of the border shape to Rectangle at construction; the other
  /// corners keep BorderShape's own defaults. The three style objects get this manager as Parent,
  /// and the property setters repeat that link for any replacement object.
  /// </summary>
  private void InitializeComponent()
  {
   this.PBackgroundStyle.Parent = this;
   this.PBackgroundImageStyle.Parent = this;
   this.PBorderShape.BottomLeft = BorderShapes.Rectangle;
   this.PBorderShape.BottomRight = BorderShapes.Rectangle;
   this.PBorderShape.Parent = this;
  }
  #endregion

  #region ISupportInitialize Functions
  
  public void BeginInit()
  {
   this.Initializing = true;
  }

  public void EndInit()
  {
   // The form's auto-scaling is still pending here. Mono scales the controls but not the absolute
   // row and column sizes of table layouts, which .NET scales with them, so their last rows and
   // columns were cut off; they are scaled here by the form's factor.
   Form form = this.PMainContainer;
   // The Mono check is a type lookup, so on .NET the block never runs. The factor is current over
   // design-time dimensions; for example 8x16 against 6x13 gives about 1.333 by 1.231.
   if (form != null && !form.AutoScaleDimensions.IsEmpty && Type.GetType("Mono.Runtime") != null)
    ScaleTableLayouts(form, new SizeF(form.CurrentAutoScaleDimensions.Width / form.AutoScaleDimensions.Width,
     form.CurrentAutoScaleDimensions.Height / form.AutoScaleDimensions.Height));
   // Initializing is cleared before the window setup, so the final refresh at the end of
   // OnFinishingInitialization is not skipped.
   this.Initializing = false;
   this.OnFinishingInitialization();
  }

  /// <summary>
  /// Walks the whole control tree depth first, scaling only Absolute column widths and row heights;
  /// Percent and AutoSize entries are left alone. With a width factor of 1.333 an absolute column
  /// of 60 becomes 80. Nested tables are reached because the recursion also descends into each
  /// table.
  /// </summary>
  static void ScaleTableLayouts(Control control, SizeF factor)
  {
   foreach (Control child in control.Controls)
   {
    TableLayoutPanel table = child as TableLayoutPanel;
    if (table != null)
    {
     foreach (ColumnStyle column in table.ColumnStyles)
      if (column.SizeType == SizeType.Absolute) column.Width *= factor.Width;
     foreach (RowStyle row in table.RowStyles)
      if (row.SizeType == SizeType.Absolute) row.Height *= factor.Height;
    }
    ScaleTableLayouts(child, factor);
   }
  }

  /// <summary>
  /// Runs only when a form is assigned; the MainContainer setter always creates a native window
  /// alongside a form, so these calls need no null check. The order matters: the window and
  /// nonclient setup come before painting, the ToolStrip list must be filled before renderers are
  /// assigned, and DoRefresh comes last.
  /// </summary>
  protected virtual void OnFinishingInitialization()
  {
   if (this.PMainContainer != null)
   {
    this.MyFormManagerNativeWindow.InitializeWindow();
    this.MyFormManagerNativeWindow.InitializeNC();
    this.PopulateToolStripComponents();
    this.SetToolStripRenderers();
    this.DoRefresh();
   }
  }
  #endregion

  #region Public Functions
  
  /// <summary>
  /// Does nothing while initializing or without a form. Otherwise it refreshes the native window
  /// and then invalidates the form together with all its child controls.
  /// </summary>
  public virtual void DoRefresh()
  {
   if (!this.Initializing && (this.PMainContainer != null))
   {
    this.MyFormManagerNativeWindow.Refresh();
    this.PMainContainer.Invalidate(true);
   }
  }

  /// <summary>
  /// Same as DoRefresh but invalidates only the given rectangle of the form, still including child
  /// controls.
  /// </summary>
  public void DoRefresh(Rectangle RefreshRactangle)
  {
   if (!this.Initializing && (this.PMainContainer != null))
   {
    this.MyFormManagerNativeWindow.Refresh();
    this.PMainContainer.Invalidate(RefreshRactangle,true);
   }
  }

  [DefaultValue(null)]
  [Category("Style Manager")]
  [Description("Indicates the KStyleManager who manages the style of this control/component.")]
  public KStyleManager StyleManager
  {
   get
   {
    return this.PStyleManager;
   }
   // Removes this manager from the old style manager before joining the new one; assigning the
   // same manager again removes and re-adds it, and null just detaches.
   set
   {
    if (this.PStyleManager != null)
    {
     this.PStyleManager.ExcludeClass(this);
    }

    this.PStyleManager = value;

    if (this.PStyleManager != null)
    {
     this.PStyleManager.IncludeClass(this);
    }
   }
  }

  /// <summary>
  /// Any failure in opening, parsing or applying the file is swallowed, so the caller gets no
  /// signal.
  /// </summary>
  public void LoadStyle(string fileName)
  {
   try
   {
    System.Xml.XmlDocument MyDocument = new System.Xml.XmlDocument();
    // A null resolver stops the XML parser from fetching external DTDs or entities while loading.
    MyDocument.XmlResolver = null;
    MyDocument.Load(fileName);
    this.DeSerializeClass(MyDocument);
   }
   catch
   {
    return;
   }
  }

  /// <summary>
  /// Like the file overload, exceptions are swallowed and the style is left as far as
  /// deserialization got.
  /// </summary>
  public void LoadStyle(System.Xml.XmlReader xmlReader)
  {
   try
   {
    System.Xml.XmlDocument MyDocument = new System.Xml.XmlDocument();
    MyDocument.Load(xmlReader);
    this.DeSerializeClass(MyDocument);
   }
   catch
   {
    return;
   }
  }

  public void LoadStyle(System.IO.TextReader textReader)
  {
   try
   {
    System.Xml.XmlDocument MyDocument = new System.Xml.XmlDocument();
    MyDocument.XmlResolver = null;
    MyDocument.Load(textReader);
    this.DeSerializeClass(MyDocument);
   }
   catch
   {
    return;
   }
  }

  public void LoadStyle(System.IO.Stream stream)
  {
   try
   {
    System.Xml.XmlDocument MyDocument = new System.Xml.XmlDocument();
    MyDocument.XmlResolver = null;
    MyDocument.Load(stream);
    this.DeSerializeClass(MyDocument);
   }
   catch
   {
    return;
   }
  }

  /// <summary>
  /// Builds a new XML document from this manager's serializable properties and writes it out;
  /// unlike LoadStyle, exceptions reach the caller.
  /// </summary>
  public void SaveStyle(string fileName)
  {
   System.Xml.XmlDocument MyDocument = new System.Xml.XmlDocument();
   XmlSerializer.SerializeObjectToXml(this,MyDocument,true);
   MyDocument.Save(fileName);
  }

  public void SaveStyle(System.Xml.XmlWriter xmlWriter)
  {
   System.Xml.XmlDocument MyDocument = new System.Xml.XmlDocument();
   XmlSerializer.SerializeObjectToXml(this,MyDocument,true);
   MyDocument.Save(xmlWriter);
  }

  public void SaveStyle(System.IO.TextWriter textWriter)
  {
   System.Xml.XmlDocument MyDocument = new System.Xml.XmlDocument();
   XmlSerializer.SerializeObjectToXml(this,MyDocument,true);
   MyDocument.Save(textWriter);
  }

  public void SaveStyle(System.IO.Stream stream)
  {
   System.Xml.XmlDocument MyDocument = new System.Xml.XmlDocument();
   XmlSerializer.SerializeObjectToXml(this,MyDocument,true);
   MyDocument.Save(stream);
  }
  #endregion

  #region Internal Functions
  
  /// <summary>
  /// Looks for a Class element whose Type attribute matches this object's full type name, first
  /// under a KWFControlStyle root and then under a Style root. Only the first match is used; with
  /// no match nothing changes. Deserialization is wrapped in BeginInit and EndInit so property
  /// setters skip their refreshes and EndInit redoes the setup once, even if deserialization
  /// throws.
  /// </summary>
  internal void DeSerializeClass(System.Xml.XmlDocument MyXmlDocument)
  {
   System.Xml.XmlNodeList MyNodeList = MyXmlDocument.SelectNodes
    ("/KWFControlStyle/Class[@Type='"+this.GetType().FullName + "']");

   if (MyNodeList.Count == 0)
   {
    MyNodeList = MyXmlDocument.SelectNodes
      ("/Style/Class[@Type='"+this.GetType().FullName + "']");
   }

   if (MyNodeList.Count > 0)
   {
    this.BeginInit();
    try
    {
     XmlSerializer.DeSerializeObjectFromXML(this,(System.Xml.XmlElement)MyNodeList[0]);
    }
    finally
    {
     this.EndInit();
    }
   }
  }
  #endregion

  #region Public Properties
  
  [Browsable(false)]
  [DefaultValue(null)]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
  public Form MainContainer
  {
   // Outside initialization, a different non-null form or a null value disposes the current native
   // window; assigning the same form keeps it. During initialization the old window is kept even
   // when the form changes, because a new one is only created when none exists.
   set
   {
    if (!this.Initializing)
    {
     if (value != null)
     {
      if (!value.Equals(this.PMainContainer))
      {
       if (this.MyFormManagerNativeWindow != null)
       {
        this.MyFormManagerNativeWindow.Dispose();
        this.MyFormManagerNativeWindow = null;
       }
      }
     }
     else if (this.MyFormManagerNativeWindow != null)
     {
      this.MyFormManagerNativeWindow.Dispose();
      this.MyFormManagerNativeWindow = null;
     }
    }

    this.PMainContainer = value;

    // A native window is created for a form only when none exists, so it is tied to the form
    // present at that moment.
    if ((this.PMainContainer != null) && (this.MyFormManagerNativeWindow == null))
    {
     this.MyFormManagerNativeWindow = new KFormManagerNativeWindow(
      this.PMainContainer,this);
    }
   }
   get
   {
    return this.PMainContainer;
   }
  }

  [Category("Appearance")]
  [DefaultValue(true)]
  [Description("Indicates whether Vista glass styşe should be detected and NCArea should not be drawn in that case.")]
  public bool DetectVistaGlass
  {
   get
   {
    return this.PDetectVistaGlass;
   }
   // Glass detection changes how the nonclient area is set up, so InitializeNC runs before the
   // repaint.
   set
   {
    this.PDetectVistaGlass = value;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.MyFormManagerNativeWindow.InitializeNC();
     this.DoRefresh();
    }
   }
  }

  [Category("Appearance")]
  [DefaultValue(true)]
  [Description("Indicates whether ToolStrip based controls should be drawn or not.")]
  public bool DrawToolStrip
  {
   get
   {
    return this.PDrawToolStrip;
   }
   // Rescans and reassigns renderers even when no form is assigned, since the container alone can
   // supply ToolStrips.
   set
   {
    this.PDrawToolStrip = value;

    if (!this.Initializing)
    {
     this.PopulateToolStripComponents();
     this.SetToolStripRenderers();
    }
   }
  }

  [Category("Appearance")]
  [DefaultValue(Office2007Schemes.ModernBlue)]
  [Description("Indicates the Office2007 Scheme to be used to draw the ToolStrip based controls.")]
  public Office2007Schemes ToolStripOffice2007Scheme
  {
   get
   {
    return this.PToolStripOffice2007Scheme;
   }
   // Only affects ToolStrips when VisualStyle is Office2007 and DrawToolStrip is true, because
   // SetToolStripRenderers reads the scheme only then.
   set
   {
    this.PToolStripOffice2007Scheme = value;

    if (!this.Initializing)
    {
     this.PopulateToolStripComponents();
     this.SetToolStripRenderers();
    }
   }
  }

  [Category("Appearance")]
  [DefaultValue(Office2007Schemes.ModernBlue)]
  [Description("Indicates the Office2007 Scheme to be used to draw the Form.")]
  public Office2007Schemes FormOffice2007Scheme
  {
   get
   {
    return this.PFormOffice2007Scheme;
   }
   // Only repaints; the nonclient area is not reconfigured for a scheme change.
   set
   {
    this.PFormOffice2007Scheme = value;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.DoRefresh();
    }
   }
  }

  [Category("Appearance")]
  [DefaultValue(Office2003Schemes.ButtonBar)]
  [Description("Indicates the Office2003 Scheme to be used to draw the Form.")]
  public Office2003Schemes FormOffice2003Scheme
  {
   get
   {
    return this.PFormOffice2003Scheme;
   }
   set
   {
    this.PFormOffice2003Scheme = value;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.DoRefresh();
    }
   }
  }

  [Category("Appearance")]
  [DefaultValue(true)]
  [Description("Indicates whether NonClientArea (Border, Caption, etc.) of the Form should be drawn.")]
  public bool DrawNCArea
  {
   get
   {
    return this.PDrawNCArea;
   }
   // Turning nonclient drawing on or off needs InitializeNC again before the repaint.
   set
   {
    this.PDrawNCArea = value;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.MyFormManagerNativeWindow.InitializeNC();
     this.DoRefresh();
    }
   }
  }

  [Category("Appearance")]
  [DefaultValue(true)]
  [Description("Indicates whether ClientArea (Background) of the Form should be drawn.")]
  public bool DrawClientArea
  {
   get
   {
    return this.PDrawClientArea;
   }
   set
   {
    this.PDrawClientArea = value;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.DoRefresh();
    }
   }
  }

  [Category("Appearance")]
  [DefaultValue(ControlVisualStyles.Office2007)]
  [Description("Indicates the Visual Style to be used to draw the Form.")]
  public ControlVisualStyles VisualStyle
  {
   get
   {
    return this.PVisualStyle;
   }
   // The visual style also decides the nonclient setup, so InitializeNC runs before the repaint.
   set
   {
    this.PVisualStyle = value;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.MyFormManagerNativeWindow.InitializeNC();
     this.DoRefresh();
    }
   }
  }

  [Category("Appearance")]
  [Description("Indicates the BackgroundStyle of the Form.")]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  public PaintStyle BackgroundStyle
  {
   set
   {
    // The replacement object gets this manager as Parent so it is linked back the same way as the
    // one created at construction.
    this.PBackgroundStyle = value;
    this.PBackgroundStyle.Parent = this;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.DoRefresh();
    }
   }
   get
   {
    return this.PBackgroundStyle;
   }
  }

  /// <summary>
  /// Designer serialization hook: the background style is only written when it differs from its
  /// defaults.
  /// </summary>
  public bool ShouldSerializeBackgroundStyle()
  {
   return !this.PBackgroundStyle.IsDefault;
  }

  [Category("Appearance")]
  [Description("Indicates the BackgroundImageStyle of the Form.")]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  public BackgroundImageStyle BackgroundImageStyle
  {
   set
   {
    this.PBackgroundImageStyle = value;
    this.PBackgroundImageStyle.Parent = this;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.DoRefresh();
    }
   }
   get
   {
    return this.PBackgroundImageStyle;
   }
  }

  /// <summary>
  /// Same hook for the background image style: written only when not at its defaults.
  /// </summary>
  public bool ShouldSerializeBackgroundImageStyle()
  {
   return !this.PBackgroundImageStyle.IsDefault;
  }

  [Category("Appearance")]
  [Description("Indicates the BorderShape of the Form.")]
  [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
  public BorderShape BorderShape
  {
   set
   {
    this.PBorderShape = value;
    this.PBorderShape.Parent = this;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.DoRefresh();
    }
   }
   get
   {
    return this.PBorderShape;
   }
  }

  /// <summary>
  /// Same hook for the border shape: written only when not at its defaults.
  /// </summary>
  public bool ShouldSerializeBorderShape()
  {
   return !this.PBorderShape.IsDefault;
  }

  [Category("Appearance")]
  [DefaultValue(FormClientAreaDefinitions.Automatic)]
  [Description("Indicates how the ClientArea of Form is defined while drawing the Client Background.")]
  public FormClientAreaDefinitions ClientAreaDefinition
  {
   get
   {
    return this.PClientAreaDefinition;
   }
   set
   {
    this.PClientAreaDefinition = value;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.DoRefresh();
    }
   }
  }

  /// <summary>
  /// There is no DefaultValue attribute here, so ShouldSerializeClientAreaPadding decides
  /// serialization instead.
  /// </summary>
  [Category("Appearance")]
  [Description("Indicates, when ClientAreaDefinition is set to Manual, the padding values from " +
   "the regular ClientRectangle.")]
  public Padding ClientAreaPadding
  {
   set
   {
    this.PClientAreaPadding = value;

    if (!this.Initializing && (this.MyFormManagerNativeWindow != null))
    {
     this.DoRefresh();
    }
   }
   get
   {
    return this.PClientAreaPadding;
   }
  }

  /// <summary>
  /// Padding.Empty counts as the default; any nonzero side makes the padding get serialized.
  /// </summary>
  public bool ShouldSerializeClientAreaPadding()
  {
   return this.PClientAreaPadding != Padding.Empty;
  }
  #endregion

  #region Internal Functions
  
  /// <summary>
  /// Disposes the native window if one exists, without clearing the reference.
  /// </summary>
  internal void PreDispose()
  {
   if (this.MyFormManagerNativeWindow != null)
   {
    this.MyFormManagerNativeWindow.Dispose();
   }
  }

  /// <summary>
  /// Collects ToolStrips from the container's components and then from the form's whole control
  /// tree. The Contains checks keep a ToolStrip found in both places from being listed twice.
  /// </summary>
  internal void PopulateToolStripComponents()
  {
   this.MyToolStripComponents.Clear();

   if (this.MyContainer != null)
   {
    foreach (object MyObject in this.MyContainer.Components)
    {
     if (MyObject is ToolStrip)
     {
      if (!this.MyToolStripComponents.Contains((ToolStrip)MyObject))
      {
       this.MyToolStripComponents.Add((ToolStrip)MyObject);
      }
     }
    }
   }

   // The form is scanned also without a container, as with the parameterless constructor.
   if (this.PMainContainer != null)
   {
    foreach (Control MyControl in this.PMainContainer.Controls)
    {
     if (MyControl is ToolStrip)
     {
      if (!this.MyToolStripComponents.Contains((ToolStrip)MyControl))
      {
       this.MyToolStripComponents.Add((ToolStrip)MyControl);
      }
     }

     this.SetRecursiveToolStripControls(MyControl);
    }
   }
  }

  /// <summary>
  /// Depth-first walk below a form control, adding each ToolStrip not yet listed; it also descends
  /// into ToolStrips' own child controls.
  /// </summary>
  private void SetRecursiveToolStripControls(Control MyParentControl)
  {
   foreach (Control MyControl in MyParentControl.Controls)
   {
    if (MyControl is ToolStrip)
    {
     if (!this.MyToolStripComponents.Contains((ToolStrip)MyControl))
     {
      this.MyToolStripComponents.Add((ToolStrip)MyControl);
     }
    }

    if (MyControl.Controls.Count > 0)
    {
     this.SetRecursiveToolStripControls(MyControl);
    }
   }            
  }

  /// <summary>
  /// One renderer instance is built and shared by every listed ToolStrip. Each Office2007 scheme
  /// pairs a color table with a matching color theme, and the Classic or Modern prefix picks the
  /// renderer style. For example, ModernSilver gives the modern silver table, silver colors and
  /// Modern style. When the visual style is not Office2007, the variable stays null and null is
  /// assigned. With DrawToolStrip off, every ToolStrip gets the application-wide ToolStripManager
  /// renderer instead.
  /// </summary>
  internal void SetToolStripRenderers()
  {
   if (this.PDrawToolStrip)
   {
    ToolStripOffice2007Renderer MyToolStripOffice2007Renderer = null;

    if(this.PVisualStyle == ControlVisualStyles.Office2007)
    {
     switch (this.PToolStripOffice2007Scheme)
     {
      case Office2007Schemes.ClassicBlue:
       MyToolStripOffice2007Renderer = new ToolStripOffice2007Renderer(
        new Office2007ClassicBlueColorTable());
       MyToolStripOffice2007Renderer.CurrentColorTheme = new Office2007BlueColors();
       MyToolStripOffice2007Renderer.RendererStyle = ToolStripRendererStyle.Classic;
       break;

      case Office2007Schemes.ModernBlue:
       MyToolStripOffice2007Renderer = new ToolStripOffice2007Renderer(
        new Office2007ModernBlueColorTable());
       MyToolStripOffice2007Renderer.CurrentColorTheme = new Office2007BlueColors();
       MyToolStripOffice2007Renderer.RendererStyle = ToolStripRendererStyle.Modern;
       break;

      case Office2007Schemes.ClassicBlack:
       MyToolStripOffice2007Renderer = new ToolStripOffice2007Renderer(
        new Office2007ClassicBlackColorTable());
       MyToolStripOffice2007Renderer.CurrentColorTheme = new Office2007BlackColors();
       MyToolStripOffice2007Renderer.RendererStyle = ToolStripRendererStyle.Classic;
       break;

      case Office2007Schemes.ModernBlack:
       MyToolStripOffice2007Renderer = new ToolStripOffice2007Renderer(
        new Office2007ModernBlackColorTable());
       MyToolStripOffice2007Renderer.CurrentColorTheme = new Office2007BlackColors();
       MyToolStripOffice2007Renderer.RendererStyle = ToolStripRendererStyle.Modern;
       break;

      case Office2007Schemes.ClassicSilver:
       MyToolStripOffice2007Renderer = new ToolStripOffice2007Renderer(
        new Office2007ClassicSilverColorTable());
       MyToolStripOffice2007Renderer.CurrentColorTheme = new Office2007SilverColors();
       MyToolStripOffice2007Renderer.RendererStyle = ToolStripRendererStyle.Classic;
       break;

      case Office2007Schemes.ModernSilver:
       MyToolStripOffice2007Renderer = new ToolStripOffice2007Renderer(
        new Office2007ModernSilverColorTable());
       MyToolStripOffice2007Renderer.CurrentColorTheme = new Office2007SilverColors();
       MyToolStripOffice2007Renderer.RendererStyle = ToolStripRendererStyle.Modern;
       break;
     }
    }

    foreach (ToolStrip MyToolStrip in this.MyToolStripComponents)
    {
     MyToolStrip.Renderer = MyToolStripOffice2007Renderer;
    }
   }
   else
   {
    foreach (ToolStrip MyToolStrip in this.MyToolStripComponents)
    {
     MyToolStrip.Renderer = ToolStripManager.Renderer;
    }
   }
  }

  /// <summary>
  /// Forwards a paint notification to AfterPaint subscribers, if any, with the original sender and
  /// arguments.
  /// </summary>
  internal void RaiseAfterPaint(object sender,PaintEventArgs e)
  {
   if (this.AfterPaint != null)
   {
    this.AfterPaint(sender, e);
   }
  }
  #endregion
 }

 /// <summary>
 /// Carries the text being validated and the action involved; String and Action are read-only,
 /// while ValidationResult is writable so a handler can change the outcome.
 /// </summary>
 public class ValidateTextEventArgs
 {
  #region Private Variables
  
  private string PString;
  private bool PValidationResult;
  private TextBoxDataActions PAction;

  public ValidateTextEventArgs(string MyString, bool MyValidationResult, TextBoxDataActions MyAction)
  {
   this.PString = MyString;
   this.PValidationResult = MyValidationResult;
   this.PAction = MyAction;
  }
  #endregion

  #region PublicProperties  
  public TextBoxDataActions Action
  {
   get{return PAction;}
  }
  public string String
  {
   get{return PString;}
  }
  public bool ValidationResult
  {
   get{return PValidationResult;}
   set{PValidationResult = value;}
  }

 }
 #endregion

 /// <summary>
 /// Makes the designer write an EditBoxStateStyles property as a call to its parameterless
 /// constructor and shows the object expandable in the property grid.
 /// </summary>
 internal class EditBoxStateStylesConverter:ExpandableObjectConverter
 {
  public override bool CanConvertTo (ITypeDescriptorContext context, Type destType) 
  {
   if (destType == typeof(InstanceDescriptor)) 
   {
    return true;
   }
   return base.CanConvertTo(context, destType);
  }

  /// <summary>
  /// The descriptor has no arguments and isComplete is false, so the designer writes the
  /// constructor call and then serializes the object's properties separately. The string conversion
  /// returns empty text, so the grid shows nothing beside the expand arrow.
  /// </summary>
  public override object ConvertTo (ITypeDescriptorContext context, 
   System.Globalization.CultureInfo culture, object value, Type destType) 
  {
   if (destType == typeof(InstanceDescriptor)) 
   {
    System.Reflection.ConstructorInfo ci = typeof(EditBoxStateStyles).GetConstructor(new Type[]{});
    return new InstanceDescriptor(ci, null, false);
   }
   else if (destType == typeof(string)) 
   {
    return "";
   }
   return base.ConvertTo(context, culture, value, destType);
  }
 }
}
