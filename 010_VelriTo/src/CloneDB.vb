' Creates a new database by copying the database the application is currently connected to, then
' gives the copy its own GUID and switches the application to it. The OK handler checks the folder
' and name, adds the ".vdb4" extension, and passes the parts to CloneDatabase. CloneDatabase
' copies the file, updates the copy and sets DBCreated on success. The handler then saves the
' connection setting, updates the shared _gCN path and raises DatabaseCreated.
Imports System.IO
Imports VistaDB

Friend Class CloneDB

    ''' <summary>
    ''' Raised only after the settings and _gCN point at the newly created file.
    ''' </summary>
    Friend Event DatabaseCreated()
    Friend Event CloseClicked()
    ''' <summary>
    ''' Reset to False before each clone attempt. CloneDatabase sets it to True only when the copied
    ''' file exists after its GUID update.
    ''' </summary>
    Friend Property DBCreated As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton1.Click
        Dim DBFolder As String
        Dim DBName As String
        Dim FullDBName As String
        If Trim(txtDatabaseFolder.Text).Length = 0 Then
            Exit Sub
        End If

        If Trim(txtDatabaseName.Text).Length = 0 Then
            Exit Sub
        End If

        DBFolder = txtDatabaseFolder.Text

        If Mid(DBFolder, Len(DBFolder), 1) <> "\" Then
            DBFolder = DBFolder & "\"
        End If

        DBName = txtDatabaseName.Text

        If Len(DBName) <= 4 Then
            MsgBox("The length of the database name must be greater than 4 characters", MsgBoxStyle.Information, "Invalid Database Name")
            Exit Sub
        End If

        Try
            ' For example, "Sales" becomes "Sales.vdb4", while "Sales.vdb4" is left unchanged.
            If Mid(DBName, Len(DBName) - 4, 5) <> ".vdb4" Then
                DBName = DBName & ".vdb4"
            End If
        Catch ex As Exception
            DBName = DBName & ".vdb4"
        End Try

        FullDBName = DBFolder & DBName

        DBCreated = False
        ' The trailing backslash and the 5-character ".vdb4" are stripped off here. For "C:\Data\"
        ' and "Sales.vdb4", the call receives "C:\Data" and "Sales", and CloneDatabase rebuilds
        ' "C:\Data\Sales.vdb4" from them.
        CloneDatabase(DBFolder.Substring(0, DBFolder.Length - 1), DBName.Substring(0, DBName.Length - 5))

        Application.DoEvents()

        ' Requiring both the flag and the file means a refused overwrite or a failed copy leaves
        ' the settings unchanged and raises no event.
        If DBCreated AndAlso System.IO.File.Exists(FullDBName) Then
            My.Settings.ConnectionString = FullDBName
            My.Settings.Save()
            modConnectionString._gCN = My.Settings.ConnectionString
            RaiseEvent DatabaseCreated()
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        RaiseEvent CloseClicked()

    End Sub

    Private Sub txtDatabaseFolder_ButtonClick()

        Dim userPath As String = ""
        FolderBrowserDialog1.Description = "Select the directory for you new database."
        ' The textbox changes only when the user confirms a folder.
        If (FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            userPath = FolderBrowserDialog1.SelectedPath
            txtDatabaseFolder.Text = userPath
        End If

    End Sub

    Friend Sub CloneDatabase(ByRef oDBLocation As String, ByVal oDBFileName As String)
        Dim oDBPath As String = ""
        Dim sConnectionString As String = ""
        Dim sSource As String = ""

        oDBPath = oDBLocation & "\" & oDBFileName & ".vdb4"

        If System.IO.File.Exists(oDBPath) Then

            If MsgBox("This database already exists." & vbCrLf & "Are you sure you want to overwrite it with a new database?", MsgBoxStyle.YesNo, "Warning!") = MsgBoxResult.Yes Then
                ' On overwrite the file is replaced with a copy of the current database.
                System.IO.File.Copy(_gCN, oDBPath, True)

                Dim oNewDBGUID As Guid = Guid.NewGuid()
                Dim oSQLText As Object = Nothing
                If _SQLEdition = modCommon.SQLDatabaseType.VistaDB Then
                    oSQLText = New VistaDBSQLText
                    oSQLText.ConnectionString = _gCN
                Else
                    oSQLText = New SQLServer()
                    oSQLText.ConnectionString = _cnSQLServer
                End If
                ' The copy's path replaces the connection string set above, so the update runs
                ' against the new file.
                oSQLText.ConnectionString = oDBPath
                ' The new GUID is written to DatabaseInfo row 1, so the copy gets a DBGUID that
                ' differs from the source database.
                oSQLText.ExecuteNonQuery("Update DatabaseInfo Set DBGUID = '" & oNewDBGUID.ToString() & "' Where id = 1")

                If System.IO.File.Exists(oDBPath) Then
                    My.Settings.ConnectionString = oDBPath
                    My.Settings.Save()
                    modConnectionString._gCN = My.Settings.ConnectionString
                    DBCreated = True
                End If

            End If

        Else
            ' No overwrite flag is passed, because this branch is reached only when the target
            ' file does not exist.
            System.IO.File.Copy(_gCN, oDBPath)

            Dim oNewDBGUID As Guid = Guid.NewGuid()
            Dim oSQLText As Object = Nothing
            If _SQLEdition = modCommon.SQLDatabaseType.VistaDB Then
                oSQLText = New VistaDBSQLText
                oSQLText.ConnectionString = _gCN
            Else
                oSQLText = New SQLServer()
                oSQLText.ConnectionString = _cnSQLServer
            End If
            oSQLText.ConnectionString = oDBPath
            oSQLText.ExecuteNonQuery("Update DatabaseInfo Set DBGUID = '" & oNewDBGUID.ToString() & "' Where id = 1")

            ' On success, the settings and _gCN are switched to the new file here, and the OK
            ' handler saves them again afterwards.
            If System.IO.File.Exists(oDBPath) Then
                My.Settings.ConnectionString = oDBPath
                My.Settings.Save()
                modConnectionString._gCN = My.Settings.ConnectionString
                DBCreated = True
            End If

        End If

    End Sub

    Private Sub btnSelectFolder_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectFolder.Click
        txtDatabaseFolder_ButtonClick()
    End Sub
End Class
