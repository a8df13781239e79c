' Copies or moves the files selected in the grid into the category currently selected in the tree.
' It runs when the form raises its GridDropOnTreeViewStarted event. For each selected row it makes
' one stored procedure call, through a VistaDB or SQL Server wrapper chosen from _SQLEdition. The
' value of fCopyOrMove.f decides whether that call is a copy or a move. Afterwards it reselects
' the target category in the tree and reloads the grid.
Imports Draterio.Windows.Forms.v1.ListLib
Imports Draterio.Windows.Forms.v1.NavigationLib

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

    ''' <summary>
    ''' Copy or Move the file.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EDMSTreeView_GridDropOnTreeViewStarted() Handles Me.GridDropOnTreeViewStarted
        ' Writes a trace entry only when _traceIt is set.
        If _traceIt Then : Tracer(Nothing) : End If

        ' sp and p are typed As Object, so members such as ConnectionString, Add and
        ' ColumnDataType are resolved at run time. This lets either database's wrapper and
        ' parameter classes be used through the same code.
        Dim sp, p As Object
        Dim loop1, loop2, OurDocumentID, GridDocumentID As Integer

        sp = Nothing
        p = Nothing
        ' VistaDB uses the _gCN connection with VistadbParams typed as DbType.Int32. Every other
        ' edition uses _cnSQLServer with SQLdbParams typed as SqlDbType.Int.
        If _SQLEdition = SQLDatabaseType.VistaDB Then

            sp = New VistaDBStoredProcs
            sp.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                p = New VistaDBStoredProcs.VistadbParams
            Else
                p = New SQLdbParams
            End If
        Else
            sp = New SQLStoredProcedures
            sp.ConnectionString = _cnSQLServer
            p = New SQLdbParams
        End If
        Try
            ' If no choice was made, the method leaves here. Because this Exit Sub is inside the
            ' Try, which has no Finally, the reselect and LoadGrid at the end are skipped too.
            If fCopyOrMove.f = "" Then Exit Sub
            sp.StoredProcedureName = "sp_u_CopyOrMoveFilesToAnotherCategory"
            ' The copy and move branches send the same four parameters. They differ only in the
            ' @CopyFile value, and the move branch also repaints the form after each call.
            If fCopyOrMove.f = "Copy" Then
                ' Sets the progress maximum to the number of selected rows, for example 3 when
                ' three rows are selected.
                fProgressStatus.ProgressMinorMax = GridFiles.SelectedRows.Count
                For loop1 = 0 To GridFiles.SelectedRows.Count - 1
                    sp.ClearParams()
                    ' Column 0 of each selected row holds the file id. If CInt cannot convert that
                    ' cell, an exception is raised and goes to the Catch below.
                    GridDocumentID = CInt(GridFiles.SelectedRows(loop1).Cells(0).Value)

                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p.ColumnDataType = DbType.Int32
                        Else
                            p.ColumnDataType = SqlDbType.Int
                        End If
                    Else
                        p.ColumnDataType = SqlDbType.Int
                    End If
                    ' @ReturnID is registered as an output parameter, starting at 0. Its result is
                    ' not read anywhere in this method.
                    p.Direction = ParameterDirection.Output
                    p.ParamName = "@ReturnID"
                    p.SourceColumn = "id"
                    p.ColumnDataValue = 0
                    sp.Add(p)

                    ' A new parameter object is created before @CopyFile is filled in. The next
                    ' settings then go onto a separate object instead of the one just passed to
                    ' sp.Add.
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p = New VistaDBStoredProcs.VistadbParams
                        Else
                            p = New SQLdbParams
                        End If
                    Else
                        p = New SQLdbParams
                    End If
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p.ColumnDataType = DbType.Int32
                        Else
                            p.ColumnDataType = SqlDbType.Int
                        End If
                    Else
                        p.ColumnDataType = SqlDbType.Int
                    End If
                    p.Direction = ParameterDirection.Input
                    p.ParamName = "@CopyFile"
                    p.SourceColumn = ""
                    ' 1 marks the call as a copy; the move branch sends 2 in this same parameter.
                    p.ColumnDataValue = 1
                    sp.Add(p)

                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p = New VistaDBStoredProcs.VistadbParams
                        Else
                            p = New SQLdbParams
                        End If
                    Else
                        p = New SQLdbParams
                    End If
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p.ColumnDataType = DbType.Int32
                        Else
                            p.ColumnDataType = SqlDbType.Int
                        End If
                    Else
                        p.ColumnDataType = SqlDbType.Int
                    End If
                    p.Direction = ParameterDirection.Input
                    p.ParamName = "@BinaryFileID"
                    p.SourceColumn = "binary_file_id"
                    ' Passes the file id taken from the current grid row.
                    p.ColumnDataValue = GridDocumentID
                    sp.Add(p)

                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p = New VistaDBStoredProcs.VistadbParams
                        Else
                            p = New SQLdbParams
                        End If
                    Else
                        p = New SQLdbParams
                    End If
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p.ColumnDataType = DbType.Int32
                        Else
                            p.ColumnDataType = SqlDbType.Int
                        End If
                    Else
                        p.ColumnDataType = SqlDbType.Int
                    End If
                    p.Direction = ParameterDirection.Input
                    p.ParamName = "@CatID"
                    p.SourceColumn = "categoryid"
                    ' _SelectedNodePKID is the target category's key. The same key is used at the
                    ' end to reselect that node.
                    p.ColumnDataValue = _SelectedNodePKID
                    sp.Add(p)
                    ' Each selected row gets its own call. With three rows, the procedure runs
                    ' three times, each time with the parameter list rebuilt after ClearParams.
                    sp.ExecuteNonQuery()
                Next
            End If
            ' Moves the selected files instead of copying them, using the same parameter sequence
            ' with @CopyFile set to 2.
            If fCopyOrMove.f = "Move" Then
                fProgressStatus.ProgressMinorMax = GridFiles.SelectedRows.Count
                For loop2 = 0 To GridFiles.SelectedRows.Count - 1
                    sp.ClearParams()
                    OurDocumentID = CInt(GridFiles.SelectedRows(loop2).Cells(0).Value)

                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p.ColumnDataType = DbType.Int32
                        Else
                            p.ColumnDataType = SqlDbType.Int
                        End If
                    Else
                        p.ColumnDataType = SqlDbType.Int
                    End If
                    p.Direction = ParameterDirection.Output
                    p.ParamName = "@ReturnID"
                    p.SourceColumn = "id"
                    p.ColumnDataValue = 0
                    sp.Add(p)

                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p = New VistaDBStoredProcs.VistadbParams
                        Else
                            p = New SQLdbParams
                        End If
                    Else
                        p = New SQLdbParams
                    End If
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p.ColumnDataType = DbType.Int32
                        Else
                            p.ColumnDataType = SqlDbType.Int
                        End If
                    Else
                        p.ColumnDataType = SqlDbType.Int
                    End If
                    p.Direction = ParameterDirection.Input
                    p.ParamName = "@CopyFile"
                    p.SourceColumn = ""
                    ' 2 marks the call as a move.
                    p.ColumnDataValue = 2
                    sp.Add(p)

                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p = New VistaDBStoredProcs.VistadbParams
                        Else
                            p = New SQLdbParams
                        End If
                    Else
                        p = New SQLdbParams
                    End If
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p.ColumnDataType = DbType.Int32
                        Else
                            p.ColumnDataType = SqlDbType.Int
                        End If
                    Else
                        p.ColumnDataType = SqlDbType.Int
                    End If
                    p.Direction = ParameterDirection.Input
                    p.ParamName = "@BinaryFileID"
                    p.SourceColumn = "binary_file_id"
                    ' Passes the id read from column 0 of the current selected row.
                    p.ColumnDataValue = OurDocumentID
                    sp.Add(p)

                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p = New VistaDBStoredProcs.VistadbParams
                        Else
                            p = New SQLdbParams
                        End If
                    Else
                        p = New SQLdbParams
                    End If
                    If _SQLEdition = SQLDatabaseType.VistaDB Then
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            p.ColumnDataType = DbType.Int32
                        Else
                            p.ColumnDataType = SqlDbType.Int
                        End If
                    Else
                        p.ColumnDataType = SqlDbType.Int
                    End If
                    p.Direction = ParameterDirection.Input
                    p.ParamName = "@CatID"
                    p.SourceColumn = "categoryid"
                    p.ColumnDataValue = _SelectedNodePKID
                    sp.Add(p)
                    sp.ExecuteNonQuery()
                    ' Repaints the form after each moved file, while the loop is still running.
                    Me.Refresh()
                Next
            End If
        Catch ex As Exception
            ' Any failure ends the loop at that row, and the message is shown under the "Copy or
            ' Move" caption. Files handled before that row stay copied or moved, because each row
            ' was already sent in its own ExecuteNonQuery call.
            System.Windows.Forms.MessageBox.Show(ex.Message, "Copy or Move", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
        ' Reselects the target category by key and then reloads the list, so the grid shows that
        ' category's contents. Both steps also run after a failure caught above, because the Catch
        ' shows the error and execution falls through to here.
        NlTreeView1.SelectedNode = NlTreeView1.FindNodeByKey(_SelectedNodePKID)
        LoadGrid()
    End Sub

End Class
