/*
 * Holds the appearance settings for the caption part of a timeline list: four sub-style objects,
 * colour-scheme and visual-style choices, a width and a visibility flag. Every setter stores its
 * value and then calls DoRefresh, which passes the request up to Parent when one is set, so a
 * change repaints whatever owns this object. The constructor and each sub-style setter point that
 * sub-style's Parent back at this object, which links the chain upward. IsDefault and the
 * ShouldSerialize methods let the designer skip values left at their defaults.
 */
using System;
using System.ComponentModel;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.ListLib
{
  [ TypeConverterAttribute( typeof( LLTimeLineListCaptionStyleConverter ) ) ]
  [ Serializable ]
  public class LLTimeLineListCaptionStyle : Draterio.Windows.Forms.v1.Common.IRefreshable, Draterio.Windows.Forms.v1.Common.IDefault
  {
    /// <summary>
    /// Owner that receives forwarded refresh requests; while it is null, refreshes go nowhere. It
    /// is internal, so only code in this assembly can attach the owner.
    /// </summary>
    internal Draterio.Windows.Forms.v1.Common.IRefreshable Parent = null;
    protected Draterio.Windows.Forms.v1.Common.PaintStyle         PBackgroundStyle          = new Draterio.Windows.Forms.v1.Common.PaintStyle();
    protected Draterio.Windows.Forms.v1.Common.BackgroundImageStyle  PBackgroundImageStyle   = new Draterio.Windows.Forms.v1.Common.BackgroundImageStyle();
    protected Draterio.Windows.Forms.v1.Common.TextStyle          PTextStyle                = new Draterio.Windows.Forms.v1.Common.TextStyle();
    protected Draterio.Windows.Forms.v1.Common.ForegroundImageStyle  PImageStyle            = new Draterio.Windows.Forms.v1.Common.ForegroundImageStyle();

    /// <summary>
    /// Default width of 180. The DefaultValue attribute on Width and the check in IsDefault repeat
    /// this number, so all three must change together.
    /// </summary>
    protected int                    PWidth         = 180;
    protected bool                   PVisible       = true;

    protected Draterio.Windows.Forms.v1.Common.Office2003Schemes     POffice2003Scheme = Draterio.Windows.Forms.v1.Common.Office2003Schemes.Default;
    protected Draterio.Windows.Forms.v1.Common.Office2007Schemes     POffice2007Scheme = Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue;
    protected Draterio.Windows.Forms.v1.Common.ControlVisualStyles  PVisualStyle      = Draterio.Windows.Forms.v1.Common.ControlVisualStyles.Auto;

    /// <summary>
    /// Links each default sub-style to this object so it sees this object as its Parent. A
    /// replacement assigned through a setter is linked again there.
    /// </summary>
    public LLTimeLineListCaptionStyle()
    {
      PBackgroundStyle.Parent        = this;
      PBackgroundImageStyle.Parent   = this;
      PTextStyle.Parent              = this;
      PImageStyle.Parent             = this;
    }

    /// <summary>
    /// Parameterless refresh, forwarded to the owner only when one is attached.
    /// </summary>
    public void DoRefresh()
    {
      if( Parent != null )
      {
        Parent.DoRefresh();
      }
    }

    /// <summary>
    /// Forwards the rectangle unchanged to the owner and does nothing when no owner is attached.
    /// </summary>
    public void DoRefresh( Rectangle RefreshRactangle )
    {
      if( Parent != null )
      {
        Parent.DoRefresh( RefreshRactangle );
      }
    }

    [ Category( "Appearance" ) ]
    [ Description( "Indicates the BackgroundStyle of the Caption." ) ]
    [ DesignerSerializationVisibility( DesignerSerializationVisibility.Content ) ]
    public Draterio.Windows.Forms.v1.Common.PaintStyle BackgroundStyle
    {
      get
      {
        return PBackgroundStyle;
      }
      // Relinks the new style to this object before refreshing. A style object is required,
      // because setting Parent on null would throw.
      set
      {
        PBackgroundStyle         = value;
        PBackgroundStyle.Parent  = this;
        DoRefresh();
      }
    }

    /// <summary>
    /// Follows the Windows Forms ShouldSerialize naming convention, so the designer writes
    /// BackgroundStyle only when it differs from its defaults.
    /// </summary>
    public bool ShouldSerializeBackgroundStyle()
    {
      return !PBackgroundStyle.IsDefault;
    }

    [ Category( "Appearance" ) ]
    [ Description( "Indicates the BackgroundImageStyle of the Caption." ) ]
    [ DesignerSerializationVisibility( DesignerSerializationVisibility.Content ) ]
    public Draterio.Windows.Forms.v1.Common.BackgroundImageStyle BackgroundImageStyle
    {
      get
      {
        return PBackgroundImageStyle;
      }
      set
      {
        PBackgroundImageStyle        = value;
        PBackgroundImageStyle.Parent = this;
        DoRefresh();
      }
    }

    public bool ShouldSerializeBackgroundImageStyle()
    {
      return !PBackgroundImageStyle.IsDefault;
    }

    [ Category( "Appearance" ) ]
    [ Description( "Indicates the TextStyle of the Caption." ) ]
    [ DesignerSerializationVisibility( DesignerSerializationVisibility.Content ) ]
    public Draterio.Windows.Forms.v1.Common.TextStyle TextStyle
    {
      get
      {
        return PTextStyle;
      }
      set
      {
        PTextStyle         = value;
        PTextStyle.Parent  = this;
        DoRefresh();
      }
    }

    public bool ShouldSerializeTextStyle()
    {
      return !PTextStyle.IsDefault;
    }

    [ Category( "Appearance" ) ]
    [ Description( "Indicates the ImageStyle of the Caption." ) ]
    [ DesignerSerializationVisibility( DesignerSerializationVisibility.Content ) ]
    public Draterio.Windows.Forms.v1.Common.ForegroundImageStyle ImageStyle
    {
      get
      {
        return PImageStyle;
      }
      set
      {
        PImageStyle         = value;
        PImageStyle.Parent  = this;
        DoRefresh();
      }
    }

    public bool ShouldSerializeImageStyle()
    {
      return !PImageStyle.IsDefault;
    }

    [ DefaultValue( Draterio.Windows.Forms.v1.Common.Office2003Schemes.Default ) ]
    [ Category( "Appearance" ) ]
    [ Description( "Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003." ) ]
    public Draterio.Windows.Forms.v1.Common.Office2003Schemes Office2003Scheme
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

    [ DefaultValue( Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue ) ]
    [ Category( "Appearance" ) ]
    [ Description( "Indicates the Office2007 Scheme to be used to draw the Control." ) ]
    public Draterio.Windows.Forms.v1.Common.Office2007Schemes Office2007Scheme
    {
      get
      {
        return POffice2007Scheme;
      }
      set
      {
        POffice2007Scheme = value;
        DoRefresh();
      }
    }

    [ DefaultValue( Draterio.Windows.Forms.v1.Common.ControlVisualStyles.Auto ) ]
    [ Category( "Appearance" ) ]
    [ Description( "Indicates the VisualStyle of the Control." ) ]
    public Draterio.Windows.Forms.v1.Common.ControlVisualStyles  VisualStyle
    {
      get
      {
        return PVisualStyle;
      }
      set
      {
        PVisualStyle   = value;
        DoRefresh();
      }
    }

    [ DefaultValue( 180 ) ]
    [ Description( "Indicates the Width of the Caption part." ) ]
    public int Width
    {
      get
      {
        return PWidth;
      }
      // Stored as given with no range check; any int, including zero or a negative number, is
      // accepted and followed by a refresh.
      set
      {
        PWidth = value;
        DoRefresh();
      }
    }

    [ DefaultValue( true ) ]
    [ Description( "Indicates the Visibility of the Caption part." ) ]
    public bool Visible
    {
      get
      {
        return PVisible;
      }
      set
      {
        PVisible = value;
        DoRefresh();
      }
    }

    /// <summary>
    /// True only when every sub-style reports its own defaults and each plain field still equals
    /// its initializer; for example, a width of 181 alone makes it false. Browsable(false) hides it
    /// from the property grid.
    /// </summary>
    [Browsable( false )]
    public bool IsDefault
    {
      get
      {
        return ( PBackgroundStyle.IsDefault && PBackgroundImageStyle.IsDefault && PTextStyle.IsDefault && PImageStyle.IsDefault && POffice2007Scheme == Draterio.Windows.Forms.v1.Common.Office2007Schemes.Blue && POffice2003Scheme == Draterio.Windows.Forms.v1.Common.Office2003Schemes.Default && PVisualStyle == Draterio.Windows.Forms.v1.Common.ControlVisualStyles.Auto && PWidth == 180 && PVisible == true );
      }
    }
  }
}
