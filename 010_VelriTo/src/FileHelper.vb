' Deletes files or their category links from the database and adds new categories, by staging
' named stored procedures and their parameters on a provider object chosen at run time. Each
' method first picks either the VistaDB procedure wrapper with _gCN or the SQL Server wrapper with
' _cnSQLServer, according to _SQLEdition, and builds parameter objects whose column type comes
' from DbType or SqlDbType for that same edition. Calls on the wrapper follow a pattern: name the
' procedure, clear the parameter list, add each parameter, then execute. Because the wrapper and
' parameter objects are held as Object, every member call on them is resolved late, at run time.
' Failures are shown to the user through HandledExceptionManager with e-mailing turned off, and
' are not rethrown to the caller.
Imports ExceptionHandlerLibrary
Public Class FileHelper
    Private _ConnectionString As String = ""
    Private _oProgressStatus As System.Windows.Forms.Form
    Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
        End Set
    End Property
    Friend Property ProgressStatus() As System.Windows.Forms.Form
        Get
            Return _oProgressStatus
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            _oProgressStatus = value
        End Set
    End Property
    ''' <summary>
    ''' Handles each selected file ID in turn. A positive ID with vSelectedNode 0, the "All
    ''' Categories" node, stages a full delete of the file; a positive ID with any other node stages
    ''' removal of the file from that one category only. IDs of zero or less take a separate path
    ''' that looks up link rows for the ID and node and deletes each one. Every iteration ends with
    ''' one more execution of whatever procedure is staged at that point.
    ''' </summary>
    Friend Sub DeleteFilesFromDatabase(ByVal vSelectedPKIDs As ArrayList, ByVal vSelectedNode As Integer)
        Dim oSS As Object = Nothing
        Dim oSP As Object = Nothing
        Dim iNodeItem As Integer = 0
        Dim iCount As Integer = 0
        Dim iTotalItemCount As Integer = 0
        Dim sNamespaceQualifiedClass As String = ""
        ' The edition decides both the wrapper class and which enum the column types come from;
        ' the same check is repeated wherever a parameter object is made, so a VistaDB wrapper is
        ' only ever given DbType values and SQL Server only SqlDbType values.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            'Store Procedures
            oSS = New VistaDBStoredProcs()
            oSS.ConnectionString = _gCN
            'Stored Procedure Parameters
            oSP = New VistaDBStoredProcs.VistadbParams()
        Else
            'Store Procedures
            oSS = New SQLStoredProcedures()
            oSS.ConnectionString = _cnSQLServer
            'Stored Procedure Parameters
            oSP = New SQLdbParams()
        End If
        ' Starts as the number of selected IDs and, after each item, is set to the number handled
        ' so far; with three IDs it holds 3, then 1, 2 and 3.
        iTotalItemCount = vSelectedPKIDs.Count
        ' Any exception from one item ends the whole loop, so later IDs in the list are not
        ' attempted; the error is shown in a dialog and the method returns normally.
        Try
            With oSS
                ' For Each converts each ArrayList element to Integer, so an element that cannot
                ' be converted throws and goes to the Catch below.
                For Each iItemPKD As Integer In vSelectedPKIDs
                    If iItemPKD > 0 Then
                        '===============================================================================================================================
                        '************TO DELETE A FILE FROM THE DB, WE MUST DECREMENT THE REFERENCE COUNTER IN THE BINARY FILES TABLE**********
                        '===============================================================================================================================
                        Dim oRowBFTC_1 As DataRow
                        Dim strVersionNumber As String = ""
                        ' The file's version is read first, keyed on the same ID; the loop below
                        ' keeps the value from the last row returned, and an empty result leaves
                        ' it as "".
                        .StoredProcedureName = "sp_s_VersionNumber"
                        .ClearParams()
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            oSP.ColumnDataType = DbType.Int32
                        Else
                            oSP.ColumnDataType = SqlDbType.Int
                        End If

                        oSP.Direction = ParameterDirection.Input
                        oSP.ParamName = "@BinaryFileID"
                        oSP.SourceColumn = "id"
                        oSP.ColumnDataValue = iItemPKD
                        .Add(oSP)
                        Dim oDS_1 As New DataSet()
                        ' The wrapper's ExecuteNonQuery is used here for the DataSet it returns;
                        ' if that DataSet has no table, indexing Tables(0) throws and the item
                        ' goes to the Catch.
                        oDS_1 = .ExecuteNonQuery
                        For Each oRowBFTC_1 In oDS_1.Tables(0).Rows
                            strVersionNumber = oRowBFTC_1.Item("version").ToString
                        Next

                        ' Neither branch executes anything itself; each only stages a procedure
                        ' and its parameters, and the call at the end of the loop body runs them.
                        If vSelectedNode = 0 Then
                            'Delete regardless of the node selected.  The node is always "All Categories".
                            .ClearParams()
                            ' A new parameter object is created before each Add, so no object
                            ' already placed in the parameter list is changed by the assignments
                            ' that follow.
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                oSP = New VistaDBStoredProcs.VistadbParams()
                            Else
                                oSP = New SQLdbParams()
                            End If

                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                oSP.ColumnDataType = DbType.Int32
                            Else
                                oSP.ColumnDataType = SqlDbType.Int
                            End If
                            oSP.Direction = ParameterDirection.Input
                            oSP.ParamName = "@BinaryFileID"
                            oSP.SourceColumn = "binary_file_id"
                            oSP.ColumnDataValue = iItemPKD
                            .Add(oSP)
                            sNamespaceQualifiedClass = "sp_u_DeleteFilesFromDB"

                            .StoredProcedureName = sNamespaceQualifiedClass
                        Else
                            ' This branch stages two parameters, the file ID and the selected
                            ' category, so the procedure receives the exact file-to-category link
                            ' to remove.
                            sNamespaceQualifiedClass = "sp_u_BinaryFilesToCategoriesDelete"

                            .StoredProcedureName = sNamespaceQualifiedClass
                            .ClearParams()
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                oSP = New VistaDBStoredProcs.VistadbParams()
                            Else
                                oSP = New SQLdbParams()
                            End If

                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                oSP.ColumnDataType = DbType.Int32
                            Else
                                oSP.ColumnDataType = SqlDbType.Int
                            End If
                            oSP.Direction = ParameterDirection.Input
                            oSP.ParamName = "@BinaryFileID"
                            oSP.SourceColumn = "binary_file_id"
                            oSP.ColumnDataValue = iItemPKD
                            .Add(oSP)

                            '================================================================================================================================================
                            '************TO DELETE A FILE FROM THE REfERENCED PATHS TABLE, WE MUST DECREMENT THE REFERENCE COUNTER IN THE BINARY FILES TABLE**********
                            '================================================================================================================================================

                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                oSP = New VistaDBStoredProcs.VistadbParams()
                            Else
                                oSP = New SQLdbParams()
                            End If

                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                oSP.ColumnDataType = DbType.Int32
                            Else
                                oSP.ColumnDataType = SqlDbType.Int
                            End If
                            oSP.Direction = ParameterDirection.Input
                            oSP.ParamName = "@CategoryID"
                            oSP.SourceColumn = "CategoryID"
                            ' vSelectedNode is passed straight through as the category ID, so the
                            ' node value given by the caller must be the category's key.
                            oSP.ColumnDataValue = vSelectedNode
                            .Add(oSP)
                        End If
                    Else


                        ' IDs of zero or less reach this branch. The lookup takes the ID as
                        ' @BinaryFileID and the node as @CatID, a different parameter name from
                        ' the @CategoryID used above.
                        .ClearParams()
                        'Look up the BinaryFilesToCategories records for this file and category.
                        '===============================================================================================================

                        sNamespaceQualifiedClass = "sp_s_BinaryFilesToCategoriesForCategoryAndFile"

                        .StoredProcedureName = sNamespaceQualifiedClass
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            oSP = New VistaDBStoredProcs.VistadbParams()
                        Else
                            oSP = New SQLdbParams()
                        End If

                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            oSP.ColumnDataType = DbType.Int32
                        Else
                            oSP.ColumnDataType = SqlDbType.Int
                        End If
                        oSP.Direction = ParameterDirection.Input
                        oSP.ParamName = "@BinaryFileID"
                        oSP.SourceColumn = "binary_file_id"
                        oSP.ColumnDataValue = iItemPKD
                        .Add(oSP)
                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            oSP = New VistaDBStoredProcs.VistadbParams()
                        Else
                            oSP = New SQLdbParams()
                        End If

                        If _SQLEdition = SQLDatabaseType.VistaDB Then
                            oSP.ColumnDataType = DbType.Int32
                        Else
                            oSP.ColumnDataType = SqlDbType.Int
                        End If
                        oSP.Direction = ParameterDirection.Input
                        oSP.ParamName = "@CatID"
                        oSP.SourceColumn = "categoryid"
                        oSP.ColumnDataValue = vSelectedNode
                        .Add(oSP)
                        Dim oDS As DataSet
                        oDS = .ExecuteNonQuery
                        Dim oRowBFTC As DataRow
                        '***************************THIS QUERY SHOULD RETURN ONE OR MORE ROWS**********************************************************************************
                        For Each oRowBFTC In oDS.Tables(0).Rows
                            .ClearParams()
                            sNamespaceQualifiedClass = "sp_u_DeleteFilesBinaryFilesToCategories"

                            .StoredProcedureName = sNamespaceQualifiedClass
                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                oSP = New VistaDBStoredProcs.VistadbParams()
                            Else
                                oSP = New SQLdbParams()
                            End If

                            If _SQLEdition = SQLDatabaseType.VistaDB Then
                                oSP.ColumnDataType = DbType.Int32
                            Else
                                oSP.ColumnDataType = SqlDbType.Int
                            End If
                            oSP.Direction = ParameterDirection.Input
                            oSP.ParamName = "@BinaryFileID"
                            oSP.SourceColumn = "id"
                            oSP.ColumnDataValue = oRowBFTC.Item("id")
                            .Add(oSP)
                            .ExecuteNonQuery()


                        Next
                    End If
                    ' Runs once per item after either branch. For a positive ID this is the only
                    ' execution of the staged delete or unlink. On the other path the procedure
                    ' still staged is run again: the last row's delete, or the lookup itself when
                    ' it returned no rows.
                    .ExecuteNonQuery()
                    iCount += 1
                    iTotalItemCount = iCount
                Next
            End With
        Catch ex As Exception
            ' Errors are shown to the user and not sent by e-mail; since nothing is rethrown, the
            ' caller cannot tell from the call that deletion stopped part way.
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("DeleteFilesFromDatabase()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
        End Try

    End Sub
    ''' <summary>
    ''' Inserts a category under intParentID and returns its new ID as read back from the query
    ''' results. The return value is only assigned after a successful parse, so any failure leaves
    ''' the Integer default of 0.
    ''' </summary>
    Friend Function InsertNewCategory(ByVal CategoryName As String, ByVal intParentID As Integer) As Integer
        Dim intCategoryID As Integer = 0
        Dim oSSRecent As Object = Nothing
        Dim oSPRecent As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            'Store Procedures
            oSSRecent = New VistaDBStoredProcs()
            oSSRecent.ConnectionString = _gCN
            'Stored Procedure Parameters
            oSPRecent = New VistaDBStoredProcs.VistadbParams()
        Else
            'Store Procedures
            oSSRecent = New SQLStoredProcedures()
            oSSRecent.ConnectionString = _cnSQLServer
            'Stored Procedure Parameters
            oSPRecent = New SQLdbParams()
        End If

        With oSSRecent
            Try
                Dim iCount As Integer = 0

                ' Parameters are added in this order: @ParentID, @CategoryName,
                ' @CategoryDescription, @CategoryPKID as output, @NodeImageIndex, then @UserID.
                .ClearParams()
                .StoredProcedureName = "sp_i_Categories"

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent.ColumnDataType = DbType.Int32
                Else
                    oSPRecent.ColumnDataType = SqlDbType.Int
                End If
                oSPRecent.Direction = ParameterDirection.Input
                oSPRecent.ParamName = "@ParentID"
                oSPRecent.SourceColumn = "parent_id"
                oSPRecent.ColumnDataValue = CInt(intParentID)
                .Add(oSPRecent)

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent = New VistaDBStoredProcs.VistadbParams()
                Else
                    oSPRecent = New SQLdbParams()
                End If

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent.ColumnDataType = DbType.String
                Else
                    ' On SQL Server the name is typed VarChar, the non-Unicode string type.
                    oSPRecent.ColumnDataType = SqlDbType.VarChar
                End If
                oSPRecent.Direction = ParameterDirection.Input
                oSPRecent.ParamName = "@CategoryName"
                oSPRecent.SourceColumn = "node_text"
                oSPRecent.ColumnDataValue = CategoryName
                .Add(oSPRecent)

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent = New VistaDBStoredProcs.VistadbParams()
                Else
                    oSPRecent = New SQLdbParams()
                End If

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent.ColumnDataType = DbType.String
                Else
                    oSPRecent.ColumnDataType = SqlDbType.VarChar
                End If
                oSPRecent.Direction = ParameterDirection.Input
                oSPRecent.ParamName = "@CategoryDescription"
                oSPRecent.SourceColumn = "node_description"
                ' The description is not supplied by the caller; it is filled with today's date as
                ' a short date string, whose format follows the current culture.
                oSPRecent.ColumnDataValue = FormatDateTime(Now, DateFormat.ShortDate)
                .Add(oSPRecent)
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent = New VistaDBStoredProcs.VistadbParams()
                Else
                    oSPRecent = New SQLdbParams()
                End If

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent.ColumnDataType = DbType.Int32
                Else
                    oSPRecent.ColumnDataType = SqlDbType.Int
                End If
                ' The new ID is declared as an output parameter with no input value, but this
                ' method reads the ID from the ExecuteQuery result strings below rather than from
                ' this parameter.
                oSPRecent.Direction = ParameterDirection.Output
                oSPRecent.ParamName = "@CategoryPKID"
                oSPRecent.SourceColumn = "id"
                oSPRecent.ColumnDataValue = Nothing
                .Add(oSPRecent)

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent = New VistaDBStoredProcs.VistadbParams()
                Else
                    oSPRecent = New SQLdbParams()
                End If
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent.ColumnDataType = DbType.Int32
                Else
                    oSPRecent.ColumnDataType = SqlDbType.Int
                End If

                oSPRecent.Direction = ParameterDirection.Input
                oSPRecent.ParamName = "@NodeImageIndex"
                oSPRecent.SourceColumn = "node_image_index"
                ' A parent of 0 marks a top-level category, which selects the top-node icon index;
                ' any other parent selects the sub-node index.
                If intParentID = 0 Then
                    'ADD THE APPROPRIATE ICON FOR THE TOP FOLDER...THIS IS A CATEGORY NOT ON DISK AND CANNOT BE SET FROM THE CATEGORY WINDOW********
                    oSPRecent.ColumnDataValue = _DefaultIconForTopNode
                Else
                    'ADD THE APPROPRIATE ICON FOR THE SUBFOLDERS...THIS IS A CATEGORY NOT ON DISK AND CANNOT BE SET FROM THE CATEGORY WINDOW********
                    oSPRecent.ColumnDataValue = _DefaultIconForSubNode
                End If
                .Add(oSPRecent)
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent = New VistaDBStoredProcs.VistadbParams()
                Else
                    oSPRecent = New SQLdbParams()
                End If
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oSPRecent.ColumnDataType = DbType.Int32
                Else
                    oSPRecent.ColumnDataType = SqlDbType.Int
                End If

                oSPRecent.Direction = ParameterDirection.Input
                oSPRecent.ParamName = "@UserID"
                oSPRecent.SourceColumn = "Added_By"
                ' _UserID is recorded as the user who added the category.
                oSPRecent.ColumnDataValue = _UserID
                .Add(oSPRecent)
                Dim arrResults As ArrayList = Nothing
                Dim strSplit As String
                ' A failed query is passed on to the outer Catch, which shows the dialog with the
                ' original exception, and the function returns 0.
                Try
                    arrResults = .ExecuteQuery
                Catch ex As Exception
                    Throw
                End Try
                ' Each result string is expected in the form id=<number>; Replace strips every
                ' "id=" and CInt converts the rest, so "id=17" becomes "17" and then 17. With
                ' several entries the last one wins, and an empty list leaves 0. A non-numeric
                ' remainder, or a Nothing list, throws into the outer Catch.
                For Each cEntry As String In arrResults
                    strSplit = cEntry
                    strSplit = Replace(strSplit, "id=", "")
                    intCategoryID = CInt(strSplit)
                Next
                ' Assigning to the function name sets the return value without leaving the
                ' function; it is only reached once every step above has succeeded.
                InsertNewCategory = intCategoryID
            Catch ex As Exception
                HandledExceptionManager.EmailError = False
                ' After the dialog the function ends without assigning a result, so it returns 0.
                HandledExceptionManager.ShowDialog("InsertNewCategory()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, HandledExceptionManager.UserErrorDefaultButton.Default)
            End Try
        End With


    End Function
End Class
