/*
 * Abstract base for grid elements that holds layout rectangles, a selection index, a vertical
 * position and a selection flag. Changing IsSelected updates the flag through SetSelection, which
 * also marks the related header elements: the row itself, or a cell's parent column and parent
 * row. It then adds the element to, or removes it from, the owning view's SelectedElements.
 * IsHovered is derived from the view's selection type, hot tracking and hovered row, so no hover
 * state is stored here. The layout values are plain fields behind virtual properties that
 * subclasses may override.
 */
using System.Drawing;
using System.ComponentModel;
using System;

namespace SYSALIN.Controls.Grid.Data
{
    public abstract class TreeListElement
    {
        private bool isSelected;
        protected Rectangle bounds;
        protected Rectangle expansionBounds;
        protected int selectionIndex;
        protected int positionY;

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public abstract TreeListView TreeListView
        {
            get;
            set;
            
        }


        public TreeListElement()
        {
            isSelected = false;
        }

        #region properties


        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual Rectangle Bounds
        {
            get { return bounds; }
            set { bounds = value; }
        } 

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual Rectangle ExpansionBounds
        {
            get { return expansionBounds; }
            set { expansionBounds = value; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual int SelectionIndex
        {
            get { return selectionIndex; }
            internal set { selectionIndex = value; }
        }

        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        internal virtual int PositionY
        {
            get { return positionY; }
            set { positionY = value; }
        }

        
        #endregion

        /// <summary>
        /// Sets the flag and header marks only; unlike the IsSelected setter, it neither checks for
        /// a change nor touches SelectedElements.
        /// </summary>
        internal void SetSelection(bool selected)
        {
            isSelected = selected;

            // Header marks are only updated while the element belongs to a view; detached elements
            // just store the flag.
            if (this.TreeListView != null)
            {
                if (this is TreeListRow)
                {
                    // If the row does not implement IHeaderElement, the cast yields null and
                    // SetHeaderSelection ignores it.
                    SetHeaderSelection(this as IHeaderElement, selected);                    
                }else  if (this is TreeListCell)
                {
                    // Selecting one cell marks both its column header and its row header, so both
                    // headers show which cell is selected.
                    SetHeaderSelection((this as TreeListCell).ParentColumn, selected);
                    SetHeaderSelection((this as TreeListCell).ParentRow, selected);

                }
            }
        }

        internal bool IsHovered
        {
            get
            {
                if (this.TreeListView == null)
                {
                    return false;
                }

                // Hover highlighting applies only in row selection mode; in any other mode no
                // element reports as hovered.
                if (this.TreeListView.SelectionType != SelectionType.Row)
                {
                    return false;
                }


                // Reference comparison, so only the exact object the view holds as HoveredRow is
                // reported as hovered.
                return this.TreeListView.HotTracking && (this == this.TreeListView.HoveredRow);
            }
        }

        #region properties

                

        
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public bool IsSelected
        {
            get { return isSelected; }
            set 
            {
                // Assigning the current value does nothing, so this setter never adds the same
                // element to SelectedElements twice.
                if (isSelected != value)
                {
                    // The flag and header marks are updated before the collection changes.
                    SetSelection(value);

                    if (this.TreeListView != null)
                    {
                        try
                        {
                            if (value)
                            {
                                this.TreeListView.SelectedElements.Add(this);
                            }
                            else
                            {
                                this.TreeListView.SelectedElements.Remove(this);
                            }

                        }
                        catch (Exception)
                        {
                            
                        }
                        
                    }

                }
            }
        }

        

        #endregion

        /// <summary>
        /// A null header is skipped; this covers cells without a column or row, and rows that are
        /// not header elements.
        /// </summary>
        private void SetHeaderSelection(IHeaderElement headerElement, bool value)
        {
            if (headerElement != null)
            {
                headerElement.IsHeaderSelected = value;
            }
        }
    }

}
