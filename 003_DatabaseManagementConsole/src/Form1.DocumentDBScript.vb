Partial Public Class Form1
    Inherits Form

#Region "Private Functions"
	''' <summary>
	''' Returns the setup statements in the order they must run, one batch per entry. CREATE
	''' PROCEDURE and CREATE FUNCTION must each be the only statement in their batch, and GO is a
	''' client-tool separator rather than T-SQL. That is why the script is a list and not one
	''' string.
	''' </summary>
	Private Function DocumentDBScript(ByVal sDocumentDBName As String) As ArrayList
		' Each Add below appends one batch, and a batch's index in this list is its run order. The
		' database batch comes first, then the fifteen CREATE TABLE batches, then the three ALTER
		' TABLE defaults, then the DatabaseInfo insert, then the stored procedures, and the
		' udfIntegerArray function last. Running the entries out of order breaks that chain; for
		' example, inserting into DatabaseInfo before its WarnOnParseFailure default exists leaves
		' that column NULL.
		Dim aryScript As New ArrayList
		' Working buffer for the batch being built. Every batch after the first starts with a
		' plain assignment (sScript = ...), which throws away the previous text. Using &= there
		' instead would carry the previous batch into the new entry, so that entry would hold two
		' CREATE statements and be rejected.
		Dim sScript As String = ""
		' USE stays in effect for the connection after this batch finishes. Later entries name no
		' database, so the caller must switch to the new database before running them, or every
		' table and procedure is created in master.
		sScript &= "USE [master] " & vbCrLf
        ' Doubling any closing bracket keeps the whole name inside the bracket delimiters. For
        ' example, a name of A]B becomes [A]]B] and cannot end the identifier early.
        sScript &= "CREATE DATABASE [" & Replace(sDocumentDBName, "]", "]]") & "] " & vbCrLf
        ' No ON or LOG ON clause is given, so the new database is made as a copy of model and uses
        ' the server's default file locations and sizes. The data and log paths that the backup
        ' tab later reads from sys.master_files are wherever the server put them.
        aryScript.Add(sScript)
        ' The id of this table is the value that EmailAttachmentsToBinaryFiles.email_file_id,
        ' EmailFilesToCategories.email_file_id and TagsToBinaryEmails.BinaryEmailID hold. That
        ' link is only a convention: no foreign key is declared anywhere in this script, so the
        ' database never checks that a referenced email row exists.
        sScript = "CREATE TABLE [dbo].[BinaryEmailInfo]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sScript &= "[Subject] [varchar](250) NULL, " & vbCrLf
        sScript &= "[Description] [varchar](250) NULL, " & vbCrLf
        sScript &= "[File_Name] [varchar](250) NULL, " & vbCrLf
        sScript &= "[File_Ext] [varchar](10) NULL, " & vbCrLf
        ' smalldatetime keeps whole minutes and has a narrower range than datetime. Seconds in
        ' uploaded or file timestamps are rounded off when stored.
        sScript &= "[Date_Uploaded] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[file_size] [bigint] NULL, " & vbCrLf
        sScript &= "[version] [varchar](10) NULL, " & vbCrLf
        sScript &= "[FileCreationDateTime] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[date_last_modified] [smalldatetime] NULL, " & vbCrLf
        ' image and text are the legacy large-object types. They cannot be compared with = or used
        ' in ORDER BY, so every lookup procedure in this script filters on varchar or int columns
        ' and never on document_blob or Contents.
        sScript &= "[document_blob] [image] NULL, " & vbCrLf
        sScript &= "[HashData] [varchar](250) NULL, " & vbCrLf
        sScript &= "[Contents] [text] NULL, " & vbCrLf
        sScript &= "[FromEmail] [varchar](100) NULL, " & vbCrLf
        sScript &= "[ReceivedOrSentDate] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[recipients] [text] NULL, " & vbCrLf
        sScript &= "[hasAttachments] [bit] NULL, " & vbCrLf
        ' The clustered key on the identity id stores rows in id order, and new rows go at the
        ' end. All fifteen tables here use the same id IDENTITY(1,1) clustered pattern, so the
        ' first row in each new table gets id 1.
        sScript &= "CONSTRAINT [PK_BinaryEmailInfo] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        ' IGNORE_DUP_KEY = OFF makes an insert with a duplicate key fail as a whole rather than
        ' silently drop the row. Because id is an identity, a duplicate can only come from an
        ' explicit id inserted while IDENTITY_INSERT is on.
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        ' TEXTIMAGE_ON appears only on tables that hold text or image columns. SQL Server rejects
        ' it on a table with no such columns, which is why the link and log tables end with plain
        ' ON [PRIMARY].
        sScript &= ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' Main document table, one row per stored file. The purge tab lists the rows here whose
        ' Deleted flag is 1, showing id, Title, File_Name and File_Ext, and btnPurge_Click passes
        ' the checked ids to sp_d_BinaryFile. Older versions of a file live in BinaryFilesArchive,
        ' whose binary_file_id holds this table's id.
        sScript = "CREATE TABLE [dbo].[BinaryFileInfo]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sScript &= "[Title] [varchar](250) NULL, " & vbCrLf
        sScript &= "[Description] [text] NULL, " & vbCrLf
        sScript &= "[File_Name] [varchar](250) NULL, " & vbCrLf
        sScript &= "[File_Ext] [varchar](20) NULL, " & vbCrLf
        sScript &= "[Date_Uploaded] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[file_size] [bigint] NULL, " & vbCrLf
        sScript &= "[version] [varchar](10) NULL, " & vbCrLf
        sScript &= "[FileCreationDateTime] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[date_last_modified] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[document_blob] [image] NULL, " & vbCrLf
        sScript &= "[HashData] [varchar](20) NULL, " & vbCrLf
        sScript &= "[Thumbnail] [image] NULL, " & vbCrLf
        sScript &= "[Contents] [text] NULL, " & vbCrLf
        sScript &= "[URL] [varchar](250) NULL, " & vbCrLf
        sScript &= "[WhatsChanged] [text] NULL, " & vbCrLf
        sScript &= "[OriginalFileLocation] [varchar](250) NULL, " & vbCrLf
        sScript &= "[added_by] [varchar](50) NULL, " & vbCrLf
        ' Soft-delete flag. Every reader in this script that filters on it treats NULL and 0 alike
        ' as live. sp_u_BinaryFileSetDeleted sets it to 1 together with date_deleted and
        ' deleted_by. Readers that never test it, such as sp_s_BinaryFileIDsForNode and
        ' sp_s_FileExistsInCategory, still return flagged files.
        sScript &= "[deleted] [bit] NULL, " & vbCrLf
        sScript &= "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[deleted_by] [varchar](50) NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_BinaryFileInfo] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' Audit table with one row per file access, written by sp_i_BinaryFileInfo_Access.
        ' binaryfileinfo_id is nullable and unchecked, so a row can name a file id that never
        ' existed.
        sScript = "CREATE TABLE [dbo].[BinaryFileInfo_Access]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' NOT NULL, so sp_i_BinaryFileInfo_Access fails when @windowslogin is NULL. The same
        ' applies to UserAccessLog and its two record procedures.
        sScript &= "[windows_login] [varchar](50) NOT NULL, " & vbCrLf
        sScript &= "[binaryfileinfo_id] [int] NULL, " & vbCrLf
        sScript &= "[access_date] [smalldatetime] NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_BinaryFileInfo_Access] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' Version history of files. binary_file_id is NOT NULL and holds the BinaryFileInfo id of
        ' the live file, while this table's own id numbers the archived copies.
        ' sp_i_BinaryFilesArchive writes rows here, and sp_s_BinaryFileArchiveToCategories reads
        ' them back newest first.
        sScript = "CREATE TABLE [dbo].[BinaryFilesArchive]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sScript &= "[binary_file_id] [int] NOT NULL, " & vbCrLf
        sScript &= "[Title] [varchar](250) NULL, " & vbCrLf
        sScript &= "[Description] [text] NULL, " & vbCrLf
        sScript &= "[File_Name] [varchar](250) NULL, " & vbCrLf
        sScript &= "[File_Ext] [varchar](10) NULL, " & vbCrLf
        sScript &= "[Date_Uploaded] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[file_size] [bigint] NULL, " & vbCrLf
        sScript &= "[version] [varchar](10) NULL, " & vbCrLf
        sScript &= "[FileCreationDateTime] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[date_last_modified] [smalldatetime] NULL, " & vbCrLf
        ' Set only from @DateArchived in sp_i_BinaryFilesArchive, with no default. A caller that
        ' passes NULL leaves the row without an archive date. Because NULL sorts lowest, such a
        ' row comes last under ORDER BY date_archived DESC.
        sScript &= "[date_archived] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[document_blob] [image] NULL, " & vbCrLf
        sScript &= "[Contents] [text] NULL, " & vbCrLf
        sScript &= "[URL] [varchar](250) NULL, " & vbCrLf
        sScript &= "[WhatsChanged] [text] NULL, " & vbCrLf
        sScript &= "[OriginalFileLocation] [varchar](250) NULL, " & vbCrLf
        sScript &= "[deleted] [bit] NULL, " & vbCrLf
        sScript &= "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[deleted_by] [varchar](50) NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_BinaryFilesArchive] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' No unique constraint covers binary_file_id plus CategoryID, so the same pair can be
        ' stored twice. sp_i_BinaryFilesToCategories and the copy branch insert without checking.
        sScript = "CREATE TABLE [dbo].[BinaryFilesToCategories]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' binary_file_id and CategoryID are both NOT NULL, so every link names one file and one
        ' category. A file filed in three categories has three rows here, and that row count
        ' decides how often the file repeats in joins such as sp_s_BinaryFileArchiveToCategories.
        sScript &= "[binary_file_id] [int] NOT NULL, " & vbCrLf
        sScript &= "[CategoryID] [int] NOT NULL, " & vbCrLf
        ' Link-level soft-delete columns. They are set only for the one category passed to
        ' sp_u_BinaryFileSetDeleted. None of the readers in this script filter on them; the only
        ' such filter, in sp_s_BinaryFileIDsForNode, sits inside a comment.
        sScript &= "[deleted] [bit] NULL, " & vbCrLf
        sScript &= "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[deleted_by] [varchar](50) NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_BinaryFilesToCategories] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' The category tree. Each row points at its parent through parent_id, and the tree is
        ' rebuilt from the flat rows that sp_s_TreeViewNodes returns. Depth is not stored; it
        ' follows only from walking parent_id upward until reaching a row whose parent_id is 0.
        sScript = "CREATE TABLE [dbo].[Categories]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' 0 means top level. sp_i_TopLevelNode and sp_u_CategoryToTopLevelNode write 0, and
        ' sp_s_BinaryFileID's fallback branch filters on it. There is no foreign key, so a
        ' parent_id can point at a removed category.
        sScript &= "[parent_id] [int] NULL, " & vbCrLf
        ' node_text is the name shown for a category. sp_s_FindNodeByNodeText and
        ' sp_s_GetCategoryIdByFileName match on it together with parent_id. Nothing makes that
        ' pair unique, so two siblings can share a name and those lookups can then return two ids.
        sScript &= "[node_text] [varchar](250) NULL, " & vbCrLf
        sScript &= "[node_description] [varchar](100) NULL, " & vbCrLf
        sScript &= "[node_image_index] [int] NULL, " & vbCrLf
        ' These three flags are returned by sp_s_TreeViewNodes. sp_i_SubNode and sp_i_TopLevelNode
        ' write NULL to isRadioButton and isCheckBox, and no procedure in this script sets
        ' isChecked.
        sScript &= "[isChecked] [bit] NULL, " & vbCrLf
        sScript &= "[isRadioButton] [bit] NULL, " & vbCrLf
        sScript &= "[isCheckBox] [bit] NULL, " & vbCrLf
        sScript &= "[Sign_Image_Index] [int] NULL, " & vbCrLf
        sScript &= "[deleted] [bit] NULL, " & vbCrLf
        sScript &= "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[deleted_by] [varchar](50) NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_Categories] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' Maps categories to group ids, one row per grant, with both columns required.
        ' sp_s_CategoriesByGroupID is the only reader here. No procedure in this script adds or
        ' removes rows, so on a new database that procedure returns nothing for any group.
        sScript = "CREATE TABLE [dbo].[CategoryPermissions]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sScript &= "[category_id] [int] NOT NULL, " & vbCrLf
        sScript &= "[group_id] [int] NOT NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_CategoryPermissions] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' Per-column display settings found by ColumnName. ColumnName is not unique, so
        ' sp_UpdateColumnWidth changes every row with the given name. sp_s_ColumnWidths returns
        ' all rows.
        sScript = "CREATE TABLE [dbo].[ColumnDisplay]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sScript &= "[ColumnName] [varchar](50) NULL, " & vbCrLf
        sScript &= "[HeaderText] [varchar](50) NULL, " & vbCrLf
        sScript &= "[ColumnWidth] [int] NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_ColumnDisplay] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' Settings table for the database. The script inserts exactly one row into it further
        ' down, but no key or constraint limits it to one row.
        sScript = "CREATE TABLE [dbo].[DatabaseInfo]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' nchar is fixed-length, so a stored '2.2' reads back padded with spaces to 10 characters.
        ' Compare it after trimming.
        sScript &= "[DBVersion] [nchar](10) NULL, " & vbCrLf
        sScript &= "[UserLogin] [varchar](25) NULL, " & vbCrLf
        sScript &= "[UserPassword] [varchar](25) NULL, " & vbCrLf
        sScript &= "[VersionControl] [bit] NULL, " & vbCrLf
        sScript &= "[ScanningDevice] [varchar](50) NULL, " & vbCrLf
        sScript &= "[BackupLocation] [varchar](250) NULL, " & vbCrLf
        sScript &= "[DBGUID] [varchar](100) NULL, " & vbCrLf
        ' The starting row stores 500 here and the single character 'W' in MaxFileSizeSetting.
        ' Because that column is varchar(1), a longer setting value is rejected under the default
        ' ANSI_WARNINGS setting.
        sScript &= "[MaxFileSize] [int] NULL, " & vbCrLf
        sScript &= "[MaxFileSizeSetting] [varchar](1) NULL, " & vbCrLf
        sScript &= "[WarnOnParseFailure] [bit] NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_DatabaseInfo] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' Links a file row to an email: binary_fille_id holds a BinaryFileInfo id and
        ' email_file_id a BinaryEmailInfo id. Both columns are nullable, so a link can be written
        ' with one side missing, and an inner join on the missing side then drops it.
        sScript = "CREATE TABLE [dbo].[EmailAttachmentsToBinaryFiles]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' The procedures below use this exact spelling. Renaming the column means changing
        ' sp_i_EmailAttachmentToBinaryFile and sp_s_BinaryEmailInfoToBinaryFile with it.
        sScript &= "[binary_fille_id] [int] NULL, " & vbCrLf
        sScript &= "[email_file_id] [int] NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_EmailAttachmentsToBinaryFiles] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' Files emails under categories, the email counterpart of BinaryFilesToCategories. The
        ' table has no deleted columns, so rows leave only by DELETE; sp_DeleteAllData does that
        ' for the whole table.
        sScript = "CREATE TABLE [dbo].[EmailFilesToCategories]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sScript &= "[email_file_id] [int] NULL, " & vbCrLf
        sScript &= "[CategoryID] [int] NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_EmailFilesToCategories] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        sScript = "CREATE TABLE [dbo].[Tags]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' TagName holds 60 characters, and sp_i_Tags and sp_u_Tag declare their parameter as
        ' VarChar(60) to match. sp_s_TagByName accepts 250 characters, but a search name of 61 or
        ' more non-blank characters can never equal a stored tag.
        sScript &= "[TagName] [varchar](60) NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_Tags] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' Tag links for emails. Both columns are nullable and there are no deleted flags, so
        ' sp_AddEdit_EmailTag and sp_d_Tag remove these links outright rather than flagging them.
        sScript = "CREATE TABLE [dbo].[TagsToBinaryEmails]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sScript &= "[TagID] [int] NULL, " & vbCrLf
        sScript &= "[BinaryEmailID] [int] NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_TagsToBinaryEmails] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' No unique constraint covers TagID plus BinaryFileID. A duplicate pair makes
        ' sp_AddEdit_Tag fail, and sp_s_TagsForDocument lists the tag twice.
        sScript = "CREATE TABLE [dbo].[TagsToBinaryFiles]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sScript &= "[TagID] [int] NOT NULL, " & vbCrLf
        sScript &= "[BinaryFileID] [int] NOT NULL, " & vbCrLf
        sScript &= "[deleted] [bit] NULL, " & vbCrLf
        sScript &= "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        sScript &= "[deleted_by] [varchar](50) NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_TagsToBinaryFiles] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)
        ' Login and logoff events per login name, written by sp_RecordUserLogin and
        ' sp_RecordUserLogOff. No column ties a logoff row to the login row before it. A session
        ' can only be rebuilt by pairing rows for the same login in access_date order.
        sScript = "CREATE TABLE [dbo].[UserAccessLog]( " & vbCrLf
        sScript &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        sScript &= "[windows_login] [varchar](50) NOT NULL, " & vbCrLf
        ' Each log row sets one of logged_on or logged_off to 1 and leaves the other NULL, so one
        ' row records one event.
        sScript &= "[logged_on] [bit] NULL, " & vbCrLf
        sScript &= "[logged_off] [bit] NULL, " & vbCrLf
        sScript &= "[access_date] [smalldatetime] NULL, " & vbCrLf
        sScript &= "CONSTRAINT [PK_UserAccessLog] PRIMARY KEY CLUSTERED  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "[id] ASC " & vbCrLf
        sScript &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        sScript &= ") ON [PRIMARY] " & vbCrLf
        aryScript.Add(sScript)

        ' sp_RecordUserLogin and sp_RecordUserLogOff leave access_date out of their inserts and
        ' depend on this default for the timestamp. sp_i_BinaryFileInfo_Access passes GETDATE()
        ' itself.
        sScript = "ALTER TABLE [dbo].[BinaryFileInfo_Access] ADD  CONSTRAINT [DF_BinaryFileInfo_Access_access_date]  DEFAULT (getdate()) FOR [access_date] " & vbCrLf
        aryScript.Add(sScript)
        ' Each of these three defaults is given an explicit name. A known name such as
        ' DF_DatabaseInfo_WarnOnParseFailure lets a later ALTER TABLE ... DROP CONSTRAINT target
        ' it directly, instead of looking up a name the server generated.
        sScript = "ALTER TABLE [dbo].[DatabaseInfo] ADD  CONSTRAINT [DF_DatabaseInfo_WarnOnParseFailure]  DEFAULT ((0)) FOR [WarnOnParseFailure] " & vbCrLf
        aryScript.Add(sScript)
        sScript = "ALTER TABLE [dbo].[UserAccessLog] ADD  CONSTRAINT [DF_UserAccessLog_access_date]  DEFAULT (getdate()) FOR [access_date] " & vbCrLf
        aryScript.Add(sScript)

        ' Runs after the DEFAULT on WarnOnParseFailure has been added, so this single settings row
        ' gets 0 there. Moving it above the ALTER TABLE statements would leave that column NULL.
        ' UserLogin, UserPassword and the other unlisted columns stay NULL.
        sScript = "INSERT INTO DATABASEINFO (DBVERSION, VERSIONCONTROL, MAXFILESIZE, MAXFILESIZESETTING) VALUES ('2.2',1,500,'W')"
        aryScript.Add(sScript)

        ' Adds or removes one tag on one email in a single call. Every parameter here has no
        ' default, so the caller must bind @NewPKID as an output parameter and pass @isChecked
        ' even when only an insert is wanted.
        sScript = "CREATE PROCEDURE [dbo].[sp_AddEdit_EmailTag]  " & vbCrLf
        sScript &= "@BinaryEmailID Int " & vbCrLf
        sScript &= ",@TagID Int " & vbCrLf
        sScript &= ",@NewPKID Int OUT " & vbCrLf
        sScript &= ",@isChecked Bit " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= " " & vbCrLf
        ' Holds the id of an existing link for this pair, or NULL when there is none. Both IF
        ' tests below read only this value, one testing IS NULL and the other IS NOT NULL, so the
        ' insert and the delete never both run in one call.
        sScript &= "DECLARE @TagsToBinaryEmailsID int; " & vbCrLf
        ' If two rows share this TagID and BinaryEmailID, the subquery returns more than one value
        ' and the SET fails with an error. Nothing in the table definition prevents such
        ' duplicates.
        sScript &= "SET @TagsToBinaryEmailsID = (SELECT id From TagsToBinaryEmails Where TagID = @TagID and BinaryEmailID = @BinaryEmailID); " & vbCrLf
        sScript &= " " & vbCrLf
        ' A missing link is inserted whatever @isChecked holds, and only in that case is @NewPKID
        ' set. When the link already exists, @NewPKID comes back NULL.
        sScript &= "IF (@TagsToBinaryEmailsID IS NULL) " & vbCrLf
        sScript &= "Begin " & vbCrLf
        sScript &= "Insert Into TagsToBinaryEmails (TagID, BinaryEmailID) Values (@TagID, @BinaryEmailID); " & vbCrLf
        ' SCOPE_IDENTITY returns the identity made by this insert in this scope. It ignores
        ' identities created by triggers, which @@IDENTITY would pick up.
        sScript &= "SET @NewPKID = SCOPE_IDENTITY();  " & vbCrLf
        sScript &= "End " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= " " & vbCrLf
        ' An existing link is removed only when @isChecked is 0. With any other value the existing
        ' row is left as it is.
        sScript &= "IF (@TagsToBinaryEmailsID IS NOT NULL) AND (@isChecked = 0) " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        ' Deletes by TagID and BinaryEmailID rather than by the id found above. Every row for the
        ' pair is removed, including any duplicates.
        sScript &= "DELETE FROM TagsToBinaryEmails WHERE TagID = @TagID AND BinaryEmailID = @BinaryEmailID; " & vbCrLf
        sScript &= "End " & vbCrLf
        aryScript.Add(sScript)

        ' File version of sp_AddEdit_EmailTag. It has the same parameter order and the same
        ' insert-or-delete rules, working on TagsToBinaryFiles. That table's deleted columns are
        ' neither read nor written here.
        sScript = "CREATE PROCEDURE [dbo].[sp_AddEdit_Tag] " & vbCrLf
        sScript &= "@BinaryFileID Int " & vbCrLf
        sScript &= ",@TagID Int " & vbCrLf
        sScript &= ",@NewPKID Int OUT " & vbCrLf
        sScript &= ",@isChecked Bit " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DECLARE @TagsToBinaryFilesID int; " & vbCrLf
        ' The same duplicate rule applies as in sp_AddEdit_EmailTag. sp_i_TagForDocument inserts
        ' without checking, so it can create the second row that makes this SET fail.
        sScript &= "SET @TagsToBinaryFilesID = (SELECT id From TagsToBinaryFiles Where TagID = @TagID and BinaryFileID = @BinaryFileID); " & vbCrLf
        sScript &= " " & vbCrLf
        ' Inserts whenever no link exists, regardless of @isChecked. @NewPKID stays NULL when the
        ' link was already present.
        sScript &= "IF (@TagsToBinaryFilesID IS NULL) " & vbCrLf
        sScript &= "Begin " & vbCrLf
        sScript &= "Insert Into TagsToBinaryFiles (TagID, BinaryFileID) Values (@TagID, @BinaryFileID); " & vbCrLf
        sScript &= "SET @NewPKID = SCOPE_IDENTITY();  " & vbCrLf
        sScript &= "End " & vbCrLf
        sScript &= "IF (@TagsToBinaryFilesID IS NOT NULL) AND (@isChecked = 0) " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        ' Hard delete by pair, as in the email version: every row for the pair is removed, and the
        ' deleted flag columns are ignored.
        sScript &= "DELETE FROM TagsToBinaryFiles WHERE TagID = @TagID AND BinaryFileID = @BinaryFileID; " & vbCrLf
        sScript &= "End " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_d_BinaryFile] " & vbCrLf
        sScript &= "@id Int " & vbCrLf
        sScript &= "/* " & vbCrLf
        sScript &= "@id Int, @windowslogin VarChar(50) " & vbCrLf
        sScript &= "*/ " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= " " & vbCrLf
        ' Each DELETE commits on its own unless the caller runs the procedure inside a
        ' transaction. A failure partway through leaves the earlier deletes in place. Email
        ' attachment links and BinaryFileInfo_Access rows for the id are not touched.
        sScript &= "DELETE FROM BinaryFileInfo Where id = @id " & vbCrLf
        sScript &= "DELETE FROM BinaryFilesArchive Where binary_file_id = @id " & vbCrLf
        sScript &= "DELETE FROM BinaryFilesToCategories Where binary_file_id = @id " & vbCrLf
        sScript &= "DELETE FROM TagsToBinaryFiles Where BinaryFileID = @id " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "/* " & vbCrLf
        sScript &= "UPDATE BinaryFileInfo SET deleted = 1, deleted_by = @windowslogin, date_deleted = GETDATE() Where id = @id " & vbCrLf
        sScript &= "UPDATE BinaryFilesArchive SET deleted = 1, deleted_by = @windowslogin, date_deleted = GETDATE() Where binary_file_id = @id " & vbCrLf
        sScript &= "UPDATE BinaryFilesToCategories SET deleted = 1, deleted_by = @windowslogin, date_deleted = GETDATE() Where binary_file_id = @id " & vbCrLf
        sScript &= "UPDATE TagsToBinaryFiles SET deleted = 1, deleted_by = @windowslogin, date_deleted = GETDATE() Where BinaryFileID = @id " & vbCrLf
        sScript &= "*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Removes one email row and one attachment link with two independent deletes. The email's
        ' category links in EmailFilesToCategories and its tag links in TagsToBinaryEmails are not
        ' touched.
        sScript = "CREATE PROCEDURE [dbo].[sp_d_EmailAttachment] " & vbCrLf
        ' The email row and the link row are chosen by two separate ids, and nothing checks that
        ' the link belongs to that email.
        sScript &= "@BinaryEmailID Int,@EmailAttachmentsID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "DELETE FROM BinaryEmailInfo " & vbCrLf
        sScript &= "WHERE " & vbCrLf
        sScript &= "id = @BinaryEmailID " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM EmailAttachmentsToBinaryFiles " & vbCrLf
        sScript &= "WHERE " & vbCrLf
        sScript &= "id = @EmailAttachmentsID " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Removes a tag everywhere it is used, for files and emails alike, and then removes the
        ' tag row itself.
        sScript = "CREATE PROCEDURE [dbo].[sp_d_Tag] " & vbCrLf
        sScript &= "@id Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        ' Links are removed before the tag itself. No foreign keys exist, so this order is not
        ' enforced by the database; it only avoids leaving links to a missing tag if the later
        ' statements fail.
        sScript &= "DELETE FROM TagsToBinaryFiles Where TagID = @id " & vbCrLf
        sScript &= "DELETE FROM TagsToBinaryEmails Where TagID = @id " & vbCrLf
        sScript &= "DELETE FROM Tags Where id = @id " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Removes every tag link of one file at once. The Tags rows stay, so those tags remain
        ' available for other files.
        sScript = "CREATE PROCEDURE [dbo].[sp_d_TagForDocument] " & vbCrLf
        sScript &= "@BinaryFileID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "DELETE FROM TagsToBinaryFiles " & vbCrLf
        sScript &= "Where BinaryFileID=@BinaryFileID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Empties the document, email, category and tag tables, then creates a single top-level
        ' category so that the tree still has a root afterwards.
        sScript = "CREATE PROCEDURE [dbo].[sp_DeleteAllData] " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sScript &= "-- interfering with SELECT statements. " & vbCrLf
        ' With NOCOUNT ON the server sends no row-count messages. An ADO.NET ExecuteNonQuery on
        ' this procedure therefore returns -1 rather than the number of rows removed. The same
        ' holds for the other procedures here that set NOCOUNT ON.
        sScript &= "SET NOCOUNT ON; " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "-- Insert statements for procedure here " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "/* " & vbCrLf
        sScript &= "You can't alter the existing columns for identity. " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "You have 2 options, " & vbCrLf
        sScript &= "  " & vbCrLf
        sScript &= "1. Create a new table with identity & drop the existing table " & vbCrLf
        sScript &= "  " & vbCrLf
        sScript &= "2. Create a new column with identity & drop the existing column " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "*/ " & vbCrLf
        sScript &= " " & vbCrLf
        ' DELETE keeps each identity seed where it was. Ids continue from the old highest value,
        ' so the reseeded root category will not get id 1. DatabaseInfo, ColumnDisplay,
        ' CategoryPermissions, BinaryFileInfo_Access and UserAccessLog keep their rows.
        sScript &= "DELETE FROM BinaryFileInfo; " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM BinaryFilesArchive " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM BinaryFilesToCategories " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM Categories " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM BinaryEmailInfo " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM EmailAttachmentsToBinaryFiles " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM Tags " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM TagsToBinaryFiles " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM BinaryEmailInfo " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM EmailFilesToCategories " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "DELETE FROM TagsToBinaryEmails " & vbCrLf
        sScript &= " " & vbCrLf
        ' parent_id 0 marks a top-level node. No identity here starts below 1, so 0 never clashes
        ' with a real category id.
        sScript &= "Insert Into Categories (parent_id, node_text, node_image_index)  " & vbCrLf
        sScript &= "Values " & vbCrLf
        sScript &= "(0, '~ Unfiled Documents',138); " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)


        ' @FullFileName is stored in Subject and @FileNameOnly in file_name. Description, the
        ' sender and recipient fields, hasAttachments and document_blob are left NULL.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_BinaryEmailInfo] " & vbCrLf
        ' Output parameter that receives the new row's id. SCOPE_IDENTITY returns numeric(38,0),
        ' which is converted to int when assigned here.
        sScript &= "@ID Int OUT " & vbCrLf
        sScript &= ",@FullFileName VarChar(250) " & vbCrLf
        sScript &= ",@FileNameOnly VarChar(250) " & vbCrLf
        ' File_Ext in BinaryEmailInfo is varchar(10). Under the default ANSI_WARNINGS setting, an
        ' extension longer than 10 characters makes the insert fail with a truncation error.
        sScript &= ",@FileExtension VarChar(250) " & vbCrLf
        ' @FileSize is Int while file_size is bigint. Sizes above 2,147,483,647 bytes (about 2
        ' GiB) cannot be passed in, even though the column could hold them.
        sScript &= ",@FileSize Int " & vbCrLf
        sScript &= ",@VersionNo VarChar(10) " & vbCrLf
        ' @DateUploaded is DateTime, but the column is smalldatetime, so the value is rounded to
        ' the minute on insert: 10:30:29 becomes 10:30, and 10:30:30 becomes 10:31. A date before
        ' 1900-01-01 or after 2079-06-06 makes the insert fail.
        sScript &= ",@DateUploaded DateTime " & vbCrLf
        sScript &= ",@FileCreationDateTime SmallDateTime " & vbCrLf
        sScript &= ",@HashData VarChar(250) " & vbCrLf
        sScript &= ",@TextContent Text " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Insert Into BinaryEmailInfo  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "Subject " & vbCrLf
        sScript &= ",file_name " & vbCrLf
        sScript &= ",file_ext " & vbCrLf
        sScript &= ",file_size " & vbCrLf
        sScript &= ",version " & vbCrLf
        sScript &= ",date_uploaded " & vbCrLf
        sScript &= ",FileCreationDateTime " & vbCrLf
        sScript &= ",Contents " & vbCrLf
        sScript &= ",HashData " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "VALUES " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "@FullFileName " & vbCrLf
        sScript &= ",@FileNameOnly " & vbCrLf
        sScript &= ",@FileExtension " & vbCrLf
        sScript &= ",@FileSize " & vbCrLf
        sScript &= ",@VersionNo " & vbCrLf
        sScript &= ",@DateUploaded " & vbCrLf
        sScript &= ",@FileCreationDateTime " & vbCrLf
        sScript &= ",@TextContent " & vbCrLf
        sScript &= ",@HashData " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Creates the live row for a newly stored file and returns its id. The file bytes,
        ' Description, Thumbnail, added_by, date_last_modified and the deleted columns are not set
        ' here, so they start NULL. A NULL deleted counts as live to the readers that filter on
        ' it.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_BinaryFileInfo] " & vbCrLf
        sScript &= "@ID Int OUT " & vbCrLf
        sScript &= ",@FullFileName VarChar(250) " & vbCrLf
        sScript &= ",@FileNameOnly VarChar(250) " & vbCrLf
        ' Sized to match BinaryFileInfo.File_Ext varchar(20). BinaryFilesArchive and
        ' BinaryEmailInfo use 10, so a 20-character extension fits here but not there.
        sScript &= ",@FileExtension VarChar(20) " & vbCrLf
        sScript &= ",@FileSize Int " & vbCrLf
        sScript &= ",@VersionNo VarChar(10) " & vbCrLf
        sScript &= ",@DateUploaded DateTime " & vbCrLf
        sScript &= ",@FileCreationDateTime SmallDateTime " & vbCrLf
        ' HashData is varchar(20) in BinaryFileInfo and varchar(250) in BinaryEmailInfo. A hash
        ' string has to fit the narrower column to be stored for files.
        sScript &= ",@HashData VarChar(20) " & vbCrLf
        sScript &= ",@TextContent Text " & vbCrLf
        sScript &= ",@URL VarChar(250) " & vbCrLf
        sScript &= ",@WhatsChanged Text " & vbCrLf
        sScript &= ",@OriginalFileLocation VarChar(250) " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Insert Into BinaryFileInfo  " & vbCrLf
        sScript &= "( " & vbCrLf
        ' title receives @FullFileName, the same pairing that Subject gets in
        ' sp_i_BinaryEmailInfo. sp_s_FileExistsInCategory later matches on this title, so the two
        ' must keep the same meaning.
        sScript &= "title " & vbCrLf
        sScript &= ",file_name " & vbCrLf
        sScript &= ",file_ext " & vbCrLf
        sScript &= ",file_size " & vbCrLf
        sScript &= ",version " & vbCrLf
        sScript &= ",date_uploaded " & vbCrLf
        sScript &= ",FileCreationDateTime " & vbCrLf
        sScript &= ",Contents " & vbCrLf
        sScript &= ",HashData " & vbCrLf
        sScript &= ",URL " & vbCrLf
        sScript &= ",WhatsChanged " & vbCrLf
        sScript &= ",OriginalFileLocation " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "VALUES " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "@FullFileName " & vbCrLf
        sScript &= ",@FileNameOnly " & vbCrLf
        sScript &= ",@FileExtension " & vbCrLf
        sScript &= ",@FileSize " & vbCrLf
        sScript &= ",@VersionNo " & vbCrLf
        sScript &= ",@DateUploaded " & vbCrLf
        sScript &= ",@FileCreationDateTime " & vbCrLf
        sScript &= ",@TextContent " & vbCrLf
        sScript &= ",@HashData " & vbCrLf
        sScript &= ",@URL " & vbCrLf
        sScript &= ",@WhatsChanged " & vbCrLf
        sScript &= ",@OriginalFileLocation " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Appends one access record. @id is stored as binaryfileinfo_id without any check that the
        ' file exists, so a wrong id is logged as given.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_BinaryFileInfo_Access] " & vbCrLf
        sScript &= "-- Add the parameters for the stored procedure here " & vbCrLf
        sScript &= "@windowslogin VarChar(50), @id int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sScript &= "-- interfering with SELECT statements. " & vbCrLf
        sScript &= "SET NOCOUNT ON; " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "INSERT INTO BinaryFileInfo_Access " & vbCrLf
        sScript &= "([windows_login] " & vbCrLf
        sScript &= ",[binaryfileinfo_id] " & vbCrLf
        sScript &= ",[access_date]) " & vbCrLf
        sScript &= "VALUES " & vbCrLf
        sScript &= "(@windowslogin " & vbCrLf
        sScript &= ",@id " & vbCrLf
        sScript &= ",GETDATE()) " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Writes one archived copy of a file version, bytes included, and returns the new archive
        ' row id through @ID. That id belongs to this table; it is not the BinaryFileInfo id
        ' passed in as @BinaryFileID.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_BinaryFilesArchive] " & vbCrLf
        sScript &= "@ID Int OUT " & vbCrLf
        sScript &= ",@BinaryFileID Int " & vbCrLf
        sScript &= ",@Title VarChar(250) " & vbCrLf
        sScript &= ",@Description Text " & vbCrLf
        sScript &= ",@FileName VarChar(250) " & vbCrLf
        sScript &= ",@FileExt VarChar(10) " & vbCrLf
        ' @DateUploaded is SmallDateTime here but DateTime in the two procedures that insert live
        ' rows. All of them store into smalldatetime columns, so the stored precision is the same.
        sScript &= ",@DateUploaded SmallDateTime " & vbCrLf
        sScript &= ",@FileSize Int " & vbCrLf
        sScript &= ",@Version VarChar(10) " & vbCrLf
        sScript &= ",@FileCreationDateTime SmallDateTime " & vbCrLf
        sScript &= ",@DateLastModified SmallDateTime " & vbCrLf
        sScript &= ",@Picture Image " & vbCrLf
        sScript &= ",@DateArchived SmallDateTime " & vbCrLf
        sScript &= ",@Contents Text " & vbCrLf
        sScript &= ",@URL VarChar(250) " & vbCrLf
        sScript &= ",@WhatsChanged Text " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        ' Values pair with this column list by position, not with the parameter list.
        ' @DateArchived goes to date_archived and @Picture goes to document_blob, so reorder both
        ' lists together.
        sScript &= "INSERT INTO BinaryFilesArchive  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "binary_file_id " & vbCrLf
        sScript &= ", Title " & vbCrLf
        sScript &= ", Description " & vbCrLf
        sScript &= ", file_name " & vbCrLf
        sScript &= ", file_ext " & vbCrLf
        sScript &= ", date_uploaded " & vbCrLf
        sScript &= ", file_size " & vbCrLf
        sScript &= ", version	 " & vbCrLf
        sScript &= ", FileCreationDateTime " & vbCrLf
        sScript &= ", date_last_modified " & vbCrLf
        sScript &= ", date_archived  " & vbCrLf
        sScript &= ", Contents  " & vbCrLf
        sScript &= ", document_blob " & vbCrLf
        sScript &= ", URL " & vbCrLf
        sScript &= ", WhatsChanged " & vbCrLf
        sScript &= ")  " & vbCrLf
        ' deleted is not set, so new archive rows start NULL. Every reader in this script treats
        ' NULL the same as 0, meaning live.
        sScript &= "VALUES  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "@BinaryFileID " & vbCrLf
        sScript &= ", @Title " & vbCrLf
        sScript &= ", @Description " & vbCrLf
        sScript &= ", @FileName " & vbCrLf
        sScript &= ", @FileExt " & vbCrLf
        sScript &= ", @DateUploaded " & vbCrLf
        sScript &= ", @FileSize " & vbCrLf
        sScript &= ", @Version " & vbCrLf
        sScript &= ", @FileCreationDateTime " & vbCrLf
        sScript &= ", @DateLastModified " & vbCrLf
        sScript &= ", @DateArchived " & vbCrLf
        sScript &= ", @Contents  " & vbCrLf
        sScript &= ", @Picture " & vbCrLf
        sScript &= ", @URL " & vbCrLf
        sScript &= ", @WhatsChanged " & vbCrLf
        sScript &= ") " & vbCrLf
        ' Commented out. The new id comes back only through @ID, not as a result set.
        sScript &= "/*Select Scope_Identity()*/ " & vbCrLf
        sScript &= "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Files one document under one category and returns the new link id through @ReturnID.
        ' Nothing checks that @FileID or @CatID exist.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_BinaryFilesToCategories] " & vbCrLf
        sScript &= "@FileID int " & vbCrLf
        sScript &= ",@CatID int " & vbCrLf
        sScript &= ",@ReturnID as INT OUTPUT " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Insert Into BinaryFilesToCategories  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "binary_file_id " & vbCrLf
        sScript &= ", categoryid " & vbCrLf
        sScript &= ")  " & vbCrLf
        sScript &= "VALUES  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "@FileID " & vbCrLf
        sScript &= ", @CatID " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "SET @ReturnID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Creates a category under any parent, including 0 for top level. Unlike sp_i_SubNode and
        ' sp_i_TopLevelNode, it also stores node_description. isRadioButton and isCheckBox are
        ' left out of the column list, so they start NULL, the same result those two procedures
        ' get by writing NULL.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_Categories] " & vbCrLf
        sScript &= "@ParentID Int " & vbCrLf
        sScript &= ",@CategoryName VarChar(250) " & vbCrLf
        sScript &= ",@CategoryDescription VarChar(100) " & vbCrLf
        sScript &= ",@CategoryPKID Int OUT " & vbCrLf
        sScript &= ",@NodeImageIndex Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Insert Into Categories (parent_id, node_text, node_description, node_image_index) " & vbCrLf
        sScript &= "VALUES " & vbCrLf
        sScript &= "(@ParentID, @CategoryName,@CategoryDescription,@NodeImageIndex) " & vbCrLf
        sScript &= "    	 " & vbCrLf
        sScript &= "set	@CategoryPKID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Records that a file is attached to an email: @FileID goes to binary_fille_id and
        ' @AttachmentID to email_file_id. sp_s_BinaryEmailInfoToBinaryFile reads the link back in
        ' the other direction, from file to email.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_EmailAttachmentToBinaryFile] " & vbCrLf
        sScript &= "@FileID Int " & vbCrLf
        sScript &= ",@AttachmentID Int " & vbCrLf
        sScript &= ",@ReturnID Int OUT " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Insert Into EmailAttachmentsToBinaryFiles " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "binary_fille_id " & vbCrLf
        sScript &= ", email_file_id " & vbCrLf
        sScript &= ")  " & vbCrLf
        sScript &= "VALUES  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "@FileID " & vbCrLf
        sScript &= ", @AttachmentID " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "SET @ReturnID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Creates a child category under @ParentNodeID and returns its id. @ID is declared first,
        ' so a caller passing parameters by position gives the output parameter before the inputs.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_SubNode] " & vbCrLf
        sScript &= "@ID Int OUT " & vbCrLf
        sScript &= ",@ParentNodeID Int " & vbCrLf
        sScript &= ",@NodeText VarChar(250) " & vbCrLf
        sScript &= ",@NodeImageIndex Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Insert into categories  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "parent_id " & vbCrLf
        sScript &= ", node_text " & vbCrLf
        sScript &= ", isRadioButton " & vbCrLf
        sScript &= ", isCheckBox " & vbCrLf
        sScript &= ", node_image_index " & vbCrLf
        sScript &= ")  " & vbCrLf
        sScript &= "values  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "@ParentNodeID " & vbCrLf
        sScript &= ",@NodeText " & vbCrLf
        sScript &= ",NULL " & vbCrLf
        sScript &= ",NULL " & vbCrLf
        sScript &= ",@NodeImageIndex " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Adds a tag link and returns its new id through @id. It does not look for an existing
        ' link for the same pair first.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_TagForDocument] " & vbCrLf
        sScript &= "@TagID int " & vbCrLf
        sScript &= ",@BinaryFileID int " & vbCrLf
        sScript &= ",@id Int OUT " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Insert Into TagsToBinaryFiles (TagID, BinaryFileID) " & vbCrLf
        sScript &= "VALUES " & vbCrLf
        sScript &= "(@TagID, @BinaryFileID) " & vbCrLf
        sScript &= "set	@id = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Creates a tag and returns its id. It does not look for an existing tag with the same
        ' name, so a caller that wants one tag per name has to search with sp_s_TagByName first.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_Tags] " & vbCrLf
        sScript &= "@TagName VarChar(60) " & vbCrLf
        sScript &= ",@TagPKID Int OUT " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Insert Into Tags (TagName) " & vbCrLf
        sScript &= "VALUES " & vbCrLf
        sScript &= "(@TagName) " & vbCrLf
        sScript &= "set	@TagPKID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Same insert as sp_i_SubNode, but with parent_id fixed at 0, so the new category is
        ' always top level and no parent is passed.
        sScript = "CREATE PROCEDURE [dbo].[sp_i_TopLevelNode] " & vbCrLf
        sScript &= "@ID Int OUT " & vbCrLf
        sScript &= ",@NodeText VarChar(250) " & vbCrLf
        sScript &= ",@NodeImageIndex Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Insert into categories  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "parent_id " & vbCrLf
        sScript &= ", node_text " & vbCrLf
        sScript &= ", isRadioButton " & vbCrLf
        sScript &= ", isCheckBox " & vbCrLf
        sScript &= ", node_image_index " & vbCrLf
        sScript &= ") values  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "0 " & vbCrLf
        sScript &= ",@NodeText " & vbCrLf
        sScript &= ",NULL " & vbCrLf
        sScript &= ",NULL " & vbCrLf
        sScript &= ",@NodeImageIndex  " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "SET @ID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Takes only the login name. The event time is whatever the server clock reads when the
        ' row is inserted, not a time sent by the client.
        sScript = "CREATE PROCEDURE [dbo].[sp_RecordUserLogin] " & vbCrLf
        sScript &= "@WindowsLogin Varchar(50) " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sScript &= "-- interfering with SELECT statements. " & vbCrLf
        sScript &= "SET NOCOUNT ON; " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "INSERT INTO UserAccessLog " & vbCrLf
        sScript &= "(windows_login " & vbCrLf
        sScript &= ",logged_on) " & vbCrLf
        sScript &= "VALUES " & vbCrLf
        sScript &= "(@WindowsLogin " & vbCrLf
        sScript &= ",1) " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Mirror of sp_RecordUserLogin for logoff. Nothing checks for a matching earlier login
        ' row, so a logoff can be recorded with no login before it.
        sScript = "CREATE PROCEDURE [dbo].[sp_RecordUserLogOff]  " & vbCrLf
        sScript &= "-- Add the parameters for the stored procedure here " & vbCrLf
        sScript &= "@WindowsLogin Varchar(50) " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sScript &= "-- interfering with SELECT statements. " & vbCrLf
        sScript &= "SET NOCOUNT ON; " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "-- Insert statements for procedure here " & vbCrLf
        sScript &= "INSERT INTO UserAccessLog " & vbCrLf
        sScript &= "(windows_login " & vbCrLf
        sScript &= ",logged_off) " & vbCrLf
        sScript &= "VALUES " & vbCrLf
        sScript &= "(@WindowsLogin " & vbCrLf
        sScript &= ",1) " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Lists every stored email, newest first. BinaryEmailInfo has no deleted column, so
        ' nothing is filtered out, and document_blob and Contents are left out of the result.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_AllEmailFiles]  " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sScript &= "-- interfering with SELECT statements. " & vbCrLf
        sScript &= "SET NOCOUNT ON; " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "BinaryEmailInfo.id  " & vbCrLf
        sScript &= ", BinaryEmailInfo.hasAttachments  " & vbCrLf
        sScript &= ", BinaryEmailInfo.FromEmail  " & vbCrLf
        sScript &= ", BinaryEmailInfo.Subject  " & vbCrLf
        sScript &= ", BinaryEmailInfo.Recipients  " & vbCrLf
        sScript &= ", BinaryEmailInfo.ReceivedOrSentDate  " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_name  " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_ext  " & vbCrLf
        sScript &= ", BinaryEmailInfo.date_uploaded  " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_size  " & vbCrLf
        sScript &= ", BinaryEmailInfo.version  " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "BinaryEmailInfo " & vbCrLf
        ' NULL dates sort as the lowest value, so emails without ReceivedOrSentDate come last.
        sScript &= "ORDER BY BinaryEmailInfo.ReceivedOrSentDate DESC " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Finds the emails a given file is attached to. The join goes from each email to its
        ' attachment links, and the filter keeps the links whose binary_fille_id is @BinaryFileID.
        ' An email appears once for each matching link.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_BinaryEmailInfoToBinaryFile] " & vbCrLf
        sScript &= "@BinaryFileID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "BinaryEmailInfo.id  " & vbCrLf
        sScript &= ", BinaryEmailInfo.subject " & vbCrLf
        sScript &= ", BinaryEmailInfo.description " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_name " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_ext " & vbCrLf
        sScript &= ", BinaryEmailInfo.date_uploaded " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_size " & vbCrLf
        sScript &= ", BinaryEmailInfo.version " & vbCrLf
        sScript &= "/*EmailAttachmentsToBinaryFiles.binary_file_id*/ " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "BinaryEmailInfo  " & vbCrLf
        sScript &= "INNER JOIN EmailAttachmentsToBinaryFiles ON BinaryEmailInfo.id = EmailAttachmentsToBinaryFiles.email_file_id " & vbCrLf
        sScript &= "WHERE EmailAttachmentsToBinaryFiles.binary_fille_id = @BinaryFileID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Lists the archived versions of one file, but only when the file is filed under
        ' @CategoryID. A file with no link to that category returns no rows, even if it has
        ' archived versions.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_BinaryFileArchiveToCategories] " & vbCrLf
        sScript &= "@CategoryID Int " & vbCrLf
        sScript &= ",@binary_file_id Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "BinaryFilesArchive.id " & vbCrLf
        sScript &= ", BinaryFilesArchive.title " & vbCrLf
        sScript &= ", BinaryFilesArchive.description " & vbCrLf
        sScript &= ", BinaryFilesArchive.file_name " & vbCrLf
        sScript &= ", BinaryFilesArchive.file_ext " & vbCrLf
        sScript &= ", BinaryFilesArchive.date_uploaded " & vbCrLf
        sScript &= ", BinaryFilesArchive.file_size " & vbCrLf
        sScript &= ", BinaryFilesArchive.version " & vbCrLf
        sScript &= ", BinaryFilesArchive.WhatsChanged " & vbCrLf
        sScript &= ", BinaryFilesToCategories.CategoryID " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "BinaryFilesToCategories  " & vbCrLf
        ' Joins on binary_file_id, so each archived version is returned once for every category
        ' link of the file. ORDER BY date_archived DESC puts the newest version first.
        sScript &= "INNER JOIN BinaryFilesArchive ON BinaryFilesToCategories.binary_file_id = BinaryFilesArchive.binary_file_id " & vbCrLf
        sScript &= "WHERE CategoryID = @CategoryID and BinaryFilesArchive.binary_file_id = @binary_file_id  " & vbCrLf
        sScript &= "ORDER BY date_archived DESC " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Looks up a file by name and extension and returns its id and category. With a positive
        ' @CatID, only links to that category are searched. Otherwise the search covers files
        ' filed under a top-level category.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_BinaryFileID] " & vbCrLf
        sScript &= "@FileName VarChar(250) " & vbCrLf
        sScript &= ",@FileExtension VarChar(10) " & vbCrLf
        sScript &= ",@CatID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= " " & vbCrLf
        ' A NULL @CatID makes this test unknown and falls to the ELSE branch, the same as 0 or a
        ' negative value.
        sScript &= "IF @CatID > 0  " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "BinaryFileInfo.id " & vbCrLf
        sScript &= ", BinaryFilesToCategories.CategoryID " & vbCrLf
        sScript &= ", BinaryFileInfo.File_Name " & vbCrLf
        sScript &= ", BinaryFileInfo.File_Ext " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "BinaryFileInfo  " & vbCrLf
        sScript &= "INNER JOIN BinaryFilesToCategories ON BinaryFileInfo.id = BinaryFilesToCategories.binary_file_id  " & vbCrLf
        ' Joining Categories drops links whose category row was removed by
        ' sp_u_CategorySetDeleted. A file filed only under a removed category is not found by
        ' either branch.
        sScript &= "INNER JOIN Categories ON BinaryFilesToCategories.CategoryID = Categories.id " & vbCrLf
        sScript &= "WHERE  " & vbCrLf
        sScript &= "((BinaryFileInfo.file_name=@FileName) AND (BinaryFileInfo.file_ext=@FileExtension)) " & vbCrLf
        sScript &= "AND (CategoryID=@CatID)	                                            " & vbCrLf
        sScript &= "END " & vbCrLf
        sScript &= "Else " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "BinaryFileInfo.id " & vbCrLf
        sScript &= ", BinaryFilesToCategories.CategoryID " & vbCrLf
        sScript &= ", BinaryFileInfo.file_name " & vbCrLf
        sScript &= ", BinaryFileInfo.file_ext " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "BinaryFileInfo  " & vbCrLf
        sScript &= "INNER JOIN BinaryFilesToCategories ON BinaryFileInfo.id = BinaryFilesToCategories.binary_file_id  " & vbCrLf
        sScript &= "INNER JOIN Categories ON BinaryFilesToCategories.CategoryID = Categories.id " & vbCrLf
        sScript &= "WHERE  " & vbCrLf
        sScript &= "((BinaryFileInfo.file_name=@FileName) AND (BinaryFileInfo.file_ext=@FileExtension)) " & vbCrLf
        ' With no usable category, a match is accepted in any top-level category, meaning
        ' parent_id 0.
        sScript &= "AND (parent_id=0)	 " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "END      " & vbCrLf
        sScript &= "		 " & vbCrLf
        sScript &= "	 " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Lists file ids, with name and extension joined, for one category. Files flagged deleted
        ' are included, because neither table's deleted column is tested; the link filter below
        ' sits inside a comment.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_BinaryFileIDsForNode] " & vbCrLf
        sScript &= "@CatID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "BinaryFilesToCategories.binary_file_id " & vbCrLf
        ' The name and extension are joined with no separator added. If either is NULL the whole
        ' FileName is NULL under the default CONCAT_NULL_YIELDS_NULL.
        sScript &= ",BinaryFileInfo.file_name + BinaryFileInfo.file_ext as FileName " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "BinaryFilesToCategories  " & vbCrLf
        sScript &= "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id " & vbCrLf
        sScript &= "Where  " & vbCrLf
        sScript &= "CategoryID = @CatID  " & vbCrLf
        sScript &= "/*AND (BinaryFilesToCategories.deleted = 0 or BinaryFilesToCategories.deleted is null)*/ " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Lists the live files of one category, sorted by title. A link whose file row no longer
        ' exists is dropped by the inner join.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_BinaryFileInfoToCategories] " & vbCrLf
        sScript &= "@CategoryID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "BinaryFileInfo.id " & vbCrLf
        sScript &= ", BinaryFileInfo.title " & vbCrLf
        sScript &= ", BinaryFileInfo.description " & vbCrLf
        sScript &= ", BinaryFileInfo.file_name " & vbCrLf
        sScript &= ", BinaryFileInfo.file_ext " & vbCrLf
        sScript &= ", BinaryFileInfo.date_uploaded " & vbCrLf
        sScript &= ", BinaryFileInfo.file_size " & vbCrLf
        sScript &= ", BinaryFileInfo.version " & vbCrLf
        sScript &= ", BinaryFilesToCategories.CategoryID " & vbCrLf
        sScript &= ", BinaryFileInfo.FileCreationDateTime " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "BinaryFilesToCategories " & vbCrLf
        sScript &= "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id " & vbCrLf
        sScript &= "WHERE " & vbCrLf
        ' Only the file's own deleted flag is checked here; the link's flag is not.
        ' sp_u_BinaryFileSetDeleted therefore hides the file from every category, not just the one
        ' it was deleted from.
        sScript &= "CategoryID = @CategoryID and (BinaryFileInfo.deleted = 0 or BinaryFileInfo.deleted is null) " & vbCrLf
        sScript &= "ORDER BY BinaryFileInfo.title " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns every BinaryFileInfo row, flagged files included, with no join, so the result
        ' has no category column.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_BinaryFilesAndCategories] " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "BinaryFileInfo.id " & vbCrLf
        sScript &= ", BinaryFileInfo.title " & vbCrLf
        sScript &= ", BinaryFileInfo.description " & vbCrLf
        sScript &= ", BinaryFileInfo.file_name " & vbCrLf
        sScript &= ", BinaryFileInfo.file_ext " & vbCrLf
        sScript &= ", BinaryFileInfo.date_uploaded " & vbCrLf
        sScript &= ", BinaryFileInfo.file_size " & vbCrLf
        sScript &= ", BinaryFileInfo.version " & vbCrLf
        sScript &= "FROM          " & vbCrLf
        sScript &= "BinaryFileInfo  " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns the link ids for one file and category pair. An empty result means the file is
        ' not filed there, and more than one row means the pair was inserted twice.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_BinaryFilesToCategoriesForCategoryAndFile] " & vbCrLf
        sScript &= "@BinaryFileID int " & vbCrLf
        sScript &= ",@CatID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Select id  " & vbCrLf
        sScript &= "From BinaryFilesToCategories  " & vbCrLf
        sScript &= "Where binary_file_id=@BinaryFileID " & vbCrLf
        sScript &= "AND categoryid = @CatID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_s_CategoriesByGroupID] " & vbCrLf
        sScript &= "-- Add the parameters for the stored procedure here " & vbCrLf
        sScript &= "@group_id int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sScript &= "-- interfering with SELECT statements. " & vbCrLf
        sScript &= "SET NOCOUNT ON; " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "-- Insert statements for procedure here " & vbCrLf
        ' Categories.* means any column added to Categories also appears in this result. A
        ' category repeats once per matching CategoryPermissions row, and deleted categories are
        ' included.
        sScript &= "SELECT dbo.Categories.*, dbo.CategoryPermissions.group_id " & vbCrLf
        sScript &= "FROM   dbo.Categories INNER JOIN dbo.CategoryPermissions ON dbo.Categories.id = dbo.CategoryPermissions.category_id " & vbCrLf
        sScript &= "WHERE  (dbo.CategoryPermissions.group_id = @group_id) " & vbCrLf
        sScript &= "Order By Categories.node_text " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Lists the live children of one category; an empty result means the node has no children
        ' that are not soft-deleted. Pass 0 to list the top-level categories.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_CategoryExistsUnderNode] " & vbCrLf
        sScript &= "@ParentID int	 " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Select id, node_text from categories where parent_id= @ParentID and (deleted = 0 or deleted is null) " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns exactly what sp_s_CategoryExistsUnderNode returns.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_CategoryExistsUnderNodee] " & vbCrLf
        sScript &= "@ParentID int	 " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Select id, node_text from categories where parent_id = @ParentID and (deleted = 0 or deleted is null) " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)
        ' Returns every display-setting row. With no ORDER BY, the row order is not fixed.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_ColumnWidths] " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Select * " & vbCrLf
        sScript &= "FROM ColumnDisplay " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Matches an email by subject and id together, so it returns rows for at most one email,
        ' one row per attachment link that email has. An email with no attachment links is dropped
        ' by the inner join.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_EmailAttachmentExistsForFile] " & vbCrLf
        sScript &= "@FileTitle VarChar(250) " & vbCrLf
        sScript &= ",@BinaryFileID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT      " & vbCrLf
        sScript &= "BinaryEmailInfo.id " & vbCrLf
        sScript &= ", BinaryEmailInfo.subject " & vbCrLf
        sScript &= ", BinaryEmailInfo.description " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_name " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_ext " & vbCrLf
        sScript &= ", BinaryEmailInfo.date_uploaded " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_size " & vbCrLf
        sScript &= ", BinaryEmailInfo.version " & vbCrLf
        sScript &= ", BinaryEmailInfo.FileCreationDateTime " & vbCrLf
        sScript &= ", EmailAttachmentsToBinaryFiles.email_file_id " & vbCrLf
        sScript &= ", BinaryEmailInfo.id " & vbCrLf
        sScript &= "FROM          " & vbCrLf
        sScript &= "EmailAttachmentsToBinaryFiles  " & vbCrLf
        sScript &= "INNER JOIN BinaryEmailInfo ON EmailAttachmentsToBinaryFiles.email_file_id = BinaryEmailInfo.id  " & vbCrLf
        sScript &= "WHERE " & vbCrLf
        ' @BinaryFileID is compared with BinaryEmailInfo.id. The result carries BinaryEmailInfo.id
        ' twice.
        sScript &= "(BinaryEmailInfo.subject = @FileTitle) AND (BinaryEmailInfo.id = @BinaryFileID) " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Lists the emails filed under one category, newest first. It returns the same columns as
        ' sp_s_AllEmailFiles plus CategoryID.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_EmailFilesToCategories] " & vbCrLf
        sScript &= "-- Add the parameters for the stored procedure here " & vbCrLf
        sScript &= "@CategoryID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sScript &= "-- interfering with SELECT statements. " & vbCrLf
        sScript &= "SET NOCOUNT ON; " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "-- Insert statements for procedure here " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "BinaryEmailInfo.id  " & vbCrLf
        sScript &= ", BinaryEmailInfo.hasAttachments  " & vbCrLf
        sScript &= ", BinaryEmailInfo.FromEmail  " & vbCrLf
        sScript &= ", BinaryEmailInfo.Subject  " & vbCrLf
        sScript &= ", BinaryEmailInfo.Recipients  " & vbCrLf
        sScript &= ", BinaryEmailInfo.ReceivedOrSentDate  " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_name  " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_ext  " & vbCrLf
        sScript &= ", BinaryEmailInfo.date_uploaded  " & vbCrLf
        sScript &= ", BinaryEmailInfo.file_size  " & vbCrLf
        sScript &= ", BinaryEmailInfo.version  " & vbCrLf
        sScript &= ", EmailFilesToCategories.CategoryID  " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "EmailFilesToCategories  " & vbCrLf
        sScript &= "INNER JOIN BinaryEmailInfo ON EmailFilesToCategories.email_file_id = BinaryEmailInfo.id  " & vbCrLf
        sScript &= "WHERE  " & vbCrLf
        sScript &= "CategoryID = @CategoryID   " & vbCrLf
        sScript &= "ORDER BY BinaryEmailInfo.ReceivedOrSentDate DESC " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_s_FileCreationDateTime] " & vbCrLf
        sScript &= "@BinaryFileID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        ' Returns one row for an existing id and none for a missing one. FileCreationDateTime can
        ' still be NULL in a returned row.
        sScript &= "SELECT FileCreationDateTime from BinaryFileInfo where id = @BinaryFileID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Checks for a file by title within one category. Because sp_i_BinaryFileInfo stores
        ' @FullFileName as the title, a match means that full name is already stored there.
        ' Flagged files still match, and the Categories join drops links to removed categories.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_FileExistsInCategory] " & vbCrLf
        sScript &= "@FileTitle VarChar(250) " & vbCrLf
        sScript &= ",@categoryid Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT      " & vbCrLf
        sScript &= "BinaryFileInfo.id " & vbCrLf
        sScript &= ", BinaryFileInfo.title " & vbCrLf
        sScript &= ", BinaryFileInfo.description " & vbCrLf
        sScript &= ", BinaryFileInfo.file_name " & vbCrLf
        sScript &= ", BinaryFileInfo.file_ext " & vbCrLf
        sScript &= ", BinaryFileInfo.date_uploaded " & vbCrLf
        sScript &= ", BinaryFileInfo.file_size " & vbCrLf
        sScript &= ", BinaryFileInfo.version " & vbCrLf
        sScript &= ", BinaryFileInfo.FileCreationDateTime " & vbCrLf
        sScript &= ", BinaryFilesToCategories.CategoryID " & vbCrLf
        sScript &= ", Categories.parent_id " & vbCrLf
        sScript &= "FROM          " & vbCrLf
        sScript &= "BinaryFilesToCategories  " & vbCrLf
        sScript &= "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id  " & vbCrLf
        sScript &= "INNER JOIN Categories ON BinaryFilesToCategories.CategoryID = Categories.id " & vbCrLf
        sScript &= "WHERE " & vbCrLf
        sScript &= "(BinaryFileInfo.title = @FileTitle) AND (BinaryFilesToCategories.CategoryID = @categoryid) " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_s_FilesSizeForCategory] " & vbCrLf
        sScript &= "@CategoryID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        ' SUM returns NULL rather than 0 when the category has no files. Deleted files are
        ' counted, because neither table's deleted flag is filtered.
        sScript &= "SUM(BinaryFileInfo.file_size) As SumFileSize " & vbCrLf
        sScript &= "FROM          " & vbCrLf
        sScript &= "BinaryFilesToCategories  " & vbCrLf
        sScript &= "INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id " & vbCrLf
        sScript &= "WHERE " & vbCrLf
        sScript &= "CategoryID = @CategoryID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Finds categories by exact name under one parent. Sibling names are not unique, so more
        ' than one row can come back.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_FindNodeByNodeText] " & vbCrLf
        sScript &= "@ParentID Int " & vbCrLf
        sScript &= ",@NodeText VarChar(250) " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "Categories.id " & vbCrLf
        sScript &= ",Categories.parent_id " & vbCrLf
        sScript &= ",Categories.node_text " & vbCrLf
        sScript &= "FROM          " & vbCrLf
        sScript &= "Categories  " & vbCrLf
        sScript &= "WHERE      " & vbCrLf
        ' No deleted filter here, unlike sp_s_GetCategoryIdByFileName. Flagged categories are
        ' still found.
        sScript &= "(Categories.node_text = @NodeText) " & vbCrLf
        sScript &= "AND " & vbCrLf
        sScript &= "(Categories.parent_id = @ParentID) " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns display details for one file without its bytes, thumbnail or extracted text. An
        ' unknown id returns no rows.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_GetBinaryFileDetails] " & vbCrLf
        sScript &= "@id Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Select  " & vbCrLf
        sScript &= "id " & vbCrLf
        sScript &= ", Title " & vbCrLf
        sScript &= ", Description " & vbCrLf
        sScript &= ", File_Name " & vbCrLf
        sScript &= ", File_Ext " & vbCrLf
        sScript &= ", Date_Uploaded " & vbCrLf
        sScript &= ", file_size " & vbCrLf
        sScript &= ", version " & vbCrLf
        sScript &= ", Date_Uploaded " & vbCrLf
        sScript &= ", FileCreationDateTime " & vbCrLf
        sScript &= ", URL " & vbCrLf
        sScript &= ", WhatsChanged " & vbCrLf
        sScript &= "FROM BinaryFileInfo " & vbCrLf
        sScript &= "WHERE id = @id " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns every link row for one category, with both the link id and the file id. The link
        ' id is what sp_u_DeleteFilesBinaryFilesToCategories matches on, so a caller can remove
        ' one specific link.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_GetBinaryFileIdForCategory] " & vbCrLf
        sScript &= "@CatID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Select id, binary_file_id  " & vbCrLf
        sScript &= "from BinaryFilesToCategories  " & vbCrLf
        sScript &= "where CategoryID=@CatID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_s_GetBinaryFileInfo] " & vbCrLf
        sScript &= "@FileID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        ' SELECT * includes document_blob and Thumbnail, so the full stored file travels with the
        ' row. Any column added to BinaryFileInfo later will also appear here.
        sScript &= "SELECT * FROM BinaryFileInfo where id = @FileID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Lists the ids of direct children only. Soft-deleted categories are included, which
        ' sp_s_CategoryExistsUnderNode leaves out.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_GetCategoriesForParentID] " & vbCrLf
        sScript &= "@ParentID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Select id from Categories  " & vbCrLf
        sScript &= "where  " & vbCrLf
        sScript &= "parent_id=@ParentID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_s_GetCategoryIdByFileName] " & vbCrLf
        sScript &= "@ParentID int " & vbCrLf
        ' @NodeText holds 250 characters, the same as node_text, so any stored name can be
        ' matched in full.
        sScript &= ",@NodeText varchar(250)	 " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        ' Both branches return the same rows: when @ParentID is 0, the ELSE query would also test
        ' parent_id = 0. Either branch matches only live categories.
        sScript &= "if @ParentID = 0 " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Select id  " & vbCrLf
        sScript &= "from categories  " & vbCrLf
        sScript &= "where node_text = @NodeText " & vbCrLf
        sScript &= "AND  " & vbCrLf
        sScript &= "parent_id=0 " & vbCrLf
        sScript &= "AND " & vbCrLf
        sScript &= "(deleted = 0 or deleted is null) " & vbCrLf
        sScript &= "END " & vbCrLf
        sScript &= "ELSE " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Select id  " & vbCrLf
        sScript &= "from categories  " & vbCrLf
        sScript &= "where node_text = @NodeText " & vbCrLf
        sScript &= "AND  " & vbCrLf
        sScript &= "parent_id=@ParentID " & vbCrLf
        sScript &= "AND " & vbCrLf
        sScript &= "(deleted = 0 or deleted is null) " & vbCrLf
        sScript &= "END	 " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns only the four fields named, without the file bytes. An unknown id returns no
        ' rows.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_GetPartialFileInfoForDownlaod] " & vbCrLf
        sScript &= "@ID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT version, file_size, file_name, file_ext  FROM BinaryFileInfo where id = @ID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns the tag with this id, or no rows once sp_d_Tag has removed it.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_Tag] " & vbCrLf
        sScript &= "@TagID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "Tags.id, Tags.TagName " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "Tags " & vbCrLf
        sScript &= "WHERE id = @TagID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_s_TagByName] " & vbCrLf
        sScript &= "@TagName VarChar(250) " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "Tags.id, Tags.TagName " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "Tags " & vbCrLf
        ' TagName is not unique, so this can return several rows for one name.
        sScript &= "WHERE TagName = @TagName " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Lists the tags of one file, sorted by name. Links whose tag row is gone are dropped by
        ' the inner join, and the link's deleted columns are not tested.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_TagsForDocument] " & vbCrLf
        sScript &= "@BinaryFileID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "Tags.id, Tags.TagName " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "TagsToBinaryFiles " & vbCrLf
        sScript &= "INNER JOIN Tags ON Tags.id = TagsToBinaryFiles.TagID " & vbCrLf
        sScript &= "WHERE BinaryFileID = @BinaryFileID " & vbCrLf
        sScript &= "ORDER BY Tags.TagName " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Email counterpart of sp_s_TagsForDocument, reading TagsToBinaryEmails instead of
        ' TagsToBinaryFiles.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_TagsForEmail] " & vbCrLf
        sScript &= "-- Add the parameters for the stored procedure here " & vbCrLf
        sScript &= "@BinaryEmailID Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        sScript &= "-- interfering with SELECT statements. " & vbCrLf
        sScript &= "SET NOCOUNT ON; " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "-- Insert statements for procedure here " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "Tags.id, Tags.TagName " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "TagsToBinaryEmails " & vbCrLf
        sScript &= "INNER JOIN Tags ON Tags.id = TagsToBinaryEmails.TagID " & vbCrLf
        sScript &= "WHERE BinaryEmailID = @BinaryEmailID " & vbCrLf
        sScript &= "ORDER BY Tags.TagName " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns the live categories as a flat list for building the tree. A child of a
        ' soft-deleted category is still returned, but its parent_id matches no row in the result,
        ' so the code building the tree has to place such nodes itself.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_TreeViewNodes] " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "Categories.id " & vbCrLf
        sScript &= ", Categories.parent_id " & vbCrLf
        sScript &= ", Categories.node_text " & vbCrLf
        sScript &= ", Categories.node_description " & vbCrLf
        sScript &= ", Categories.node_image_index " & vbCrLf
        sScript &= ", Categories.isChecked " & vbCrLf
        sScript &= ", Categories.isRadioButton " & vbCrLf
        sScript &= ", Categories.isCheckBox " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "Categories " & vbCrLf
        sScript &= "WHERE  " & vbCrLf
        sScript &= "(Categories.deleted = 0 OR Categories.deleted IS NULL)  " & vbCrLf
        ' Rows are sorted by node_text, not by depth, so a child can arrive before its parent.
        ' Build the tree from parent_id.
        sScript &= "ORDER BY Categories.node_text " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns the version text of one file, or no row for an unknown id.
        sScript = "CREATE PROCEDURE [dbo].[sp_s_VersionNumber] " & vbCrLf
        sScript &= "@BinaryFileID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Select version from BinaryFileInfo Where id = @BinaryFileID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns all tags sorted by name, with no filter.
        sScript = "CREATE PROCEDURE [dbo].[sp_sa_Tags] " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        sScript &= "Tags.id, Tags.TagName " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "Tags " & vbCrLf
        sScript &= "ORDER BY Tags.TagName " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_sa_TagsToBinaryFiles] " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "SELECT  " & vbCrLf
        ' The inner join drops links whose tag row no longer exists.
        sScript &= "TagsToBinaryFiles.id, TagsToBinaryFiles.BinaryFileID, Tags.id as TagID, Tags.TagName " & vbCrLf
        sScript &= "FROM  " & vbCrLf
        sScript &= "TagsToBinaryFiles " & vbCrLf
        sScript &= "INNER JOIN Tags ON TagsToBinaryFiles.TagID = Tags.id  " & vbCrLf
        sScript &= "ORDER BY Tags.TagName " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Refreshes a file's row after new content is stored. Size, version, creation time, text
        ' and hash change, and date_last_modified is stamped. Title, file name and the stored
        ' bytes are left as they are.
        sScript = "CREATE PROCEDURE [dbo].[sp_u_BinaryFileInfo] " & vbCrLf
        sScript &= "@BinaryFileID Int " & vbCrLf
        sScript &= ",@FileSize Int " & vbCrLf
        sScript &= ",@VersionNo VarChar(10) " & vbCrLf
        sScript &= ",@FileCreationDateTime SmallDateTime " & vbCrLf
        ' This accepts up to 250 characters, but BinaryFileInfo.HashData holds 20. A longer value
        ' makes the update fail under default ANSI_WARNINGS.
        sScript &= ",@HashData VarChar(250) " & vbCrLf
        sScript &= ",@TextContent Text " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "UPDATE BinaryFileInfo  " & vbCrLf
        sScript &= "SET  " & vbCrLf
        sScript &= "file_size=@FileSize " & vbCrLf
        sScript &= ",version=@VersionNo " & vbCrLf
        ' The modified time comes from the database server's clock, not from the caller.
        sScript &= ",date_last_modified=GETDATE() " & vbCrLf
        sScript &= ",FileCreationDateTime = @FileCreationDateTime " & vbCrLf
        sScript &= ",Contents = @TextContent " & vbCrLf
        sScript &= ",HashData = @HashData " & vbCrLf
        sScript &= "Where id=@BinaryFileID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Changes only the Title and Description of one file. sp_u_BinaryFileTitleDescription runs
        ' the same update, with @ID as the name of the id parameter.
        sScript = "CREATE PROCEDURE [dbo].[sp_u_BinaryFileInfoDetails] " & vbCrLf
        sScript &= "@id Int " & vbCrLf
        sScript &= ",@Title VarChar(250) " & vbCrLf
        sScript &= ",@Description Text " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Update BinaryFileInfo " & vbCrLf
        sScript &= "Set Title = @Title " & vbCrLf
        sScript &= ",Description = @Description " & vbCrLf
        sScript &= "Where id = @id " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Soft-deletes a file as seen from one category. The flagged file row then appears in the
        ' purge tab's list, which removes it for good through sp_d_BinaryFile.
        sScript = "CREATE PROCEDURE [dbo].[sp_u_BinaryFileSetDeleted] " & vbCrLf
        sScript &= "@BinaryFileID Int " & vbCrLf
        sScript &= ",@CatID Int " & vbCrLf
        sScript &= ",@windowslogin VarChar(50) " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "/* " & vbCrLf
        sScript &= "DELETE FROM BinaryFileInfo	Where id = @BinaryFileID " & vbCrLf
        sScript &= "DELETE FROM BinaryFilesArchive	Where binary_file_id = @BinaryFileID " & vbCrLf
        sScript &= "DELETE FROM BinaryFilesToCategories Where binary_file_id = @BinaryFileID AND CategoryID = @CatID " & vbCrLf
        sScript &= "*/ " & vbCrLf
        sScript &= " " & vbCrLf
        ' Soft delete. The file row and all its archived versions are flagged, but only the link
        ' to @CatID is flagged; links to other categories stay unflagged.
        sScript &= "UPDATE BinaryFileInfo SET deleted = 1, date_deleted = GETDATE(), deleted_by = @windowslogin Where id = @BinaryFileID " & vbCrLf
        sScript &= "UPDATE BinaryFilesArchive SET deleted = 1, date_deleted = GETDATE(), deleted_by = @windowslogin Where binary_file_id = @BinaryFileID " & vbCrLf
        sScript &= "UPDATE BinaryFilesToCategories SET deleted = 1, date_deleted = GETDATE(), deleted_by = @windowslogin Where binary_file_id = @BinaryFileID AND CategoryID = @CatID " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "/* " & vbCrLf
        sScript &= "Update BinaryFilesArchive " & vbCrLf
        sScript &= "SET " & vbCrLf
        sScript &= "deleted = 1 " & vbCrLf
        sScript &= ", deleted_by = @UserID " & vbCrLf
        sScript &= ", date_deleted = GETDATE() " & vbCrLf
        sScript &= "Where id = @BinaryFileID " & vbCrLf
        sScript &= "*/ " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_u_BinaryFilesToCategories] " & vbCrLf
        sScript &= "@BinaryFileID int " & vbCrLf
        sScript &= ",@CatID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Update BinaryFilesToCategories  " & vbCrLf
        sScript &= "Set  " & vbCrLf
        ' Moves every category link of the file to @CatID, not just one link. A file filed under
        ' several categories ends up with several links to the same category.
        sScript &= "CategoryID = @CatID " & vbCrLf
        sScript &= "Where binary_file_id = @BinaryFileID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Removes the link for one file and category pair outright, including any duplicate links
        ' for that pair. The file row and its links to other categories stay.
        sScript = "CREATE PROCEDURE [dbo].[sp_u_BinaryFilesToCategoriesDelete] " & vbCrLf
        sScript &= "@BinaryFileID int " & vbCrLf
        sScript &= ",@CategoryID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "DELETE FROM BinaryFilesToCategories Where binary_file_id = @BinaryFileID AND CategoryID = @CategoryID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_u_BinaryFileTitleDescription] " & vbCrLf
        sScript &= "@ID Int " & vbCrLf
        sScript &= ",@Title VarChar(250) " & vbCrLf
        sScript &= ",@Description Text " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Update BinaryFileInfo  " & vbCrLf
        sScript &= "Set  " & vbCrLf
        sScript &= "title = @Title " & vbCrLf
        sScript &= ", description = @Description  " & vbCrLf
        sScript &= "Where id = @ID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_u_CategorySetDeleted] " & vbCrLf
        sScript &= "@ID Int " & vbCrLf
        sScript &= "/* " & vbCrLf
        sScript &= ", @windowslogin VarChar(50) " & vbCrLf
        sScript &= "*/ " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "/*DELETE FROM Categories WHERE id = @ID*/ " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "/* " & vbCrLf
        sScript &= "UPDATE Categories SET deleted = 1, date_deleted = GETDATE(), deleted_by = @windowslogin WHERE id = @ID " & vbCrLf
        sScript &= "*/ " & vbCrLf
        sScript &= " " & vbCrLf
        ' Removes the category row outright. Child categories keep their parent_id, and file links
        ' keep their CategoryID.
        sScript &= "DELETE FROM Categories WHERE id = @ID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Moves a category to the top level by setting its parent_id to 0. Its own children keep
        ' pointing at it, so they move with it.
        sScript = "CREATE PROCEDURE [dbo].[sp_u_CategoryToTopLevelNode] " & vbCrLf
        sScript &= "@NodeID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Update Categories SET parent_id = 0 Where id = @NodeID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Copies or moves a file between categories. @ReturnID is set only in the copy branch;
        ' after a move it stays NULL.
        sScript = "CREATE PROCEDURE [dbo].[sp_u_CopyOrMoveFilesToAnotherCategory] " & vbCrLf
        sScript &= "@CopyFile int " & vbCrLf
        sScript &= ",@BinaryFileID int " & vbCrLf
        sScript &= ",@CatID int " & vbCrLf
        sScript &= ",@ReturnID as INT OUTPUT " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        ' Only a value of exactly 1 copies. Any other value, including NULL, takes the move
        ' branch.
        sScript &= "if @CopyFile = 1    " & vbCrLf
        sScript &= "begin      " & vbCrLf
        sScript &= "Insert Into BinaryFilesToCategories  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "binary_file_id " & vbCrLf
        sScript &= ", categoryid " & vbCrLf
        sScript &= ")  " & vbCrLf
        sScript &= "VALUES  " & vbCrLf
        sScript &= "( " & vbCrLf
        sScript &= "@BinaryFileID " & vbCrLf
        sScript &= ", @CatID " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "SET @ReturnID = SCOPE_IDENTITY() /* @@IDENTITY*/ " & vbCrLf
        sScript &= "end " & vbCrLf
        sScript &= "else " & vbCrLf
        sScript &= "begin " & vbCrLf
        sScript &= "Update BinaryFilesToCategories  " & vbCrLf
        sScript &= "Set  " & vbCrLf
        sScript &= "CategoryID = @CatID " & vbCrLf
        ' Same rule as sp_u_BinaryFilesToCategories: all links of the file are repointed. The copy
        ' branch above adds one link without checking for an existing pair.
        sScript &= "Where binary_file_id = @BinaryFileID " & vbCrLf
        sScript &= "end     " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_u_DeleteFilesBinaryFilesToCategories] " & vbCrLf
        sScript &= "@BinaryFileID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        ' @BinaryFileID is matched against the link's own id, not against binary_file_id.
        sScript &= "DELETE FROM BinaryFilesToCategories Where id = @BinaryFileID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_u_DeleteFilesFromDB] " & vbCrLf
        sScript &= "@FileActionID int " & vbCrLf
        sScript &= ",@BinaryFileID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "/* " & vbCrLf
        sScript &= "UPDATE BinaryFilesArchive  " & vbCrLf
        sScript &= "SET  " & vbCrLf
        sScript &= "deleted=1 " & vbCrLf
        sScript &= ", deleted_by=@UserID " & vbCrLf
        sScript &= ", date_deleted=GETDATE()  " & vbCrLf
        sScript &= "WHERE binary_file_id=@BinaryFileID " & vbCrLf
        sScript &= "*/ " & vbCrLf
        sScript &= "/**/ " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "/**/			 " & vbCrLf
        ' Only the BinaryFileInfo row is removed. Archive rows and category and tag links keep the
        ' old id.
        sScript &= "DELETE FROM BinaryFileInfo WHERE id=@BinaryFileID " & vbCrLf
        sScript &= "	 " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_u_MoveFilesToCategory] " & vbCrLf
        sScript &= "@ParentID int " & vbCrLf
        sScript &= ",@NodeID int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        ' Re-parents a category node. Nothing here stops @ParentID being @NodeID itself or one of
        ' its descendants, so callers must check that before calling.
        sScript &= "Update Categories SET parent_id = @ParentID Where id = @NodeID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_u_NodeImage] " & vbCrLf
        sScript &= "@NodeID int " & vbCrLf
        sScript &= ",@SignImageIndex int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Update categories  " & vbCrLf
        sScript &= "set  " & vbCrLf
        ' @SignImageIndex is written to node_image_index; Sign_Image_Index is not changed.
        sScript &= "node_image_index = @SignImageIndex " & vbCrLf
        sScript &= "WHERE  " & vbCrLf
        sScript &= "id = @NodeID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Renames a category in place. Its id, parent and file links are unchanged, so the files
        ' filed under it stay with it.
        sScript = "CREATE PROCEDURE [dbo].[sp_u_NodeText] " & vbCrLf
        sScript &= "@NodeID int " & vbCrLf
        sScript &= ",@NodeText Varchar(250) " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Update categories  " & vbCrLf
        sScript &= "set  " & vbCrLf
        sScript &= "node_text = @NodeText " & vbCrLf
        sScript &= "WHERE  " & vbCrLf
        sScript &= "id = @NodeID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Renames a tag. Links hold the tag id rather than its text, so every file and email
        ' linked to the tag shows the new name.
        sScript = "CREATE PROCEDURE [dbo].[sp_u_Tag] " & vbCrLf
        sScript &= "@TagID Int " & vbCrLf
        sScript &= ",@TagName VarChar(60) " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "UPDATE Tags  " & vbCrLf
        sScript &= "SET  " & vbCrLf
        sScript &= "TagName=@TagName " & vbCrLf
        sScript &= "Where id=@TagID " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        sScript = "CREATE PROCEDURE [dbo].[sp_UpdateColumnWidth] " & vbCrLf
        sScript &= "@ColumnName VarChar(50) " & vbCrLf
        sScript &= ",@Width Int " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "Update ColumnDisplay  " & vbCrLf
        ' Changes only rows that already exist. Nothing in this script fills ColumnDisplay, so on
        ' a new database this updates no rows until the table is populated.
        sScript &= "Set ColumnWidth = @Width  " & vbCrLf
        sScript &= "Where ColumnName = @ColumnName " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Table-valued function that splits a binary value into fixed-size chunks, one row per
        ' chunk, with a zero-based Index. Each row holds the raw bytes; no conversion to a number
        ' happens here.
        sScript = "CREATE FUNCTION [dbo].[udfIntegerArray] " & vbCrLf
        sScript &= "( " & vbCrLf
        ' The input is IMAGE, so the function accepts data longer than 8000 bytes. Only the
        ' SMALLINT counters below limit the length.
        sScript &= "@Binary	IMAGE " & vbCrLf
        ' TINYINT holds 0 to 255, and the IF below accepts only 1, 2, 4 and 8 of those values.
        sScript &= ",@ElementSize	TINYINT " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "RETURNS @Array TABLE " & vbCrLf
        sScript &= "( " & vbCrLf
        ' The doubled quotes put "Index" and "Value" into the SQL as quoted identifiers. They
        ' parse as column names only when QUOTED_IDENTIFIER is ON in the session that runs this
        ' batch; with it OFF they read as string literals and the CREATE FUNCTION fails.
        sScript &= """Index"" SMALLINT IDENTITY(0,1) " & vbCrLf
        sScript &= ",""Value"" VARBINARY(8) NOT NULL " & vbCrLf
        sScript &= ") " & vbCrLf
        sScript &= "AS " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "/* =============================================== " & vbCrLf
        sScript &= "* THE INTEGER ARRAY USER-DEFINED FUNCTION " & vbCrLf
        sScript &= "* =============================================== " & vbCrLf
        sScript &= "* Purpose: " & vbCrLf
        sScript &= "*	Creates a table of integer values from " & vbCrLf
        sScript &= "*	the specified binary input. " & vbCrLf
        sScript &= "* " & vbCrLf
        sScript &= "* Author: " & vbCrLf
        sScript &= "*	Jordan Avery " & vbCrLf
        sScript &= "* " & vbCrLf
        sScript &= "* Last Modified: " & vbCrLf
        sScript &= "*	04/25/2006 - Created. " & vbCrLf
        sScript &= "*/ " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "-- the RAISERROR is a non-deterministic function and cannot be " & vbCrLf
        sScript &= "-- used in a user-defined function.  do nothing if the parameters " & vbCrLf
        sScript &= "-- are incorrect. " & vbCrLf

        ' A size outside 1, 2, 4 or 8 returns an empty table, not an error. So does a NULL
        ' @Binary, because DATALENGTH of NULL is NULL and the loop condition is never true. Eight
        ' is the upper bound because each value is kept in VARBINARY(8).
        sScript &= "IF ( @ElementSize IS NOT NULL AND @ElementSize IN ( 1, 2, 4, 8 ) ) " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "DECLARE	 @Value VARBINARY(8) " & vbCrLf
        sScript &= ",@Length SMALLINT " & vbCrLf
        sScript &= ",@Index SMALLINT; " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "-- initialize variables " & vbCrLf
        ' SUBSTRING counts from 1, so the loop starts at byte 1, while the Index column counts
        ' from 0 through its IDENTITY(0,1). With 6 bytes and @ElementSize 2, @Index takes the
        ' values 1, 3 and 5, giving rows with Index 0, 1 and 2. The loop stops when @Index reaches
        ' 7.
        sScript &= "SET @Index = 1; " & vbCrLf
        ' @Length and @Index are SMALLINT, so they top out at 32,767. Input longer than that
        ' overflows on this assignment. Input close to that length overflows when @Index steps
        ' past the last chunk. Either way the function raises an error instead of returning rows.
        sScript &= "SET @Length = DATALENGTH( @Binary ); " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "-- extract values " & vbCrLf
        ' An empty binary has length 0, so the loop body never runs and the table comes back
        ' empty.
        sScript &= "WHILE ( @Index <= @Length ) " & vbCrLf
        sScript &= "BEGIN " & vbCrLf
        sScript &= "-- get value " & vbCrLf
        ' The last chunk is shorter when the length is not a multiple of @ElementSize. For
        ' example, 10 bytes split by 4 give Index 0 = bytes 1-4, Index 1 = bytes 5-8 and Index 2 =
        ' bytes 9-10, only two bytes long.
        sScript &= "SET @Value = SUBSTRING( @Binary, @Index, @ElementSize ); " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "-- insert into table " & vbCrLf
        ' Only Value is supplied; Index is filled by the identity, so the row order in @Array
        ' follows the chunk order.
        sScript &= "INSERT INTO @Array VALUES( @Value ); " & vbCrLf
        sScript &= " " & vbCrLf
        sScript &= "-- increment index " & vbCrLf
        ' Steps forward by the element size, so chunk starts fall at bytes 1, 1+n, 1+2n and so on,
        ' and no two chunks overlap.
        sScript &= "SET @Index = @Index + @ElementSize; " & vbCrLf
        sScript &= "END; " & vbCrLf
        sScript &= "END; " & vbCrLf
        sScript &= " " & vbCrLf
        ' A multi-statement table-valued function returns the @Array table declared in its header,
        ' so RETURN takes no value here.
        sScript &= "RETURN; " & vbCrLf
        sScript &= "END " & vbCrLf
        aryScript.Add(sScript)

        ' Returns the batches as plain strings. None of them contains GO, so each one can be sent
        ' to the server as a single command.
        Return aryScript
	End Function

#End Region


End Class
