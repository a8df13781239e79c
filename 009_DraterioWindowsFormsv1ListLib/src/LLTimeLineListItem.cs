/*
 * Represents one entry of a timeline list: text, an optional image by index or key, a start and
 * end TimeSpan, a tag and a selection flag. Changes to displayed values forward a refresh to the
 * Parent link. Selection is kept in step with the SelectedItems collection of the owning
 * InnerTimeLineList whenever ParentTimeLineList is set.
 */
using System;
using System.ComponentModel;
using System.Drawing;

using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    public class LLTimeLineListItem : IRefreshable
    {
        protected object PTag = null;
        protected string PImageKey = string.Empty;
        protected int PImageIndex = -1;
        protected string PText = string.Empty;
        protected TimeSpan PStartTime = TimeSpan.Zero;
        protected TimeSpan PEndTime = TimeSpan.Zero;
        protected bool PSelected = false;

        
        /// <summary>
        /// Two separate links: ParentTimeLineList drives selection bookkeeping and Parent receives
        /// refreshes; either may be null, and each is checked before use.
        /// </summary>
        protected InnerTimeLineList PParentTimeLineList = null;
        internal IRefreshable Parent = null;


        public LLTimeLineListItem()
        {
            // Only the parameterless constructor supplies a default text; the others store the
            // text they are given, and any image value they don't set stays at -1 or empty.
            PText = "Item";
            
        }
        
        public LLTimeLineListItem(string text, TimeSpan startTime, TimeSpan endTime)
        {
            PText = text;
            PStartTime = startTime;
            PEndTime = endTime;
        }

        public LLTimeLineListItem(string text, TimeSpan startTime, TimeSpan endTime, int imageIndex)
        {
            PText = text;
            PStartTime = startTime;
            PEndTime = endTime;
            PImageIndex = imageIndex;
        }

        public LLTimeLineListItem(string text, TimeSpan startTime, TimeSpan endTime, string imageKey)
        {
            PText = text;
            PStartTime = startTime;
            PEndTime = endTime;
            PImageKey = imageKey;
        }

        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }

        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        [Localizable (true),Description("Indicates the Text of the item."),Category("Appearance"), DefaultValue(""),Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public string Text
        {
            get
            {
                return PText;
            }
            set
            {
                PText = value;
                DoRefresh();
            }
        }

        [Category("Data"), DefaultValue(null), Description("Indicates an extra data field to store a value."),Editor(typeof (ObjectTypeUITypeEditor),typeof(System.Drawing.Design.UITypeEditor))]
        public object Tag
        {
            get
            {
                return PTag;
            }
            set
            {
                // Unlike the other setters, this one does not call DoRefresh.
                PTag = value;
            }
        }
        [Editor(typeof(Draterio.Windows.Forms.v1.Common.ImageIndexUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))][DefaultValue(-1), TypeConverter(typeof(System.Windows.Forms.ImageIndexConverter)), Category("Appearance"), Description("Indicates the Index of the Image to be picked up from the ImageList.")]
        public int ImageIndex
        {
            get
            {
                return PImageIndex;
            }
            set
            {
                PImageIndex = value;
                DoRefresh();
            }
        }

        [Editor(typeof(Draterio.Windows.Forms.v1.Common.ImageKeyUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))][TypeConverter(typeof(System.Windows.Forms.ImageKeyConverter)), Category("Appearance"), Description("Indicates the Key of the Image to be picked up from the ImageList."), DefaultValue("")]
        public string ImageKey
        {
            get
            {
                return PImageKey;
            }
            set
            {
                PImageKey = value;
                DoRefresh();
            }
        }

        [Category("Data"), Description("Indicates the StartTime for the Item.")]
        public TimeSpan StartTime
        {
            get
            {
                return PStartTime;
            }
            set
            {
                PStartTime = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// StartTime has no DefaultValue attribute, so persistence is decided here: TimeSpan.Zero
        /// is not serialized; EndTime follows the same rule below.
        /// </summary>
        public bool ShouldSerializeStartTime()
        {
            return (PStartTime != TimeSpan.Zero);
        }

        [Category("Data"), Description("Indicates the EndTime for the Item.")]
        public TimeSpan EndTime
        {
            get
            {
                return PEndTime;
            }
            set
            {
                PEndTime = value;
                DoRefresh();
            }
        }

        public bool ShouldSerializeEndTime()
        {
            return (PEndTime != TimeSpan.Zero );
        }

        [Category("Behavior"),Description("Indicates whether the Item is Selected or not."),DefaultValue(false)]
        public bool Selected
        {
            get
            {
                // When the item is attached, membership in the list's SelectedItems is the answer
                // and PSelected is ignored; an item whose PSelected is true but which is absent
                // from SelectedItems reads as false.
                if (ParentTimeLineList != null)
                {
                    if (ParentTimeLineList.SelectedItems.Contains(this))
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
                else
                {
                    // A detached item reports the last value stored by the setter.
                    return PSelected;
                }
            }
            set
            {
                // The flag is stored even while attached, so it still holds the value if the item
                // is later read while detached.
                PSelected = value;
                if (ParentTimeLineList != null)
                {
                    // Setting true adds this item to the list's SelectedItems and false removes
                    // it, so the getter above reflects the new value; both branches then refresh.
                    if (PSelected)
                    {
                        ParentTimeLineList.SelectedItems.AddWithoutOwner(this);
                    }
                    else
                    {
                        ParentTimeLineList.SelectedItems.RemoveWithoutOwner(this);
                    }
                }
                DoRefresh();
            }
        }

        internal InnerTimeLineList ParentTimeLineList
        {
            get
            {
                return PParentTimeLineList;
            }
            set
            {
                PParentTimeLineList = value;
            }
        }
    
        
        public override string ToString()
        {
            // The text is prefixed with the type name; for example, an item with text "Meeting"
            // shows as "LLTimeLineListItem : Meeting".
            return "LLTimeLineListItem : " + PText;
        }

    }
}
