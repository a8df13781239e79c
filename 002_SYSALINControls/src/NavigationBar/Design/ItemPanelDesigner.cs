/*
 * Gives ItemPanel design-time support, shaped like the navigation bar designer: a verb adds a new
 * Item through AddItem inside a designer transaction, only Item controls may be parented, and a
 * click can select a single item. Hit-testing finds the item by the cursor's Y coordinate, then
 * requires the point to lie inside that item's ImageBounds. Only then is the item selected and the
 * default handling skipped. Painting adornments draws a focus rectangle around the image under the
 * cursor, marking where such a click would select an item.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing;

namespace SYSALIN.Controls.NavigationBar.Design
{
  public class ItemPanelDesigner : ParentControlDesigner
  {
    private const string VERB_ADDPANEL = "Add new item";
    private ItemPanel _itemPanel;
    private DesignerVerbCollection _verbs;
    //-------------------------------------------------------------
    public ItemPanelDesigner()
    {
      _itemPanel = null;
      _verbs = new DesignerVerbCollection();
      DesignerVerb addItem = new DesignerVerb(VERB_ADDPANEL, OnAddItem_Click);

      _verbs.Add(addItem);
    }
    //-------------------------------------------------------------
    public override void Initialize(IComponent component)
    {
      base.Initialize(component);
      _itemPanel = component as ItemPanel;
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
    private void OnAddItem_Click(object sender, EventArgs e)
    {

      IDesignerHost host = GetService(typeof(IDesignerHost)) as IDesignerHost;
      IComponentChangeService changeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));
      DesignerTransaction tx = host.CreateTransaction(VERB_ADDPANEL);
      changeService.OnComponentChanging(_itemPanel, TypeDescriptor.GetProperties(_itemPanel)["Controls"]);
      // CreateComponent gives an Item placed in the design container, and AddItem rather than
      // Controls.Add puts it on the panel, while the change is still reported against the Controls
      // property.
      Item navPanel = host.CreateComponent(typeof(Item)) as Item;
      _itemPanel.AddItem(navPanel);
      changeService.OnComponentChanged(_itemPanel, TypeDescriptor.GetProperties(_itemPanel)["Controls"], null, null);
      tx.Commit();
    }
    //-------------------------------------------------------------
    public override bool CanParent(Control control)
    {
      // Only Item controls are accepted as children.
      return (control is Item);
    }
    //-------------------------------------------------------------
    protected override void OnPaintAdornments(PaintEventArgs pe)
    {
      ItemPanel itemPanel = (ItemPanel)Control;
      Graphics g = pe.Graphics;
      // -----------------------------
      Point point = _itemPanel.PointToClient(Cursor.Position);
      Item item = itemPanel.GetItemAtYCoord(point.Y);
      if (item != null)
      {
        if (item.ImageBounds.Contains(point))
          ControlPaint.DrawFocusRectangle(g, item.ImageBounds);
      }
      base.OnPaintAdornments(pe);
    }
    //-------------------------------------------------------------
    protected override void WndProc(ref Message m)
    {
      if (m.Msg == 0x202)// WM_LBUTTONUP
      {
        ISelectionService selectionService = GetService(typeof(ISelectionService)) as ISelectionService;
        IComponentChangeService componentChangeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));
        Point point = _itemPanel.PointToClient(Cursor.Position);
        Item item = _itemPanel.GetItemAtYCoord(point.Y);
        // Both misses, no item at that height or a point outside its image, fall through to the
        // base designer's default handling.
        if (item != null)
        {
          if (item.ImageBounds.Contains(point))
          {
            // The message is handled here and not passed to the base.
            selectionService.SetSelectedComponents(new object[] { item }, SelectionTypes.Click);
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
      // Hit-testing works as in WndProc, but the item is only selected. No property change is
      // recorded, unlike the navigation bar designer, which also sets SelectedPanel.
      Point point = _itemPanel.PointToClient(new Point(x, y));
      Item item = _itemPanel.GetItemAtYCoord(point.Y);
      if (item != null)
      {
        if (item.ImageBounds.Contains(point))
        {
          // Select the control that the user has clicked.
          selectionService.SetSelectedComponents(new object[] { item }, SelectionTypes.Click);
        }
        else
        {
          base.OnMouseDragBegin(x, y);
        }
      }
      else
      {
        base.OnMouseDragBegin(x, y);
      }
      // End MouseDrag
    }
  }
}
