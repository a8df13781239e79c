/*
 * Handler signature taking a sender and the filter event arguments.
 */
using System;

namespace Draterio.Windows.Forms.v1.ListLib
{
    public delegate void LLRichDataGridViewFilterChangedEventHandler(Object sender, LLRichDataGridViewFilterEventArgs e);
}
