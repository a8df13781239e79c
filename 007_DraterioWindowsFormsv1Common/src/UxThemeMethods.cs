/*
 * Declares native entry points for Windows visual-style work, mostly from uxtheme.dll, plus two
 * image-list functions from comctl32.dll and GetDesktopWindow from user32.dll. Every member is
 * static extern and calls straight into native code through platform invoke. The usual Win32
 * sequence opens a theme handle with OpenThemeData for a window and class list, passes that handle
 * to the GetTheme queries, and releases it with CloseThemeData. String outputs are written into
 * caller-supplied StringBuilder buffers whose capacity must cover the character count passed
 * alongside them.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Text;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// P/Invoke methods for UxTheme.dll that contains XPStyles management methods
    /// </summary>
    internal class UxThemeMethods
    {
        // Methods
        [DllImport("uxtheme.dll", EntryPoint = "OpenThemeData")]
        internal static extern IntPtr OpenThemeData(IntPtr hwnd, [MarshalAs(UnmanagedType.LPTStr)] string pszClassList);
        /// <summary>
        /// Each handle obtained from OpenThemeData should be passed here once when it is no longer
        /// needed.
        /// </summary>
        [DllImport("uxtheme.dll", EntryPoint = "CloseThemeData")]
        internal static extern void CloseThemeData(IntPtr hTheme);
        [DllImport("uxtheme.dll", EntryPoint = "EnableThemeDialogTexture")]
        internal static extern void EnableThemeDialogTexture(IntPtr hwnd, int dwFlags);
        [DllImport("uxtheme.dll", EntryPoint = "EnableTheming")]
        internal static extern void EnableTheming(bool fEnable);
        /// <summary>
        /// With CharSet.Auto the three buffers are marshaled as Unicode on NT-based Windows. Each
        /// count argument is in characters and should not exceed the matching StringBuilder's
        /// capacity.
        /// </summary>
        [DllImport("uxtheme.dll", CharSet = CharSet.Auto)]
        internal static extern void GetCurrentThemeName(StringBuilder pszThemeFileName, int dwMaxNameChars, StringBuilder pszColorBuff, int cchMaxColorChars, StringBuilder pszSizeBuff, int cchMaxSizeChars);
        [DllImport("uxtheme.dll", EntryPoint = "GetThemeAppProperties")]
        internal static extern int GetThemeAppProperties();
        [DllImport("uxtheme.dll")]
        internal static extern void GetThemeBool(IntPtr hTheme, int iPartId, int iStateId, int iPropId, out bool pfVal);
        /// <summary>
        /// colorRef receives a Win32 COLORREF with red in the low byte. ColorTranslator.FromWin32
        /// converts it to a System.Drawing.Color, whereas Color.FromArgb on the raw int would read
        /// the bytes in the wrong order.
        /// </summary>
        [DllImport("uxtheme.dll")]
        internal static extern void GetThemeColor(IntPtr hTheme, int iPartId, int iStateId, int propertyType, out int colorRef);
        /// <summary>
        /// Both string inputs are fixed to LPWStr, so they pass as Unicode whatever CharSet says.
        /// The result goes into pszValueBuff, up to cchMaxValChars characters.
        /// </summary>
        [DllImport("uxtheme.dll", CharSet = CharSet.Auto)]
        internal static extern void GetThemeDocumentationProperty([MarshalAs(UnmanagedType.LPWStr)] string pszThemeName, [MarshalAs(UnmanagedType.LPWStr)] string pszPropertyName, StringBuilder pszValueBuff, int cchMaxValChars);
        [DllImport("uxtheme.dll", EntryPoint = "GetThemeEnumValue")]
        internal static extern void GetThemeEnumValue(IntPtr hTheme, int iPartId, int iStateId, int iPropId, out int piVal);
        [DllImport("uxtheme.dll", CharSet = CharSet.Auto)]
        internal static extern void GetThemeFilename(IntPtr hTheme, int iPartId, int iStateId, int iPropId, StringBuilder pszThemeFilename, int cchMaxBuffChars);
        [DllImport("uxtheme.dll")]
        internal static extern void GetThemeInt(IntPtr hTheme, int iPartId, int iStateId, int iPropId, out int piVal);
        [DllImport("uxtheme.dll")]
        internal static extern void GetThemePosition(IntPtr hTheme, int iPartId, int iStateId, int iPropId, out Point pPoint);
        /// <summary>
        /// pOrigin is filled as a native enum value, so XPPropertyOrigin must keep a four-byte
        /// underlying type to match it.
        /// </summary>
        [DllImport("uxtheme.dll")]
        internal static extern void GetThemePropertyOrigin(IntPtr hTheme, int iPartId, int iStateId, int iPropId, out XPPropertyOrigin pOrigin);
        [DllImport("uxtheme.dll", CharSet = CharSet.Auto)]
        internal static extern void GetThemeString(IntPtr hTheme, int iPartId, int iStateId, int iPropId, StringBuilder pszBuff, int cchMaxBuffChars);
        [DllImport("uxtheme.dll")]
        internal static extern bool GetThemeSysBool(IntPtr hTheme, int iBoolID);
        /// <summary>
        /// Returns a COLORREF, the same layout as GetThemeColor's out value, so the same
        /// red-in-low-byte order applies.
        /// </summary>
        [DllImport("uxtheme.dll")]
        internal static extern int GetThemeSysColor(IntPtr hTheme, int iColorID);
        [DllImport("uxtheme.dll")]
        internal static extern IntPtr GetThemeSysColorBrush(IntPtr hTheme, int iColorID);
        [DllImport("uxtheme.dll")]
        internal static extern void GetThemeSysInt(IntPtr hTheme, int iIntID, out int piValue);
        [DllImport("uxtheme.dll")]
        internal static extern int GetThemeSysSize(IntPtr hTheme, int iSizeID);
        [DllImport("uxtheme.dll", CharSet = CharSet.Auto)]
        internal static extern void GetThemeSysString(IntPtr hTheme, int iStringID, StringBuilder pszStringBuff, int cchMaxStringChars);
        [DllImport("uxtheme.dll", EntryPoint = "GetWindowTheme")]
        internal static extern IntPtr GetWindowTheme(IntPtr hWnd);
        /// <summary>
        /// Plain bool returns are marshaled from the four-byte Win32 BOOL, with any nonzero value
        /// read as true.
        /// </summary>
        [DllImport("uxtheme.dll", EntryPoint = "IsAppThemed")]
        internal static extern bool IsAppThemed();
        [DllImport("uxtheme.dll", EntryPoint = "IsThemeActive")]
        internal static extern bool IsThemeActive();
        [DllImport("uxtheme.dll")]
        internal static extern bool IsThemeBackgroundPartiallyTransparent(IntPtr hTheme, int iPartId, int iStateId);
        [DllImport("uxtheme.dll", EntryPoint = "IsThemeDialogTextureEnabled")]
        internal static extern bool IsThemeDialogTextureEnabled();
        [DllImport("uxtheme.dll")]
        internal static extern bool IsThemePartDefined(IntPtr hTheme, int iPartId, int iStateId);
        [DllImport("uxtheme.dll", EntryPoint = "SetThemeAppProperties")]
        internal static extern void SetThemeAppProperties(int dwFlags);
        /// <summary>
        /// LPTStr strings marshal as Unicode on NT-based Windows. The two strings replace the
        /// application name and class list used when the window's theme data is looked up.
        /// </summary>
        [DllImport("uxtheme.dll", EntryPoint = "SetWindowTheme")]
        internal static extern void SetWindowTheme(IntPtr hwnd, [MarshalAs(UnmanagedType.LPTStr)] string pszSubAppName, [MarshalAs(UnmanagedType.LPTStr)] string pszSubIdList);
        /// <summary>
        /// Returns the index of the first added image, or -1 when the add fails.
        /// </summary>
        [DllImport("comctl32.dll", EntryPoint = "ImageList_Add")]
        internal static extern int ImageList_Add(IntPtr himl, IntPtr hbmImage, IntPtr hbmMask);
        /// <summary>
        /// cx and cy give each image's size in pixels, cInitial how many images to reserve, and
        /// cGrow how many slots to add when the list fills. flags is passed through unchanged as a
        /// bit set.
        /// </summary>
        [DllImport("comctl32.dll", EntryPoint = "ImageList_Create")]
        internal static extern IntPtr ImageList_Create(int cx, int cy, uint flags, int cInitial, int cGrow);
        [DllImport("user32.dll", EntryPoint = "GetDesktopWindow")]
        internal static extern IntPtr GetDesktopWindow();

        /// <summary>
        /// Private constructor: with only static members, the class is never instantiated, and it
        /// cannot be derived from outside itself.
        /// </summary>
        private UxThemeMethods()
        {
        }
    }
}
