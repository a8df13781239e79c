' Brings the schema of a database of stored files, e-mails and categories forward from the version
' recorded in its DatabaseInfo table, through a chain of steps that each run only when the current
' version matches. Each step sends its table changes and stored-procedure definitions, writes the
' next version into DatabaseInfo, and then updates both the local version string and the global
' _gCurrentDBVersion so that the next If in the chain matches. The same T-SQL text goes to
' whichever backend the global _SQLEdition selects, through one late-bound command object created
' at the start. Progress text is written to the supplied ProgressStatus as the steps run.
Imports VistaDB
Imports VistaDB.DDA
Imports VistaDB.Provider

Module modSQLDBRoutines
    ''' <summary>
    ''' Applies every upgrade step from sCurrentDBVersion onward in one pass and returns True when
    ''' the chain ends. Each block rewrites sCurrentDBVersion before the next If tests it. So an
    ''' input of "2.15" runs the 2.15, 2.16, 2.17, 2.18 and 2.19 blocks and finishes at "2.20". An
    ''' input that matches no block, such as "2.20" or "1.0", runs nothing and still returns True.
    ''' sCurrentDBVersion is ByVal, so the caller sees the new version only through
    ''' _gCurrentDBVersion and the DatabaseInfo row.
    ''' </summary>
    Friend Function UpgradeSQLDB(ByVal sCurrentDBVersion As String, ByVal oProgressStatus As ProgressStatus) As Boolean
        ' No statement in the function sets this to False, so the result does not tell the caller
        ' which steps ran.
        Dim bolSuccess As Boolean = False
        Dim i As Integer = 0
        ' Reused for every statement. The first assignment of each new statement replaces the old
        ' text with =, and the following lines append to it, so a statement never carries text
        ' over from the one before.
        Dim strSQL As String = ""
        ' Declared As Object so the same calls bind late to either command class. Both classes
        ' must expose a ConnectionString property and an ExecuteNonQuery method that takes the SQL
        ' text, or the call fails at run time rather than at compile time.
        Dim cmdX As Object = Nothing

        ' The backend choice and both connection strings come from globals, which must be set
        ' before this function runs. Every later statement goes through the one object chosen
        ' here.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            cmdX = New VistaDBSQLText()
            cmdX.ConnectionString = _gCN
        Else
            ' Only ConnectionString and ExecuteNonQuery are used on this object, so it stands in
            ' for the other class purely through those two members.
            cmdX = New SQLServer()
            cmdX.ConnectionString = _cnSQLServer
        End If

        'Check for and upgrade the DB schema as needed
        oProgressStatus.HeaderText = "Checking for database schema updates... "
        ' Trim lets a stored value with spaces around it, such as " 2.2 ", still match. Otherwise
        ' the comparison is exact text, not numeric, so "2.10" and "2.1" are different versions.
        If Trim(sCurrentDBVersion) = "2.2" Then
            ' The action text is set before the step's statements run, so while they run the
            ' display names the step in progress.
            oProgressStatus.CurrentActionText = "Updating database schema to version 2.2"
            ' On SQL Server, ALTER TABLE ... ADD fails if the column already exists. Each step
            ' therefore expects the schema to be exactly what the previous version left.
            strSQL = "ALTER TABLE [DatabaseInfo] ADD ShowEmailTabs Bit NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            ' With no WHERE clause this sets the new flag on every DatabaseInfo row. Existing rows
            ' get 1 instead of the NULL that a newly added column starts with.
            strSQL = "Update [DatabaseInfo] SET ShowEmailTabs = 1"
            cmdX.ExecuteNonQuery(strSQL)

            ' The version stamp is written only after the step's other statements, so the stored
            ' version moves forward only once the whole step has been sent.
            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.3'"
            cmdX.ExecuteNonQuery(strSQL)

            ' Changing the local string is what lets the next If match. Without it the chain would
            ' stop after this step, even though the database row already says 2.3.
            sCurrentDBVersion = "2.3"
            ' Keeps the global equal to the value just written to DatabaseInfo; this and the table
            ' are the only places the new version leaves the function.
            _gCurrentDBVersion = "2.3"
        End If

        If Trim(sCurrentDBVersion) = "2.3" Then
            oProgressStatus.CurrentActionText = "Updating database schema to version 2.3"
            ' Added as a nullable int, so the UPDATE that follows has to fill in existing rows.
            strSQL = "ALTER TABLE [DatabaseInfo] ADD MaxPDFSize int NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            'We will set the max pdf file size to 30 MB by default.
            strSQL = "Update [DatabaseInfo] SET MaxPDFSize = 30"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.4'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.4"
            _gCurrentDBVersion = "2.4"
        End If

        If Trim(sCurrentDBVersion) = "2.4" Then
            oProgressStatus.CurrentActionText = "Updating database schema to version 2.4"
            ' DROP followed by CREATE replaces the procedure wholesale. It must already exist or
            ' the DROP fails, and between the two calls the procedure does not exist at all.
            strSQL = "DROP PROCEDURE [sp_s_FileExistsInCategory]"
            cmdX.ExecuteNonQuery(strSQL)

            ' CREATE and ALTER PROCEDURE must be the first statement in a T-SQL batch, and the
            ' body runs to the end of the batch, so each definition is sent in its own
            ' ExecuteNonQuery call. The vbCrLf after each fragment keeps tokens apart in the
            ' joined text.
            strSQL = "CREATE PROCEDURE [dbo].[sp_s_FileExistsInCategory] " & vbCrLf
            strSQL = strSQL + "@FileTitle VarChar(250) " & vbCrLf
            strSQL = strSQL + ",@categoryid Int " & vbCrLf
            strSQL = strSQL + "AS " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "SELECT      " & vbCrLf
            ' This fragment joins with & where its neighbours use +. With String operands both
            ' operators concatenate, so the resulting text is the same.
            strSQL = strSQL & "BinaryFileInfo.id " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.title " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.description " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.file_name " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.file_ext " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.date_uploaded " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.file_size " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.version " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.FileCreationDateTime " & vbCrLf
            strSQL = strSQL + ", BinaryFilesToCategories.CategoryID " & vbCrLf
            strSQL = strSQL + ", Categories.parent_id " & vbCrLf
            strSQL = strSQL + "FROM          " & vbCrLf
            strSQL = strSQL + "BinaryFilesToCategories  " & vbCrLf
            ' The inner joins drop any link whose file or category row is missing. The WHERE pairs
            ' the title with the category id, so the same title in another category does not
            ' match.
            strSQL = strSQL + "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id  " & vbCrLf
            strSQL = strSQL + "INNER JOIN Categories ON BinaryFilesToCategories.CategoryID = Categories.id " & vbCrLf
            strSQL = strSQL + "WHERE " & vbCrLf
            strSQL = strSQL + "(BinaryFileInfo.title = @FileTitle) AND (BinaryFilesToCategories.CategoryID = @categoryid) " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.5'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.5"
            _gCurrentDBVersion = "2.5"
        End If

        If Trim(sCurrentDBVersion) = "2.5" Then
            oProgressStatus.CurrentActionText = "Updating database schema to version 2.5"
            ' These columns are added before the 2.6 step, because that step's procedures insert
            ' into added_by and date_added and would fail on unknown columns if the columns came
            ' later.
            strSQL = "ALTER TABLE [Categories] ADD Added_By int NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            ' The date type keeps only the calendar day. The procedures fill it with GetDate(), so
            ' the time of day is dropped on conversion.
            strSQL = "ALTER TABLE [Categories] ADD Date_Added date NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.6'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.6"
            _gCurrentDBVersion = "2.6"
        End If

        If Trim(sCurrentDBVersion) = "2.6" Then
            oProgressStatus.CurrentActionText = "Updating database schema to version 2.6"
            ' ALTER PROCEDURE keeps the procedure's existing permissions and requires that it
            ' already exist, unlike the DROP/CREATE pair in the 2.4 step.
            strSQL = "ALTER PROCEDURE [dbo].[sp_i_Categories] " & vbCrLf
            strSQL = strSQL + "@ParentID Int " & vbCrLf
            strSQL = strSQL + ",@CategoryName VarChar(250) " & vbCrLf
            strSQL = strSQL + ",@CategoryDescription VarChar(100) " & vbCrLf
            strSQL = strSQL + ",@CategoryPKID Int OUT " & vbCrLf
            strSQL = strSQL + ",@NodeImageIndex Int " & vbCrLf
            strSQL = strSQL + ",@UserID Int " & vbCrLf
            strSQL = strSQL + "AS " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            ' VALUES map to the column list by position. node_image_index receives @NodeImageIndex
            ' and added_by receives @UserID, even though the parameters are declared in a
            ' different order.
            strSQL = strSQL + "Insert Into Categories (parent_id, node_text, node_description, node_image_index, added_by, date_added) " & vbCrLf
            strSQL = strSQL + "VALUES " & vbCrLf
            strSQL = strSQL + "(@ParentID, @CategoryName,@CategoryDescription,@NodeImageIndex, @UserID, GetDate()) " & vbCrLf
            ' SCOPE_IDENTITY returns the identity generated by this procedure's own insert. An
            ' insert made by a trigger on Categories therefore cannot change the id handed back
            ' through @CategoryPKID, which @@IDENTITY could.
            strSQL = strSQL + "set	@CategoryPKID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
            strSQL = strSQL + "End " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            ' Top-level nodes are always inserted with parent_id 0. sp_i_SubNode below takes the
            ' parent from @ParentNodeID, and apart from that the two inserts match.
            strSQL = "ALTER PROCEDURE [dbo].[sp_i_TopLevelNode] " & vbCrLf
            strSQL = strSQL + "@ID Int OUT " & vbCrLf
            strSQL = strSQL + ",@NodeText VarChar(250) " & vbCrLf
            strSQL = strSQL + ",@NodeImageIndex Int " & vbCrLf
            strSQL = strSQL + ",@UserID Int " & vbCrLf
            strSQL = strSQL + "AS " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "Insert into categories  " & vbCrLf
            strSQL = strSQL + "( " & vbCrLf
            strSQL = strSQL + "parent_id " & vbCrLf
            strSQL = strSQL + ", node_text " & vbCrLf
            strSQL = strSQL + ", isRadioButton " & vbCrLf
            strSQL = strSQL + ", isCheckBox " & vbCrLf
            strSQL = strSQL + ", node_image_index " & vbCrLf
            strSQL = strSQL + ", Added_By " & vbCrLf
            strSQL = strSQL + ", Date_Added " & vbCrLf
            strSQL = strSQL + ") values  " & vbCrLf
            strSQL = strSQL + "( " & vbCrLf
            strSQL = strSQL + "0 " & vbCrLf
            strSQL = strSQL + ",@NodeText " & vbCrLf
            ' isRadioButton and isCheckBox are stored as NULL for every node that this procedure
            ' or sp_i_SubNode creates.
            strSQL = strSQL + ",NULL " & vbCrLf
            strSQL = strSQL + ",NULL " & vbCrLf
            strSQL = strSQL + ",@NodeImageIndex  " & vbCrLf
            strSQL = strSQL + ",@UserID  " & vbCrLf
            strSQL = strSQL + ",GetDate()  " & vbCrLf
            strSQL = strSQL + ") " & vbCrLf
            strSQL = strSQL + "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            ' Needs @ParentNodeID to be the id of an existing category for the node to sit under
            ' it; nothing in this definition checks that the id exists.
            strSQL = "ALTER PROCEDURE [dbo].[sp_i_SubNode] " & vbCrLf
            strSQL = strSQL + "@ID Int OUT " & vbCrLf
            strSQL = strSQL + ",@ParentNodeID Int " & vbCrLf
            strSQL = strSQL + ",@NodeText VarChar(250) " & vbCrLf
            strSQL = strSQL + ",@NodeImageIndex Int " & vbCrLf
            strSQL = strSQL + ",@UserID Int " & vbCrLf
            strSQL = strSQL + "AS " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "Insert into categories  " & vbCrLf
            strSQL = strSQL + "( " & vbCrLf
            strSQL = strSQL + "parent_id " & vbCrLf
            strSQL = strSQL + ", node_text " & vbCrLf
            strSQL = strSQL + ", isRadioButton " & vbCrLf
            strSQL = strSQL + ", isCheckBox " & vbCrLf
            strSQL = strSQL + ", node_image_index " & vbCrLf
            strSQL = strSQL + ", added_by " & vbCrLf
            strSQL = strSQL + ", date_added " & vbCrLf
            strSQL = strSQL + ")  " & vbCrLf
            strSQL = strSQL + "values  " & vbCrLf
            strSQL = strSQL + "( " & vbCrLf
            strSQL = strSQL + "@ParentNodeID " & vbCrLf
            strSQL = strSQL + ",@NodeText " & vbCrLf
            strSQL = strSQL + ",NULL " & vbCrLf
            strSQL = strSQL + ",NULL " & vbCrLf
            strSQL = strSQL + ",@NodeImageIndex " & vbCrLf
            strSQL = strSQL + ",@UserID " & vbCrLf
            strSQL = strSQL + ",GetDate() " & vbCrLf
            strSQL = strSQL + ") " & vbCrLf
            strSQL = strSQL + "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.7'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.7"
            _gCurrentDBVersion = "2.7"
        End If

        If Trim(sCurrentDBVersion) = "2.7" Then
            oProgressStatus.CurrentActionText = "Updating database schema to version 2.7"
            ' The definition is the same as in the 2.6 step apart from trailing spaces, so on a
            ' database that came through 2.6 this step stamps 2.8 without changing how the
            ' procedure behaves.
            strSQL = "ALTER PROCEDURE [dbo].[sp_i_Categories] " & vbCrLf
            strSQL = strSQL + "@ParentID Int  " & vbCrLf
            strSQL = strSQL + ",@CategoryName VarChar(250)  " & vbCrLf
            strSQL = strSQL + ",@CategoryDescription VarChar(100) " & vbCrLf
            strSQL = strSQL + ",@CategoryPKID Int OUT  " & vbCrLf
            strSQL = strSQL + ",@NodeImageIndex Int  " & vbCrLf
            strSQL = strSQL + ",@UserID Int  " & vbCrLf
            strSQL = strSQL + "AS  " & vbCrLf
            strSQL = strSQL + "BEGIN  " & vbCrLf
            strSQL = strSQL + "Insert Into Categories (parent_id, node_text, node_description, node_image_index, added_by, date_added)  " & vbCrLf
            strSQL = strSQL + "VALUES  " & vbCrLf
            strSQL = strSQL + "(@ParentID, @CategoryName,@CategoryDescription,@NodeImageIndex, @UserID, GetDate())  " & vbCrLf
            strSQL = strSQL + "set	@CategoryPKID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
            strSQL = strSQL + "End  " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.8'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.8"
            _gCurrentDBVersion = "2.8"
        End If


        If Trim(sCurrentDBVersion) = "2.8" Then
            oProgressStatus.CurrentActionText = "Updating database schema to version 2.8"

            ' Adds the updater column that sp_u_BinaryFileInfo sets in the next step. The insert
            ' procedure below does not list it, so new rows get NULL there.
            strSQL = "ALTER TABLE [BinaryFileInfo] ADD Last_Updated_By int NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            ' ALTER COLUMN makes Added_By nullable while keeping existing values. After this, a
            ' NULL @AddedBy passed to sp_i_BinaryFileInfo is accepted.
            strSQL = "ALTER TABLE BinaryFileInfo ALTER COLUMN Added_By int NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            ' VALUES are matched to the column list by position, not by name: title receives
            ' @FullFileName, file_name receives @FileNameOnly, and Contents receives @TextContent.
            ' Adding a column means adding it at the same position in both lists.
            strSQL = "ALTER PROCEDURE [dbo].[sp_i_BinaryFileInfo] " & vbCrLf
            strSQL = strSQL + "@ID Int OUT " & vbCrLf
            strSQL = strSQL + ",@FullFileName VarChar(250) " & vbCrLf
            strSQL = strSQL + ",@FileNameOnly VarChar(250) " & vbCrLf
            strSQL = strSQL + ",@FileExtension VarChar(20) " & vbCrLf
            strSQL = strSQL + ",@FileSize Int " & vbCrLf
            strSQL = strSQL + ",@VersionNo VarChar(10) " & vbCrLf
            strSQL = strSQL + ",@DateUploaded DateTime " & vbCrLf
            strSQL = strSQL + ",@FileCreationDateTime SmallDateTime " & vbCrLf
            strSQL = strSQL + ",@HashData VarChar(20) " & vbCrLf
            strSQL = strSQL + ",@TextContent Text " & vbCrLf
            strSQL = strSQL + ",@URL VarChar(250) " & vbCrLf
            strSQL = strSQL + ",@WhatsChanged Text " & vbCrLf
            strSQL = strSQL + ",@OriginalFileLocation VarChar(250) " & vbCrLf
            strSQL = strSQL + ",@AddedBy Int " & vbCrLf
            strSQL = strSQL + "AS " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "Insert Into BinaryFileInfo  " & vbCrLf
            strSQL = strSQL + "( " & vbCrLf
            strSQL = strSQL + "title " & vbCrLf
            strSQL = strSQL + ",file_name " & vbCrLf
            strSQL = strSQL + ",file_ext " & vbCrLf
            strSQL = strSQL + ",file_size " & vbCrLf
            strSQL = strSQL + ",version " & vbCrLf
            strSQL = strSQL + ",date_uploaded " & vbCrLf
            strSQL = strSQL + ",FileCreationDateTime " & vbCrLf
            strSQL = strSQL + ",Contents " & vbCrLf
            strSQL = strSQL + ",HashData " & vbCrLf
            strSQL = strSQL + ",URL " & vbCrLf
            strSQL = strSQL + ",WhatsChanged " & vbCrLf
            strSQL = strSQL + ",OriginalFileLocation " & vbCrLf
            strSQL = strSQL + ",added_by " & vbCrLf
            strSQL = strSQL + ") " & vbCrLf
            strSQL = strSQL + "VALUES " & vbCrLf
            strSQL = strSQL + "( " & vbCrLf
            strSQL = strSQL + "@FullFileName " & vbCrLf
            strSQL = strSQL + ",@FileNameOnly " & vbCrLf
            strSQL = strSQL + ",@FileExtension " & vbCrLf
            strSQL = strSQL + ",@FileSize " & vbCrLf
            strSQL = strSQL + ",@VersionNo " & vbCrLf
            strSQL = strSQL + ",@DateUploaded " & vbCrLf
            strSQL = strSQL + ",@FileCreationDateTime " & vbCrLf
            strSQL = strSQL + ",@TextContent " & vbCrLf
            strSQL = strSQL + ",@HashData " & vbCrLf
            strSQL = strSQL + ",@URL " & vbCrLf
            strSQL = strSQL + ",@WhatsChanged " & vbCrLf
            strSQL = strSQL + ",@OriginalFileLocation " & vbCrLf
            strSQL = strSQL + ",@AddedBy " & vbCrLf
            strSQL = strSQL + ") " & vbCrLf
            strSQL = strSQL + "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)


            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.9'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.9"
            _gCurrentDBVersion = "2.9"
        End If

        If Trim(sCurrentDBVersion) = "2.9" Then
            oProgressStatus.CurrentActionText = "Updating database schema to version 2.10"

            ' Every call sets Last_Updated_By from its parameter, so a NULL @Last_Updated_By
            ' clears it. An @BinaryFileID that matches no row updates nothing and raises no error.
            strSQL = "ALTER PROCEDURE [dbo].[sp_u_BinaryFileInfo] " & vbCrLf
            strSQL = strSQL + "@BinaryFileID Int " & vbCrLf
            strSQL = strSQL + ",@FileSize Int " & vbCrLf
            strSQL = strSQL + ",@VersionNo VarChar(10) " & vbCrLf
            strSQL = strSQL + ",@FileCreationDateTime SmallDateTime " & vbCrLf
            strSQL = strSQL + ",@HashData VarChar(250) " & vbCrLf
            strSQL = strSQL + ",@TextContent Text " & vbCrLf
            strSQL = strSQL + ",@Last_Updated_By Int " & vbCrLf
            strSQL = strSQL + "AS " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "UPDATE BinaryFileInfo  " & vbCrLf
            strSQL = strSQL + "SET  " & vbCrLf
            strSQL = strSQL + "file_size=@FileSize " & vbCrLf
            strSQL = strSQL + ",version=@VersionNo " & vbCrLf
            ' date_last_modified comes from the server clock, not from a parameter, so a caller
            ' cannot choose its value.
            strSQL = strSQL + ",date_last_modified=GETDATE() " & vbCrLf
            strSQL = strSQL + ",FileCreationDateTime = @FileCreationDateTime " & vbCrLf
            strSQL = strSQL + ",HashData = @HashData " & vbCrLf
            strSQL = strSQL + ",Contents = @TextContent " & vbCrLf
            strSQL = strSQL + ",Last_Updated_By = @Last_Updated_By " & vbCrLf
            strSQL = strSQL + "Where id=@BinaryFileID " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.10'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.10"
            _gCurrentDBVersion = "2.10"
        End If

        If Trim(sCurrentDBVersion) = "2.10" Then
            oProgressStatus.CurrentActionText = "Updating database schema to version 2.11"

            ' The e-mail and archive tables both get the same Added_By and Last_Updated_By pair
            ' before the two procedures below refer to them.
            strSQL = "ALTER TABLE [BinaryEmailInfo] ADD Last_Updated_By int NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [BinaryEmailInfo] ADD Added_By int NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [BinaryFilesArchive] ADD Added_By int NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [BinaryFilesArchive] ADD Last_Updated_By int NULL;"
            cmdX.ExecuteNonQuery(strSQL)


            ' As in the other insert procedures, values map by position. @Contents goes to
            ' Contents, and @Picture, an Image parameter, goes to document_blob. Here
            ' Last_Updated_By is taken from the caller rather than left NULL.
            strSQL = "ALTER PROCEDURE [dbo].[sp_i_BinaryFilesArchive]  " & vbCrLf
            strSQL = strSQL + "@ID Int OUT  " & vbCrLf
            strSQL = strSQL + ",@BinaryFileID Int  " & vbCrLf
            strSQL = strSQL + ",@Title VarChar(250)  " & vbCrLf
            strSQL = strSQL + ",@Description Text  " & vbCrLf
            strSQL = strSQL + ",@FileName VarChar(250)  " & vbCrLf
            strSQL = strSQL + ",@FileExt VarChar(10)  " & vbCrLf
            strSQL = strSQL + ",@DateUploaded SmallDateTime  " & vbCrLf
            strSQL = strSQL + ",@FileSize Int  " & vbCrLf
            strSQL = strSQL + ",@Version VarChar(10)  " & vbCrLf
            strSQL = strSQL + ",@FileCreationDateTime SmallDateTime  " & vbCrLf
            strSQL = strSQL + ",@DateLastModified SmallDateTime  " & vbCrLf
            strSQL = strSQL + ",@Picture Image  " & vbCrLf
            strSQL = strSQL + ",@DateArchived SmallDateTime  " & vbCrLf
            strSQL = strSQL + ",@Contents Text  " & vbCrLf
            strSQL = strSQL + ",@URL VarChar(250)  " & vbCrLf
            strSQL = strSQL + ",@WhatsChanged Text  " & vbCrLf
            strSQL = strSQL + ",@Added_By int  " & vbCrLf
            strSQL = strSQL + ",@Last_Updated_By int  " & vbCrLf
            strSQL = strSQL + "AS  " & vbCrLf
            strSQL = strSQL + "BEGIN  " & vbCrLf
            strSQL = strSQL + "INSERT INTO BinaryFilesArchive   " & vbCrLf
            strSQL = strSQL + "(  " & vbCrLf
            strSQL = strSQL + "binary_file_id  " & vbCrLf
            strSQL = strSQL + ", Title  " & vbCrLf
            strSQL = strSQL + ", Description  " & vbCrLf
            strSQL = strSQL + ", file_name  " & vbCrLf
            strSQL = strSQL + ", file_ext  " & vbCrLf
            strSQL = strSQL + ", date_uploaded  " & vbCrLf
            strSQL = strSQL + ", file_size  " & vbCrLf
            strSQL = strSQL + ", version	  " & vbCrLf
            strSQL = strSQL + ", FileCreationDateTime  " & vbCrLf
            strSQL = strSQL + ", date_last_modified  " & vbCrLf
            strSQL = strSQL + ", date_archived   " & vbCrLf
            strSQL = strSQL + ", Contents   " & vbCrLf
            strSQL = strSQL + ", document_blob  " & vbCrLf
            strSQL = strSQL + ", URL  " & vbCrLf
            strSQL = strSQL + ", WhatsChanged  " & vbCrLf
            strSQL = strSQL + ", Added_By  " & vbCrLf
            strSQL = strSQL + ", Last_Updated_By  " & vbCrLf
            strSQL = strSQL + ")   " & vbCrLf
            strSQL = strSQL + "VALUES   " & vbCrLf
            strSQL = strSQL + "(  " & vbCrLf
            strSQL = strSQL + "@BinaryFileID  " & vbCrLf
            strSQL = strSQL + ", @Title  " & vbCrLf
            strSQL = strSQL + ", @Description  " & vbCrLf
            strSQL = strSQL + ", @FileName  " & vbCrLf
            strSQL = strSQL + ", @FileExt  " & vbCrLf
            strSQL = strSQL + ", @DateUploaded  " & vbCrLf
            strSQL = strSQL + ", @FileSize  " & vbCrLf
            strSQL = strSQL + ", @Version  " & vbCrLf
            strSQL = strSQL + ", @FileCreationDateTime  " & vbCrLf
            strSQL = strSQL + ", @DateLastModified  " & vbCrLf
            strSQL = strSQL + ", @DateArchived  " & vbCrLf
            strSQL = strSQL + ", @Contents   " & vbCrLf
            strSQL = strSQL + ", @Picture  " & vbCrLf
            strSQL = strSQL + ", @URL  " & vbCrLf
            strSQL = strSQL + ", @WhatsChanged  " & vbCrLf
            strSQL = strSQL + ", @Added_By  " & vbCrLf
            strSQL = strSQL + ", @Last_Updated_By  " & vbCrLf
            strSQL = strSQL + ")  " & vbCrLf
            ' The SELECT inside the block comment is not executed; only the OUT parameter carries
            ' the new id back.
            strSQL = strSQL + "/*Select Scope_Identity()*/  " & vbCrLf
            strSQL = strSQL + "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/  " & vbCrLf
            strSQL = strSQL + "END  " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)


            ' The e-mail row's Subject is filled from @FullFileName. No Last_Updated_By is
            ' inserted, so that column stays NULL on new e-mail rows.
            strSQL = "ALTER PROCEDURE [dbo].[sp_i_BinaryEmailInfo]  " & vbCrLf
            strSQL = strSQL + "@ID Int OUT  " & vbCrLf
            strSQL = strSQL + ",@FullFileName VarChar(250)  " & vbCrLf
            strSQL = strSQL + ",@FileNameOnly VarChar(250)  " & vbCrLf
            strSQL = strSQL + ",@FileExtension VarChar(250)  " & vbCrLf
            strSQL = strSQL + ",@FileSize Int  " & vbCrLf
            strSQL = strSQL + ",@VersionNo VarChar(10)  " & vbCrLf
            strSQL = strSQL + ",@DateUploaded DateTime  " & vbCrLf
            strSQL = strSQL + ",@FileCreationDateTime SmallDateTime  " & vbCrLf
            strSQL = strSQL + ",@HashData VarChar(250)  " & vbCrLf
            strSQL = strSQL + ",@TextContent Text  " & vbCrLf
            strSQL = strSQL + ",@Added_By int  " & vbCrLf
            strSQL = strSQL + "AS  " & vbCrLf
            strSQL = strSQL + "BEGIN  " & vbCrLf
            strSQL = strSQL + "Insert Into BinaryEmailInfo   " & vbCrLf
            strSQL = strSQL + "(  " & vbCrLf
            strSQL = strSQL + "Subject  " & vbCrLf
            strSQL = strSQL + ",file_name  " & vbCrLf
            strSQL = strSQL + ",file_ext  " & vbCrLf
            strSQL = strSQL + ",file_size  " & vbCrLf
            strSQL = strSQL + ",version  " & vbCrLf
            strSQL = strSQL + ",date_uploaded  " & vbCrLf
            strSQL = strSQL + ",FileCreationDateTime  " & vbCrLf
            strSQL = strSQL + ",HashData  " & vbCrLf
            strSQL = strSQL + ",Contents  " & vbCrLf
            strSQL = strSQL + ",Added_By  " & vbCrLf
            strSQL = strSQL + ")  " & vbCrLf
            strSQL = strSQL + "VALUES  " & vbCrLf
            strSQL = strSQL + "(  " & vbCrLf
            strSQL = strSQL + "@FullFileName  " & vbCrLf
            strSQL = strSQL + ",@FileNameOnly  " & vbCrLf
            strSQL = strSQL + ",@FileExtension  " & vbCrLf
            strSQL = strSQL + ",@FileSize  " & vbCrLf
            strSQL = strSQL + ",@VersionNo  " & vbCrLf
            strSQL = strSQL + ",@DateUploaded  " & vbCrLf
            strSQL = strSQL + ",@FileCreationDateTime  " & vbCrLf
            strSQL = strSQL + ",@HashData  " & vbCrLf
            strSQL = strSQL + ",@TextContent  " & vbCrLf
            strSQL = strSQL + ",@Added_By  " & vbCrLf
            strSQL = strSQL + ")  " & vbCrLf
            strSQL = strSQL + "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/  " & vbCrLf
            strSQL = strSQL + "END  " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)


            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.11'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.11"
            _gCurrentDBVersion = "2.11"
        End If


        ' Both per-user access tables are replaced outright. DROP TABLE discards any rows they
        ' held, so permissions recorded before this step do not carry over. On SQL Server the DROP
        ' fails if the table does not exist yet.
        If Trim(sCurrentDBVersion) = "2.11" Then
            'In version 2.12 we need to refactor access control to be in a separate table

            strSQL = "DROP TABLE Category_Access"
            cmdX.ExecuteNonQuery(strSQL)

            ' Each row is one grant: a category id, a user id and five permission bits, keyed by
            ' an identity id under a clustered primary key. The WITH options are SQL Server index
            ' settings, and ON [PRIMARY] places the table and its index on the primary filegroup.
            strSQL = "CREATE TABLE [dbo].[Category_Access]( " & vbCrLf
            strSQL = strSQL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
            strSQL = strSQL & "[categoryid] [int] NOT NULL, " & vbCrLf
            strSQL = strSQL & "[userid] [int] NOT NULL, " & vbCrLf
            strSQL = strSQL & "[canRead] [bit] NULL, " & vbCrLf
            strSQL = strSQL & "[canEdit] [bit] NULL, " & vbCrLf
            strSQL = strSQL & "[canDelete] [bit] NULL, " & vbCrLf
            strSQL = strSQL & "[canAddSubFolders] [bit] NULL, " & vbCrLf
            strSQL = strSQL & "[canAddFiles] [bit] NULL, " & vbCrLf
            strSQL = strSQL & "CONSTRAINT [PK_Category_Access] PRIMARY KEY CLUSTERED  " & vbCrLf
            strSQL = strSQL & "( " & vbCrLf
            strSQL = strSQL & "[id] ASC " & vbCrLf
            strSQL = strSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            strSQL = strSQL & ") ON [PRIMARY] " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            ' Named default constraints apply only to later inserts that leave the column out. The
            ' columns stay nullable, and the queries below test = 1, so both 0 and NULL mean the
            ' permission is not granted.
            strSQL = "ALTER TABLE [dbo].[Category_Access] ADD  CONSTRAINT [DF_Category_Access_canRead]  DEFAULT ((0)) FOR [canRead]"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [dbo].[Category_Access] ADD  CONSTRAINT [DF_Category_Access_canEdit]  DEFAULT ((0)) FOR [canEdit]"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [dbo].[Category_Access] ADD  CONSTRAINT [DF_Category_Access_canDelete]  DEFAULT ((0)) FOR [canDelete]"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [dbo].[Category_Access] ADD  CONSTRAINT [DF_Category_Access_canAddSubFolders]  DEFAULT ((0)) FOR [canAddSubFolders]"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [dbo].[Category_Access] ADD  CONSTRAINT [DF_Category_Access_canAddFiles]  DEFAULT ((0)) FOR [canAddFiles]"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "DROP TABLE BinaryFileInfo_Access"
            cmdX.ExecuteNonQuery(strSQL)

            ' The per-file grant table has a canCheckInOut bit that Category_Access lacks.
            ' binaryfileinfo_id is nullable, while UserID is not.
            strSQL = "CREATE TABLE [dbo].[BinaryFileInfo_Access]( " & vbCrLf
            strSQL = strSQL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
            strSQL = strSQL & "[UserID] [int] NOT NULL, " & vbCrLf
            strSQL = strSQL & "[binaryfileinfo_id] [int] NULL, " & vbCrLf
            strSQL = strSQL & "[access_date] [smalldatetime] NULL, " & vbCrLf
            strSQL = strSQL & "[canRead] [bit] NULL, " & vbCrLf
            strSQL = strSQL & "[canDelete] [bit] NULL, " & vbCrLf
            strSQL = strSQL & "[canCheckInOut] [bit] NULL, " & vbCrLf
            strSQL = strSQL & "CONSTRAINT [PK_BinaryFileInfo_Access] PRIMARY KEY CLUSTERED  " & vbCrLf
            strSQL = strSQL & "( " & vbCrLf
            strSQL = strSQL & "[id] ASC " & vbCrLf
            strSQL = strSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            strSQL = strSQL & ") ON [PRIMARY] " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            ' When an insert leaves access_date out, it takes the time of that insert.
            strSQL = "ALTER TABLE [dbo].[BinaryFileInfo_Access] ADD  CONSTRAINT [DF_BinaryFileInfo_Access_access_date]  DEFAULT (getdate()) FOR [access_date]"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [dbo].[BinaryFileInfo_Access] ADD  CONSTRAINT [DF_BinaryFileInfo_Access_canRead]  DEFAULT ((0)) FOR [canRead]"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [dbo].[BinaryFileInfo_Access] ADD  CONSTRAINT [DF_BinaryFileInfo_Access_canDelete]  DEFAULT ((0)) FOR [canDelete]"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [dbo].[BinaryFileInfo_Access] ADD  CONSTRAINT [DF_BinaryFileInfo_Access_canCheckInOut]  DEFAULT ((0)) FOR [canCheckInOut]"
            cmdX.ExecuteNonQuery(strSQL)

            ' A file is listed when it is not deleted, is linked to @CategoryID, and either this
            ' user has a canRead = 1 row for it or added it. Putting UserID in the LEFT JOIN
            ' condition keeps other users' grants out of the join. A file with no row for this
            ' user still comes through with NULL access columns, and only the added_by test can
            ' keep it.
            strSQL = "ALTER PROCEDURE [dbo].[sp_s_BinaryFileInfoToCategories]  " & vbCrLf
            strSQL = strSQL + "@CategoryID Int  " & vbCrLf
            strSQL = strSQL + ",@UserID Int  " & vbCrLf
            strSQL = strSQL + "AS  " & vbCrLf
            strSQL = strSQL + "BEGIN  " & vbCrLf
            strSQL = strSQL + "SELECT   " & vbCrLf
            strSQL = strSQL + "BinaryFileInfo.id  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Title  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Description  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.File_Name  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.File_Ext  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Date_Uploaded  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.file_size  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.version  " & vbCrLf
            strSQL = strSQL + ", BinaryFilesToCategories.CategoryID  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.FileCreationDateTime  " & vbCrLf
            strSQL = strSQL + "FROM              " & vbCrLf
            strSQL = strSQL + "BinaryFilesToCategories   " & vbCrLf
            strSQL = strSQL + "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id   " & vbCrLf
            strSQL = strSQL + "LEFT OUTER JOIN BinaryFileInfo_Access ON BinaryFilesToCategories.binary_file_id = .BinaryFileInfo_Access.binaryfileinfo_id AND BinaryFileInfo_Access.UserID = @UserID  " & vbCrLf
            strSQL = strSQL + "WHERE   " & vbCrLf
            ' Both 0 and NULL count as not deleted, so rows whose deleted column was never set
            ' stay visible.
            strSQL = strSQL + "(BinaryFileInfo.deleted = 0 OR BinaryFileInfo.deleted IS NULL)   " & vbCrLf
            strSQL = strSQL + "AND (BinaryFilesToCategories.CategoryID = @CategoryID)  " & vbCrLf
            strSQL = strSQL + "AND ((BinaryFileInfo_Access.canRead = 1 AND BinaryFileInfo_Access.UserID = @UserID) OR (BinaryFileInfo.added_by = @UserID))  " & vbCrLf
            strSQL = strSQL + "ORDER BY BinaryFileInfo.Title  " & vbCrLf
            strSQL = strSQL + "END  " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            ' Returns the categories a user may see, together with the joined permission bits. The
            ' join matches Category_Access on category only, so a category with grants to several
            ' users produces one candidate row per grant. For example, category 5 added by user 1
            ' with grants to users 2 and 3 gives user 1 two rows, whose userid columns hold 2 and
            ' 3.
            strSQL = "ALTER PROCEDURE [dbo].[sp_s_TreeViewNodes]  " & vbCrLf
            strSQL = strSQL + "@UserID int  " & vbCrLf
            strSQL = strSQL + "AS  " & vbCrLf
            strSQL = strSQL + "BEGIN  " & vbCrLf
            strSQL = strSQL + "SELECT   " & vbCrLf
            strSQL = strSQL + "Categories.id  " & vbCrLf
            strSQL = strSQL + ", Categories.parent_id  " & vbCrLf
            strSQL = strSQL + ", Categories.node_text  " & vbCrLf
            strSQL = strSQL + ", Categories.node_description  " & vbCrLf
            strSQL = strSQL + ", Categories.node_image_index  " & vbCrLf
            strSQL = strSQL + ", Categories.isChecked  " & vbCrLf
            strSQL = strSQL + ", Categories.isRadioButton  " & vbCrLf
            strSQL = strSQL + ", Categories.isCheckBox  " & vbCrLf
            strSQL = strSQL + ", Categories.Added_by  " & vbCrLf
            strSQL = strSQL + ", Category_Access.userid  " & vbCrLf
            strSQL = strSQL + ", Category_Access.canRead  " & vbCrLf
            strSQL = strSQL + ", Category_Access.canEdit  " & vbCrLf
            strSQL = strSQL + ", Category_Access.canDelete  " & vbCrLf
            strSQL = strSQL + ", Category_Access.canAddSubFolders  " & vbCrLf
            strSQL = strSQL + "FROM              " & vbCrLf
            strSQL = strSQL + "Categories LEFT OUTER JOIN Category_Access ON Categories.id = Category_Access.categoryid  " & vbCrLf
            strSQL = strSQL + "WHERE    " & vbCrLf
            strSQL = strSQL + "(Categories.deleted = 0 OR dbo.Categories.deleted IS NULL)   " & vbCrLf
            ' The creator test and the grant test sit inside one pair of parentheses, so the
            ' deleted test applies to either alternative.
            strSQL = strSQL + "AND ((Categories.Added_by = @UserID) OR ((Category_Access.userid = @UserID) AND (Category_Access.canRead = 1)))  " & vbCrLf
            strSQL = strSQL + "ORDER BY Categories.node_text  " & vbCrLf
            strSQL = strSQL + "END  " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.12'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.12"
            _gCurrentDBVersion = "2.12"
        End If

        If Trim(sCurrentDBVersion) = "2.12" Then

            ' Check-out state is kept on the file row itself: a flag, the id and name of the user
            ' who checked it out, and the time.
            strSQL = "ALTER TABLE [BinaryFileInfo] ADD isCheckedOut bit NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [BinaryFileInfo] ADD CheckedOutByID int NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [BinaryFileInfo] ADD DateCheckedOut smalldatetime NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [BinaryFileInfo] ADD CheckedOutBy VarChar(50) NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            ' Added after the column exists. A new default does not fill existing rows, so they
            ' keep NULL, while later inserts that omit isCheckedOut get 0.
            strSQL = "ALTER TABLE [dbo].[BinaryFileInfo] ADD  CONSTRAINT [DF_BinaryFileInfo_isCheckedOut]  DEFAULT ((0)) FOR [isCheckedOut];"
            cmdX.ExecuteNonQuery(strSQL)

            ' Adds CheckedOutBy and DateCheckedOut to the result. Unlike the 2.11 form, this LEFT
            ' JOIN matches access rows for any user, and only the WHERE picks out @UserID's
            ' canRead row, so a file with grants to several users produces one candidate row per
            ' grant.
            strSQL = "ALTER PROCEDURE [dbo].[sp_s_BinaryFileInfoToCategories]   " & vbCrLf
            strSQL = strSQL + "@CategoryID Int   " & vbCrLf
            strSQL = strSQL + ",@UserID Int   " & vbCrLf
            strSQL = strSQL + "AS   " & vbCrLf
            strSQL = strSQL + "BEGIN   " & vbCrLf
            strSQL = strSQL + "SELECT    " & vbCrLf
            strSQL = strSQL + "BinaryFileInfo.id   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Title   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Description   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.File_Name   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.File_Ext   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Date_Uploaded   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.file_size   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.version   " & vbCrLf
            strSQL = strSQL + ", BinaryFilesToCategories.CategoryID   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.FileCreationDateTime   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.CheckedOutBy  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.DateCheckedOut  " & vbCrLf
            strSQL = strSQL + "FROM               " & vbCrLf
            strSQL = strSQL + "BinaryFilesToCategories    " & vbCrLf
            strSQL = strSQL + "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id    " & vbCrLf
            strSQL = strSQL + "LEFT OUTER JOIN BinaryFileInfo_Access ON BinaryFilesToCategories.binary_file_id = .BinaryFileInfo_Access.binaryfileinfo_id   " & vbCrLf
            strSQL = strSQL + "WHERE    " & vbCrLf
            strSQL = strSQL + "(BinaryFileInfo.deleted = 0 OR BinaryFileInfo.deleted IS NULL)    " & vbCrLf
            strSQL = strSQL + "AND (BinaryFilesToCategories.CategoryID = @CategoryID)   " & vbCrLf
            strSQL = strSQL + "AND ((BinaryFileInfo_Access.canRead = 1 AND BinaryFileInfo_Access.UserID = @UserID) OR (BinaryFileInfo.added_by = @UserID))   " & vbCrLf
            strSQL = strSQL + "ORDER BY BinaryFileInfo.Title   " & vbCrLf
            strSQL = strSQL + "END   " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.13'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.13"
            _gCurrentDBVersion = "2.13"
        End If

        If Trim(sCurrentDBVersion) = "2.13" Then
            'Add the table to track permissions to the emails

            strSQL = "CREATE TABLE [dbo].[BinaryEmailInfo_Access]( " & vbCrLf
            strSQL = strSQL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
            strSQL = strSQL & "[UserID] [int] NOT NULL, " & vbCrLf
            strSQL = strSQL & "[BinaryEmailInfo_id] [int] NULL, " & vbCrLf
            strSQL = strSQL & "[access_date] [smalldatetime] NULL, " & vbCrLf
            strSQL = strSQL & "[canRead] [bit] NULL, " & vbCrLf
            strSQL = strSQL & "[canDelete] [bit] NULL, " & vbCrLf
            strSQL = strSQL & "CONSTRAINT [PK_BinaryEmailInfo_Access] PRIMARY KEY CLUSTERED  " & vbCrLf
            strSQL = strSQL & "( " & vbCrLf
            strSQL = strSQL & "[id] ASC " & vbCrLf
            strSQL = strSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            strSQL = strSQL & ") ON [PRIMARY] " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [BinaryEmailInfo_Access] ADD  CONSTRAINT [DF_BinaryEmailInfo_Access_access_date]  DEFAULT (getdate()) FOR [access_date]"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [BinaryEmailInfo_Access] ADD  CONSTRAINT [DF_BinaryEmailInfo_Access_canRead]  DEFAULT ((0)) FOR [canRead]"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [BinaryEmailInfo_Access] ADD  CONSTRAINT [DF_BinaryEmailInfo_Access_canDelete]  DEFAULT ((0)) FOR [canDelete]"
            cmdX.ExecuteNonQuery(strSQL)

            'Add the columns to track deleted mails.
            strSQL = "ALTER TABLE [BinaryEmailInfo] ADD Deleted bit NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            ' Default 0 applies only to e-mails inserted from now on. Existing rows keep NULL,
            ' which the deleted = 0 OR IS NULL tests below treat as not deleted.
            strSQL = "ALTER TABLE [BinaryEmailInfo] ADD  CONSTRAINT [DF_BinaryEmailInfo_Deleted]  DEFAULT ((0)) FOR [Deleted];"
            cmdX.ExecuteNonQuery(strSQL)

            ' date_deleted and deleted_by are nullable and have no default, so they stay NULL
            ' until something writes them.
            strSQL = "ALTER TABLE [BinaryEmailInfo] ADD date_deleted smalldatetime NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER TABLE [BinaryEmailInfo] ADD deleted_by VarChar(50) NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            ' AND binds tighter than OR, so the inner group reads as (canRead = 1 AND this user's
            ' row AND this category) OR Added_By = @UserID. The outer deleted and category tests
            ' still apply to both alternatives. Rows come back ordered by ReceivedOrSentDate.
            strSQL = "ALTER PROCEDURE [dbo].[sp_s_EmailFilesToCategories]    " & vbCrLf
            strSQL = strSQL + "@CategoryID Int    " & vbCrLf
            strSQL = strSQL + ",@UserID Int    " & vbCrLf
            strSQL = strSQL + "AS    " & vbCrLf
            strSQL = strSQL + "BEGIN  " & vbCrLf
            strSQL = strSQL + "SELECT   " & vbCrLf
            strSQL = strSQL + "BinaryEmailInfo.id  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.hasAttachments  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.FromEmail  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.Subject  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.recipients  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.ReceivedOrSentDate  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.File_Name  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.File_Ext  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.Date_Uploaded  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.file_size  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.version  " & vbCrLf
            strSQL = strSQL + ", EmailFilesToCategories.CategoryID  " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.deleted  " & vbCrLf
            strSQL = strSQL + "FROM   " & vbCrLf
            strSQL = strSQL + "EmailFilesToCategories   " & vbCrLf
            strSQL = strSQL + "INNER JOIN BinaryEmailInfo ON EmailFilesToCategories.email_file_id = BinaryEmailInfo.id   " & vbCrLf
            ' UserID in the join condition limits the joined access rows to this user, so an
            ' e-mail with no grant for the user comes through with NULL access columns.
            strSQL = strSQL + "LEFT OUTER JOIN BinaryEmailInfo_Access ON EmailFilesToCategories.email_file_id = BinaryEmailInfo_Access.BinaryEmailInfo_id AND BinaryEmailInfo_Access.UserID = @UserID  " & vbCrLf
            strSQL = strSQL + "WHERE   " & vbCrLf
            strSQL = strSQL + "(BinaryEmailInfo.deleted = 0 OR BinaryEmailInfo.deleted IS NULL)   " & vbCrLf
            strSQL = strSQL + "AND (EmailFilesToCategories.CategoryID = @CategoryID)   " & vbCrLf
            strSQL = strSQL + "AND ((BinaryEmailInfo_Access.canRead = 1)   " & vbCrLf
            strSQL = strSQL + "AND (BinaryEmailInfo_Access.UserID = @UserID) AND (EmailFilesToCategories.CategoryID = @CategoryID) OR (BinaryEmailInfo.Added_By = @UserID))  " & vbCrLf
            strSQL = strSQL + "ORDER BY BinaryEmailInfo.ReceivedOrSentDate  " & vbCrLf
            strSQL = strSQL + "END   " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.14'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.14"
            _gCurrentDBVersion = "2.14"
        End If

        If Trim(sCurrentDBVersion) = "2.14" Then
            ' Lists every non-deleted e-mail the user can read or added, across all categories.
            ' There is no ORDER BY, so the server decides the row order.
            strSQL = "ALTER PROCEDURE [dbo].[sp_s_AllEmailFiles]   " & vbCrLf
            strSQL = strSQL + "@UserID Int   " & vbCrLf
            strSQL = strSQL + "AS  " & vbCrLf
            strSQL = strSQL + "BEGIN  " & vbCrLf
            ' A -- comment runs only to the end of its line, so the vbCrLf after it is needed.
            ' Without it, SET NOCOUNT ON and the whole SELECT would become part of the comment.
            strSQL = strSQL + "-- SET NOCOUNT ON added to prevent extra result sets from  " & vbCrLf
            strSQL = strSQL + "-- interfering with SELECT statements.  " & vbCrLf
            strSQL = strSQL + "SET NOCOUNT ON;  " & vbCrLf
            strSQL = strSQL + "SELECT  " & vbCrLf
            strSQL = strSQL + "BinaryEmailInfo.id " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.hasAttachments " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.FromEmail " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.Subject " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.recipients " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.ReceivedOrSentDate " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.File_Name " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.File_Ext " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.Date_Uploaded " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.file_size " & vbCrLf
            strSQL = strSQL + ", BinaryEmailInfo.version " & vbCrLf
            strSQL = strSQL + "FROM             " & vbCrLf
            strSQL = strSQL + "BinaryEmailInfo  " & vbCrLf
            strSQL = strSQL + "LEFT OUTER JOIN BinaryEmailInfo_Access ON BinaryEmailInfo.id = BinaryEmailInfo_Access.BinaryEmailInfo_id AND BinaryEmailInfo_Access.UserID = @UserID " & vbCrLf
            strSQL = strSQL + "WHERE         " & vbCrLf
            strSQL = strSQL + "(BinaryEmailInfo.deleted = 0 OR BinaryEmailInfo.deleted IS NULL)  " & vbCrLf
            strSQL = strSQL + "AND ((BinaryEmailInfo_Access.canRead = 1) AND (BinaryEmailInfo_Access.UserID = @UserID) OR (BinaryEmailInfo.Added_By = @UserID)) " & vbCrLf
            strSQL = strSQL + "END  " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.15'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.15"
            _gCurrentDBVersion = "2.15"
        End If

        If Trim(sCurrentDBVersion) = "2.15" Then
            ' Uses the same visibility rule as the per-category file query but has no category
            ' filter, and orders the result by Title.
            strSQL = "ALTER PROCEDURE [dbo].[sp_s_BinaryFilesAndCategories] " & vbCrLf
            strSQL = strSQL & "@UserID int  " & vbCrLf
            strSQL = strSQL & "AS  " & vbCrLf
            strSQL = strSQL & "BEGIN  " & vbCrLf
            strSQL = strSQL & "SELECT   " & vbCrLf
            strSQL = strSQL & "BinaryFileInfo.id  " & vbCrLf
            strSQL = strSQL & ", BinaryFileInfo.title  " & vbCrLf
            strSQL = strSQL & ", BinaryFileInfo.description  " & vbCrLf
            strSQL = strSQL & ", BinaryFileInfo.file_name  " & vbCrLf
            strSQL = strSQL & ", BinaryFileInfo.file_ext  " & vbCrLf
            strSQL = strSQL & ", BinaryFileInfo.date_uploaded  " & vbCrLf
            strSQL = strSQL & ", BinaryFileInfo.file_size  " & vbCrLf
            strSQL = strSQL & ", BinaryFileInfo.version  " & vbCrLf
            strSQL = strSQL & "FROM           " & vbCrLf
            strSQL = strSQL & "BinaryFileInfo   " & vbCrLf
            strSQL = strSQL & "LEFT OUTER JOIN BinaryFileInfo_Access ON BinaryFileInfo.id = .BinaryFileInfo_Access.binaryfileinfo_id AND BinaryFileInfo_Access.UserID = @UserID  " & vbCrLf
            strSQL = strSQL & "WHERE " & vbCrLf
            strSQL = strSQL & "(BinaryFileInfo.deleted = 0 OR BinaryFileInfo.deleted IS NULL) " & vbCrLf
            strSQL = strSQL & "AND ((BinaryFileInfo_Access.canRead = 1 AND BinaryFileInfo_Access.UserID = @UserID) OR (BinaryFileInfo.added_by = @UserID))   " & vbCrLf
            strSQL = strSQL & "ORDER BY BinaryFileInfo.Title  " & vbCrLf
            strSQL = strSQL & "END  " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.16'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.16"
            _gCurrentDBVersion = "2.16"
        End If


        If Trim(sCurrentDBVersion) = "2.16" Then
            strSQL = "ALTER PROCEDURE [dbo].[sp_s_BinaryFileInfoToCategories]   " & vbCrLf
            strSQL = strSQL + "@CategoryID Int   " & vbCrLf
            strSQL = strSQL + ",@UserID Int   " & vbCrLf
            strSQL = strSQL + "AS   " & vbCrLf
            strSQL = strSQL + "BEGIN   " & vbCrLf
            ' A @UserID of 0 or less takes the ELSE branch. That branch keeps its access filter
            ' inside a block comment, so it returns every non-deleted file in the category. For
            ' example, @UserID = 0 lists all of them, while @UserID = 7 lists only the files user
            ' 7 added or may read.
            strSQL = strSQL + "if @UserID > 0  " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "SELECT    " & vbCrLf
            strSQL = strSQL + "BinaryFileInfo.id   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Title   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Description   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.File_Name   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.File_Ext   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Date_Uploaded   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.file_size   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.version   " & vbCrLf
            strSQL = strSQL + ", BinaryFilesToCategories.CategoryID   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.FileCreationDateTime   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.CheckedOutBy  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.DateCheckedOut  " & vbCrLf
            strSQL = strSQL + "FROM               " & vbCrLf
            strSQL = strSQL + "BinaryFilesToCategories    " & vbCrLf
            strSQL = strSQL + "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id    " & vbCrLf
            ' This version puts UserID back into the join condition, as in the 2.11 form, so only
            ' this user's grants join.
            strSQL = strSQL + "LEFT OUTER JOIN BinaryFileInfo_Access ON BinaryFilesToCategories.binary_file_id = .BinaryFileInfo_Access.binaryfileinfo_id AND BinaryFileInfo_Access.UserID = @UserID   " & vbCrLf
            strSQL = strSQL + "WHERE    " & vbCrLf
            strSQL = strSQL + "(BinaryFileInfo.deleted = 0 OR BinaryFileInfo.deleted IS NULL)    " & vbCrLf
            strSQL = strSQL + "AND (BinaryFilesToCategories.CategoryID = @CategoryID)   " & vbCrLf
            strSQL = strSQL + "AND ((BinaryFileInfo_Access.canRead = 1 AND BinaryFileInfo_Access.UserID = @UserID) OR (BinaryFileInfo.added_by = @UserID))   " & vbCrLf
            strSQL = strSQL + "ORDER BY BinaryFileInfo.Title   " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            strSQL = strSQL + "ELSE " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "SELECT    " & vbCrLf
            strSQL = strSQL + "BinaryFileInfo.id   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Title   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Description   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.File_Name   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.File_Ext   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.Date_Uploaded   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.file_size   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.version   " & vbCrLf
            strSQL = strSQL + ", BinaryFilesToCategories.CategoryID   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.FileCreationDateTime   " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.CheckedOutBy  " & vbCrLf
            strSQL = strSQL + ", BinaryFileInfo.DateCheckedOut  " & vbCrLf
            strSQL = strSQL + "FROM               " & vbCrLf
            strSQL = strSQL + "BinaryFilesToCategories    " & vbCrLf
            strSQL = strSQL + "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id    " & vbCrLf
            strSQL = strSQL + "LEFT OUTER JOIN BinaryFileInfo_Access ON BinaryFilesToCategories.binary_file_id = .BinaryFileInfo_Access.binaryfileinfo_id AND BinaryFileInfo_Access.UserID = @UserID   " & vbCrLf
            strSQL = strSQL + "WHERE    " & vbCrLf
            strSQL = strSQL + "(BinaryFileInfo.deleted = 0 OR BinaryFileInfo.deleted IS NULL)    " & vbCrLf
            strSQL = strSQL + "AND (BinaryFilesToCategories.CategoryID = @CategoryID)   " & vbCrLf
            strSQL = strSQL + "/*AND ((BinaryFileInfo_Access.canRead = 1 AND BinaryFileInfo_Access.UserID = @UserID) OR (BinaryFileInfo.added_by = @UserID))  */ " & vbCrLf
            strSQL = strSQL + "ORDER BY BinaryFileInfo.Title   " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            strSQL = strSQL + "END   " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "ALTER PROCEDURE [dbo].[sp_s_TreeViewNodes]   " & vbCrLf
            strSQL = strSQL + "@UserID int   " & vbCrLf
            strSQL = strSQL + "AS   " & vbCrLf
            strSQL = strSQL + "BEGIN   " & vbCrLf
            ' The split on @UserID works as in the file query above: a value of 0 or less lists
            ' every non-deleted category, with the joined permission columns of whichever grants
            ' exist.
            strSQL = strSQL + "if @UserID > 0  " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "SELECT    " & vbCrLf
            strSQL = strSQL + "Categories.id   " & vbCrLf
            strSQL = strSQL + ", Categories.parent_id   " & vbCrLf
            strSQL = strSQL + ", Categories.node_text   " & vbCrLf
            strSQL = strSQL + ", Categories.node_description   " & vbCrLf
            strSQL = strSQL + ", Categories.node_image_index   " & vbCrLf
            strSQL = strSQL + ", Categories.isChecked   " & vbCrLf
            strSQL = strSQL + ", Categories.isRadioButton   " & vbCrLf
            strSQL = strSQL + ", Categories.isCheckBox   " & vbCrLf
            strSQL = strSQL + ", Categories.Added_by   " & vbCrLf
            strSQL = strSQL + ", Category_Access.userid   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canRead   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canEdit   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canDelete   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canAddSubFolders   " & vbCrLf
            strSQL = strSQL + "FROM               " & vbCrLf
            strSQL = strSQL + "Categories LEFT OUTER JOIN Category_Access ON Categories.id = Category_Access.categoryid   " & vbCrLf
            strSQL = strSQL + "WHERE     " & vbCrLf
            strSQL = strSQL + "(Categories.deleted = 0 OR dbo.Categories.deleted IS NULL)    " & vbCrLf
            ' AND binds before OR, so this filter reads as (not deleted AND created by the user)
            ' OR (the user holds a canRead = 1 row). The 2.18 step's definition groups the two
            ' alternatives so that the deleted test covers both.
            strSQL = strSQL + "AND (Categories.Added_by = @UserID) OR ((Category_Access.userid = @UserID) AND (Category_Access.canRead = 1))   " & vbCrLf
            strSQL = strSQL + "ORDER BY Categories.node_text   " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            strSQL = strSQL + "ELSE " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "SELECT    " & vbCrLf
            strSQL = strSQL + "Categories.id   " & vbCrLf
            strSQL = strSQL + ", Categories.parent_id   " & vbCrLf
            strSQL = strSQL + ", Categories.node_text   " & vbCrLf
            strSQL = strSQL + ", Categories.node_description   " & vbCrLf
            strSQL = strSQL + ", Categories.node_image_index   " & vbCrLf
            strSQL = strSQL + ", Categories.isChecked   " & vbCrLf
            strSQL = strSQL + ", Categories.isRadioButton   " & vbCrLf
            strSQL = strSQL + ", Categories.isCheckBox   " & vbCrLf
            strSQL = strSQL + ", Categories.Added_by   " & vbCrLf
            strSQL = strSQL + ", Category_Access.userid   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canRead   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canEdit   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canDelete   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canAddSubFolders   " & vbCrLf
            strSQL = strSQL + "FROM               " & vbCrLf
            strSQL = strSQL + "Categories LEFT OUTER JOIN Category_Access ON Categories.id = Category_Access.categoryid   " & vbCrLf
            strSQL = strSQL + "WHERE     " & vbCrLf
            strSQL = strSQL + "(Categories.deleted = 0 OR dbo.Categories.deleted IS NULL)    " & vbCrLf
            strSQL = strSQL + "/*AND (Categories.Added_by = @UserID) OR ((Category_Access.userid = @UserID) AND (Category_Access.canRead = 1))  */ " & vbCrLf
            strSQL = strSQL + "ORDER BY Categories.node_text   " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            strSQL = strSQL + "END   " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.17'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.17"
            _gCurrentDBVersion = "2.17"
        End If


        'Just changes created in VB
        If Trim(sCurrentDBVersion) = "2.17" Then
            ' Raising the number with no schema change keeps the chain unbroken, so the 2.18 step
            ' still runs after this one.
            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.18'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.18"
            _gCurrentDBVersion = "2.18"
        End If

        If Trim(sCurrentDBVersion) = "2.18" Then
            ' Same as the 2.16 definition, except that the creator and grant tests are wrapped in
            ' one pair of parentheses, so a deleted category is left out whichever alternative
            ' matches.
            strSQL = "ALTER PROCEDURE [dbo].[sp_s_TreeViewNodes]   " & vbCrLf
            strSQL = strSQL + "@UserID int   " & vbCrLf
            strSQL = strSQL + "AS   " & vbCrLf
            strSQL = strSQL + "BEGIN   " & vbCrLf
            strSQL = strSQL + "if @UserID > 0  " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "SELECT    " & vbCrLf
            strSQL = strSQL + "Categories.id   " & vbCrLf
            strSQL = strSQL + ", Categories.parent_id   " & vbCrLf
            strSQL = strSQL + ", Categories.node_text   " & vbCrLf
            strSQL = strSQL + ", Categories.node_description   " & vbCrLf
            strSQL = strSQL + ", Categories.node_image_index   " & vbCrLf
            strSQL = strSQL + ", Categories.isChecked   " & vbCrLf
            strSQL = strSQL + ", Categories.isRadioButton   " & vbCrLf
            strSQL = strSQL + ", Categories.isCheckBox   " & vbCrLf
            strSQL = strSQL + ", Categories.Added_by   " & vbCrLf
            strSQL = strSQL + ", Category_Access.userid   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canRead   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canEdit   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canDelete   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canAddSubFolders   " & vbCrLf
            strSQL = strSQL + "FROM               " & vbCrLf
            strSQL = strSQL + "Categories LEFT OUTER JOIN Category_Access ON Categories.id = Category_Access.categoryid   " & vbCrLf
            strSQL = strSQL + "WHERE     " & vbCrLf
            strSQL = strSQL + "(Categories.deleted = 0 OR dbo.Categories.deleted IS NULL)    " & vbCrLf
            ' Because of this grouping, a grant row with canRead = 1 no longer brings in a
            ' category whose deleted flag is set.
            strSQL = strSQL + "AND ((Categories.Added_by = @UserID) OR ((Category_Access.userid = @UserID) AND (Category_Access.canRead = 1)))   " & vbCrLf
            strSQL = strSQL + "ORDER BY Categories.node_text   " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            strSQL = strSQL + "ELSE " & vbCrLf
            strSQL = strSQL + "BEGIN " & vbCrLf
            strSQL = strSQL + "SELECT    " & vbCrLf
            strSQL = strSQL + "Categories.id   " & vbCrLf
            strSQL = strSQL + ", Categories.parent_id   " & vbCrLf
            strSQL = strSQL + ", Categories.node_text   " & vbCrLf
            strSQL = strSQL + ", Categories.node_description   " & vbCrLf
            strSQL = strSQL + ", Categories.node_image_index   " & vbCrLf
            strSQL = strSQL + ", Categories.isChecked   " & vbCrLf
            strSQL = strSQL + ", Categories.isRadioButton   " & vbCrLf
            strSQL = strSQL + ", Categories.isCheckBox   " & vbCrLf
            strSQL = strSQL + ", Categories.Added_by   " & vbCrLf
            strSQL = strSQL + ", Category_Access.userid   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canRead   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canEdit   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canDelete   " & vbCrLf
            strSQL = strSQL + ", Category_Access.canAddSubFolders   " & vbCrLf
            strSQL = strSQL + "FROM               " & vbCrLf
            strSQL = strSQL + "Categories LEFT OUTER JOIN Category_Access ON Categories.id = Category_Access.categoryid   " & vbCrLf
            strSQL = strSQL + "WHERE     " & vbCrLf
            strSQL = strSQL + "(Categories.deleted = 0 OR dbo.Categories.deleted IS NULL)    " & vbCrLf
            strSQL = strSQL + "/*AND (Categories.Added_by = @UserID) OR ((Category_Access.userid = @UserID) AND (Category_Access.canRead = 1))  */ " & vbCrLf
            strSQL = strSQL + "ORDER BY Categories.node_text   " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            strSQL = strSQL + "END " & vbCrLf
            cmdX.ExecuteNonQuery(strSQL)

            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.19'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.19"
            _gCurrentDBVersion = "2.19"
        End If

        If Trim(sCurrentDBVersion) = "2.19" Then

            ' Adds a nullable varchar(20) column to BinaryFileInfo; no procedure defined in this
            ' function reads or writes it.
            strSQL = "ALTER TABLE [BinaryFileInfo] ADD SMTPHost varchar(20) NULL;"
            cmdX.ExecuteNonQuery(strSQL)

            ' 2.20 is the newest version this chain knows. A database already at 2.20 matches no
            ' block when this function runs again.
            strSQL = "Update [DatabaseInfo] SET DBVersion = '2.20'"
            cmdX.ExecuteNonQuery(strSQL)

            sCurrentDBVersion = "2.20"
            _gCurrentDBVersion = "2.20"
        End If


        ' This line runs after the last block whether or not any step ran, so the message appears
        ' even when the database was already current or its version matched no step.
        oProgressStatus.CurrentActionText = "Database schema update has completed"
        bolSuccess = True

        ' Reaching this line always yields True; the function has no path that returns False.
        Return bolSuccess
    End Function 'UpgradeSQLDB

End Module
