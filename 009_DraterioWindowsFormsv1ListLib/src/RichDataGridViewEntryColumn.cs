/*
 * A DataGridView column type whose template cell is a RichDataGridViewEntryCell. It carries
 * settings for cell buttons, images, text and image layout, validation and text style. Appearance
 * setters store the value and call DoRefresh, which invalidates this column in its grid once the
 * column belongs to one. The cell button style is linked back to the column as its parent. Clone
 * copies these settings onto the copy made by the base class, and Dispose releases the owned
 * TextStyle.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
  [ ToolboxBitmap( typeof( RichDataGridViewEntryColumn ), "RichDataGridViewEntryColumn.ico" ) ]
  public class RichDataGridViewEntryColumn : DataGridViewColumn, IRefreshable
  {
    public RichDataGridViewEntryColumn() : base( new RichDataGridViewEntryCell() )
    {
      PCellButtonStyle.Parent = this;
    }

    /// <summary>
    /// Does nothing before the column is added to a grid, because DataGridView is null until then
    /// and Index is -1.
    /// </summary>
    public void DoRefresh()
    {
      if( this.DataGridView != null )
      {
        this.DataGridView.InvalidateColumn( this.Index );
      }
    }

    /// <summary>
    /// The rectangle is not used: the whole column is invalidated, the same as in the parameterless
    /// overload.
    /// </summary>
    public void DoRefresh( Rectangle RefreshRactangle )
    {
      if( this.DataGridView != null )
      {
        this.DataGridView.InvalidateColumn( this.Index );
      }
    }

    protected ImageList                       PImageList        = null;
    protected LLRichDataGridViewCellButtonStyle  PCellButtonStyle  = new LLRichDataGridViewCellButtonStyle();
    protected ContentAlignment                PImageAlignment   = ContentAlignment.MiddleLeft;
    protected TextImageRelation               PTextImageRelation        = TextImageRelation.ImageBeforeText;
    /// <summary>
    /// Names of the data-source properties that supply an image index or key for each row. Both are
    /// empty by default, matching their DefaultValue attributes.
    /// </summary>
    protected string                          PImageIndexMember = String.Empty;
    protected string                          PImageKeyMember   = String.Empty;

    protected ValidationStyle                 PValidationStyle  = new ValidationStyle();
    protected TextStyle 										  PTextStyle 				= new TextStyle();

    /// <summary>
    /// Read-only internal access to the column's TextStyle. It has no setter, so the instance
    /// created in the field is the one disposed in Dispose.
    /// </summary>
    internal TextStyle	TextStyle
    {
    	get
      {
      	return PTextStyle;
      }
    }

    [ Category( "Appearance" ) ]
    [ Description( "Indicates the Style of CellButtons." ) ]
    [ DesignerSerializationVisibility( DesignerSerializationVisibility.Content ) ]
    public LLRichDataGridViewCellButtonStyle CellButtonStyle
    {
      get
      {
        return PCellButtonStyle;
      }
      // Relinks the replacement to this column so that its refreshes invalidate this column. The
      // old style keeps its Parent pointer.
      set
      {
        PCellButtonStyle        = value;
        PCellButtonStyle.Parent = this;
        DoRefresh();
      }
    }

    public bool ShouldSerializeCellButtonStyle()
    {
      return !PCellButtonStyle.IsDefault;
    }

    [ Description( "Indicates the alignment of Image in this column." ) ]
    [ DefaultValue( ContentAlignment.MiddleLeft ) ]
    [ Category( "Appearance" ) ]
    public ContentAlignment  ImageAlignment
    {
      get
      {
        return PImageAlignment;
      }
      set
      {
        PImageAlignment = value;
        DoRefresh();
      }
    }

    [ Description( "Indicates the layout relation of Image/Text in this column." ) ]
    [ DefaultValue( TextImageRelation.ImageBeforeText ) ]
    [ Category( "Appearance" ) ]
    public TextImageRelation  TextImageRelation
    {
      get
      {
        return PTextImageRelation;
      }
      set
      {
        PTextImageRelation = value;
        DoRefresh();
      }
    }

    [ Category( "Behavior" ) ]
    [ Description( "Indicates the ValidationStyle of Cells." ) ]
    [ DesignerSerializationVisibility( DesignerSerializationVisibility.Content ) ]
    public ValidationStyle ValidationStyle
    {
      get
      {
        return PValidationStyle;
      }
      // Stores the reference only. Unlike the appearance setters, it neither links a parent nor
      // repaints the column.
      set
      {
        PValidationStyle = value;
      }
    }

    public bool ShouldSerializeValidationStyle()
    {
      return !PValidationStyle.IsDefault;
    }

    [ Category( "Data" ) ]
    [ Description( "Indicates the property to use as the ImageIndex in the items in the control." ) ]
    [ DefaultValue( "" ) ]
    [ TypeConverterAttribute( "System.Windows.Forms.Design.DataMemberFieldConverter, System.Design" ) ]
    [ EditorAttribute( "System.Windows.Forms.Design.DataGridViewColumnDataPropertyNameEditor,System.Design", typeof( UITypeEditor ) ) ]
    public string ImageIndexMember
    {
      get
      {
        return PImageIndexMember;
      }
      // Stores the member name only; changing it triggers no refresh.
      set
      {
        PImageIndexMember = value;
      }
    }

    [ Category( "Data" ) ]
    [ Description( "Indicates the property to use as the ImageKey in the items in the control." ) ]
    [ DefaultValue( "" ) ]
    [ TypeConverterAttribute( "System.Windows.Forms.Design.DataMemberFieldConverter, System.Design" ) ]
    [ EditorAttribute( "System.Windows.Forms.Design.DataGridViewColumnDataPropertyNameEditor,System.Design", typeof( UITypeEditor ) ) ]
    public string ImageKeyMember
    {
      get
      {
        return PImageKeyMember;
      }
      set
      {
        PImageKeyMember = value;
      }
    }

    /// <summary>
    /// RefreshProperties.Repaint makes the property grid redraw after a change, and the setter also
    /// invalidates the column.
    /// </summary>
    [ Category( "Appearance" ) ]
    [ Description( "Indicates the ImageList to be used to pick the Cell Image." ) ]
    [ RefreshProperties( RefreshProperties.Repaint ) ]
    [ DefaultValue( null ) ]
    public ImageList ImageList
    {
      get
      {
        return PImageList;
      }
      set
      {
        PImageList = value;
        DoRefresh();
      }
    }

    /// <summary>
    /// Disposes the owned TextStyle only when called through Dispose rather than from a finalizer,
    /// then lets the base column release its own resources.
    /// </summary>
    protected override void Dispose( bool disposing )
    {
      if( disposing )
      {
				PTextStyle.Dispose();
      }
      base.Dispose( disposing );
    }

    /// <summary>
    /// The base Clone makes a new column of the same type and copies the base column state. The
    /// lines after it copy this class's settings.
    /// </summary>
    public override object Clone()
    {
      RichDataGridViewEntryColumn Result = (RichDataGridViewEntryColumn)base.Clone();

      // The cell button and validation styles are cloned, so the copy can be edited without
      // affecting this column. ImageList is assigned by reference, so both columns share it.
      Result.CellButtonStyle         = (LLRichDataGridViewCellButtonStyle)this.CellButtonStyle.Clone();
      Result.ImageAlignment          = PImageAlignment;
      Result.TextImageRelation       = PTextImageRelation;
      Result.ImageIndexMember        = PImageIndexMember;
      Result.ImageKeyMember          = PImageKeyMember;
      Result.ImageList               = PImageList;
      Result.ValidationStyle         = (ValidationStyle)PValidationStyle.Clone();
      
      return Result;
    }
  }
}
