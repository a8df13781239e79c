''' <summary>
''' Computes the span between Age.DatePast and Age.DateFuture in one of three forms: whole years
''' with remaining days, years with months and days, or either of these with the days split into
''' weeks. Each public method clears the shared Age counters and finds the last anniversary of
''' DatePast on or before DateFuture. It then counts from that anniversary. The overloads that take
''' dates only set the dates before delegating. Every method returns the same Age instance, so a
''' result kept from an earlier call changes when the next call runs.
''' </summary>
Friend Class AgeCalc
    Public Age As New Age
    Dim nextBDay As Date, Anniversary As Date, nextMonth As Date


    Public Sub New(ByVal DatePast As Date, ByVal DateFuture As Date)
        Age.ClearAge()
        Age.SetDateTime(DatePast, DateFuture)
        PastIsPast()
    End Sub

    Public Sub New()
        Dim dCurr As Date = Date.Now
        Age.ClearAge()
        Age.SetDateTime(dCurr, dCurr)
    End Sub

    Public Function AgeInYearsDays() As Age
        PastIsPast()
        Age.ClearAge()
        nextBDay = NextBDayCalc()
        If sameDay() = True Then Return GetCurrentAge()
        ' Counts the days left after the last anniversary. For example, a past of Mar 10 and a
        ' future of Feb 5 five years later give an anniversary in year four, so Years is 4 and
        ' Days is 332 when no Feb 29 falls between.
        Age.Days = (Age.DateFuture - nextBDay).Days
        Return GetCurrentAge()
    End Function

    Public Function AgeInYearsDays(ByVal DatePast As Date, ByVal DateFuture As Date) As Age
        Age.SetDateTime(DatePast, DateFuture)
        Return AgeInYearsDays()
    End Function

    Public Function AgeInYearsMonthsDays() As Age
        PastIsPast()
        Age.ClearAge()
        nextBDay = NextBDayCalc()
        If sameDay() = True Then Return GetCurrentAge()
        Anniversary = nextBDay
        ' DateAdd clamps to the month's end, so an anniversary of Jan 31 gives a first boundary of
        ' Feb 28 in a common year.
        nextMonth = DateAdd(DateInterval.Month, 1, Anniversary)
        checkNextMonth()
        ' Walks one day at a time up to DateFuture. For example, an anniversary of Jan 31 and a
        ' future of Mar 2 in a common year take 30 steps. The 28th step reaches Feb 28 and rolls
        ' over to 1 month, and the count ends at 1 month 2 days.
        Do While nextBDay < Age.DateFuture
            DayPlus1()
            nextBDay = nextBDay.AddDays(1)
        Loop
        Return GetCurrentAge()
    End Function

    Public Function AgeInYearsMonthsDays(ByVal DatePast As Date, ByVal DateFuture As Date) As Age
        Age.SetDateTime(DatePast, DateFuture)
        Return AgeInYearsMonthsDays()
    End Function

    Public Function AgeInYearsMonthsWeeksDays() As Age
        AgeInYearsMonthsDays()
        ' DivRem writes the remainder back into Days, so 332 days become 47 weeks and 3 days.
        Age.Weeks = Math.DivRem(Age.Days, 7, Age.Days)
        Return GetCurrentAge()
    End Function

    Public Function AgeInYearsMonthsWeeksDays(ByVal DatePast As Date, ByVal DateFuture As Date) As Age
        Age.SetDateTime(DatePast, DateFuture)
        Return AgeInYearsMonthsWeeksDays()
    End Function

    Public Function AgeInYearsWeeksDays() As Age
        AgeInYearsDays()
        Age.Weeks = Math.DivRem(Age.Days, 7, Age.Days)
        Return GetCurrentAge()
    End Function

    Public Function AgeInYearsWeeksDays(ByVal DatePast As Date, ByVal DateFuture As Date) As Age
        Age.SetDateTime(DatePast, DateFuture)
        Return AgeInYearsWeeksDays()
    End Function

    Private Function GetCurrentAge() As Age
        Return Age
    End Function

    Private Sub checkNextMonth()
        ' if last birthday was Feb 29 the next month must be post actual FebXX
        If Age.DatePast.Day = 29 AndAlso nextMonth.Day = 28 AndAlso Age.DatePast.Month = 2 AndAlso nextMonth.Month = 2 Then
            nextMonth = DateSerial(nextMonth.Year, 3, 1)
        End If
    End Sub

    Private Sub DayPlus1()
        Age.Days += 1
        If Anniversary.AddMonths(Age.Months).AddDays(Age.Days) >= nextMonth Then MonthPlus1()
    End Sub

    Private Sub MonthPlus1()
        Age.Days = 0
        Age.Months += 1
        ' Each boundary is rebuilt from Anniversary rather than from the previous boundary, so a
        ' clamped Feb 28 doesn't pull the later boundaries to the 28th.
        nextMonth = Anniversary.AddMonths(Age.Months + 1)
        checkNextMonth()
        If Age.Months >= 12 Then YearPlus1()
    End Sub

    Private Sub YearPlus1()
        Age.Years += 1
        Age.Months = 0
        Age.Days = 0
    End Sub

    Private Sub PastIsPast()
        If Age.DatePast > Age.DateFuture Then
            Age.SetDateTime(Age.DateFuture, Age.DatePast)
        End If
    End Sub

    Private Function sameDay() As Boolean
        If Age.DatePast.Month = Age.DateFuture.Month AndAlso
            Age.DatePast.Day = Age.DateFuture.Day Then
            Age.Years = Age.DateFuture.Year - Age.DatePast.Year
            Return True
        Else
            Return False
        End If
    End Function

    Private Function NextBDayCalc() As Date
        ' DateSerial rolls an invalid day forward, so a Feb 29 birthday in a common year gives an
        ' anniversary of Mar 1.
        Dim bDay As Date = DateSerial(Age.DateFuture.Year, Age.DatePast.Month, Age.DatePast.Day)
        If bDay > Age.DateFuture AndAlso Age.DateFuture <> Age.DatePast Then
            bDay = DateSerial(Age.DateFuture.Year - 1, Age.DatePast.Month, Age.DatePast.Day)
        End If
        Age.Years = bDay.Year - Age.DatePast.Year
        Return bDay
    End Function

End Class
