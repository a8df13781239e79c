' A progress display that keeps each setting in a private field and copies it straight to a screen
' control: header and footer text to a rich panel, action text to a label, two ranges with values
' to a major and a minor progress bar, and the cancel button's visibility. Callers set a bar's Min
' and Max before its Value, because the Value setters check the stored Max field. Setting the
' minor value also repaints everything and pumps pending window messages, so the display keeps
' moving during long work on the UI thread. A click on the cancel button only raises
' CancelClicked, and the owner decides what to do.
Imports Draterio.Windows.Forms.v1

Public Class ProgressStatus

#Region "Event Declarations"

    ''' <summary>
    ''' Carries no arguments, so a handler learns nothing beyond the fact that the button was
    ''' clicked.
    ''' </summary>
    Friend Event CancelClicked()

#End Region

#Region "Enumerations"

    Friend Enum eFooterText
        Blank
        Accessing_Database
    End Enum

    Friend Enum eHeaderText
        Preparing_To_Execute
        Executing
        Finalizing
        Action_Completed
        Document_Database_Backup_In_Progress
        Document_Database_Restore_In_Progress
    End Enum

    Friend Enum eCurrentAction
        Retrieving_Category_Explorer_Data
        Building_Category_Explorer_Folders
        Retrieving_Document_Data
        Preparing_To_Store_Files
    End Enum

#End Region

