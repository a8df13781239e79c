''' <summary>
''' Builds SQL Server DDL as strings and sends it, one statement per call, to set up a database that
''' files documents and emails under a category tree with tags. CreateSQLDatabase creates the
''' database with its data and log files. CreateDefaultSchema then creates the tables first and the
''' stored procedures after them, since the procedures refer to those tables. Each function makes
''' its own SQLServer object, points it at _cnSQLServer, passes each statement to ExecuteNonQuery
''' and reports success from that object's Errors count once every statement has been sent. Tables
''' relate only through int id columns, which the procedures join and update.
''' </summary>
Module modSQLDDL

    ''' <summary>
    ''' This creates the database with a 2 MB data file that can grow to at most 10 MB, and a 1 MB
    ''' log that can grow to at most 5 MB. Growth is 10% each time, so the first data-file step is
    ''' about 0.2 MB. It returns True when oSQL.Errors is empty after the statement.
    ''' </summary>
    Public Function CreateSQLDatabase(ByVal sDBDirectory As String, ByVal sDBName As String, ByVal sConnectionString As String) As Boolean

        Dim DB_Created As Boolean = False
        Dim oSQL As SQLServer
        ' Each value is escaped for where it lands. A ']' is doubled inside the bracketed names
        ' and a single quote is doubled inside the quoted paths, so a name of Arc'2]x becomes
        ' [Arc'2]]x] as the logical name and ...Arc''2]x.mdf in the path. The directory is joined
        ' to the name with nothing between, so it must end in a path separator: C:\Data\ plus Docs
        ' gives C:\Data\Docs.mdf, but C:\Data gives C:\DataDocs.mdf.
        Dim sDML = "CREATE DATABASE [" & Replace(sDBName, "]", "]]") & "] ON PRIMARY (NAME = [" & Replace(sDBName, "]", "]]") & "],  FILENAME = '" & Replace(sDBDirectory, "'", "''") & Replace(sDBName, "'", "''") & ".mdf',  SIZE = 2MB,  MAXSIZE = 10MB,  FILEGROWTH = 10%) " & _
        " LOG ON (NAME = MyDatabase_Log,  FILENAME = '" & Replace(sDBDirectory, "'", "''") & Replace(sDBName, "'", "''") & ".ldf',  SIZE = 1MB,  MAXSIZE = 5MB,  FILEGROWTH = 10%) "

        ' The object is local to this call and shares nothing with CreateDefaultSchema, which
        ' builds its own.
        oSQL = New SQLServer
        ' CREATE DATABASE is a server-level statement, so _cnSQLServer has to open some database
        ' that already exists on the target server. It cannot open the one being created.
        oSQL.ConnectionString = _cnSQLServer
        ' The data and log files share one directory and base name and differ only in extension,
        ' so D:\Db\ with Arc gives D:\Db\Arc.mdf and D:\Db\Arc.ldf. The log's logical name is the
        ' fixed MyDatabase_Log. Logical file names only have to be unique within one database, so
        ' every database created here can use it. If a database with that name already exists, or
        ' a file already sits at either path, the statement fails.
        oSQL.ExecuteNonQuery(sDML)
        ' The result reflects only what oSQL.Errors holds after this single statement.
        If oSQL.Errors.Count = 0 Then
            DB_Created = True
        End If

        ' Nothing here catches exceptions, so an exception thrown by ExecuteNonQuery reaches the
        ' caller rather than becoming a False result.
        Return DB_Created

    End Function

    ''' <summary>
    ''' This creates every table and stored procedure on the connection held in _cnSQLServer. It
    ''' returns True only if oSQL.Errors is empty after the last statement. None of the statements
    ''' checks for an existing object, so a second run against the same database fails on every
    ''' CREATE.
    ''' </summary>
    Public Function CreateDefaultSchema(ByVal sDBName As String, ByVal sConnectionString As String) As Boolean

        Dim DB_Created As Boolean = False
        ' Starting empty lets the first table be built purely by appending. Every later statement
        ' starts with a plain assignment instead, which discards the previous text so that no
        ' statement is sent a second time.
        Dim sDDL As String = ""
        Dim oSQL As SQLServer

        ' One SQLServer object carries every statement below, so all tables and procedures are
        ' created through the same connection, and the final Errors check looks at this one
        ' object.
        oSQL = New SQLServer
        oSQL.ConnectionString = _cnSQLServer

        ' The tables are created in the database the connection opens.
        sDDL = sDDL & "CREATE TABLE [dbo].[BinaryEmailInfo]( " & vbCrLf
        ' Each fragment ends in a space and vbCrLf so that neighbouring pieces never run together
        ' into one token. In the procedures the line breaks are stored with the definition, which
        ' keeps it readable when scripted back out. IDENTITY(1,1) on every table's id means values
        ' start at 1 and rise by 1, and these are the numbers that link tables and OUT parameters
        ' pass around.
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sDDL = sDDL & "[Subject] [varchar](250) NULL, " & vbCrLf
        sDDL = sDDL & "[Description] [varchar](250) NULL, " & vbCrLf
        sDDL = sDDL & "[File_Name] [varchar](250) NULL, " & vbCrLf
        ' The column takes at most 10 characters, while sp_i_BinaryEmailInfo accepts
        ' @FileExtension up to 250. Under the usual ANSI_WARNINGS ON setting, an extension of 11
        ' or more characters is therefore rejected at the insert.
        sDDL = sDDL & "[File_Ext] [varchar](10) NULL, " & vbCrLf
        sDDL = sDDL & "[Date_Uploaded] [smalldatetime] NULL, " & vbCrLf
        ' The column is bigint, but every procedure here that writes file_size takes @FileSize as
        ' Int. Sizes passed through them therefore stay within Int's limit of 2,147,483,647 bytes,
        ' just under 2 GB.
        sDDL = sDDL & "[file_size] [bigint] NULL, " & vbCrLf
        sDDL = sDDL & "[version] [varchar](10) NULL, " & vbCrLf
        ' smalldatetime stores whole minutes only, so seconds from a file's timestamp are rounded
        ' to the nearest minute. Its range is also narrower than datetime's.
        sDDL = sDDL & "[FileCreationDateTime] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[date_last_modified] [smalldatetime] NULL, " & vbCrLf
        ' No procedure in this schema writes document_blob for BinaryEmailInfo, so email rows made
        ' by sp_i_BinaryEmailInfo hold NULL here.
        sDDL = sDDL & "[document_blob] [image] NULL, " & vbCrLf
        sDDL = sDDL & "[HashData] [varchar](250) NULL, " & vbCrLf
        sDDL = sDDL & "[Contents] [text] NULL, " & vbCrLf
        ' FromEmail, ReceivedOrSentDate, recipients and hasAttachments are read by
        ' sp_s_AllEmailFiles and sp_s_EmailFilesToCategories. No procedure here writes them, so
        ' rows made by sp_i_BinaryEmailInfo return NULL in all four.
        sDDL = sDDL & "[FromEmail] [varchar](100) NULL, " & vbCrLf
        sDDL = sDDL & "[ReceivedOrSentDate] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[recipients] [text] NULL, " & vbCrLf
        sDDL = sDDL & "[hasAttachments] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_BinaryEmailInfo] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        ' Every option in this WITH clause is SQL Server's own default, so the clause spells out
        ' the index settings without changing them. The same clause appears on every table.
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        ' TEXTIMAGE_ON appears only on tables that have text or image columns. SQL Server rejects
        ' it on a table with none, which is why the link and lookup tables end at ON [PRIMARY].
        sDDL = sDDL & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE TABLE [dbo].[BinaryFileInfo]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sDDL = sDDL & "[Title] [varchar](250) NULL, " & vbCrLf
        ' Description here is text, while BinaryEmailInfo.Description is varchar(250), so a value
        ' longer than 250 characters fits in this table but not in that one.
        sDDL = sDDL & "[Description] [text] NULL, " & vbCrLf
        sDDL = sDDL & "[File_Name] [varchar](250) NULL, " & vbCrLf
        ' sp_i_BinaryFileInfo accepts 20 characters to match. sp_s_BinaryFileID, however, declares
        ' @FileExtension as VarChar(10), and SQL Server cuts a longer argument down to the
        ' parameter's length without an error. An extension of 11 to 20 characters is therefore
        ' stored in full but never equals the shortened search value.
        sDDL = sDDL & "[File_Ext] [varchar](20) NULL, " & vbCrLf
        sDDL = sDDL & "[Date_Uploaded] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[file_size] [bigint] NULL, " & vbCrLf
        sDDL = sDDL & "[version] [varchar](10) NULL, " & vbCrLf
        sDDL = sDDL & "[FileCreationDateTime] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[date_last_modified] [smalldatetime] NULL, " & vbCrLf
        ' No procedure here writes document_blob or Thumbnail in BinaryFileInfo.
        ' sp_s_GetBinaryFileInfo is the one procedure that returns them, through SELECT *.
        sDDL = sDDL & "[document_blob] [image] NULL, " & vbCrLf
        ' BinaryFileInfo holds at most 20 characters of HashData. sp_i_BinaryFileInfo declares its
        ' parameter with the same width.
        sDDL = sDDL & "[HashData] [varchar](20) NULL, " & vbCrLf
        sDDL = sDDL & "[Thumbnail] [image] NULL, " & vbCrLf
        sDDL = sDDL & "[Contents] [text] NULL, " & vbCrLf
        sDDL = sDDL & "[URL] [varchar](250) NULL, " & vbCrLf
        sDDL = sDDL & "[WhatsChanged] [text] NULL, " & vbCrLf
        sDDL = sDDL & "[OriginalFileLocation] [varchar](250) NULL, " & vbCrLf
        ' No procedure in this schema writes added_by, so rows created by sp_i_BinaryFileInfo hold
        ' NULL here.
        sDDL = sDDL & "[added_by] [varchar](50) NULL, " & vbCrLf
        ' sp_u_BinaryFileSetDeleted sets deleted, date_deleted and deleted_by together, and the
        ' row stays in the table. Only readers that test deleted, such as
        ' sp_s_BinaryFileInfoToCategories, hide it.
        sDDL = sDDL & "[deleted] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[deleted_by] [varchar](50) NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_BinaryFileInfo] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE TABLE [dbo].[BinaryFileInfo_Access]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' Because the column is NOT NULL, calling sp_i_BinaryFileInfo_Access with a NULL
        ' @windowslogin fails instead of adding a row without a login.
        sDDL = sDDL & "[windows_login] [varchar](50) NOT NULL, " & vbCrLf
        ' binaryfileinfo_id is nullable, and nothing checks it against BinaryFileInfo, so access
        ' rows remain after their file row has been deleted.
        sDDL = sDDL & "[binaryfileinfo_id] [int] NULL, " & vbCrLf
        sDDL = sDDL & "[access_date] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_BinaryFileInfo_Access] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE TABLE [dbo].[BinaryFilesArchive]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' binary_file_id holds the BinaryFileInfo.id of the live file. One file can have many
        ' archive rows, each with its own id.
        sDDL = sDDL & "[binary_file_id] [int] NOT NULL, " & vbCrLf
        sDDL = sDDL & "[Title] [varchar](250) NULL, " & vbCrLf
        sDDL = sDDL & "[Description] [text] NULL, " & vbCrLf
        sDDL = sDDL & "[File_Name] [varchar](250) NULL, " & vbCrLf
        ' This matches the VarChar(10) width of @FileExt in sp_i_BinaryFilesArchive.
        ' BinaryFileInfo allows 20 characters, so a 15-character extension copied from there is
        ' cut to its first 10 characters when passed to that parameter.
        sDDL = sDDL & "[File_Ext] [varchar](10) NULL, " & vbCrLf
        sDDL = sDDL & "[Date_Uploaded] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[file_size] [bigint] NULL, " & vbCrLf
        sDDL = sDDL & "[version] [varchar](10) NULL, " & vbCrLf
        sDDL = sDDL & "[FileCreationDateTime] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[date_last_modified] [smalldatetime] NULL, " & vbCrLf
        ' date_archived is whatever the caller passes as @DateArchived. It is not filled from the
        ' server clock.
        sDDL = sDDL & "[date_archived] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[document_blob] [image] NULL, " & vbCrLf
        sDDL = sDDL & "[Contents] [text] NULL, " & vbCrLf
        sDDL = sDDL & "[URL] [varchar](250) NULL, " & vbCrLf
        sDDL = sDDL & "[WhatsChanged] [text] NULL, " & vbCrLf
        ' The archive has no HashData, Thumbnail or added_by column, and sp_i_BinaryFilesArchive
        ' takes no value for OriginalFileLocation, so archived versions keep less than the live
        ' row does.
        sDDL = sDDL & "[OriginalFileLocation] [varchar](250) NULL, " & vbCrLf
        sDDL = sDDL & "[deleted] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[deleted_by] [varchar](50) NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_BinaryFilesArchive] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' One row links one file to one category, so a file filed in several categories has
        ' several rows. sp_i_BinaryFilesToCategories and sp_u_CopyOrMoveFilesToAnotherCategory add
        ' rows. sp_d_BinaryFile, sp_u_DeleteFilesBinaryFilesToCategories and
        ' sp_u_BinaryFilesToCategoriesDelete remove them.
        sDDL = "CREATE TABLE [dbo].[BinaryFilesToCategories]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sDDL = sDDL & "[binary_file_id] [int] NOT NULL, " & vbCrLf
        sDDL = sDDL & "[CategoryID] [int] NOT NULL, " & vbCrLf
        ' Only sp_u_BinaryFileSetDeleted writes this flag, and none of the procedures here test
        ' it. Readers that skip deleted items test BinaryFileInfo.deleted or Categories.deleted
        ' instead.
        sDDL = sDDL & "[deleted] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[deleted_by] [varchar](50) NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_BinaryFilesToCategories] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Each row is a tree node whose parent_id holds the id of its parent row. The tree exists
        ' only through that column; no row stores its depth or its path.
        sDDL = "CREATE TABLE [dbo].[Categories]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' parent_id 0 marks a top-level node. sp_i_TopLevelNode, sp_u_CategoryToTopLevelNode and
        ' sp_DeleteAllData write 0 here. Because IDENTITY(1,1) starts at 1, no real category ever
        ' has id 0.
        sDDL = sDDL & "[parent_id] [int] NULL, " & vbCrLf
        sDDL = sDDL & "[node_text] [varchar](250) NULL, " & vbCrLf
        sDDL = sDDL & "[node_description] [varchar](100) NULL, " & vbCrLf
        ' sp_i_Categories, sp_i_SubNode and sp_i_TopLevelNode set this column, sp_u_NodeImage
        ' changes it, and the row that sp_DeleteAllData inserts gets a fixed value.
        sDDL = sDDL & "[node_image_index] [int] NULL, " & vbCrLf
        ' No procedure here writes isChecked, so rows created by these procedures return NULL for
        ' it from sp_s_TreeViewNodes.
        sDDL = sDDL & "[isChecked] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[isRadioButton] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[isCheckBox] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[Sign_Image_Index] [int] NULL, " & vbCrLf
        ' sp_s_TreeViewNodes, sp_s_CategoryExistsUnderNode, sp_s_CategoryExistsUnderNodee and
        ' sp_s_GetCategoryIdByFileName treat both 0 and NULL as not deleted.
        ' sp_s_FindNodeByNodeText, sp_s_GetCategoriesForParentID and sp_s_CategoriesByGroupID
        ' ignore the flag entirely.
        sDDL = sDDL & "[deleted] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[deleted_by] [varchar](50) NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_Categories] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Each row grants a category to a group by an id pair. sp_s_CategoriesByGroupID is the
        ' only reader, and no procedure here inserts rows, so that reader returns nothing on a
        ' freshly created schema.
        sDDL = "CREATE TABLE [dbo].[CategoryPermissions]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sDDL = sDDL & "[category_id] [int] NOT NULL, " & vbCrLf
        sDDL = sDDL & "[group_id] [int] NOT NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_CategoryPermissions] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)


        sDDL = "CREATE TABLE [dbo].[ColumnDisplay]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' Fifty characters is the same width as @ColumnName in sp_UpdateColumnWidth, so that
        ' procedure can match any stored name in full.
        sDDL = sDDL & "[ColumnName] [varchar](50) NULL, " & vbCrLf
        sDDL = sDDL & "[HeaderText] [varchar](50) NULL, " & vbCrLf
        sDDL = sDDL & "[ColumnWidth] [int] NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_ColumnDisplay] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE TABLE [dbo].[DatabaseInfo]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' nchar is fixed-width Unicode, so a stored '1.0' comes back padded with seven trailing
        ' spaces to 10 characters. This matters to code outside SQL that compares it with an
        ' unpadded string.
        sDDL = sDDL & "[DBVersion] [nchar](10) NULL, " & vbCrLf
        sDDL = sDDL & "[UserLogin] [varchar](25) NULL, " & vbCrLf
        sDDL = sDDL & "[UserPassword] [varchar](25) NULL, " & vbCrLf
        sDDL = sDDL & "[VersionControl] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[ScanningDevice] [varchar](50) NULL, " & vbCrLf
        sDDL = sDDL & "[BackupLocation] [varchar](250) NULL, " & vbCrLf
        ' The value is stored as text rather than uniqueidentifier, so lookups on it are string
        ' comparisons and depend on the case and format of the stored value.
        sDDL = sDDL & "[DBGUID] [varchar](100) NULL, " & vbCrLf
        sDDL = sDDL & "[MaxFileSize] [int] NULL, " & vbCrLf
        ' This column holds a single character.
        sDDL = sDDL & "[MaxFileSizeSetting] [varchar](1) NULL, " & vbCrLf
        sDDL = sDDL & "[WarnOnParseFailure] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_DatabaseInfo] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE TABLE [dbo].[EmailAttachmentsToBinaryFiles]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' sp_i_EmailAttachmentToBinaryFile and sp_s_BinaryEmailInfoToBinaryFile refer to this
        ' column by exactly this spelling. Renaming it means changing both procedures in the same
        ' run.
        sDDL = sDDL & "[binary_fille_id] [int] NULL, " & vbCrLf
        ' email_file_id holds a BinaryEmailInfo.id. sp_s_BinaryEmailInfoToBinaryFile and
        ' sp_s_EmailAttachmentExistsForFile join on it.
        sDDL = sDDL & "[email_file_id] [int] NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_EmailAttachmentsToBinaryFiles] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE TABLE [dbo].[EmailFilesToCategories]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' sp_s_EmailFilesToCategories reads this table and sp_DeleteAllData empties it, but no
        ' procedure in this schema inserts into it.
        sDDL = sDDL & "[email_file_id] [int] NULL, " & vbCrLf
        sDDL = sDDL & "[CategoryID] [int] NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_EmailFilesToCategories] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE TABLE [dbo].[Tags]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' Tag names are limited to 60 characters, the width that sp_i_Tags and sp_u_Tag declare
        ' for @TagName. There is no unique constraint, so the same name can exist under two ids.
        sDDL = sDDL & "[TagName] [varchar](60) NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_Tags] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE TABLE [dbo].[TagsToBinaryEmails]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' sp_AddEdit_EmailTag writes these rows, sp_s_TagsForEmail reads them, and sp_d_Tag clears
        ' them for a removed tag.
        sDDL = sDDL & "[TagID] [int] NULL, " & vbCrLf
        sDDL = sDDL & "[BinaryEmailID] [int] NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_TagsToBinaryEmails] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Nothing here prevents the same tag from being linked to a file twice. sp_AddEdit_Tag
        ' looks for an existing link before inserting, but sp_i_TagForDocument inserts without
        ' checking.
        sDDL = "CREATE TABLE [dbo].[TagsToBinaryFiles]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' Both ids are required here, unlike TagsToBinaryEmails, where either can be NULL.
        sDDL = sDDL & "[TagID] [int] NOT NULL, " & vbCrLf
        sDDL = sDDL & "[BinaryFileID] [int] NOT NULL, " & vbCrLf
        sDDL = sDDL & "[deleted] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "[deleted_by] [varchar](50) NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_TagsToBinaryFiles] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Only sp_RecordUserLogin and sp_RecordUserLogOff write to this table, and no procedure in
        ' this schema reads it.
        sDDL = "CREATE TABLE [dbo].[UserAccessLog]( " & vbCrLf
        sDDL = sDDL & "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' Every log row needs a login. The procedures below write 1 into only one of the two
        ' flags.
        sDDL = sDDL & "[windows_login] [varchar](50) NOT NULL, " & vbCrLf
        sDDL = sDDL & "[logged_on] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[logged_off] [bit] NULL, " & vbCrLf
        sDDL = sDDL & "[access_date] [smalldatetime] NULL, " & vbCrLf
        sDDL = sDDL & "CONSTRAINT [PK_UserAccessLog] PRIMARY KEY CLUSTERED  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "[id] ASC " & vbCrLf
        sDDL = sDDL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & ") ON [PRIMARY] " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)


        ' CREATE PROCEDURE has to be the first statement in its batch. That is why every procedure
        ' starts a fresh sDDL and goes out in its own ExecuteNonQuery. If two procedure texts were
        ' joined into one call, SQL Server would reject the second CREATE.
        sDDL = "CREATE PROCEDURE [dbo].[sp_AddEdit_EmailTag]  " & vbCrLf
        ' The tables above already exist, so SQL Server checks each procedure's column names when
        ' the procedure is created. A misspelled column makes that CREATE PROCEDURE fail now
        ' rather than at the first call; only a missing table would be deferred.
        sDDL = sDDL & "@BinaryEmailID Int,@TagID Int,@NewPKID Int OUT,@isChecked Bit " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        ' The variable is left NULL when the lookup below finds no row, because a scalar subquery
        ' with no rows yields NULL.
        sDDL = sDDL & "DECLARE @TagsToBinaryEmailsID int; " & vbCrLf
        ' A SET from a subquery raises an error when the subquery returns more than one row.
        ' Nothing in TagsToBinaryEmails prevents duplicate TagID/BinaryEmailID pairs, so once a
        ' pair has been inserted twice, this procedure fails for that pair.
        sDDL = sDDL & "SET @TagsToBinaryEmailsID = (SELECT id From TagsToBinaryEmails Where TagID = @TagID and BinaryEmailID = @BinaryEmailID); " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        ' When no link exists, a row is inserted whatever @isChecked holds. @NewPKID is set only
        ' on this path. When the link already exists, the OUT parameter keeps whatever value the
        ' caller passed in.
        sDDL = sDDL & "IF (@TagsToBinaryEmailsID IS NULL) " & vbCrLf
        sDDL = sDDL & "Begin " & vbCrLf
        sDDL = sDDL & "Insert Into TagsToBinaryEmails (TagID, BinaryEmailID) Values (@TagID, @BinaryEmailID); " & vbCrLf
        sDDL = sDDL & "SET @NewPKID = SCOPE_IDENTITY();  " & vbCrLf
        sDDL = sDDL & "End " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        ' With @isChecked 0 and a link present, the link is removed. With @isChecked 1 and a link
        ' present, neither branch runs and the call changes nothing.
        sDDL = sDDL & "IF (@TagsToBinaryEmailsID IS NOT NULL) AND (@isChecked = 0) " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' Matching on the pair rather than on @TagsToBinaryEmailsID removes every row that holds
        ' that TagID and BinaryEmailID.
        sDDL = sDDL & "DELETE FROM TagsToBinaryEmails WHERE TagID = @TagID AND BinaryEmailID = @BinaryEmailID; " & vbCrLf
        sDDL = sDDL & "End " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)


        ' The logic is the same as sp_AddEdit_EmailTag, applied to TagsToBinaryFiles with a file
        ' id in place of an email id.
        sDDL = "CREATE PROCEDURE [dbo].[sp_AddEdit_Tag] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID Int,@TagID Int,@NewPKID Int OUT,@isChecked Bit " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DECLARE @TagsToBinaryFilesID int; " & vbCrLf
        sDDL = sDDL & "SET @TagsToBinaryFilesID = (SELECT id From TagsToBinaryFiles Where TagID = @TagID and BinaryFileID = @BinaryFileID); " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "IF (@TagsToBinaryFilesID IS NULL) " & vbCrLf
        sDDL = sDDL & "Begin " & vbCrLf
        ' The new link gets NULL in deleted, date_deleted and deleted_by.
        sDDL = sDDL & "Insert Into TagsToBinaryFiles (TagID, BinaryFileID) Values (@TagID, @BinaryFileID); " & vbCrLf
        sDDL = sDDL & "SET @NewPKID = SCOPE_IDENTITY();  " & vbCrLf
        sDDL = sDDL & "End " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "IF (@TagsToBinaryFilesID IS NOT NULL) AND (@isChecked = 0) " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' Unchecking removes the link row outright rather than setting its deleted flag.
        sDDL = sDDL & "DELETE FROM TagsToBinaryFiles WHERE TagID = @TagID AND BinaryFileID = @BinaryFileID; " & vbCrLf
        sDDL = sDDL & "End " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)


        sDDL = "CREATE PROCEDURE [dbo].[sp_d_BinaryFile] " & vbCrLf
        ' Callers pass the BinaryFileInfo.id, and the same number selects the file's archive rows,
        ' category links and tag links below.
        sDDL = sDDL & "@id Int " & vbCrLf
        sDDL = sDDL & "/* " & vbCrLf
        sDDL = sDDL & "@id Int, @windowslogin VarChar(50) " & vbCrLf
        sDDL = sDDL & "*/ " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        ' No foreign keys are declared anywhere in this schema, so these deletes succeed in any
        ' order. Links are removed only where a statement names them.
        ' EmailAttachmentsToBinaryFiles rows that point at this file stay.
        sDDL = sDDL & "DELETE FROM BinaryFileInfo Where id = @id " & vbCrLf
        ' Archive rows are matched on binary_file_id, the live file's id, so every archived
        ' version of the file is removed whatever its own id is.
        sDDL = sDDL & "DELETE FROM BinaryFilesArchive Where binary_file_id = @id " & vbCrLf
        sDDL = sDDL & "DELETE FROM BinaryFilesToCategories Where binary_file_id = @id " & vbCrLf
        sDDL = sDDL & "DELETE FROM TagsToBinaryFiles Where BinaryFileID = @id " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "/* " & vbCrLf
        sDDL = sDDL & "UPDATE BinaryFileInfo SET deleted = 1, deleted_by = @windowslogin, date_deleted = GETDATE() Where id = @id " & vbCrLf
        sDDL = sDDL & "UPDATE BinaryFilesArchive SET deleted = 1, deleted_by = @windowslogin, date_deleted = GETDATE() Where binary_file_id = @id " & vbCrLf
        sDDL = sDDL & "UPDATE BinaryFilesToCategories SET deleted = 1, deleted_by = @windowslogin, date_deleted = GETDATE() Where binary_file_id = @id " & vbCrLf
        sDDL = sDDL & "UPDATE TagsToBinaryFiles SET deleted = 1, deleted_by = @windowslogin, date_deleted = GETDATE() Where BinaryFileID = @id " & vbCrLf
        sDDL = sDDL & "*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)


        ' The two ids are independent, so the caller must pass an email id and a link id that
        ' belong together. The link row is matched by its own id, not by email_file_id.
        sDDL = "CREATE PROCEDURE [dbo].[sp_d_EmailAttachment] " & vbCrLf
        sDDL = sDDL & "@BinaryEmailID Int,@EmailAttachmentsID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' The email row's tag links in TagsToBinaryEmails and its category links in
        ' EmailFilesToCategories are not removed here.
        sDDL = sDDL & "DELETE FROM BinaryEmailInfo " & vbCrLf
        sDDL = sDDL & "WHERE " & vbCrLf
        sDDL = sDDL & "id = @BinaryEmailID " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM EmailAttachmentsToBinaryFiles " & vbCrLf
        sDDL = sDDL & "WHERE " & vbCrLf
        sDDL = sDDL & "id = @EmailAttachmentsID " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Links are removed before the tag. Because no foreign keys exist, the order only affects
        ' what remains if a later statement fails.
        sDDL = "CREATE PROCEDURE [dbo].[sp_d_Tag] " & vbCrLf
        sDDL = sDDL & "@id Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "DELETE FROM TagsToBinaryFiles Where TagID = @id " & vbCrLf
        sDDL = sDDL & "DELETE FROM TagsToBinaryEmails Where TagID = @id " & vbCrLf
        ' Once the tag row is gone, sp_s_TagsForDocument and sp_s_TagsForEmail could not show its
        ' links anyway, since both inner-join Tags. Deleting the links keeps the two link tables
        ' free of an id that matches nothing.
        sDDL = sDDL & "DELETE FROM Tags Where id = @id " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Every tag link of one file is cleared in a single call, whereas sp_AddEdit_Tag removes
        ' one tag at a time. The Tags rows themselves stay for other files.
        sDDL = "CREATE PROCEDURE [dbo].[sp_d_TagForDocument] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "DELETE FROM TagsToBinaryFiles " & vbCrLf
        sDDL = sDDL & "Where BinaryFileID=@BinaryFileID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' The filing tables are emptied, and Categories is left holding one top-level node.
        sDDL = "CREATE PROCEDURE [dbo].[sp_DeleteAllData] " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sDDL = sDDL & "-- interfering with SELECT statements. " & vbCrLf
        sDDL = sDDL & "SET NOCOUNT ON; " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "-- Insert statements for procedure here " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "/* " & vbCrLf
        sDDL = sDDL & "You can't alter the existing columns for identity. " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "You have 2 options, " & vbCrLf
        sDDL = sDDL & "  " & vbCrLf
        sDDL = sDDL & "1. Create a new table with identity & drop the existing table " & vbCrLf
        sDDL = sDDL & "  " & vbCrLf
        sDDL = sDDL & "2. Create a new column with identity & drop the existing column " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "*/ " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        ' DELETE does not reset IDENTITY seeds. After this procedure runs, new rows continue from
        ' the last id handed out, so the category inserted below does not get id 1.
        ' CategoryPermissions, ColumnDisplay, DatabaseInfo, UserAccessLog and
        ' BinaryFileInfo_Access are not cleared.
        sDDL = sDDL & "DELETE FROM BinaryFileInfo; " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM BinaryFilesArchive " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM BinaryFilesToCategories " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM Categories " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM BinaryEmailInfo " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM EmailAttachmentsToBinaryFiles " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM Tags " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM TagsToBinaryFiles " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM BinaryEmailInfo " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM EmailFilesToCategories " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "DELETE FROM TagsToBinaryEmails " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        ' parent_id 0 places this row at the top level of the category tree. It is the only row
        ' Categories holds once the procedure finishes.
        sDDL = sDDL & "Insert Into Categories (parent_id, node_text, node_image_index)  " & vbCrLf
        sDDL = sDDL & "Values " & vbCrLf
        ' Only parent_id, node_text and node_image_index are given, so node_description, the three
        ' check and button flags, Sign_Image_Index and deleted are NULL for this node.
        sDDL = sDDL & "(0, '~ Unfiled Documents',138); " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)


        ' Adds one email row and returns its new id through @ID.
        sDDL = "CREATE PROCEDURE [dbo].[sp_i_BinaryEmailInfo] " & vbCrLf
        sDDL = sDDL & "@ID Int OUT " & vbCrLf
        sDDL = sDDL & ",@FullFileName VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@FileNameOnly VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@FileExtension VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@FileSize Int " & vbCrLf
        sDDL = sDDL & ",@VersionNo VarChar(10) " & vbCrLf
        ' @DateUploaded arrives as DateTime, but the column is smalldatetime, so the insert rounds
        ' it to the minute: 10:15:29 becomes 10:15 and 10:15:30 becomes 10:16. A date outside
        ' smalldatetime's range of 1900-01-01 through 2079-06-06 makes the insert fail.
        sDDL = sDDL & ",@DateUploaded DateTime " & vbCrLf
        ' This parameter is declared SmallDateTime, so the rounding happens when the argument is
        ' bound, before the insert runs.
        sDDL = sDDL & ",@FileCreationDateTime SmallDateTime " & vbCrLf
        sDDL = sDDL & ",@HashData VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@TextContent Text " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' Description and date_last_modified are not in the list, so they stay NULL for the new
        ' email row.
        sDDL = sDDL & "Insert Into BinaryEmailInfo  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "Subject " & vbCrLf
        sDDL = sDDL & ",file_name " & vbCrLf
        sDDL = sDDL & ",file_ext " & vbCrLf
        sDDL = sDDL & ",file_size " & vbCrLf
        sDDL = sDDL & ",version " & vbCrLf
        sDDL = sDDL & ",date_uploaded " & vbCrLf
        sDDL = sDDL & ",FileCreationDateTime " & vbCrLf
        sDDL = sDDL & ",Contents " & vbCrLf
        sDDL = sDDL & ",HashData " & vbCrLf
        sDDL = sDDL & ") " & vbCrLf
        sDDL = sDDL & "VALUES " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        ' VALUES are matched to the column list by position, not by name. @FullFileName is stored
        ' in Subject and @FileNameOnly in file_name, and Contents is listed before HashData to
        ' line up with @TextContent before @HashData.
        sDDL = sDDL & "@FullFileName " & vbCrLf
        sDDL = sDDL & ",@FileNameOnly " & vbCrLf
        sDDL = sDDL & ",@FileExtension " & vbCrLf
        sDDL = sDDL & ",@FileSize " & vbCrLf
        sDDL = sDDL & ",@VersionNo " & vbCrLf
        sDDL = sDDL & ",@DateUploaded " & vbCrLf
        sDDL = sDDL & ",@FileCreationDateTime " & vbCrLf
        sDDL = sDDL & ",@TextContent " & vbCrLf
        sDDL = sDDL & ",@HashData " & vbCrLf
        sDDL = sDDL & ") " & vbCrLf
        ' SCOPE_IDENTITY returns the id generated by this procedure's own insert. An insert made
        ' by a trigger on the table cannot change it, which @@IDENTITY would allow.
        sDDL = sDDL & "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Adds one file row and returns its new id through @ID.
        sDDL = "CREATE PROCEDURE [dbo].[sp_i_BinaryFileInfo] " & vbCrLf
        sDDL = sDDL & "@ID Int OUT " & vbCrLf
        sDDL = sDDL & ",@FullFileName VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@FileNameOnly VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@FileExtension VarChar(20) " & vbCrLf
        sDDL = sDDL & ",@FileSize Int " & vbCrLf
        sDDL = sDDL & ",@VersionNo VarChar(10) " & vbCrLf
        sDDL = sDDL & ",@DateUploaded DateTime " & vbCrLf
        sDDL = sDDL & ",@FileCreationDateTime SmallDateTime " & vbCrLf
        sDDL = sDDL & ",@HashData VarChar(20) " & vbCrLf
        sDDL = sDDL & ",@TextContent Text " & vbCrLf
        sDDL = sDDL & ",@URL VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@WhatsChanged Text " & vbCrLf
        sDDL = sDDL & ",@OriginalFileLocation VarChar(250) " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' date_last_modified, added_by and deleted are not listed, so a new file starts with them
        ' NULL. date_last_modified first gets a value from sp_u_BinaryFileInfo.
        sDDL = sDDL & "Insert Into BinaryFileInfo  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "title " & vbCrLf
        sDDL = sDDL & ",file_name " & vbCrLf
        sDDL = sDDL & ",file_ext " & vbCrLf
        sDDL = sDDL & ",file_size " & vbCrLf
        sDDL = sDDL & ",version " & vbCrLf
        sDDL = sDDL & ",date_uploaded " & vbCrLf
        sDDL = sDDL & ",FileCreationDateTime " & vbCrLf
        sDDL = sDDL & ",Contents " & vbCrLf
        sDDL = sDDL & ",HashData " & vbCrLf
        sDDL = sDDL & ",URL " & vbCrLf
        sDDL = sDDL & ",WhatsChanged " & vbCrLf
        sDDL = sDDL & ",OriginalFileLocation " & vbCrLf
        sDDL = sDDL & ") " & vbCrLf
        sDDL = sDDL & "VALUES " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        ' By position, @FullFileName fills title and @FileNameOnly fills file_name. Description,
        ' Thumbnail and document_blob are not set here and stay NULL.
        sDDL = sDDL & "@FullFileName " & vbCrLf
        sDDL = sDDL & ",@FileNameOnly " & vbCrLf
        sDDL = sDDL & ",@FileExtension " & vbCrLf
        sDDL = sDDL & ",@FileSize " & vbCrLf
        sDDL = sDDL & ",@VersionNo " & vbCrLf
        sDDL = sDDL & ",@DateUploaded " & vbCrLf
        sDDL = sDDL & ",@FileCreationDateTime " & vbCrLf
        sDDL = sDDL & ",@TextContent " & vbCrLf
        sDDL = sDDL & ",@HashData " & vbCrLf
        sDDL = sDDL & ",@URL " & vbCrLf
        sDDL = sDDL & ",@WhatsChanged " & vbCrLf
        sDDL = sDDL & ",@OriginalFileLocation " & vbCrLf
        sDDL = sDDL & ") " & vbCrLf
        sDDL = sDDL & "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_i_BinaryFileInfo_Access] " & vbCrLf
        sDDL = sDDL & "-- Add the parameters for the stored procedure here " & vbCrLf
        ' The login is declared first and the id second, so a caller that binds by position must
        ' follow that order.
        sDDL = sDDL & "@windowslogin VarChar(50), @id int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sDDL = sDDL & "-- interfering with SELECT statements. " & vbCrLf
        sDDL = sDDL & "SET NOCOUNT ON; " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "INSERT INTO BinaryFileInfo_Access " & vbCrLf
        sDDL = sDDL & "([windows_login] " & vbCrLf
        sDDL = sDDL & ",[binaryfileinfo_id] " & vbCrLf
        sDDL = sDDL & ",[access_date]) " & vbCrLf
        sDDL = sDDL & "VALUES " & vbCrLf
        sDDL = sDDL & "(@windowslogin " & vbCrLf
        sDDL = sDDL & ",@id " & vbCrLf
        ' GETDATE takes the database server's clock, not the client's.
        sDDL = sDDL & ",GETDATE()) " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Copies one version of a file into the archive and returns the archive row's id through
        ' @ID.
        sDDL = "CREATE PROCEDURE [dbo].[sp_i_BinaryFilesArchive] " & vbCrLf
        sDDL = sDDL & "@ID Int OUT " & vbCrLf
        ' @BinaryFileID is the live file's id and goes into binary_file_id. It is not the id
        ' returned in @ID.
        sDDL = sDDL & ",@BinaryFileID Int " & vbCrLf
        sDDL = sDDL & ",@Title VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@Description Text " & vbCrLf
        sDDL = sDDL & ",@FileName VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@FileExt VarChar(10) " & vbCrLf
        ' This is declared SmallDateTime, unlike the DateTime used by the two main insert
        ' procedures, so rounding to the minute happens when the call binds the value.
        sDDL = sDDL & ",@DateUploaded SmallDateTime " & vbCrLf
        sDDL = sDDL & ",@FileSize Int " & vbCrLf
        sDDL = sDDL & ",@Version VarChar(10) " & vbCrLf
        sDDL = sDDL & ",@FileCreationDateTime SmallDateTime " & vbCrLf
        sDDL = sDDL & ",@DateLastModified SmallDateTime " & vbCrLf
        sDDL = sDDL & ",@Picture Image " & vbCrLf
        sDDL = sDDL & ",@DateArchived SmallDateTime " & vbCrLf
        sDDL = sDDL & ",@Contents Text " & vbCrLf
        sDDL = sDDL & ",@URL VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@WhatsChanged Text " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "INSERT INTO BinaryFilesArchive  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "binary_file_id " & vbCrLf
        sDDL = sDDL & ", Title " & vbCrLf
        sDDL = sDDL & ", Description " & vbCrLf
        sDDL = sDDL & ", file_name " & vbCrLf
        sDDL = sDDL & ", file_ext " & vbCrLf
        sDDL = sDDL & ", date_uploaded " & vbCrLf
        sDDL = sDDL & ", file_size " & vbCrLf
        sDDL = sDDL & ", version	 " & vbCrLf
        sDDL = sDDL & ", FileCreationDateTime " & vbCrLf
        sDDL = sDDL & ", date_last_modified " & vbCrLf
        sDDL = sDDL & ", date_archived  " & vbCrLf
        sDDL = sDDL & ", Contents  " & vbCrLf
        ' document_blob is paired with @Picture by position. date_archived and Contents come
        ' before it in both lists, so reordering either list moves the blob into the wrong column.
        sDDL = sDDL & ", document_blob " & vbCrLf
        sDDL = sDDL & ", URL " & vbCrLf
        sDDL = sDDL & ", WhatsChanged " & vbCrLf
        sDDL = sDDL & ")  " & vbCrLf
        sDDL = sDDL & "VALUES  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "@BinaryFileID " & vbCrLf
        sDDL = sDDL & ", @Title " & vbCrLf
        sDDL = sDDL & ", @Description " & vbCrLf
        sDDL = sDDL & ", @FileName " & vbCrLf
        sDDL = sDDL & ", @FileExt " & vbCrLf
        sDDL = sDDL & ", @DateUploaded " & vbCrLf
        sDDL = sDDL & ", @FileSize " & vbCrLf
        sDDL = sDDL & ", @Version " & vbCrLf
        sDDL = sDDL & ", @FileCreationDateTime " & vbCrLf
        sDDL = sDDL & ", @DateLastModified " & vbCrLf
        sDDL = sDDL & ", @DateArchived " & vbCrLf
        sDDL = sDDL & ", @Contents  " & vbCrLf
        sDDL = sDDL & ", @Picture " & vbCrLf
        sDDL = sDDL & ", @URL " & vbCrLf
        sDDL = sDDL & ", @WhatsChanged " & vbCrLf
        sDDL = sDDL & ") " & vbCrLf
        sDDL = sDDL & "/*Select Scope_Identity()*/ " & vbCrLf
        sDDL = sDDL & "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_i_BinaryFilesToCategories] " & vbCrLf
        sDDL = sDDL & "@FileID int " & vbCrLf
        sDDL = sDDL & ",@CatID int " & vbCrLf
        ' @ReturnID is the new link row's id, which is the value
        ' sp_u_DeleteFilesBinaryFilesToCategories expects.
        sDDL = sDDL & ",@ReturnID as INT OUTPUT " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' No check is made for an existing link, so calling this twice with the same pair adds two
        ' rows.
        sDDL = sDDL & "Insert Into BinaryFilesToCategories  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "binary_file_id " & vbCrLf
        sDDL = sDDL & ", categoryid " & vbCrLf
        sDDL = sDDL & ")  " & vbCrLf
        sDDL = sDDL & "VALUES  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "@FileID " & vbCrLf
        sDDL = sDDL & ", @CatID " & vbCrLf
        sDDL = sDDL & ") " & vbCrLf
        sDDL = sDDL & "SET @ReturnID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Unlike sp_i_SubNode and sp_i_TopLevelNode, this procedure stores a description and
        ' leaves isRadioButton and isCheckBox out of the column list. Either way the row ends up
        ' with NULL in both.
        sDDL = "CREATE PROCEDURE [dbo].[sp_i_Categories] " & vbCrLf
        ' Nothing checks that @ParentID names an existing category. A value of 0 makes the new
        ' node top-level.
        sDDL = sDDL & "@ParentID Int " & vbCrLf
        sDDL = sDDL & ",@CategoryName VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@CategoryDescription VarChar(100) " & vbCrLf
        ' The OUT parameter sits fourth, between the inputs, so callers that bind by position have
        ' to put it there.
        sDDL = sDDL & ",@CategoryPKID Int OUT " & vbCrLf
        sDDL = sDDL & ",@NodeImageIndex Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Insert Into Categories (parent_id, node_text, node_description, node_image_index) " & vbCrLf
        sDDL = sDDL & "VALUES " & vbCrLf
        sDDL = sDDL & "(@ParentID, @CategoryName,@CategoryDescription,@NodeImageIndex) " & vbCrLf
        sDDL = sDDL & "    	 " & vbCrLf
        sDDL = sDDL & "set	@CategoryPKID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_i_EmailAttachmentToBinaryFile] " & vbCrLf
        sDDL = sDDL & "@FileID Int " & vbCrLf
        sDDL = sDDL & ",@AttachmentID Int " & vbCrLf
        sDDL = sDDL & ",@ReturnID Int OUT " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Insert Into EmailAttachmentsToBinaryFiles " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "binary_fille_id " & vbCrLf
        sDDL = sDDL & ", email_file_id " & vbCrLf
        sDDL = sDDL & ")  " & vbCrLf
        sDDL = sDDL & "VALUES  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        ' By position, @FileID fills binary_fille_id and @AttachmentID fills email_file_id. The
        ' attachment value must be a BinaryEmailInfo.id for sp_s_BinaryEmailInfoToBinaryFile to
        ' find the pair.
        sDDL = sDDL & "@FileID " & vbCrLf
        sDDL = sDDL & ", @AttachmentID " & vbCrLf
        sDDL = sDDL & ") " & vbCrLf
        sDDL = sDDL & "SET @ReturnID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_i_SubNode] " & vbCrLf
        sDDL = sDDL & "@ID Int OUT " & vbCrLf
        ' The value is stored as given, so passing 0 produces the same row that sp_i_TopLevelNode
        ' would.
        sDDL = sDDL & ",@ParentNodeID Int " & vbCrLf
        sDDL = sDDL & ",@NodeText VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@NodeImageIndex Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Insert into categories  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "parent_id " & vbCrLf
        sDDL = sDDL & ", node_text " & vbCrLf
        sDDL = sDDL & ", isRadioButton " & vbCrLf
        sDDL = sDDL & ", isCheckBox " & vbCrLf
        sDDL = sDDL & ", node_image_index " & vbCrLf
        sDDL = sDDL & ")  " & vbCrLf
        sDDL = sDDL & "values  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "@ParentNodeID " & vbCrLf
        sDDL = sDDL & ",@NodeText " & vbCrLf
        ' isRadioButton and isCheckBox are written as explicit NULLs. Readers such as
        ' sp_s_TreeViewNodes receive them as NULL.
        sDDL = sDDL & ",NULL " & vbCrLf
        sDDL = sDDL & ",NULL " & vbCrLf
        sDDL = sDDL & ",@NodeImageIndex " & vbCrLf
        sDDL = sDDL & ") " & vbCrLf
        sDDL = sDDL & "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_i_TagForDocument] " & vbCrLf
        sDDL = sDDL & "@TagID int " & vbCrLf
        sDDL = sDDL & ",@BinaryFileID int " & vbCrLf
        ' @id returns the new link row's id, not the tag's id.
        sDDL = sDDL & ",@id Int OUT " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Insert Into TagsToBinaryFiles (TagID, BinaryFileID) " & vbCrLf
        sDDL = sDDL & "VALUES " & vbCrLf
        sDDL = sDDL & "(@TagID, @BinaryFileID) " & vbCrLf
        sDDL = sDDL & "set	@id = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_i_Tags] " & vbCrLf
        ' A name longer than 60 characters is cut to 60 without an error when it is bound to this
        ' parameter, so a 70-character name is stored as its first 60 characters.
        sDDL = sDDL & "@TagName VarChar(60) " & vbCrLf
        sDDL = sDDL & ",@TagPKID Int OUT " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' There is no check for an existing name, so two calls with the same name make two tags
        ' with different ids.
        sDDL = sDDL & "Insert Into Tags (TagName) " & vbCrLf
        sDDL = sDDL & "VALUES " & vbCrLf
        sDDL = sDDL & "(@TagName) " & vbCrLf
        sDDL = sDDL & "set	@TagPKID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' This is identical to sp_i_SubNode except that the parent is fixed rather than passed in.
        sDDL = "CREATE PROCEDURE [dbo].[sp_i_TopLevelNode] " & vbCrLf
        sDDL = sDDL & "@ID Int OUT " & vbCrLf
        sDDL = sDDL & ",@NodeText VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@NodeImageIndex Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Insert into categories  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "parent_id " & vbCrLf
        sDDL = sDDL & ", node_text " & vbCrLf
        sDDL = sDDL & ", isRadioButton " & vbCrLf
        sDDL = sDDL & ", isCheckBox " & vbCrLf
        sDDL = sDDL & ", node_image_index " & vbCrLf
        sDDL = sDDL & ") values  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        ' A literal 0 makes the new node top-level, matching the rule on Categories.parent_id.
        sDDL = sDDL & "0 " & vbCrLf
        sDDL = sDDL & ",@NodeText " & vbCrLf
        sDDL = sDDL & ",NULL " & vbCrLf
        sDDL = sDDL & ",NULL " & vbCrLf
        sDDL = sDDL & ",@NodeImageIndex  " & vbCrLf
        sDDL = sDDL & ") " & vbCrLf
        sDDL = sDDL & "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Login and log-off each add their own row, with one flag set to 1 and the other left
        ' NULL. access_date is not written and has no default, so these rows carry no time.
        sDDL = "CREATE PROCEDURE [dbo].[sp_RecordUserLogin] " & vbCrLf
        sDDL = sDDL & "@WindowsLogin Varchar(50) " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sDDL = sDDL & "-- interfering with SELECT statements. " & vbCrLf
        sDDL = sDDL & "SET NOCOUNT ON; " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "INSERT INTO UserAccessLog " & vbCrLf
        sDDL = sDDL & "(windows_login " & vbCrLf
        sDDL = sDDL & ",logged_on) " & vbCrLf
        sDDL = sDDL & "VALUES " & vbCrLf
        sDDL = sDDL & "(@WindowsLogin " & vbCrLf
        sDDL = sDDL & ",1) " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Nothing in the row ties this log-off to a login except windows_login and the order of
        ' the ids.
        sDDL = "CREATE PROCEDURE [dbo].[sp_RecordUserLogOff]  " & vbCrLf
        sDDL = sDDL & "-- Add the parameters for the stored procedure here " & vbCrLf
        sDDL = sDDL & "@WindowsLogin Varchar(50) " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sDDL = sDDL & "-- interfering with SELECT statements. " & vbCrLf
        sDDL = sDDL & "SET NOCOUNT ON; " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "-- Insert statements for procedure here " & vbCrLf
        sDDL = sDDL & "INSERT INTO UserAccessLog " & vbCrLf
        sDDL = sDDL & "(windows_login " & vbCrLf
        sDDL = sDDL & ",logged_off) " & vbCrLf
        sDDL = sDDL & "VALUES " & vbCrLf
        sDDL = sDDL & "(@WindowsLogin " & vbCrLf
        sDDL = sDDL & ",1) " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Lists every email row regardless of category. The columns match
        ' sp_s_EmailFilesToCategories except for the CategoryID that procedure adds at the end.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_AllEmailFiles]  " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sDDL = sDDL & "-- interfering with SELECT statements. " & vbCrLf
        sDDL = sDDL & "SET NOCOUNT ON; " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "BinaryEmailInfo.id  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.hasAttachments  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.FromEmail  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.Subject  " & vbCrLf
        ' Several column names in these procedures differ in case from the table definitions, such
        ' as Recipients against recipients. They resolve only under a case-insensitive database
        ' collation; with a case-sensitive one, the CREATE PROCEDURE fails.
        sDDL = sDDL & ", BinaryEmailInfo.Recipients  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.ReceivedOrSentDate  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_name  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_ext  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.date_uploaded  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_size  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.version  " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "BinaryEmailInfo " & vbCrLf
        ' A NULL ReceivedOrSentDate sorts lowest, so in descending order it comes last. The other
        ' procedures never set this column, so emails stored through sp_i_BinaryEmailInfo sort
        ' after dated ones.
        sDDL = sDDL & "ORDER BY BinaryEmailInfo.ReceivedOrSentDate DESC " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)
        ' Finds the emails linked to one file through EmailAttachmentsToBinaryFiles, one row per
        ' link.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_BinaryEmailInfoToBinaryFile] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "BinaryEmailInfo.id  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.subject " & vbCrLf
        ' No procedure here writes BinaryEmailInfo.description, so rows made by
        ' sp_i_BinaryEmailInfo return NULL in this column.
        sDDL = sDDL & ", BinaryEmailInfo.description " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_name " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_ext " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.date_uploaded " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_size " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.version " & vbCrLf
        sDDL = sDDL & "/*EmailAttachmentsToBinaryFiles.binary_file_id*/ " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "BinaryEmailInfo  " & vbCrLf
        sDDL = sDDL & "INNER JOIN EmailAttachmentsToBinaryFiles ON BinaryEmailInfo.id = EmailAttachmentsToBinaryFiles.email_file_id " & vbCrLf
        sDDL = sDDL & "WHERE EmailAttachmentsToBinaryFiles.binary_fille_id = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Returns the archived versions of one file, but only when that file is linked to
        ' @CategoryID. With no such link the result is empty even if versions exist.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_BinaryFileArchiveToCategories] " & vbCrLf
        sDDL = sDDL & "@CategoryID Int " & vbCrLf
        sDDL = sDDL & ",@binary_file_id Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "BinaryFilesArchive.id " & vbCrLf
        sDDL = sDDL & ", BinaryFilesArchive.title " & vbCrLf
        sDDL = sDDL & ", BinaryFilesArchive.description " & vbCrLf
        sDDL = sDDL & ", BinaryFilesArchive.file_name " & vbCrLf
        sDDL = sDDL & ", BinaryFilesArchive.file_ext " & vbCrLf
        sDDL = sDDL & ", BinaryFilesArchive.date_uploaded " & vbCrLf
        sDDL = sDDL & ", BinaryFilesArchive.file_size " & vbCrLf
        sDDL = sDDL & ", BinaryFilesArchive.version " & vbCrLf
        sDDL = sDDL & ", BinaryFilesArchive.WhatsChanged " & vbCrLf
        sDDL = sDDL & ", BinaryFilesToCategories.CategoryID " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "BinaryFilesToCategories  " & vbCrLf
        ' The join is on binary_file_id, so every archived version of the file is returned for the
        ' requested category, newest date_archived first.
        sDDL = sDDL & "INNER JOIN BinaryFilesArchive ON BinaryFilesToCategories.binary_file_id = BinaryFilesArchive.binary_file_id " & vbCrLf
        ' If the file has two link rows for the same category, every archived version appears
        ' twice.
        sDDL = sDDL & "WHERE CategoryID = @CategoryID and BinaryFilesArchive.binary_file_id = @binary_file_id  " & vbCrLf
        sDDL = sDDL & "ORDER BY date_archived DESC " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Looks a file up by name and extension, either within one category or among the top-level
        ' categories.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_BinaryFileID] " & vbCrLf
        sDDL = sDDL & "@FileName VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@FileExtension VarChar(10) " & vbCrLf
        sDDL = sDDL & ",@CatID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        ' Any @CatID of 0 or below takes the Else branch. That branch searches every file whose
        ' linked category sits at the top level (parent_id 0). The result holds one row per
        ' matching link, so a file filed twice appears twice.
        sDDL = sDDL & "IF @CatID > 0  " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "BinaryFileInfo.id " & vbCrLf
        sDDL = sDDL & ", BinaryFilesToCategories.CategoryID " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.File_Name " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.File_Ext " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "BinaryFileInfo  " & vbCrLf
        sDDL = sDDL & "INNER JOIN BinaryFilesToCategories ON BinaryFileInfo.id = BinaryFilesToCategories.binary_file_id  " & vbCrLf
        ' In this branch the join to Categories also drops links whose category row was removed by
        ' sp_u_CategorySetDeleted, since the inner join finds no match for them.
        sDDL = sDDL & "INNER JOIN Categories ON BinaryFilesToCategories.CategoryID = Categories.id " & vbCrLf
        sDDL = sDDL & "WHERE  " & vbCrLf
        sDDL = sDDL & "((BinaryFileInfo.file_name=@FileName) AND (BinaryFileInfo.file_ext=@FileExtension)) " & vbCrLf
        sDDL = sDDL & "AND (CategoryID=@CatID)	                                            " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        sDDL = sDDL & "Else " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "BinaryFileInfo.id " & vbCrLf
        sDDL = sDDL & ", BinaryFilesToCategories.CategoryID " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_name " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_ext " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "BinaryFileInfo  " & vbCrLf
        sDDL = sDDL & "INNER JOIN BinaryFilesToCategories ON BinaryFileInfo.id = BinaryFilesToCategories.binary_file_id  " & vbCrLf
        sDDL = sDDL & "INNER JOIN Categories ON BinaryFilesToCategories.CategoryID = Categories.id " & vbCrLf
        sDDL = sDDL & "WHERE  " & vbCrLf
        sDDL = sDDL & "((BinaryFileInfo.file_name=@FileName) AND (BinaryFileInfo.file_ext=@FileExtension)) " & vbCrLf
        ' parent_id comes from Categories, the only joined table that has that column, so no table
        ' prefix is needed.
        sDDL = sDDL & "AND (parent_id=0)	 " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "END      " & vbCrLf
        sDDL = sDDL & "		 " & vbCrLf
        sDDL = sDDL & "	 " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Returns the files in one category, with name and extension joined into a single FileName
        ' column.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_BinaryFileIDsForNode] " & vbCrLf
        sDDL = sDDL & "@CatID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "BinaryFilesToCategories.binary_file_id " & vbCrLf
        ' The + operator returns NULL if either part is NULL, and it adds no separator. The stored
        ' extension has to carry its own dot for 'report' and '.pdf' to give 'report.pdf'.
        sDDL = sDDL & ",BinaryFileInfo.file_name + BinaryFileInfo.file_ext as FileName " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "BinaryFilesToCategories  " & vbCrLf
        ' The inner join drops links whose file row was removed by sp_u_DeleteFilesFromDB. Files
        ' flagged by sp_u_BinaryFileSetDeleted are still listed.
        sDDL = sDDL & "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id " & vbCrLf
        sDDL = sDDL & "Where  " & vbCrLf
        sDDL = sDDL & "CategoryID = @CatID  " & vbCrLf
        sDDL = sDDL & "/*AND (BinaryFilesToCategories.deleted = 0 or BinaryFilesToCategories.deleted is null)*/ " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_s_BinaryFileInfoToCategories] " & vbCrLf
        sDDL = sDDL & "@CategoryID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "BinaryFileInfo.id " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.title " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.description " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_name " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_ext " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.date_uploaded " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_size " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.version " & vbCrLf
        sDDL = sDDL & ", BinaryFilesToCategories.CategoryID " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.FileCreationDateTime " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "BinaryFilesToCategories " & vbCrLf
        sDDL = sDDL & "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id " & vbCrLf
        sDDL = sDDL & "WHERE " & vbCrLf
        ' deleted has no default, and none of the insert procedures set it, so new rows hold NULL.
        ' Testing for 0 alone would therefore hide every file that was never soft-deleted.
        sDDL = sDDL & "CategoryID = @CategoryID and (BinaryFileInfo.deleted = 0 or BinaryFileInfo.deleted is null) " & vbCrLf
        ' title holds the full file name passed to sp_i_BinaryFileInfo, unless
        ' sp_u_BinaryFileInfoDetails or sp_u_BinaryFileTitleDescription replaced it, so that text
        ' sets the order.
        sDDL = sDDL & "ORDER BY BinaryFileInfo.title " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Reads BinaryFileInfo alone and returns every file row, flagged ones included. There is
        ' no category column, no join and no ORDER BY, so the row order is not guaranteed.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_BinaryFilesAndCategories] " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "BinaryFileInfo.id " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.title " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.description " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_name " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_ext " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.date_uploaded " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_size " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.version " & vbCrLf
        sDDL = sDDL & "FROM          " & vbCrLf
        sDDL = sDDL & "BinaryFileInfo  " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Returns the link ids for one file in one category. An empty result means the pair is not
        ' linked, and more than one row means the pair was linked more than once.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_BinaryFilesToCategoriesForCategoryAndFile] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID int " & vbCrLf
        sDDL = sDDL & ",@CatID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Select id  " & vbCrLf
        sDDL = sDDL & "From BinaryFilesToCategories  " & vbCrLf
        sDDL = sDDL & "Where binary_file_id=@BinaryFileID " & vbCrLf
        sDDL = sDDL & "AND categoryid = @CatID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_s_CategoriesByGroupID] " & vbCrLf
        sDDL = sDDL & "-- Add the parameters for the stored procedure here " & vbCrLf
        sDDL = sDDL & "@group_id int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sDDL = sDDL & "-- interfering with SELECT statements. " & vbCrLf
        sDDL = sDDL & "SET NOCOUNT ON; " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "-- Insert statements for procedure here " & vbCrLf
        ' Categories.* follows the table's current column set, so adding a column to Categories
        ' changes this result's shape. Soft-deleted categories are not filtered out.
        sDDL = sDDL & "SELECT dbo.Categories.*, dbo.CategoryPermissions.group_id " & vbCrLf
        sDDL = sDDL & "FROM   dbo.Categories INNER JOIN dbo.CategoryPermissions ON dbo.Categories.id = dbo.CategoryPermissions.category_id " & vbCrLf
        ' A category granted to the same group twice comes back twice, since nothing makes the
        ' pair unique in CategoryPermissions.
        sDDL = sDDL & "WHERE  (dbo.CategoryPermissions.group_id = @group_id) " & vbCrLf
        sDDL = sDDL & "Order By Categories.node_text " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_s_CategoryExistsUnderNode] " & vbCrLf
        sDDL = sDDL & "@ParentID int	 " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' With @ParentID 0 this lists the top-level categories. Only direct children come back, so
        ' an empty result means the node has no undeleted children.
        sDDL = sDDL & "Select id, node_text from categories where parent_id= @ParentID and (deleted = 0 or deleted is null) " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' The body is identical to sp_s_CategoryExistsUnderNode. A change to one has to be made to
        ' the other if both are to keep returning the same rows.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_CategoryExistsUnderNodee] " & vbCrLf
        sDDL = sDDL & "@ParentID int	 " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Select id, node_text from categories where parent_id = @ParentID and (deleted = 0 or deleted is null) " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Returns every ColumnDisplay row with all its columns. Right after this schema is
        ' created, there are none.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_ColumnWidths] " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Select * " & vbCrLf
        sDDL = sDDL & "FROM ColumnDisplay " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_s_EmailAttachmentExistsForFile] " & vbCrLf
        sDDL = sDDL & "@FileTitle VarChar(250) " & vbCrLf
        ' Despite its name, @BinaryFileID is compared with BinaryEmailInfo.id, so callers pass an
        ' email id.
        sDDL = sDDL & ",@BinaryFileID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT      " & vbCrLf
        sDDL = sDDL & "BinaryEmailInfo.id " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.subject " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.description " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_name " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_ext " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.date_uploaded " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_size " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.version " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.FileCreationDateTime " & vbCrLf
        ' The join makes email_file_id equal to id in every row, and id is selected twice, so
        ' three columns carry the same value. A reader that goes by position must count all three.
        sDDL = sDDL & ", EmailAttachmentsToBinaryFiles.email_file_id " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.id " & vbCrLf
        sDDL = sDDL & "FROM          " & vbCrLf
        sDDL = sDDL & "EmailAttachmentsToBinaryFiles  " & vbCrLf
        sDDL = sDDL & "INNER JOIN BinaryEmailInfo ON EmailAttachmentsToBinaryFiles.email_file_id = BinaryEmailInfo.id  " & vbCrLf
        sDDL = sDDL & "WHERE " & vbCrLf
        sDDL = sDDL & "(BinaryEmailInfo.subject = @FileTitle) AND (BinaryEmailInfo.id = @BinaryFileID) " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_s_EmailFilesToCategories] " & vbCrLf
        sDDL = sDDL & "-- Add the parameters for the stored procedure here " & vbCrLf
        sDDL = sDDL & "@CategoryID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sDDL = sDDL & "-- interfering with SELECT statements. " & vbCrLf
        sDDL = sDDL & "SET NOCOUNT ON; " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "-- Insert statements for procedure here " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "BinaryEmailInfo.id  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.hasAttachments  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.FromEmail  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.Subject  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.Recipients  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.ReceivedOrSentDate  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_name  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_ext  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.date_uploaded  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.file_size  " & vbCrLf
        sDDL = sDDL & ", BinaryEmailInfo.version  " & vbCrLf
        sDDL = sDDL & ", EmailFilesToCategories.CategoryID  " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "EmailFilesToCategories  " & vbCrLf
        ' The result has one row per link, so an email filed twice under the same category appears
        ' twice.
        sDDL = sDDL & "INNER JOIN BinaryEmailInfo ON EmailFilesToCategories.email_file_id = BinaryEmailInfo.id  " & vbCrLf
        sDDL = sDDL & "WHERE  " & vbCrLf
        ' Only the category link is filtered. The email rows have no deleted flag.
        sDDL = sDDL & "CategoryID = @CategoryID   " & vbCrLf
        sDDL = sDDL & "ORDER BY BinaryEmailInfo.ReceivedOrSentDate DESC " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Returns one row, or none for an unknown id. The value has minute precision.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_FileCreationDateTime] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT FileCreationDateTime from BinaryFileInfo where id = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_s_FileExistsInCategory] " & vbCrLf
        sDDL = sDDL & "@FileTitle VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@categoryid Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT      " & vbCrLf
        sDDL = sDDL & "BinaryFileInfo.id " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.title " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.description " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_name " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_ext " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.date_uploaded " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.file_size " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.version " & vbCrLf
        sDDL = sDDL & ", BinaryFileInfo.FileCreationDateTime " & vbCrLf
        sDDL = sDDL & ", BinaryFilesToCategories.CategoryID " & vbCrLf
        sDDL = sDDL & ", Categories.parent_id " & vbCrLf
        sDDL = sDDL & "FROM          " & vbCrLf
        sDDL = sDDL & "BinaryFilesToCategories  " & vbCrLf
        sDDL = sDDL & "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id  " & vbCrLf
        sDDL = sDDL & "INNER JOIN Categories ON BinaryFilesToCategories.CategoryID = Categories.id " & vbCrLf
        sDDL = sDDL & "WHERE " & vbCrLf
        ' The match is on title, which holds the full file name given at insert, not on file_name.
        ' Flagged files are not skipped.
        sDDL = sDDL & "(BinaryFileInfo.title = @FileTitle) AND (BinaryFilesToCategories.CategoryID = @categoryid) " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_s_FilesSizeForCategory] " & vbCrLf
        sDDL = sDDL & "@CategoryID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        ' SUM returns NULL, not 0, when the category has no linked files. Rows whose deleted flag
        ' is set are still counted.
        sDDL = sDDL & "SUM(BinaryFileInfo.file_size) As SumFileSize " & vbCrLf
        sDDL = sDDL & "FROM          " & vbCrLf
        sDDL = sDDL & "BinaryFilesToCategories  " & vbCrLf
        ' For example, files of 100 and 250 bytes linked to the category give 350. A file linked
        ' twice to the same category adds its size twice.
        sDDL = sDDL & "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id " & vbCrLf
        sDDL = sDDL & "WHERE " & vbCrLf
        sDDL = sDDL & "CategoryID = @CategoryID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Unlike sp_s_GetCategoryIdByFileName, this ignores the deleted flag, so flagged
        ' categories are found too.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_FindNodeByNodeText] " & vbCrLf
        sDDL = sDDL & "@ParentID Int " & vbCrLf
        sDDL = sDDL & ",@NodeText VarChar(250) " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "Categories.id " & vbCrLf
        sDDL = sDDL & ",Categories.parent_id " & vbCrLf
        sDDL = sDDL & ",Categories.node_text " & vbCrLf
        sDDL = sDDL & "FROM          " & vbCrLf
        sDDL = sDDL & "Categories  " & vbCrLf
        sDDL = sDDL & "WHERE      " & vbCrLf
        ' Whether this comparison ignores case depends on the database collation.
        sDDL = sDDL & "(Categories.node_text = @NodeText) " & vbCrLf
        sDDL = sDDL & "AND " & vbCrLf
        sDDL = sDDL & "(Categories.parent_id = @ParentID) " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_s_GetBinaryFileDetails] " & vbCrLf
        sDDL = sDDL & "@id Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Select  " & vbCrLf
        sDDL = sDDL & "id " & vbCrLf
        sDDL = sDDL & ", Title " & vbCrLf
        sDDL = sDDL & ", Description " & vbCrLf
        sDDL = sDDL & ", File_Name " & vbCrLf
        sDDL = sDDL & ", File_Ext " & vbCrLf
        sDDL = sDDL & ", Date_Uploaded " & vbCrLf
        sDDL = sDDL & ", file_size " & vbCrLf
        sDDL = sDDL & ", version " & vbCrLf
        ' Date_Uploaded is selected twice, so the result has twelve columns, two of them named
        ' Date_Uploaded.
        sDDL = sDDL & ", Date_Uploaded " & vbCrLf
        sDDL = sDDL & ", FileCreationDateTime " & vbCrLf
        sDDL = sDDL & ", URL " & vbCrLf
        sDDL = sDDL & ", WhatsChanged " & vbCrLf
        sDDL = sDDL & "FROM BinaryFileInfo " & vbCrLf
        sDDL = sDDL & "WHERE id = @id " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_s_GetBinaryFileIdForCategory] " & vbCrLf
        sDDL = sDDL & "@CatID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' The link row's id is returned beside the file id. The link id is what
        ' sp_u_DeleteFilesBinaryFilesToCategories needs.
        sDDL = sDDL & "Select id, binary_file_id  " & vbCrLf
        sDDL = sDDL & "from BinaryFilesToCategories  " & vbCrLf
        sDDL = sDDL & "where CategoryID=@CatID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' SELECT * returns every column, including the image columns document_blob and Thumbnail,
        ' and it follows any column later added to the table.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_GetBinaryFileInfo] " & vbCrLf
        sDDL = sDDL & "@FileID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT * FROM BinaryFileInfo where id = @FileID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Only direct children are returned, and the deleted flag is ignored. Reaching deeper
        ' levels means calling again for each child id.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_GetCategoriesForParentID] " & vbCrLf
        sDDL = sDDL & "@ParentID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Select id from Categories  " & vbCrLf
        sDDL = sDDL & "where  " & vbCrLf
        sDDL = sDDL & "parent_id=@ParentID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Despite the name, this matches a category by node_text under a given parent and returns
        ' only its id.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_GetCategoryIdByFileName] " & vbCrLf
        sDDL = sDDL & "@ParentID int " & vbCrLf
        ' @NodeText holds 250 characters, the same as node_text, so any stored name can be
        ' matched in full.
        sDDL = sDDL & ",@NodeText varchar(250)	 " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' Both branches return the same rows when @ParentID is 0. Only categories whose deleted
        ' flag is 0 or NULL are returned.
        sDDL = sDDL & "if @ParentID = 0 " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Select id  " & vbCrLf
        sDDL = sDDL & "from categories  " & vbCrLf
        sDDL = sDDL & "where node_text = @NodeText " & vbCrLf
        sDDL = sDDL & "AND  " & vbCrLf
        sDDL = sDDL & "parent_id=0 " & vbCrLf
        sDDL = sDDL & "AND " & vbCrLf
        sDDL = sDDL & "(deleted = 0 or deleted is null) " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        sDDL = sDDL & "ELSE " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Select id  " & vbCrLf
        sDDL = sDDL & "from categories  " & vbCrLf
        sDDL = sDDL & "where node_text = @NodeText " & vbCrLf
        sDDL = sDDL & "AND  " & vbCrLf
        sDDL = sDDL & "parent_id=@ParentID " & vbCrLf
        sDDL = sDDL & "AND " & vbCrLf
        sDDL = sDDL & "(deleted = 0 or deleted is null) " & vbCrLf
        sDDL = sDDL & "END	 " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Only these four small fields are read; no image or text column is touched.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_GetPartialFileInfoForDownlaod] " & vbCrLf
        sDDL = sDDL & "@ID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT version, file_size, file_name, file_ext  FROM BinaryFileInfo where id = @ID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Returns one row for a known id and none otherwise.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_Tag] " & vbCrLf
        sDDL = sDDL & "@TagID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "Tags.id, Tags.TagName " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "Tags " & vbCrLf
        sDDL = sDDL & "WHERE id = @TagID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Stored tag names hold at most 60 characters, so a longer @TagName matches no row.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_TagByName] " & vbCrLf
        sDDL = sDDL & "@TagName VarChar(250) " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "Tags.id, Tags.TagName " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "Tags " & vbCrLf
        ' Tag names are not unique, so this can return several rows for one name.
        sDDL = sDDL & "WHERE TagName = @TagName " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_s_TagsForDocument] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "Tags.id, Tags.TagName " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "TagsToBinaryFiles " & vbCrLf
        sDDL = sDDL & "INNER JOIN Tags ON Tags.id = TagsToBinaryFiles.TagID " & vbCrLf
        ' Links appear even when their deleted flag is set, and a tag linked to the file twice is
        ' listed twice.
        sDDL = sDDL & "WHERE BinaryFileID = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "ORDER BY Tags.TagName " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)
        ' The email counterpart of sp_s_TagsForDocument, reading TagsToBinaryEmails instead.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_TagsForEmail] " & vbCrLf
        sDDL = sDDL & "-- Add the parameters for the stored procedure here " & vbCrLf
        sDDL = sDDL & "@BinaryEmailID Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sDDL = sDDL & "-- interfering with SELECT statements. " & vbCrLf
        sDDL = sDDL & "SET NOCOUNT ON; " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "-- Insert statements for procedure here " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "Tags.id, Tags.TagName " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "TagsToBinaryEmails " & vbCrLf
        sDDL = sDDL & "INNER JOIN Tags ON Tags.id = TagsToBinaryEmails.TagID " & vbCrLf
        sDDL = sDDL & "WHERE BinaryEmailID = @BinaryEmailID " & vbCrLf
        sDDL = sDDL & "ORDER BY Tags.TagName " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' The whole tree comes back as one flat result, so a reader has to nest the rows itself by
        ' matching parent_id to id.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_TreeViewNodes] " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "Categories.id " & vbCrLf
        sDDL = sDDL & ", Categories.parent_id " & vbCrLf
        sDDL = sDDL & ", Categories.node_text " & vbCrLf
        sDDL = sDDL & ", Categories.node_description " & vbCrLf
        sDDL = sDDL & ", Categories.node_image_index " & vbCrLf
        sDDL = sDDL & ", Categories.isChecked " & vbCrLf
        sDDL = sDDL & ", Categories.isRadioButton " & vbCrLf
        sDDL = sDDL & ", Categories.isCheckBox " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "Categories " & vbCrLf
        sDDL = sDDL & "WHERE  " & vbCrLf
        ' Only categories whose deleted flag is 0 or NULL reach the tree, sorted by node_text.
        sDDL = sDDL & "(Categories.deleted = 0 OR Categories.deleted IS NULL)  " & vbCrLf
        sDDL = sDDL & "ORDER BY Categories.node_text " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Returns one row for a known file and none otherwise. Archived versions keep their own
        ' version column, which this does not read.
        sDDL = "CREATE PROCEDURE [dbo].[sp_s_VersionNumber] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Select version from BinaryFileInfo Where id = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Returns all tags sorted by name. Unlike sp_s_TagsForDocument, it applies no link filter.
        sDDL = "CREATE PROCEDURE [dbo].[sp_sa_Tags] " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "Tags.id, Tags.TagName " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "Tags " & vbCrLf
        sDDL = sDDL & "ORDER BY Tags.TagName " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Returns one row per file-tag link. The inner join drops links whose tag row no longer
        ' exists.
        sDDL = "CREATE PROCEDURE [dbo].[sp_sa_TagsToBinaryFiles] " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "SELECT  " & vbCrLf
        sDDL = sDDL & "TagsToBinaryFiles.id, TagsToBinaryFiles.BinaryFileID, Tags.id as TagID, Tags.TagName " & vbCrLf
        sDDL = sDDL & "FROM  " & vbCrLf
        sDDL = sDDL & "TagsToBinaryFiles " & vbCrLf
        sDDL = sDDL & "INNER JOIN Tags ON TagsToBinaryFiles.TagID = Tags.id  " & vbCrLf
        sDDL = sDDL & "ORDER BY Tags.TagName " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Overwrites the size, version, dates, contents and hash of an existing file row in place.
        sDDL = "CREATE PROCEDURE [dbo].[sp_u_BinaryFileInfo] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID Int " & vbCrLf
        sDDL = sDDL & ",@FileSize Int " & vbCrLf
        sDDL = sDDL & ",@VersionNo VarChar(10) " & vbCrLf
        sDDL = sDDL & ",@FileCreationDateTime SmallDateTime " & vbCrLf
        ' The parameter takes 250 characters, but HashData in BinaryFileInfo holds 20. Under the
        ' usual ANSI_WARNINGS ON setting, a longer hash is therefore rejected at this update,
        ' whereas sp_i_BinaryFileInfo would cut it to 20 at its parameter.
        sDDL = sDDL & ",@HashData VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@TextContent Text " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "UPDATE BinaryFileInfo  " & vbCrLf
        sDDL = sDDL & "SET  " & vbCrLf
        sDDL = sDDL & "file_size=@FileSize " & vbCrLf
        sDDL = sDDL & ",version=@VersionNo " & vbCrLf
        ' date_last_modified always takes the server time, whatever the caller sends. Title and
        ' description are left as they were.
        sDDL = sDDL & ",date_last_modified=GETDATE() " & vbCrLf
        sDDL = sDDL & ",FileCreationDateTime = @FileCreationDateTime " & vbCrLf
        sDDL = sDDL & ",Contents = @TextContent " & vbCrLf
        sDDL = sDDL & ",HashData = @HashData " & vbCrLf
        ' An id with no matching row updates nothing and raises no error.
        sDDL = sDDL & "Where id=@BinaryFileID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' This has the same effect as sp_u_BinaryFileTitleDescription, so changes to how title and
        ' description are stored apply to both.
        sDDL = "CREATE PROCEDURE [dbo].[sp_u_BinaryFileInfoDetails] " & vbCrLf
        sDDL = sDDL & "@id Int " & vbCrLf
        sDDL = sDDL & ",@Title VarChar(250) " & vbCrLf
        sDDL = sDDL & ",@Description Text " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Update BinaryFileInfo " & vbCrLf
        sDDL = sDDL & "Set Title = @Title " & vbCrLf
        sDDL = sDDL & ",Description = @Description " & vbCrLf
        sDDL = sDDL & "Where id = @id " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Flags a file as deleted without removing any row.
        sDDL = "CREATE PROCEDURE [dbo].[sp_u_BinaryFileSetDeleted] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID Int " & vbCrLf
        sDDL = sDDL & ",@CatID Int " & vbCrLf
        sDDL = sDDL & ",@windowslogin VarChar(50) " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "/* " & vbCrLf
        sDDL = sDDL & "DELETE FROM BinaryFileInfo	Where id = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "DELETE FROM BinaryFilesArchive	Where binary_file_id = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "DELETE FROM BinaryFilesToCategories Where binary_file_id = @BinaryFileID AND CategoryID = @CatID " & vbCrLf
        sDDL = sDDL & "*/ " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        ' The file row is flagged regardless of @CatID, so the file drops out of
        ' sp_s_BinaryFileInfoToCategories in every category it is linked to, not only the one
        ' passed.
        sDDL = sDDL & "UPDATE BinaryFileInfo SET deleted = 1, date_deleted = GETDATE(), deleted_by = @windowslogin Where id = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "UPDATE BinaryFilesArchive SET deleted = 1, date_deleted = GETDATE(), deleted_by = @windowslogin Where binary_file_id = @BinaryFileID " & vbCrLf
        ' The archive rows are flagged for every category. The category link is flagged only for
        ' @CatID, so a file linked elsewhere keeps its other links unflagged.
        sDDL = sDDL & "UPDATE BinaryFilesToCategories SET deleted = 1, date_deleted = GETDATE(), deleted_by = @windowslogin Where binary_file_id = @BinaryFileID AND CategoryID = @CatID " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "/* " & vbCrLf
        sDDL = sDDL & "Update BinaryFilesArchive " & vbCrLf
        sDDL = sDDL & "SET " & vbCrLf
        sDDL = sDDL & "deleted = 1 " & vbCrLf
        sDDL = sDDL & ", deleted_by = @UserID " & vbCrLf
        sDDL = sDDL & ", date_deleted = GETDATE() " & vbCrLf
        sDDL = sDDL & "Where id = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "*/ " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Moves a file by rewriting CategoryID on its links. No category row changes.
        sDDL = "CREATE PROCEDURE [dbo].[sp_u_BinaryFilesToCategories] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID int " & vbCrLf
        sDDL = sDDL & ",@CatID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Update BinaryFilesToCategories  " & vbCrLf
        sDDL = sDDL & "Set  " & vbCrLf
        sDDL = sDDL & "CategoryID = @CatID " & vbCrLf
        ' Every link the file has is rewritten, not just one. A file filed under categories 4 and
        ' 9, moved with @CatID 7, ends with two rows that both say 7.
        sDDL = sDDL & "Where binary_file_id = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Removes the links for one file in one category, including any duplicates of that pair.
        ' sp_u_DeleteFilesBinaryFilesToCategories, by contrast, removes a single link by its own
        ' id.
        sDDL = "CREATE PROCEDURE [dbo].[sp_u_BinaryFilesToCategoriesDelete] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID int " & vbCrLf
        sDDL = sDDL & ",@CategoryID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "DELETE FROM BinaryFilesToCategories Where binary_file_id = @BinaryFileID AND CategoryID = @CategoryID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Both fields are overwritten together, so passing NULL for one of them clears it.
        sDDL = "CREATE PROCEDURE [dbo].[sp_u_BinaryFileTitleDescription] " & vbCrLf
        sDDL = sDDL & "@ID Int,@Title VarChar(250),@Description Text " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Update BinaryFileInfo  " & vbCrLf
        sDDL = sDDL & "Set  " & vbCrLf
        sDDL = sDDL & "title = @Title " & vbCrLf
        sDDL = sDDL & ", description = @Description  " & vbCrLf
        sDDL = sDDL & "Where id = @ID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_u_CategorySetDeleted] " & vbCrLf
        sDDL = sDDL & "@ID Int " & vbCrLf
        sDDL = sDDL & "/* " & vbCrLf
        sDDL = sDDL & ", @windowslogin VarChar(50) " & vbCrLf
        sDDL = sDDL & "*/ " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "/*DELETE FROM Categories WHERE id = @ID*/ " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "/* " & vbCrLf
        sDDL = sDDL & "UPDATE Categories SET deleted = 1, date_deleted = GETDATE(), deleted_by = @windowslogin WHERE id = @ID " & vbCrLf
        sDDL = sDDL & "*/ " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        ' Despite the procedure's name, the row is removed outright and the deleted flag is never
        ' set. Child categories keep a parent_id that no longer matches any row.
        ' BinaryFilesToCategories rows that point at this id are left in place.
        sDDL = sDDL & "DELETE FROM Categories WHERE id = @ID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Only this node's parent_id changes. Its children keep pointing at it and so move with
        ' it.
        sDDL = "CREATE PROCEDURE [dbo].[sp_u_CategoryToTopLevelNode] " & vbCrLf
        sDDL = sDDL & "@NodeID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Update Categories SET parent_id = 0 Where id = @NodeID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_u_CopyOrMoveFilesToAnotherCategory] " & vbCrLf
        sDDL = sDDL & "@CopyFile int " & vbCrLf
        sDDL = sDDL & ",@BinaryFileID int " & vbCrLf
        sDDL = sDDL & ",@CatID int " & vbCrLf
        sDDL = sDDL & ",@ReturnID as INT OUTPUT " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' @CopyFile 1 adds a link and leaves the existing ones in place, so the file is then filed
        ' in both categories.
        sDDL = sDDL & "if @CopyFile = 1    " & vbCrLf
        sDDL = sDDL & "begin      " & vbCrLf
        ' There is no check for an existing link, so copying into a category that already holds
        ' the file adds a duplicate row. Only the link is copied; the file row stays shared.
        sDDL = sDDL & "Insert Into BinaryFilesToCategories  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "binary_file_id " & vbCrLf
        sDDL = sDDL & ", categoryid " & vbCrLf
        sDDL = sDDL & ")  " & vbCrLf
        sDDL = sDDL & "VALUES  " & vbCrLf
        sDDL = sDDL & "( " & vbCrLf
        sDDL = sDDL & "@BinaryFileID " & vbCrLf
        sDDL = sDDL & ", @CatID " & vbCrLf
        sDDL = sDDL & ") " & vbCrLf
        sDDL = sDDL & "SET @ReturnID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sDDL = sDDL & "end " & vbCrLf
        ' Any @CopyFile value other than 1 takes this branch. It rewrites every link of the file,
        ' the same way sp_u_BinaryFilesToCategories does, and @ReturnID is left unset.
        sDDL = sDDL & "else " & vbCrLf
        sDDL = sDDL & "begin " & vbCrLf
        sDDL = sDDL & "Update BinaryFilesToCategories  " & vbCrLf
        sDDL = sDDL & "Set  " & vbCrLf
        sDDL = sDDL & "CategoryID = @CatID " & vbCrLf
        sDDL = sDDL & "Where binary_file_id = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "end     " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Removes one link row by its own id, such as the @ReturnID from
        ' sp_i_BinaryFilesToCategories or the id returned by sp_s_GetBinaryFileIdForCategory.
        sDDL = "CREATE PROCEDURE [dbo].[sp_u_DeleteFilesBinaryFilesToCategories] " & vbCrLf
        sDDL = sDDL & "@BinaryFileID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' This matches on the link row's own id, not on binary_file_id. Callers must therefore
        ' pass a BinaryFilesToCategories.id even though the parameter is named @BinaryFileID.
        sDDL = sDDL & "DELETE FROM BinaryFilesToCategories Where id = @BinaryFileID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' Once the file row is gone, readers that inner-join BinaryFileInfo, such as
        ' sp_s_BinaryFileInfoToCategories, stop returning the file's leftover links.
        sDDL = "CREATE PROCEDURE [dbo].[sp_u_DeleteFilesFromDB] " & vbCrLf
        sDDL = sDDL & "@FileActionID int " & vbCrLf
        sDDL = sDDL & ",@BinaryFileID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "/* " & vbCrLf
        sDDL = sDDL & "UPDATE BinaryFilesArchive  " & vbCrLf
        sDDL = sDDL & "SET  " & vbCrLf
        sDDL = sDDL & "deleted=1 " & vbCrLf
        sDDL = sDDL & ", deleted_by=@UserID " & vbCrLf
        sDDL = sDDL & ", date_deleted=GETDATE()  " & vbCrLf
        sDDL = sDDL & "WHERE binary_file_id=@BinaryFileID " & vbCrLf
        sDDL = sDDL & "*/ " & vbCrLf
        sDDL = sDDL & "/**/ " & vbCrLf
        sDDL = sDDL & " " & vbCrLf
        sDDL = sDDL & "/**/			 " & vbCrLf
        ' Only the BinaryFileInfo row is removed. Its category links, tags and archive rows stay
        ' behind.
        sDDL = sDDL & "DELETE FROM BinaryFileInfo WHERE id=@BinaryFileID " & vbCrLf
        sDDL = sDDL & "	 " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_u_MoveFilesToCategory] " & vbCrLf
        ' Nothing stops @ParentID from being @NodeID itself or one of its descendants. If it is,
        ' the nodes involved form a loop with no path up to parent_id 0.
        sDDL = sDDL & "@ParentID int " & vbCrLf
        sDDL = sDDL & ",@NodeID int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        ' This re-parents a category node; file links are not touched. Passing 0 as @ParentID
        ' gives the same result as sp_u_CategoryToTopLevelNode.
        sDDL = sDDL & "Update Categories SET parent_id = @ParentID Where id = @NodeID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_u_NodeImage] " & vbCrLf
        sDDL = sDDL & "@NodeID int " & vbCrLf
        sDDL = sDDL & ",@SignImageIndex int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Update categories  " & vbCrLf
        sDDL = sDDL & "set  " & vbCrLf
        ' @SignImageIndex is written to node_image_index. The separate Sign_Image_Index column is
        ' left untouched.
        sDDL = sDDL & "node_image_index = @SignImageIndex " & vbCrLf
        sDDL = sDDL & "WHERE  " & vbCrLf
        sDDL = sDDL & "id = @NodeID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_u_NodeText] " & vbCrLf
        sDDL = sDDL & "@NodeID int " & vbCrLf
        sDDL = sDDL & ",@NodeText Varchar(250) " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Update categories  " & vbCrLf
        sDDL = sDDL & "set  " & vbCrLf
        ' There is no check for a sibling with the same text, so afterwards
        ' sp_s_FindNodeByNodeText can return two rows for one name under one parent.
        sDDL = sDDL & "node_text = @NodeText " & vbCrLf
        sDDL = sDDL & "WHERE  " & vbCrLf
        sDDL = sDDL & "id = @NodeID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        sDDL = "CREATE PROCEDURE [dbo].[sp_u_Tag] " & vbCrLf
        sDDL = sDDL & "@TagID Int " & vbCrLf
        ' The width matches TagName, so the value is stored as passed. The tag keeps its id, so
        ' every link picks up the new name.
        sDDL = sDDL & ",@TagName VarChar(60) " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "UPDATE Tags  " & vbCrLf
        sDDL = sDDL & "SET  " & vbCrLf
        sDDL = sDDL & "TagName=@TagName " & vbCrLf
        sDDL = sDDL & "Where id=@TagID " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' If two rows share the same ColumnName, both get the new width.
        sDDL = "CREATE PROCEDURE [dbo].[sp_UpdateColumnWidth] " & vbCrLf
        sDDL = sDDL & "@ColumnName VarChar(50) " & vbCrLf
        sDDL = sDDL & ",@Width Int " & vbCrLf
        sDDL = sDDL & "AS " & vbCrLf
        sDDL = sDDL & "BEGIN " & vbCrLf
        sDDL = sDDL & "Update ColumnDisplay  " & vbCrLf
        sDDL = sDDL & "Set ColumnWidth = @Width  " & vbCrLf
        ' Only an existing row is updated. ColumnDisplay starts empty here, and no row is inserted
        ' for an unknown column name.
        sDDL = sDDL & "Where ColumnName = @ColumnName " & vbCrLf
        sDDL = sDDL & "END " & vbCrLf
        oSQL.ExecuteNonQuery(sDDL)

        ' The name is escaped the same way as in CreateSQLDatabase. This is the only statement in
        ' CreateDefaultSchema that uses sDBName.
        sDDL = "ALTER DATABASE [" & Replace(sDBName, "]", "]]") & "] SET  READ_WRITE  " & vbCrLf
        ' A newly created database is already read-write, so on one made by CreateSQLDatabase this
        ' statement leaves the setting as it was.
        oSQL.ExecuteNonQuery(sDDL)


        ' Success is judged once, after every statement has been sent. Nothing between the calls
        ' checks for errors, so a failed CREATE does not stop the statements after it, and the
        ' procedures that follow are still created.
        If oSQL.Errors.Count = 0 Then
            DB_Created = True
        End If

        ' As in CreateSQLDatabase, an exception from ExecuteNonQuery is not caught here and
        ' reaches the caller instead of a False result.
        Return DB_Created

    End Function
End Module
