using System;
using System.Collections.Generic;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;
using System.Reflection;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Provide a pick list of images based on the ImageList property of the control.
    /// </summary>
    public class ImageKeyUITypeEditor : UITypeEditor
    {
        #region Private Fields

        private ListBox LstImageList;
        private IWindowsFormsEditorService MyEditorService;
        private ImageList MyImageList;

        #endregion Private Fields

        #region Overrides

        /// <summary>
        /// The editor shows a drop-down list instead of a modal dialog.
        /// </summary>
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }

        /// <summary>
        /// The property grid draws a small thumbnail of the chosen image next to the key.
        /// </summary>
        public override bool GetPaintValueSupported(ITypeDescriptorContext context)
        {
            return true;
        }

        /// <summary>
        /// The image list is located through the same checks in the same order as in EditValue.
        /// Keep the two in step, or the thumbnail and the drop-down could read different lists.
        /// </summary>
        public override void PaintValue(PaintValueEventArgs pe)
        {
            // Check if the Context (which holds the ComponentModel information doesnt actually exist (like has no valid parent)
            if (pe.Context == null)
                return;

            ImageList imageList = null;
            // Find the Container based on the type on the instance (which is the property grid object selector object)
            if (pe.Context.Instance.GetType() == typeof(BackgroundImageStyle))
                imageList = ((BackgroundImageStyle)pe.Context.Instance).ImageList;
            else if (pe.Context.Instance.GetType() == typeof(ForegroundImageStyle))
                imageList = ((ForegroundImageStyle)pe.Context.Instance).ImageList;
            else if (pe.Context.Instance.GetType() == typeof(ImageSource))
                imageList = ((ImageSource)pe.Context.Instance).ImageList;
            else if (pe.Context.Instance.GetType().Name == "NLTreeNode")
            {
                PropertyInfo prop = pe.Context.Instance.GetType().GetProperty("TreeView");

                if (prop != null)
                {
                    object code = prop.GetValue(pe.Context.Instance, null);
                    if (code != null)
                    {
                        string formImageList = "ImageList";

                        // A sign image key on these tree nodes reads from a separate SignImageList
                        // property on the tree.
                        if (pe.Context.PropertyDescriptor.Name == "SignImageKey")
                            formImageList = "SignImageList";

                        PropertyDescriptor pd = TypeDescriptor.GetProperties(code)[formImageList];

                        imageList = (ImageList)pd.GetValue(code);
                    }
                }
            }
            else if (pe.Context.Instance.GetType().Name == "LLTimeLineListItem")
            {
                // ParentTimeLineList is looked up as a non-public instance property.
                PropertyInfo prop = pe.Context.Instance.GetType().
                    GetProperty("ParentTimeLineList", BindingFlags.NonPublic | BindingFlags.Instance);

                if (prop != null)
                {
                    object code = prop.GetValue(pe.Context.Instance, null);
                    if (code != null)
                    {
                        string formImageList = "ImageList";

                        PropertyDescriptor pd = TypeDescriptor.GetProperties(code)[formImageList];

                        imageList = (ImageList)pd.GetValue(code);
                    }
                }
            }
            else
            {
                PropertyDescriptor pd = TypeDescriptor.GetProperties(pe.Context.Instance)["FooterHintImageList"];

                // Only read the ImageList if there is a link to one
                if (pd != null)
                    imageList = (ImageList)pd.GetValue(pe.Context.Instance);
            }

            // If there is an Imagelist object recovered from the parent object the collectionlist paint the image
            if (imageList != null)
            {
                string value = (string)pe.Value;
                // Nothing is drawn for an empty key or for a key the list does not hold.
                if (value != String.Empty && imageList.Images.ContainsKey(value))
                    pe.Graphics.DrawImage(imageList.Images[value], pe.Bounds);
            }
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            // Check if the Context (which holds the ComponentModel information doesnt actually exist (like has no valid parent)
            if (context != null)
            {
                // Get the edit service which will potentiall provide us a popup dialog
                MyEditorService = (IWindowsFormsEditorService)provider.
                    GetService(typeof(IWindowsFormsEditorService));

                // Remove the already loaded item list
                if (LstImageList != null)
                    LstImageList.Dispose();

                // Create a new list
                LstImageList = new ListBox();
                LstImageList.BorderStyle = System.Windows.Forms.BorderStyle.None;
                LstImageList.SelectedIndexChanged +=
                    new EventHandler(LstImageList_SelectedIndexChanged);
                LstImageList.MeasureItem +=
                    new MeasureItemEventHandler(LstImageList_MeasureItem);
                LstImageList.DrawItem +=
                    new DrawItemEventHandler(LstImageList_DrawItem);

                LstImageList.BorderStyle = System.Windows.Forms.BorderStyle.None;
                // With OwnerDrawVariable, the MeasureItem handler sets each row's height.
                LstImageList.DrawMode = DrawMode.OwnerDrawVariable;
                LstImageList.Items.Clear();
                // Index 0 is the empty-key entry, drawn as "(none)". Image keys therefore sit one
                // index higher than in the image list, which is why the code uses index + 1 here
                // and Index - 1 when drawing.
                LstImageList.Items.Add(string.Empty);

                if ((string)value == string.Empty)
                    LstImageList.SelectedIndex = 0;

                if (context.Instance.GetType() == typeof(BackgroundImageStyle))
                    MyImageList = ((BackgroundImageStyle)context.Instance).ImageList;
                else if (context.Instance.GetType() == typeof(ForegroundImageStyle))
                    MyImageList = ((ForegroundImageStyle)context.Instance).ImageList;
                else if (context.Instance.GetType() == typeof(ImageSource))
                    MyImageList = ((ImageSource)context.Instance).ImageList;
                else if (context.Instance.GetType().Name == "NLTreeNode")
                {
                    PropertyInfo prop = context.Instance.GetType().GetProperty("TreeView");

                    if (prop != null)
                    {
                        object code = prop.GetValue(context.Instance, null);
                        if (code != null)
                        {
                            string formImageList = "ImageList";

                            if (context.PropertyDescriptor.Name == "SignImageKey")
                                formImageList = "SignImageList";

                            PropertyDescriptor pd = TypeDescriptor.GetProperties(code)[formImageList];

                            MyImageList = (ImageList)pd.GetValue(code);
                        }
                    }
                }
                else if (context.Instance.GetType().Name == "LLTimeLineListItem")
                {
                    PropertyInfo prop = context.Instance.GetType().
                        GetProperty("ParentTimeLineList", BindingFlags.NonPublic | BindingFlags.Instance);

                    if (prop != null)
                    {
                        object code = prop.GetValue(context.Instance, null);
                        if (code != null)
                        {
                            string formImageList = "ImageList";

                            PropertyDescriptor pd = TypeDescriptor.GetProperties(code)[formImageList];

                            MyImageList = (ImageList)pd.GetValue(code);
                        }
                    }
                }
                else
                {
                    // Get the images List over the properties reflection interface
                    PropertyDescriptor pd = TypeDescriptor.GetProperties(context.Instance)["FooterHintImageList"];

                    // Only read the ImageList if there is a link to one
                    if (pd != null)
                        MyImageList = (ImageList)pd.GetValue(context.Instance);
                }

                // If there is an Imagelist object recovered from the parent object the editor and 
                // the collectionlist objects should be populated
                if (MyImageList != null)
                {
                    // When more than one key matches the current value, the last one found stays
                    // selected.
                    for (int index = 0; index < MyImageList.Images.Count; index++)
                    {
                        // Add all of the images from the image list
                        LstImageList.Items.Add(MyImageList.Images.Keys[index]);

                        // Look to see if the current item is the same as the images string being edited,
                        // if it is then mark it as such
                        if ((string)value == MyImageList.Images.Keys[index])
                            LstImageList.SelectedIndex = index + 1;
                    }
                }

                // Show the dialog
                MyEditorService.DropDownControl(LstImageList);

                // Keep the current value if nothing was picked
                if (LstImageList.SelectedItem == null)
                    return base.EditValue(context, provider, value);

                // Return the new value back
                return base.EditValue(context, provider, LstImageList.SelectedItem.ToString());
            }
            else
            {
                // If there is no actual component for this object, just return the current value back
                return base.EditValue(context, provider, value);
            }
        }

        #endregion Overrides

        #region Event Handlers

        private void LstImageList_SelectedIndexChanged(object sender, EventArgs e)
        {
            // If there is a selection then close the dialog
            if (LstImageList.SelectedIndex > -1 && LstImageList.Visible)
                MyEditorService.CloseDropDown();
        }

        private void LstImageList_MeasureItem(object sender, MeasureItemEventArgs e)
        {
            // Each row is 4 px taller than the font, so a 13 px font gives 17 px rows. DrawItem
            // uses the row height for the square thumbnail size.
            e.ItemHeight = LstImageList.Font.Height + 4;
        }

        private void LstImageList_DrawItem(object sender, DrawItemEventArgs e)
        {
            // Make sure the item is part of the items in the listbox and isnt an empty line
            if (e.Index < 0 || e.Index > LstImageList.Items.Count - 1)
                return;

            // Actually Draw the Items
            e.DrawBackground();

            Pen pen;

            if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
                pen = new Pen(SystemColors.Window, 1);
            else
                pen = new Pen(SystemColors.WindowText, 1);

            // Create text rendering parameters
            StringFormat sf = new StringFormat();
            sf.Alignment = StringAlignment.Near;
            sf.LineAlignment = StringAlignment.Center;

            // A square frame is drawn at the left with the row height as its side. A 17 px row
            // gives a 14x14 frame. Text begins one row height in from the left.
            e.Graphics.DrawRectangle(SystemPens.WindowText,
                e.Bounds.Left + 1, e.Bounds.Top + 1,
                e.Bounds.Height - 3, e.Bounds.Height - 3);

            // If the first item is selected then draw (none) other wise
            // draw a render of the item in its prefered size from the imagelist
            if (e.Index == 0)
                e.Graphics.DrawString("(none)", LstImageList.Font, pen.Brush, new Rectangle(e.Bounds.Left + e.Bounds.Height, e.Bounds.Top + 1, e.Bounds.Width - e.Bounds.Height, e.Bounds.Height), sf);
            else
            {
                // The thumbnail is scaled to the row height minus 4 px, not drawn at the image
                // list's own image size.
                e.Graphics.DrawImage(MyImageList.Images[e.Index - 1],
                    e.Bounds.Left + 2, e.Bounds.Top + 2,
                    e.Bounds.Height - 4, e.Bounds.Height - 4);

                e.Graphics.DrawString(MyImageList.Images.Keys[e.Index - 1], LstImageList.Font, pen.Brush, new Rectangle(e.Bounds.Left + e.Bounds.Height, e.Bounds.Top + 1, e.Bounds.Width - e.Bounds.Height, e.Bounds.Height), sf);
            }

            pen.Dispose();
            sf.Dispose();
        }
        #endregion Event Handlers
    }
}
