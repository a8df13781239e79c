Imports System.Text.RegularExpressions

''' <summary>
''' One counted word or term; bound to a grid its columns are Term (0) and Count (1). Sorts by
''' count, highest first, then by term.
''' </summary>
Public Class TermCount
    Implements IComparable(Of TermCount)

    Public Property Term As String
    Public Property Count As Integer

    Public Function CompareTo(ByVal other As TermCount) As Integer Implements IComparable(Of TermCount).CompareTo
        If other.Count <> Count Then Return other.Count.CompareTo(Count)
        Return String.Compare(Term, other.Term, StringComparison.OrdinalIgnoreCase)
    End Function
End Class

''' <summary>
''' Counts the words of a text, or, given a comma-separated list, how often each listed term
''' (a word or a phrase) occurs as whole words; case is ignored.
''' </summary>
Public NotInheritable Class WordAndTermCounter

    Public Shared Function GetTermCount(ByVal text As String, ByVal terms As String) As List(Of TermCount)
        Dim result As New List(Of TermCount)
        If terms.Trim.Length = 0 Then
            Dim counts As New Dictionary(Of String, TermCount)(StringComparer.OrdinalIgnoreCase)
            For Each word As String In text.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                If Not counts.ContainsKey(word) Then
                    counts(word) = New TermCount With {.Term = word}
                    result.Add(counts(word))
                End If
                counts(word).Count += 1
            Next
        Else
            For Each term As String In terms.Split(","c)
                term = term.Trim
                If term.Length > 0 Then
                    Dim n As Integer = Regex.Matches(text, "(?<!\w)" & Regex.Escape(term) & "(?!\w)", RegexOptions.IgnoreCase).Count
                    result.Add(New TermCount With {.Term = term, .Count = n})
                End If
            Next
        End If
        Return result
    End Function

End Class
