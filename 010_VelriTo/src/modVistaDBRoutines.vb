' Creates a new VistaDB database file from a template, reads the schema version stored in the
' DatabaseInfo table, and upgrades older databases one version at a time up to the newest.
' CreateDatabase copies the template to a folder the user picks, saves that path in My.Settings
' and points the shared _gCN connection string at it. GetDBVersion reads DBVersion for row ID 1
' through either the VistaDB or the SQL Server wrapper, chosen by _SQLEdition. UpgradeDB takes
' that version string and runs each migration whose starting version matches. Each migration
' stamps DBVersion and copies the new value into its local variable and into _gCurrentDBVersion,
' so the next migration can match in the same call.
Imports VistaDB
Imports VistaDB.Provider
Imports System.Data.SqlClient

''' <summary>
''' All members are Friend and work on module-level state declared elsewhere: _gCN, _cnSQLServer,
''' _SQLEdition and _gCurrentDBVersion.
''' </summary>
Module modVistaDBRoutines

    ''' <summary>
    ''' Asks for a folder and then a name, and builds the target path as folder, backslash, name and
    ''' ".MBL". Nothing changes if either prompt gives an empty string. When a name is given,
    ''' oDBLocation receives a label string, and both the saved setting and _gCN hold the bare file
    ''' path.
    ''' </summary>
    Friend Sub CreateDatabase(ByRef oDBLocation As String)
        '-------------------------------------------------------------
        'Get database name
        '-------------------------------------------------------------
        Dim sDBLocation As String = ""

        Dim dlg As New System.Windows.Forms.FolderBrowserDialog()
        dlg.Description = "Select location for new database"
        ' The dialog's return value is not examined. The method relies only on SelectedPath, which
        ' is empty when no folder was chosen, to decide whether to ask for a name.
        dlg.ShowDialog()
        Dim sDBName As String = ""
        If dlg.SelectedPath <> "" Then
            Dim sMessage As String = "Please Provide A Name For This Database"
            Dim sTitle As String = "Name Of New Database"
            Dim sDefault As String = "My_Documents_Database"
            ' The input box is placed at half the primary screen's width and height, so a 1920 by
            ' 1080 screen gives 960 and 540. CInt rounds halves to even, so a width of 1365 gives
            ' 682.5 and then 682.
            Dim x As Integer = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2)
            Dim y As Integer = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2)
            ' InputBox returns an empty string on Cancel or when the text is cleared, and the next
            ' test treats that as no name given.
            sDBName = InputBox(sMessage, sTitle, sDefault, x, y)
        End If

        ' Everything below runs only with a non-empty name. With folder D:\Docs and name Work, the
        ' target becomes D:\Docs\Work.MBL.
        If sDBName <> "" Then
            Dim sNewDatabaseName As String = ""
            Dim sNewDatabaseLocation As String = ""
            sDBLocation = dlg.SelectedPath & "\" & sDBName & ".MBL"
            '-------------------------------------------------------------
            'Load main database
            '-------------------------------------------------------------
            sNewDatabaseName = System.AppDomain.CurrentDomain.BaseDirectory & "Database\MyDocumentsDatabase.MBL"
            ' The template sits in the Database folder under the application's base directory. A
            ' staging copy is made next to it under the new name and is later moved to the chosen
            ' folder, so the template itself is never moved or altered.
            sNewDatabaseLocation = System.AppDomain.CurrentDomain.BaseDirectory & "Database\" & sDBName & ".MBL"
            '-------------------------------------------------
            'Check if database exists already
            '-------------------------------------------------
            If System.IO.File.Exists(sDBLocation) = True Then
                ' If a file already exists at the target, the user must confirm before it is
                ' replaced. Answering No leaves the existing file untouched, but the code still
                ' falls through and saves that file's path as the current database below.
                If MsgBox("This database already exists." & vbCrLf & "Are you sure you want to overwrite it with a blank database?", MsgBoxStyle.YesNo, "Warning!") = vbYes Then
                    ' On the overwrite path the template's existence is checked first. If the
                    ' template is missing, the old file is neither deleted nor replaced.
                    If System.IO.File.Exists(sNewDatabaseName) = True Then
                        ' File.Copy is called without the overwrite flag, so it throws if a
                        ' staging file with this name is already in the Database folder.
                        System.IO.File.Copy(sNewDatabaseName, sNewDatabaseLocation)
                        ' The old file is deleted before the move because File.Move throws when
                        ' its destination already exists.
                        System.IO.File.Delete(sDBLocation)
                        System.IO.File.Move(sNewDatabaseLocation, sDBLocation)
                    End If
                End If
            Else
                ' In this branch the template's existence is not checked. A missing template makes
                ' File.Copy throw before any setting is saved.
                System.IO.File.Copy(sNewDatabaseName, sNewDatabaseLocation)
                ' Moving the staging copy, rather than copying it again, leaves nothing behind in
                ' the application's Database folder once the create succeeds.
                System.IO.File.Move(sNewDatabaseLocation, sDBLocation)
            End If

            ' The setting holds the plain file path, not a full connection string. Save persists
            ' it, so the same database is opened on the next run.
            My.Settings.ConnectionString = sDBLocation
            My.Settings.Save()

            ' oDBLocation is ByRef, so the caller receives this label text. It is set only when a
            ' name was given, and is otherwise left as the caller passed it.
            oDBLocation = "Current Database: " & My.Settings.ConnectionString
            '-------------------------------------------------------------
            'point to new database
            '-------------------------------------------------------------
            _gCN = My.Settings.ConnectionString
        End If
    End Sub

    ''' <summary>
    ''' Reads DBVersion from the DatabaseInfo row with ID 1 and returns it trimmed, in the form
    ''' UpgradeDB compares against. Errors are not reported: the error dialog is switched off and
    ''' the wrapper's Errors list is never read. A failed lookup therefore returns whatever DBLookup
    ''' gave back, trimmed.
    ''' </summary>
    Friend Function GetDBVersion() As String

        Dim sVersionNo As String = ""
        Dim sSQL As String = ""
        Dim a_sVersionNosSQL As String = ""
        ' oSQL is declared As Object so that either wrapper class can be assigned to it. Every
        ' member access below is late bound and is resolved at run time against the class that was
        ' actually created, which requires Option Strict Off in this file.
        Dim oSQL As Object = Nothing
        '
        'Change for MS Sql Server
        '
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oSQL = New VistaDBSQLText()
            oSQL.ConnectionString = _gCN
        Else
            oSQL = New SQLServer()
            oSQL.ConnectionString = _cnSQLServer
        End If

        sSQL = "Select DBVersion FROM DatabaseInfo Where ID= 1"
        '
        'Get database Version No
        '
        oSQL.DisplayErrorDialog = False
        ' DBLookup receives the field, the table and the criteria as separate strings, and the
        ' last argument is passed as an empty string. The criteria read only row ID 1, while
        ' UpgradeDB's version stamps update every DatabaseInfo row.
        a_sVersionNosSQL = oSQL.DBLookup("DBVersion", "DatabaseInfo", "ID= 1", "")
        ' Trim strips leading and trailing spaces, so a stored "2.5 " is returned as "2.5".
        sVersionNo = Trim(a_sVersionNosSQL)

        Return sVersionNo
    End Function

    ''' <summary>
    ''' Runs the same lookup as the parameterless overload but reports failures. When the wrapper
    ''' records any error, the method returns an empty string and appends each message to
    ''' sErrorInfo. sErrorInfo is appended to and never cleared, so a caller that wants only this
    ''' call's messages must pass it in empty.
    ''' </summary>
    Friend Function GetDBVersion(ByRef sErrorInfo As String) As String

        Dim sVersionNo As String = ""
        Dim sSQL As String = ""
        Dim a_sVersionNosSQL As String = ""
        Dim oSQL As Object = Nothing
        '
        'Change for MS Sql Server
        '
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oSQL = New VistaDBSQLText()
            oSQL.ConnectionString = _gCN
        Else
            oSQL = New SQLServer()
            oSQL.ConnectionString = _cnSQLServer
        End If

        sSQL = "Select DBVersion FROM DatabaseInfo Where ID= 1"
        '
        'Get database Version No
        '
        oSQL.DisplayErrorDialog = False
        a_sVersionNosSQL = oSQL.DBLookup("DBVersion", "DatabaseInfo", "ID= 1", "")
        ' Errors is checked after the call because no dialog is shown. With two recorded errors A
        ' and B, sErrorInfo gains A, a line break, B and another line break, and the version stays
        ' "".
        If oSQL.Errors.Count > 0 Then
            For i As Integer = 0 To oSQL.Errors.Count - 1
                sErrorInfo &= oSQL.Errors(i) & vbCrLf
            Next
        Else
            sVersionNo = Trim(a_sVersionNosSQL)
        End If

        ' The dialog flag is switched back on for this wrapper instance before returning, unlike
        ' the parameterless overload.
        oSQL.DisplayErrorDialog = True

        Return sVersionNo
    End Function

    ''' <summary>
    ''' Migrates the VistaDB database at _gCN upward from sCurrentDBVersion. Each step is an If on
    ''' one exact version string. When it matches, the step runs its scripts, stamps DBVersion with
    ''' the next version, and sets both sCurrentDBVersion and _gCurrentDBVersion, so the following
    ''' If matches in the same call. A database at "1.9" therefore runs every step up to "2.20" in
    ''' one call, while "2.20", or any string no step names, runs nothing. This method always uses
    ''' the VistaDB wrapper, whatever _SQLEdition holds.
    ''' </summary>
    Friend Function UpgradeDB(ByVal sCurrentDBVersion As String) As Boolean
        Dim bStatus As Boolean = False
        Dim lRecordsAffected As Integer = 0
        Dim sScript As String = ""
        Dim sErrorsInscripts As String = ""
        ' A single wrapper instance runs every script. Settings changed on it, such as
        ' DisplayErrorDialog, therefore carry over to every later step in the call.
        Dim vdbSQL As New VistaDBSQLText
        vdbSQL.ConnectionString = _gCN

        '
        'Apply fixes if needed
        '
        If sCurrentDBVersion = "1.1" Then
            ' Each new column is added as NULL and then filled for every row by an Update without
            ' a WHERE clause, so existing rows get 50 and 'W' rather than NULL.
            sScript = "ALTER TABLE " & "[DatabaseInfo] ADD MaxFileSize int NULL;"
            lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)

            sScript = "Update " & "[DatabaseInfo] SET MaxFileSize = 50"
            lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)

            sScript = "ALTER TABLE " & "[DatabaseInfo] ADD MaxFileSizeSetting Varchar(1) NULL;"
            lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)

            sScript = "Update " & "[DatabaseInfo] SET MaxFileSizeSetting = 'W'"
            lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)

            ' DBVersion is stamped last in each step. If an earlier statement in the step throws,
            ' the stored version keeps its old value and the same step can match again on the next
            ' call. The Update has no WHERE clause, so every DatabaseInfo row is stamped,
            ' including row ID 1, which GetDBVersion reads.
            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '1.2'"
            lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)
            ' Updating the local copy is what lets the 1.2 check below match in this same call.
            ' The global carries the new version to the rest of the program without re-reading the
            ' database.
            sCurrentDBVersion = "1.2"
            _gCurrentDBVersion = "1.2"
        End If
        ' From here, most steps run inside their own Try with an empty Catch. An exception stops
        ' the step at that statement and skips its version stamp. sCurrentDBVersion is then left
        ' unchanged, so every later step is skipped and the function still returns normally.
        Try
            If sCurrentDBVersion = "1.2" Then
                ' The 1.2 step adds WarnOnParseFailure and sets it to 0 on every row.
                sScript = "ALTER TABLE " & "[DatabaseInfo] ADD WarnOnParseFailure Bit NULL;"
                lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET WarnOnParseFailure = 0"
                lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '1.3'"
                lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "1.3"
                _gCurrentDBVersion = "1.3"
            End If
        Catch ex As Exception

        End Try

        Try
            If sCurrentDBVersion = "1.3" Then

                ' The 1.3 step adds MaxDBSize and fills it with 50 on every row.
                sScript = "ALTER TABLE " & "[DatabaseInfo] ADD MaxDBSize int NULL;"
                lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET MaxDBSize = 50"
                lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '1.4'"
                lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "1.4"
                _gCurrentDBVersion = "1.4"
            End If
        Catch ex As Exception

        End Try

        Try
            If sCurrentDBVersion = "1.4" Then

                ' A procedure is dropped before CREATE PROCEDURE reuses its name. In this step the
                ' drop has no Try of its own, so if it throws, the create and the version stamp
                ' are skipped together. Later steps put such drops in a separate Try.
                sScript = "drop procedure sp_s_BinaryFileInfoToCategories"
                vdbSQL.ExecuteNonQuery(sScript)

                ' The rebuilt procedure lists the files filed under one category. It joins the
                ' link table BinaryFilesToCategories to BinaryFileInfo on binary_file_id and now
                ' returns FileCreationDateTime with the other file columns.
                sScript = "CREATE PROCEDURE [sp_s_BinaryFileInfoToCategories]"
                sScript &= "@CategoryID Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "SELECT " & vbCrLf
                sScript &= "BinaryFileInfo.id" & vbCrLf
                sScript &= ", BinaryFileInfo.title" & vbCrLf
                sScript &= ", BinaryFileInfo.description" & vbCrLf
                sScript &= ", BinaryFileInfo.file_name" & vbCrLf
                sScript &= ", BinaryFileInfo.file_ext" & vbCrLf
                sScript &= ", BinaryFileInfo.date_uploaded" & vbCrLf
                sScript &= ", BinaryFileInfo.file_size" & vbCrLf
                sScript &= ", BinaryFileInfo.version" & vbCrLf
                sScript &= ", BinaryFilesToCategories.CategoryID" & vbCrLf
                sScript &= ", BinaryFileInfo.FileCreationDateTime" & vbCrLf
                sScript &= "FROM " & vbCrLf
                sScript &= "BinaryFilesToCategories" & vbCrLf
                sScript &= "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id" & vbCrLf
                sScript &= "WHERE" & vbCrLf
                sScript &= "CategoryID = @CategoryID" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '1.5'"
                lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "1.5"
                _gCurrentDBVersion = "1.5"
            End If
        Catch ex As Exception

        End Try

        Try
            If sCurrentDBVersion = "1.5" Then

                sScript = "drop procedure sp_s_BinaryFileInfoToCategories"
                vdbSQL.ExecuteNonQuery(sScript)

                ' This version differs from the 1.4 one only by ORDER BY BinaryFileInfo.title, so
                ' a category's files come back sorted by title.
                sScript = "CREATE PROCEDURE [sp_s_BinaryFileInfoToCategories]"
                sScript &= "@CategoryID Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "SELECT " & vbCrLf
                sScript &= "BinaryFileInfo.id" & vbCrLf
                sScript &= ", BinaryFileInfo.title" & vbCrLf
                sScript &= ", BinaryFileInfo.description" & vbCrLf
                sScript &= ", BinaryFileInfo.file_name" & vbCrLf
                sScript &= ", BinaryFileInfo.file_ext" & vbCrLf
                sScript &= ", BinaryFileInfo.date_uploaded" & vbCrLf
                sScript &= ", BinaryFileInfo.file_size" & vbCrLf
                sScript &= ", BinaryFileInfo.version" & vbCrLf
                sScript &= ", BinaryFilesToCategories.CategoryID" & vbCrLf
                sScript &= ", BinaryFileInfo.FileCreationDateTime" & vbCrLf
                sScript &= "FROM " & vbCrLf
                sScript &= "BinaryFilesToCategories" & vbCrLf
                sScript &= "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id" & vbCrLf
                sScript &= "WHERE" & vbCrLf
                sScript &= "CategoryID = @CategoryID " & vbCrLf
                sScript &= "ORDER BY BinaryFileInfo.title" & vbCrLf

                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '1.6'"
                lRecordsAffected = vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "1.6"
                _gCurrentDBVersion = "1.6"
            End If
        Catch ex As Exception

        End Try

        Try
            If sCurrentDBVersion = "1.6" Then

                ' The 1.6 step adds tagging. It rebuilds sp_DeleteAllData so that it also clears
                ' Tags and TagsToBinaryFiles, creates those two tables, and adds procedures to
                ' list, link, insert, rename and delete tags.
                sScript = "drop procedure sp_DeleteAllData"
                vdbSQL.ExecuteNonQuery(sScript)

                ' sp_DeleteAllData empties each content table and re-declares its id column as an
                ' IDENTITY with seed 1 and step 1. It then inserts one category with parent_id 0
                ' and the text '~ Unfiled Documents', so a wipe leaves exactly one root category.
                sScript = "CREATE PROCEDURE [sp_DeleteAllData]" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "DELETE FROM BinaryFileInfo" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryFileInfo" & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryFilesArchive" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryFilesArchive" & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryFilesToCategories" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryFilesToCategories" & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM Categories" & vbCrLf
                sScript &= "ALTER   TABLE   Categories" & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryEmailInfo" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryEmailInfo" & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM EmailAttachmentsToBinaryFiles" & vbCrLf
                sScript &= "ALTER   TABLE   EmailAttachmentsToBinaryFiles" & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM Tags" & vbCrLf
                sScript &= "ALTER   TABLE   Tags" & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM TagsToBinaryFiles" & vbCrLf
                sScript &= "ALTER   TABLE   TagsToBinaryFiles" & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "Insert Into Categories (parent_id, node_text, node_image_index)" & vbCrLf
                sScript &= "Values" & vbCrLf
                sScript &= "(0, '~ Unfiled Documents',138);" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                ' New tables are built in a fixed order: create them with id INT NOT NULL, add the
                ' primary key on id, then alter id into an IDENTITY column that starts at 1.
                sScript = "CREATE TABLE [Tags] "
                sScript &= "( "
                sScript &= "[id] INT NOT NULL, "
                sScript &= "[TagName] VARCHAR (60) NOT NULL"
                sScript &= "); "
                vdbSQL.ExecuteNonQuery(sScript)

                '-------------------------------------------------------------
                'Add Primary Key to table
                '-------------------------------------------------------------
                sScript = "ALTER TABLE [Tags] ADD CONSTRAINT [Primary Key] PRIMARY KEY ([id]);"
                vdbSQL.ExecuteNonQuery(sScript)
                '-------------------------------------------------------------
                'Set Auto Increment
                '-------------------------------------------------------------
                sScript = "ALTER TABLE [Tags] ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);"
                vdbSQL.ExecuteNonQuery(sScript)

                ' TagsToBinaryFiles links tags to files, many to many. Each row pairs one TagID
                ' with one BinaryFileID, and its own id follows the same key and identity order as
                ' Tags.
                sScript = "CREATE TABLE [TagsToBinaryFiles] "
                sScript &= "( "
                sScript &= "[id] INT NOT NULL, "
                sScript &= "[TagID] INT NOT NULL, "
                sScript &= "[BinaryFileID] INT NOT NULL "
                sScript &= "); "
                vdbSQL.ExecuteNonQuery(sScript)

                '-------------------------------------------------------------
                'Add Primary Key to table
                '-------------------------------------------------------------
                sScript = "ALTER TABLE [TagsToBinaryFiles] ADD CONSTRAINT [Primary Key] PRIMARY KEY ([id]);"
                vdbSQL.ExecuteNonQuery(sScript)
                '-------------------------------------------------------------
                'Set Auto Increment
                '-------------------------------------------------------------
                sScript = "ALTER TABLE [TagsToBinaryFiles] ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "drop procedure sp_d_BinaryFile"
                vdbSQL.ExecuteNonQuery(sScript)

                ' The rebuilt delete removes the file row, then every row keyed to that id in the
                ' archive, category-link and tag-link tables. A deleted file therefore leaves no
                ' rows pointing at it in those three tables.
                sScript = "CREATE PROCEDURE [sp_d_BinaryFile]" & vbCrLf
                sScript &= "@ID Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "DELETE FROM BinaryFileInfo Where id = @id" & vbCrLf
                sScript &= "DELETE FROM BinaryFilesArchive Where binary_file_id = @id" & vbCrLf
                sScript &= "DELETE FROM BinaryFilesToCategories Where binary_file_id = @id" & vbCrLf
                sScript &= "DELETE FROM TagsToBinaryFiles Where BinaryFileID = @id" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)


                ' This create has no drop before it. If the create throws, the surrounding Catch
                ' skips the rest of the 1.6 step, including the stamp.
                sScript = "CREATE PROCEDURE [sp_sa_Tags]" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "SELECT " & vbCrLf
                sScript &= "Tags.id, Tags.TagName" & vbCrLf
                sScript &= "FROM " & vbCrLf
                sScript &= "Tags" & vbCrLf
                sScript &= "ORDER BY Tags.TagName" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                ' Returns the id and name of every tag linked to one file by joining
                ' TagsToBinaryFiles to Tags, sorted by tag name.
                sScript = "CREATE PROCEDURE [sp_s_TagsForDocument]" & vbCrLf
                sScript &= "@BinaryFileID Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "SELECT " & vbCrLf
                sScript &= "Tags.id, Tags.TagName" & vbCrLf
                sScript &= "FROM " & vbCrLf
                sScript &= "TagsToBinaryFiles " & vbCrLf
                sScript &= "INNER JOIN Tags ON Tags.id = TagsToBinaryFiles.TagID " & vbCrLf
                sScript &= "WHERE BinaryFileID = @BinaryFileID " & vbCrLf
                sScript &= "ORDER BY Tags.TagName " & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                ' Link rows are removed before the tag itself, so no TagsToBinaryFiles row is left
                ' holding a removed tag id.
                sScript = "CREATE PROCEDURE [sp_d_Tag]" & vbCrLf
                sScript &= "@id Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "DELETE FROM TagsToBinaryFiles Where TagID = @id" & vbCrLf
                sScript &= "DELETE FROM Tags Where id = @id" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                ' Sets one tag link for one file. The procedure first looks up an existing link
                ' row. With no row, it inserts a link and returns the new id in @NewPKID. With a
                ' row and @isChecked = 0, it deletes the link. With a row and any other @isChecked
                ' value, nothing changes and @NewPKID is not set.
                sScript = "CREATE PROCEDURE [sp_AddEdit_Tag]" & vbCrLf
                sScript &= "@BinaryFileID Int,@TagID Int,@NewPKID Int OUT,@isChecked Bit" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "DECLARE @TagsToBinaryFilesID int;" & vbCrLf
                sScript &= "SET @TagsToBinaryFilesID =" & vbCrLf
                sScript &= "SELECT id" & vbCrLf
                sScript &= "From TagsToBinaryFiles" & vbCrLf
                sScript &= "Where TagID = @TagID and BinaryFileID = @BinaryFileID;" & vbCrLf
                sScript &= "IF (@TagsToBinaryFilesID IS NULL)" & vbCrLf
                sScript &= "Begin" & vbCrLf
                sScript &= "Insert Into TagsToBinaryFiles" & vbCrLf
                sScript &= "(TagID, BinaryFileID)" & vbCrLf
                sScript &= "Values" & vbCrLf
                sScript &= "(@TagID, @BinaryFileID);" & vbCrLf
                sScript &= "SET @NewPKID = @@IDENTITY;" & vbCrLf
                sScript &= "End" & vbCrLf
                sScript &= "IF (@TagsToBinaryFilesID IS NOT NULL)" & vbCrLf
                sScript &= "Begin" & vbCrLf
                sScript &= "If (@isChecked = 0)" & vbCrLf
                sScript &= "Begin" & vbCrLf
                sScript &= "DELETE FROM TagsToBinaryFiles" & vbCrLf
                sScript &= "WHERE TagID = @TagID AND BinaryFileID = @BinaryFileID;" & vbCrLf
                sScript &= "End" & vbCrLf
                sScript &= "End" & vbCrLf
                sScript &= "End" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)


                ' Inserts one tag name and returns the new row's id through @TagPKID, read from
                ' @@IDENTITY just after the insert.
                sScript = "CREATE PROCEDURE [sp_i_Tags]" & vbCrLf
                sScript &= "@TagName VarChar,@TagPKID Int OUT" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "Insert Into Tags (TagName)" & vbCrLf
                sScript &= "VALUES" & vbCrLf
                sScript &= "(@TagName)" & vbCrLf
                sScript &= "set @TagPKID = @@IDENTITY" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                ' Renames the tag whose id is @TagID. Link rows keep pointing at the same id, so
                ' every document tagged with it shows the new name.
                sScript = "CREATE PROCEDURE [sp_u_Tag]" & vbCrLf
                sScript &= "@TagID Int,@TagName VarChar" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "UPDATE Tags" & vbCrLf
                sScript &= "SET" & vbCrLf
                sScript &= "TagName=@TagName" & vbCrLf
                sScript &= "Where id=@TagID" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '1.7'"
                vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "1.7"
                _gCurrentDBVersion = "1.7"
            End If
        Catch ex As Exception

        End Try

        Try
            If sCurrentDBVersion = "1.7" Then
                ' DisplayErrorDialog is set to False here and never set back in this function, so
                ' it stays False for every later step in the same call.
                vdbSQL.DisplayErrorDialog = False

                ' The email table is dropped and rebuilt with its full column set, so any rows it
                ' held are discarded. This drop has no Try of its own, so if it throws, the whole
                ' 1.7 step is skipped.
                sScript = "DROP TABLE [BinaryEmailInfo];"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "CREATE TABLE [BinaryEmailInfo] "
                sScript &= "( "
                sScript &= "[id] INT NOT NULL "
                sScript &= ",[Subject] VARCHAR (250) NULL"
                sScript &= ",[Description] VARCHAR (250) NULL"
                sScript &= ",[File_Name] VARCHAR (250) NULL"
                sScript &= ",[File_Ext] VARCHAR (10) NULL"
                sScript &= ",[Date_Uploaded] SmallDateTime NULL"
                sScript &= ",[file_size] BigInt NULL"
                sScript &= ",[version] VARCHAR (10) NULL"
                sScript &= ",[FileCreationDateTime] SmallDateTime NULL"
                sScript &= ",[date_last_modified] SmallDateTime NULL"
                sScript &= ",[document_blob] IMAGE NULL"
                sScript &= ",[HashData] VARCHAR (250) NULL"
                sScript &= ",[Contents] TEXT NULL"
                sScript &= ",[FromEmail] VARCHAR (100) NULL"
                sScript &= ",[ReceivedOrSentDate] SmallDateTime NULL"
                sScript &= ",[recipients] TEXT NULL"
                sScript &= ",[hasAttachments] BIT NULL"
                sScript &= ",[added_by] INT NULL"
                sScript &= "); "
                vdbSQL.ExecuteNonQuery(sScript)

                '-------------------------------------------------------------
                'Add Primary Key to table
                '-------------------------------------------------------------
                sScript = "ALTER TABLE [BinaryEmailInfo] ADD CONSTRAINT [Primary Key] PRIMARY KEY ([id]);"
                vdbSQL.ExecuteNonQuery(sScript)
                '-------------------------------------------------------------
                'Set Auto Increment
                '-------------------------------------------------------------
                sScript = "ALTER TABLE [BinaryEmailInfo] ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);"
                vdbSQL.ExecuteNonQuery(sScript)

                ' EmailFilesToCategories files emails under categories, just as
                ' BinaryFilesToCategories does for files. It is dropped and rebuilt the same way,
                ' so its existing rows are also lost.
                sScript = "DROP TABLE [EmailFilesToCategories];"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "CREATE TABLE [EmailFilesToCategories] "
                sScript &= "( "
                sScript &= "[id] INT NOT NULL "
                sScript &= ",[email_file_id] INT NULL"
                sScript &= ",[CategoryID] INT NULL"
                sScript &= "); "
                vdbSQL.ExecuteNonQuery(sScript)

                '-------------------------------------------------------------
                'Add Primary Key to table
                '-------------------------------------------------------------
                sScript = "ALTER TABLE [EmailFilesToCategories] ADD CONSTRAINT [Primary Key] PRIMARY KEY ([id]);"
                vdbSQL.ExecuteNonQuery(sScript)
                '-------------------------------------------------------------
                'Set Auto Increment
                '-------------------------------------------------------------
                sScript = "ALTER TABLE [EmailFilesToCategories] ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);"
                vdbSQL.ExecuteNonQuery(sScript)

                Try
                    ' This drop has its own Try, so a missing procedure does not stop the create
                    ' that follows.
                    sScript = "DROP PROCEDURE [sp_s_EmailFilesToCategories];"
                    vdbSQL.ExecuteNonQuery(sScript)
                Catch ex As Exception

                End Try
                ' Lists the emails filed under one category by joining EmailFilesToCategories to
                ' BinaryEmailInfo, newest ReceivedOrSentDate first.
                sScript = "CREATE PROCEDURE [sp_s_EmailFilesToCategories]" & vbCrLf
                sScript &= "@CategoryID Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "SELECT " & vbCrLf
                sScript &= "BinaryEmailInfo.id " & vbCrLf
                sScript &= ", BinaryEmailInfo.hasAttachments " & vbCrLf
                sScript &= ", BinaryEmailInfo.FromEmail " & vbCrLf
                sScript &= ", BinaryEmailInfo.Subject " & vbCrLf
                sScript &= ", BinaryEmailInfo.Recipients " & vbCrLf
                sScript &= ", BinaryEmailInfo.ReceivedOrSentDate " & vbCrLf
                sScript &= ", BinaryEmailInfo.file_name " & vbCrLf
                sScript &= ", BinaryEmailInfo.file_ext " & vbCrLf
                sScript &= ", BinaryEmailInfo.date_uploaded " & vbCrLf
                sScript &= ", BinaryEmailInfo.file_size " & vbCrLf
                sScript &= ", BinaryEmailInfo.version " & vbCrLf
                sScript &= ", EmailFilesToCategories.CategoryID " & vbCrLf
                sScript &= "FROM " & vbCrLf
                sScript &= "EmailFilesToCategories " & vbCrLf
                sScript &= "INNER JOIN BinaryEmailInfo ON EmailFilesToCategories.email_file_id = BinaryEmailInfo.id " & vbCrLf
                sScript &= "WHERE " & vbCrLf
                sScript &= "CategoryID = @CategoryID  " & vbCrLf
                sScript &= "ORDER BY BinaryEmailInfo.ReceivedOrSentDate DESC" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                Try
                    sScript = "DROP PROCEDURE [sp_DeleteAllData];"
                    vdbSQL.ExecuteNonQuery(sScript)
                Catch ex As Exception

                End Try

                ' This version of sp_DeleteAllData also clears EmailFilesToCategories and resets
                ' its identity. It then adds the same single root category.
                sScript = "CREATE PROCEDURE [sp_DeleteAllData]" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "DELETE FROM BinaryFileInfo" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryFileInfo  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryFilesArchive" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryFilesArchive " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryFilesToCategories" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryFilesToCategories  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM Categories" & vbCrLf
                sScript &= "ALTER   TABLE   Categories  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryEmailInfo" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryEmailInfo  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM EmailAttachmentsToBinaryFiles" & vbCrLf
                sScript &= "ALTER   TABLE   EmailAttachmentsToBinaryFiles  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM Tags" & vbCrLf
                sScript &= "ALTER   TABLE   Tags  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM TagsToBinaryFiles" & vbCrLf
                sScript &= "ALTER   TABLE   TagsToBinaryFiles  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryEmailInfo" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryEmailInfo  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM EmailFilesToCategories" & vbCrLf
                sScript &= "ALTER   TABLE   EmailFilesToCategories  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "Insert Into Categories (parent_id, node_text, node_image_index)" & vbCrLf
                sScript &= "Values" & vbCrLf
                sScript &= "(0, '~ Unfiled Documents',138);" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                ' The 1.7 step ends by stamping 1.8. That happens only if every statement above
                ' it, apart from the separately caught drops, completed without throwing.
                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '1.8'"
                vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "1.8"
                _gCurrentDBVersion = "1.8"

            End If
        Catch ex As Exception

        End Try

        Try
            If sCurrentDBVersion = "1.8" Then
                vdbSQL.DisplayErrorDialog = False

                ' The 1.8 step adds tagging for emails. TagsToBinaryEmails mirrors
                ' TagsToBinaryFiles with BinaryEmailID in place of BinaryFileID, and its two link
                ' columns are nullable.
                sScript = "CREATE TABLE [TagsToBinaryEmails] "
                sScript &= "( "
                sScript &= "[id] INT NOT NULL "
                sScript &= ",[TagID] INT NULL"
                sScript &= ",[BinaryEmailID] INT NULL"
                sScript &= "); "
                vdbSQL.ExecuteNonQuery(sScript)

                '-------------------------------------------------------------
                'Add Primary Key to table
                '-------------------------------------------------------------
                sScript = "ALTER TABLE [TagsToBinaryEmails] ADD CONSTRAINT [Primary Key] PRIMARY KEY ([id]);"
                vdbSQL.ExecuteNonQuery(sScript)
                '-------------------------------------------------------------
                'Set Auto Increment
                '-------------------------------------------------------------
                sScript = "ALTER TABLE [TagsToBinaryEmails] ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);"
                vdbSQL.ExecuteNonQuery(sScript)

                Try
                    sScript = "DROP PROCEDURE [sp_d_Tag];"
                    vdbSQL.ExecuteNonQuery(sScript)
                Catch ex As Exception

                End Try
                ' sp_d_Tag is rebuilt so that it also removes email links, clearing both link
                ' tables before it deletes the tag row.
                sScript = "CREATE PROCEDURE [sp_d_Tag]" & vbCrLf
                sScript &= "@id Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "DELETE FROM TagsToBinaryFiles Where TagID = @id" & vbCrLf
                sScript &= "DELETE FROM TagsToBinaryEmails Where TagID = @id" & vbCrLf
                sScript &= "DELETE FROM Tags Where id = @id" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                ' This works like sp_AddEdit_Tag for emails. It inserts a missing link and returns
                ' its id, deletes an existing link when @isChecked = 0, and otherwise leaves the
                ' existing link as it is.
                sScript = "CREATE PROCEDURE [sp_AddEdit_EmailTag]" & vbCrLf
                sScript &= "@BinaryEmailID Int,@TagID Int,@NewPKID Int OUT,@isChecked Bit" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "DECLARE @TagsToBinaryEmailsID int;" & vbCrLf
                sScript &= "SET @TagsToBinaryEmailsID =" & vbCrLf
                sScript &= "SELECT id " & vbCrLf
                sScript &= "From TagsToBinaryEmails " & vbCrLf
                sScript &= "Where TagID = @TagID and BinaryEmailID = @BinaryEmailID;" & vbCrLf
                sScript &= "IF (@TagsToBinaryEmailsID IS NULL)" & vbCrLf
                sScript &= "Begin" & vbCrLf
                sScript &= "Insert Into TagsToBinaryEmails" & vbCrLf
                sScript &= "(TagID, BinaryEmailID)" & vbCrLf
                sScript &= "Values" & vbCrLf
                sScript &= "(@TagID, @BinaryEmailID);" & vbCrLf
                sScript &= "SET @NewPKID = @@IDENTITY;" & vbCrLf
                sScript &= "End" & vbCrLf
                sScript &= "IF (@TagsToBinaryEmailsID IS NOT NULL)" & vbCrLf
                sScript &= "Begin" & vbCrLf
                sScript &= "If (@isChecked = 0)" & vbCrLf
                sScript &= "Begin" & vbCrLf
                sScript &= "DELETE FROM TagsToBinaryEmails" & vbCrLf
                sScript &= "WHERE TagID = @TagID AND BinaryEmailID = @BinaryEmailID;" & vbCrLf
                sScript &= "End" & vbCrLf
                sScript &= "End" & vbCrLf
                sScript &= "End" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                Try
                    sScript = "DROP PROCEDURE [sp_DeleteAllData];"
                    vdbSQL.ExecuteNonQuery(sScript)
                Catch ex As Exception

                End Try
                ' sp_DeleteAllData is rebuilt again so that it also clears TagsToBinaryEmails and
                ' resets its identity, together with every table cleared by the 1.7 version.
                sScript = "CREATE PROCEDURE [sp_DeleteAllData]" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "DELETE FROM BinaryFileInfo" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryFileInfo  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryFilesArchive" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryFilesArchive " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryFilesToCategories" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryFilesToCategories  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM Categories" & vbCrLf
                sScript &= "ALTER   TABLE   Categories  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryEmailInfo" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryEmailInfo  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM EmailAttachmentsToBinaryFiles" & vbCrLf
                sScript &= "ALTER   TABLE   EmailAttachmentsToBinaryFiles  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM Tags" & vbCrLf
                sScript &= "ALTER   TABLE   Tags  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM TagsToBinaryFiles" & vbCrLf
                sScript &= "ALTER   TABLE   TagsToBinaryFiles  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM BinaryEmailInfo" & vbCrLf
                sScript &= "ALTER   TABLE   BinaryEmailInfo  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM EmailFilesToCategories" & vbCrLf
                sScript &= "ALTER   TABLE   EmailFilesToCategories  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "DELETE FROM TagsToBinaryEmails" & vbCrLf
                sScript &= "ALTER   TABLE   TagsToBinaryEmails  " & vbCrLf
                sScript &= "ALTER   COLUMN   [id]   INT   NOT   NULL IDENTITY   (1, 1);" & vbCrLf
                sScript &= "Insert Into Categories (parent_id, node_text, node_image_index)" & vbCrLf
                sScript &= "Values" & vbCrLf
                sScript &= "(0, '~ Unfiled Documents',138);" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                ' Returns the id and name of every tag linked to one email, sorted by tag name.
                sScript = "CREATE PROCEDURE [sp_s_TagsForEmail] " & vbCrLf
                sScript &= "@BinaryEmailID Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "SELECT" & vbCrLf
                sScript &= "Tags.id, Tags.TagName" & vbCrLf
                sScript &= "FROM" & vbCrLf
                sScript &= "TagsToBinaryEmails" & vbCrLf
                sScript &= "INNER JOIN Tags ON Tags.id = TagsToBinaryEmails.TagID" & vbCrLf
                sScript &= "WHERE BinaryEmailID = @BinaryEmailID" & vbCrLf
                sScript &= "ORDER BY Tags.TagName" & vbCrLf
                sScript &= "End" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '1.9'"
                vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "1.9"
                _gCurrentDBVersion = "1.9"

            End If
        Catch ex As Exception

        End Try

        Try
            If sCurrentDBVersion = "1.9" Then
                vdbSQL.DisplayErrorDialog = False

                ' The 1.9 step adds a nullable URL column to BinaryFileInfo. It then rebuilds the
                ' insert, detail and email-list procedures, so URL is written on insert and
                ' returned on read.
                sScript = "ALTER TABLE [BinaryFileInfo] ADD URL VarChar (250) NULL;"
                vdbSQL.ExecuteNonQuery(sScript)

                ' This drop has no Try of its own, so if it throws, the rest of the 1.9 step and
                ' its stamp are skipped.
                sScript = "drop procedure sp_i_BinaryFileInfo"
                vdbSQL.ExecuteNonQuery(sScript)

                ' The insert maps parameters to columns as follows: title from @FullFileName,
                ' file_name from @FileNameOnly, Contents from @TextContent, and URL from the new
                ' @URL. The new row's id is returned through @ID from @@IDENTITY.
                sScript = "CREATE PROCEDURE [sp_i_BinaryFileInfo]"
                sScript &= "@ID Int OUT,@FullFileName VarChar,@FileNameOnly VarChar,@FileExtension VarChar,@FileSize Int,@VersionNo VarChar,@DateUploaded DateTime,@FileCreationDateTime SmallDateTime,@HashData VarChar,@TextContent Text,@URL VarChar" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "Insert Into BinaryFileInfo" & vbCrLf
                sScript &= "    (" & vbCrLf
                sScript &= "     title" & vbCrLf
                sScript &= "    ,file_name" & vbCrLf
                sScript &= "    ,file_ext" & vbCrLf
                sScript &= "    ,file_size" & vbCrLf
                sScript &= "    ,version" & vbCrLf
                sScript &= "    ,date_uploaded" & vbCrLf
                sScript &= vbTab & " ,FileCreationDateTime" & vbCrLf
                sScript &= vbTab & " ,Contents" & vbCrLf
                sScript &= vbTab & " ,HashData" & vbCrLf
                sScript &= vbTab & " ,URL" & vbCrLf
                sScript &= ") " & vbCrLf
                sScript &= "VALUES" & vbCrLf
                sScript &= "(" & vbCrLf
                sScript &= "     @FullFileName" & vbCrLf
                sScript &= "    ,@FileNameOnly" & vbCrLf
                sScript &= "    ,@FileExtension" & vbCrLf
                sScript &= "    ,@FileSize" & vbCrLf
                sScript &= "    ,@VersionNo" & vbCrLf
                sScript &= "    ,@DateUploaded" & vbCrLf
                sScript &= vbTab & " ,@FileCreationDateTime" & vbCrLf
                sScript &= vbTab & " ,@TextContent" & vbCrLf
                sScript &= vbTab & " ,@HashData" & vbCrLf
                sScript &= vbTab & " ,@URL" & vbCrLf
                sScript &= ")" & vbCrLf
                sScript &= "SET @ID = @@IDENTITY" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "drop procedure sp_s_GetBinaryFileDetails"
                vdbSQL.ExecuteNonQuery(sScript)

                ' Returns the detail columns, now including URL, for the single file whose id is
                ' @id.
                sScript = "CREATE PROCEDURE [sp_s_GetBinaryFileDetails]" & vbCrLf
                sScript &= "@id Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "Select " & vbCrLf
                sScript &= "id" & vbCrLf
                sScript &= ", Title" & vbCrLf
                sScript &= ", Description" & vbCrLf
                sScript &= ", File_Name" & vbCrLf
                sScript &= ", File_Ext" & vbCrLf
                sScript &= ", Date_Uploaded" & vbCrLf
                sScript &= ", file_size" & vbCrLf
                sScript &= ", version" & vbCrLf
                sScript &= ", Date_Uploaded" & vbCrLf
                sScript &= ", FileCreationDateTime" & vbCrLf
                sScript &= ", URL" & vbCrLf
                sScript &= "FROM BinaryFileInfo" & vbCrLf
                sScript &= "WHERE id = @id" & vbCrLf
                sScript &= "End" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "drop procedure sp_s_AllEmailFiles"
                vdbSQL.ExecuteNonQuery(sScript)

                ' Lists every email with no category filter, newest ReceivedOrSentDate first.
                sScript = "CREATE PROCEDURE [sp_s_AllEmailFiles]" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "SELECT " & vbCrLf
                sScript &= "BinaryEmailInfo.id " & vbCrLf
                sScript &= ", BinaryEmailInfo.hasAttachments " & vbCrLf
                sScript &= ", BinaryEmailInfo.FromEmail " & vbCrLf
                sScript &= ", BinaryEmailInfo.Subject " & vbCrLf
                sScript &= ", BinaryEmailInfo.Recipients " & vbCrLf
                sScript &= ", BinaryEmailInfo.ReceivedOrSentDate " & vbCrLf
                sScript &= ", BinaryEmailInfo.file_name " & vbCrLf
                sScript &= ", BinaryEmailInfo.file_ext " & vbCrLf
                sScript &= ", BinaryEmailInfo.date_uploaded " & vbCrLf
                sScript &= ", BinaryEmailInfo.file_size " & vbCrLf
                sScript &= ", BinaryEmailInfo.version " & vbCrLf
                sScript &= "FROM " & vbCrLf
                sScript &= "BinaryEmailInfo" & vbCrLf
                sScript &= "ORDER BY BinaryEmailInfo.ReceivedOrSentDate DESC" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.0'"
                vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "2.0"
                _gCurrentDBVersion = "2.0"

            End If
        Catch ex As Exception

        End Try

        Try
            ' From the 2.0 check on, the stored version is compared after Trim, so a value with
            ' stray spaces still matches. The checks for 1.1 to 1.9 compare the string untrimmed.
            If Trim(sCurrentDBVersion) = "2.0" Then
                vdbSQL.DisplayErrorDialog = False

                ' The archive table gets its own URL column. sp_i_BinaryFilesArchive, rebuilt
                ' below, copies @URL into it along with a file's other archived fields.
                sScript = "ALTER TABLE [BinaryFilesArchive] ADD URL Varchar(250) NULL;"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "drop procedure sp_i_BinaryFileInfo"
                vdbSQL.ExecuteNonQuery(sScript)

                ' This rebuild adds @WhatsChanged as the last parameter and writes it to the
                ' WhatsChanged column. Otherwise the column mapping is the same as in the 1.9
                ' version.
                sScript = "CREATE PROCEDURE [sp_i_BinaryFileInfo]"
                sScript &= "@ID Int OUT,@FullFileName VarChar,@FileNameOnly VarChar,@FileExtension VarChar,@FileSize Int,@VersionNo VarChar,@DateUploaded DateTime,@FileCreationDateTime SmallDateTime,@HashData VarChar,@TextContent Text,@URL VarChar,@WhatsChanged Text" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "Insert Into BinaryFileInfo" & vbCrLf
                sScript &= "    (" & vbCrLf
                sScript &= "     title" & vbCrLf
                sScript &= "    ,file_name" & vbCrLf
                sScript &= "    ,file_ext" & vbCrLf
                sScript &= "    ,file_size" & vbCrLf
                sScript &= "    ,version" & vbCrLf
                sScript &= "    ,date_uploaded" & vbCrLf
                sScript &= vbTab & " ,FileCreationDateTime" & vbCrLf
                sScript &= vbTab & " ,Contents" & vbCrLf
                sScript &= vbTab & " ,HashData" & vbCrLf
                sScript &= vbTab & " ,URL" & vbCrLf
                sScript &= vbTab & " ,WhatsChanged" & vbCrLf
                sScript &= ") " & vbCrLf
                sScript &= "VALUES" & vbCrLf
                sScript &= "(" & vbCrLf
                sScript &= "     @FullFileName" & vbCrLf
                sScript &= "    ,@FileNameOnly" & vbCrLf
                sScript &= "    ,@FileExtension" & vbCrLf
                sScript &= "    ,@FileSize" & vbCrLf
                sScript &= "    ,@VersionNo" & vbCrLf
                sScript &= "    ,@DateUploaded" & vbCrLf
                sScript &= vbTab & " ,@FileCreationDateTime" & vbCrLf
                sScript &= vbTab & " ,@TextContent" & vbCrLf
                sScript &= vbTab & " ,@HashData" & vbCrLf
                sScript &= vbTab & " ,@URL" & vbCrLf
                sScript &= vbTab & " ,@WhatsChanged" & vbCrLf
                sScript &= ")" & vbCrLf
                sScript &= "SET @ID = @@IDENTITY" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                Try
                    sScript = "DROP PROCEDURE [sp_i_BinaryFilesArchive];"
                    vdbSQL.ExecuteNonQuery(sScript)
                Catch ex As Exception

                End Try

                ' Stores one archived version of a file. binary_file_id links the archived row
                ' back to the live BinaryFileInfo row, @Picture fills document_blob and
                ' @DateArchived fills date_archived. The Scope_Identity text sits inside a SQL
                ' comment, so the id comes only from @@IDENTITY.
                sScript = "CREATE PROCEDURE [sp_i_BinaryFilesArchive]" & vbCrLf
                sScript &= "@ID Int OUT,@BinaryFileID Int,@Title VarChar,@Description Text,@FileName VarChar,@FileExt VarChar,@DateUploaded SmallDateTime,@FileSize Int,@Version VarChar,@FileCreationDateTime SmallDateTime,@DateLastModified SmallDateTime,@Picture Image,@DateArchived SmallDateTime,@Contents Text, @URL VarChar" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "INSERT INTO BinaryFilesArchive " & vbCrLf
                sScript &= "    (" & vbCrLf
                sScript &= "      binary_file_id" & vbCrLf
                sScript &= "    , Title" & vbCrLf
                sScript &= "    , Description" & vbCrLf
                sScript &= "    , file_name" & vbCrLf
                sScript &= "    , file_ext" & vbCrLf
                sScript &= "    , date_uploaded" & vbCrLf
                sScript &= "    , file_size" & vbCrLf
                sScript &= "    , version" & vbCrLf
                sScript &= "    , FileCreationDateTime" & vbCrLf
                sScript &= "    , date_last_modified" & vbCrLf
                sScript &= "    , date_archived" & vbCrLf
                sScript &= "    , Contents " & vbCrLf
                sScript &= "    , document_blob" & vbCrLf
                sScript &= "    , URL" & vbCrLf
                sScript &= "    ) " & vbCrLf
                sScript &= "    VALUES " & vbCrLf
                sScript &= "    (" & vbCrLf
                sScript &= "      @BinaryFileID" & vbCrLf
                sScript &= "    , @Title" & vbCrLf
                sScript &= "    , @Description" & vbCrLf
                sScript &= "    , @FileName" & vbCrLf
                sScript &= "    , @FileExt" & vbCrLf
                sScript &= "    , @DateUploaded" & vbCrLf
                sScript &= "    , @FileSize" & vbCrLf
                sScript &= "    , @Version" & vbCrLf
                sScript &= "    , @FileCreationDateTime" & vbCrLf
                sScript &= "    , @DateLastModified" & vbCrLf
                sScript &= "    , @DateArchived" & vbCrLf
                sScript &= "    , @Contents " & vbCrLf
                sScript &= "    , @Picture" & vbCrLf
                sScript &= "    , @URL" & vbCrLf
                sScript &= "    )" & vbCrLf
                sScript &= "    /*Select Scope_Identity()*/" & vbCrLf
                sScript &= "    SET @ID = @@IDENTITY" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                Try
                    sScript = "DROP PROCEDURE [sp_s_BinaryFileArchiveToCategories];"
                    vdbSQL.ExecuteNonQuery(sScript)
                Catch ex As Exception

                End Try

                ' Returns the archived versions of one file through the join on binary_file_id.
                ' Rows come back only if that file also has a BinaryFilesToCategories row for
                ' @CategoryID.
                sScript = "CREATE PROCEDURE [sp_s_BinaryFileArchiveToCategories]" & vbCrLf
                sScript &= "@CategoryID Int,@binary_file_id Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "SELECT " & vbCrLf
                sScript &= "BinaryFilesArchive.id" & vbCrLf
                sScript &= ", BinaryFilesArchive.title" & vbCrLf
                sScript &= ", BinaryFilesArchive.description" & vbCrLf
                sScript &= ", BinaryFilesArchive.file_name" & vbCrLf
                sScript &= ", BinaryFilesArchive.file_ext" & vbCrLf
                sScript &= ", BinaryFilesArchive.date_uploaded" & vbCrLf
                sScript &= ", BinaryFilesArchive.file_size" & vbCrLf
                sScript &= ", BinaryFilesArchive.version" & vbCrLf
                sScript &= ", BinaryFilesToCategories.CategoryID" & vbCrLf
                sScript &= "FROM " & vbCrLf
                sScript &= "BinaryFilesToCategories " & vbCrLf
                sScript &= "INNER JOIN BinaryFilesArchive ON BinaryFilesToCategories.binary_file_id = BinaryFilesArchive.binary_file_id" & vbCrLf
                sScript &= "WHERE CategoryID = @CategoryID and BinaryFilesArchive.binary_file_id = @binary_file_id" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.1'"
                vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "2.1"
                _gCurrentDBVersion = "2.1"

            End If
        Catch ex As Exception

        End Try

        Try
            If Trim(sCurrentDBVersion) = "2.1" Then
                ' The 2.1 step shows messages. This box blocks until OK is clicked. DoEvents then
                ' lets the window repaint before the long ALTER statements start.
                MsgBox("Updating Database Schema" _
                & vbCrLf _
                & vbCrLf & "Click Ok for the Database Schema Update to proceed" _
                & vbCrLf _
                & vbCrLf & "When the Schema Update has completed you will be notified." _
                & vbCrLf _
                & vbCrLf & "This may take a few minutes depending on the size of the database being upgraded." _
                & vbCrLf _
                & vbCrLf & "WAIT FOR THE NEXT MESSAGE BOX TO APPEAR BEFORE PROCEEDING" _
                , MsgBoxStyle.Information, _
                "Database Schema Update Required")
                System.Windows.Forms.Application.DoEvents()
                vdbSQL.DisplayErrorDialog = False

                Dim bEncoding As Boolean = True

                ' WhatsChanged and OriginalFileLocation are added to both BinaryFileInfo and
                ' BinaryFilesArchive, so live and archived rows have the same columns available.
                sScript = "ALTER TABLE [BinaryFileInfo] ADD WhatsChanged Text NULL;"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "ALTER TABLE [BinaryFileInfo] ADD OriginalFileLocation Varchar(250) NULL;"
                vdbSQL.ExecuteNonQuery(sScript)

                ' Read by the Enterprise version's look-ups in clsProcessWaitForExit.ProcessExited.
                sScript = "ALTER TABLE [BinaryFileInfo] ADD added_by int NULL, isCheckedOut bit NULL, CheckedOutByID int NULL;"
                ' A single ALTER adds three nullable columns at once. If it throws, the Catch
                ' skips every statement after it in this step.
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "ALTER TABLE [BinaryFilesArchive] ADD WhatsChanged Text NULL;"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "ALTER TABLE [BinaryFilesArchive] ADD OriginalFileLocation Varchar(250) NULL;"
                vdbSQL.ExecuteNonQuery(sScript)


                sScript = "drop procedure sp_i_BinaryFileInfo"
                vdbSQL.ExecuteNonQuery(sScript)

                ' The insert procedure is rebuilt a third time, now ending with
                ' @OriginalFileLocation. Earlier parameters keep their order, and each new
                ' parameter fills the column of the same name.
                sScript = "CREATE PROCEDURE [sp_i_BinaryFileInfo]"
                sScript &= "@ID Int OUT,@FullFileName VarChar,@FileNameOnly VarChar,@FileExtension VarChar,@FileSize Int,@VersionNo VarChar,@DateUploaded DateTime,@FileCreationDateTime SmallDateTime,@HashData VarChar,@TextContent Text,@URL VarChar,@WhatsChanged Text, @OriginalFileLocation VarChar" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "Insert Into BinaryFileInfo" & vbCrLf
                sScript &= "    (" & vbCrLf
                sScript &= "     title" & vbCrLf
                sScript &= "    ,file_name" & vbCrLf
                sScript &= "    ,file_ext" & vbCrLf
                sScript &= "    ,file_size" & vbCrLf
                sScript &= "    ,version" & vbCrLf
                sScript &= "    ,date_uploaded" & vbCrLf
                sScript &= vbTab & " ,FileCreationDateTime" & vbCrLf
                sScript &= vbTab & " ,Contents" & vbCrLf
                sScript &= vbTab & " ,HashData" & vbCrLf
                sScript &= vbTab & " ,URL" & vbCrLf
                sScript &= vbTab & " ,WhatsChanged" & vbCrLf
                sScript &= vbTab & " ,OriginalFileLocation" & vbCrLf
                sScript &= ") " & vbCrLf
                sScript &= "VALUES" & vbCrLf
                sScript &= "(" & vbCrLf
                sScript &= "     @FullFileName" & vbCrLf
                sScript &= "    ,@FileNameOnly" & vbCrLf
                sScript &= "    ,@FileExtension" & vbCrLf
                sScript &= "    ,@FileSize" & vbCrLf
                sScript &= "    ,@VersionNo" & vbCrLf
                sScript &= "    ,@DateUploaded" & vbCrLf
                sScript &= vbTab & " ,@FileCreationDateTime" & vbCrLf
                sScript &= vbTab & " ,@TextContent" & vbCrLf
                sScript &= vbTab & " ,@HashData" & vbCrLf
                sScript &= vbTab & " ,@URL" & vbCrLf
                sScript &= vbTab & " ,@WhatsChanged" & vbCrLf
                sScript &= vbTab & " ,@OriginalFileLocation" & vbCrLf
                sScript &= ")" & vbCrLf
                sScript &= "SET @ID = @@IDENTITY" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                Try
                    sScript = "DROP PROCEDURE [sp_i_BinaryFilesArchive];"
                    vdbSQL.ExecuteNonQuery(sScript)
                Catch ex As Exception

                End Try
                ' The archive insert gains @WhatsChanged as its last parameter, written to the
                ' archive column added above.
                sScript = "CREATE PROCEDURE [sp_i_BinaryFilesArchive]" & vbCrLf
                sScript &= "@ID Int OUT,@BinaryFileID Int,@Title VarChar,@Description Text,@FileName VarChar,@FileExt VarChar,@DateUploaded SmallDateTime,@FileSize Int,@Version VarChar,@FileCreationDateTime SmallDateTime,@DateLastModified SmallDateTime,@Picture Image,@DateArchived SmallDateTime,@Contents Text, @URL VarChar,@WhatsChanged Text" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "INSERT INTO BinaryFilesArchive " & vbCrLf
                sScript &= "    (" & vbCrLf
                sScript &= "      binary_file_id" & vbCrLf
                sScript &= "    , Title" & vbCrLf
                sScript &= "    , Description" & vbCrLf
                sScript &= "    , file_name" & vbCrLf
                sScript &= "    , file_ext" & vbCrLf
                sScript &= "    , date_uploaded" & vbCrLf
                sScript &= "    , file_size" & vbCrLf
                sScript &= "    , version" & vbCrLf
                sScript &= "    , FileCreationDateTime" & vbCrLf
                sScript &= "    , date_last_modified" & vbCrLf
                sScript &= "    , date_archived" & vbCrLf
                sScript &= "    , Contents " & vbCrLf
                sScript &= "    , document_blob" & vbCrLf
                sScript &= "    , URL" & vbCrLf
                sScript &= "    , WhatsChanged" & vbCrLf
                sScript &= "    ) " & vbCrLf
                sScript &= "    VALUES " & vbCrLf
                sScript &= "    (" & vbCrLf
                sScript &= "      @BinaryFileID" & vbCrLf
                sScript &= "    , @Title" & vbCrLf
                sScript &= "    , @Description" & vbCrLf
                sScript &= "    , @FileName" & vbCrLf
                sScript &= "    , @FileExt" & vbCrLf
                sScript &= "    , @DateUploaded" & vbCrLf
                sScript &= "    , @FileSize" & vbCrLf
                sScript &= "    , @Version" & vbCrLf
                sScript &= "    , @FileCreationDateTime" & vbCrLf
                sScript &= "    , @DateLastModified" & vbCrLf
                sScript &= "    , @DateArchived" & vbCrLf
                sScript &= "    , @Contents " & vbCrLf
                sScript &= "    , @Picture" & vbCrLf
                sScript &= "    , @URL" & vbCrLf
                sScript &= "    , @WhatsChanged" & vbCrLf
                sScript &= "    )" & vbCrLf
                sScript &= "    /*Select Scope_Identity()*/" & vbCrLf
                sScript &= "    SET @ID = @@IDENTITY" & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "drop procedure sp_s_GetBinaryFileDetails"
                vdbSQL.ExecuteNonQuery(sScript)

                ' The detail procedure now also returns WhatsChanged, so callers can show the
                ' change note for the live file.
                sScript = "CREATE PROCEDURE [sp_s_GetBinaryFileDetails]" & vbCrLf
                sScript &= "@id Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "Select " & vbCrLf
                sScript &= "id" & vbCrLf
                sScript &= ", Title" & vbCrLf
                sScript &= ", Description" & vbCrLf
                sScript &= ", File_Name" & vbCrLf
                sScript &= ", File_Ext" & vbCrLf
                sScript &= ", Date_Uploaded" & vbCrLf
                sScript &= ", file_size" & vbCrLf
                sScript &= ", version" & vbCrLf
                sScript &= ", Date_Uploaded" & vbCrLf
                sScript &= ", FileCreationDateTime" & vbCrLf
                sScript &= ", URL" & vbCrLf
                sScript &= ", WhatsChanged" & vbCrLf
                sScript &= "FROM BinaryFileInfo" & vbCrLf
                sScript &= "WHERE id = @id" & vbCrLf
                sScript &= "End" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)


                Try
                    sScript = "DROP PROCEDURE [sp_s_BinaryFileArchiveToCategories];"
                    vdbSQL.ExecuteNonQuery(sScript)
                Catch ex As Exception

                End Try
                ' The archive list now also returns WhatsChanged and sorts the most recently
                ' archived version first by date_archived.
                sScript = "CREATE PROCEDURE [sp_s_BinaryFileArchiveToCategories]" & vbCrLf
                sScript &= "@CategoryID Int,@binary_file_id Int" & vbCrLf
                sScript &= "AS" & vbCrLf
                sScript &= "BEGIN" & vbCrLf
                sScript &= "SELECT " & vbCrLf
                sScript &= "BinaryFilesArchive.id" & vbCrLf
                sScript &= ", BinaryFilesArchive.title" & vbCrLf
                sScript &= ", BinaryFilesArchive.description" & vbCrLf
                sScript &= ", BinaryFilesArchive.file_name" & vbCrLf
                sScript &= ", BinaryFilesArchive.file_ext" & vbCrLf
                sScript &= ", BinaryFilesArchive.date_uploaded" & vbCrLf
                sScript &= ", BinaryFilesArchive.file_size" & vbCrLf
                sScript &= ", BinaryFilesArchive.version" & vbCrLf
                sScript &= ", BinaryFilesArchive.WhatsChanged" & vbCrLf
                sScript &= ", BinaryFilesToCategories.CategoryID" & vbCrLf
                sScript &= "FROM " & vbCrLf
                sScript &= "BinaryFilesToCategories " & vbCrLf
                sScript &= "INNER JOIN BinaryFilesArchive ON BinaryFilesToCategories.binary_file_id = BinaryFilesArchive.binary_file_id" & vbCrLf
                sScript &= "WHERE CategoryID = @CategoryID and BinaryFilesArchive.binary_file_id = @binary_file_id " & vbCrLf
                sScript &= "ORDER BY date_archived DESC " & vbCrLf
                sScript &= "END" & vbCrLf
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.2'"
                vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "2.2"
                _gCurrentDBVersion = "2.2"

                ' MainForm.ElModalBox1 is closed and the completion message is shown only when the
                ' 2.1 step reaches its stamp. If an earlier statement throws, the Catch skips the
                ' close, the message and the stamp.
                MainForm.ElModalBox1.Close()

                MsgBox("Database Schema has been updated" _
                & vbCrLf _
                & vbCrLf & "Your database is now ready to use" _
                , MsgBoxStyle.Information, _
                "Database Schema Updated")

            End If
        Catch ex As Exception

        End Try

        Try
            If Trim(sCurrentDBVersion) = "2.2" Then

                ' The 2.2 step adds ShowEmailTabs and MaxPDFSize to DatabaseInfo and fills every
                ' row with 1 and 30.
                sScript = "ALTER TABLE [DatabaseInfo] ADD ShowEmailTabs Bit NULL;"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET ShowEmailTabs = 1"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "ALTER TABLE [DatabaseInfo] ADD MaxPDFSize int NULL;"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET MaxPDFSize = 30"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.3'"
                vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "2.3"
                _gCurrentDBVersion = "2.3"

            End If
        Catch ex As Exception

        End Try


        Try
            If Trim(sCurrentDBVersion) = "2.3" Then
                ' The 2.3 step changes no schema and only advances the stamp, which keeps the
                ' chain unbroken so the 2.4 check can match.
                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.4'"
                vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "2.4"
                _gCurrentDBVersion = "2.4"

            End If
        Catch ex As Exception

        End Try

        Try
            If Trim(sCurrentDBVersion) = "2.4" Then

                vdbSQL.DisplayErrorDialog = False

                ' In the 2.4 step, dialogs are off and the step is wrapped in a Try, so these
                ' statements cannot show an error dialog or stop the function. The stamp is
                ' reached only if none of them throws.
                sScript = "ALTER TABLE [DatabaseInfo] ADD MaxPDFSize int NULL;"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET MaxPDFSize = 30"
                vdbSQL.ExecuteNonQuery(sScript)

                sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.5'"
                vdbSQL.ExecuteNonQuery(sScript)
                sCurrentDBVersion = "2.5"
                _gCurrentDBVersion = "2.5"

            End If
        Catch ex As Exception

        End Try


        ' From 2.5 on, no step has a Try. An exception in any of them propagates out of UpgradeDB
        ' to the caller, and the stored version stays at the last step that completed.
        If Trim(sCurrentDBVersion) = "2.5" Then
            ' Categories gains Added_By and Date_Added, which the procedures altered in the 2.6
            ' step fill on every insert.
            sScript = "ALTER TABLE [Categories] ADD Added_By int NULL;"
            vdbSQL.ExecuteNonQuery(sScript)

            sScript = "ALTER TABLE [Categories] ADD Date_Added smalldatetime NULL;"
            vdbSQL.ExecuteNonQuery(sScript)

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.6'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.6"
            _gCurrentDBVersion = "2.6"

        End If


        If Trim(sCurrentDBVersion) = "2.6" Then

            ' The 2.6 step uses ALTER PROCEDURE, so sp_i_Categories, sp_i_TopLevelNode and
            ' sp_i_SubNode must already exist. Each gains @UserID, stored in added_by, and stamps
            ' date_added with GetDate(). This step depends on the 2.5 step having added those two
            ' columns.
            sScript = "ALTER PROCEDURE [dbo].[sp_i_Categories] " & vbCrLf
            sScript &= "@ParentID Int " & vbCrLf
            sScript &= ",@CategoryName VarChar " & vbCrLf
            sScript &= ",@CategoryDescription VarChar " & vbCrLf
            sScript &= ",@CategoryPKID Int OUT " & vbCrLf
            sScript &= ",@NodeImageIndex Int " & vbCrLf
            sScript &= ",@UserID Int " & vbCrLf
            sScript &= "AS " & vbCrLf
            sScript &= "BEGIN " & vbCrLf
            sScript &= "Insert Into Categories (parent_id, node_text, node_description, node_image_index, added_by, date_added) " & vbCrLf
            sScript &= "VALUES " & vbCrLf
            sScript &= "(@ParentID, @CategoryName,@CategoryDescription,@NodeImageIndex, @UserID, GetDate()) " & vbCrLf
            sScript &= "set" & vbTab & "@CategoryPKID = @@IDENTITY /* @@IDENTITY*/ " & vbCrLf
            sScript &= "End " & vbCrLf
            vdbSQL.ExecuteNonQuery(sScript)

            ' Top-level nodes are inserted with parent_id 0 and with NULL in isRadioButton and
            ' isCheckBox. The new id is returned through @ID.
            sScript = "ALTER PROCEDURE [dbo].[sp_i_TopLevelNode] " & vbCrLf
            sScript &= "@ID Int OUT " & vbCrLf
            sScript &= ",@NodeText VarChar " & vbCrLf
            sScript &= ",@NodeImageIndex Int " & vbCrLf
            sScript &= ",@UserID Int " & vbCrLf
            sScript &= "AS " & vbCrLf
            sScript &= "BEGIN " & vbCrLf
            sScript &= "Insert into categories  " & vbCrLf
            sScript &= "( " & vbCrLf
            sScript &= "parent_id " & vbCrLf
            sScript &= ", node_text " & vbCrLf
            sScript &= ", isRadioButton " & vbCrLf
            sScript &= ", isCheckBox " & vbCrLf
            sScript &= ", node_image_index " & vbCrLf
            sScript &= ", Added_By " & vbCrLf
            sScript &= ", Date_Added " & vbCrLf
            sScript &= ") values  " & vbCrLf
            sScript &= "( " & vbCrLf
            sScript &= "0 " & vbCrLf
            sScript &= ",@NodeText " & vbCrLf
            sScript &= ",NULL " & vbCrLf
            sScript &= ",NULL " & vbCrLf
            sScript &= ",@NodeImageIndex  " & vbCrLf
            sScript &= ",@UserID  " & vbCrLf
            sScript &= ",GetDate()  " & vbCrLf
            sScript &= ") " & vbCrLf
            sScript &= "SET @ID = @@IDENTITY /* @@IDENTITY*/ " & vbCrLf
            sScript &= "END " & vbCrLf
            vdbSQL.ExecuteNonQuery(sScript)

            ' Sub-nodes differ from top-level nodes only in taking parent_id from @ParentNodeID.
            sScript = "ALTER PROCEDURE [dbo].[sp_i_SubNode] " & vbCrLf
            sScript &= "@ID Int OUT " & vbCrLf
            sScript &= ",@ParentNodeID Int " & vbCrLf
            sScript &= ",@NodeText VarChar " & vbCrLf
            sScript &= ",@NodeImageIndex Int " & vbCrLf
            sScript &= ",@UserID Int " & vbCrLf
            sScript &= "AS " & vbCrLf
            sScript &= "BEGIN " & vbCrLf
            sScript &= "Insert into categories  " & vbCrLf
            sScript &= "( " & vbCrLf
            sScript &= "parent_id " & vbCrLf
            sScript &= ", node_text " & vbCrLf
            sScript &= ", isRadioButton " & vbCrLf
            sScript &= ", isCheckBox " & vbCrLf
            sScript &= ", node_image_index " & vbCrLf
            sScript &= ", added_by " & vbCrLf
            sScript &= ", date_added " & vbCrLf
            sScript &= ")  " & vbCrLf
            sScript &= "values  " & vbCrLf
            sScript &= "( " & vbCrLf
            sScript &= "@ParentNodeID " & vbCrLf
            sScript &= ",@NodeText " & vbCrLf
            sScript &= ",NULL " & vbCrLf
            sScript &= ",NULL " & vbCrLf
            sScript &= ",@NodeImageIndex " & vbCrLf
            sScript &= ",@UserID " & vbCrLf
            sScript &= ",GetDate() " & vbCrLf
            sScript &= ") " & vbCrLf
            sScript &= "SET @ID = @@IDENTITY /* @@IDENTITY*/ " & vbCrLf
            sScript &= "END " & vbCrLf
            vdbSQL.ExecuteNonQuery(sScript)

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.7'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.7"
            _gCurrentDBVersion = "2.7"

        End If


        If Trim(sCurrentDBVersion) = "2.7" Then
            ' The 2.7 step alters sp_i_Categories again with the same body, now declaring lengths
            ' of 250 for @CategoryName and 100 for @CategoryDescription.
            sScript = "ALTER PROCEDURE [dbo].[sp_i_Categories] " & vbCrLf
            sScript &= "@ParentID Int  " & vbCrLf
            sScript &= ",@CategoryName VarChar(250)  " & vbCrLf
            sScript &= ",@CategoryDescription VarChar(100) " & vbCrLf
            sScript &= ",@CategoryPKID Int OUT  " & vbCrLf
            sScript &= ",@NodeImageIndex Int  " & vbCrLf
            sScript &= ",@UserID Int  " & vbCrLf
            sScript &= "AS  " & vbCrLf
            sScript &= "BEGIN  " & vbCrLf
            sScript &= "Insert Into Categories (parent_id, node_text, node_description, node_image_index, added_by, date_added)  " & vbCrLf
            sScript &= "VALUES  " & vbCrLf
            sScript &= "(@ParentID, @CategoryName,@CategoryDescription,@NodeImageIndex, @UserID, GetDate())  " & vbCrLf
            sScript &= "set" & vbTab & "@CategoryPKID = @@IDENTITY /* @@IDENTITY*/ " & vbCrLf
            sScript &= "End  " & vbCrLf
            vdbSQL.ExecuteNonQuery(sScript)

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.8'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.8"
            _gCurrentDBVersion = "2.8"

        End If

        ' The 2.8 step goes straight to 2.11, and the steps up to 2.17 only advance the stamp. A
        ' stored "2.9" or "2.10" matches no check, so nothing after it runs. Versions are compared
        ' as text, so "2.11" and "2.1" never match each other.
        If Trim(sCurrentDBVersion) = "2.8" Then

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.11'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.11"
            _gCurrentDBVersion = "2.11"

        End If

        If Trim(sCurrentDBVersion) = "2.11" Then

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.12'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.12"
            _gCurrentDBVersion = "2.12"

        End If

        If Trim(sCurrentDBVersion) = "2.12" Then

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.13'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.13"
            _gCurrentDBVersion = "2.13"

        End If

        If Trim(sCurrentDBVersion) = "2.13" Then

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.14'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.14"
            _gCurrentDBVersion = "2.14"

        End If
        If Trim(sCurrentDBVersion) = "2.14" Then

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.15'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.15"
            _gCurrentDBVersion = "2.15"

        End If
        If Trim(sCurrentDBVersion) = "2.15" Then

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.16'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.16"
            _gCurrentDBVersion = "2.16"

        End If

        If Trim(sCurrentDBVersion) = "2.16" Then

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.17'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.17"
            _gCurrentDBVersion = "2.17"

        End If

        If Trim(sCurrentDBVersion) = "2.17" Then

            ' Re-declares the archive's Description column as nullable TEXT, matching the
            ' @Description Text parameter of sp_i_BinaryFilesArchive. The 2.18 step runs the same
            ' statement before it stamps 2.19.
            sScript = "ALTER TABLE [BinaryFilesArchive] ALTER COLUMN [Description] TEXT NULL;"
            vdbSQL.ExecuteNonQuery(sScript)

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.18'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.18"
            _gCurrentDBVersion = "2.18"

        End If

        If Trim(sCurrentDBVersion) = "2.18" Then

            sScript = "ALTER TABLE [BinaryFilesArchive] ALTER COLUMN [Description] TEXT NULL;"
            vdbSQL.ExecuteNonQuery(sScript)

            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.19'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.19"
            _gCurrentDBVersion = "2.19"

        End If

        If Trim(sCurrentDBVersion) = "2.19" Then

            ' 2.20 is the last version named here, so a database already stamped 2.20 passes
            ' through every check unchanged.
            sScript = "Update " & "[DatabaseInfo] SET DBVersion = '2.20'"
            vdbSQL.ExecuteNonQuery(sScript)
            sCurrentDBVersion = "2.20"
            _gCurrentDBVersion = "2.20"

        End If

        Return bStatus
    End Function

End Module
