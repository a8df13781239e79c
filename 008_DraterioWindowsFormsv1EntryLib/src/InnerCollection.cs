/*
 * Holds ELListBoxItem objects in the ArrayList behind CollectionBase, with typed methods that pass
 * straight to it. Going through InnerList skips CollectionBase's OnInsert, OnRemove and OnValidate
 * hooks, so no checks or notifications run on change.
 */
#region Using directives

using System;
using System.Collections;

#endregion Using directives

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Typed collection of ELListBoxItem objects.
	/// </summary>
	internal class InnerCollection : CollectionBase
	{
		public InnerCollection()
		{
		}

		public ELListBoxItem this[int index]
		{
			get
			{
				return (ELListBoxItem)InnerList[index];
			}
			set
			{
				InnerList[index] = value;
			}
		}

		public void Add(ELListBoxItem obj)
		{
			InnerList.Add(obj);
		}

		public void AddRange(ICollection collection)
		{
			// Items are not type-checked here; the indexer's cast throws InvalidCastException on
			// an element that is not an ELListBoxItem.
			InnerList.AddRange(collection);
		}

		public bool Contains(ELListBoxItem obj)
		{
			// ELListBoxItem does not override Equals, so Contains, IndexOf and Remove match by
			// reference.
			return InnerList.Contains(obj);
		}

		public int IndexOf(ELListBoxItem obj)
		{
			return InnerList.IndexOf(obj);
		}

		public int IndexOf(ELListBoxItem obj, int startIndex)
		{
			return InnerList.IndexOf(obj, startIndex);
		}

		public int IndexOf(ELListBoxItem obj, int startIndex, int count)
		{
			return InnerList.IndexOf(obj, startIndex, count);
		}

		public void Insert(int index, ELListBoxItem obj)
		{
			InnerList.Insert(index, obj);
		}

		public int LastIndexOf(ELListBoxItem obj)
		{
			return InnerList.LastIndexOf(obj);
		}

		public int LastIndexOf(ELListBoxItem obj, int startIndex)
		{
			return InnerList.LastIndexOf(obj, startIndex);
		}

		public int LastIndexOf(ELListBoxItem obj, int startIndex, int count)
		{
			return InnerList.LastIndexOf(obj, startIndex, count);
		}

		public void Remove(ELListBoxItem obj)
		{
			InnerList.Remove(obj);
		}

		public void RemoveRange(int startIndex, int count)
		{
			InnerList.RemoveRange(startIndex, count);
		}

		public void SetRange(int index, ICollection collection)
		{
			InnerList.SetRange(index, collection);
		}

		public void Sort(IComparer comparer)
		{
			InnerList.Sort(comparer);
		}

		public void Sort()
		{
			// Uses each item's IComparable, which for ELListBoxItem compares display text without
			// regard to case.
			InnerList.Sort();
		}
	}
}
