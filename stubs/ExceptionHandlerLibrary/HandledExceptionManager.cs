// Stands in for ExceptionHandlerLibrary (a friendly exception dialog library that no registry serves):
// HandledExceptionManager shows what failed, how the user is affected, what to do and the exception's text.
// No mail is sent: EmailError only records the caller's choice.
using System;
using System.Text;
using System.Windows.Forms;

namespace ExceptionHandlerLibrary
{
    public static class HandledExceptionManager
    {
        public enum UserErrorDefaultButton { Default = 0, Button1 = 1, Button2 = 2, Button3 = 3 }

        public static bool EmailError { get; set; } = true;

        public static DialogResult ShowDialog(string whatHappened, string howUserAffected, string whatUserCanDo, Exception objException,
            MessageBoxButtons buttons = MessageBoxButtons.OK, MessageBoxIcon icon = MessageBoxIcon.Warning,
            UserErrorDefaultButton defaultButton = UserErrorDefaultButton.Default)
        {
            var text = new StringBuilder();
            text.AppendLine("What happened:").AppendLine(whatHappened).AppendLine();
            text.AppendLine("How this will affect you:").AppendLine(howUserAffected).AppendLine();
            text.AppendLine("What you can do about it:").AppendLine(whatUserCanDo);
            if (objException != null)
                text.AppendLine().AppendLine("More details:").Append(objException.GetType().FullName).Append(": ").Append(objException.Message);
            MessageBoxDefaultButton button = defaultButton == UserErrorDefaultButton.Button2 ? MessageBoxDefaultButton.Button2
                : defaultButton == UserErrorDefaultButton.Button3 ? MessageBoxDefaultButton.Button3 : MessageBoxDefaultButton.Button1;
            return MessageBox.Show(text.ToString(), Application.ProductName + " - " + whatHappened, buttons, icon, button);
        }
    }
}
