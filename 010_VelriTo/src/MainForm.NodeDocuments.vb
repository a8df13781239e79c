' Handles the documents attached to a node (category). It finds the node's binary files through
' stored procedures, queues them in the lbNodeFileDownload list box for download, and removes them
' when the node's documents are deleted. The database methods pick VistaDB or SQL Server helper
' objects from _SQLEdition and point them at _gCN or _cnSQLServer, so one parameter setup serves
' both back ends. GetFilePKIDsFromNode and GetFilePKIDsFromNodeNew call ValueExistsInListBox
' before each add, so a file and folder pair is queued only once. Database and file system errors
' go back to the caller, except inside ValueExistsInListBox.
Imports Microsoft
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports System.IO
Imports System.Xml.XPath
Imports VistaDB
Imports VistaDB.DDA
Imports System.ComponentModel
Imports System.Drawing.Printing



Imports Bytescout.Document

Imports System.Windows.Forms

Imports System.Resources

Imports System.Net.Mail

Imports System.Threading.Timer

Imports Infralution.Licensing

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Private Functions"


    ''' <summary>
    ''' Removes every file linked to category vSelectedNodeKey. SQL Server with _EnterpriseVersion
    ''' soft-deletes by setting deleted, date_deleted and deleted_by. Every other combination
    ''' hard-deletes the same rows in BinaryFileInfo, BinaryFilesArchive and
    ''' BinaryFilesToCategories.
    ''' </summary>
    Private Sub DeleteDocumentsUnderNode(ByVal vSelectedNodeKey As Integer)
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Dim oStoredProcedures As Object
        Dim oParamsForStoredProcedure As Object
        Dim oSQLServer As Object
        Dim rstBinaryFilePKForCategory As DataSet
        Dim lngRowCount As Integer
        Dim row As DataRow
        Dim strResult As String
        Dim strStatus As String
        Dim strSQLText As String
        Dim lngBinaryFilePK As Integer
        oStoredProcedures = Nothing
        oParamsForStoredProcedure = Nothing
        ' The helpers are late bound (Object) so one code path can drive either back end. The
        ' VistaDB pair uses DbType and _gCN, and the SQL Server pair uses SqlDbType and
        ' _cnSQLServer.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oStoredProcedures = New VistaDBStoredProcs
            With oStoredProcedures
                .ConnectionString = _gCN
            End With
            oParamsForStoredProcedure = New VistaDBStoredProcs.VistadbParams
        Else
            oStoredProcedures = New SQLStoredProcedures
            With oStoredProcedures
                .ConnectionString = _cnSQLServer
            End With
            oParamsForStoredProcedure = New SQLdbParams
        End If
        oSQLServer = Nothing
        ' A second helper runs the UPDATE or DELETE text that is built for each file below,
        ' separately from the stored procedure caller.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oSQLServer = New VistaDBSQLText
            With oSQLServer
                .ConnectionString = _gCN
            End With
        Else
            oSQLServer = New SQLServer
            With oSQLServer
                .ConnectionString = _cnSQLServer
            End With
        End If
        ' Statements run one at a time. If one throws, files already processed keep their changes,
        ' the remaining files are skipped, and the error goes on to the caller.
        Try
            strSQLText = ""
            lngRowCount = 0
            strStatus = ""
            strResult = ""
            With oStoredProcedures
                ' Clearing first makes @CatID the only parameter sent with the procedure.
                .ClearParams()
                .StoredProcedureName = "sp_s_GetBinaryFileIdForCategory"

                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParamsForStoredProcedure.ColumnDataType = DbType.Int32
                Else
                    oParamsForStoredProcedure.ColumnDataType = SqlDbType.Int
                End If
                oParamsForStoredProcedure.Direction = ParameterDirection.Input
                oParamsForStoredProcedure.ParamName = "@CatID"
                oParamsForStoredProcedure.SourceColumn = "CategoryID"
                oParamsForStoredProcedure.ColumnDataValue = vSelectedNodeKey
                .Add(oParamsForStoredProcedure)
                ' The wrapper's ExecuteNonQuery returns the result DataSet. Its first table holds
                ' one binary_file_id per file in the category, and with zero rows nothing is
                ' changed.
                rstBinaryFilePKForCategory = .ExecuteNonQuery
                For Each row In rstBinaryFilePKForCategory.Tables(0).Rows
                    ' The column value is converted implicitly to Integer, so a DBNull here would
                    ' throw and end the loop for the remaining files.
                    lngBinaryFilePK = row.Item("binary_file_id")
                    ' Both conditions are evaluated because this is And, not AndAlso. VistaDB with
                    ' _EnterpriseVersion True still takes the DELETE branch.
                    If _SQLEdition <> SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
                        ' Single quotes in the user name are doubled so it stays inside the string
                        ' literal (ab'c becomes ab''c). The id is an Integer, so it is
                        ' concatenated without quotes.
                        strSQLText = "UPDATE BinaryFileInfo SET deleted = 1, date_deleted = '" & SQLDateText(Now) & "', deleted_by = '" & Replace$(_UserName, "'", "''") & "' Where id = " & lngBinaryFilePK
                        oSQLServer.ExecuteNonQuery(strSQLText)
                        strSQLText = "UPDATE BinaryFilesArchive SET deleted = 1, date_deleted = '" & SQLDateText(Now) & "', deleted_by = '" & Replace$(_UserName, "'", "''") & "' Where binary_file_id =" & lngBinaryFilePK
                        oSQLServer.ExecuteNonQuery(strSQLText)
                        ' Only this category's link row is marked. Links from the same file to
                        ' other categories keep their state, although the file's info and archive
                        ' rows are already marked.
                        strSQLText = "UPDATE BinaryFilesToCategories SET deleted = 1, date_deleted = '" & SQLDateText(Now) & "', deleted_by = '" & Replace$(_UserName, "'", "''") & "' Where binary_file_id = " & lngBinaryFilePK & " AND CategoryID = " & vSelectedNodeKey
                        oSQLServer.ExecuteNonQuery(strSQLText)
                    Else
                        ' Statements run in the order info, archive, link, so a failure after the
                        ' first statement leaves the later tables unchanged for that file.
                        strSQLText = "DELETE FROM BinaryFileInfo Where id = " & lngBinaryFilePK
                        oSQLServer.ExecuteNonQuery(strSQLText)
                        strSQLText = "DELETE FROM BinaryFilesArchive Where binary_file_id = " & lngBinaryFilePK
                        oSQLServer.ExecuteNonQuery(strSQLText)
                        ' As in the soft-delete branch, only the link to this category is removed.
                        strSQLText = "DELETE FROM BinaryFilesToCategories Where binary_file_id = " & lngBinaryFilePK & " AND  CategoryID = " & vSelectedNodeKey
                        oSQLServer.ExecuteNonQuery(strSQLText)
                    End If
                Next
            End With
        Catch ex As Exception
            ' Throw without an argument keeps the original stack trace for the caller.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure folder TargetSubFolder exists. The parameter is untyped, so any value that
    ''' converts to a path string is accepted. Directory.CreateDirectory also creates missing parent
    ''' folders, and an existing folder is left as it is.
    ''' </summary>
    Private Sub CreateFolderForNode(ByVal TargetSubFolder)
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Try
            If System.IO.Directory.Exists(TargetSubFolder) = False Then
                System.IO.Directory.CreateDirectory(TargetSubFolder)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Queues every file of category NodeKey for download into vFolder. Each result row becomes a
    ''' list item with Key = binary_file_id, Description = filename and Value = vFolder, and items
    ''' already present in lbNodeFileDownload are kept.
    ''' </summary>
    Private Sub GetFilePKIDsFromNode(ByVal NodeKey As Integer, ByVal vFolder As String)
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Dim oStoredProcedures As Object
        Dim oParamsForStoredProcedure As Object
        Dim UserDocuments As DataSet
        Dim RowCnt As Integer
        Dim iCnt As Integer
        Dim oELListBoxItem As Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
        Dim row As DataRow
        Dim strBinaryPK As String
        oStoredProcedures = Nothing
        oParamsForStoredProcedure = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oStoredProcedures = New VistaDBStoredProcs
            With oStoredProcedures
                .ConnectionString = _gCN
            End With
            oParamsForStoredProcedure = New VistaDBStoredProcs.VistadbParams
        Else
            oStoredProcedures = New SQLStoredProcedures
            With oStoredProcedures
                .ConnectionString = _cnSQLServer
            End With
            oParamsForStoredProcedure = New SQLdbParams
        End If
        Try
            With oStoredProcedures
                .StoredProcedureName = "sp_s_BinaryFileIDsForNode"
                .ClearParams()
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParamsForStoredProcedure.ColumnDataType = DbType.Int32
                Else
                    oParamsForStoredProcedure.ColumnDataType = SqlDbType.Int
                End If
                oParamsForStoredProcedure.Direction = ParameterDirection.Input
                oParamsForStoredProcedure.ParamName = "@CatID"
                oParamsForStoredProcedure.SourceColumn = "user_id"
                oParamsForStoredProcedure.ColumnDataValue = NodeKey
                .Add(oParamsForStoredProcedure)
                UserDocuments = New DataSet
                ' The returned DataSet's first table drives the loop below. With zero rows the
                ' list box is left unchanged.
                UserDocuments = .ExecuteNonQuery()
                RowCnt = UserDocuments.Tables(0).Rows.Count
                For Each row In UserDocuments.Tables(0).Rows
                    oELListBoxItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
                    oELListBoxItem.Key = row.Item("binary_file_id")
                    oELListBoxItem.Description = row.Item("filename")
                    oELListBoxItem.Value = vFolder
                    ' Duplicates are judged on key and target folder together. File 42 can be
                    ' queued once for C:\A and once for C:\B, but not twice for C:\A.
                    If ValueExistsInListBox(Me.lbNodeFileDownload, oELListBoxItem.Key, oELListBoxItem.Value) = False Then
                        Me.lbNodeFileDownload.Items.Add(oELListBoxItem)
                    Else
                        strBinaryPK = "Already In ListBox"
                    End If


                    iCnt = Me.lbNodeFileDownload.Items.Count
                Next
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Reports whether oELListBox already holds an item with this Key and Value. DescriptionValue
    ''' is compared with each item's Value, not its Description. Setting Sorted to True on every
    ''' call reorders the list as a side effect. The scan is linear and stops at the first match.
    ''' Any exception is swallowed and False is returned, because a match exits the loop before
    ''' anything else can throw.
    ''' </summary>
    Friend Function ValueExistsInListBox(ByVal oELListBox As Draterio.Windows.Forms.v1.EntryLib.ELListBox, ByVal KeyValue As Integer, ByVal DescriptionValue As String) As Boolean
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Dim i As Integer
        Dim oKey As Integer
        Dim oValue As String
        Dim Status As Boolean
        Status = False
        Try
            oELListBox.Sorted = True
            For i = 0 To oELListBox.Items.Count - 1
                oKey = oELListBox.Items(i).Key
                oValue = oELListBox.Items(i).Value
                ' Both comparisons must hold, so the same key with a different folder counts as
                ' absent.
                If oKey = KeyValue And oValue = DescriptionValue Then
                    Status = True
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        Return Status
    End Function
    ''' <summary>
    ''' Runs the same query and the same de-duplication as GetFilePKIDsFromNode, and also reads the
    ''' first list item's Value after each row.
    ''' </summary>
    Private Sub GetFilePKIDsFromNodeNew(ByVal NodeKey As Integer, ByVal vFolder As String)
        If _traceIt = True Then
            Tracer(Nothing)
        End If
        Dim oStoredProcedures As Object
        Dim oParamsForStoredProcedure As Object
        Dim UserDocuments As DataSet
        Dim RowCnt As Integer
        Dim oELListBoxItem As Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
        Dim row As DataRow
        Dim strBinaryPK As String
        Dim sFolder As String
        Dim iCnt As Integer
        oStoredProcedures = Nothing
        oParamsForStoredProcedure = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oStoredProcedures = New VistaDBStoredProcs
            With oStoredProcedures
                .ConnectionString = _gCN
            End With
            oParamsForStoredProcedure = New VistaDBStoredProcs.VistadbParams
        Else
            oStoredProcedures = New SQLStoredProcedures
            With oStoredProcedures
                .ConnectionString = _cnSQLServer
            End With
            oParamsForStoredProcedure = New SQLdbParams
        End If
        Try
            With oStoredProcedures
                .StoredProcedureName = "sp_s_BinaryFileIDsForNode"
                .ClearParams()
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParamsForStoredProcedure.ColumnDataType = DbType.Int32
                Else
                    oParamsForStoredProcedure.ColumnDataType = SqlDbType.Int
                End If
                oParamsForStoredProcedure.Direction = ParameterDirection.Input
                oParamsForStoredProcedure.ParamName = "@CatID"
                oParamsForStoredProcedure.SourceColumn = "user_id"
                oParamsForStoredProcedure.ColumnDataValue = NodeKey
                .Add(oParamsForStoredProcedure)
                UserDocuments = New DataSet
                UserDocuments = .ExecuteNonQuery()
                RowCnt = UserDocuments.Tables(0).Rows.Count
                ' Each row is checked against the list as it stands, including items added earlier
                ' in this same loop. Repeated rows in the result therefore collapse to one item.
                For Each row In UserDocuments.Tables(0).Rows
                    oELListBoxItem = New Draterio.Windows.Forms.v1.EntryLib.ELListBoxItem
                    oELListBoxItem.Key = row.Item("binary_file_id")
                    oELListBoxItem.Description = row.Item("filename")
                    oELListBoxItem.Value = vFolder
                    If ValueExistsInListBox(Me.lbNodeFileDownload, oELListBoxItem.Key, oELListBoxItem.Value) = False Then
                        Me.lbNodeFileDownload.Items.Add(oELListBoxItem)
                    Else
                        strBinaryPK = "Already In ListBox"
                    End If
                    ' Items(0) always exists here, because the row just handled was either added
                    ' or already present. After ValueExistsInListBox sets Sorted, this is
                    ' whichever item sits first in the list, which is not necessarily the current
                    ' row.
                    sFolder = lbNodeFileDownload.Items(0).Value
                    iCnt = Me.lbNodeFileDownload.Items.Count
                Next
            End With
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region
End Class
