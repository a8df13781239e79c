Imports ExceptionHandlerLibrary

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub fSearchCriterion_SearchClicked() Handles fSearchCriterion.SearchClicked
        If _traceIt Then Tracer(Nothing)
        Dim FilesEmpty As Boolean = False
        Dim EmailEmpty As Boolean = False
        If fSearchCriterion.SearchText.Length = 0 Then
            MsgBox("You must enter a key word to search for", MsgBoxStyle.Information, "No key word supplied.")
            Exit Sub
        End If
        ' Switches to the results tab before either query runs, so the grids fill in view and stay
        ' on that tab even if a query fails.
        ElTab1.SelectedTabPageIndex = enumTabPages.FoundDocuments
        Dim whereClause1 As String = ""
        Dim Sql As String
        ' The column order here fixes the indices used below: 0 id, 1 title, 2 description, 3
        ' file_name, 4 file_ext, 5 date_uploaded, 6 file_size, 7 version. Adding or reordering a
        ' column means renumbering the header assignments.
        Sql = "SELECT BinaryFileInfo.id, BinaryFileInfo.title, BinaryFileInfo.description, BinaryFileInfo.file_name, BinaryFileInfo.file_ext, BinaryFileInfo.date_uploaded, BinaryFileInfo.file_size, BinaryFileInfo.version "
        Sql += "FROM BinaryFileInfo  "
        ' The access table is joined only for the Enterprise edition on SQL Server, and the same
        ' condition guards the access filter appended after the criteria. The two must change
        ' together, or the filter names a table that is not in the query.
        If _EnterpriseVersion And _SQLEdition <> SQLDatabaseType.VistaDB Then
            Sql += "LEFT OUTER JOIN  BinaryFileInfo_Access ON BinaryFileInfo.id = BinaryFileInfo_Access.binaryfileinfo_id "
        End If
        Sql += "Where ("

        ' The first criterion always forms the opening group and is tested against four columns
        ' with the operator from LikeEquals. Single quotes are doubled so the text stays inside
        ' its literal. For example, a search for O'Neil becomes '%O''Neil%', and each column is
        ' compared with that value.
        Sql += "(Contents " & fSearchCriterion.LikeEquals & " '%" & Replace(fSearchCriterion.SearchText, "'", "''") & "%' "
        Sql += "or Title " & fSearchCriterion.LikeEquals & " '%" & Replace(fSearchCriterion.SearchText, "'", "''") & "%' "
        Sql += "or File_Name " & fSearchCriterion.LikeEquals & " '%" & Replace(fSearchCriterion.SearchText, "'", "''") & "%' "
        Sql += "or Description " & fSearchCriterion.LikeEquals & " '%" & Replace(fSearchCriterion.SearchText, "'", "''") & "%') "

        ' Each extra criterion is added only when its text is non-empty. It forms its own
        ' four-column group, joined to what came before by its own AndOr operator and compared
        ' with its own LikeEquals operator. Criteria 1 to 4 repeat the same pattern, so a change
        ' to one block usually belongs in all four, and also in the e-mail query below.
        If fSearchCriterion.SearchText1.Length > 0 Then
            Sql += fSearchCriterion.AndOr1 & " (Contents " & fSearchCriterion.LikeEquals1 & " '%" & Replace(fSearchCriterion.SearchText1, "'", "''") & "%' "
            Sql += "or Title " & fSearchCriterion.LikeEquals1 & " '%" & Replace(fSearchCriterion.SearchText1, "'", "''") & "%' "
            Sql += "or File_Name " & fSearchCriterion.LikeEquals1 & " '%" & Replace(fSearchCriterion.SearchText1, "'", "''") & "%' "
            Sql += "or Description " & fSearchCriterion.LikeEquals1 & " '%" & Replace(fSearchCriterion.SearchText1, "'", "''") & "%') "
        End If
        If fSearchCriterion.SearchText2.Length > 0 Then
            Sql += fSearchCriterion.AndOr2 & " (Contents " & fSearchCriterion.LikeEquals2 & " '%" & Replace(fSearchCriterion.SearchText2, "'", "''") & "%' "
            Sql += "or Title " & fSearchCriterion.LikeEquals2 & " '%" & Replace(fSearchCriterion.SearchText2, "'", "''") & "%' "
            Sql += "or File_Name " & fSearchCriterion.LikeEquals2 & " '%" & Replace(fSearchCriterion.SearchText2, "'", "''") & "%' "
            Sql += "or Description " & fSearchCriterion.LikeEquals2 & " '%" & Replace(fSearchCriterion.SearchText2, "'", "''") & "%') "
        End If
        If fSearchCriterion.SearchText3.Length > 0 Then
            Sql += fSearchCriterion.AndOr3 & " (Contents " & fSearchCriterion.LikeEquals3 & " '%" & Replace(fSearchCriterion.SearchText3, "'", "''") & "%' "
            Sql += "or Title " & fSearchCriterion.LikeEquals3 & " '%" & Replace(fSearchCriterion.SearchText3, "'", "''") & "%' "
            Sql += "or File_Name " & fSearchCriterion.LikeEquals3 & " '%" & Replace(fSearchCriterion.SearchText3, "'", "''") & "%' "
            Sql += "or Description " & fSearchCriterion.LikeEquals3 & " '%" & Replace(fSearchCriterion.SearchText3, "'", "''") & "%') "
        End If
        If fSearchCriterion.SearchText4.Length > 0 Then
            Sql += fSearchCriterion.AndOr4 & " (Contents " & fSearchCriterion.LikeEquals4 & " '%" & Replace(fSearchCriterion.SearchText4, "'", "''") & "%' "
            Sql += "or Title " & fSearchCriterion.LikeEquals4 & " '%" & Replace(fSearchCriterion.SearchText4, "'", "''") & "%' "
            Sql += "or File_Name " & fSearchCriterion.LikeEquals4 & " '%" & Replace(fSearchCriterion.SearchText4, "'", "''") & "%' "
            Sql += "or Description " & fSearchCriterion.LikeEquals4 & " '%" & Replace(fSearchCriterion.SearchText4, "'", "''") & "%') "
        End If
        ' Closes the parenthesis opened after Where. All criterion groups therefore sit inside one
        ' bracket, and the Enterprise filters that follow apply to the whole search, not just the
        ' last group.
        Sql += ") "
        If _EnterpriseVersion And _SQLEdition <> SQLDatabaseType.VistaDB Then
            Sql += "AND (BinaryFileInfo.deleted = 0 OR BinaryFileInfo.deleted IS NULL) " 'If deleted is 0 then the user is viewing files they have not yet deleted (put in recycle bin)
            ' SQL gives AND precedence over OR, so this reads as (canRead and this user's access
            ' row) or (this user added the file). The outer parentheses keep that OR from escaping
            ' the AND joining it to the search and deleted conditions.
            Sql += "AND ((BinaryFileInfo_Access.canRead = 1) AND (BinaryFileInfo_Access.UserID = " & _UserID & ") OR (BinaryFileInfo.added_by = " & _UserID & "))"
        End If
        ' oSql is declared as Object, so ConnectionString and GetDataTable are bound late and
        ' resolve on whichever class is created. The same instance runs the e-mail query later, so
        ' it must stay set up for both searches.
        Dim oSql As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oSql = New VistaDBSQLText()
            oSql.ConnectionString = _gCN
        Else
            oSql = New SQLServer()
            oSql.ConnectionString = _cnSQLServer
        End If
        Try

            Dim _dt As DataTable = Nothing
            ' Unbinds the grid before the query runs, so a failed query leaves an empty grid
            ' rather than the previous search's results.
            GridSearchFiles.DataSource = Nothing
            _dt = oSql.GetDataTable(Sql)
            ' FilesEmpty becomes True only when the query succeeds with zero rows. If the query
            ' throws, it stays False, so the final "nothing found" message is not shown for a
            ' failed search.
            If _dt.Rows.Count = 0 Then FilesEmpty = True
            GridSearchFiles.SuspendLayout()
            GridSearchFiles.BeginInit()
            Try
                ' Removes the columns generated for the previous result set. Binding the new table
                ' then regenerates exactly the eight selected columns, and the fixed indices below
                ' hold.
                GridSearchFiles.DataSource = Nothing
                GridSearchFiles.Columns.Clear()
            Catch ex As Exception
            End Try
            GridSearchFiles.Dock = DockStyle.Fill
            ' Failures in the layout block are swallowed, so column formatting problems never
            ' block the rest of the search or the e-mail query.
            Try
                Dim fillIsEmpty As Boolean = False
                GridSearchFiles.DataSource = _dt
                GridSearchFiles.Columns(0).Visible = False
                Dim rowsadded As Integer = _dt.Rows.Count
                With GridSearchFiles
                    .RowsDefaultCellStyle.BackColor = Color.White
                    .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .MultiSelect = False
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .VirtualMode = False
                End With

                ' The Title column is frozen so it stays visible while the user scrolls
                ' horizontally. It is also given the name "Title", so code can reach it by name
                ' instead of by index.
                Dim widthSet As Boolean = False
                Dim col As Integer = 0
                GridSearchFiles.Columns(col).HeaderText = "id"
                GridSearchFiles.Columns(col).Visible = False
                col += 1
                GridSearchFiles.Columns(col).HeaderText = "Title"
                GridSearchFiles.Columns(col).Frozen = True
                GridSearchFiles.Columns(col).Name = ("Title")
                GridSearchFiles.Columns(2).HeaderText = "Description"
                GridSearchFiles.Columns(3).HeaderText = "File Name"
                GridSearchFiles.Columns(4).HeaderText = "File Ext"
                GridSearchFiles.Columns(5).HeaderText = "Date Uploaded"
                GridSearchFiles.Columns(6).HeaderText = "File Size"
                GridSearchFiles.Columns(7).HeaderText = "Ver"
                ' Width is only raised, never lowered. A Title column already wider than 350 keeps
                ' its width, and a narrower one grows to 350.
                If GridSearchFiles.Columns(1).Width < 350 Then GridSearchFiles.Columns(1).Width = 350

                ' Keeps the id from the first row of the result in _GridSearchPKID, matching the
                ' row the grid shows first.
                _GridSearchPKID = CInt(_dt.Rows(0)(0))
            Catch ex As Exception
            End Try

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("fSearchCriterion_SearchClicked()", "The file search could not be completed, so the file results may be missing.", "Try the search again. If the problem continues, check the database connection.", ex, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try


        ' These calls run after the Try, so BeginInit and SuspendLayout are always balanced here
        ' whether the query succeeded or failed.
        GridSearchFiles.EndInit()
        GridSearchFiles.ResumeLayout()

        Try
            ' The e-mail query mirrors the file query, but it tests Subject, contents, Recipients
            ' and FromEmail, and it honours the same criteria, operators and quote doubling. The
            ' selected columns are id, hasAttachments, FromEmail, Subject, Recipients,
            ' ReceivedOrSentDate, file_name, file_ext, date_uploaded, file_size and version.
            Sql = "SELECT BinaryEmailInfo.id , BinaryEmailInfo.hasAttachments , BinaryEmailInfo.FromEmail , BinaryEmailInfo.Subject , BinaryEmailInfo.Recipients , BinaryEmailInfo.ReceivedOrSentDate , BinaryEmailInfo.file_name , BinaryEmailInfo.file_ext , BinaryEmailInfo.date_uploaded , BinaryEmailInfo.file_size , BinaryEmailInfo.version "
            Sql += "FROM BinaryEmailInfo "
            If _EnterpriseVersion And _SQLEdition <> SQLDatabaseType.VistaDB Then
                Sql += "LEFT OUTER JOIN  BinaryEmailInfo_Access ON BinaryEmailInfo.id = BinaryEmailInfo_Access.BinaryEmailInfo_id "
            End If
            Sql += "Where ("
            Sql += "(Subject " & fSearchCriterion.LikeEquals & " '%" & Replace(fSearchCriterion.SearchText, "'", "''") & "%' "
            Sql += "or contents " & fSearchCriterion.LikeEquals & " '%" & Replace(fSearchCriterion.SearchText, "'", "''") & "%' "
            Sql += "or Recipients " & fSearchCriterion.LikeEquals & " '%" & Replace(fSearchCriterion.SearchText, "'", "''") & "%' "
            Sql += "or FromEmail " & fSearchCriterion.LikeEquals & " '%" & Replace(fSearchCriterion.SearchText, "'", "''") & "%') "
            If fSearchCriterion.SearchText1.Length > 0 Then
                Sql += fSearchCriterion.AndOr1 & " (Subject " & fSearchCriterion.LikeEquals1 & " '%" & Replace(fSearchCriterion.SearchText1, "'", "''") & "%' "
                Sql += "or contents " & fSearchCriterion.LikeEquals1 & " '%" & Replace(fSearchCriterion.SearchText1, "'", "''") & "%' "
                Sql += "or Recipients " & fSearchCriterion.LikeEquals1 & " '%" & Replace(fSearchCriterion.SearchText1, "'", "''") & "%' "
                Sql += "or FromEmail " & fSearchCriterion.LikeEquals1 & " '%" & Replace(fSearchCriterion.SearchText1, "'", "''") & "%') "
            End If
            If fSearchCriterion.SearchText2.Length > 0 Then
                Sql += fSearchCriterion.AndOr2 & " (Subject " & fSearchCriterion.LikeEquals2 & " '%" & Replace(fSearchCriterion.SearchText2, "'", "''") & "%' "
                Sql += "or Contents " & fSearchCriterion.LikeEquals2 & " '%" & Replace(fSearchCriterion.SearchText2, "'", "''") & "%' "
                Sql += "or Recipients " & fSearchCriterion.LikeEquals2 & " '%" & Replace(fSearchCriterion.SearchText2, "'", "''") & "%' "
                Sql += "or FromEmail " & fSearchCriterion.LikeEquals2 & " '%" & Replace(fSearchCriterion.SearchText2, "'", "''") & "%') "
            End If
            If fSearchCriterion.SearchText3.Length > 0 Then
                Sql += fSearchCriterion.AndOr3 & " (Subject " & fSearchCriterion.LikeEquals3 & " '%" & Replace(fSearchCriterion.SearchText3, "'", "''") & "%' "
                Sql += "or Contents " & fSearchCriterion.LikeEquals3 & " '%" & Replace(fSearchCriterion.SearchText3, "'", "''") & "%' "
                Sql += "or Recipients " & fSearchCriterion.LikeEquals3 & " '%" & Replace(fSearchCriterion.SearchText3, "'", "''") & "%' "
                Sql += "or FromEmail " & fSearchCriterion.LikeEquals3 & " '%" & Replace(fSearchCriterion.SearchText3, "'", "''") & "%') "
            End If
            If fSearchCriterion.SearchText4.Length > 0 Then
                Sql += fSearchCriterion.AndOr4 & " (Subject " & fSearchCriterion.LikeEquals4 & " '%" & Replace(fSearchCriterion.SearchText4, "'", "''") & "%' "
                Sql += "or Contents " & fSearchCriterion.LikeEquals4 & " '%" & Replace(fSearchCriterion.SearchText4, "'", "''") & "%' "
                Sql += "or Recipients " & fSearchCriterion.LikeEquals4 & " '%" & Replace(fSearchCriterion.SearchText4, "'", "''") & "%' "
                Sql += "or FromEmail " & fSearchCriterion.LikeEquals4 & " '%" & Replace(fSearchCriterion.SearchText4, "'", "''") & "%') "
            End If

            Sql += ") "
            If _EnterpriseVersion And _SQLEdition <> SQLDatabaseType.VistaDB Then
                Sql += "AND (BinaryEmailInfo.deleted = 0 OR BinaryEmailInfo.deleted IS NULL) " 'If deleted is 0 then the user is viewing emails they have not yet deleted (put in recycle bin)
                ' Uses the same precedence as the file filter: a row passes when this user has a
                ' readable access entry or is the one who added the e-mail.
                Sql += "AND ((BinaryEmailInfo_Access.canRead = 1) AND (BinaryEmailInfo_Access.UserID = " & _UserID & ") OR (BinaryEmailInfo.added_by = " & _UserID & "))"
            End If

            Dim _dt As DataTable = Nothing
            GridSearchEmail.DataSource = Nothing
            ' Reuses the connection configured for the file search.
            _dt = oSql.GetDataTable(Sql)
            ' As with files, EmailEmpty is set only on a successful query that returns no rows.
            If _dt.Rows.Count = 0 Then EmailEmpty = True
            GridSearchEmail.SuspendLayout()
            GridSearchEmail.BeginInit()
            Try
                GridSearchEmail.DataSource = Nothing
                GridSearchEmail.Columns.Clear()
            Catch ex As Exception
            End Try
            GridSearchEmail.Dock = DockStyle.Fill
            Try
                Dim fillIsEmpty As Boolean = False
                Dim rowsadded As Integer = _dt.Rows.Count

                Try

                    If Not _dt Is Nothing Then


                        With GridSearchEmail
                            .Dock = DockStyle.Fill
                            ' The e-mail grid runs in virtual mode with an extra unbound image
                            ' column, unlike the file grid. The image column's cells take no value
                            ' from _dt.
                            .VirtualMode = True
                            'Adds an additional image column to the grid
                            Dim column As New DataGridViewImageColumn
                            ' The image column is added before DataSource is set, so it sits at
                            ' index 0 and the generated columns follow it. Every index below is
                            ' therefore one more than the column's position in the SELECT list.
                            ' For example, FromEmail is third in the query and appears here as
                            ' Columns(3), "From".
                            .Columns.Add(column)
                            .RowsDefaultCellStyle.BackColor = Color.White
                            .AlternatingRowsDefaultCellStyle.BackColor = Color.AliceBlue
                            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                            .DataSource = _dt
                            .Columns(0).Width = 18
                            ' Index 1 is the e-mail id and index 2 is hasAttachments. Both are
                            ' hidden but stay in the row for code that reads them.
                            .Columns(1).Visible = False
                            .Columns(2).Visible = False
                            .Columns(3).HeaderText = "From"
                            .Columns(3).Width = 100
                            .Columns(4).HeaderText = "Subject"
                            .Columns(4).Width = 200
                            .Columns(5).HeaderText = "Recipient(s)"
                            .Columns(5).Width = 140
                            .Columns(6).HeaderText = "Sent/Received"
                            .Columns(6).Width = 100
                            .Columns(7).HeaderText = "File Name"
                            .Columns(8).HeaderText = "File Ext"
                            .Columns(9).HeaderText = "Date Uploaded"
                            .Columns(10).HeaderText = "File Size"
                            ' Index 11 is version, the last of the eleven selected columns.
                            .Columns(11).Visible = False
                            ' The e-mail results allow several selected rows, whereas the file
                            ' results allow only one.
                            .MultiSelect = True
                            .AllowUserToAddRows = False
                            .AllowUserToDeleteRows = False
                        End With
                    End If

                Catch ex As Exception
                    HandledExceptionManager.EmailError = False
                    HandledExceptionManager.ShowDialog("LoadEmailGrid()", "The email search results could not be displayed correctly.", "Try the search again. If the problem continues, restart the application.", ex, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try

                Dim emailsIsEmpty As Boolean = False 'I Dont need to know here if emails are == 0 as this is really how many emails are currently displayed not how many exist in the database

                ' Stores the id of the first e-mail row, which is at DataTable column 0 and not
                ' grid column 0, since the grid's column 0 is the image column.
                If Not _dt Is Nothing Then _GridEmailSearchPKID = CInt(_dt.Rows(0)(0))

            Catch ex As Exception
            End Try
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("fSearchCriterion_SearchClicked()", "The email search could not be completed, so the email results may be missing.", "Try the search again. If the problem continues, check the database connection.", ex, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        GridSearchEmail.EndInit()
        GridSearchEmail.ResumeLayout()


        ' The tab captions are built from the grids' row counts rather than the query results, so
        ' a search that failed shows a count of zero. _SearchCriterionExists is set only when at
        ' least one file row is present.
        If GridSearchFiles.Rows.Count > 0 Then
            Try
                _SearchCriterionExists = True
                ' Reselects the grid's current first selected row. An exception here, for example
                ' when nothing is selected, is ignored.
                GridSearchFiles.SelectedRows(0).Selected = True
            Catch ex As Exception
            End Try
            ElTab5.TabPages(0).Text = "File(s) (" & GridSearchFiles.Rows.Count.ToString & ")"
        Else
            ElTab5.TabPages(0).Text = "File(s) (0)"
        End If
        If GridSearchEmail.Rows.Count > 0 Then
            Try
                GridSearchEmail.SelectedRows(0).Selected = True
            Catch ex As Exception
            End Try
            ElTab5.TabPages(1).Text = "Email(s) (" & GridSearchEmail.Rows.Count.ToString & ")"
        Else
            ElTab5.TabPages(1).Text = "Email(s) (0)"
        End If

        ' Processes pending messages and repaints the form, so the updated grids and tab captions
        ' show before any modal message box appears.
        System.Windows.Forms.Application.DoEvents()
        Refresh()

        ' Only when both searches succeed with no rows does the dialog stay open with a message.
        ' In every other case, including a query that failed, the criterion form is closed through
        ' its close handler.
        If FilesEmpty And EmailEmpty Then
            MsgBox("No file(s) or Email(s) matching this criterion were found.", MsgBoxStyle.Information, "No files found")
        Else
            fSearchCriterion_CloseClicked()
        End If

    End Sub


End Class
