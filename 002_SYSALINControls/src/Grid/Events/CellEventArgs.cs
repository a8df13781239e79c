using System;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Render;

namespace SYSALIN.Controls.Grid.Events
{
  /// <summary>
  /// provides additional <see cref="EventArgs"/> like <see cref="TreeListCell"/>
  /// </summary>
  public class CellEventArgs : EventArgs
  {
    /// <summary>
    /// Protected so derived args can set the cell directly.
    /// </summary>
    protected TreeListCell cell;
    /// <summary>
    /// gets the <see cref="TreeListCell"/> causing the Event.
    /// </summary>
    public TreeListCell Cell
    {
      get
      {
        return cell;
      }
      set
      {
        cell = value;
      }
    }
    /// <summary>
    /// Constructor
    /// </summary>
    /// <param name="cell"></param>
    public CellEventArgs(TreeListCell cell)
    {
      this.cell = cell;
    }
  }

  /// <summary>
  /// extension for cancelable cell events
  /// </summary>
  public class CellCancelEventArgs : CellEventArgs
  {
    /// <summary>
    /// Cancelable cell change: handlers can veto it, replace the proposed value, or give an error
    /// message.
    /// </summary>
    private bool cancel;
    private object newValue;
    private string error;
    /// <summary>
    /// the new value
    /// </summary>
    public object NewValue
    {
      get
      {
        return newValue;
      }
      set
      {
        newValue = value;
      }
    }
    /// <summary>
    /// if true the action associated with this event will be canceled.
    /// </summary>
    public bool Cancel
    {
      get
      {
        return cancel;
      }
      set
      {
        // Cancel is one-way. Once a handler sets it to true, later handlers cannot set it back to
        // false, so a single veto always holds.
        if (cancel)
        {
          // has been already set to cancel by someone else
          // so we cant go back!
          return;
        }
        cancel = value;
      }
    }
    /// <summary>
    /// the error message. By setting this message you can give the
    /// user a reason why the change has been canceled.
    /// </summary>
    public string Error
    {
      get
      {
        return error;
      }
      set
      {
        error = value;
      }
    }
    /// <summary>
    /// constructor
    /// </summary>
    /// <param name="cell"></param>
    /// <param name="newValue"></param>
    public CellCancelEventArgs(TreeListCell cell, object newValue)
      : base(cell)
    {
      this.cell = cell;
      this.newValue = newValue;
      // Error starts as an empty string rather than null.
      error = "";
    }
  }
}
