' Holds the program's shared settings and the helpers its forms call for paths, sizes, dates,
' images, phonetic keys, PDF text and launching files. Because it is a Module, every field is one
' global value read and written across the program; _SQLEdition and _bUseSQLServer pick VistaDB or
' SQL Server access objects, and _traceIt makes many helpers call Tracer first, which appends a
' line to TRACE_LOG. Most helpers catch their own exceptions, clear
' HandledExceptionManager.EmailError, show its dialog and return a default such as 0, "" or
' Nothing instead of raising.
Imports ExceptionHandlerLibrary
Imports Draterio.Windows.Forms.v1.NavigationLib
Imports System.IO
Imports System.Globalization
Imports VistaDB
Imports VistaDB.DDA


Module modCommon

#Region "Declarations"

    'Trace File for debugging purposes
    Public Const TRACE_LOG As String = "c:\tempfiles\TraceLog.txt"
    Private Const BACKSLASH As String = "\"
    Private Const COLON As String = ":"
    Private Const SPACE As String = " "

#End Region

#Region "Windows Enumes"
 
    ''' <summary>
    ''' Column positions of the books grid, so code can index grid columns by name; BookImage sits
    ''' at 99, apart from the 0 to 21 run.
    ''' </summary>
    Friend Enum BooksGridColumnNames
        id = 0
        title = 1
        author = 2
        narrarator = 3
        genre = 4
        SubGenre = 5
        format = 6
        length = 7
        releasedate = 8
        purchasedate = 9
        dateread = 10
        publisher = 11
        publisherssummary = 12
        reviewerscomments = 13
        purchaseprice = 14
        owned = 15
        downloaded = 16
        wishlist = 17
        YourRating = 18
        BookImagePath = 19
        BookImageFileName = 20
        NumPages = 21
        BookImage = 99
    End Enum

#End Region


