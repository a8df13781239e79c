/*
 * Carries a SwitchState to event handlers; the parameterless constructor leaves State at its
 * default value.
 */
using System;
using SYSALIN.Controls.Grid.Slider;

namespace SYSALIN.Controls.Grid.Events
{
    public class SwitchEventArgs : EventArgs
    {
        private SwitchState state;

        public SwitchEventArgs()
        {}

        public SwitchEventArgs(SwitchState state)
        {
            this.state = state;
        }

        public SwitchState State
        {
            get { return state; }
        }
    }
}
