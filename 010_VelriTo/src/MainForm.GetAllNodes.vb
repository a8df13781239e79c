' Loads the category tree nodes as one DataTable, using either VistaDB or SQL Server helper
' objects depending on _SQLEdition. The first query reads Categories sorted by node_text. In
' enterprise SQL Server mode, it keeps only non-deleted rows added by _UserID. It then appends the
' rows the user can reach through Category_Access.
Imports System.Data.SqlClient
Imports System.Windows.Forms.DragEventArgs
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Data
Imports System.Runtime.InteropServices
Imports System.Drawing.Text
Imports Bytescout.Document

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns rows whose columns follow the first SELECT list, from id through isCheckBox.
    ''' </summary>
    Private Function GetAllNodes() As DataTable

        If _traceIt Then Tracer()

        Dim dt As DataTable = Nothing

        Dim VDBStoredProcs As Object
        Dim SqlText As Object
        Dim DBParams As Object

        ' VistaDB helpers connect with _gCN, and all other editions connect with _cnSQLServer.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            VDBStoredProcs = New VistaDBStoredProcs
            VDBStoredProcs.ConnectionString = _gCN
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                DBParams = New VistaDBStoredProcs.VistadbParams
            Else
                DBParams = New SQLdbParams
            End If
        Else
            VDBStoredProcs = New SQLStoredProcedures
            VDBStoredProcs.ConnectionString = _cnSQLServer
            DBParams = New SQLdbParams
        End If
        ' SqlText is the only helper this method queries through.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            SqlText = New VistaDBSQLText
            SqlText.ConnectionString = _gCN
        Else
            SqlText = New SQLServer
            SqlText.ConnectionString = _cnSQLServer
        End If

        Dim sSQL As String = ""

        sSQL = "SELECT dbo.Categories.id, dbo.Categories.Added_By, dbo.Categories.parent_id, dbo.Categories.node_text, dbo.Categories.node_description,  " & vbNewLine
        sSQL = sSQL & "dbo.Categories.node_image_index, dbo.Categories.isChecked, dbo.Categories.isRadioButton, dbo.Categories.isCheckBox " & vbNewLine
        sSQL = sSQL & "FROM dbo.Categories " & vbNewLine

        ' Without enterprise SQL Server mode there is no WHERE clause, so every category row is
        ' returned, including deleted ones.
        If Not _SQLEdition = SQLDatabaseType.VistaDB Then
            If Not _SQLEdition = SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then

                sSQL = sSQL & "WHERE "
                sSQL = sSQL & "(dbo.Categories.deleted = 0 OR dbo.Categories.deleted IS NULL) " & vbNewLine
                sSQL = sSQL & "AND (dbo.Categories.Added_By = " & _UserID & ")  " & vbNewLine

            End If
        End If


        ' The ordering applies only to this first query, not to the rows appended later.
        sSQL = sSQL & "ORDER BY dbo.Categories.node_text " & vbNewLine

        ' The column positions of dt come from this SELECT order, and the copy loop below relies
        ' on them.
        dt = SqlText.GetDataTable(sSQL)

        ' Adds categories shared with the user through Category_Access. No de-duplication is done,
        ' so a category both added by and granted to _UserID appears twice.
        If Not _SQLEdition = SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then


            sSQL = "SELECT " & vbNewLine
            sSQL = sSQL & "dbo.Categories.id " & vbNewLine
            sSQL = sSQL & ", dbo.Categories.Added_By " & vbNewLine
            sSQL = sSQL & ", dbo.Categories.parent_id " & vbNewLine
            sSQL = sSQL & ", dbo.Categories.node_text " & vbNewLine
            sSQL = sSQL & ", dbo.Categories.node_description " & vbNewLine
            sSQL = sSQL & ", dbo.Categories.node_image_index " & vbNewLine
            sSQL = sSQL & ", dbo.Categories.isChecked " & vbNewLine
            sSQL = sSQL & ", dbo.Categories.isRadioButton " & vbNewLine
            sSQL = sSQL & ", dbo.Categories.isCheckBox " & vbNewLine

            ' userid is selected here but is not copied into dt.
            If Not _SQLEdition = SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
                sSQL = sSQL & ", dbo.Category_Access.userid " & vbNewLine
            End If

            sSQL = sSQL & "FROM " & vbNewLine
            sSQL = sSQL & "dbo.Categories  " & vbNewLine
            If Not _SQLEdition = SQLDatabaseType.VistaDB And _EnterpriseVersion = True Then
                sSQL = sSQL & "INNER JOIN dbo.Category_Access ON dbo.Categories.id = dbo.Category_Access.categoryid " & vbNewLine
                sSQL = sSQL & "WHERE " & vbNewLine
                sSQL = sSQL & "(dbo.Category_Access.userid = " & _UserID & ") " & vbNewLine
                sSQL = sSQL & "AND (dbo.Categories.deleted = 0 OR dbo.Categories.deleted IS NULL) " & vbNewLine
            End If

            Dim dSet As DataSet = SqlText.GetDataSet(sSQL)
            Dim newRecord As DataRow

            ' Values are copied by ordinal position 0 to 8, so the first SELECT list must keep
            ' this column order.
            For Each thisRecord As DataRow In dSet.Tables(0).Rows

                newRecord = dt.NewRow

                newRecord.Item(0) = thisRecord.Item("id")
                newRecord.Item(1) = thisRecord.Item("Added_By")
                newRecord.Item(2) = thisRecord.Item("parent_id")
                ' Calling ToString turns DBNull text and description values into empty strings.
                newRecord.Item(3) = thisRecord.Item("node_text").ToString
                newRecord.Item(4) = thisRecord.Item("node_description").ToString
                newRecord.Item(5) = thisRecord.Item("node_image_index")
                newRecord.Item(6) = thisRecord.Item("isChecked")
                newRecord.Item(7) = thisRecord.Item("isRadioButton")
                newRecord.Item(8) = thisRecord.Item("isCheckBox")

                ' Appended rows come after the sorted ones, in whatever order the second query
                ' returns them.
                dt.Rows.Add(newRecord)

            Next thisRecord

        End If

        Return dt

    End Function


End Class
