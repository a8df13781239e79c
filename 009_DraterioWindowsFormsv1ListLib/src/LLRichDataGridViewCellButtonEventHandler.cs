/*
 * Handler signature taking a sender and the cell button click event arguments.
 */
#region Using Directives

using System;

#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public delegate void LLRichDataGridViewCellButtonClickEventHandler(Object sender, LLRichDataGridViewCellButtonClickEventArgs e);

}
