// Stands in for ExceptionHandlerLibrary's UnhandledExceptionManager: hooks the application's UI-thread and
// app-domain exceptions and shows them through HandledExceptionManager (or on the console). No mail is sent.
using System;
using System.Threading;
using System.Windows.Forms;

namespace ExceptionHandlerLibrary
{
    public static class UnhandledExceptionManager
    {
        static bool _consoleApp;

        public static bool SendEmail { get; set; } = true;

        public static void AddHandler(bool blnConsoleApp = false)
        {
            _consoleApp = blnConsoleApp;
            Application.ThreadException -= OnThreadException;
            Application.ThreadException += OnThreadException;
            AppDomain.CurrentDomain.UnhandledException -= OnUnhandledException;
            AppDomain.CurrentDomain.UnhandledException += OnUnhandledException;
        }

        static void OnThreadException(object sender, ThreadExceptionEventArgs e) { Report(e.Exception); }

        static void OnUnhandledException(object sender, UnhandledExceptionEventArgs e) { Report(e.ExceptionObject as Exception); }

        static void Report(Exception ex)
        {
            const string what = "An unexpected error occurred.";
            if (_consoleApp)
                Console.Error.WriteLine(what + Environment.NewLine + ex);
            else
                HandledExceptionManager.ShowDialog(what, "The action you requested was not completed.",
                    "Save your work and restart the application if the problem continues.", ex, MessageBoxButtons.OK, MessageBoxIcon.Stop);
        }
    }
}
