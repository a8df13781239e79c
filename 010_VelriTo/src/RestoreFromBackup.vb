Public Class RestoreFromBackup

#Region "Events"
    ''' <summary>
    ''' Notifies the parent form the restore button has been clicked
    ''' </summary>
    ''' <remarks></remarks>
    Friend Event RestoreClicked()
    ''' <summary>
    ''' Notifies the parent form that the close button has been clicked
    ''' </summary>
    ''' <remarks></remarks>
    Friend Event CloseClicked()
#End Region

#Region "Properties"
    ''' <summary>
    ''' Used to hold the previous database connection string
    ''' </summary>
    ''' <remarks></remarks>
    Friend Property PreviousDB() As String = ""
    ''' <summary>
    ''' Specifies the backup location of the database files to restore from
    ''' </summary>
    ''' <remarks></remarks>
    Friend Property BackupFolder() As String = ""
#End Region

#Region "Form Events"
    Private Sub RestoreFromBackup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub
#End Region

#Region "Control Events"
    ''' <summary>
    ''' Executes the restore sequence
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        Dim DBLocation As String = txtDBLocation.Text
        ' This checks only the extension. The restore itself is left to whoever handles
        ' RestoreClicked.
        If DBLocation.Length > 0 And modCommon.FileExtensionOnlyFromFullPath(DBLocation) = ".vdb4" Then
            Label1.Text = "Please wait while your current document database is being restored..."
            Label2.Visible = False
            txtDBLocation.Visible = False
            RaiseEvent RestoreClicked()
        End If
    End Sub
    ''' <summary>
    ''' Closes the restore from backup module
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ElButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton1.Click
        ' The form does not close itself; the listener must close it.
        RaiseEvent CloseClicked()
    End Sub
#End Region

#Region "Class Functions"
    ''' <summary>
    ''' Returns True only when the selected file and the current database hold the same DBGUID in
    ''' DatabaseInfo row id=1.
    ''' </summary>
    Private Function CheckForGUIDMatch(ByVal DBToRestoreFrom As String) As Boolean
        Dim Ok As Boolean = False
        Dim Sql As Object = Nothing
        ' Sql is late bound, so both VistaDBSQLText and SQLServer must expose ConnectionString and
        ' DBLookup.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            Sql = New VistaDBSQLText
            Sql.ConnectionString = _gCN
        Else
            Sql = New SQLServer
            Sql.ConnectionString = _cnSQLServer
        End If
        'Lets get the current document connection
        Dim curGUID As String = Sql.DBLookup("DBGUID", "DatabaseInfo", "id=1", "")
        'Next, we change to the other database connection orientation to perofrm the check
        Sql.ConnectionString = DBToRestoreFrom
        ' The same object now points at the selected file, so the current GUID must be read before
        ' the connection string is switched.
        Dim checkGUID As String = Sql.DBLookup("DBGUID", "DatabaseInfo", "id=1", "")
        If curGUID = checkGUID Then
            'These databases originated from the same document database control file.  In this case
            'the user selected a previous version of the database and may restore to this vestion
            Ok = True
        End If
        Return Ok
    End Function
#End Region

    Private Sub txtDBLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBLocation.TextChanged
        If txtDBLocation.Text.Length > 0 Then
            btnRestore.Enabled = True
            ' Typed text is stored too, not only picked files. Clearing the box leaves PreviousDB
            ' at its last value.
            _PreviousDB = txtDBLocation.Text
        Else
            btnRestore.Enabled = False
        End If
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Using e2 As New OpenFileDialog
            e2.FileName = "*.vdb4"
            e2.Multiselect = False
            e2.InitialDirectory = _BackupFolder
            e2.Filter = "Document Database|*.vdb4"
            ' Cancelling keeps the current selection.
            If e2.ShowDialog() <> DialogResult.OK Then Exit Sub
            If e2.FileName.Length > 0 Then
                If modCommon.FileExtensionIsVDB(e2.FileName) = ".vdb4" Then
                    'Check for guid match
                    If CheckForGUIDMatch(e2.FileName) Then
                        _PreviousDB = e2.FileName
                        ' Setting Text fires TextChanged, which enables Restore.
                        txtDBLocation.Text = _PreviousDB
                    Else
                        MsgBox("The database signatures do not match." & vbNewLine & "The database you are attempting to restore from has no relation to the existing document database" & vbNewLine & "Please ensure that you selected to correct backup database to restore from", MsgBoxStyle.Critical, "Database Mismatch")
                        ' Clearing the box disables Restore through TextChanged.
                        txtDBLocation.Text = ""
                    End If
                End If
            End If
        End Using
    End Sub
End Class
