Imports VelriTo
Imports Xunit

Public Class TemplateDatabaseTests

    ''' <summary>Runs a stored procedure through the program's VistaDBStoredProcs; pairs of name and Int32 value.</summary>
    Private Shared Function Proc(ByVal sDB As String, ByVal sName As String, ByVal ParamArray nameValue As Object()) As DataTable
        Dim sp As New VistaDBStoredProcs With {.ConnectionString = sDB, .StoredProcedureName = sName}
        For i As Integer = 0 To nameValue.Length - 1 Step 2
            Dim p As Object = New VistaDBStoredProcs.VistadbParams
            p.ColumnDataType = DbType.Int32
            p.Direction = If(CStr(nameValue(i)) = "@ReturnID", ParameterDirection.Output, ParameterDirection.Input)
            p.ParamName = nameValue(i)
            p.ColumnDataValue = nameValue(i + 1)
            sp.Add(p)
        Next
        Return sp.GetDataTable()
    End Function

    ''' <summary>A stored file's text.</summary>
    Private Shared Function Blob(ByVal bytes As Object) As String
        Return Text.Encoding.UTF8.GetString(CType(bytes, Byte()))
    End Function

    ' A database written from the template as Dialog1 does is at version 1.1; UpgradeDB takes it
    ' to 2.20 with the settings' defaults.
    <Fact>
    Public Sub TemplateUpgradesTo220()
        Dim sDB As String = NewDatabase()
        modConnectionString._gCN = sDB
        _SQLEdition = SQLDatabaseType.VistaDB
        Dim sql As New VistaDBSQLText With {.ConnectionString = sDB}
        sql.ExecuteNonQuery("Update DatabaseInfo Set DBGUID = '" & Guid.NewGuid().ToString & "' Where id = 1")
        Assert.Equal("1.1", GetDBVersion())
        Using answer As Timer = AnswerMessageBoxes()
            UpgradeDB(GetDBVersion())
        End Using
        Assert.Equal("2.20", GetDBVersion())
        Dim info As DataRow = RunSql(sDB, "SELECT MaxFileSize, MaxFileSizeSetting, WarnOnParseFailure, MaxPDFSize, ShowEmailTabs FROM DatabaseInfo").Rows(0)
        Assert.Equal("50,W,False,30,True", String.Join(",", info.ItemArray))
    End Sub

    ' A document goes through the program's procedures: added to a folder with its content,
    ' read back, moved, versioned into the archive and deleted.
    <Fact>
    Public Sub DocumentRoundTrip()
        Dim sDB As String = UpgradedDatabase()
        _UseVersionControl = False ' as the new database has it (another test may have left it on)
        Dim sFile As String = Path.Combine(NewDirectory(), "note.txt")
        File.WriteAllText(sFile, "first")
        Dim f As MainForm = VelriTo.My.MyProject.Forms.MainForm
        Dim id As Integer = f.InsertBinaryFile(sFile, Path.GetDirectoryName(sFile), "note", ".txt", 5, 1, Now, "first")
        f.AssignBinaryFileToCategory(id, 1)
        Dim binary As New VistaDBBinary With {.ConnectionString = sDB}
        binary.SaveBLOBToDB(id, sFile)
        Dim info As DataRow = Proc(sDB, "sp_s_GetBinaryFileInfo", "@FileID", id).Rows(0)
        Assert.Equal("note .txt 1 first", String.Join(" ", info(eBinaryFileInfoField.File_Name), info(eBinaryFileInfoField.File_Ext), info(eBinaryFileInfoField.version), Blob(info(eBinaryFileInfoField.document_blob))))

        AddFolder(sDB, "Moved")
        Dim nMoved As Integer = CInt(Value(sDB, "SELECT MAX(id) FROM Categories"))
        Proc(sDB, "sp_u_CopyOrMoveFilesToAnotherCategory", "@CopyFile", 0, "@BinaryFileID", id, "@CatID", nMoved, "@ReturnID", 0)
        Assert.Equal(CStr(nMoved), Value(sDB, "SELECT CategoryID FROM BinaryFilesToCategories WHERE binary_file_id = " & id))

        Assert.True(ArchiveBinaryFile(id))
        File.WriteAllText(sFile, "second")
        Assert.True(UpdateBinaryFile(sFile, IncrementVersionNumber("1"), 6, Now, id, nMoved, "second"))
        binary.SaveBLOBToDB(id, sFile)
        Assert.Equal("1.1 second", Value(sDB, "SELECT version FROM BinaryFileInfo") & " " & Value(sDB, "SELECT Contents FROM BinaryFileInfo"))
        Assert.Equal("first", Blob(RunSql(sDB, "SELECT document_blob FROM BinaryFilesArchive WHERE binary_file_id = " & id).Rows(0)(0)))

        Proc(sDB, "sp_d_BinaryFile", "@ID", id)
        Assert.Equal("0 0 0", String.Join(" ", From t In {"BinaryFileInfo", "BinaryFilesArchive", "BinaryFilesToCategories"} Select Value(sDB, "SELECT COUNT(*) FROM " & t)))
    End Sub

    ' The VistaDB helper shows a failed query's error once; the queries after it that succeed
    ' show none.
    <Fact>
    Public Sub AQueryAfterAFailedOneShowsNoError()
        Dim sDB As String = NewDatabase()
        Dim db As New Global.VelriTo.VistaDB With {.ConnectionString = sDB}
        Messages.Clear()
        Using answer As Timer = AnswerMessageBoxes()
            db.DBLookup("id", "NoSuchTable", "", "")
            Assert.Equal("1", db.DBLookup("id", "Categories", "id = 1", ""))
            db.ExecuteNonQuery("UPDATE Categories SET node_description = 'x' WHERE id = 1")
            Assert.Equal(1, db.GetDataTable("SELECT id FROM Categories").Rows.Count)
        End Using
        Assert.Equal(1, Messages.Count)
    End Sub

    ' An update that changes a row raises the VistaDB helper's success event.
    <Fact>
    Public Sub AnUpdateThatChangesARowRaisesTheSuccessEvent()
        Dim db As New Global.VelriTo.VistaDB With {.ConnectionString = NewDatabase()}
        Dim nRaised As Integer = 0
        AddHandler db.QueryFinishedSuccessfully, Sub() nRaised += 1
        Assert.True(db.ExecuteNonQuery("UPDATE Categories SET node_description = 'x' WHERE id = 1"))
        Assert.Equal(1, nRaised)
    End Sub

    ' A stream read in chunks whose ends split UTF-8 characters, and that gives fewer bytes than
    ' asked before its end as a pipe does, comes back as its whole text.
    <Fact>
    Public Sub AStreamReadInChunksKeepsItsSplitCharacters()
        Dim sText As String = "Grüße, €5 – naïve"
        Dim done As New Threading.ManualResetEvent(False)
        Dim binary As New VistaDBBinary(4)
        AddHandler binary.ReadStreamCompleted, Sub() done.Set()
        binary.ReadStreamAsync(New ShortReads(Text.Encoding.UTF8.GetBytes(sText)))
        Assert.True(done.WaitOne(10000))
        Assert.Equal(sText, binary.StreamContentsAsString)
    End Sub

    ''' <summary>A stream that, like a pipe, gives at most three bytes a read.</summary>
    Private Class ShortReads
        Inherits MemoryStream
        Public Sub New(ByVal bytes As Byte())
            MyBase.New(bytes)
        End Sub
        Public Overrides Function Read(ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer) As Integer
            Return MyBase.Read(buffer, offset, Math.Min(count, 3))
        End Function
    End Class

    ' A failed query of GetDataSet or GetDataTable gives Nothing and shows its error.
    <Fact>
    Public Sub AFailedDataSetOrTableQueryShowsItsError()
        Dim db As New Global.VelriTo.VistaDB With {.ConnectionString = NewDatabase()}
        Messages.Clear()
        Using answer As Timer = AnswerMessageBoxes()
            Assert.Null(db.GetDataSet("SELECT id FROM NoSuchTable"))
            Assert.Null(db.GetDataTable("SELECT id FROM NoSuchTable"))
        End Using
        Assert.Equal(2, Messages.Count)
    End Sub

    ' A file written in chunks to the row of a key column other than id replaces that row's blob.
    <Fact>
    Public Sub AChunkedFileReplacesTheBlobOfTheGivenKey()
        Dim sDB As String = NewDatabase()
        Dim sFile As String = Path.Combine(NewDirectory(), "new.txt")
        File.WriteAllText(sFile, "new")
        RunSql(sDB, "INSERT INTO BinaryFilesArchive (binary_file_id, document_blob) VALUES (7, @p0)", Text.Encoding.UTF8.GetBytes("old content"))
        Dim binary As New VistaDBBinary With {.ConnectionString = sDB}
        binary.ChunkFile2SqlBlob(sFile, 7, "binary_file_id", "BinaryFilesArchive", "document_blob", 2)
        Assert.Equal("new", Blob(RunSql(sDB, "SELECT document_blob FROM BinaryFilesArchive").Rows(0)(0)))
    End Sub

    ' A blob read in chunks from a row that has none, or from no row, writes no file.
    <Fact>
    Public Sub AChunkedReadOfARowWithoutABlobWritesNoFile()
        Dim sDB As String = NewDatabase()
        RunSql(sDB, "INSERT INTO BinaryFilesArchive (binary_file_id) VALUES (7)")
        Dim sFile As String = Path.Combine(NewDirectory(), "out.bin")
        Dim db As New Global.VelriTo.VistaDB With {.ConnectionString = sDB}
        Dim binary As New VistaDBBinary With {.ConnectionString = sDB}
        For Each id As Integer In {7, 8}
            db.SqlChunkBlob2File(sFile, id, "binary_file_id", "BinaryFilesArchive", "document_blob", 100)
            binary.SqlChunkBlob2File(sFile, id, "binary_file_id", "BinaryFilesArchive", "document_blob", 100)
        Next
        Assert.False(File.Exists(sFile))
    End Sub

    ' A saved file is stored as its own bytes and comes back whole.
    <Fact>
    Public Sub ASavedFileIsStoredAsItsBytesAndComesBackWhole()
        Dim sDB As String = UpgradedDatabase()
        Dim sFile As String = Path.Combine(NewDirectory(), "data.bin")
        File.WriteAllBytes(sFile, New Byte() {1, 2, 3})
        Dim id As Integer = VelriTo.My.MyProject.Forms.MainForm.InsertBinaryFile(sFile, Path.GetDirectoryName(sFile), "data", ".bin", 3, 1, Now, "")
        Dim binary As New VistaDBBinary With {.ConnectionString = sDB}
        binary.SaveBLOBToDB(id, sFile)
        binary.RetrieveBLOBFromDB(id, sFile & ".out")
        Dim stored As Byte() = CType(RunSql(sDB, "SELECT document_blob FROM BinaryFileInfo WHERE id = " & id).Rows(0)(0), Byte())
        Assert.Equal("1,2,3 1,2,3", String.Join(",", stored) & " " & String.Join(",", File.ReadAllBytes(sFile & ".out")))
    End Sub

    ' A version stored with a point, as a machine with an English locale writes it, is read as a
    ' decimal where the decimal mark is a comma: 1.1 becomes 1.2, not 11.1.
    <Fact>
    Public Sub VersionWithAPointIsIncrementedUnderACommaLocale()
        Dim saved As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Equal((1.2).ToString(), IncrementVersionNumber("1.1"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

End Class
