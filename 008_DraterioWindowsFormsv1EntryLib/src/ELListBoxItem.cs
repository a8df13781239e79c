#region Using directives

using System;
using System.CodeDom;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

#endregion Using directives

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Represent an item of the ELList.
	/// </summary>
	[
	TypeConverter(typeof(ELListBoxItemConverter)),
	Serializable
	]
	public class ELListBoxItem : IComparable
	{
		protected object PValue;
		protected object PKey;
		protected CheckState PCheckState;
		protected bool PSelected;
		
		/// <summary>
		/// This cache of the display text is reset only by the Value setter, so changing the value
		/// object in place keeps the old text.
		/// </summary>
		protected string cachedToString = null;
		protected object PTag;
		/// <summary>
		/// The owner and the layout bounds belong to the live list box and are left out of
		/// serialization.
		/// </summary>
		[NonSerialized]
		protected internal InnerListBox POwner;
		[NonSerialized]
		protected internal Rectangle PBounds;
		/// <summary>
		/// -1 means no image. Constructors that take no image index leave it at -1, and those
		/// without a check state leave Unchecked.
		/// </summary>
		protected int PImageIndex = -1;

		protected string PDescription = String.Empty;
		/// <summary>
		/// Creates a new instance of a ELListBoxItem with the spcified value, key, description, and checkstate.
		/// </summary>
		/// <param name="value">A Data Object</param>
		/// <param name="key">The Data Object Key.</param>
		/// <param name="description">The description of the Data Object</param>
		/// <param name="checkState">The check state of the control</param>
		/// <param name="imageIndex">The images index intended for the control.</param>
		public ELListBoxItem(Object value, Object key, string description, CheckState checkState, int imageIndex) 
		{
			PValue= value;
			PKey = key;
			PDescription = description;
			PCheckState = checkState;
			PImageIndex = imageIndex;
		}

		/// <summary>
		/// Creates a new instance of a ELListBoxItem with the spcified value, key, description, and checkstate.
		/// </summary>
		/// <param name="value">A Data Object</param>
		/// <param name="key">The Data Object Key.</param>
		/// <param name="description">The description of the Data Object</param>
		/// <param name="checkState">The check state of the control</param>
		public ELListBoxItem(Object value, Object key, string description, CheckState checkState) 
		{
			PValue= value;
			PKey = key;
			PDescription = description;
			PCheckState = checkState;
		}

		/// <summary>
		/// Creates a new instance of a ELListBoxItem with the spcified value, key, and description.
		/// </summary>
		/// <param name="value">A Data Object</param>
		/// <param name="key">The Data Object Key.</param>
		/// <param name="description">The description of the Data Object</param>
		public ELListBoxItem(Object value, Object key, string description) 
		{
			PValue = value;
			PKey = key;
			PDescription = description;
		}

		/// <summary>
		/// Creates a new instance of a ELListBoxItem with the spcified value and description.
		/// </summary>
		/// <param name="value">A Data Object</param>
		/// <param name="description">The description of the Data Object</param>
		public ELListBoxItem(Object value, string description) 
		{
			PValue = value;
			PDescription = description;
		}

		/// <summary>
		/// Creates a new instance of a ELListBoxItem with the spcified value.
		/// </summary>
		/// <param name="value">Data Object</param>
		public ELListBoxItem(Object value) 
		{
			PValue = value;
		}

		/// <summary>
		/// Default constructor.
		/// </summary>
		public ELListBoxItem() : this ("item")
		{
		}

		/// <summary>
		/// Gets or sets the data object of the Value.
		/// </summary>
		[Category("Data"), DefaultValue(null), Editor(typeof(ObjectTypeUITypeEditor), typeof(UITypeEditor)),
		Description("Indicates an extra data field to store a value.")
		]
		public object Tag 
		{
			get 
			{ 
				return PTag; 
			}
			set 
			{ 
				PTag = value;
			}
		}
		/// <summary>
		/// Gets or sets the data object.
		/// </summary>
		[Category("Data"),DefaultValue(null),Editor(typeof(ObjectTypeUITypeEditor), typeof(UITypeEditor))]
		public object Value
		{
			get 
			{
				return PValue;
			}
			set 
			{	
				 // This is a reference comparison, so assigning an equal boxed value still counts
				 // as a change and refreshes the owner.
				 if (PValue == value) 
				 {
					return;
				 }
				 PValue = value;
				 cachedToString = null;
				 if (POwner != null)
				 { 
					POwner.RefreshView(this, true);
				 }
			}
		}

		/// <summary>
		/// Gets or sets the data object description.
		/// </summary>
		[Category("Data"), DefaultValue(""), Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), 
		typeof(UITypeEditor))]
		public string Description
		{
			get 
			{
				return PDescription;
			}
			set 
			{	
				 if (PDescription == value) 
				 {
					return;
				 }
				 PDescription = value;
				 if (POwner != null)
					POwner.RefreshView(this, true);
			}
		}
		/// <summary>
		/// Gets or sets the data object key.
		/// </summary>
		[Category("Data"),DefaultValue(null),Editor(typeof(ObjectTypeUITypeEditor), typeof(UITypeEditor))]
		public object Key
		{
			get 
			{
				return PKey;
			}
			set 
			{
				// Unlike Value and Description, changing Key or Tag does not notify the owner.
				PKey = value;
			}
		}
		[Category("Behavior"),
		DefaultValue(CheckState.Unchecked),
		]
		public CheckState CheckState 
		{
			get 
			{
				return PCheckState;
			}
			set 
			{
				 if (PCheckState == value) 
				 {
					return;
				 }
				 // Flags are raised for both the old and the new state, so this has to run before
				 // PCheckState is overwritten. For example, going from Checked to Indeterminate
				 // sets checkedChanged and indeterminateChanged.
				 if (POwner != null) 
				 {
					if (value == CheckState.Checked || PCheckState == CheckState.Checked)
					{
						POwner.checkedChanged = true;
					}
					if (value == CheckState.Indeterminate || PCheckState == CheckState.Indeterminate)
					{
						POwner.indeterminateChanged = true;
					}
					if (value == CheckState.Unchecked || PCheckState == CheckState.Unchecked)
					{
						POwner.uncheckedChanged = true;
					}
				 }
				 PCheckState = value;
				 if (POwner != null) 
				 {
					POwner.RefreshItem(this);
					POwner.FirePendingChanges();
				 }
			}
		}
		/// <summary>
		/// Indicates the Index of the Image to be picked up from the ImageList.
		/// </summary>
		[
		Category("Appearance"),
		DefaultValue(-1),
		TypeConverter(typeof(ImageIndexConverter)),
		Editor(typeof(ImageIndexUITypeEditor),typeof(UITypeEditor)),
		Description("Indicates the Index of the Image to be picked up from the ImageList."),
		]
		public int ImageIndex 
		{
			get 
			{
				return PImageIndex;
			}
			set 
			{
				if (PImageIndex == value) 
				{
					return;
				}
				PImageIndex = value;
				if (POwner != null) 
				{
					POwner.RefreshItem(this);
				}
			}
		}
		[Category("Behavior"),DefaultValue(false)]
		public bool Selected {
			get 
			{
				return PSelected;
			}
			set 
			{
				if(PSelected == value) 
				{
					return;
				}
				// Both flags are set whichever way the selection changes.
				if(POwner != null) 
				{
					POwner.selectedChanged = true;
					POwner.unSelectedChanged = true;
				}
				PSelected = value;
				if(POwner != null) 
				{
					POwner.RefreshItem(this);
					POwner.FirePendingChanges();
				}
			}
		}

		internal InnerListBox GetOwner() 
		{
			return POwner;
		}

		internal bool Owned() 
		{
			return POwner != null;
		}

		internal Rectangle Bounds() 
		{
			if(POwner == null) 
			{
				return Rectangle.Empty;
			}
			// This forces the owner's layout so that PBounds is current. An item with no owner has
			// empty bounds.
			POwner.ReallyRefreshView();
			return PBounds;
		}

		internal string GetText() 
		{
			if(cachedToString == null) 
			{				
				cachedToString = PValue + "";
			}
			return cachedToString;
		}

		public override string ToString() 
		{
			return GetText();
		}
		
		internal void Remove()
		{
			// Does nothing when the item has no owner.
			if(POwner != null)
				POwner.Items.Remove(this);
		}
		
		public int CompareTo(Object obj)
		{
			// Compares display text case-insensitively in the current culture. A null obj compares
			// as "".
			return string.Compare(this + "",obj + "", true);
		}
	}
}
