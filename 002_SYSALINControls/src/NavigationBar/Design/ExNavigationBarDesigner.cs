/*
 * Gives ExNavigationBar design-time support: a verb that adds a new ExNavigationPanel inside a
 * designer transaction, a rule that only panels may be parented, and mouse handling that selects a
 * clicked panel. On left-button release or drag start, the cursor position is converted to the
 * bar's client coordinates and hit-tested with GetPanelFromPoint. A hit is handled here and the
 * default designer behaviour is skipped, while a miss falls through to the base designer. Starting
 * a drag on a panel also makes it the bar's SelectedPanel through the component change service.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing;
using SYSALIN.Controls.NavigationBar.Design;

namespace SYSALIN.Controls.NavigationBar.Design
{
  public class ExNavigationBarDesigner : ParentControlDesigner
  {
    private const string VERB_ADDPANEL = "Add new Panel";
    private ExNavigationBar _navigationBar;
    private DesignerVerbCollection _verbs;
    //-------------------------------------------------------------
    public ExNavigationBarDesigner()
    {
      _navigationBar = null;
      _verbs = new DesignerVerbCollection();
      // The verb is built once per designer, and Verbs returns this same collection each time.
      DesignerVerb addPanel = new DesignerVerb(VERB_ADDPANEL, OnAddPanel_Click);

      _verbs.Add(addPanel);
    }
    //-------------------------------------------------------------
    public override void Initialize(IComponent component)
    {
      base.Initialize(component);
      // Null when the component is not an ExNavigationBar; the handlers below rely on it being
      // set.
      _navigationBar = component as ExNavigationBar;
    }
    //-------------------------------------------------------------
    public override DesignerVerbCollection Verbs
    {

      get
      {
        return _verbs;
      }
    }
    //-------------------------------------------------------------
    private void OnAddPanel_Click(object sender, EventArgs e)
    {

      IDesignerHost host = GetService(typeof(IDesignerHost)) as IDesignerHost;
      IComponentChangeService changeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));
      // The transaction groups the add into one undoable step named after the verb. Reporting
      // Controls as changing before the add and changed after it lets the designer record and
      // serialise the new child. CreateComponent places the panel in the design container as its
      // own component.
      DesignerTransaction tx = host.CreateTransaction(VERB_ADDPANEL);
      changeService.OnComponentChanging(_navigationBar, TypeDescriptor.GetProperties(_navigationBar)["Controls"]);
      ExNavigationPanel navPanel = host.CreateComponent(typeof(ExNavigationPanel)) as ExNavigationPanel;
      _navigationBar.Controls.Add(navPanel);
      changeService.OnComponentChanged(_navigationBar, TypeDescriptor.GetProperties(_navigationBar)["Controls"], null, null);
      tx.Commit();
    }
    //-------------------------------------------------------------
    public override bool CanParent(Control control)
    {
      // Any control other than an ExNavigationPanel is refused as a child.
      return (control is ExNavigationPanel);
    }
    //-------------------------------------------------------------
    protected override void WndProc(ref Message m)
    {
      if (m.Msg == 0x202)// WM_LBUTTONUP
      {
        ISelectionService selectionService = GetService(typeof(ISelectionService)) as ISelectionService;
        IComponentChangeService componentChangeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));
        // Cursor.Position is in screen coordinates, so it is converted before hit-testing.
        Point point = _navigationBar.PointToClient(Cursor.Position);
        ExNavigationPanel selectedPanel = _navigationBar.GetPanelFromPoint(point);

        if (selectedPanel != null)
        {
          // The message is not passed on, so the default designer handling for this click does not
          // run.
          selectionService.SetSelectedComponents(new object[] { selectedPanel }, SelectionTypes.Click);
        }
        else
        {
          base.WndProc(ref m);
        }
      }
      else
      {
        base.WndProc(ref m);
      }
    }
    //-------------------------------------------------------------
    protected override void OnMouseDragBegin(int x, int y)
    {
      // Begin MouseDrag
      ISelectionService selectionService = (ISelectionService)GetService(typeof(ISelectionService));
      IComponentChangeService componentChangeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));
      // x and y arrive here in screen coordinates.
      Point point = _navigationBar.PointToClient(new Point(x, y));
      ExNavigationPanel selectedPanel = _navigationBar.GetPanelFromPoint(point);
      if (selectedPanel != null)
      {
        // Wrapping the assignment in Changing and Changed lets the designer track the new
        // SelectedPanel value for undo and code serialisation.
        componentChangeService.OnComponentChanging(_navigationBar, TypeDescriptor.GetProperties(_navigationBar)["SelectedPanel"]);
        _navigationBar.SelectedPanel = selectedPanel;
        componentChangeService.OnComponentChanged(_navigationBar, TypeDescriptor.GetProperties(_navigationBar)["SelectedPanel"], null, null);
        // Select the control that the user has clicked.
        selectionService.SetSelectedComponents(new object[] { selectedPanel }, SelectionTypes.Click);
      }
      else
      {
        base.OnMouseDragBegin(x, y);
      }
      // End MouseDrag
    }
  }
}
