/*
 * Keeps the ordered list of date-time sections belonging to one ELEntryBox. Sections can be added
 * as ready objects or created by type through reflection, in which case the owner is passed to the
 * new section's constructor and an optional SectionValueChanged handler is attached. GetDaySection
 * and GetMonthSection return the first section of their type.
 */
using System;
using System.Collections;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Summary description for SectionsCollection.
	/// </summary>
	internal class SectionsCollection : System.Collections.CollectionBase
	{
		#region Constructor

		internal ELEntryBox POwner;

		public SectionsCollection(ELEntryBox owner)
		{
			POwner = owner;
		}

		#endregion

		#region API

		public int Add(BaseDateTimeSection section)
		{
			return List.Add(section);
		}

		public BaseDateTimeSection Add( System.Type sectionType )
		{
			BaseDateTimeSection sectionObjectCreated = null;

			// Returns null, adding nothing, when the type does not derive from BaseDateTimeSection
			// or has no public constructor taking exactly one ELEntryBox.
			if(sectionType.IsSubclassOf(typeof(BaseDateTimeSection)))
			{
				ConstructorInfo sectionObjectConstructor = sectionType.GetConstructor( new Type[]{typeof(ELEntryBox)} ); 
				if(sectionObjectConstructor != null)
				{
					sectionObjectCreated = (BaseDateTimeSection) sectionObjectConstructor.Invoke( new object[] { POwner } );

					if(sectionObjectCreated != null)
					{
						List.Add(sectionObjectCreated);
					}
				}
			}

			return sectionObjectCreated;
		}

		public BaseDateTimeSection Add(System.Type sectionType, SectionValueChangedHandler sectionChangedHandler)
		{
			// The handler is attached only when creation succeeded; a null result is passed back
			// unchanged.
			BaseDateTimeSection sectionAdded = Add(sectionType);

			if(sectionAdded != null)
			{
				sectionAdded.SectionValueChanged += sectionChangedHandler;
			}

			return sectionAdded;
		}

		public int IndexOf(BaseDateTimeSection section)
		{ 
			for (int i = 0; i < List.Count; i++)
			{
				if (this[i] == section)
				   return i;
			}
			return -1;
		}

		public void Insert(int index, BaseDateTimeSection section)
		{
		   List.Insert(index, section);
		}

		public void Remove(BaseDateTimeSection section)
		{
			List.Remove(section);
		}

		public BaseDateTimeSection Find(BaseDateTimeSection section)
		{
			foreach(BaseDateTimeSection item in this)
			{
				if (item == section)
				{
					return item;
				}
			}

			return null;
		}

		public bool Contains(BaseDateTimeSection section)
		{
			return (Find(section) != null);
		}

		public BaseDateTimeSection this[int index]
		{
			get
			{   
				return (BaseDateTimeSection)List[index];
			}
			set
			{ 
				List[index] = value;
			}
		}

		public DaySection GetDaySection()
		{
			// Scans in list order and returns the first match, or null when the collection holds
			// no section of this type.
			for(int index = 0; index < this.List.Count; index++)
			{
				DaySection section = List[index] as DaySection;
				if(section != null)
				{
					return section;
				}
			}

			return null;
		}

		public MonthSection GetMonthSection()
		{
			for(int index = 0; index < this.List.Count; index++)
			{
				MonthSection section = List[index] as MonthSection;
				if(section != null)
				{
					return section;
				}
			}

			return null;
		}

		#endregion
	}
}
