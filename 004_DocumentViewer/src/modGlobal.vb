''' <summary>
''' Holds FileToOpen, the shared path DocumentViewer reads during Load.
''' </summary>
Friend Module modGlobal

    Public Property FileToOpen As String

End Module
