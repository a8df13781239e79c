' Runs two actions for a database tab: backing up a user database by copying its files while it is
' detached, and purging file records flagged as deleted. For a backup, the database list and its
' per-file sizes come from sys.master_files. Selecting a database fills in its data file path, log
' file path and size. The backup button then ends user sessions, detaches the database through
' master, copies both files into a dated folder under the chosen location, and reattaches the
' database from its original paths. For a purge, selecting a connection looks up its connection
' string and lists its BinaryFileInfo rows with Deleted = 1. That string is kept in the list
' view's Tag so the purge can run sp_d_BinaryFile against the same database. ReadyToBackupDB sets
' whether the backup button is enabled and is called again after each selection or location
' change.
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Databases Tab Actions"
#Region "Backup Databases"
    Private Sub btnGetAllDatabases_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetAllDatabases.Click
        Dim strSQLCmd As String = ""
        Dim SQLServer1 As SQLServer
        Dim strConnectionString As String

        ' Builds one row per online, accessible database by summing the size of all its files.
        ' size counts 8 KB pages, so a database with 1280 data pages and 128 log pages gives (1280
        ' + 128) * 8 = 11264 KB. Any total of 268435456 pages or more becomes null, because
        ' 268435456 * 8 = 2147483648, one past the int maximum.
        strSQLCmd = "select " & vbCrLf
        strSQLCmd = strSQLCmd & "DATABASEID      = s_mf.database_id, " & vbCrLf
        strSQLCmd = strSQLCmd & "DATABASE_NAME   = db_name(s_mf.database_id), " & vbCrLf
        strSQLCmd = strSQLCmd & "DATABASE_SIZE   = convert(int, " & vbCrLf
        strSQLCmd = strSQLCmd & "case -- more than 2TB(maxint) worth of pages (by 8K each) can not fit an int... " & vbCrLf
        strSQLCmd = strSQLCmd & "when sum(convert(bigint,s_mf.size)) >= 268435456 " & vbCrLf
        strSQLCmd = strSQLCmd & "then null " & vbCrLf
        strSQLCmd = strSQLCmd & "else sum(convert(bigint,s_mf.size))*8 -- Convert from 8192 byte pages to Kb " & vbCrLf
        strSQLCmd = strSQLCmd & "end), " & vbCrLf
        strSQLCmd = strSQLCmd & "REMARKS         = convert(varchar(254),null) " & vbCrLf
        strSQLCmd = strSQLCmd & "from " & vbCrLf
        strSQLCmd = strSQLCmd & "sys.master_files s_mf " & vbCrLf
        strSQLCmd = strSQLCmd & "where " & vbCrLf
        strSQLCmd = strSQLCmd & "s_mf.state = 0 and -- ONLINE " & vbCrLf
        strSQLCmd = strSQLCmd & "has_dbaccess(db_name(s_mf.database_id)) = 1 -- Only look at databases to which we have access " & vbCrLf
        ' The four system databases are excluded by name, so they can never be picked for detach
        ' and copy.
        strSQLCmd = strSQLCmd & "AND (db_name(s_mf.database_id) <> 'master' AND db_name(s_mf.database_id) <> 'model' AND db_name(s_mf.database_id) <> 'tempdb' AND db_name(s_mf.database_id) <> 'msdb') " & vbCrLf
        strSQLCmd = strSQLCmd & "group by s_mf.database_id " & vbCrLf
        ' Column 1 is the database id, so the list is ordered by id.
        strSQLCmd = strSQLCmd & "order by 1 " & vbCrLf

        SQLServer1 = New SQLServer
        ' sys.master_files is a server-wide view, so this query returns every database whatever
        ' the Initial Catalog is.
        strConnectionString = "Data Source=" & Me.txtServerName4.Text & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & Me.txtSAPassword4.Text & ";"
        SQLServer1.ConnectionString = strConnectionString
        Dim dtDBs As DataTable = SQLServer1.GetDataTable(strSQLCmd)

        Me.lbDatabasesForBackup.DataSource = dtDBs
        ' The id is the key used by the file and size queries. The name is the value used for
        ' clearDBUsers, the detach and the attach.
        Me.lbDatabasesForBackup.KeyMember = "DATABASEID"
        Me.lbDatabasesForBackup.ValueMember = "DATABASE_NAME"
    End Sub

    Private Sub lbDatabasesForBackup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbDatabasesForBackup.SelectedIndexChanged
        Dim SQLServer1 As New SQLServer
        Dim strConnectionString As String

        strConnectionString = "Data Source=" & Me.txtServerName4.Text & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & Me.txtSAPassword4.Text & ";"
        SQLServer1.ConnectionString = strConnectionString

        ' Returns one row per file of the selected database, looked up by the id key.
        Dim strCommand As String = "SELECT s_mf.physical_name from sys.master_files s_mf Where s_mf.database_id = " & Me.lbDatabasesForBackup.SelectedKey
        Me.txtDBForBackup.Text = CStr(Me.lbDatabasesForBackup.SelectedValue)

        Dim ds As DataSet = SQLServer1.GetDataSet(strCommand)
        For Each dr As DataRow In ds.Tables(0).Rows
            Dim strLocation As String = dr("physical_name").ToString
            Dim strFileExtension As String = Path.GetExtension(strLocation).ToString
            ' A file ending in .mdf fills the data path. Every other file goes to the log path, so
            ' if there are several non-.mdf files, the last row read wins.
            If strFileExtension = ".mdf" Then
                Me.txtDBLocation.Text = strLocation
            Else
                Me.txtLogLocation.Text = strLocation
            End If
        Next

        ' Uses the same page-sum formula as the list query, limited to this database, so the
        ' result is in KB or null.
        strCommand = "	SELECT  " & vbCrLf
        strCommand = strCommand & "DATABASE_SIZE   = convert(int, " & vbCrLf
        strCommand = strCommand & "case -- more than 2TB(maxint) worth of pages (by 8K each) can not fit an int... " & vbCrLf
        strCommand = strCommand & "when sum(convert(bigint,s_mf.size)) >= 268435456 " & vbCrLf
        strCommand = strCommand & "then null " & vbCrLf
        strCommand = strCommand & "else sum(convert(bigint,s_mf.size))*8 -- Convert from 8192 byte pages to Kb " & vbCrLf
        strCommand = strCommand & "end) " & vbCrLf
        strCommand = strCommand & "from sys.master_files s_mf Where s_mf.database_id = " & Me.lbDatabasesForBackup.SelectedKey

        Dim ds1 As DataSet = SQLServer1.GetDataSet(strCommand)
        For Each dr As DataRow In ds1.Tables(0).Rows
            Me.txtDBSize.Text = dr("DATABASE_SIZE").ToString
            ' A null size (over the int limit) yields empty text and is left as is. Otherwise the
            ' KB value is multiplied by 1024 into bytes before formatting, e.g. 11264 * 1024 =
            ' 11534336.
            If Me.txtDBSize.Text.Length > 0 Then Me.txtDBSize.Text = FormatFileSize(CLng(Me.txtDBSize.Text) * 1024)
        Next

        ' Called only to set whether the backup button is enabled; the result is not used.
        If ReadyToBackupDB() Then
        End If
    End Sub

    Private Sub btnSelectBackupLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBackupLocation.Click
        Dim FolderBrowserDialog1 As New FolderBrowserDialog
        With FolderBrowserDialog1
            .RootFolder = System.Environment.SpecialFolder.Desktop
            .SelectedPath = "c:\"
            .Description = "Select the directory for backup"
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.txtBackupLocation.Text = .SelectedPath
                ' The chosen folder is saved to the user settings so it persists beyond this
                ' session.
                My.Settings.DatabaseBackupLocation = .SelectedPath
                My.Settings.Save()
            End If
        End With
    End Sub

    Private Sub btnBackupDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackupDB.Click
        Dim sMessage As String = ""
        Dim bCopyFailure As Boolean = False
        Dim sErrMsg As String = ""
        If ReadyToBackupDB() Then

            Dim SQLServer1 As New SQLServer
            Dim strConnectionString As String
            Dim strDBBackupLocation, strDBLogBackupLocation, strDBBackupDirectory, strSQLCmd As String

            strConnectionString = "Data Source=" & Me.txtServerName4.Text & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & Me.txtSAPassword4.Text & ";"
            SQLServer1.ConnectionString = strConnectionString

            strSQLCmd = ""
            ' The folder name joins year, month and day without zero padding, so the third month's
            ' fifth day gives a name ending in _3_5.
            strDBBackupDirectory = CStr(DatePart(DateInterval.Year, Now)) & "_" & CStr(DatePart(DateInterval.Month, Now)) & "_" & CStr(DatePart(DateInterval.Day, Now))
            ' Each backup copy keeps the file name of the original data or log file.
            strDBBackupLocation = Me.txtBackupLocation.Text & "\" & strDBBackupDirectory & "\" & System.IO.Path.GetFileName(Me.txtDBLocation.Text)
            strDBLogBackupLocation = Me.txtBackupLocation.Text & "\" & strDBBackupDirectory & "\" & System.IO.Path.GetFileName(Me.txtLogLocation.Text)

            ' Only the data file's copy is checked. On Yes both copies are deleted; File.Delete
            ' does not throw when a file is missing. The deletes are needed because File.Copy
            ' below does not overwrite.
            If File.Exists(strDBBackupLocation) Then
                If MsgBox("A backup of this database already exists." & vbCrLf & vbCrLf & "Would you like to overwrite it?", MsgBoxStyle.YesNo, "Warning!") = MsgBoxResult.Yes Then
                    File.Delete(strDBBackupLocation)
                    File.Delete(strDBLogBackupLocation)
                Else
                    Exit Sub
                End If
            End If

            If Not System.IO.Directory.Exists(Me.txtBackupLocation.Text & "\" & strDBBackupDirectory) Then System.IO.Directory.CreateDirectory(Me.txtBackupLocation.Text & "\" & strDBBackupDirectory)

            lblBackupProgress.Text = "Removing All User Connections To Database: " & Me.lbDatabasesForBackup.SelectedValue
            ' All steps run on the UI thread, so DoEvents and Refresh are what let each status
            ' text paint before the next blocking call.
            Application.DoEvents()
            Me.Refresh()

            ' clearDBUsers takes the database name (ValueMember), not its id.
            strSQLCmd = "clearDBUsers '" & Replace(CStr(Me.lbDatabasesForBackup.SelectedValue), "'", "''") & "';"
            ' Runs on the MDDConnections connection before detaching, since a database with open
            ' sessions cannot be detached.
            SQLServer1.ExecuteNonQuery(strSQLCmd)
            lblBackupProgress.Text = "User Connections To Database: " & Me.lbDatabasesForBackup.SelectedValue & " removed"
            Application.DoEvents()
            Me.Refresh()

            lblBackupProgress.Text = "Detaching Database: " & Me.lbDatabasesForBackup.SelectedValue
            Application.DoEvents()
            Me.Refresh()

            ' The connection is switched to master so this session does not itself hold the
            ' database being detached.
            strConnectionString = "Data Source=" & Me.txtServerName4.Text & ";Initial Catalog=master;User Id=sa;Password=" & Me.txtSAPassword4.Text & ";"
            SQLServer1.ConnectionString = strConnectionString
            strSQLCmd = "sp_detach_db @dbname = N'" & Replace(Me.txtDBForBackup.Text, "'", "''") & "'"

            SQLServer1.ExecuteNonQuery(strSQLCmd)
            ' Waits two seconds after the detach before the file copy begins.
            System.Threading.Thread.Sleep(2000)

            lblBackupProgress.Text = "Copying Database To: " & Me.txtBackupLocation.Text
            Application.DoEvents()
            Me.Refresh()

            Try
                File.Copy(Me.txtDBLocation.Text, strDBBackupLocation)
            Catch ex As Exception
                sErrMsg = ex.Message
                bCopyFailure = True
            End Try

            lblBackupProgress.Text = "Copying Database Log File To: " & Me.txtBackupLocation.Text
            Application.DoEvents()
            Me.Refresh()

            Try
                ' The log copy is skipped once the data copy has failed, so sErrMsg keeps the
                ' first error.
                If Not bCopyFailure Then File.Copy(Me.txtLogLocation.Text, strDBLogBackupLocation)
            Catch ex As Exception
                sErrMsg = ex.Message
                bCopyFailure = True
            End Try

            ' This text is shown for any copy exception, not only for a permissions error.
            If bCopyFailure Then
                sMessage = sErrMsg + vbCrLf + vbCrLf
                sMessage = sMessage & "You do not have access to the folder that the database resides in (" & Me.txtDBLocation.Text & "." + vbCrLf + vbCrLf
                sMessage = sMessage & "You need to locate this folder and give yourself full permissions on this folder." + vbCrLf + vbCrLf
                sMessage = sMessage & "Once you have full permissions on this folder you will be able to properly backup the selected database." + vbCrLf + vbCrLf
                sMessage = sMessage & vbCrLf
                sMessage = sMessage & "This database will now be re-attached." + vbCrLf + vbCrLf
                sMessage = sMessage & "You may attempt to backup this database again once you have full permissions on the folder the database resides in." & vbCrLf
                MsgBox(sMessage, MsgBoxStyle.Information, "How to fix this error")
            End If

            lblBackupProgress.Text = "Re-attaching Database File: " & Me.lbDatabasesForBackup.SelectedValue
            Application.DoEvents()
            Me.Refresh()

            ' Reattach runs whether or not the copies succeeded, from the original paths, so the
            ' database comes back online in both cases.
            strSQLCmd = "sp_attach_db '" & Replace(Me.txtDBForBackup.Text, "'", "''") & "', '" & Replace(Me.txtDBLocation.Text, "'", "''") & "','" & Replace(Me.txtLogLocation.Text, "'", "''") & "'"
            SQLServer1.ExecuteNonQuery(strSQLCmd)
            ' The sessions clearDBUsers ended stay in this program's connection pool, and Mono's SqlClient does not
            ' open them again: they are let go, so the next query on the database gets a new session.
            SqlClient.SqlConnection.ClearAllPools()

            ' sMessage is filled only on failure, so on success it is empty and only the
            ' completion text is shown.
            If Not bCopyFailure Then
                sMessage = sMessage & "The selected database has been backed up." & vbCrLf & vbCrLf
                MsgBox(sMessage, MsgBoxStyle.Information, "Backup Complete")
            End If
        End If
    End Sub

    ''' <summary>
    ''' All four conditions are evaluated because And does not short-circuit. An empty location
    ''' fails both the length test and Directory.Exists. Besides returning the result, this also
    ''' enables or disables the backup button.
    ''' </summary>
    Private Function ReadyToBackupDB() As Boolean
        Dim blnReady As Boolean = False
        If Me.txtBackupLocation.Text.Length > 0 And _
            System.IO.Directory.Exists(Me.txtBackupLocation.Text) And _
            Me.txtDBLocation.Text.Length > 0 And _
            Me.txtLogLocation.Text.Length > 0 Then

            btnBackupDB.Enabled = True
            blnReady = True
        Else
            btnBackupDB.Enabled = False
        End If
        Return blnReady
    End Function

    Private Sub txtBackupLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBackupLocation.TextChanged
        ' Typing or picking a location re-evaluates the backup button.
        If ReadyToBackupDB() Then
        End If
    End Sub
#End Region

#Region "Purge Databases"
    Private Sub btnDatabasesToPurge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDatabasesToPurge.Click
        PopulateExistingDatabases()
    End Sub

    Private Sub btnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAll.Click
        For Each itmListItem As ListViewItem In llListView1.Items
            itmListItem.Checked = True
        Next
    End Sub

    Private Sub btnUnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnCheckAll.Click
        For Each itmListItem As ListViewItem In llListView1.Items
            itmListItem.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Each checked file leaves the database listed as VelriTo deletes a file: sp_d_BinaryFile removes its
    ''' BinaryFileInfo row, its archived versions and its folder and tag links. The list is read again after.
    ''' </summary>
    Private Sub btnPurge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurge.Click
        Dim sp As New SQLStoredProcedures
        ' The connection string was stored in Tag by lbDBsToPurge_SelectedIndexChanged. btnPurge
        ' is enabled only after that handler has filled the list, so Tag is set by the time this
        ' runs.
        sp.ConnectionString = CStr(llListView1.Tag)
        sp.StoredProcedureName = "sp_d_BinaryFile"
        For Each itmListItem As ListViewItem In llListView1.CheckedItems
            ' Parameters are cleared for each item so every call sends just one @id.
            sp.ClearParams()
            ' The item's text is the id column, which is turned back into an int here.
            sp.Add(New SQLdbParams With {.ParamName = "@id", .ColumnDataType = SqlDbType.Int, .Direction = ParameterDirection.Input, .ColumnDataValue = CInt(itmListItem.Text)})
            sp.ExecuteNonQuery()
        Next
        ' Reuses the selection handler to query again with Deleted = 1, so purged rows drop out
        ' and the button state is reset.
        lbDBsToPurge_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub lbDBsToPurge_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbDBsToPurge.SelectedIndexChanged
        Dim strConnectionString As String
        Dim SQLServer1 As New SQLServer
        Dim strServer As String
        Dim strSQLCmd As String = ""
        Dim ds As DataSet
        Dim itmListItem As ListViewItem

        strConnectionString = "Data Source=" & Me.txtServerName4.Text & ";Initial Catalog=MDDConnections;User Id=sa;Password=" & Me.txtSAPassword4.Text & ";"
        SQLServer1.ConnectionString = strConnectionString
        ' Reads Connection_String from the connections table row whose id is the selected key;
        ' that string then replaces the MDDConnections connection.
        strServer = SQLServer1.DBLookup("Connection_String", "connections", "id=" & Me.lbDBsToPurge.SelectedKey, "", True)

        SQLServer1.ConnectionString = strServer
        llListView1.Tag = strServer
        strSQLCmd = "Select * From BinaryFileInfo Where Deleted = 1"
        ds = SQLServer1.GetDataSet(strSQLCmd)

        ' BeginUpdate and EndUpdate hold off repainting while the list is cleared and refilled.
        llListView1.BeginUpdate()
        llListView1.Items.Clear()
        For Each dr As DataRow In ds.Tables(0).Rows
            ' The columns are id, Title, File_Name and File_Ext. Only the first one, id, is read
            ' back by the purge.
            itmListItem = New ListViewItem(dr("id").ToString)
            itmListItem.SubItems.Add(dr("Title").ToString)
            itmListItem.SubItems.Add(dr("File_Name").ToString)
            itmListItem.SubItems.Add(dr("File_Ext").ToString)
            llListView1.Items.Add(itmListItem)
        Next
        llListView1.EndUpdate()
        ' The purge button stays disabled when the selected database has no rows flagged as
        ' deleted.
        btnPurge.Enabled = llListView1.Items.Count > 0
    End Sub

    Private Sub lblAlreadyExists_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAlreadyExists.Click

    End Sub
#End Region

#End Region

    Public Delegate Sub LoadCompletedEventHandler()
End Class