#Region "Private Storage Declarations"

    Private _HeaderText As String
    Private _FooterText As String

    Private _CurrentAction As eCurrentAction
    Private _CurrentActionText As String

    Private _ProgressMajorMax As Integer
    Private _ProgressMajorMaxVisible As Boolean
    Private _ProgressMajorMin As Integer
    Private _ProgressMajorValue As Integer

    Private _ProgressMinorMax As Integer
    Private _ProgressMinorMin As Integer
    Private _ProgressMinorValue As Integer

    ''' <summary>
    ''' Starts True, so CancelButtonVisible reads -1 before anything assigns it.
    ''' </summary>
    Private _CancelButtonVisible As Boolean = True

#End Region

#Region "Public Properties"

    Friend Property HeaderText() As String
        Get
            Return _HeaderText
        End Get
        Set(ByVal value As String)
            _HeaderText = value
            ElRichPanel1.HeaderText = value
        End Set
    End Property

    Friend Property FooterText() As String
        Get
            Return _FooterText
        End Get
        Set(ByVal value As String)
            _FooterText = value
            ElRichPanel1.FooterText = value
        End Set
    End Property

    ''' <summary>
    ''' Shares lblCurrentAction with CurrentActionText, so whichever setter ran last decides what
    ''' the label shows. This setter does not update _CurrentActionText.
    ''' </summary>
    Friend Property CurrentAction() As eCurrentAction
        Get
            Return _CurrentAction
        End Get
        Set(ByVal value As eCurrentAction)
            _CurrentAction = value
            Dim Text As String = ""

            Select Case value
                Case eCurrentAction.Retrieving_Category_Explorer_Data
                    Text = "Retrieving Category Explorer Data"
                Case eCurrentAction.Building_Category_Explorer_Folders
                    Text = "Building Category Explorer Folders"
                Case eCurrentAction.Retrieving_Document_Data
                    Text = "Retrieving Document Data"
                Case eCurrentAction.Preparing_To_Store_Files
                    Text = "Preparing To Store Files"
                ' Any value not listed leaves Text empty, which clears the label.
                Case Else

            End Select

            lblCurrentAction.Text = Text
        End Set
    End Property

    Friend Property CurrentActionText() As String
        Get

            Return _CurrentActionText
        End Get
        Set(ByVal value As String)
            _CurrentActionText = value
            lblCurrentAction.Text = value
        End Set
    End Property

    Friend Property ProgressMajorMax() As Integer
        Get
            Return _ProgressMajorMax
        End Get
        Set(ByVal value As Integer)
            _ProgressMajorMax = value
            elProgressMajor.Maximum = value
        End Set
    End Property

    Friend Property ProgressMajorMaxVisible() As Boolean
        Get
            Return _ProgressMajorMaxVisible
        End Get
        Set(ByVal value As Boolean)
            _ProgressMajorMaxVisible = value
            elProgressMajor.Visible = value
        End Set
    End Property

    Friend Property ProgressMajorMin() As Integer
        Get
            Return _ProgressMajorMin
        End Get
        Set(ByVal value As Integer)
            _ProgressMajorMin = value
            elProgressMajor.Minimum = value
        End Set
    End Property

    ''' <summary>
    ''' The bar's Maximum grows when the value exceeds it, but _ProgressMajorMax does not. The bar's
    ''' Value is written only when the value is at most the stored field. For example, with Max 10
    ''' and Value 12, the bar maximum becomes 12, but the bar keeps its earlier position.
    ''' </summary>
    Friend Property ProgressMajorValue() As Integer
        Get
            Return _ProgressMajorValue
        End Get
        Set(ByVal value As Integer)
            If value > elProgressMajor.Maximum Then
                elProgressMajor.Maximum = value
            End If
            _ProgressMajorValue = value
            If value <= _ProgressMajorMax Then
                elProgressMajor.Value = value
            End If
        End Set
    End Property

    Friend Property ProgressMinorMax() As Integer
        Get
            Return _ProgressMinorMax
        End Get
        Set(ByVal value As Integer)
            _ProgressMinorMax = value
            elProgressMinor.Maximum = value
        End Set
    End Property

    Friend Property ProgressMinorMin() As Integer
        Get
            Return _ProgressMinorMin
        End Get
        Set(ByVal value As Integer)
            _ProgressMinorMin = value
            elProgressMinor.Minimum = value
        End Set
    End Property

    ''' <summary>
    ''' Works like ProgressMajorValue with the same Maximum and field rule, but also calls
    ''' RefreshAll. Setting this value in a loop is therefore what keeps the window painted.
    ''' </summary>
    Friend Property ProgressMinorValue() As Integer
        Get
            Return _ProgressMinorValue
        End Get
        Set(ByVal value As Integer)
            If value > elProgressMinor.Maximum Then
                elProgressMinor.Maximum = value
            End If
            _ProgressMinorValue = value
            If value <= _ProgressMinorMax Then
                elProgressMinor.Value = value
            End If
            RefreshAll()
        End Set
    End Property

    ''' <summary>
    ''' Exposes a Boolean as an Integer. CInt(True) is -1, so the getter returns -1 or 0. The setter
    ''' treats any nonzero value as visible.
    ''' </summary>
    Friend Property CancelButtonVisible() As Integer
        Get
            Return CInt(_CancelButtonVisible)
        End Get
        Set(ByVal value As Integer)
            _CancelButtonVisible = CBool(value)
            ElButton1.Visible = CBool(value)
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Forces an immediate repaint of each control. DoEvents then processes queued messages,
    ''' including a cancel click, while the caller's loop still holds the UI thread.
    ''' </summary>
    Friend Sub RefreshAll()
        ElProgress1.Refresh()
        ElRichPanel1.Refresh()
        lblCurrentAction.Refresh()
        elProgressMajor.Refresh()
        elProgressMinor.Refresh()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Friend Sub AnimationOn()
        elProgressMinor.Animate = True
    End Sub

    ''' <summary>
    ''' Turns off animation on both bars, while AnimationOn turns it on only for the minor bar.
    ''' </summary>
    Friend Sub AnimationOff()
        elProgressMinor.Animate = False
        elProgressMajor.Animate = False
    End Sub

#End Region

#Region "Private Methods"

    Private Sub ElButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElButton1.Click
        RaiseEvent CancelClicked()
    End Sub

#End Region

    Private Sub ProgressStatus_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clearing TopLevel lets this form be placed inside another control's Controls collection
        ' instead of opening as its own window.
        Me.TopLevel = False
    End Sub
End Class
