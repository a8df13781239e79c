/*
 * Declares an internal class Win32 that has no members.
 */
using System.Windows.Forms;
using System.Security.Permissions;

namespace TouchAPITest {
    class Win32 {
    }
}
