/*
 * Event data carrying one EnTileAlign value, set at construction, that handlers can read and also
 * replace through the AlignState setter.
 */
using System;

namespace SYSALIN.Controls.Grid.Container {
    public class AlignEventArgs : EventArgs {
        private EnTileAlign alignState;
        public AlignEventArgs(EnTileAlign alignState) {
            this.alignState = alignState;
        }
        public EnTileAlign AlignState {
            get {
                return alignState;
            }
            set {
                alignState = value;
            }
        }
    }
}
