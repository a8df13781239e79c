' Extends Date with AddOneMonth, which clamps an overflowing day to the next month's last day, so
' Jan 31 becomes Feb 28 in a common year.
Imports System.Runtime.CompilerServices
Module DateExtensions
    <Extension()> _
   Public Function AddOneMonth(ByVal instance As Date) As Date
        Dim addMonth As Date = DateSerial(instance.Year, instance.Month + 1, instance.Day)
        If instance.Day <> addMonth.Day Then
            addMonth = DateSerial(instance.Year, instance.Month + 1, Date.DaysInMonth(instance.Year, instance.Month + 1))
        End If
        Return addMonth
    End Function
End Module
