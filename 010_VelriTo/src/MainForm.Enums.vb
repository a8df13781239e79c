' Declares two enumerations inside MainForm, one naming binary file fields and one naming tab
' pages.
Option Strict Off
Option Explicit On

Imports SHDocVw
Imports WinForms = System.Windows.Forms


Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Members get implicit values by declaration order, from 0 (id) to 14 (URL), so inserting or
    ''' reordering members shifts later values.
    ''' </summary>
    Friend Enum eBinaryFileInfoField
        id
        Title
        Description
        File_Name
        File_Ext
        Date_Uploaded
        File_Size
        version
        FileCreationDateTime
        DateLastModified
        document_blob
        HashData
        Thumbnail
        Contents
        URL

    End Enum
    ''' <summary>
    ''' Values run from 0 (Files) to 8 (FoundEmail).
    ''' </summary>
    Private Enum enumTabPages
        Files
        Email
        AllFiles
        AllEmail
        FoundDocuments
        TaggedDocuments
        Settings
        FilesArchive
        FoundEmail

    End Enum


End Class
