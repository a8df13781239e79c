' Lets the user clear the check-out status of, or delete, the files selected in any of the form's
' file grids. One shared routine handles each action, and each grid has a click handler that
' passes its grid in. Both routines confirm with a message box, then walk the grid's selected
' rows, read the first cell as the row's id, and run SQL only for rows that pass their checks.
' Afterwards they clear the file detail panel, reload the grids and reload the details from the
' same grid. Deletion picks its database classes by _SQLEdition and acts differently for Pro,
' Enterprise and archive rows.
Imports System.Data
Imports System.Data.SqlClient
Imports Draterio.Windows.Forms.v1.EntryLib
Imports VistaDB.Provider
Imports VistaDB.DDA
Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports ExceptionHandlerLibrary
Imports System.Drawing.Color
Imports System.Text.RegularExpressions.Regex
Imports System.Globalization.CultureInfo



Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works against SQL Server only (_cnSQLServer), whatever _SQLEdition is. A row is reset only
    ''' when the current user added the file or holds its check-out; other rows are skipped without
    ''' notice, as the first message tells the user.
    ''' </summary>
    Private Sub UnDoCheckOut(oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView)


        Dim db As Object = New SQLServer
        db.ConnectionString = _cnSQLServer

        MsgBox("Only files that you are the Owner of or have checked-out yourself will have Un-do Check-Out applied." & vbCrLf & _
               "Files that are selected by not Checked-Out will be unaffected.", vbInformation, "Un-do Check-Out")

        ' Answering No leaves every row untouched and skips the grid reload as well.
        If MsgBox("Are you certain you want to remove the check-out status for the selected file(s)?", MsgBoxStyle.YesNo, "Undo Check-Out") = MsgBoxResult.Yes Then
            Dim x As Integer
            Dim isCheckedOutById As String
            Dim sSQL As String
            For x = 0 To oGrid.SelectedRows.Count - 1

                ' Cells(0) holds the BinaryFileInfo id; each lookup for that id is a separate
                ' query.
                isCheckedOutById = db.DBLookUp("CheckedOutByID", "BinaryFileInfo", "id = " & oGrid.SelectedRows.Item(x).Cells(0).Value, "")
                Dim isCheckedOutBy, AddedBy As String
                isCheckedOutBy = db.DBLookUp("CheckedOutBy", "BinaryFileInfo", "id = " & oGrid.SelectedRows.Item(x).Cells(0).Value, "")
                AddedBy = db.DBLookUp("added_by", "BinaryFileInfo", "id = " & oGrid.SelectedRows.Item(x).Cells(0).Value, "")
                ' Both values are compared as strings with _UserID, e.g. a file added by user 7
                ' but checked out by user 9 is still reset for user 7 as its owner.
                If AddedBy = _UserID Or isCheckedOutById = _UserID Then
                    ' All four check-out columns are cleared together, so the file reads as not
                    ' checked out with no leftover holder or date.
                    sSQL = "Update BinaryFileInfo Set isCheckedOut = 0, CheckedOutByID = NULL, DateCheckedOut = NULL, CheckedOutBy = NULL where id = " & oGrid.SelectedRows.Item(x).Cells(0).Value
                    db.ExecuteNonQuery(sSQL)

                End If
            Next
            ' The detail panel is cleared before the grids reload and refilled last, from oGrid's
            ' selection once its rows have been reloaded.
            ClearBinaryFileInfo()
            LoadGrid()
            LoadGridAllFiles()
            LoadBinaryFileInfo(oGrid)

        End If



    End Sub

    ''' <summary>
    ''' Each handler sends the shared routine its own grid, so one routine serves all four grids.
    ''' </summary>
    Private Sub GridFiles_UndoCheckOut_Click(sender As Object, e As EventArgs) Handles GridFiles_UndoCheckOut.Click

        UnDoCheckOut(GridFiles)

    End Sub

    Private Sub GridAllFiles_UnDoCheckout_Click(sender As Object, e As EventArgs) Handles GridAllFiles_UnDoCheckout.Click

        UnDoCheckOut(GridAllFiles)

    End Sub

    Private Sub GridSearch_UndoCheckOut_Click(sender As Object, e As EventArgs) Handles GridSearch_UndoCheckOut.Click

        UnDoCheckOut(GridSearchFiles)

    End Sub

    Private Sub GridTagged_UndoCheckOut_Click(sender As Object, e As EventArgs) Handles GridTagged_UndoCheckOut.Click

        UnDoCheckOut(GridTaggedFiles)

    End Sub

    ''' <summary>
    ''' ArchiveGrid True means the selected rows are BinaryFilesArchive entries rather than files;
    ''' the warning text and the SQL both change with it.
    ''' </summary>
    Private Sub DeleteSelectedFiles(oGrid As Draterio.Windows.Forms.v1.ListLib.LLRichDataGridView, Optional ByVal ArchiveGrid As Boolean = False)

        If _traceIt Then Tracer(Nothing)

        ' Any exception ends the whole batch and is shown. Rows handled before it stay changed,
        ' and the grids are not refreshed.
        Try

            Dim s As String = ""
            Dim gCount As Integer


            ' Only the file warning mentions that archived versions go too, since deleting a file
            ' also touches its archive rows.
            If Not ArchiveGrid Then
                s = "Warning!  You are about to delete one or more files from the Document Manager." & vbCrLf & _
                  "Archived versions of these files will also be deleted." & vbCrLf & vbCrLf & _
                  "Only files that you own or have permission to delete will be deleted." & _
                  "Are you sure you want to delete the file(s)?"
            Else
                s = "Warning!  You are about to delete one or more ARCHIVED files from the Document Manager." & vbCrLf & _
                "Only files that you own or have permission to delete will be deleted." & _
                "Are you sure you want to delete the file(s)?"

            End If

            ' The database helper and the stored-procedure helper are both chosen by _SQLEdition,
            ' VistaDB using _gCN and every other edition _cnSQLServer.
            If MsgBox(s, MsgBoxStyle.YesNo, "Warning") = MsgBoxResult.Yes Then
                Dim x As Integer
                Dim db As Object = Nothing
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    db = New VistaDBSQLText
                    db.ConnectionString = _gCN
                Else
                    db = New SQLServer
                    db.ConnectionString = _cnSQLServer
                End If

                Dim sp, spParams As Object
                sp = Nothing
                spParams = Nothing

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    sp = New VistaDBStoredProcs
                    sp.ConnectionString = _gCN
                    spParams = New VistaDBStoredProcs.VistadbParams
                Else
                    sp = New SQLStoredProcedures
                    sp.ConnectionString = _cnSQLServer
                    spParams = New SQLdbParams
                End If

                gCount = oGrid.SelectedRows.Count


                For x = 0 To oGrid.SelectedRows.Count - 1
                    Dim thisID As Integer
                    Dim myNode As Integer

                    ' In the archive grid this is the archive entry's own id, not a file id.
                    thisID = oGrid.SelectedRows(x).Cells(0).Value

                    If Not NlTreeView1.SelectedNode Is Nothing Then myNode = NlTreeView1.SelectedNode.Key

                    Dim sFilename As String = db.DBLookup("File_Name + File_Ext", "BinaryFileInfo", "id=" & thisID, "")

                    Dim AddedBy As String

                    ' Only this SQL Server path looks up ownership and access; the VistaDB path
                    ' below acts on every selected row without such a lookup.
                    If Not _SQLEdition = SQLDatabaseType.VistaDB Then


                        ' An archive row's id is not a file id: its file, the one the archive grid was
                        ' loaded for (LoadArchiveGrid), decides who may delete it.
                        Dim fileID As Integer = If(ArchiveGrid, CInt(_SelectedPKIDS.Item(0)), thisID)
                        AddedBy = db.DBLookUp("added_by", "BinaryFileInfo", "id = " & fileID, "")
                        Dim canDelete As String = db.DBLookUp("canDelete", "BinaryFileInfo_Access", "binaryfileinfo_id=" & fileID & " And UserID = " & _UserID, "")

                        ' An empty lookup (no access row for this user) or any other text becomes
                        ' "False", so only an exact "True" grants the right to delete.
                        If Not canDelete = "True" Then canDelete = "False"

                        ' Owner or granted user may proceed, e.g. added_by 5 with _UserID 5 passes
                        ' even when canDelete is "False".
                        If AddedBy = _UserID Or canDelete = "True" Then

                            If Not ArchiveGrid Then
                                ' Pro removes rows outright: the file, then its archived versions,
                                ' then its access entries.
                                If _ProVersion Then

                                    db.ExecuteNonQuery("DELETE FROM BinaryFileInfo Where ID = " & thisID)
                                    db.ExecuteNonQuery("DELETE FROM BinaryFilesArchive Where binary_file_id = " & thisID)
                                    db.ExecuteNonQuery("Delete From BinaryFileInfo_Access Where binaryfileinfo_id = " & thisID)
                                Else
                                    ' Here the edition test is already met, so _EnterpriseVersion
                                    ' decides. Enterprise marks the file and its archives deleted
                                    ' with date and user instead of removing them, yet still
                                    ' removes the access entries. With neither Pro nor Enterprise
                                    ' set, a file row is left as it is.
                                    If Not _SQLEdition = SQLDatabaseType.VistaDB And _EnterpriseVersion Then
                                        ' Now is written in ISO 8601 form, which the server
                                        ' reads in any language. Single quotes in the user name are doubled so
                                        ' the name cannot end the SQL literal, and a missing name
                                        ' is stored as empty.
                                        db.ExecuteNonQuery("UPDATE BinaryFileInfo Set deleted = 1, date_deleted = '" & SQLDateText(Now) & "', deleted_by = '" & If(_UserName, "").Replace("'", "''") & "' Where ID = " & thisID)
                                        db.ExecuteNonQuery("UPDATE BinaryFilesArchive Set deleted = 1, date_deleted = '" & SQLDateText(Now) & "', deleted_by = '" & If(_UserName, "").Replace("'", "''") & "' Where binary_file_id = " & thisID)
                                        db.ExecuteNonQuery("Delete From BinaryFileInfo_Access Where binaryfileinfo_id = " & thisID)
                                    End If

                                End If

                            Else
                                ' Archive rows are only marked deleted, in any edition, matched by
                                ' the archive entry's own id.
                                db.ExecuteNonQuery("UPDATE BinaryFilesArchive Set deleted = 1, date_deleted = '" & SQLDateText(Now) & "', deleted_by = '" & If(_UserName, "").Replace("'", "''") & "' Where ID = " & thisID)
                                db.ExecuteNonQuery("Delete From BinaryFileInfo_Access Where binaryfileinfo_id = " & thisID)

                            End If

                        End If

                    Else


                        ' sp_d_BinaryFile gets the file id as one Int32 input parameter @id; a new
                        ' parameter object is built for each row so it carries that row's thisID.
                        If Not ArchiveGrid Then
                            sp.StoredProcedureName = "sp_d_BinaryFile"
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                spParams = New VistaDBStoredProcs.VistadbParams
                            Else
                                spParams = New SQLdbParams
                            End If
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                spParams.ColumnDataType = DbType.Int32
                            Else
                                spParams.ColumnDataType = SqlDbType.Int
                            End If

                            spParams.Direction = ParameterDirection.Input
                            spParams.ParamName = "@id"
                            spParams.SourceColumn = "id"
                            spParams.ColumnDataValue = thisID
                            sp.Add(spParams)
                            sp.ExecuteNonQuery()

                            ' The file's archived copies are removed after the stored
                            ' procedure runs.
                            db.ExecuteNonQuery("Delete From BinaryFilesArchive Where binary_file_id = " & thisID)

                        Else
                            ' Only this one archive entry is removed by its id; the file and its
                            ' other versions stay.
                            db.ExecuteNonQuery("Delete From BinaryFilesArchive Where ID = " & thisID)


                        End If

                    End If

                Next
                ' The refresh runs once after the loop, and only when no row raised an exception.
                ClearBinaryFileInfo()
                LoadAllGrids()

                LoadBinaryFileInfo(oGrid)
            End If


        Catch ex As Exception
            ' Any failure in the batch ends here; the dialog names this routine and shows the
            ' exception.
            HandledExceptionManager.ShowDialog("DeleteSelectedFiles()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Each delete handler passes its own grid; only the archive grid's handler passes True.
    ''' </summary>
    Private Sub GridFiles_DeleteSelected_Click(sender As Object, e As EventArgs) Handles GridFiles_DeleteSelected.Click

        DeleteSelectedFiles(GridFiles)

    End Sub

    Private Sub GridAllFiles_DeleteSelected_Click(sender As Object, e As EventArgs) Handles GridAllFiles_DeleteSelected.Click

        DeleteSelectedFiles(GridAllFiles)
    End Sub

    Private Sub GridSearch_DeleteSelected_Click(sender As Object, e As EventArgs) Handles GridSearch_DeleteSelected.Click

        DeleteSelectedFiles(GridSearchFiles)

    End Sub

    Private Sub GridTagged_DeleteSelected_Click(sender As Object, e As EventArgs) Handles GridTagged_DeleteSelected.Click

        DeleteSelectedFiles(GridTaggedFiles)


    End Sub

    Private Sub ArchiveGridDeleteSelectedFiles_Click(sender As Object, e As EventArgs) Handles ArchiveGridDeleteSelectedFiles.Click

        DeleteSelectedFiles(GridArchive, True)

    End Sub
End Class
