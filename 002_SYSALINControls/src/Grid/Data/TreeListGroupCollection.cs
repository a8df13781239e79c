/*
 * Keeps a list of tree list groups in which each distinct Value appears once. Adding a group whose
 * Value is already present increments the stored group's Count and returns that group instead of
 * inserting the new one. A dictionary keyed by Value provides this lookup and is kept in step when
 * the list is cleared or an item is removed. Each group inserted through the list takes this
 * collection's ParentGroup. The collection also serves as its own comparer, ordering groups by
 * Value in the direction of the view's sort column.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace SYSALIN.Controls.Grid.Data
{
    public class TreeListGroupCollection : CollectionBase ,IComparer
    {
        #region fields

        private TreeListView treeListView;
        private TreeListGroup parentGroup;
        /// <summary>
        /// Maps each Value to the group that Add registered for it; only Add puts entries here.
        /// </summary>
        private Dictionary<Object, TreeListGroup> groupKeys = new Dictionary<Object, TreeListGroup>();

        #endregion

        #region constructor

        public TreeListGroupCollection(TreeListView treeListView)
        {
            this.treeListView = treeListView;                        
        }

        public TreeListGroupCollection(TreeListGroup parentGroup, TreeListView treeListView)
            : this(treeListView)
        {
            this.parentGroup = parentGroup;
            // The parent group must not be null here; it is pointed at the same view as the
            // collection.
            this.parentGroup.TreeListView = this.treeListView;
        }

        #endregion

        #region properties

        

        public TreeListGroup ParentGroup
        {
            get { return parentGroup; }
            internal set { parentGroup = value; }
        }

        #endregion

        #region methods

        /// <summary>
        /// Adding groups with values A, B, A leaves two items, A with Count 2 and B with Count 1,
        /// and the third call returns the first A object rather than its argument.
        /// </summary>
        public TreeListGroup Add(TreeListGroup group)
        {
            if (groupKeys.ContainsKey(group.Value))
            {
                group = groupKeys[group.Value];
                group.Count++;
            }
            else
            {
                groupKeys.Add(group.Value, group);

                int index = this.Count;
                group.TreeListView = treeListView;
                group.Count = 1;
                // Inserting through List runs OnInsert, which sets the group's ParentGroup; index
                // equals Count, so the group is appended.
                this.Insert(index, group);
            }

            return group;
        }

        /// <summary>
        /// Does not register the group in groupKeys, so a later Add with the same Value will still
        /// insert a new group.
        /// </summary>
        internal void Insert(int index, TreeListGroup group)
        {
            List.Insert(index, group);
        }

        protected override void OnClearComplete()
        {
            base.OnClearComplete();
            groupKeys.Clear();
        }

        protected override void OnRemoveComplete(int index, object value)
        {
            base.OnRemoveComplete(index, value);
            TreeListGroup removed = value as TreeListGroup;
            TreeListGroup stored;
            // The key is dropped only if it maps to this exact instance, so removing a group that
            // was inserted without Add leaves the registered group findable.
            if (removed != null && removed.Value != null && groupKeys.TryGetValue(removed.Value, out stored) && stored == removed)
            {
                groupKeys.Remove(removed.Value);
            }
        }



        protected override void OnInsert(int index, object value)
        {
            base.OnInsert(index, value);


            TreeListGroup newGroup = value as TreeListGroup;

            // ParentGroup is copied at insert time; assigning ParentGroup later does not update
            // groups already in the list.
            newGroup.ParentGroup = this.ParentGroup;
        }

        public TreeListGroup this[int index]
        {
            get
            {
                // An out-of-range index returns null instead of throwing.
                if (index < 0 || index >= List.Count)
                {
                    return null;
                }

                return (TreeListGroup) this.List[index];
            }
        }

        internal void ApplySort()
        {
            // Sorting the inner list skips the insert and remove hooks, and groupKeys is
            // unaffected. The underlying sort does not promise to keep the order of groups that
            // compare equal.
            this.InnerList.Sort(this);
            
        }
        

        #endregion

        #region IComparer Members

        public int Compare(object x, object y)
        {
            TreeListGroup groupA = x as TreeListGroup;
            TreeListGroup groupB = y as TreeListGroup;

            TreeListColumn sortColumn = treeListView.SortColumn;
            

            // With no sort column or no direction, every pair compares equal.
            if (sortColumn == null || sortColumn.SortDirection == System.Windows.Forms.SortOrder.None)
            {
                return 0;
            }

            IComparable comparable = groupA.Value as IComparable;
            

            // A Value that is not IComparable compares equal to anything. For values 3 and 5,
            // CompareTo is negative, so ascending puts 3 first; descending negates it and puts 5
            // first.
            int result = comparable != null ? comparable.CompareTo(groupB.Value) : 0;

            if (sortColumn.SortDirection == System.Windows.Forms.SortOrder.Ascending)
            {
                return result;
            }

    
            return -result;
        }

        #endregion
    }
}
