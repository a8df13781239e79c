''' <summary>
''' Holds two day-only dates, kept in order so DatePast is never after DateFuture, plus the Years,
''' Months, Weeks and Days counters that AgeCalc fills. Every constructor and property setter goes
''' through SetDateTime. That drops the time of day and swaps a past date that lands after the
''' future one. SetDateTime leaves the counters untouched, so only ClearAge zeroes them.
''' </summary>
Friend Class Age
    Public Years As Integer, Months As Integer, Weeks As Integer, Days As Integer
    Private _datepast As Date, _datefuture As Date

    Public Sub New()
        Dim dCurr As Date = Date.Now
        SetDateTime(dCurr, dCurr)
    End Sub

    Public Property DatePast() As Date
        Get
            Return _datepast
        End Get
        Set(ByVal value As Date)
            SetDateTime(value, Me.DateFuture)
        End Set
    End Property

    Public Property DateFuture() As Date
        Get
            Return _datefuture
        End Get
        Set(ByVal value As Date)
            SetDateTime(Me.DatePast, value)
        End Set
    End Property

    Public ReadOnly Property Difference() As TimeSpan
        Get
            Return DateFuture - DatePast
        End Get
    End Property

    Public Sub New(ByVal DatePast As Date, ByVal DateFuture As Date)
        SetDateTime(DatePast, DateFuture)
    End Sub

    Public Sub ClearAge()
        Years = 0
        Months = 0
        Weeks = 0
        Days = 0
    End Sub

    Public Sub SetDateTime(ByVal DatePast As Date, ByVal DateFuture As Date)
        ' For example, a past of Mar 5 at 14:00 and a future of Jan 1 of the same year are stored
        ' as Jan 1 and Mar 5 at midnight.
        If DatePast <= DateFuture Then
            _datepast = DatePast.Date
            _datefuture = DateFuture.Date
        Else
            _datepast = DateFuture.Date
            _datefuture = DatePast.Date
        End If
    End Sub
End Class
