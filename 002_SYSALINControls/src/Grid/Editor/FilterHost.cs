/*
 * Panel that holds exactly one filter control, docked to fill it, and exposes that control through
 * the Filter property.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design;
using SYSALIN.Controls.Grid.Filter;

namespace SYSALIN.Controls.Grid.Editor {
  [ToolboxItem(false)]
  public class FilterHost : Panel {
    public FilterHost() {
      this.BorderStyle = System.Windows.Forms.BorderStyle.None;
      this.BackColor = SystemColors.Control;

      this.SetStyle(ControlStyles.Selectable, false);
      this.SetStyle(ControlStyles.ResizeRedraw, true);
    }

    public IFilterControl Filter {
      // Returns null if the first child is not an IFilterControl. It expects a filter to have been
      // set first.
      get { return this.Controls[0] as IFilterControl; }
      set {
        if( value != null ) {
          // A null value is ignored. Any other value clears the old child before the type check,
          // so a value that is not a Control leaves the host empty and then throws.
          this.Controls.Clear();

          Control control = value as Control;
          if( control == null ) {
            throw new ArgumentException("The Filter-control is not a Control-instance");
          }

          control.Dock = DockStyle.Fill;
          this.Controls.Add(control);
        }
      }
    }
  }
}
