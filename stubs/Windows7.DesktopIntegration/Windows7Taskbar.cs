// Stands in for Windows7.DesktopIntegration (the Windows 7 taskbar progress library that no registry serves):
// there is no Windows taskbar under Mono, so setting the progress and its state does nothing visible.
using System.Windows.Forms;

namespace Windows7.DesktopIntegration
{
    public static class Windows7Taskbar
    {
        public enum ThumbnailProgressState { NoProgress = 0, Normal = 2 }
    }
}

namespace Windows7.DesktopIntegration.WindowsForms
{
    public static class WindowsFormsExtensions
    {
        public static void SetTaskbarProgress(this Form form, float percent) { }

        public static void SetTaskbarProgressState(this Form form, Windows7Taskbar.ThumbnailProgressState state) { }
    }
}
