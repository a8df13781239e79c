' Holds the state of the folder properties form: folder identity, title and image settings as
' Friend properties, plus two helper objects whose events this class can handle.
Imports Draterio.Windows.Forms.v1.Common

Partial Public Class FolderProperties
    Inherits System.Windows.Forms.Form

    Friend Property TreeViewNode As Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode
    Friend Property FolderOwnerID As Integer
    Friend Property FolderID As Integer
    Friend Property FolderTitle As String
    Friend Property FolderImageKeyID As Integer
    Friend Property FolderImageList As ImageList

    '***************************************************************
    '***************************************************************
    '
    '   ADD EDIT USERS
    '   PERMISSIONS
    '
    '***************************************************************
    '***************************************************************
    Private WithEvents fTreeViewImageSelection As TreeViewImageSelection
    ''' <summary>
    ''' Because this is declared WithEvents, any Handles-clause handlers for it run only while this
    ''' field refers to an instance.
    ''' </summary>
    Private WithEvents fFolderPropertiesAddEditUsers As FolderPropertiesAddEditUser

End Class
