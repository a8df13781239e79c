' Computes an age in two ways. GetAge takes whole calendar months over twelve, floors the result
' and drops a year when the birthday falls in the current month but its day has not yet come.
' calculateAge counts the days up to now and subtracts one for each year divisible by four, except
' the current year before March and the birth year after February. It then splits what remains
' into 365-day years and leftover days.
Imports System
Public Class DateHandler

    <System.ComponentModel.Description("Get age of person born 2/11/1954 (Dim objDate As New System.DateTime(1954, 2, 11) ~ GetAge(objDate)) or Get same person's age 10 years from now (Dim objDate As New System.DateTime(1954, 2, 11) ~ objdate2 = Now.AddYears(10)) "), _
         System.ComponentModel.Category("Date Handler"), _
         System.ComponentModel.Browsable(True)> _
    Public Function GetAge(ByVal Birthdate As System.DateTime, _
                           Optional ByVal AsOf As System.DateTime = #1/1/1700#) As String

        Dim Age As Decimal
        Dim BMonth, AsOfMonth, AsOfYear, Months As Integer
        Dim ADay As Long
        Dim BDay As Long
        Dim i As Integer

        ' The #1/1/1700# default marks an omitted AsOf, so the current time is used instead.
        If AsOf = #1/1/1700# Then AsOf = Now()

        BDay = DatePart(DateInterval.Day, Birthdate)
        ADay = DatePart(DateInterval.Day, AsOf)
        BMonth = DatePart(DateInterval.Month, Birthdate)
        AsOfMonth = DatePart(DateInterval.Month, AsOf)
        ' Example: born 2/11/1954 and as of 2/5/2024 gives 840 months, which is 70 years, cut to
        ' 69 below because day 5 comes before day 11.
        Months = DateDiff(DateInterval.Month, Birthdate, AsOf)

        Age = CDec(Months / 12)

        i = Math.Floor(Age)


        If BMonth = AsOfMonth Then

            If ADay < BDay Then
                i = CInt(i) - 1
            Else

            End If

        End If

        Return CStr(i)

    End Function
    Friend Function calculateAge(ByVal birthDate As Date) As String
        Dim daysAgo As Integer = CInt(Math.Floor(Date.Now.Subtract(birthDate).TotalDays))
        Dim yearsAgo, nowYear, bornYear As Short
        Dim nowMonth, bornMonth As Short
        nowYear = CShort(DateTime.Now.Year)
        nowMonth = CShort(Date.Now.Month)
        bornYear = CShort(birthDate.Year)
        bornMonth = CShort(birthDate.Month)
        For year As Short = CShort(DateTime.Now.Year) To bornYear Step -1
            If year Mod 4 = 0 Then
                Dim isLeap As Boolean = True
                If isLeap = ((year = nowYear) And (nowMonth < 3)) Then
                ElseIf isLeap = ((year = bornYear) And (bornMonth > 2)) Then
                Else
                    daysAgo -= 1
                End If
            End If
        Next
        ' CShort rounds rather than truncates, so 930 days give 3 years and -165 days, which is
        ' corrected below to 2 years and 200 days.
        yearsAgo = CShort(daysAgo / 365)
        Dim daysLived As Short = CShort(daysAgo - yearsAgo * 365)
        If daysLived < 0 Then
            yearsAgo -= 1
            daysLived = CShort(365 + daysLived)
        End If
        Return yearsAgo & " years and " & daysLived & " days ago."
    End Function

End Class
