/*
 * A borderless, non-selectable panel that holds one tree-list editor control at a time, swapped in
 * through Editor, and repaints fully on resize.
 */
using System.Windows.Forms;
using System.ComponentModel.Design;
using SYSALIN.Controls.Grid.Data;
using System.Drawing.Design;
using SYSALIN.Controls.Grid.Events;
using System.ComponentModel;

namespace SYSALIN.Controls.Grid.Editor
{
  [ToolboxItem(false)]
  public class EditorHost : Panel
  {
    public EditorHost()
    {
      BorderStyle = BorderStyle.None;
      BackColor = System.Drawing.SystemColors.Control;
      SetStyle(ControlStyles.Selectable, false);
      SetStyle(ControlStyles.ResizeRedraw, true);
    }

    public ITreeListEditor Editor
    {
      get
      {
        // Requires an editor to have been set, because it reads child 0, which does not exist
        // while Controls is empty.
        return Controls[0] as ITreeListEditor;
      }
      set
      {
        // A null value is ignored and the current editor stays; otherwise the previous child is
        // removed before the new one is added.
        if (value != null)
        {
          Controls.Clear();
          Controls.Add(value as Control);
        }
      }
    }
  }
}
