' Confirms deletion of a folder node and passes the outcome to its host through two events rather
' than acting itself. A private routine adds up the file sizes stored under the selected tree node
' and every descendant category, calling the same stored procedure once per category against
' whichever database edition is configured.
Imports System.Windows.Forms

Public Class DeleteNodeDialog

    Friend Event CloseClicked()
    Friend Event DeleteNodeClicked()

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub
    Private Sub btnPack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPack.Click
        ' Both buttons are disabled before the event is raised, so deletion cannot be requested
        ' twice or the dialog closed while the host is deleting.
        btnPack.Enabled = False
        btnClose.Enabled = False
        Me.packProgressBar.Animate = True
        RaiseEvent DeleteNodeClicked()
    End Sub

    Friend Property NodeTitle() As String


    Private Sub DeleteNodeDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Label2.Text = "Are you sure you want to delete this folder, all of its sub-folders and files?" & vbNewLine & vbNewLine & "Once deletion begins, it cannot be stopped or reversed."
    End Sub

    Private Sub CalculateNumFileForDeletion()

        Dim MySP As Object = Nothing
        Dim MyParams As Object = Nothing

        ' Both objects are declared As Object, so the calls below bind late and work against
        ' either provider.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            MySP = New VistaDBStoredProcs
            MySP.ConnectionString = _gCN
            MyParams = New VistaDBStoredProcs.VistadbParams
        Else
            MySP = New SQLStoredProcedures
            MySP.ConnectionString = _cnSQLServer
            MyParams = New SQLdbParams
        End If


        Dim li As Long = 0

        Dim prCommand As String = ""
        Dim chldCat As String = ""
        Dim oldCategoryName As String = ""


        Dim selNode As New Draterio.Windows.Forms.v1.NavigationLib.NLTreeNode
        selNode = MainForm.NlTreeView1.SelectedNode
        Dim catID As Integer = CInt(selNode.Key)

        ' The selected node's own key goes first, followed by every descendant key; for node 5
        ' with children 7 and 9, categories 5, 7 and 9 are each queried.
        Dim allCats As New List(Of String)
        allCats.Add(catID.ToString)
        For Each subCat As String In selNode.Nodes.RecursiveKeys
            allCats.Add(subCat)
        Next

        For Each cat As String In allCats
            chldCat = cat

            Try

                ' Parameters are cleared on each pass, so only the current category's @CategoryID
                ' is sent.
                MySP.ClearParams()
                MySP.StoredProcedureName = "sp_s_FilesSizeForCategory"
                If _SQLEdition = SQLDatabaseType.VistaDB Then
                    MyParams.ColumnDataType = DbType.Int32
                Else
                    MyParams.ColumnDataType = SqlDbType.Int
                End If

                MyParams.Direction = ParameterDirection.Input
                MyParams.ParamName = "@CategoryID"
                MyParams.SourceColumn = "CategoryID"
                MyParams.ColumnDataValue = CInt(chldCat)
                MySP.Add(MyParams)

                Dim ds As DataSet = MySP.ExecuteNonQuery()

                For Each myrow As DataRow In ds.Tables(0).Rows
                    ' An empty SumFileSize, which a database null also becomes through ToString,
                    ' is skipped because CLng would fail on it.
                    If Not myrow.Item("SumFileSize").ToString = "" Then
                        li += CLng(myrow.Item("SumFileSize"))
                    End If
                Next

            Catch ex As Exception
                ' Throw without an argument rethrows the exception with its original stack trace.
                Throw
            End Try
        Next


    End Sub

End Class