#Region "Enumes"

    ''' <summary>
    ''' Database back end in use; VistaDB is the default held in _SQLEdition and selects the VistaDB
    ''' access classes in ShellandContinue, while every other member selects the SQL Server classes.
    ''' </summary>
    Public Enum SQLDatabaseType
        VistaDB
        LocalDB
        SQLExpress
        SQLStandard
    End Enum

    ''' <summary>
    ''' The ordinal of each member is the power of 1024 that ConvertBytes divides by (B = 0, KB = 1,
    ''' MB = 2 and so on), so reordering or inserting members changes every conversion.
    ''' </summary>
    Friend Enum convTo
        B
        KB
        MB
        GB
        TB
        PB
        EB
        ZI
        YI
    End Enum

    Friend Enum eAlertMessageType
        PreparingExecutionPlan = 0
        Executing = 1
        ImportCompleted = 1
        ExportCompleted = 2
        Finalizing = 99
    End Enum

    ''' <summary>
    ''' The value is used by DisplayAlert as an index into MainForm.ImageListBig, so it must be a
    ''' valid position in that image list.
    ''' </summary>
    Friend Enum eAlertMessageImageIndex
        ExportCompleted = 117
    End Enum

    ''' <summary>
    ''' Each member pairs two choices, whether to re-encrypt and whether to delete the database
    ''' file; _EncryptedFileOption defaults to the first.
    ''' </summary>
    Friend Enum enumEncryptedFileOptions
        ReencryptAndDelete = 0
        ReencryptDontDeleteDB = 1
        DontReencryptDeleteDB = 2
        DontReencryptLeaveDB = 3
    End Enum
#End Region

#Region "Variables"

    Friend _ProVersion As Boolean = False
    Friend _EnterpriseVersion As Boolean = True

    Public _SearchCriterionExists As Boolean = False
    Public _bUseSQLServer As Boolean = False
    Public _SQLEdition As SQLDatabaseType = SQLDatabaseType.VistaDB

    Private WithEvents oSQLServerBinary As SQLServerDBBinary

    ''' <summary>
    ''' Reads and writes the same _SQLEdition field that code elsewhere may set directly, so both
    ''' routes change the one edition ShellandContinue checks.
    ''' </summary>
    Public Property SQLEdition() As SQLDatabaseType
        Get
            Return _SQLEdition
        End Get
        Set(ByVal value As SQLDatabaseType)
            _SQLEdition = value
        End Set
    End Property

    Friend oProcessLoadGrids As Boolean = False

    Friend _NodeOwnerID As Integer = 0

    Friend bIsAdministrator As Boolean = False

    Friend oImageList32 As New ImageList

    Friend arrDocumentViewerFileExtensions As New ArrayList

    Friend _UserID As Integer = 0

    Friend _bLoadingCategoryExplorer As Boolean = False

    Friend _traceIt As Boolean = True

    Friend _WindowsLogin As String = ""
    Friend _UserName As String = ""

    Friend intDaysInUse As Integer = 0
    Friend isLicensed As Boolean = False
    Friend _UseVersionControl As Boolean = False
    Friend _OS As String = ""
    Friend _gApplicationName As String = "VelriTo 2012"
    Friend _bCoverImageVisible As Boolean = True

    Friend _ColumnNamesHashTable As New Hashtable
    Friend _gVersion As String = "2.63"                             'This is the CURRENT version of this program
    Friend _gCurrentDBVersion As String = "2.20"                    'This is the version of the database structure, themes, etc that this program knows about
    Friend _gUsersDBVersion As String = ""                          'This is the version of the database structure, themes, etc that the user's system currently has
    Friend _WarnOnParseFailure As Boolean = False                   'When parsing files into MDD, should the user be warned of failures?

    Friend _dbCompacting As Boolean = False

    Friend _LicenseKey As String = ""

    Friend sVersion As String = "http://www.softwarevendor.example/VelriTo/CurrentVersion.txt"
    Friend sVersionInfo As String = "http://www.softwarevendor.example/VersionInfo.html"

    Friend sURL As String = "http://www.softwarevendor.example/VelriTo/setup.exe"

    ''' <summary>
    ''' Ends with the directory separator so callers can append a file name straight onto it, e.g.
    ''' the temp folder plus "tempfiles\" plus "a.pdf".
    ''' </summary>
    Friend _tempPath As String = Path.Combine(Path.GetTempPath(), "tempfiles") & Path.DirectorySeparatorChar

    Friend _password As String = ""
    Friend _UseScrolling As Boolean = False
    Friend _PerformanceArray As New ArrayList

    Friend _EncryptedFileOption As enumEncryptedFileOptions = enumEncryptedFileOptions.ReencryptAndDelete
    'for error reporting when files are opened in other apps
    Friend Event FileChangedOnShellAndWait()

#End Region

#Region "Main Form Utility Functions"

    Friend bLoadCarouselOnSeparateThread As Boolean = False
    Friend bSaveBinaryFilesOnSeparateThread As Boolean = False
    Friend _bDeleteDBAfterEncryption As Boolean = False
    Friend _bWasEncrypted As Boolean = False
    Friend _DefaultIconForTopNode As Integer = 116
    Friend _DefaultIconForSubNode As Integer = 120
    Friend _MaxFileSize As Integer = 20
    Friend _MaxPDFFileSize As Integer = 30
    Friend _PreventOrWarnOnMaxFileSize As String = "P"
    Friend _dbName As String = ""
    Friend _database_id As Integer = 0

    ''' <summary>
    ''' Always fills and shows the item at index 1 of the alert, so the alert passed in must already
    ''' hold an item there. AlertMessageType is accepted but not read here.
    ''' </summary>
    Friend Sub DisplayAlert(ByVal oNlAlert As Draterio.Windows.Forms.v1.NavigationLib.NLAlert, ByVal AutoCloseInterval As Integer, ByVal Title As String, ByVal Description As String, ByVal AlertMessageType As modCommon.eAlertMessageType, ByVal AlertMessageImageIndex As eAlertMessageImageIndex)
        oNlAlert.Items(1).AutoCloseInterval = AutoCloseInterval
        oNlAlert.Items(1).TitleText = Title
        oNlAlert.Items(1).DescriptionText = Description
        ' The enum value becomes an index into MainForm.ImageListBig; an index outside that list
        ' raises here.
        oNlAlert.Items(1).ForegroundImage.Image = MainForm.ImageListBig.Images(AlertMessageImageIndex)
        oNlAlert.Show(oNlAlert.Items(1))
    End Sub

    ''' <summary>
    ''' Pulls the value of the "Initial Catalog" key out of a connection string, returning "" when
    ''' the key is absent. For "Data Source=.;Initial Catalog=Books;Integrated Security=True" the
    ''' text from the key onward is cut at the first ";" to "Initial Catalog=Books", then the key
    ''' and "=" are removed and the rest trimmed, giving "Books".
    ''' </summary>
    Public Function GetDBNameFromConnectionString(ByVal cnString) As String
        Dim sFunc As String = ""
        Dim iStartingPosToLook As Integer = 0
        iStartingPosToLook = InStr(cnString, "Initial Catalog")
        Dim sGeneratedConnection As String = ""

        If iStartingPosToLook > 0 Then
            sGeneratedConnection = Mid(cnString, iStartingPosToLook, Len(cnString))
            iStartingPosToLook = InStr(sGeneratedConnection, ";")
            ' When the key is the last one and has no trailing ";", the whole remainder is kept.
            If iStartingPosToLook > 0 Then
                sGeneratedConnection = Mid(sGeneratedConnection, 1, iStartingPosToLook - 1)
            End If
            sGeneratedConnection = Replace(sGeneratedConnection, "Initial Catalog", "")
            sGeneratedConnection = Replace(sGeneratedConnection, "=", "")
            sGeneratedConnection = Trim(sGeneratedConnection)
        End If

        sFunc = sGeneratedConnection
        Return sFunc
    End Function

    ' Return True if Number is Even
    Public Function IsEven(ByVal Number As Long) As Boolean
        'Resides in Modules/modCommon.vb
        IsEven = ((Number Mod 2) = 0)
    End Function

    ' Wrapper for 4-letter Soundex
    Public Function ComputeSoundex(ByVal Word As String) As String
        'Resides in Modules/modCommon.vb
        Return ComputeSoundex(Word, 4)
    End Function

    ''' <summary>
    ''' String.ToString with a format provider returns the same string, so the result equals the
    ''' input; a Nothing input raises, the message box shows it and "" is returned.
    ''' </summary>
    Friend Function ConvertStringFormatUsingGlobalization(ByVal StringValue As String) As String
        'Modules/modCommon.vb
        Dim sFunc As String = ""
        Try
            sFunc = StringValue.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
        End Try

        Return sFunc
    End Function

    ''' <summary>
    ''' A date as SQL text in ISO 8601 form, which SQL Server reads the same way whatever the
    ''' client's regional date format, e.g. 2026-12-17T05:10:00.
    ''' </summary>
    Friend Function SQLDateText(ByVal Value As Date) As String
        ' HH is the 24-hour clock and the invariant culture fixes the digits and separators, so
        ' the text does not vary with the user's regional settings.
        Return Value.ToString("yyyy-MM-dd'T'HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Builds a phonetic key: the first letter kept as is, then one digit per later consonant
    ''' group, skipping repeats, padded with "0" to Length. Tracing "Robert": R, O gives 0, B
    ''' appends 1, E resets, R appends 6, T appends 3, reaching 4 characters as "R163". "Lee" gives
    ''' only "L" and is padded to "L000".
    ''' </summary>
    Public Function ComputeSoundex(ByVal Word As String, ByVal Length As Integer) As String
        'Resides in Modules/modCommon.vb
        Dim WLen As Integer
        Dim Result As String
        WLen = Word.Length

        Dim SB As System.Text.StringBuilder
        Dim Ch, Prev As Integer
        Dim Buffer() As Char
        Dim i, n As Integer

        ComputeSoundex = ""

        ' Empty and one-character words return "" rather than a padded key.
        If WLen <= 1 Then Exit Function

        Word = Word.ToUpper()

        Buffer = Word.ToCharArray()
        SB = New Text.StringBuilder()
        SB.Length = 0

        Prev = 0
        Ch = 0
        ' The first letter's own group digit is not placed in Prev, so a following letter of the
        ' same group still adds its digit.
        SB.Append(Buffer(0))

        For i = 1 To WLen - 1

            ' A character that matches no case (a digit, space or punctuation) leaves Ch at the
            ' previous letter's value, so it adds nothing and does not separate repeats.
            Select Case Buffer(i)
                Case "B"c, "F"c, "P"c, "V"c
                    Ch = 1

                Case "C"c, "G"c, "J"c, "K"c, "Q"c, "S"c, "X"c, "Z"c
                    Ch = 2

                Case "D"c, "T"c
                    Ch = 3

                Case "L"c
                    Ch = 4

                Case "M"c, "N"c
                    Ch = 5

                Case "R"c
                    Ch = 6

                Case "A"c, "E"c, "H"c, "I"c, "O"c, "U"c, "W"c, "Y"c
                    Ch = 0

            End Select

            ' Only a change of group appends a digit; group 0 (vowels, H, W, Y) appends nothing
            ' but resets Prev, so the same consonant group on both sides of such a letter is coded
            ' twice.
            If Ch <> Prev Then
                If Ch <> 0 Then SB.Append(Ch)
            End If

            ' Stops as soon as the key reaches the requested length, so later letters are ignored.
            If SB.Length = Length Then Exit For
            Prev = Ch

        Next i


        n = SB.Length
        ' Short keys are right-padded with zeros to exactly Length characters.
        If n < Length Then SB.Append("0"c, Length - n)

        Result = SB.ToString()
        Return Result

    End Function

    ''' <summary>
    ''' Returns a 100 by 100 thumbnail of the image file, or Nothing when the path is empty or
    ''' loading fails. GetThumbnailImage scales to those fixed sizes without keeping the aspect
    ''' ratio.
    ''' </summary>
    Friend Function GenerateThumbnailOfImage(ByVal sFilePathName As String) As Image
        'Resides in Modules/modCommon.vb
        Dim Source As Image
        Dim Target As Image
        GenerateThumbnailOfImage = Nothing
        Try
            Source = Nothing
            If sFilePathName <> String.Empty Then
                Source = System.Drawing.Image.FromFile(sFilePathName)
            End If

            If Source IsNot Nothing Then
                Target = Source.GetThumbnailImage(100, 100, Nothing, Nothing)
                GenerateThumbnailOfImage = Target
            End If
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("GenerateThumbnailOfImage()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
            ' The thumbnail is a separate image, so the source can be disposed; disposing it also
            ' releases the lock Image.FromFile holds on the file.
            If Source IsNot Nothing Then Source.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns the file's length in bytes, 0 when the file does not exist, and 0 after the error
    ''' dialog when the path itself is invalid.
    ''' </summary>
    Friend Function GetFileSize(ByVal sFilePathName As String) As Long
        'Resides in Modules/modCommon.vb
        GetFileSize = 0
        Try
            Dim oFileToDetermineSize As New IO.FileInfo(sFilePathName)
            If File.Exists(sFilePathName) Then
                GetFileSize = oFileToDetermineSize.Length
            Else

            End If

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("GetFileSize()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
        End Try


    End Function

    ''' <summary>
    ''' Extracts the plain text of a PDF with the PDFBox classes for keyword search. On any failure
    ''' it returns "" and only warns the user when _WarnOnParseFailure is set.
    ''' </summary>
    Friend Function parseUsingPDFBox(ByVal input As String) As String
        'Resides in Modules/modCommon.vb
        Dim s As String = ""
        Dim pddoc As org.pdfbox.pdmodel.PDDocument = Nothing

        Try
            'parse the PDF using PDFBox framework
            pddoc = org.pdfbox.pdmodel.PDDocument.load(input)
            Dim stripper As New org.pdfbox.util.PDFTextStripper
            s = stripper.getText(pddoc)
        Catch ex As Exception
            If _WarnOnParseFailure Then
                MsgBox(("Unable to parse PDF: " + input + vbCrLf + "This file could not be parsed to extract the text for search purposes." & vbCrLf & "Please make a note of this file." & vbCrLf & "You may want to copy and paste the contents into the Description/Keywords area so this file can be found by a Key Word Search."), _
                                    MsgBoxStyle.Information, "PDF Parse Failed")
            End If
        Finally
            ' Closing in Finally releases the loaded document whether or not text extraction
            ' succeeded.
            If pddoc IsNot Nothing Then pddoc.close()
        End Try

        Return s
    End Function

    ''' <summary>
    ''' Reads the PROCESSOR_ARCHITECTURE environment variable: a missing or empty value, or one
    ''' starting with "x86" in any case, gives False; values such as "AMD64" give True. A 32-bit
    ''' process on 64-bit Windows sees "x86" in this variable, so it gets False there.
    ''' </summary>
    Friend Function Is64Bit() As Boolean
        'Resides in Modules/modCommon.vb
        Dim OS_Is64Bit As Boolean = False

        Try
            Dim Arch As String = System.Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE")

            OS_Is64Bit = IIf(String.IsNullOrEmpty(Arch) Or _
               String.Compare(Arch, 0, "x86", 0, 3, True) = 0, False, True)
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("parseUsingPDFBox()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
        End Try

        Return OS_Is64Bit
    End Function

    Public Function IsRunningIn64BitMode() As Boolean
        'Resides in Modules/modCommon.vb
        'IntPtr.Size = 4 => 32 bit process, IntPtr.Size = 8 => 64 bit process
        IsRunningIn64BitMode = False
        Try

            If IntPtr.Size = 8 Then

                'We are running in 64-bit mode
                IsRunningIn64BitMode = True
            Else

                'We are not running in 64-bit mode
                IsRunningIn64BitMode = False
            End If
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("IsRunningIn64BitMode()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole file as text, with StreamReader choosing the encoding from any byte order
    ''' mark; on failure the error dialog is shown and "" is returned.
    ''' </summary>
    Public Function GetFileContents(ByVal FullPath As String, _
          Optional ByRef ErrInfo As String = "") As String
        'Resides in Modules/modCommon.vb
        Dim strContents As String
        Dim objReader As StreamReader
        GetFileContents = ""
        Try

            objReader = New StreamReader(FullPath)
            strContents = objReader.ReadToEnd()
            objReader.Close()
            GetFileContents = strContents
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("GetFileContents()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        End Try


    End Function

    ''' <summary>
    ''' Returns the extension including its dot, e.g. ".pdf" for "C:\a\b.pdf", and "" when the name
    ''' has none.
    ''' </summary>
    Friend Function FileNameExtension(ByVal FullPath As String) As String
        'Resides in Modules/modCommon.vb
        If _traceIt Then Tracer()
        FileNameExtension = ""
        Try
            FileNameExtension = System.IO.Path.GetExtension(FullPath)
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("FileNameExtension()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
        End Try
    End Function


    ''' <summary>
    ''' Finds the last 1-based position of s_search in s_string. Unlike InStr it returns -1, not 0,
    ''' when there is no match or the search text is longer, so callers test for -1. For "a\b\c" and
    ''' "\" the scan starts at 5 and stops at 4.
    ''' </summary>
    Friend Function InstrLast(ByVal s_string As String, ByVal s_search As String) As Integer
        'Resides in Modules/modCommon.vb
        Dim i_i As Integer
        InstrLast = 0
        Try
            If Len(s_string) < Len(s_search) Then
                InstrLast = -1
                Exit Function
            End If
            ' Scans from the last position where the search text still fits back to 1, so the
            ' first hit is the rightmost one. An empty search text matches at once and returns
            ' Len(s_string) + 1.
            For i_i = Len(s_string) - Len(s_search) + 1 To 1 Step -1
                If Mid(s_string, i_i, Len(s_search)) = s_search Then
                    InstrLast = i_i
                    Exit Function
                End If
            Next
            InstrLast = -1
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("InstrLast()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Turns stored image bytes back into an Image; a Nothing array or bytes that are not an image
    ''' end in the error dialog and a Nothing result.
    ''' </summary>
    Friend Function ByteToImage(ByVal myByteArray As Byte()) As Image
        Dim returnImage As Image = Nothing
        If _traceIt Then Tracer()
        Try
            Dim ms As New MemoryStream(myByteArray, 0, myByteArray.Length)
            ms.Write(myByteArray, 0, myByteArray.Length)
            ' The stream is not disposed, which keeps the image usable, since an image built from
            ' a stream needs that stream for its lifetime.
            Dim bm As Image = Image.FromStream(ms, True)
            returnImage = bm

        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ByteToImage()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
        End Try

        Return returnImage

    End Function

    ''' <summary>
    ''' Opens a stored file in its associated program and, when version control is on, compares the
    ''' file's MD5 hash with the HashData stored for row pkid of BinaryFileInfo. On a mismatch and
    ''' the user's consent it archives the row, updates its size and date, and saves the file's
    ''' bytes back into the database, then reloads the main form's file list.
    ''' </summary>
    Public Sub ShellandContinue(ByVal folderpkid As Integer, ByVal pkid As Integer, ByVal ProcessPath As String)
        'Resides in Modules/modCommon.vb

        If _traceIt Then Tracer()

        Dim bSaved As Boolean = False
        Dim hash As String = ""

        Dim oMyBinaryFileInfo As Object = Nothing
        ' Lookup and blob objects are chosen by _SQLEdition; they are typed Object, so their
        ' members are bound at run time.
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oMyBinaryFileInfo = New VistaDBSQLText
            oMyBinaryFileInfo.ConnectionString = _gCN
        Else
            oMyBinaryFileInfo = New SQLServer
            oMyBinaryFileInfo.ConnectionString = _cnSQLServer
        End If


        Dim oMyBinaryFile As Object = Nothing
        If _SQLEdition = SQLDatabaseType.VistaDB Then
            oMyBinaryFile = New VistaDBBinary(16384)
            oMyBinaryFile.ConnectionString = _gCN
        Else
            ' oSQLServerBinary is module-level, so each call replaces the instance left by the
            ' previous call.
            oSQLServerBinary = New SQLServerDBBinary
            oSQLServerBinary.ConnectionString = _cnSQLServer
        End If

        Try
            Dim proc As Process = New System.Diagnostics.Process()

            proc.StartInfo = ShellStartInfo(ProcessPath)
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Start does not wait for the launched program, so the steps below run straight after
            ' launch.
            proc.Start()
            If _UseVersionControl Then


                hash = MD5Hash.GetMD5HashForFile(ProcessPath)

                Dim hash2 = ""
                Try
                    hash2 = MD5Hash.GetMD5HashForFile(ProcessPath)

                Catch exhash As Exception

                End Try

                ' The row filter is built as text from pkid, e.g. "id=42".
                Dim StoredHash As String = CType(oMyBinaryFileInfo.DBLookup("HashData", "BinaryFileInfo", "id=" & pkid, ""), String)

                'We have a file that has changed, let's see what to do with it.
                If StoredHash <> hash Then

                    Dim retVal As MsgBoxResult
                    retVal = MsgBox("It appears that this file has changed and does not match the file originally extracted." & vbCrLf & _
                                    "Do you want to update the file located in the database with the changed file?", MsgBoxStyle.YesNo, "File Changed")


                    If retVal = MsgBoxResult.Yes Then

                        Dim oFileInfo As FileInfo = New FileInfo(ProcessPath)
                        ' Converting the Long length to Integer raises for files larger than
                        ' Integer.MaxValue bytes, which ends in the error dialog without saving.
                        Dim FileSize As Integer = oFileInfo.Length
                        Dim fileDateModified As Date = oFileInfo.LastWriteTime
                        Dim Version As String = oMyBinaryFileInfo.DBLookup("version", "BinaryFileInfo", "id=" & pkid, "")
                        ' Archiving runs before the row is updated and the new bytes are saved, so
                        ' it acts on the row as it was; the existing version string is passed back
                        ' unchanged.
                        ArchiveBinaryFile(pkid)
                        UpdateBinaryFile(ProcessPath, Version, FileSize, fileDateModified, pkid, folderpkid, "")

                        ' The saver is picked by _bUseSQLServer, while the objects above were
                        ' created by _SQLEdition; the two settings are expected to agree so that
                        ' the object used here is the one built above.
                        If _bUseSQLServer = False Then
                            oMyBinaryFile.SaveBLOBToDB(pkid, ProcessPath)
                        Else
                            oSQLServerBinary.SaveBLOBToDB(pkid, ProcessPath, "id", "BinaryFileInfo", "document_blob")
                        End If
                        bSaved = True

                    End If
                End If
            End If
            proc.Close()
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ShellandContinue()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
            If bSaved = True Then
                ' The file list is reloaded only when a save happened, and in Finally so it also
                ' runs if a later step raised.
                MainForm.LoadBinaryFileInfo()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Opens a file or address in its associated program without any hash check or database update.
    ''' </summary>
    Public Sub ShellandContinue(ByVal ProcessPath As String)
        'Resides in Modules/modCommon.vb

        If _traceIt Then Tracer()

        Try
            Dim proc As Process = New System.Diagnostics.Process()

            proc.StartInfo = ShellStartInfo(ProcessPath)
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            proc.Start()
            ' Close frees this Process object's handle only; the launched program keeps running.
            proc.Close()
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ShellandContinue()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Opens the help file shipped in the Help folder beside the executable; there is no error
    ''' handling, so a failed start raises to the caller.
    ''' </summary>
    Friend Sub LoadHelp()
        'Resides in Modules/modCommon.vb
        If _traceIt Then Tracer()
        Dim proc2 As Process = New System.Diagnostics.Process()
        proc2.StartInfo.UseShellExecute = True
        Dim ProcessPath As String = Application.StartupPath & "\Help\MyDocumentManagerHelp.chm"
        ' This replaces the whole StartInfo, so what reaches Start is exactly what ShellStartInfo
        ' builds.
        proc2.StartInfo = ShellStartInfo(ProcessPath)
        proc2.Start()
    End Sub

    ''' <summary>
    ''' How a file or an address is handed to the shell: on Windows itself, elsewhere as the argument of xdg-open (Mono's
    ''' shell execute does not reach the desktop's opener), with the backslashes of paths built for Windows as slashes.
    ''' </summary>
    Friend Function ShellStartInfo(ByVal sTarget As String) As ProcessStartInfo
        ' Only Win32NT counts as Windows; any other platform takes the xdg-open path.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Return New ProcessStartInfo(sTarget)
        ' The quotes keep a target with spaces as one argument, e.g. C:\Docs\a b.pdf is passed as
        ' "C:/Docs/a b.pdf".
        Return New ProcessStartInfo("xdg-open", """" & sTarget.Replace("\", "/") & """") With {.UseShellExecute = False}
    End Function

    ''' <summary>
    ''' Appends the calling method and its source file name to TRACE_LOG. Frame 1 is the caller, and
    ''' StackTrace(True) is needed so the frame text carries the file path. Any failure is
    ''' swallowed, so tracing never interrupts the caller. If the c:\tempfiles folder is missing,
    ''' CreateText fails and nothing is logged. sMessage is a text or the caller's MethodBase.
    ''' </summary>
    Public Sub Tracer(Optional ByVal sMessage As Object = Nothing)
        Dim st As New System.Diagnostics.StackTrace(True)
        Dim ss() As String
        Dim ss2() As String
        Dim sBuf As String
        Dim arraysize As Integer
        Try
            If Not File.Exists(TRACE_LOG) Then
                Dim str As StreamWriter = File.CreateText(TRACE_LOG)
                str.Write("Trace Log " & Format(Now, "") & vbCr & vbCr)
                str.Flush()
                str.Close()
            End If

            ' The frame text is split on spaces and the seventh piece is taken as the file path; a
            ' path containing spaces, or frame text with fewer pieces, gives another piece or an
            ' index error, and the catch below then drops the entry.
            ss = st.GetFrame(1).ToString.Split(New Char() {" "c})
            ss2 = CStr(ss(6)).Split(New Char() {"\"c})
            arraysize = ss2.GetUpperBound(0)
            ' Keeps the method name and the last backslash-separated part of that piece, minus its
            ' final two characters.
            sBuf = ss(0) & ": " & CStr(ss2(arraysize)).Substring(0, ss2(arraysize).Length - 2) 'get rid of misc stuff after code file name

            If Not sMessage Is Nothing Then sBuf &= " --> " & sMessage.ToString & vbCr

            Dim str2 As StreamWriter = File.AppendText(TRACE_LOG)
            str2.WriteLine(sBuf)
            str2.Flush()
            str2.Close()

        Catch ex As Exception
            Exit Sub

        End Try

    End Sub

    ''' <summary>
    ''' Encodes the image in the given format and returns the bytes; unlike most helpers here it
    ''' rethrows any failure to the caller.
    ''' </summary>
    Public Function ConvertImageToByteArray(ByVal imageToConvert As Image, _
      ByVal formatOfImage As Imaging.ImageFormat) As Byte()
        If _traceIt Then Tracer()

        Dim returnByte() As Byte
        Try
            Using ms As New MemoryStream
                ' ToArray copies the bytes out, so disposing the stream at the end of Using does
                ' not affect the returned array.
                imageToConvert.Save(ms, formatOfImage)
                returnByte = ms.ToArray()
            End Using

        Catch ex As Exception
            Throw
        Finally
        End Try

        Return returnByte
    End Function

    ''' <summary>
    ''' Divides by 1024 raised to the enum's ordinal, e.g. 5,242,880 bytes to MB is 5,242,880 /
    ''' 1024^2 = 5. An integer cast to convTo that is not a defined member returns -1.
    ''' </summary>
    Public Function ConvertBytes(ByVal bytes As Long, ByVal convertTo As convTo) As Double
        If _traceIt Then Tracer()

        If [Enum].IsDefined(GetType(convTo), convertTo) Then
            ConvertBytes = bytes / (1024 ^ CType(convertTo, Integer))
        Else
            ConvertBytes = -1
        End If
    End Function

    ''' <summary>
    ''' Formats a byte count as a rounded unit plus the exact comma-grouped byte count. 1536 bytes
    ''' falls in the KB band and 1.5 rounds to the nearest even, giving "2 KB (1,536 bytes)";
    ''' 1,572,864 bytes gives "1.5 MB (1,572,864 bytes)". Sizes of a petabyte or more return
    ''' Nothing.
    ''' </summary>
    Public Function ConvertSize(ByVal fileSize As Long) As String
        Dim result As String = ""
        If _traceIt Then Tracer()

        Dim dValue As Double
        Dim KB As Long = 1024
        Dim MB As Long = 1048576
        Dim GB As Long = 1073741824
        Dim TB As Long = 1099511627776
        Dim PB As Long = 1125899906842624
        Dim concat As String

        Try
            ' Negative sizes also land in this band, e.g. -5 gives "-5 bytes"; an input of exactly
            ' -1 matches the failure code from ConvertBytes and returns Nothing.
            If fileSize < KB Then
                dValue = ConvertBytes(fileSize, convTo.B)
                If dValue = -1 Then
                    ConvertSize = Nothing
                    Exit Function
                End If
                concat = Format(fileSize, "#,##0")
                ' Bytes and KB are rounded to whole numbers, MB and above to one decimal place.
                result = Math.Round(dValue) & " bytes" & " (" & concat & " bytes" & ")"
            ElseIf fileSize >= KB And fileSize < MB Then
                dValue = ConvertBytes(fileSize, convTo.KB)
                If dValue = -1 Then
                    ConvertSize = Nothing
                    Exit Function
                End If
                concat = Format(fileSize, "#,##0")
                result = Math.Round(dValue) & " KB" & " (" & concat & " bytes" & ")"
            ElseIf fileSize >= MB And fileSize < GB Then
                dValue = ConvertBytes(fileSize, convTo.MB)
                If dValue = -1 Then
                    ConvertSize = Nothing
                    Exit Function
                End If
                concat = Format(fileSize, "#,##0")
                result = Math.Round(dValue, 1) & " MB" & " (" & concat & " bytes" & ")"
            ElseIf fileSize >= GB And fileSize < TB Then
                dValue = ConvertBytes(fileSize, convTo.GB)
                If dValue = -1 Then
                    ConvertSize = Nothing
                    Exit Function
                End If
                concat = Format(fileSize, "#,##0")
                result = Math.Round(dValue, 1) & " GB" & " (" & concat & " bytes" & ")"
            ElseIf fileSize >= TB And fileSize < PB Then
                dValue = ConvertBytes(fileSize, convTo.TB)
                If dValue = -1 Then
                    ConvertSize = Nothing
                    Exit Function
                End If
                concat = Format(fileSize, "#,##0")
                result = Math.Round(dValue, 1) & " TB" & " (" & concat & " bytes" & ")"
            Else
                ConvertSize = Nothing
                Exit Function
            End If
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("ConvertSize()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Packs a date as a yyyymmdd integer, with month and day zero-padded so month 3 becomes "03";
    ''' any exception is swallowed and 0 is returned.
    ''' </summary>
    Public Function ConvertSQLDateTInteger(ByVal vDate As DateTime) As Integer
        If _traceIt Then Tracer()
        If _traceIt Then Tracer()
        Dim sRetVal As String = ""
        Dim sDay As String = ""
        Dim sMonth As String = ""
        Dim sYear As String = ""
        Dim iRetval As Integer
        ConvertSQLDateTInteger = 0
        Try

            If Len(vDate) = 0 Then Exit Function

            sYear = Year(vDate)
            sMonth = Month(vDate)
            sDay = Microsoft.VisualBasic.DateAndTime.Day(vDate)
            If Len(sDay) = 1 Then sDay = "0" & sDay
            If Len(sMonth) = 1 Then sMonth = "0" & sMonth
            iRetval = CType(sYear & sMonth & sDay, Integer)
            ConvertSQLDateTInteger = iRetval
        Catch ex As Exception

        End Try

    End Function

    Public Function GetFileName(ByVal FullPath As String) As String
        'return filename of FullPath (everything right of last backslash)
        'FullPath can also be a URL.
        If _traceIt Then Tracer()

        Return System.IO.Path.GetFileName(FullPath)

    End Function

    Friend Function DatabaseExists(ByVal sFilePath As String) As Boolean
        'this function expects a path like C:\Projects\Library of Cages\files\sql.vdb5
        If _traceIt Then Tracer()

        Return System.IO.File.Exists(sFilePath)

    End Function

    ''' <summary>
    ''' Builds the same yyyymmdd integer as ConvertSQLDateTInteger; the largest possible value,
    ''' 99991231, still fits in an Integer, so the conversion cannot overflow.
    ''' </summary>
    Friend Function CreateDateAsNumeric(ByVal dDate As Date) As Integer
        If _traceIt Then Tracer()

        Dim iYear As String
        Dim iMonth As String
        Dim iDay As String
        CreateDateAsNumeric = 0

        If IsDate(dDate) Then
            iYear = DatePart(DateInterval.Year, dDate)
            iMonth = DatePart(DateInterval.Month, dDate)
            iDay = DatePart(DateInterval.Day, dDate)

            If iMonth.Length = 1 Then
                iMonth = "0" & iMonth
            End If

            If iDay.Length = 1 Then
                iDay = "0" & iDay
            End If

            Dim sFinal As String = iYear & iMonth & iDay
            CreateDateAsNumeric = CType(sFinal, Integer)
        Else
        End If
    End Function

    ' Returns name of currently running routine
    Public Function GetNameOfCurrentRoutine() As String
        'Resides in Modules/modCommon.vb
        ' Uses the System.Reflection namespace
        Dim StackTrace As New System.Diagnostics.StackTrace
        Dim LastCallStack As System.Diagnostics.StackFrame
        Dim CurrentMethod As System.Reflection.MethodBase

        ' Gets the previous call on the stack, 
        ' which will be this routine
        LastCallStack = StackTrace.GetFrame(1)

        ' The current method is the one that called this routine
        CurrentMethod = LastCallStack.GetMethod()

        ' Finally, we can return the name of the method
        Return CurrentMethod.Name
    End Function


    ''' <summary>
    ''' Returns whole days from the start date to now; TimeSpan.Days drops the partial day, so 36
    ''' hours counts as 1, and a start date in the future gives a negative count.
    ''' </summary>
    Public Function DetermineNumberofDays(ByVal dtStartDate As Date) As Integer
        DetermineNumberofDays = -1

        If Not IsDate(dtStartDate) Then
            Exit Function
        End If

        If _traceIt Then Tracer()
        Try
            Dim tsDifference As New TimeSpan

            Dim dtCurrentDate As DateTime = Now
            tsDifference = dtCurrentDate.Subtract(dtStartDate)
            Dim iDays As Integer = tsDifference.Days
            DetermineNumberofDays = iDays
        Catch ex As Exception
            HandledExceptionManager.EmailError = False
            HandledExceptionManager.ShowDialog("DetermineNumberofDays()", "txtHowUserAffected.Text", "txtWhatUserCanDo.Text", ex)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Replaces each path-reserved character, the apostrophe and the dot with "_", so "a.b:c"
    ''' becomes "a_b_c" and any extension dot is lost.
    ''' </summary>
    Friend Function RemoveIllegalChars(ByVal sFolderOrFileName As String) As String
        Dim sTemp As String = ""
        Dim sReturnVal As String = ""

        sTemp = Replace(sFolderOrFileName, "\", "_")
        sTemp = Replace(sTemp, "/", "_")
        sTemp = Replace(sTemp, ":", "_")
        sTemp = Replace(sTemp, "*", "_")
        sTemp = Replace(sTemp, "?", "_")
        sTemp = Replace(sTemp, """", "_")
        sTemp = Replace(sTemp, "<", "_")
        sTemp = Replace(sTemp, ">", "_")
        sTemp = Replace(sTemp, "|", "_")
        sTemp = Replace(sTemp, "'", "_")
        sTemp = Replace(sTemp, ".", "_")
        sTemp = Replace(sTemp, """", "")

        sReturnVal = sTemp

        Return sReturnVal

    End Function

    ' Return only the filename part without its extension
    Public Function FileNameWithoutExtension(ByVal FullPath As String) As String
        'FileNameWithoutExtension is implements System.IO.Path.GetFileNameWithoutExtension. 

        Return System.IO.Path.GetFileNameWithoutExtension(FullPath)

    End Function
    Public Function FolderFromFileName(ByVal FileFullPath As String) As String
        Return System.IO.Path.GetDirectoryName(FileFullPath)
    End Function
    Public Function FileNameOnlyFromFullPath(ByVal FileFullPath As String) As String
        'Takes a full path name and returns the name of the file with extension
        Return System.IO.Path.GetFileName(FileFullPath)

    End Function

    ''' <summary>
    ''' Returns the extension with its dot without requiring the file to exist; an empty path gives
    ''' "" and a Nothing path raises at Length.
    ''' </summary>
    Public Function FileExtensionOnlyFromFullPath(ByVal FileFullPath As String) As String
        'Returns only the extension portion of a file 

        FileExtensionOnlyFromFullPath = ""

        If FileFullPath.Length = 0 Then

            Exit Function
        Else
            ' The open-dialog filter text is skipped because its wildcards are not a valid file
            ' path for GetFileInfo.
            If FileFullPath <> "*.vdb4;*.enc" Then
                Dim sFileExt As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(FileFullPath)
                FileExtensionOnlyFromFullPath = sFileExt.Extension
            Else

            End If
        End If

    End Function

    ''' <summary>
    ''' Returns the extension of any existing file, whatever that extension is; an empty path, a
    ''' missing file or the "*.vdb4" filter text gives "".
    ''' </summary>
    Public Function FileExtensionIsVDB(ByVal FileFullPath As String) As String
        'Returns only the extension portion of a file if it is vdb

        FileExtensionIsVDB = ""

        If FileFullPath.Length = 0 Then

            Exit Function
        Else
            If FileFullPath <> "*.vdb4" And System.IO.File.Exists(FileFullPath) Then
                Dim sFileExt As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(FileFullPath)
                FileExtensionIsVDB = sFileExt.Extension
            Else

            End If
        End If

    End Function

    Public Function StreamToMemory(ByVal path As String) As MemoryStream
        ' FileShare.Read lets other programs keep reading the file while it is copied into memory.
        Dim Fstream As System.IO.FileStream = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim ms As System.IO.MemoryStream = StreamToMemory(Fstream)
        Fstream.Close()
        Return ms
    End Function

    ''' <summary>
    ''' Copies a stream into a new MemoryStream in chunks of up to 1024 bytes and rewinds it. A
    ''' seekable input sizes the buffer to its length up front.
    ''' </summary>
    Public Function StreamToMemory(ByVal input As System.IO.Stream) As System.IO.MemoryStream
        Dim buffer(1023) As Byte
        Dim length As Integer = 1024

        Dim output As MemoryStream
        If input.CanSeek Then
            output = New MemoryStream(CInt(input.Length))
        Else
            output = New MemoryStream
        End If

        Do
            ' length is reused as the request size, so after a short read of, say, 500 bytes each
            ' later read asks for at most 500; the loop ends only on a read of 0.
            length = input.Read(buffer, 0, length)
            If length = 0 Then Exit Do
            output.Write(buffer, 0, length)
        Loop
        ' Rewound so the caller reads from the start without seeking first.
        output.Position = 0
        Return output
    End Function


    ''' <summary>
    ''' Names the running Windows version from Environment.OSVersion; platforms other than the two
    ''' matched, and NT major versions other than 3 to 6, give "".
    ''' </summary>
    Public Function OS_Version() As String
        'Determines the O/S Version.
        Dim OS As OperatingSystem
        Dim g_OS As String = ""
        OS = Environment.OSVersion

        With OS
            Select Case .Platform

                Case PlatformID.Win32Windows
                    Select Case .Version.Minor
                        Case 0
                            g_OS = "Windows 95"
                        Case 10
                            Select Case .Version.Revision.ToString
                                Case "2222A"
                                    g_OS = "Windows 98 Second Edition"
                                Case Else
                                    g_OS = "Windows 98"
                            End Select

                        Case 90
                            g_OS = "Windows Me"
                    End Select

                Case PlatformID.Win32NT
                    Select Case .Version.Major
                        Case 3
                            g_OS = "Windows NT 3.51"
                        Case 4
                            g_OS = "Windows NT 4.0"
                        Case 5
                            If .Version.Minor = 0 Then
                                g_OS = "Windows 2000"
                            ElseIf .Version.Minor = 1 Then
                                g_OS = "Windows XP"
                            ElseIf .Version.Minor = 2 Then
                                g_OS = "Windows Server 2003"
                            Else
                                g_OS = "Unknown Windows Version"
                            End If
                        ' Every 6.x version, whatever its minor number, is reported as Windows 7.
                        Case 6
                            g_OS = "Windows 7"
                    End Select


            End Select
        End With

        Return g_OS

    End Function

    ''' <summary>
    ''' Writes an embedded component into the Windows folder when it is not already there and
    ''' registers it silently with regsvr32. Writing there needs administrator rights; a failure is
    ''' shown in a message box and True is still returned.
    ''' </summary>
    Public Function RegControl() As Boolean
        Try
            Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim myStream As IO.Stream = myAssembly.GetManifestResourceStream("VelriTo.dsoframer.ocx")

            Dim oDLLPath As String = "C:\Windows\dsoframer.ocx"
            If myStream IsNot Nothing Then
                If Not File.Exists(oDLLPath) Then File.WriteAllBytes(oDLLPath, StreamToMemory(myStream).ToArray())
                myStream.Close()
            End If

            Dim registerCmd As New System.Diagnostics.ProcessStartInfo("regsvr32", "/s " & oDLLPath)
            ' Start does not wait, so registration may still be running when this function
            ' returns.
            System.Diagnostics.Process.Start(registerCmd)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Return True


    End Function

#End Region

End Module
