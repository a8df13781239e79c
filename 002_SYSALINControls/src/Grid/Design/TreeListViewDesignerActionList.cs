/*
 * Supplies the smart-tag menu of a TreeListView at design time. GetSortedActionItems lists one
 * entry per column type under an "Add Columns" header, and each entry names a private method that
 * the designer calls by name. Each of those methods passes its column type to AddNewColumn.
 * AddNewColumn creates the column as a designer component inside a transaction, wraps the edit in
 * change notifications on the Columns property, and then repaints the grid.
 */
namespace SYSALIN.Controls.Grid.Design
{
    using System;
    using System.ComponentModel.Design;
    using System.Windows.Forms.Design;
    using System.ComponentModel;
    using System.Windows.Forms;
    using SYSALIN.Controls.Grid.Columns;
    using SYSALIN.Controls.Grid.Data;
    using System.Drawing.Design;

    public class TreeListViewDesignerActionList : DesignerActionList
    {
        public TreeListViewDesignerActionList(IComponent component) : base(component) { }

        private TreeListView Grid
        {
            get
            {
                // The component is the one given to the constructor, which
                // TreeListViewControlDesigner passes from its own Component.
                return (TreeListView)Component;
            }
            set
            {
                // Setting goes through a property descriptor named "Grid" looked up on the control
                // itself.
                SetProperty("Grid", value);
            }
        }

        private void SetProperty(string propertyName, object value)
        {
            PropertyDescriptor prop = TypeDescriptor.GetProperties(Grid)[propertyName];
            prop.SetValue(Grid, value);
        }

        private TreeListViewControlDesigner Designer
        {
            get
            {
                // Treats the site's container as the designer host and asks it for the grid's
                // designer.
                IDesignerHost host = (IDesignerHost)Grid.Site.Container;
                return (TreeListViewControlDesigner)host.GetDesigner(Grid);
            }
        }

        private void AddNewColumn(Type type)
        {
            IDesignerHost host = GetService(typeof(IDesignerHost)) as IDesignerHost;
            IComponentChangeService changeService = (IComponentChangeService)GetService(typeof(IComponentChangeService));
            // The transaction groups creating the column and changing the collection, so the host
            // can treat them as one step.
            DesignerTransaction transaction = host.CreateTransaction("Add new column");
            // OnComponentChanging before the edit and OnComponentChanged after it bracket the
            // change, so the host can record it and mark the design changed.
            changeService.OnComponentChanging(Grid, TypeDescriptor.GetProperties(Grid)["Columns"]); ;
            // CreateComponent sites and names the column in the designer container, so it is
            // serialized as a component of its own.
            TreeListColumn column = host.CreateComponent(type) as TreeListColumn;

            Grid.Columns.Add(column);
            changeService.OnComponentChanged(Grid, TypeDescriptor.GetProperties(Grid)["Columns"], null, null);
            transaction.Commit();

            // Repaints at once so the new column shows without waiting for another redraw.
            Grid.Refresh();
        }

        private void AddDefaultColumn()
        {
            AddNewColumn(typeof(TreeListColumn));
        }

        private void AddBoolImageColumn()
        {
            AddNewColumn(typeof(BoolImageColumn));
        }

        private void AddDateTimeColumn()
        {
            AddNewColumn(typeof(TreeListDateTimeColumn));
        }

        private void AddProgressColumn()
        {
            AddNewColumn(typeof(TreeListProgressBarColumn));
        }

        private void AddHyperlinkContainerColumn()
        {
            AddNewColumn(typeof(TreeListHyperlinkContainerColumn));
        }

        private void AddButtonColumn()
        {
            AddNewColumn(typeof(TreeListButtonColumn));
        }

        private void AddHyperlinkColumn()
        {
            AddNewColumn(typeof(TreeListHyperlinkColumn));
        }

        private void AddImageColumn()
        {
            AddNewColumn(typeof(TreeListImageColumn));
        }

        private void AddHeaderDetailColumn()
        {
            AddNewColumn(typeof(TreeListHeaderDetailColumn));
        }

        public override DesignerActionItemCollection GetSortedActionItems()
        {
            DesignerActionItemCollection retval = new DesignerActionItemCollection();

            // The entries appear in the order added, Default first and then the other types
            // alphabetically.
            retval.Add(new DesignerActionHeaderItem("Add Columns"));
            // Each item names its target method by string, so the string must match a method of
            // this class exactly.
            retval.Add(new DesignerActionMethodItem(this, "AddDefaultColumn", "Default-Column"));
            retval.Add(new DesignerActionMethodItem(this, "AddBoolImageColumn", "BoolImage-Column"));
            retval.Add(new DesignerActionMethodItem(this, "AddButtonColumn", "Button-Column"));
            retval.Add(new DesignerActionMethodItem(this, "AddDateTimeColumn", "DateTime-Column"));
            retval.Add(new DesignerActionMethodItem(this, "AddHeaderDetailColumn", "HeaderDetail-Column"));
            retval.Add(new DesignerActionMethodItem(this, "AddHyperlinkColumn", "Hyperlink-Column"));
            retval.Add(new DesignerActionMethodItem(this, "AddHyperlinkContainerColumn", "HyperlinkContainer-Column"));
            retval.Add(new DesignerActionMethodItem(this, "AddImageColumn", "Image-Column"));
            retval.Add(new DesignerActionMethodItem(this, "AddProgressColumn", "ProgressBar-Column"));            

            return retval;

        }

    }
}
