' Lets the user pick a database when none is open: a local file database from a recent-files list
' or a file dialog, a SQL Server connection listed for the current Windows user, a new database,
' or closing the application. Load picks a radio button from the saved DBNotFoundOption setting
' and calls that button's click handler. The handler fills the shared list box lbSQLDatabases with
' recent files (rbOpen_Click) or with SQL Server connections (LoadSQLConnections). OpenSelectedDB,
' run from btnClose, reads the checked button and selected item, writes module-level connection
' state such as _gCN, _cnSQLServer, _dbName, _bUseSQLServer and _SQLEdition, and raises events to
' switch menus and reload. A chosen .enc file only raises EncryptedFileSelected, so its handlers
' must finish opening it.
Imports System.IO
Imports System.Security.Principal

Public Class DatabaseNotFound
    ''' <summary>
    ''' Handlers of these events switch menus and reload data. This form changes the shared
    ''' connection state before raising them, so handlers read the new values.
    ''' </summary>
    Friend Event EncryptedFileSelected()
    Friend Event DatabaseChanged()
    Friend Event CloseClicked()
    Friend Event CreateNewDatabaseClicked()
    Friend Event SetVistaDBModeMenuOptions()
    Friend Event SetSQLServerMenuOptions()
    ''' <summary>
    ''' Its CloseClicked handler closes and releases this form, then raises DatabaseChanged.
    ''' </summary>
    Private WithEvents fEncrypt As frmEncrypt
    Friend Property ImageList16() As ImageList
    ''' <summary>
    ''' Reads all of cn.dat next to the executable. A missing file or any read error is swallowed
    ''' and gives an empty string.
    ''' </summary>
    Private Function ReadConnectionStringDatFile() As String
        Dim objReader As StreamReader
        Dim Temp As String = ""

        Try
            objReader = New StreamReader(Application.StartupPath & "\cn.dat")
            Temp = objReader.ReadToEnd
            objReader.Close()
            Return Temp
        Catch Ex As Exception

        Finally
            ' A successful read has already returned from inside Try, so the final Return is
            ' reached only after an exception.
            objReader = Nothing
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' The SQL option starts enabled only for the Pro or Enterprise edition. The SQL.cn check below
    ''' and the Shown handler, which runs after Load, set its final state.
    ''' </summary>
    Private Sub DatabaseNotFound_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sUserID As String
        Dim nStart As Integer
        Dim DT As DataSet
        Dim objCN As Object
        Dim objSP As Object
        Dim objParam As Object
        Dim myPrincipal As WindowsPrincipal

        If _ProVersion = True Or _EnterpriseVersion = True Then
            Me.rbOpenSQL.Enabled = True
        Else
            Me.rbOpenSQL.Enabled = False
        End If

        ' Setting Checked on a RadioButton does not raise its Click event, so the click handler is
        ' called directly to fill the list box for the saved mode.
        If My.Settings.DBNotFoundOption = "SQLServer" Then
            Me.rbOpenSQL.Checked = True
            rbOpenSQL_Click(sender, e)
            lbSQLDatabases.Visible = True
        Else
            Me.rbOpen.Checked = True
            rbOpen_Click(sender, e)
            lbSQLDatabases.Visible = True
        End If


        myPrincipal = New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent())
        sUserID = myPrincipal.Identity.Name
        'get the user ID from the login
        nStart = InStr(sUserID, "\")
        If nStart > 0 Then
            sUserID = Mid(sUserID, nStart + 1, Len(sUserID))
        End If

        ' The RTF text and the list box are placed at the same point. The click handlers decide
        ' which of the two shows.
        RichTextBox1.Rtf = My.Resources.DBNotFound

        RichTextBox1.Location = New Point(373, 30)

        lbSQLDatabases.Location = New Point(373, 30)

        ElLabel1.Text = _gApplicationName
        rbClose.Text = "Close " & _gApplicationName


        DT = New DataSet

        objParam = Nothing
        objSP = Nothing
        objCN = Nothing

        ' When SQL.cn exists and the edition allows it, connections load here as well. With the
        ' SQLServer option saved, rbOpenSQL_Click has already loaded them once, so the list is
        ' rebuilt a second time.
        If File.Exists(Application.StartupPath & "\SQL.cn") Then
            Me.rbOpenSQL.Visible = True
            Me.rbOpenSQL.Enabled = True
            If _ProVersion = True Or _EnterpriseVersion = True Then
                LoadSQLConnections()
            End If

        End If



    End Sub

    ''' <summary>
    ''' Finds the current Windows user and, when SQL.cn exists, decrypts the SQL Server connection
    ''' string from it and looks up the user's id, admin flag and display name in Users. It then
    ''' runs sp_s_UserConnections for that login and adds one list item per returned row. An
    ''' exception not caught by the inner handlers ends the method with a critical message box.
    ''' </summary>
    Private Sub LoadSQLConnections()
        Try


            Dim sUserID As String
            Dim nStart As Integer
            Dim sIsAdmin As String
            Dim DT As DataSet = New DataSet
            Dim obj As Object


            Dim myPrincipal As WindowsPrincipal


            myPrincipal = New System.Security.Principal.WindowsPrincipal(System.Security.Principal.WindowsIdentity.GetCurrent())
            sUserID = myPrincipal.Identity.Name
            'get the user ID from the login
            nStart = InStr(sUserID, "\")
            If nStart > 0 Then
                sUserID = Mid(sUserID, nStart + 1, Len(sUserID))
            End If
            ' Stored for DBConnectionChanged, which sends this login to sp_RecordUserLogOff.
            _WindowsLogin = sUserID

            Me.Refresh()

            obj = Nothing
            ' obj is declared As Object, so DBLookup and ConnectionString are resolved at run
            ' time. The connection string set here is replaced after SQL.cn is decrypted.
            obj = New SQLServer

            obj.ConnectionString = _cnSQLServer

            Dim objSP As Object
            Dim objParams As Object
            Dim rowTables As DataRow
            Dim oSQLItem As Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem

            objSP = Nothing
            objParams = Nothing
            lblStatus.Text = "Attempting to establish a connection to SQL Server."
            Me.Refresh()

            If File.Exists(Application.StartupPath & "\SQL.cn") Then
                Me.rbOpenSQL.Visible = True
                Application.DoEvents()
                Me.Refresh()

                ' The edition becomes SQLExpress as soon as the file exists, before any query has
                ' succeeded.
                _SQLEdition = SQLDatabaseType.SQLExpress
                Dim strCnDat As String
                strCnDat = My.Computer.FileSystem.ReadAllText(Application.StartupPath & "\SQL.cn")

                Dim s3 As Simple3Des = New Simple3Des("ENCRYPTION_KEY_PLACEHOLDER")
                ' The decrypted text becomes both the working string and the master string that
                ' the Users lookups run against.
                _cnSQLServer = s3.DecryptData(strCnDat)
                _cnMaster = _cnSQLServer
                Me.rbOpenSQL.Enabled = True
                Me.rbOpenSQL.Checked = True

                obj.ConnectionString = _cnMaster
                sIsAdmin = ""


                Try
                    ' Single quotes in the login are doubled for the SQL literal, so ab'c is sent
                    ' as ab''c. A failed lookup shows its message and leaves sIsAdmin empty.
                    sIsAdmin = obj.DBLookup("id", "Users", "windows_login = '" & Replace(sUserID, "'", "''") & "'", "")
                Catch exDB As Exception
                    MsgBox(exDB.Message)
                End Try

                ' _UserID changes only when the lookup returned text. Otherwise the previous value
                ' is used in the next two lookups. Text that is not a number makes CInt throw, and
                ' the outer Catch reports it.
                If sIsAdmin.Length > 0 Then
                    _UserID = CInt(sIsAdmin)
                End If

                obj.ConnectionString = _cnMaster
                sIsAdmin = obj.DBLookUp("IsAdministrator", "Users", "id=" & _UserID, "")

                ' Only the exact text "True" sets the flag. Nothing here sets it back to False.
                If sIsAdmin = "True" Then
                    bIsAdministrator = True
                End If

                obj.ConnectionString = _cnMaster
                ' The display name is built in SQL as "last, first".
                _UserName = obj.DBLookUp("last_name + ', ' + first_name as full_name", "Users", "id=" & _UserID, "")


            Else
                ' Three texts are assigned in turn, so only the final "Unable to establish
                ' connection" message stays on screen.
                lblStatus.Text = ""
                lblStatus.Text = "Need more power, muti-user capability and larger file upload capacity?" & vbCrLf & "Upgrade to the Professional Edition"
                Me.rbOpenSQL.Enabled = False
                rbOpen.Checked = True
                lblStatus.Text = "Unable to establish connection to SQL Server." & vbCrLf & "Connection string data file (SQL.cn) could not be found."

            End If
            ' This also runs without SQL.cn if _cnSQLServer already holds a value, for example one
            ' set when a connection was opened earlier.
            If _cnSQLServer.Length > 0 Then

                lblStatus.Text = "Attempting to establish connection to SQL Server"
                Me.Refresh()

                ' sp_s_UserConnections gets one input parameter, @WindowsLogin, holding the login
                ' name without its domain.
                objSP = New SQLStoredProcedures
                objSP.ConnectionString = _cnSQLServer
                objParams = New SQLdbParams

                objSP.StoredProcedureName = "sp_s_UserConnections"

                objParams.ColumnDataType = SqlDbType.VarChar
                objParams.Direction = ParameterDirection.Input
                objParams.ParamName = "@WindowsLogin"
                objParams.SourceColumn = "windows_login"
                objParams.ColumnDataValue = sUserID
                objSP.Add(objParams)

                Try
                    ' The late-bound ExecuteNonQuery result is used as a DataSet. Failures show
                    ' the exception message together with the first entry of objSP.errors.
                    DT = objSP.ExecuteNonQuery
                Catch exDt As DataException

                    MsgBox(exDt.Message & vbCrLf & objSP.errors(0), MsgBoxStyle.Critical, "SQL Connection Failure")

                Catch ex As Exception

                    MsgBox(ex.Message & vbCrLf & objSP.errors(0), MsgBoxStyle.Critical, "SQL Connection Failure")
                End Try

                ' The list is made visible only when a result came back.
                If DT Is Nothing Then
                Else
                    Me.lbSQLDatabases.Visible = True
                End If

                lbSQLDatabases.SuspendLayout()

                ' The DataSource is cleared before Items.Clear because a bound ListBox does not
                ' allow its Items to be changed.
                lbSQLDatabases.DataSource = Nothing
                lbSQLDatabases.Items.Clear()

                For Each rowTables In DT.Tables(0).Rows
                    oSQLItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem

                    ' Tag carries the row's connection string. OpenSelectedDB copies it into
                    ' _cnSQLServer and _ServerCN when this entry is opened, and uses Key as
                    ' _database_id.
                    oSQLItem.Key = rowTables("connection_id")
                    oSQLItem.Value = rowTables("Connection_Name")
                    oSQLItem.Tag = rowTables("Connection_String")
                    lbSQLDatabases.Items.Add(oSQLItem)
                Next

                lbSQLDatabases.ResumeLayout()

                ' The success text appears only when at least one connection row came back.
                If DT.Tables(0).Rows.Count > 0 Then
                    lblStatus.Text = "Connection to SQL Server has been established."
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error attempting to connect to SQL Server")
        End Try
    End Sub


    ''' <summary>
    ''' Runs when the encryption form reports it closed. The form is released before DatabaseChanged
    ''' so the reload does not find it still open.
    ''' </summary>
    Private Sub fEncrypt_CloseClicked() Handles fEncrypt.CloseClicked
        fEncrypt.Close()
        fEncrypt = Nothing

        RaiseEvent DatabaseChanged()
    End Sub


    ''' <summary>
    ''' btnClose carries out whichever choice is checked, not only closing.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        OpenSelectedDB()
    End Sub

    ''' <summary>
    ''' Acts on whichever radio button is checked. Close exits the whole application, New leaves
    ''' creation to the owner, and the other two set the connection state and raise their mode's
    ''' menu options and DatabaseChanged.
    ''' </summary>
    Private Sub OpenSelectedDB()
        ' Application.Exit returns to the caller after asking the windows to close, so Exit Sub is
        ' needed to skip the other branches.
        If rbClose.Checked = True Then
            Application.Exit()
            Exit Sub
        End If

        If rbNew.Checked = True Then

            RaiseEvent CreateNewDatabaseClicked()

        ElseIf rbOpen.Checked = True Then
            ' The mode is saved before opening, so the next Load picks rbOpen again even if this
            ' attempt fails.
            My.Settings.DBNotFoundOption = "VistaDB"
            My.Settings.Save()

            Try
                Dim ofd As OpenFileDialog
                Dim sConnection As String
                Dim sSelectedFile As String
                Dim sCN As String


                ' The "<Browse...>" entry that rbOpen_Click always puts first opens the file
                ' dialog. With no item selected this line throws, the Catch swallows it, and the
                ' steps after the Try run with the existing _gCN.
                If lbSQLDatabases.SelectedItem.Tag = "<Browse...>" Then
                    ofd = New OpenFileDialog
                    sConnection = My.Settings.ConnectionString
                    sCN = ""
                    ' The pattern preset in FileName doubles as a cancel marker. Cancelling leaves
                    ' it unchanged, and the check after ShowDialog then leaves without changing
                    ' any state.
                    ofd.FileName = "*.vdb4;*.enc"

                    If sConnection.Length > 0 Then
                        ofd.FileName = "*.vdb4;*.enc"
                    End If

                    ofd.Multiselect = False
                    ofd.Filter = "Document Database|*.vdb4|Encrypted Document Database|*.enc"


                    ' The initial folder is the last connection path with its file name removed,
                    ' so "C:\Data\docs.vdb4" gives "C:\Data\".
                    sSelectedFile = Path.GetFileName(My.Settings.ConnectionString)
                    ofd.InitialDirectory = Replace(My.Settings.ConnectionString, sSelectedFile, "")

                    ofd.ShowDialog()
                    sCN = ofd.FileName
                    If sCN = "*.vdb4;*.enc" Then
                        Exit Sub
                    End If
                    Try
                        _gCN = sCN

                        ' For an .enc file only EncryptedFileSelected is raised here. The saved
                        ' connection and the mode stay as they were.
                        If FileExtensionOnlyFromFullPath(_gCN) = ".enc" Then

                            RaiseEvent EncryptedFileSelected()

                        Else
                            ' A plain file clears the encrypted flag and becomes the saved default
                            ' connection.
                            _bWasEncrypted = False
                            'save the selected database as the default connection
                            My.Settings.ConnectionString = _gCN
                            My.Settings.Save()

                        End If

                        ' Only paths whose extension is not ".enc" become the default connection
                        ' and raise DatabaseChanged from this branch.
                        If FileExtensionOnlyFromFullPath(_gCN) <> ".enc" Then
                            My.Settings.ConnectionString = ofd.FileName
                            My.Settings.Save()
                            _bUseSQLServer = False
                            _gCN = My.Settings.ConnectionString
                            ' The mode is set before the events so handlers see file mode. For a
                            ' browsed plain file, SetVistaDBModeMenuOptions is raised again after
                            ' the Try.
                            _SQLEdition = SQLDatabaseType.VistaDB
                            RaiseEvent SetVistaDBModeMenuOptions()
                            RaiseEvent DatabaseChanged()
                        End If

                    Catch ex As Exception


                    End Try

                Else
                    ' For a recent-file entry, Tag holds the full path that rbOpen_Click read from
                    ' the MRU setting.
                    sSelectedFile = lbSQLDatabases.SelectedItem.Tag

                    sCN = sSelectedFile

                    ' A missing file is removed from the list and from the saved MRU slots, and
                    ' the method then returns with all state unchanged.
                    If File.Exists(sCN) = False Then
                        MsgBox("The database could not be found at the following location: " & sCN & vbCrLf & "Use the <Browse...> option to locate this database." & vbCrLf & "The selected database option will be removed.", MsgBoxStyle.Information, "Database not found")

                        With lbSQLDatabases
                            Dim nSel As Integer
                            Dim nKey As Integer
                            nSel = .SelectedIndex
                            nKey = .SelectedItem.Key
                            .Items.RemoveAt(nSel)


                            ' The key equals the MRU slot number rbOpen_Click gave the item. Each
                            ' later slot moves up one, so removing key 3 makes MRU3 take MRU4's
                            ' path, MRU4 take MRU5's, and so on up to MRU9 taking MRU10's. Key 10
                            ' just empties MRU10.
                            Select Case nKey
                                Case 1
                                    My.Settings.MRU1 = My.Settings.MRU2
                                    My.Settings.MRU2 = My.Settings.MRU3
                                    My.Settings.MRU3 = My.Settings.MRU4
                                    My.Settings.MRU4 = My.Settings.MRU5
                                    My.Settings.MRU5 = My.Settings.MRU6
                                    My.Settings.MRU6 = My.Settings.MRU7
                                    My.Settings.MRU7 = My.Settings.MRU8
                                    My.Settings.MRU8 = My.Settings.MRU9
                                    My.Settings.MRU9 = My.Settings.MRU10
                                    My.Settings.Save()

                                Case 2
                                    My.Settings.MRU2 = My.Settings.MRU3
                                    My.Settings.MRU3 = My.Settings.MRU4
                                    My.Settings.MRU4 = My.Settings.MRU5
                                    My.Settings.MRU5 = My.Settings.MRU6
                                    My.Settings.MRU6 = My.Settings.MRU7
                                    My.Settings.MRU7 = My.Settings.MRU8
                                    My.Settings.MRU8 = My.Settings.MRU9
                                    My.Settings.MRU9 = My.Settings.MRU10
                                    My.Settings.Save()
                                Case 3
                                    My.Settings.MRU3 = My.Settings.MRU4
                                    My.Settings.MRU4 = My.Settings.MRU5
                                    My.Settings.MRU5 = My.Settings.MRU6
                                    My.Settings.MRU6 = My.Settings.MRU7
                                    My.Settings.MRU7 = My.Settings.MRU8
                                    My.Settings.MRU8 = My.Settings.MRU9
                                    My.Settings.MRU9 = My.Settings.MRU10
                                    My.Settings.Save()
                                Case 4
                                    My.Settings.MRU4 = My.Settings.MRU5
                                    My.Settings.MRU5 = My.Settings.MRU6
                                    My.Settings.MRU6 = My.Settings.MRU7
                                    My.Settings.MRU7 = My.Settings.MRU8
                                    My.Settings.MRU8 = My.Settings.MRU9
                                    My.Settings.MRU9 = My.Settings.MRU10
                                    My.Settings.Save()
                                Case 5
                                    My.Settings.MRU5 = My.Settings.MRU6
                                    My.Settings.MRU6 = My.Settings.MRU7
                                    My.Settings.MRU7 = My.Settings.MRU8
                                    My.Settings.MRU8 = My.Settings.MRU9
                                    My.Settings.MRU9 = My.Settings.MRU10
                                    My.Settings.Save()
                                Case 6
                                    My.Settings.MRU6 = My.Settings.MRU7
                                    My.Settings.MRU7 = My.Settings.MRU8
                                    My.Settings.MRU8 = My.Settings.MRU9
                                    My.Settings.MRU9 = My.Settings.MRU10
                                    My.Settings.Save()
                                Case 7
                                    My.Settings.MRU7 = My.Settings.MRU8
                                    My.Settings.MRU8 = My.Settings.MRU9
                                    My.Settings.MRU9 = My.Settings.MRU10
                                    My.Settings.Save()
                                Case 8
                                    My.Settings.MRU8 = My.Settings.MRU9
                                    My.Settings.MRU9 = My.Settings.MRU10
                                    My.Settings.Save()
                                Case 9
                                    My.Settings.MRU9 = My.Settings.MRU10
                                    My.Settings.Save()
                                Case 10
                                    My.Settings.MRU10 = ""
                                    My.Settings.Save()

                            End Select

                        End With


                        Exit Sub
                    End If
                    ' An existing recent file becomes the current connection without changing the
                    ' saved ConnectionString.
                    _gCN = sCN


                End If
            Catch ex As Exception

            End Try

            ' _dbName is the helper's file name with the extension text removed, so
            ' "C:\Data\docs.vdb4" gives "docs". DBConnectionChanged later deletes a temp folder
            ' with this name.
            _dbName = FileNameOnlyFromFullPath(_gCN)
            _dbName = Replace(_dbName, FileExtensionOnlyFromFullPath(_dbName), "")

            _bUseSQLServer = False

            ' The temp folder is created on demand before the reload events run.
            If Directory.Exists(_tempPath) = False Then
                Directory.CreateDirectory(_tempPath)
            End If

            _SQLEdition = SQLDatabaseType.VistaDB
            RaiseEvent SetVistaDBModeMenuOptions()
            ' A browsed file raised its own event above, or goes to decryption.
            If lbSQLDatabases.SelectedValue <> "<Browse...>" Then RaiseEvent DatabaseChanged()

        ElseIf rbOpenSQL.Checked = True Then
            ' The SQL mode is saved before the selection check, so it persists even when no
            ' connection is chosen.
            My.Settings.DBNotFoundOption = "SQLServer"
            My.Settings.Save()
            If lbSQLDatabases.SelectedItems.Count < 1 Then
                MsgBox("Please select the database you want to access.", MsgBoxStyle.Information, "No Database Selected")
                Exit Sub
            End If

            ' When a different database was already open, this runs the log-off step first: the
            ' log-off is recorded and that database's temp folder is removed. The open name is
            ' compared with the selected connection name.
            If _dbName.Length > 0 And _dbName <> lbSQLDatabases.SelectedValue Then
                If DBConnectionChanged() = False Then
                    Exit Sub
                End If


            End If
            ' Both strings take the selected row's connection string. _ServerCN is the one
            ' DBConnectionChanged uses for the SQL log-off.
            _cnSQLServer = lbSQLDatabases.SelectedItem.Tag
            _ServerCN = lbSQLDatabases.SelectedItem.Tag


            _dbName = lbSQLDatabases.SelectedValue

            ' SelectedKey is the connection_id that LoadSQLConnections stored in Key.
            _database_id = lbSQLDatabases.SelectedKey

            _SQLEdition = SQLDatabaseType.SQLExpress
            ' Only this path sets _bUseSQLServer to True. The SQL radio handler itself leaves it
            ' False.
            _bUseSQLServer = True
            RaiseEvent SetSQLServerMenuOptions()
            RaiseEvent DatabaseChanged()

        End If
    End Sub

    ''' <summary>
    ''' Raises the same event that OpenSelectedDB raises when rbNew is checked, without needing the
    ''' radio choice.
    ''' </summary>
    Private Sub btnCreateNewDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateNewDB.Click

        RaiseEvent CreateNewDatabaseClicked()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens a local file through a dialog, like the browse entry of OpenSelectedDB. This version
    ''' leaves _bUseSQLServer and _SQLEdition as they are and does not compare the chosen name with
    ''' the preset pattern.
    ''' </summary>
    Private Sub btnSelectDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectDB.Click
        Try
            Dim ofd As OpenFileDialog
            Dim sConnection As String
            Dim sSelectedFile As String
            Dim sCN As String


            ofd = New OpenFileDialog
            sConnection = My.Settings.ConnectionString
            sCN = ""
            ' The pattern is preset only when a connection is already saved. Otherwise the dialog
            ' starts with an empty name.
            If sConnection.Length > 0 Then
                ofd.FileName = "*.vdb4;*.enc"
            End If

            If sConnection.Length > 0 Then
                ofd.FileName = "*.vdb4;*.enc"
            End If

            ofd.Multiselect = False
            ofd.Filter = "Document Database|*.vdb4|Encrypted Document Database|*.enc"


            ' The initial folder comes from the saved connection path, as in OpenSelectedDB.
            sSelectedFile = Path.GetFileName(My.Settings.ConnectionString)
            ofd.InitialDirectory = Replace(My.Settings.ConnectionString, sSelectedFile, "")

            ofd.ShowDialog()
            sCN = ofd.FileName
            Try
                _gCN = sCN

                ' An .enc file only raises EncryptedFileSelected, so decrypting and opening it are
                ' left to that event's handlers.
                If FileExtensionOnlyFromFullPath(_gCN) = ".enc" Then

                    RaiseEvent EncryptedFileSelected()

                Else
                    _bWasEncrypted = False
                    'save the selected database as the default connection
                    My.Settings.ConnectionString = _gCN
                    My.Settings.Save()

                End If

                ' A plain file becomes the saved default connection before the menu and reload
                ' events are raised.
                If FileExtensionOnlyFromFullPath(_gCN) <> ".enc" Then
                    My.Settings.ConnectionString = ofd.FileName
                    My.Settings.Save()
                    _gCN = My.Settings.ConnectionString
                    RaiseEvent SetVistaDBModeMenuOptions()
                    RaiseEvent DatabaseChanged()
                End If

            Catch ex As Exception


            End Try


        Catch ex As Exception

        End Try


    End Sub

    Private Sub DatabaseNotFound_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F1 anywhere on the form opens help, as long as the form receives the key.
        If e.KeyCode = Keys.F1 Then
            LoadHelp()
        End If
    End Sub

    ''' <summary>
    ''' Only switches to file mode and its menus. The new database is requested when btnClose runs
    ''' OpenSelectedDB.
    ''' </summary>
    Private Sub rbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNew.Click


        Me.btnClose.Enabled = True
        _bUseSQLServer = False
        _SQLEdition = SQLDatabaseType.VistaDB
        RaiseEvent SetVistaDBModeMenuOptions()


    End Sub
    ''' <summary>
    ''' Rebuilds the list for file mode. "&lt;Browse...&gt;" comes first with Key 0, followed by
    ''' each non-empty setting MRU1 to MRU10. Each entry shows the file name and keeps its slot
    ''' number as Key and the full path as Tag.
    ''' </summary>
    Private Sub rbOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOpen.Click
        Dim ELItem As Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
        Dim sMRU As String = ""


        RichTextBox1.Visible = True

        _SQLEdition = SQLDatabaseType.VistaDB
        _bUseSQLServer = False
        Me.btnClose.Enabled = True

        sMRU = ""
        Me.lbSQLDatabases.Items.Clear()

        ' The mode is saved as soon as it is chosen, so Load restores it next time.
        My.Settings.DBNotFoundOption = "VistaDB"
        My.Settings.Save()

        sMRU = "<Browse...>"
        ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
        ELItem.Value = sMRU
        ELItem.Tag = sMRU
        ELItem.Key = 0
        lbSQLDatabases.Items.Add(ELItem)

        ' Empty slots are skipped, so list positions can differ from keys. For example, with MRU2
        ' empty, MRU3 sits at index 2 with Key 3.
        If My.Settings.MRU1.ToString.Length > 0 Then
            sMRU = Path.GetFileName(My.Settings.MRU1.ToString)

            ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem

            ELItem.Value = sMRU
            ELItem.Key = 1
            ELItem.Tag = My.Settings.MRU1.ToString
            lbSQLDatabases.Items.Add(ELItem)
        End If

        If My.Settings.MRU2.ToString.Length > 0 Then
            sMRU = Path.GetFileName(My.Settings.MRU2.ToString)
            ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
            ELItem.Value = sMRU
            ELItem.Key = 2
            ELItem.Tag = My.Settings.MRU2.ToString
            lbSQLDatabases.Items.Add(ELItem)
        End If

        If My.Settings.MRU3.ToString.Length > 0 Then
            sMRU = Path.GetFileName(My.Settings.MRU3.ToString)
            ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
            ELItem.Value = sMRU
            ELItem.Key = 3
            ELItem.Tag = My.Settings.MRU3.ToString
            lbSQLDatabases.Items.Add(ELItem)
        End If

        If My.Settings.MRU4.ToString.Length > 0 Then
            sMRU = Path.GetFileName(My.Settings.MRU4.ToString)
            ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
            ELItem.Value = sMRU
            ELItem.Key = 4
            ELItem.Tag = My.Settings.MRU4.ToString
            lbSQLDatabases.Items.Add(ELItem)
        End If

        If My.Settings.MRU5.ToString.Length > 0 Then
            sMRU = Path.GetFileName(My.Settings.MRU5.ToString)
            ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
            ELItem.Value = sMRU
            ELItem.Key = 5
            ELItem.Tag = My.Settings.MRU5.ToString
            lbSQLDatabases.Items.Add(ELItem)
        End If

        If My.Settings.MRU6.ToString.Length > 0 Then
            sMRU = Path.GetFileName(My.Settings.MRU6.ToString)
            ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
            ELItem.Value = sMRU
            ELItem.Key = 6
            ELItem.Tag = My.Settings.MRU6.ToString
            lbSQLDatabases.Items.Add(ELItem)
        End If

        If My.Settings.MRU7.ToString.Length > 0 Then
            sMRU = Path.GetFileName(My.Settings.MRU7.ToString)
            ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
            ELItem.Value = sMRU
            ELItem.Key = 7
            ELItem.Tag = My.Settings.MRU7.ToString
            lbSQLDatabases.Items.Add(ELItem)
        End If

        If My.Settings.MRU8.ToString.Length > 0 Then
            sMRU = Path.GetFileName(My.Settings.MRU8.ToString)
            ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
            ELItem.Value = sMRU
            ELItem.Key = 8
            ELItem.Tag = My.Settings.MRU8.ToString
            lbSQLDatabases.Items.Add(ELItem)
        End If

        If My.Settings.MRU9.ToString.Length > 0 Then
            sMRU = Path.GetFileName(My.Settings.MRU9.ToString)
            ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
            ELItem.Value = sMRU
            ELItem.Key = 9
            ELItem.Tag = My.Settings.MRU9.ToString
            lbSQLDatabases.Items.Add(ELItem)
        End If

        If My.Settings.MRU10.ToString.Length > 0 Then
            sMRU = Path.GetFileName(My.Settings.MRU10.ToString)
            ELItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
            ELItem.Value = sMRU
            ELItem.Key = 10
            ELItem.Tag = My.Settings.MRU10.ToString
            lbSQLDatabases.Items.Add(ELItem)
        End If

        ' The browse entry always exists, so the first item is always selected here. Pressing
        ' btnClose right away therefore opens the file dialog.
        If lbSQLDatabases.Items.Count > 0 Then
            lbSQLDatabases.Items(0).Selected = True
        End If



    End Sub

    ''' <summary>
    ''' The actual exit happens in OpenSelectedDB.
    ''' </summary>
    Private Sub rbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbClose.Click
        Me.btnClose.Enabled = True

    End Sub

    ''' <summary>
    ''' Shows the list in place of the RTF text and loads the user's SQL connections. _bUseSQLServer
    ''' stays False until OpenSelectedDB opens a connection.
    ''' </summary>
    Private Sub rbOpenSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOpenSQL.Click
        RichTextBox1.Visible = False
        Me.lbSQLDatabases.Visible = True
        _bUseSQLServer = False
        _SQLEdition = SQLDatabaseType.SQLExpress
        Me.btnClose.Enabled = True



        LoadSQLConnections()
        RaiseEvent SetSQLServerMenuOptions()

    End Sub
    ''' <summary>
    ''' Handles this form's own event with an empty body, so only outside handlers react to it.
    ''' </summary>
    Private Sub DBChanged_SetSQLServerMenuOptions() Handles Me.SetSQLServerMenuOptions

    End Sub
    ''' <summary>
    ''' Records a log-off for _WindowsLogin through sp_RecordUserLogOff on the open database (_gCN, or
    ''' _ServerCN on SQL Server). The provider used is the one matching _SQLEdition. Errors are swallowed.
    ''' </summary>
    Private Function DBConnectionChanged() As Boolean
        ' OK becomes True only in Finally.
        Dim OK As Boolean = False
        Dim objParams As Object
        Dim objSP As Object
        If _traceIt Then
            Tracer(Nothing)
        End If

        'This approach removes the need of telling the stored procedure if
        'the database parameter is VistaDB or SQL Server

        Try
            objSP = Nothing
            objParams = Nothing

            ' Picks the stored-procedure wrapper for the current mode. With any other _SQLEdition
            ' objSP stays Nothing, and the late-bound calls that follow throw into the swallowing
            ' Catch.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                objSP = New VistaDBStoredProcs
                objSP.ConnectionString = _gCN
                objParams = New VistaDBStoredProcs.VistadbParams
            ElseIf _SQLEdition = SQLDatabaseType.SQLExpress Then
                objSP = New SQLStoredProcedures
                objSP.ConnectionString = _ServerCN
                objParams = New SQLdbParams
            End If

            objSP.StoredProcedureName = "sp_RecordUserLogOff"

            ' The parameter type follows the provider: DbType.String for file mode,
            ' SqlDbType.VarChar for SQL Server.
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                objParams.ColumnDataType = DbType.String
            ElseIf _SQLEdition = SQLDatabaseType.SQLExpress Then
                objParams.ColumnDataType = SqlDbType.VarChar
            End If

            objParams.Direction = ParameterDirection.Input
            objParams.ParamName = "@WindowsLogin"
            objParams.SourceColumn = "windows_login"

            objParams.ColumnDataValue = _WindowsLogin
            objSP.Add(objParams)

            objSP.ExecuteNonQuery()
            Dim sExeDir As String
            sExeDir = System.Windows.Forms.Application.StartupPath

        Catch ex As Exception

        Finally
            ' The temp folder named after _dbName is deleted with its contents even when the
            ' log-off call failed.
            If Directory.Exists(_tempPath & _dbName & "\") Then

                Directory.Delete(_tempPath & _dbName & "\", True)
            End If



            OK = True
        End Try
        Return OK

    End Function
    Private Sub lbSQLDatabases_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSQLDatabases.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Selecting an entry whose Tag contains ".vdb4" or ".enc", such as "C:\Data\docs.vdb4", checks
    ''' rbOpen. Setting Checked does not raise Click, so the list is not rebuilt.
    ''' "&lt;Browse...&gt;" contains neither text, so clicking it changes nothing.
    ''' </summary>
    Private Sub lbSQLDatabases_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSQLDatabases.Click
        Try
            Dim nCN As Integer = 0
            nCN = InStr(lbSQLDatabases.SelectedItem.Tag.ToString, ".vdb4")

            If nCN = 0 Then
                nCN = InStr(lbSQLDatabases.SelectedItem.Tag.ToString, ".enc")

            End If

            If nCN > 0 Then
                rbOpen.Checked = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs after Load and sets the final state of the SQL option. Without SQL.cn the option is
    ''' shown but disabled. With SQL.cn it is enabled only for Pro or Enterprise, and the heading
    ''' names the edition. Pro is checked first when both flags are set.
    ''' </summary>
    Private Sub DatabaseNotFound_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If File.Exists(Application.StartupPath & "\SQL.cn") = False Then
            Me.rbOpenSQL.Visible = True
            Me.rbOpenSQL.Enabled = False
            lblStatus.Text = ""
        Else

            If _ProVersion = True Then
                Me.rbOpenSQL.Enabled = True
                ElLabel1.Text = _gApplicationName & " Professional Edition"
            ElseIf _EnterpriseVersion = True Then
                Me.rbOpenSQL.Enabled = True
                ElLabel1.Text = _gApplicationName & " Enterprise Edition"
            Else
                Me.rbOpenSQL.Enabled = False
                ElLabel1.Text = _gApplicationName
            End If
        End If
    End Sub

    Private Sub lbSQLDatabases_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSQLDatabases.DoubleClick
    End Sub
End Class
