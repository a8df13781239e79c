/*
 * Edits and previews an integer image index in the property grid as a drop-down list of
 * thumbnails. PaintValue and EditValue both first find the ImageList that belongs to the edited
 * object. They try three known types directly and match others by type name through reflection.
 * EditValue then builds a fresh owner-drawn ListBox whose first row stands for -1 and each later
 * row for one image. It shows the list through the editor service and turns the chosen row back
 * into an index. The three private handlers size and draw the rows and close the drop-down on
 * selection.
 */
namespace Draterio.Windows.Forms.v1.Common
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.Windows.Forms.Design;
	using System.Reflection;
	using System.ComponentModel.Design;
	using System.ComponentModel.Design.Serialization;
	using System.Drawing.Imaging;
	using System.Drawing.Drawing2D;

	
	/// <summary>
	/// Summary description for ImageIndexUITypeEditor.
	/// </summary>
	public class ImageIndexUITypeEditor : System.Drawing.Design.UITypeEditor
	{
		/// <summary>
		/// These fields hold state for one drop-down session: the list, the service that shows it,
		/// and the image list read by LstImageList_DrawItem. EditValue replaces all three each time
		/// it runs with a context.
		/// </summary>
		private ListBox LstImageList;
		private IWindowsFormsEditorService MyEditorService = null; 
		private ImageList MyImageList = null;
		
		public override System.Drawing.Design.UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return System.Drawing.Design.UITypeEditorEditStyle.DropDown;
		}

		public override bool GetPaintValueSupported(ITypeDescriptorContext context)
		{
			return true;
		}

		/// <summary>
		/// Draws the thumbnail for the current value in the grid's small preview box. It draws
		/// nothing when there is no context, when no image list is found, or when the index is out
		/// of range.
		/// </summary>
		public override void PaintValue(System.Drawing.Design.PaintValueEventArgs pe)
		{
			if(pe.Context==null)
			{
				return;
			}

			// This local hides the field of the same name, so painting a preview never changes the
			// list used by an open drop-down.
			ImageList MyImageList = null;
			// BackgroundImageStyle, ForegroundImageStyle or ImageSource
			if(pe.Context.Instance.GetType()==typeof(BackgroundImageStyle))
			{
				MyImageList = ((BackgroundImageStyle)pe.Context.Instance).ImageList;
			}
			else if(pe.Context.Instance.GetType()==typeof(ForegroundImageStyle))
			{
				MyImageList = ((ForegroundImageStyle)pe.Context.Instance).ImageList;
			}
			else if(pe.Context.Instance.GetType()==typeof(ImageSource))
			{
				MyImageList = ((ImageSource)pe.Context.Instance).ImageList;
			}
			// ELListBoxItem
			else if(pe.Context.Instance.GetType().Name=="ELListBoxItem")
			{
				// These item types are matched by name only. The owner is reached by invoking a
				// non-public instance method GetOwner with no arguments, and the owner's ImageList
				// is then read through TypeDescriptor, so the owner is expected to expose that
				// property.
				MethodInfo GetOwnerMethod = pe.Context.Instance.GetType().GetMethod("GetOwner", BindingFlags.Instance|BindingFlags.NonPublic);
				if(GetOwnerMethod!=null)
				{
					object objectOwner = GetOwnerMethod.Invoke(pe.Context.Instance, new object[0]);
					if(objectOwner!=null)
					{
						PropertyDescriptor Prop = TypeDescriptor.GetProperties(objectOwner)["ImageList"];
						MyImageList = (ImageList)Prop.GetValue(objectOwner);
					}
				}
			}
			// LLListBoxItem
			else if(pe.Context.Instance.GetType().Name=="LLListBoxItem" && pe.Context.PropertyDescriptor.Name=="ImageIndex")
			{
				// For LLListBoxItem the list depends on the edited property: ImageIndex reads the
				// owner's ImageList and SignImageIndex reads its SignImageList. Any other property
				// name on this type falls through to the final else branch.
				MethodInfo GetOwnerMethod = pe.Context.Instance.GetType().GetMethod("GetOwner", BindingFlags.Instance|BindingFlags.NonPublic);
				if(GetOwnerMethod!=null)
				{
					object objectOwner = GetOwnerMethod.Invoke(pe.Context.Instance, new object[0]);
					if(objectOwner!=null)
					{
						PropertyDescriptor Prop = TypeDescriptor.GetProperties(objectOwner)["ImageList"];
						MyImageList = (ImageList)Prop.GetValue(objectOwner);
					}
				}
			}
			// LLListBoxItem
			else if(pe.Context.Instance.GetType().Name=="LLListBoxItem" && pe.Context.PropertyDescriptor.Name=="SignImageIndex")
			{
				MethodInfo GetOwnerMethod = pe.Context.Instance.GetType().GetMethod("GetOwner", BindingFlags.Instance|BindingFlags.NonPublic);
				if(GetOwnerMethod!=null)
				{
					object objectOwner = GetOwnerMethod.Invoke(pe.Context.Instance, new object[0]);
					if(objectOwner!=null)
					{
						PropertyDescriptor Prop = TypeDescriptor.GetProperties(objectOwner)["SignImageList"];
						MyImageList = (ImageList)Prop.GetValue(objectOwner);
					}
				}
			}
			// NLTreeNode
			else if(pe.Context.Instance.GetType().Name=="NLTreeNode")
			{
				// A tree node reaches its control through the public TreeView property; editing
				// SignImageIndex picks SignImageList, and any other property picks ImageList.
				PropertyInfo GetTreeView = pe.Context.Instance.GetType().GetProperty("TreeView");
				if(GetTreeView != null)
				{
					object objectOwner = GetTreeView.GetValue(pe.Context.Instance, null);
					if(objectOwner != null)
					{
						string property = "ImageList";
						if(pe.Context.PropertyDescriptor.Name=="SignImageIndex")
						{
							property = "SignImageList";
						}
						PropertyDescriptor Prop = TypeDescriptor.GetProperties(objectOwner)[property];
						MyImageList = (ImageList)Prop.GetValue(objectOwner);
					}
				}
			}
			// LLTimeLineListItem
			else if(pe.Context.Instance.GetType().Name=="LLTimeLineListItem")
			{
				// The timeline item's parent comes from a non-public instance property, and its
				// ImageList is used whatever property is being edited.
				PropertyInfo GetParent = pe.Context.Instance.GetType().GetProperty("ParentTimeLineList", BindingFlags.Instance|BindingFlags.NonPublic);
				if(GetParent != null)
				{
					object objectOwner = GetParent.GetValue(pe.Context.Instance, null);
					if(objectOwner != null)
					{
						string property = "ImageList";
						PropertyDescriptor Prop = TypeDescriptor.GetProperties(objectOwner)[property];
						MyImageList = (ImageList)Prop.GetValue(objectOwner);
					}
				}
			}
			// Others
			else
			{
				// For every other instance, its own FooterHintImageList property is used when it
				// exists; otherwise nothing is painted.
				PropertyDescriptor Prop = TypeDescriptor.GetProperties(pe.Context.Instance)["FooterHintImageList"];
				if(Prop!=null)
				{
					MyImageList = (ImageList)Prop.GetValue(pe.Context.Instance);
				}
			}

			if(MyImageList!=null)
			{
				// pe.Value is unboxed as int, so the property must hold an int. Only 0 through
				// Count-1 are drawn, so -1 leaves the box empty.
				int Value = (int)pe.Value;
				if(Value > -1 && Value < MyImageList.Images.Count) 
				{
					pe.Graphics.DrawImage(MyImageList.Images[Value], pe.Bounds);
				}
			}
		}

		/// <summary>
		/// Works only with a context; without one, the value goes back unchanged through the base
		/// editor. DropDownControl blocks until the list closes, and then the selected row is
		/// mapped back to an index.
		/// </summary>
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			if(context!=null)
			{
				// The provider is expected to supply IWindowsFormsEditorService, which the
				// SelectedIndexChanged handler later uses to close the drop-down.
				MyEditorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
			
				// The ListBox from the previous session is disposed and a new one is created, so
				// handlers are never attached twice to the same list.
				if(LstImageList!=null)
				{
					LstImageList.Dispose();
				}
				LstImageList = new ListBox();
				LstImageList.BorderStyle = System.Windows.Forms.BorderStyle.None;

				LstImageList.SelectedIndexChanged += new EventHandler(LstImageList_SelectedIndexChanged);
				LstImageList.MeasureItem += new MeasureItemEventHandler(LstImageList_MeasureItem);
				LstImageList.DrawItem += new DrawItemEventHandler(LstImageList_DrawItem);

				LstImageList.BorderStyle = System.Windows.Forms.BorderStyle.None;
				// OwnerDrawVariable makes the list raise MeasureItem and DrawItem, which the
				// handlers below answer.
				LstImageList.DrawMode = DrawMode.OwnerDrawVariable;
				LstImageList.Items.Clear();
				// Row 0 holds -1 and stands for no image, so each image index i sits at row i+1.
				LstImageList.Items.Add(-1);

				// Setting SelectedIndex here does raise SelectedIndexChanged, but the handler
				// checks Visible, so the list is not closed before it is shown.
				if((int)value==-1)
				{
					LstImageList.SelectedIndex = 0;
				}

				// The field, not a local, is set here because LstImageList_DrawItem reads it to
				// draw the image rows.
				MyImageList = null;
				// BackgroundImageStyle, ForegroundImageStyle or ImageSource
				if(context.Instance.GetType()==typeof(BackgroundImageStyle))
				{
					MyImageList = ((BackgroundImageStyle)context.Instance).ImageList;
				}
				else if(context.Instance.GetType()==typeof(ForegroundImageStyle))
				{
					MyImageList = ((ForegroundImageStyle)context.Instance).ImageList;
				}
				else if(context.Instance.GetType()==typeof(ImageSource))
				{
					MyImageList = ((ImageSource)context.Instance).ImageList;
				}
				// ELListBoxItem
				else if(context.Instance.GetType().Name=="ELListBoxItem")
				{
					MethodInfo GetOwnerMethod = context.Instance.GetType().GetMethod("GetOwner", BindingFlags.Instance|BindingFlags.NonPublic);
					if(GetOwnerMethod!=null)
					{
						object objectOwner = GetOwnerMethod.Invoke(context.Instance, new object[0]);
						if(objectOwner!=null)
						{
							PropertyDescriptor Prop = TypeDescriptor.GetProperties(objectOwner)["ImageList"];
							MyImageList = (ImageList)Prop.GetValue(objectOwner);
						}
					}
				}
				// LLListBoxItem
				else if(context.Instance.GetType().Name=="LLListBoxItem" && context.PropertyDescriptor.Name=="ImageIndex")
				{
					MethodInfo GetOwnerMethod = context.Instance.GetType().GetMethod("GetOwner", BindingFlags.Instance|BindingFlags.NonPublic);
					if(GetOwnerMethod!=null)
					{
						object objectOwner = GetOwnerMethod.Invoke(context.Instance, new object[0]);
						if(objectOwner!=null)
						{
							PropertyDescriptor Prop = TypeDescriptor.GetProperties(objectOwner)["ImageList"];
							MyImageList = (ImageList)Prop.GetValue(objectOwner);
						}
					}
				}
				// LLListBoxItem
				else if(context.Instance.GetType().Name=="LLListBoxItem" && context.PropertyDescriptor.Name=="SignImageIndex")
				{
					MethodInfo GetOwnerMethod = context.Instance.GetType().GetMethod("GetOwner", BindingFlags.Instance|BindingFlags.NonPublic);
					if(GetOwnerMethod!=null)
					{
						object objectOwner = GetOwnerMethod.Invoke(context.Instance, new object[0]);
						if(objectOwner!=null)
						{
							PropertyDescriptor Prop = TypeDescriptor.GetProperties(objectOwner)["SignImageList"];
							MyImageList = (ImageList)Prop.GetValue(objectOwner);
						}
					}
				}
				// NLTreeNode
				else if(context.Instance.GetType().Name=="NLTreeNode")
				{
					PropertyInfo GetTreeView = context.Instance.GetType().GetProperty("TreeView");
					if(GetTreeView != null)
					{
						object objectOwner = GetTreeView.GetValue(context.Instance, null);
						if(objectOwner != null)
						{
							string property = "ImageList";
							if(context.PropertyDescriptor.Name=="SignImageIndex")
							{
								property = "SignImageList";
							}
							PropertyDescriptor Prop = TypeDescriptor.GetProperties(objectOwner)[property];
							MyImageList = (ImageList)Prop.GetValue(objectOwner);
						}
					}
				}
				// LLTimeLineListItem
				else if(context.Instance.GetType().Name=="LLTimeLineListItem")
				{
					PropertyInfo GetParent = context.Instance.GetType().GetProperty("ParentTimeLineList", BindingFlags.Instance|BindingFlags.NonPublic);
					if(GetParent != null)
					{
						object objectOwner = GetParent.GetValue(context.Instance, null);
						if(objectOwner != null)
						{
							string property = "ImageList";
							PropertyDescriptor Prop = TypeDescriptor.GetProperties(objectOwner)[property];
							MyImageList = (ImageList)Prop.GetValue(objectOwner);
						}
					}
				}
				// Others
				else
				{
					PropertyDescriptor Prop = TypeDescriptor.GetProperties(context.Instance)["FooterHintImageList"];
					if(Prop != null)
					{
						MyImageList = (ImageList)Prop.GetValue(context.Instance);
					}
				}

				if(MyImageList!=null)
				{
					// For example, a list with three images and value 2 gives rows -1, 0, 1 and 2,
					// with row 3 preselected. Any value outside -1 through Count-1 leaves no row
					// selected.
					for(int i=0; i < MyImageList.Images.Count; i++)
					{
						LstImageList.Items.Add(i);
						if((int)value==i)
						{
							LstImageList.SelectedIndex = i+1;
						}
					}
				}

				MyEditorService.DropDownControl(LstImageList);
				// With no row selected SelectedIndex is -1, so the original value is kept.
				if(LstImageList.SelectedIndex < 0)
				{
					return base.EditValue(context, provider, value);
				}
				// Subtracting one undoes the row offset: picking row 0 returns -1, and picking row
				// 3 returns image index 2.
				return base.EditValue(context, provider, LstImageList.SelectedIndex-1);
			}
			return base.EditValue(context, provider, value);
		}
		
		/// <summary>
		/// Closes the drop-down as soon as a row is picked, which lets DropDownControl in EditValue
		/// return.
		/// </summary>
		private void LstImageList_SelectedIndexChanged(object sender, EventArgs e)
		{
			if(LstImageList.SelectedIndex > -1 && LstImageList.Visible)
			{
				MyEditorService.CloseDropDown();
			}
		}
		
		private void LstImageList_MeasureItem(object sender, MeasureItemEventArgs e)
		{
			// Every row is the font height plus 4 pixels, so a 13-pixel font gives 17-pixel rows.
			e.ItemHeight = LstImageList.Font.Height + 4;
		}
		
		private void LstImageList_DrawItem(object sender, DrawItemEventArgs e)
		{
			// Skips indexes outside the item list, such as -1.
			if(e.Index < 0 || e.Index > (LstImageList.Items.Count-1))
			{
				return;
			}
			e.DrawBackground();

			Pen pen;
			// On the highlighted row the text uses the window colour so it stays readable over the
			// selection background. Only the pen's brush is used for drawing text.
			if((e.State & DrawItemState.Selected)==DrawItemState.Selected)
			{
				pen = new Pen(SystemColors.Window, 1);
			}
			else
			{
				pen = new Pen(SystemColors.WindowText, 1);
			}
			StringFormat StrForm = new StringFormat();
			StrForm.Alignment = StringAlignment.Near;
			StrForm.LineAlignment = StringAlignment.Center;

			// Each row has a square frame of side Height-3 at its left. The image is drawn one
			// pixel inside it at side Height-4, so 17-pixel rows give a 13 by 13 thumbnail. The
			// label starts Height pixels from the left edge.
			e.Graphics.DrawRectangle(SystemPens.WindowText,e.Bounds.Left + 1, e.Bounds.Top + 1, e.Bounds.Height - 3, e.Bounds.Height - 3);
			
			// Row 0 is labelled (none). Every other row shows image e.Index-1 from the list that
			// EditValue found, with that index as its label.
			if(e.Index==0)
			{
				e.Graphics.DrawString("(none)", LstImageList.Font, pen.Brush,  new Rectangle(e.Bounds.Left + e.Bounds.Height, e.Bounds.Top + 1, e.Bounds.Width - e.Bounds.Height, e.Bounds.Height), StrForm);
			}
			else
			{
				e.Graphics.DrawImage(MyImageList.Images[e.Index-1], e.Bounds.Left + 2, e.Bounds.Top + 2, e.Bounds.Height - 4, e.Bounds.Height - 4);
				e.Graphics.DrawString(Convert.ToString(e.Index-1), LstImageList.Font, pen.Brush, new Rectangle(e.Bounds.Left + e.Bounds.Height, e.Bounds.Top + 1, e.Bounds.Width - e.Bounds.Height, e.Bounds.Height), StrForm);
			}
			pen.Dispose();
			StrForm.Dispose();
		}

	}
}
