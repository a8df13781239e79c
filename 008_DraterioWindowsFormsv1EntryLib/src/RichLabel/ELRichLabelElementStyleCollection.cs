#region Using Directives

using System;
using System.Collections;

#endregion

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	#region ELRichLabelElementStyleCollection Class

	/// <summary>
	/// Represents a collection of ELRichLabelElementStyle objects.
	/// </summary>
	[Serializable]
	public class ELRichLabelElementStyleCollection : System.Collections.CollectionBase
	{
		private InnerRichLabel POwner;

		/// <summary>
		/// Initializes a collection object for a ELRichLabelElementStyle element.
		/// </summary>
		public ELRichLabelElementStyleCollection(InnerRichLabel owner)
		{
			this.POwner = owner;
		}

		/// <summary>
		/// Adds a ELRichLabelElementStyle to the end of the collection
		/// </summary>
		/// <param name="style">ELRichLabelElementStyle to be added.</param>
		/// <returns>The position into which the new element was inserted.</returns>
		public int Add(ELRichLabelElementStyle style)
		{
			// Each added style is hooked so that its changes relayout the owner; Insert and the
			// indexer setters hook the styles they add in the same way.
			style.StyleChanged += new System.EventHandler(style_StyleChanged);
			return List.Add(style);
		}

		/// <summary>
		/// Returns the index of a ELRichLabelElementStyle in the collection. 
		/// If the ELRichLabelElementStyle is not found in the collection, -1 is returned.
		/// </summary>
		/// <param name="style">ELRichLabelElementStyle whose index is being sought.</param>
		/// <returns>The zero-based index of the value parameter, if it is found in the list; 
		/// otherwise, -1.</returns>
		public int IndexOf(ELRichLabelElementStyle style)
		{ 
			for (int i = 0; i < List.Count; i++)
			{
				// Matches by reference, not by name, so an equal-named but distinct style is not
				// found.
				if (this[i] == style)
				   return i;
			}
			return -1;
		}

		/// <summary>
		/// Adds an ELRichLabelElementStyle to the collection at the 
		/// specified index.</summary>
		/// <param name="index">Index at which style is to be added.</param>
		/// <param name="style">ELRichLabelElementStyle to be added.</param>
		public void Insert(int index, ELRichLabelElementStyle style)
		{
		   List.Insert(index, style);
		   style.StyleChanged += new System.EventHandler(style_StyleChanged);
		}

		/// <summary>
		/// Remove an ELRichLabelElementStyle from the collection.
		/// </summary>
		/// <param name="style">Style to be removed.</param>
		public void Remove(ELRichLabelElementStyle style)
		{
			// A null argument is ignored. The name check is case-insensitive and guards only this
			// method, so List.RemoveAt or Clear can still drop the body style.
			if (style != null)
			{
				// Throws if the style has a null Name.
				if (style.Name.ToLower() == "body")
				{
					throw new ArgumentException("Body style can not be removed", "style");
				}

				List.Remove(style);
				style.StyleChanged -= new System.EventHandler(style_StyleChanged);
			}
		}

		/// <summary>
		/// Search the ELRichLabelElementStyle in the collection if it is existing or not
		/// </summary>
		/// <param name="style">ELRichLabelElementStyle to be Searched.</param>
		/// <returns>ELRichLabelElementStyle if it exist in the colection, else null</returns>
		public ELRichLabelElementStyle Find(ELRichLabelElementStyle style)
		{
			foreach(ELRichLabelElementStyle item in this)
			{
				if (item == style)
				{
					return item;
				}
			}
			return null;
		}

		/// <summary>
		/// Search the ELRichLabelElementStyle if it is existing in the collection
		/// </summary>
		/// <param name="style">ELRichLabelElementStyle to be searched.</param>
		/// <returns>true if it exist in the colection, else false</returns>
		public bool Contains(ELRichLabelElementStyle style)
		{
			return (Find(style) != null);
		}

		/// <summary>
		/// Returns an ELRichLabelElementStyle at a given index location in the collection.
		/// </summary>
		public ELRichLabelElementStyle this[int index]
		{
			get
			{
				return (ELRichLabelElementStyle)List[index];
			}
			set
			{
				ELRichLabelElementStyle old = (ELRichLabelElementStyle)List[index];
				if (old != null)
					old.StyleChanged -= new System.EventHandler(style_StyleChanged);
				List[index] = value;
				if (value != null)
					value.StyleChanged += new System.EventHandler(style_StyleChanged);
			}
		}

		/// <summary>
		/// Returns an ELRichLabelElementStyle with a given name in the collection.
		/// </summary>
		public ELRichLabelElementStyle this[string name]
		{
			// Lookup is case-insensitive and returns the first match; a null or empty name returns
			// null without a search.
			get
			{
				ELRichLabelElementStyle item = null;
				if (name != null)
				{
					if (name.Length > 0)
					{
						name = name.ToLower();
						foreach (ELRichLabelElementStyle element in this.List)
						{
							if (element.Name.ToLower().Equals(name))
							{
								item = element;
								break;
							}
						}
					}
				}
				return item;
			}
			set
			{
				// A null name throws here, unlike the getter. If no style matches, the assignment
				// is silently dropped and nothing is added.
				name = name.ToLower();
				foreach (ELRichLabelElementStyle element in this.List)
				{
					if (element.Name.ToLower().Equals(name))
					{
						this[List.IndexOf(element)] = value;
						break;
					}
				}
			}
		}

		/// <summary>
		/// Recalculates the layout before invalidating, so the repaint uses the new measurements.
		/// </summary>
		private void style_StyleChanged(object sender, System.EventArgs e)
		{
			if (POwner != null)
			{
				POwner.RecalculateLayout();
				POwner.Invalidate();
			}
		}
	}

	#endregion ELRichLabelElementStyleCollection Class
}
