/*
 * Event data wrapping one GestureInfo. The setter lets a handler replace it, and later handlers
 * reading the same instance see the new value.
 */
using System;

namespace SYSALIN.Controls.Grid.Touch
{
    public class GestureEventArgs : EventArgs
    {
        private GestureInfo gestureInfo;

        /// <summary>
        /// Ctor
        /// </summary>
        /// <param name="gestureInfo"></param>
        public GestureEventArgs(GestureInfo gestureInfo)
        {
            this.gestureInfo = gestureInfo;
        }

        public GestureInfo GestureInfo
        {
            get
            {
                return gestureInfo;
            }
            set
            {
                gestureInfo = value;
            }
        }
    }
}
