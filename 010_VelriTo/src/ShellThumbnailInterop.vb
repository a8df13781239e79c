Imports System.Runtime.InteropServices

' Shell thumbnail interop (Windows shell, shobjidl.h) used by ThumbnailGeneration.GetThumbnailImage.
' The vtable order of the COM interfaces is kept; slots that nothing calls take no arguments.

<ComImport(), Guid("000214E6-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
Public Interface IShellFolder
    ''' <summary>
    ''' ParseDisplayName turns a display name into a PIDL returned in ppidl, with pchEaten receiving
    ''' the count of characters parsed.
    ''' </summary>
    Sub ParseDisplayName(ByVal hwnd As IntPtr, ByVal pbc As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> ByVal pszDisplayName As String, ByRef pchEaten As Integer, ByRef ppidl As IntPtr, ByRef pdwAttributes As Integer)
    ''' <summary>
    ''' Removing or reordering any of these placeholder slots would shift every later method onto
    ''' the wrong native entry.
    ''' </summary>
    Sub EnumObjects()
    Sub BindToObject(ByVal pidl As IntPtr, ByVal pbc As IntPtr, ByRef riid As Guid, <MarshalAs(UnmanagedType.Interface)> ByRef ppv As IShellFolder)
    Sub BindToStorage()
    Sub CompareIDs()
    Sub CreateViewObject()
    Sub GetAttributesOf()
    ''' <summary>
    ''' ByRef apidl passes the address of one PIDL variable, which matches a cidl of 1.
    ''' </summary>
    Sub GetUIObjectOf(ByVal hwndOwner As IntPtr, ByVal cidl As Integer, ByRef apidl As IntPtr, ByRef riid As Guid, ByRef rgfReserved As Integer, <MarshalAs(UnmanagedType.Interface)> ByRef ppv As IExtractImage)
End Interface

<ComImport(), Guid("BB2E617C-0920-11d1-9A0B-00C04FC2D6C1"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
Public Interface IExtractImage
    ''' <summary>
    ''' GetLocation takes the requested thumbnail size and flags and must run before Extract.
    ''' </summary>
    Sub GetLocation(ByVal pszPathBuffer As IntPtr, ByVal cch As Integer, ByRef pdwPriority As Integer, ByRef prgSize As SIZE, ByVal dwRecClrDepth As Integer, ByRef pdwFlags As IEIFLAG)
    ''' <summary>
    ''' Extract returns an HBITMAP handle in phBmpThumbnail.
    ''' </summary>
    Sub Extract(ByRef phBmpThumbnail As IntPtr)
End Interface

<Flags()> _
Public Enum IEIFLAG As Integer
    IEIFLAG_ORIGSIZE = &H40
    IEIFLAG_QUALITY = &H200
End Enum

<StructLayout(LayoutKind.Sequential)> _
Public Structure SIZE
    ''' <summary>
    ''' Width and height in pixels.
    ''' </summary>
    Public cx As Integer
    Public cy As Integer
End Structure
