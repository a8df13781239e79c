/*
 * Validator contract: parse and format values, supply a default, and filter keystrokes, where
 * CheckKey may rewrite both the key and the caret position.
 */
#region Using Directives


#endregion

namespace Draterio.Windows.Forms.v1.ListLib
{
    interface IValidator
    {
        object Parse(string value);
        bool CheckKey(string text, ref char keyChar, ref int caretPos);
        string ToString(object value);
        object Default { get;}
        string GetDefString(object value);
    }
}
