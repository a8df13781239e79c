' Makes a thumbnail for a file through the Windows shell. The desktop folder parses the file's
' directory into an item ID list and binds it to a folder object. That folder parses the file name
' and supplies an image extractor, which renders a square bitmap at the requested size and colour
' depth. The bitmap is copied into a managed Image, and the ID lists, string buffer and bitmap
' handle are all released.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing.Imaging

Public Class ShellInterop

    <DllImport("shell32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function SHGetDesktopFolder(<Out()> ByRef ppshf As IShellFolder) As Integer
    End Function

    <DllImport("gdi32.dll")> _
    Friend Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

End Class
Module ThumbnailGeneration


    Function GetThumbnailImage(ByVal fileName As String, ByVal longestEdge As Integer, ByVal colorDepth As Integer) As Image

        ' full path to folder
        Dim folderName As String = Path.GetDirectoryName(fileName)
        ' filename (without path)
        Dim itemName As String = Path.GetFileName(fileName)

        ' Get desktop IShellFolder 
        Dim desktop As IShellFolder = Nothing
        ShellInterop.SHGetDesktopFolder(desktop)

        ' Get folder IShellFolder from desktop IShellFolder 
        Dim folderPidl As IntPtr
        Dim folder As IShellFolder = Nothing
        ' Parsing returns a shell-allocated ID list in folderPidl, which is released later with
        ' FreeCoTaskMem.
        desktop.ParseDisplayName(IntPtr.Zero, IntPtr.Zero, folderName, Nothing, folderPidl, Nothing)
        Dim riid As New Guid("000214E6-0000-0000-C000-000000000046")
        desktop.BindToObject(folderPidl, IntPtr.Zero, riid, folder)

        ' get IExtractImage from folder IShellFolder 
        Dim itemPidl As IntPtr
        ' The name is parsed relative to the folder, so itemPidl holds one relative item, matching
        ' the count of 1 passed to GetUIObjectOf.
        folder.ParseDisplayName(IntPtr.Zero, IntPtr.Zero, itemName, Nothing, itemPidl, Nothing)
        Dim iextrimgGuid As New Guid("BB2E617C-0920-11d1-9A0B-00C04FC2D6C1")
        Dim iextrimg As IExtractImage = Nothing
        folder.GetUIObjectOf(IntPtr.Zero, 1, itemPidl, iextrimgGuid, Nothing, iextrimg)

        ' The Size of the image 
        Dim sz As New SIZE
        ' The requested extraction size is longestEdge by longestEdge pixels.
        sz.cx = longestEdge
        sz.cy = longestEdge

        ' Get location and extract image 
        Dim flags As IEIFLAG = IEIFLAG.IEIFLAG_ORIGSIZE Or IEIFLAG.IEIFLAG_QUALITY

        Dim strBuf As IntPtr
        Dim bufsize As Integer = 200
        ' Reserves room for 200 two-byte characters, the length passed to GetLocation for the
        ' location text it writes.
        strBuf = Marshal.AllocHGlobal(bufsize * 2)

        Dim bmp As New IntPtr
        Try
            ' Any exception from GetLocation or Extract is swallowed, so bmp stays zero and the
            ' function returns Nothing.
            iextrimg.GetLocation(strBuf, bufsize, Nothing, sz, colorDepth, flags)
            iextrimg.Extract(bmp)
        Catch e As Exception

        End Try
        Marshal.FreeHGlobal(strBuf)
        Marshal.FreeCoTaskMem(folderPidl)
        Marshal.FreeCoTaskMem(itemPidl)

        If Not bmp.Equals(IntPtr.Zero) Then
            Dim img As Image = Image.FromHbitmap(bmp)
            ' FromHbitmap copies the pixels into img, so the GDI handle can be deleted before img
            ' is returned.
            ShellInterop.DeleteObject(bmp)
            Return img
        Else : Return Nothing
        End If


    End Function


End Module
