' A VistaDB database is either packed to its smallest size or purged and then packed, depending on
' CompactType, which must be set before the form loads. The owner sets ConnectionString and
' CompactType, shows the form, and handles PurgeClicked, DatabaseOptimized and CloseClicked. In
' optimize mode, the pack button records the file size, runs PackDatabase on the calling thread,
' and shows its progress callbacks in the label and progress bar. It then raises the completion
' events and reads the file size again. In purge mode the click only raises PurgeClicked, and the
' pack runs when PurgeDB is called.
Imports VistaDB.DDA
Imports VistaDB
Imports System.Threading.Thread

Public Class Form2

    Friend Event PurgeClicked()
    Friend Event DatabaseOptimized()
    Friend Event CloseClicked()

    Friend Property ConnectionString As String = ""
    ''' <summary>
    ''' Any value other than "Compacted" puts the form in purge mode, both when the form loads and
    ''' when the pack button is clicked.
    ''' </summary>
    Friend Property CompactType As String = "Compacted"
    ''' <summary>
    ''' File sizes read through GetFileSize before and after the pack, so the caller can compare
    ''' them.
    ''' </summary>
    Friend Property DBBeforeSize As Integer = 0
    Friend Property DBAfterSize As Integer = 0

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.btnPack.Enabled = True
        Me.btnClose.Enabled = True

        If _CompactType = "Compacted" Then
            Me.ElRichLabel2.BackgroundImage = MainForm.ImageList32.Images(4)
            Me.ElRichLabel2.Text = "This action will try to compress your database to it's smallest allowable size."
            Me.ElRichLabel1.Text = "     Document Database Optimization"
            Me.btnPack.ForegroundImageStyle.Image = MainForm.ImageList32.Images(3)
            Me.btnPack.Text = "&Optimize"
        Else
            Me.ElRichLabel2.Text = "This action will purge all data from the database!  Then the database will be compressed to it's smallest allowable size."
            Me.ElRichLabel1.Text = "     Document Database Purge and Optimization"
            Me.btnPack.ForegroundImageStyle.Image = MainForm.ImageList32.Images(2)
            Me.btnPack.Text = "&Purge"
        End If
        Me.Refresh()
        GC.Collect()
    End Sub


    Private Sub ActionPackDatabase(ByVal fileName As String)
        ' The pack runs synchronously, so the caller continues only after packing has finished or
        ' failed.
        AsyncPackDatabase()
    End Sub

    Private Sub ThreadSafePackComplete()
        ' When called off the UI thread, this method calls itself again through Invoke, so the
        ' events are raised on the thread that owns the form.
        If InvokeRequired Then
            Dim dlg As MethodInvoker = AddressOf ThreadSafePackComplete
            Invoke(dlg)
            RaiseEvent DatabaseOptimized()
            RaiseEvent CloseClicked()
        Else
            RaiseEvent DatabaseOptimized()
            RaiseEvent CloseClicked()
        End If
    End Sub

    ''' <summary>
    ''' This overload has the single-Object-argument shape of a WaitCallback, and it performs the
    ''' same pack as the parameterless overload below.
    ''' </summary>
    Private Sub AsyncPackDatabase(ByVal state As Object)
        Dim fileName As String = CType(state, String)
        Try
            Using dda As IVistaDBDDA = VistaDBEngine.Connections.OpenDDA()
                packProgressBar.Animate = False ' If we don't set to false this will definitely end up overlapping the final percent which will conflict
                dda.PackDatabase(_gCN, Nothing, False, New OperationCallbackDelegate(AddressOf Pack_ReportStatus))
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Failed to pack database")
        Finally
            ' The Finally block means the completion events fire even after a failed pack, so the
            ' owner still gets CloseClicked.
            ThreadSafePackComplete()
        End Try
    End Sub
    Private Sub AsyncPackDatabase()
        Try
            Using dda As IVistaDBDDA = VistaDBEngine.Connections.OpenDDA()
                packProgressBar.Animate = False ' If we don't set to false this will definitely end up overlapping the final percent which will conflict
                dda.PackDatabase(_gCN, Nothing, False, New OperationCallbackDelegate(AddressOf Pack_ReportStatus))
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Failed to pack database")
        Finally
            ThreadSafePackComplete()
        End Try
    End Sub
    Private Sub Pack_ReportStatus(ByVal operationCallback As IVistaDBOperationCallbackStatus)
        ' A callback arriving on another thread is marshalled to the UI thread. A failed Invoke is
        ' swallowed so that a closing form does not abort the pack.
        If InvokeRequired Then
            Dim cb As OperationCallbackDelegate = AddressOf Pack_ReportStatus
            Try
                Invoke(cb, operationCallback)
            Catch ex As Exception
                ' Do nothing. The form has probably been closed or in the process of closing.
            End Try
            Return
        End If
        lblMessage.Text = operationCallback.ObjectName & vbCrLf & operationCallback.Message
        Try
            Dim m As Integer = operationCallback.Progress
            ' Only positive progress moves the bar; zero leaves it unchanged. The pack's end is
            ' reported once, by ThreadSafePackComplete.
            If operationCallback.Progress > 0 Then
                packProgressBar.Value = operationCallback.Progress
                packProgressBar.Refresh()
                ' DoEvents lets the form repaint while the pack blocks the UI thread. It also
                ' processes pending clicks, which is why both buttons are disabled before packing
                ' starts.
                Application.DoEvents()
            Else
            End If
        Catch ex As Exception
        Finally
        End Try
    End Sub

    Friend Sub btnPack_Click(sender As Object, e As EventArgs) Handles btnPack.Click
        btnPack.Enabled = False
        btnClose.Enabled = False

        DBBeforeSize = GetFileSize(_ConnectionString)

        If _CompactType = "Compacted" Then
            ' Declining the confirmation raises CloseClicked without packing, and the buttons stay
            ' disabled.
            If MsgBox("Note:  After performing this action, you may need to close the application and then re-open it in order to see your data." & vbNewLine & vbNewLine & "Are you certain you want to compact this Database?", MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                ' This flag is set before the pack starts and is not reset in this form.
                _dbCompacting = True
                ActionPackDatabase(_ConnectionString)
            Else
                RaiseEvent CloseClicked()
            End If
        Else
            ' RaiseEvent runs the owner's handlers synchronously, so the DBAfterSize reading below
            ' reflects whatever those handlers did.
            RaiseEvent PurgeClicked()
        End If
        DBAfterSize = GetFileSize(_ConnectionString)
    End Sub

    Friend Sub PurgeDB()
        btnPack.Enabled = False
        btnClose.Enabled = False

        DBBeforeSize = GetFileSize(_ConnectionString)

        If _CompactType = "Compacted" Then
            ActionPackDatabase(_ConnectionString)
        Else
            ActionPackDatabase(_ConnectionString)
        End If
        DBAfterSize = GetFileSize(_ConnectionString)

        RaiseEvent CloseClicked()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        RaiseEvent CloseClicked()
    End Sub
End Class
