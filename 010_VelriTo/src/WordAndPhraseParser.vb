' Builds a per-document table of word and phrase counts in ContentWordsAndPhrases from the text
' stored in binaryfileinfo, and can also count user-entered terms in the text currently shown.
' Both bulk handlers pick a VistaDB or SQL Server helper from global settings and load the
' ExcludedWords list. For each document they put its contents into SourceRichTextBox, pass that
' text to WordAndTermCounter.GetTermCount, bind the sorted result to DataGridView1 and then read
' each term and its count back out of the grid rows. Each term is stripped of some punctuation,
' filtered by length, numeric form and the exclusion list, and handed to AddWordsInDocument, which
' inserts one row per term. The bCountingInProgress flag is shared by both bulk handlers, so a
' click handled during Application.DoEvents cannot start a second pass while one is running.
Imports System.IO
Public Class WordAndPhraseParser

    ''' <summary>
    ''' Latest list returned by GetTermCount, replaced for every document and for every
    ''' specific-terms count, and also the grid's data source, so the grid always shows whichever
    ''' count ran last.
    ''' </summary>
    Dim termCountList As List(Of TermCount)
    ''' <summary>
    ''' Set for the whole of a bulk pass by either bulk handler and checked by both, so one pass
    ''' blocks the other as well as itself.
    ''' </summary>
    Dim bCountingInProgress As Boolean = False

    Private Sub DemoOneForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Opens the form as an MDI child of the application's main form.
        MdiParent = My.Forms.MainForm
    End Sub

    Private Sub CountOccurencesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CountAllWordsButton.Click
        ' The loops below call Application.DoEvents, so this button or btnAddToExclusionList can
        ' be clicked again mid-pass; a click while the flag is set returns at once instead of
        ' starting a nested pass.
        If bCountingInProgress Then Exit Sub
        bCountingInProgress = True
        Try
            Dim iNumberOfExcludedWords As Integer = 0
            ' Declared As Object so that VistaDBSQLText and SQLServer are used through late-bound
            ' calls; both must expose ConnectionString, ExecuteNonQuery, GetDataTable and
            ' GetDataSet under these names.
            Dim _sqlHelper As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                _sqlHelper = New VistaDBSQLText
                _sqlHelper.ConnectionString = _gCN
            Else
                _sqlHelper = New SQLServer
                _sqlHelper.ConnectionString = _cnSQLServer
            End If

            ' Removes every stored term row for every document before the rebuild, so running this
            ' pass twice does not leave two sets of counts.
            _sqlHelper.ExecuteNonQuery("Delete From ContentWordsAndPhrases")

            'Get the number of excluded words e.g. about 297, upto, etc.
            Dim dtExcludedWords As DataTable = _sqlHelper.GetDataTable("Select the_word_to_avoid From ExcludedWords")
            Try
                ' Any exception raised while reading the row count is swallowed here, and the
                ' handler carries on.
                iNumberOfExcludedWords = dtExcludedWords.Rows.Count
            Catch ex As Exception

            End Try

            Dim dsDocuments As DataSet
            dsDocuments = _sqlHelper.GetDataSet("Select id, title, description, contents from binaryfileinfo Where Contents IS NOT NULL")

            ' Is and = have equal precedence and are evaluated left to right, so this reads as
            ' (dsDocuments Is Nothing) = False, meaning a data set was returned.
            If dsDocuments Is Nothing = False Then
                ElProgress1.Value = 0
                ' One step per document row: the value is increased after the If block, so
                ' documents skipped for empty contents still advance the bar to its maximum.
                ElProgress1.Maximum = dsDocuments.Tables(0).Rows.Count
                For Each dr As DataRow In dsDocuments.Tables(0).Rows
                    Dim documentid As Integer = CInt(dr("id"))
                    Dim numberOfOccurences As Integer = 0
                    Dim sDocumentContents As String = dr("contents").ToString
                    ' Contents that are empty or whitespace only produce no terms, and the grid
                    ' keeps showing the previous document's list.
                    If Trim(sDocumentContents).Length > 0 Then
                        'Populate the sourcerichtextbox with the source content
                        SourceRichTextBox.Text = sDocumentContents
                        SourceRichTextBox.Refresh()
                        Me.Refresh()
                        ' Lets the form repaint and show the document being parsed, and also
                        ' processes pending clicks, which is why the re-entry flag is needed.
                        Application.DoEvents()

                        ' An empty second argument is used for the count over the whole text,
                        ' whereas the specific-terms button passes the user's comma-delimited
                        ' list.
                        termCountList = WordAndTermCounter.GetTermCount(SourceRichTextBox.Text, "")
                        termCountList.Sort()
                        ' Clearing the binding first forces the grid to rebind to the new list,
                        ' even when that list is the same object as before.
                        DataGridView1.DataSource = Nothing
                        DataGridView1.DataSource = termCountList
                        ElProgress2.Maximum = DataGridView1.Rows.Count
                        ElProgress2.Value = 0
                        ' Terms are read from the grid rather than from termCountList, so the
                        ' bound TermCount columns must have the term in cell 0 and an integer
                        ' count in cell 1.
                        For Each dgr As DataGridViewRow In DataGridView1.Rows
                            ' Trim turns a null cell value into an empty string, so such rows fail
                            ' the length test below and are not stored.
                            Dim sSourceWordOrPhrase As String = Trim(CStr(dgr.Cells(0).Value))
                            Dim numOccurrences As Integer
                            'Exclude words that are too long or that have few characters
                            If sSourceWordOrPhrase.Length > 0 And sSourceWordOrPhrase.Length < 30 Then
                                'Remove commas, periods, etc.
                                Dim position As Integer = InStr(sSourceWordOrPhrase, ".")
                                ' Each mark is removed only when its first occurrence is the last
                                ' character: "end." gives InStr 4 = Length 4, so it becomes "end",
                                ' while "e.g." finds "." at 2 of 4 and is left unchanged.
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                ' The checks run in a fixed order, so "word)." loses "." here and
                                ' ")" later, giving "word", but "word.)" keeps its "." because
                                ' that is not last when checked, and it ends as "word.".
                                position = InStr(sSourceWordOrPhrase, ",")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, ";")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, ":")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, "*")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, "!")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                ' Only the first "(" is examined; it is dropped when it is the
                                ' last character or the first one.
                                position = InStr(sSourceWordOrPhrase, "(")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                    ' For "(word)", "(" is at position 1, not at the end (6), so
                                    ' Mid from 2 gives "word)"; the ")" check below then cuts it
                                    ' to "word".
                                    If position = 1 Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 2, sSourceWordOrPhrase.Length)
                                    End If
                                End If
                                ' This runs after the "(" step, so a term wrapped in brackets
                                ' loses both ends.
                                position = InStr(sSourceWordOrPhrase, ")")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If

                                'remove all trailing spaces
                                sSourceWordOrPhrase = Trim(sSourceWordOrPhrase)
                                Dim bIsNumeric As Boolean = False
                                ' Terms that VB's IsNumeric accepts, such as "42", are never
                                ' stored.
                                If IsNumeric(sSourceWordOrPhrase) = True Then bIsNumeric = True

                                'Get all the words to be exluded that are close to the contents being parsed.  E.g. The, a, an, in, upto, etc.
                                Dim rowsExclusion As DataRow() = dtExcludedWords.Select("the_word_to_avoid = '" & Replace(sSourceWordOrPhrase, "'", "''") & "'")

                                ' The exclusion lookup is an exact equality filter on
                                ' the_word_to_avoid, with single quotes doubled so that a term
                                ' like "don't" is a valid filter literal; a term is stored only
                                ' when no row matches and it is not numeric.
                                If rowsExclusion.Length = 0 And bIsNumeric = False Then
                                    ' The count stored is the one from the grid's second cell, and
                                    ' one insert runs for each term that passes.
                                    AddWordsInDocument(documentid, sSourceWordOrPhrase, CInt(dgr.Cells(1).Value))
                                End If
                            End If
                            ' Advances once per grid row, including rows that were filtered out,
                            ' so the bar reaches its maximum set from the row count.
                            ElProgress2.Value += 1
                            Me.Refresh()
                            Application.DoEvents()
                        Next 'next word or phrase in the datagridview
                    End If 'If Trim(sDocumentContents).Length > 0 Then
                    'Update progress bar
                    ElProgress1.Value += 1
                    Me.Refresh()
                    Application.DoEvents()
                Next 'file in DataSet of document contents
            End If
        Finally
            ' Clears the flag even when a query or insert throws, so the buttons work again after
            ' a failed pass.
            bCountingInProgress = False
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one row (document id, term, count) using a new helper for each call, with the term's
    ''' single quotes doubled in the SQL literal; for id 7, "o'clock" and 3 the text ends "VALUES
    ''' (7, 'o''clock' ,3)".
    ''' </summary>
    Private Sub AddWordsInDocument(ByVal id As Integer, ByVal sWord As String, ByVal numOccurrences As Integer)
        Dim _sqlHelper As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            _sqlHelper = New VistaDBSQLText
            _sqlHelper.ConnectionString = _gCN
        Else
            _sqlHelper = New SQLServer
            _sqlHelper.ConnectionString = _cnSQLServer
        End If
        ' Turns off this helper's DisplayErrorDialog setting for the insert, so a pass over many
        ' terms is not stopped by a dialog for each term.
        _sqlHelper.DisplayErrorDialog = False
        Dim sSQL As String
        sSQL = "Insert INTO ContentWordsAndPhrases (binary_file_id, the_word, occurrences_of_the_word) VALUES "
        sSQL += "("
        sSQL += CStr(id)
        'Insert the word or phrase here
        sSQL += ", '" & Replace(sWord, "'", "''") & "' "
        sSQL += "," & CStr(numOccurrences)
        sSQL += ")"             'end brcket for values inserted into columns
        _sqlHelper.ExecuteNonQuery(sSQL)
    End Sub

    ''' <summary>
    ''' Counts only the user's terms, in whatever text SourceRichTextBox holds at that moment: the
    ''' last document loaded by a bulk pass, or text typed in. Nothing is written to the database.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CountSpecificTermsButton.Click
        ' An empty terms box shows usage help instead of running a count.
        If SpecificTermsRichTextBox.Text.Length < 1 Then
            MessageBox.Show("To try this feature you must enter a comma delimited list of terms in the TermsRichTextBox above e.g. x,y,z.")
        Else
            termCountList = WordAndTermCounter.GetTermCount(SourceRichTextBox.Text, SpecificTermsRichTextBox.Text)
            termCountList.Sort()
            ' Unlike the bulk passes, this binds without clearing first and then sizes the columns
            ' to the new values.
            DataGridView1.DataSource = termCountList
            DataGridView1.AutoResizeColumns()
        End If
    End Sub

    ''' <summary>
    ''' Runs the same per-document parse and store as the count-all handler, with two differences:
    ''' no Delete is issued first, so its rows are added to whatever ContentWordsAndPhrases already
    ''' holds, and its query does not select the description column.
    ''' </summary>
    Private Sub btnAddToExclusionList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToExclusionList.Click
        If bCountingInProgress Then Exit Sub
        bCountingInProgress = True
        Try
            Dim iNumberOfExcludedWords As Integer = 0
            Dim _sqlHelper As Object = Nothing
            If _SQLEdition = SQLDatabaseType.VistaDB Then
                _sqlHelper = New VistaDBSQLText
                _sqlHelper.ConnectionString = _gCN
            Else
                _sqlHelper = New SQLServer
                _sqlHelper.ConnectionString = _cnSQLServer
            End If

            'Get the number of excluded words e.g. about 297, upto, etc.
            Dim dtExcludedWords As DataTable = _sqlHelper.GetDataTable("Select the_word_to_avoid From ExcludedWords")
            Try
                iNumberOfExcludedWords = dtExcludedWords.Rows.Count
            Catch ex As Exception

            End Try

            Dim dsDocuments As DataSet
            ' Only id and contents are read below; title is selected but not used in this loop.
            dsDocuments = _sqlHelper.GetDataSet("Select id, title, contents from binaryfileinfo Where Contents IS NOT NULL")

            If dsDocuments Is Nothing = False Then
                ElProgress1.Value = 0
                ElProgress1.Maximum = dsDocuments.Tables(0).Rows.Count
                For Each dr As DataRow In dsDocuments.Tables(0).Rows
                    Dim documentid As Integer = CInt(dr("id"))
                    Dim numberOfOccurences As Integer = 0
                    Dim sDocumentContents As String = dr("contents").ToString
                    If Trim(sDocumentContents).Length > 0 Then
                        'Populate the sourcerichtextbox with the source content
                        SourceRichTextBox.Text = sDocumentContents
                        SourceRichTextBox.Refresh()
                        Me.Refresh()
                        Application.DoEvents()

                        termCountList = WordAndTermCounter.GetTermCount(SourceRichTextBox.Text, "")
                        termCountList.Sort()
                        DataGridView1.DataSource = Nothing
                        DataGridView1.DataSource = termCountList
                        ElProgress2.Maximum = DataGridView1.Rows.Count
                        ElProgress2.Value = 0
                        ' Same rule as the first pass: cell 0 is the term and cell 1 its count, as
                        ' bound from termCountList.
                        For Each dgr As DataGridViewRow In DataGridView1.Rows
                            Dim sSourceWordOrPhrase As String = Trim(CStr(dgr.Cells(0).Value))
                            Dim numOccurrences As Integer
                            'Exclude words that are too long or that have few characters
                            If sSourceWordOrPhrase.Length > 0 And sSourceWordOrPhrase.Length < 30 Then
                                'Remove commas, periods, etc.
                                Dim position As Integer = InStr(sSourceWordOrPhrase, ".")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, ",")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, ";")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, ":")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, "*")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, "!")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, "(")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                    ' A leading "(" is dropped here, so "(note" becomes "note".
                                    If position = 1 Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 2, sSourceWordOrPhrase.Length)
                                    End If
                                End If
                                position = InStr(sSourceWordOrPhrase, ")")
                                If position > 0 Then
                                    If position = sSourceWordOrPhrase.Length Then
                                        sSourceWordOrPhrase = Mid(sSourceWordOrPhrase, 1, sSourceWordOrPhrase.Length - 1)
                                    End If
                                End If

                                'remove all trailing spaces
                                sSourceWordOrPhrase = Trim(sSourceWordOrPhrase)
                                Dim bIsNumeric As Boolean = False
                                If IsNumeric(sSourceWordOrPhrase) = True Then bIsNumeric = True

                                'Get all the words to be exluded that are close to the contents being parsed.  E.g. The, a, an, in, upto, etc.
                                Dim rowsExclusion As DataRow() = dtExcludedWords.Select("the_word_to_avoid = '" & Replace(sSourceWordOrPhrase, "'", "''") & "'")

                                ' A term reaches the database only when it has no match in
                                ' ExcludedWords and is not numeric.
                                If rowsExclusion.Length = 0 And bIsNumeric = False Then
                                    AddWordsInDocument(documentid, sSourceWordOrPhrase, CInt(dgr.Cells(1).Value))
                                End If
                            End If
                            ElProgress2.Value += 1
                            Me.Refresh()
                            Application.DoEvents()
                        Next 'next word or phrase in the datagridview
                    End If 'If Trim(sDocumentContents).Length > 0 Then
                    'Update progress bar
                    ElProgress1.Value += 1
                    Me.Refresh()
                    Application.DoEvents()
                Next 'file in DataSet of document contents
            End If
        Finally
            ' Releases the shared flag for both bulk handlers, whether the pass completed or
            ' threw.
            bCountingInProgress = False
        End Try
    End Sub
End Class
