/*
 * Handler signature taking a sender and the cell button drop-down event arguments.
 */
#region Using Directives

using System;

#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    public delegate void LLRichDataGridViewCellButtonDropDownEventHandler(Object sender, LLRichDataGridViewCellButtonDropDownEventArgs e);

}
