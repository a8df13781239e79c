/*
 * Holds a SelectedStyle and passes refresh requests up to its owner. Each DoRefresh overload
 * forwards to Parent when one is set and does nothing otherwise. IsDefault and
 * ShouldSerializeSelectedStyle both follow the selected style's own IsDefault.
 */
using System;
using System.ComponentModel;
using Draterio.Windows.Forms.v1.Common;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.ListLib
{
  [Serializable]
  [TypeConverter(typeof(LLTimeLineListItemStateStylesConverter))]
  public class LLTimeLineListItemStateStyles : IRefreshable, IDefault
  {
    internal IRefreshable Parent;

    private LLTimeLineListItemStateStyle PSelectedStyle = new LLTimeLineListItemStateStyle();

    public LLTimeLineListItemStateStyles()
    {
      PSelectedStyle.Parent = this;
    }
    public void DoRefresh()
    {
      if(Parent != null)
      {
        Parent.DoRefresh();
      }
    }
    public void DoRefresh(Rectangle RefreshRactangle)
    {
      if (Parent != null)
      {
        Parent.DoRefresh(RefreshRactangle);
      }
    }

    [Browsable(false)]
    public bool IsDefault
    {
      get { return PSelectedStyle.IsDefault; }
    }
    [Description("Indicates the Style that will be applied when Selected.")]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public LLTimeLineListItemStateStyle SelectedStyle
    {
      get { return PSelectedStyle; }
      set 
      { 
        PSelectedStyle = value;
        // Repointing Parent lets refreshes from the newly assigned style reach this object and,
        // through it, its owner.
        PSelectedStyle.Parent = this;
        DoRefresh(); 
      }
    }
    /// <summary>
    /// Lets the designer skip writing SelectedStyle while it still holds default settings.
    /// </summary>
    public bool ShouldSerializeSelectedStyle()
    {
      return (!PSelectedStyle.IsDefault);
    }
  }
}
