/*
 * Check and the static constructor are empty, so calling Check does nothing.
 */
namespace SYSALIN.Controls.Grid {
    class LicenseCheck {
        static LicenseCheck() {
        }
        internal static void Check() {
        }
    }
}
