' Inserts link rows through stored procedures. One function ties a binary file record to a
' category, and the other ties an e-mail attachment record to a binary file record. Both follow
' the same steps: choose the VistaDB or SQL Server procedure wrapper from _SQLEdition, add two
' integer input parameters and one integer output parameter, run the procedure, then parse the
' returned key out of the result list. They share only the form-level values _SQLEdition, _gCN,
' _cnSQLServer and _traceIt.
Imports System.IO
Imports System.Data
Imports System.Windows.Forms
Imports System.Collections
Imports Microsoft.Win32
Imports Bytescout.Document
Imports VistaDB

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' assign a scanned binary file record to a category
    ''' </summary>
    ''' <param name="iBinaryFilePKID">key of the binary file record</param>
    ''' <param name="intCategoryID">key of the category</param>
    ''' <returns>key of the new link record, or 0</returns>
    Friend Function AssignBinaryFileToCategory(ByVal iBinaryFilePKID As Integer, ByVal intCategoryID As Integer) As Integer
        If _traceIt Then Tracer(Nothing)

        ' Stays 0 unless the procedure hands back a key that can be parsed, so 0 is the value
        ' callers see on any failure.
        Dim _CategoryPKID As Integer = 0
        Dim sp As Object = Nothing
        Dim oParam As Object = Nothing

        ' sp and oParam are declared as Object, so every member call below is late bound. A
        ' misspelled member only fails at run time, where the exception is caught and the function
        ' returns 0.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            sp = New VistaDBStoredProcs()
            ' The VistaDB wrapper gets the _gCN connection string, while the SQL Server branch
            ' below uses _cnSQLServer.
            sp.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                ' The outer test is already true here, so this inner test also holds and the first
                ' parameter object is a VistadbParams.
                oParam = New VistaDBStoredProcs.VistadbParams()
            Else
                oParam = New SQLdbParams()
            End If
        Else

            sp = New SQLStoredProcedures()
            sp.ConnectionString = _cnSQLServer
            oParam = New SQLdbParams()
        End If

        Try
            ' Both back ends call the procedure by the same name.
            sp.StoredProcedureName = "sp_i_BinaryFilesToCategories"

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    ' VistaDB parameters are typed with the general System.Data DbType enum, and
                    ' SQL Server parameters with SqlDbType; in both cases the value is a 32-bit
                    ' integer.
                    oParam.ColumnDataType = DbType.Int32
                Else
                    oParam.ColumnDataType = SqlDbType.Int
                End If
            Else

                oParam.ColumnDataType = SqlDbType.Int
            End If
            oParam.ParamName = "@FileID"
            oParam.SourceColumn = "binary_file_id"
            oParam.ColumnDataValue = iBinaryFilePKID
            sp.Add(oParam)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    ' A new object is created before the next parameter is filled in, so the
                    ' values already passed to sp.Add cannot be changed through the shared oParam
                    ' variable.
                    oParam = New VistaDBStoredProcs.VistadbParams()
                Else
                    oParam = New SQLdbParams()
                End If
            Else

                oParam = New SQLdbParams()
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParam.ColumnDataType = DbType.Int32
                Else
                    oParam.ColumnDataType = SqlDbType.Int
                End If
            Else

                oParam.ColumnDataType = SqlDbType.Int
            End If
            oParam.ParamName = "@CatID"
            oParam.SourceColumn = "categoryid"
            oParam.ColumnDataValue = intCategoryID
            sp.Add(oParam)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParam = New VistaDBStoredProcs.VistadbParams()
                Else
                    oParam = New SQLdbParams()
                End If
            Else

                oParam = New SQLdbParams()
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParam.ColumnDataType = DbType.Int32
                Else
                    oParam.ColumnDataType = SqlDbType.Int
                End If
            Else

                oParam.ColumnDataType = SqlDbType.Int
            End If
            ' The output parameter carries no input value. The loop below expects result entries
            ' as text such as "id=42", which matches this parameter's SourceColumn "id".
            oParam.Direction = ParameterDirection.Output
            oParam.ParamName = "@ReturnID"
            oParam.SourceColumn = "id"
            oParam.ColumnDataValue = Nothing

            sp.Add(oParam)
            ' If ExecuteQuery returns Nothing, the For Each throws and the catch leaves the result
            ' at 0. An empty list also leaves it at 0.
            Dim _pkid As ArrayList = sp.ExecuteQuery()
            For Each o In _pkid
                ' Removes the "id=" prefix and relies on implicit String-to-Integer conversion, so
                ' "id=42" becomes "42" and then 42. Each entry overwrites the one before it, so
                ' the last entry wins. Text that is not a number throws, and the result keeps
                ' whatever an earlier entry set, or 0.
                _CategoryPKID = Replace(CStr(o), "id=", "")
            Next
        Catch ex As Exception

        End Try

        Return _CategoryPKID


    End Function

    ''' <summary>
    ''' link an e-mail attachment record to a binary file record
    ''' </summary>
    ''' <param name="iEmailAttachmentPKID">key of the e-mail attachment record</param>
    ''' <param name="iBinaryFilePKID">key of the binary file record</param>
    ''' <returns>key of the new link record, or 0</returns>
    Friend Function AssignEmailAttachmentToBinaryFile(ByVal iEmailAttachmentPKID As Integer, ByVal iBinaryFilePKID As Integer) As Integer
        If _traceIt Then Tracer(Nothing)

        ' Despite its name, this holds the key parsed from this procedure's @ReturnID, not a
        ' category key.
        Dim _CategoryPKID As Integer = 0
        Dim sp As Object = Nothing
        Dim oParam As Object = Nothing

        ' Back-end selection and parameter building match AssignBinaryFileToCategory. Only the
        ' procedure name and the second input parameter differ.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            sp = New VistaDBStoredProcs()
            sp.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                oParam = New VistaDBStoredProcs.VistadbParams()
            Else
                oParam = New SQLdbParams()
            End If
        Else

            sp = New SQLStoredProcedures()
            sp.ConnectionString = _cnSQLServer
            oParam = New SQLdbParams()
        End If

        Try
            ' This procedure receives the file key first and the attachment key second, the same
            ' order in which the parameters are added.
            sp.StoredProcedureName = "sp_i_EmailAttachmentToBinaryFile"

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParam.ColumnDataType = DbType.Int32
                Else
                    oParam.ColumnDataType = SqlDbType.Int
                End If
            Else

                oParam.ColumnDataType = SqlDbType.Int
            End If
            oParam.ParamName = "@FileID"
            oParam.SourceColumn = "binary_file_id"
            oParam.ColumnDataValue = iBinaryFilePKID
            sp.Add(oParam)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParam = New VistaDBStoredProcs.VistadbParams()
                Else
                    oParam = New SQLdbParams()
                End If
            Else

                oParam = New SQLdbParams()
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParam.ColumnDataType = DbType.Int32
                Else
                    oParam.ColumnDataType = SqlDbType.Int
                End If
            Else

                oParam.ColumnDataType = SqlDbType.Int
            End If
            ' The attachment key maps to the source column email_file_id, while the file key above
            ' maps to binary_file_id.
            oParam.ParamName = "@AttachmentID"
            oParam.SourceColumn = "email_file_id"
            oParam.ColumnDataValue = iEmailAttachmentPKID
            sp.Add(oParam)

            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParam = New VistaDBStoredProcs.VistadbParams()
                Else
                    oParam = New SQLdbParams()
                End If
            Else

                oParam = New SQLdbParams()
            End If
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    oParam.ColumnDataType = DbType.Int32
                Else
                    oParam.ColumnDataType = SqlDbType.Int
                End If
            Else

                oParam.ColumnDataType = SqlDbType.Int
            End If
            ' As in the category link, the key comes back only through this output parameter and
            ' the "id=" text in the result list.
            oParam.Direction = ParameterDirection.Output
            oParam.ParamName = "@ReturnID"
            oParam.SourceColumn = "id"
            oParam.ColumnDataValue = Nothing

            sp.Add(oParam)
            Dim _pkid As ArrayList = sp.ExecuteQuery()
            For Each o In _pkid
                ' The same parsing applies here: the last numeric entry wins, and a non-numeric
                ' entry throws into the empty catch.
                _CategoryPKID = Replace(CStr(o), "id=", "")
            Next
        Catch ex As Exception

        End Try

        ' Returns 0 when any step fails, because the catch block leaves the variable unchanged.
        Return _CategoryPKID


    End Function

End Class
