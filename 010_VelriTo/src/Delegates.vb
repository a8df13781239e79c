' Delegates of MainForm's events and of its queued drop work, and the kind of a drop.

Public Delegate Sub LoadCompletedEventHandler()
Public Delegate Sub IllegalDropOnTopLevelDropBoxEventHandler()
Public Delegate Sub GridDropOnTreeViewStartedEventHandler()

''' <summary>
''' The work a drop handler queues with BeginInvoke(d, New Object() {files}).
''' </summary>
Public Delegate Sub DelegateOpenFile(ByVal files As String())

''' <summary>
''' Win32 LPPROGRESS_ROUTINE of CopyFileEx; the return value is 0 continue, 1 cancel, 2 stop,
''' 3 quiet.
''' </summary>
Public Delegate Function CopyProgressRoutine(ByVal TotalFileSize As Long, ByVal TotalBytesTransferred As Long, ByVal StreamSize As Long, ByVal StreamBytesTransferred As Long, ByVal dwStreamNumber As Integer, ByVal dwCallbackReason As Integer, ByVal hSourceFile As IntPtr, ByVal hDestinationFile As IntPtr, ByVal lpData As IntPtr) As Integer

''' <summary>
''' What a drop holds: folders only, files only, or both.
''' </summary>
Public Enum DroppedType
    Folder
    FilesOnly
    FolderAndFiles
End Enum
