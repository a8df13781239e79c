/*
  The blank template database My.Resources.MyDocumentsDB (a new database is a copy of it: Dialog1.CreateDatabase,
  CloneDB), in the program's own VistaDB dialect. Batches are separated by lines holding only GO.

  It holds schema version 1.1, the state modVistaDBRoutines.UpgradeDB starts from, so that every step up to 2.20
  runs on it as on a shipped database:
  - DatabaseInfo has no MaxFileSize, MaxFileSizeSetting, WarnOnParseFailure, MaxDBSize, ShowEmailTabs or MaxPDFSize
    (steps 1.1, 1.2, 1.3, 2.2); BinaryFileInfo and BinaryFilesArchive have no URL, WhatsChanged or
    OriginalFileLocation (1.9, 2.0, 2.1); Categories has no Added_By or Date_Added (2.5); BinaryFilesArchive.Description
    is still VARCHAR (2.17).
  - Tags, TagsToBinaryFiles and TagsToBinaryEmails and the tag procedures are created by steps 1.6 and 1.8, so they
    are not here.
  - The procedures that the steps drop and create again are here in the form the earliest step gives them, without
    the columns 1.1 lacks; those the 2.6 step alters (sp_i_Categories, sp_i_TopLevelNode, sp_i_SubNode) are here
    without @UserID.
  - Every other procedure the program calls on a VistaDB database is here as it serves 2.20; where the SQL Server
    schema of 003 (modSQLDDL.CreateDefaultSchema) holds the same procedure, its text is taken over.
  Column order matters where the code reads by position: BinaryFileInfo through sp_s_GetBinaryFileInfo
  (modBinaryFileRoutines.eBinaryFileInfoField: URL, added by step 1.9, lands at 14). So the BinaryFileInfo columns that
  the Enterprise version's look-ups in clsProcessWaitForExit.ProcessExited read on a local database (added_by,
  isCheckedOut, CheckedOutByID) are added by step 2.1; their table BinaryFileInfo_Access is here.
*/

CREATE TABLE [DatabaseInfo] (
[id] INT IDENTITY (1, 1) NOT NULL,
[DBVersion] NCHAR (10) NULL,
[VersionControl] BIT NULL,
[BackupLocation] VARCHAR (250) NULL,
[DBGUID] VARCHAR (100) NULL,
CONSTRAINT [PK_DatabaseInfo] PRIMARY KEY ([id])
);
GO
CREATE TABLE [BinaryFileInfo] (
[id] INT IDENTITY (1, 1) NOT NULL,
[Title] VARCHAR (250) NULL,
[Description] TEXT NULL,
[File_Name] VARCHAR (250) NULL,
[File_Ext] VARCHAR (20) NULL,
[Date_Uploaded] SMALLDATETIME NULL,
[file_size] BIGINT NULL,
[version] VARCHAR (10) NULL,
[FileCreationDateTime] SMALLDATETIME NULL,
[date_last_modified] SMALLDATETIME NULL,
[document_blob] IMAGE NULL,
[HashData] VARCHAR (20) NULL,
[Thumbnail] IMAGE NULL,
[Contents] TEXT NULL,
CONSTRAINT [PK_BinaryFileInfo] PRIMARY KEY ([id])
);
GO
CREATE TABLE [BinaryFilesArchive] (
[id] INT IDENTITY (1, 1) NOT NULL,
[binary_file_id] INT NOT NULL,
[Title] VARCHAR (250) NULL,
[Description] VARCHAR (250) NULL,
[File_Name] VARCHAR (250) NULL,
[File_Ext] VARCHAR (10) NULL,
[Date_Uploaded] SMALLDATETIME NULL,
[file_size] BIGINT NULL,
[version] VARCHAR (10) NULL,
[FileCreationDateTime] SMALLDATETIME NULL,
[date_last_modified] SMALLDATETIME NULL,
[date_archived] SMALLDATETIME NULL,
[document_blob] IMAGE NULL,
[Contents] TEXT NULL,
CONSTRAINT [PK_BinaryFilesArchive] PRIMARY KEY ([id])
);
GO
CREATE TABLE [BinaryFilesToCategories] (
[id] INT IDENTITY (1, 1) NOT NULL,
[binary_file_id] INT NOT NULL,
[CategoryID] INT NOT NULL,
CONSTRAINT [PK_BinaryFilesToCategories] PRIMARY KEY ([id])
);
GO
CREATE TABLE [Categories] (
[id] INT IDENTITY (1, 1) NOT NULL,
[parent_id] INT NULL,
[node_text] VARCHAR (250) NULL,
[node_description] VARCHAR (100) NULL,
[node_image_index] INT NULL,
[isChecked] BIT NULL,
[isRadioButton] BIT NULL,
[isCheckBox] BIT NULL,
[Sign_Image_Index] INT NULL,
CONSTRAINT [PK_Categories] PRIMARY KEY ([id])
);
GO
CREATE TABLE [BinaryEmailInfo] (
[id] INT IDENTITY (1, 1) NOT NULL,
[Subject] VARCHAR (250) NULL,
[Description] VARCHAR (250) NULL,
[File_Name] VARCHAR (250) NULL,
[File_Ext] VARCHAR (10) NULL,
[Date_Uploaded] SMALLDATETIME NULL,
[file_size] BIGINT NULL,
[version] VARCHAR (10) NULL,
[FileCreationDateTime] SMALLDATETIME NULL,
[date_last_modified] SMALLDATETIME NULL,
[document_blob] IMAGE NULL,
[HashData] VARCHAR (250) NULL,
[Contents] TEXT NULL,
[FromEmail] VARCHAR (100) NULL,
[ReceivedOrSentDate] SMALLDATETIME NULL,
[recipients] TEXT NULL,
[hasAttachments] BIT NULL,
CONSTRAINT [PK_BinaryEmailInfo] PRIMARY KEY ([id])
);
GO
CREATE TABLE [EmailFilesToCategories] (
[id] INT IDENTITY (1, 1) NOT NULL,
[email_file_id] INT NULL,
[CategoryID] INT NULL,
CONSTRAINT [PK_EmailFilesToCategories] PRIMARY KEY ([id])
);
GO
CREATE TABLE [EmailAttachmentsToBinaryFiles] (
[id] INT IDENTITY (1, 1) NOT NULL,
[binary_fille_id] INT NULL,
[email_file_id] INT NULL,
CONSTRAINT [PK_EmailAttachmentsToBinaryFiles] PRIMARY KEY ([id])
);
GO
CREATE TABLE [ContentWordsAndPhrases] (
[id] INT IDENTITY (1, 1) NOT NULL,
[binary_file_id] INT NULL,
[the_word] VARCHAR (250) NULL,
[occurrences_of_the_word] INT NULL,
CONSTRAINT [PK_ContentWordsAndPhrases] PRIMARY KEY ([id])
);
GO
CREATE TABLE [ExcludedWords] (
[id] INT IDENTITY (1, 1) NOT NULL,
[the_word_to_avoid] VARCHAR (250) NULL,
CONSTRAINT [PK_ExcludedWords] PRIMARY KEY ([id])
);
GO
/* Read by sp_s_ColumnWidths: one row per column of the tagged-files grid after the hidden id (MainForm.TaggedGrids.vb). */
CREATE TABLE [ColumnDisplay] (
[id] INT IDENTITY (1, 1) NOT NULL,
[ColumnName] VARCHAR (50) NULL,
[HeaderText] VARCHAR (50) NULL,
[ColumnWidth] INT NULL,
CONSTRAINT [PK_ColumnDisplay] PRIMARY KEY ([id])
);
GO
CREATE TABLE [BinaryFileInfo_Access] (
[id] INT IDENTITY (1, 1) NOT NULL,
[UserID] INT NULL,
[binaryfileinfo_id] INT NULL,
[canDelete] BIT NULL,
[canCheckInOut] BIT NULL,
CONSTRAINT [PK_BinaryFileInfo_Access] PRIMARY KEY ([id])
);
GO
/* Written by sp_RecordUserLogOff (DatabaseNotFound.DBConnectionChanged). */
CREATE TABLE [UserAccessLog] (
[id] INT IDENTITY (1, 1) NOT NULL,
[windows_login] VARCHAR (50) NOT NULL,
[logged_on] BIT NULL,
[logged_off] BIT NULL,
[access_date] SMALLDATETIME NULL,
CONSTRAINT [PK_UserAccessLog] PRIMARY KEY ([id])
);
GO

INSERT INTO [DatabaseInfo] ([DBVersion], [VersionControl], [BackupLocation], [DBGUID]) VALUES ('1.1', 0, '', '');
INSERT INTO [Categories] ([parent_id], [node_text], [node_image_index]) VALUES (0, '~ Unfiled Documents', 138);
INSERT INTO [ColumnDisplay] ([ColumnName], [HeaderText], [ColumnWidth]) VALUES ('Title', 'Title', 350);
INSERT INTO [ColumnDisplay] ([ColumnName], [HeaderText], [ColumnWidth]) VALUES ('Description', 'Description', 100);
INSERT INTO [ColumnDisplay] ([ColumnName], [HeaderText], [ColumnWidth]) VALUES ('File_Name', 'File Name', 100);
INSERT INTO [ColumnDisplay] ([ColumnName], [HeaderText], [ColumnWidth]) VALUES ('File_Ext', 'File Ext', 100);
INSERT INTO [ColumnDisplay] ([ColumnName], [HeaderText], [ColumnWidth]) VALUES ('Date_Uploaded', 'Date Uploaded', 100);
INSERT INTO [ColumnDisplay] ([ColumnName], [HeaderText], [ColumnWidth]) VALUES ('file_size', 'File Size', 100);
INSERT INTO [ColumnDisplay] ([ColumnName], [HeaderText], [ColumnWidth]) VALUES ('version', 'Ver', 100);
GO

/* ---------------------------------------------------------------- dropped and created again by UpgradeDB */

CREATE PROCEDURE [sp_s_BinaryFileInfoToCategories]
@CategoryID Int
AS
BEGIN
SELECT
BinaryFileInfo.id
, BinaryFileInfo.title
, BinaryFileInfo.description
, BinaryFileInfo.file_name
, BinaryFileInfo.file_ext
, BinaryFileInfo.date_uploaded
, BinaryFileInfo.file_size
, BinaryFileInfo.version
, BinaryFilesToCategories.CategoryID
, BinaryFileInfo.FileCreationDateTime
FROM
BinaryFilesToCategories
INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id
WHERE
CategoryID = @CategoryID
END
GO
CREATE PROCEDURE [sp_DeleteAllData]
AS
BEGIN
DELETE FROM BinaryFileInfo
ALTER TABLE BinaryFileInfo
ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);
DELETE FROM BinaryFilesArchive
ALTER TABLE BinaryFilesArchive
ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);
DELETE FROM BinaryFilesToCategories
ALTER TABLE BinaryFilesToCategories
ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);
DELETE FROM Categories
ALTER TABLE Categories
ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);
DELETE FROM BinaryEmailInfo
ALTER TABLE BinaryEmailInfo
ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);
DELETE FROM EmailAttachmentsToBinaryFiles
ALTER TABLE EmailAttachmentsToBinaryFiles
ALTER COLUMN [id] INT NOT NULL IDENTITY (1, 1);
Insert Into Categories (parent_id, node_text, node_image_index)
Values
(0, '~ Unfiled Documents',138);
END
GO
CREATE PROCEDURE [sp_d_BinaryFile]
@ID Int
AS
BEGIN
DELETE FROM BinaryFileInfo Where id = @id
DELETE FROM BinaryFilesArchive Where binary_file_id = @id
DELETE FROM BinaryFilesToCategories Where binary_file_id = @id
END
GO
CREATE PROCEDURE [sp_s_EmailFilesToCategories]
@CategoryID Int
AS
BEGIN
SELECT
BinaryEmailInfo.id
, BinaryEmailInfo.hasAttachments
, BinaryEmailInfo.FromEmail
, BinaryEmailInfo.Subject
, BinaryEmailInfo.Recipients
, BinaryEmailInfo.ReceivedOrSentDate
, BinaryEmailInfo.file_name
, BinaryEmailInfo.file_ext
, BinaryEmailInfo.date_uploaded
, BinaryEmailInfo.file_size
, BinaryEmailInfo.version
, EmailFilesToCategories.CategoryID
FROM
EmailFilesToCategories
INNER JOIN BinaryEmailInfo ON EmailFilesToCategories.email_file_id = BinaryEmailInfo.id
WHERE
CategoryID = @CategoryID
ORDER BY BinaryEmailInfo.ReceivedOrSentDate DESC
END
GO
CREATE PROCEDURE [sp_i_BinaryFileInfo]
@ID Int OUT,@FullFileName VarChar,@FileNameOnly VarChar,@FileExtension VarChar,@FileSize Int,@VersionNo VarChar,@DateUploaded DateTime,@FileCreationDateTime SmallDateTime,@HashData VarChar,@TextContent Text
AS
BEGIN
Insert Into BinaryFileInfo
(title, file_name, file_ext, file_size, version, date_uploaded, FileCreationDateTime, Contents, HashData)
VALUES
(@FullFileName, @FileNameOnly, @FileExtension, @FileSize, @VersionNo, @DateUploaded, @FileCreationDateTime, @TextContent, @HashData)
SET @ID = @@IDENTITY
END
GO
CREATE PROCEDURE [sp_s_GetBinaryFileDetails]
@id Int
AS
BEGIN
Select
id
, Title
, Description
, File_Name
, File_Ext
, Date_Uploaded
, file_size
, version
, Date_Uploaded
, FileCreationDateTime
FROM BinaryFileInfo
WHERE id = @id
End
GO
CREATE PROCEDURE [sp_s_AllEmailFiles]
AS
BEGIN
SELECT
BinaryEmailInfo.id
, BinaryEmailInfo.hasAttachments
, BinaryEmailInfo.FromEmail
, BinaryEmailInfo.Subject
, BinaryEmailInfo.Recipients
, BinaryEmailInfo.ReceivedOrSentDate
, BinaryEmailInfo.file_name
, BinaryEmailInfo.file_ext
, BinaryEmailInfo.date_uploaded
, BinaryEmailInfo.file_size
, BinaryEmailInfo.version
FROM
BinaryEmailInfo
ORDER BY BinaryEmailInfo.ReceivedOrSentDate DESC
END
GO
CREATE PROCEDURE [sp_i_BinaryFilesArchive]
@ID Int OUT,@BinaryFileID Int,@Title VarChar,@Description Text,@FileName VarChar,@FileExt VarChar,@DateUploaded SmallDateTime,@FileSize Int,@Version VarChar,@FileCreationDateTime SmallDateTime,@DateLastModified SmallDateTime,@Picture Image,@DateArchived SmallDateTime,@Contents Text
AS
BEGIN
INSERT INTO BinaryFilesArchive
(binary_file_id, Title, Description, file_name, file_ext, date_uploaded, file_size, version, FileCreationDateTime, date_last_modified, date_archived, Contents, document_blob)
VALUES
(@BinaryFileID, @Title, @Description, @FileName, @FileExt, @DateUploaded, @FileSize, @Version, @FileCreationDateTime, @DateLastModified, @DateArchived, @Contents, @Picture)
SET @ID = @@IDENTITY
END
GO
CREATE PROCEDURE [sp_s_BinaryFileArchiveToCategories]
@CategoryID Int,@binary_file_id Int
AS
BEGIN
SELECT
BinaryFilesArchive.id
, BinaryFilesArchive.title
, BinaryFilesArchive.description
, BinaryFilesArchive.file_name
, BinaryFilesArchive.file_ext
, BinaryFilesArchive.date_uploaded
, BinaryFilesArchive.file_size
, BinaryFilesArchive.version
, BinaryFilesToCategories.CategoryID
FROM
BinaryFilesToCategories
INNER JOIN BinaryFilesArchive ON BinaryFilesToCategories.binary_file_id = BinaryFilesArchive.binary_file_id
WHERE CategoryID = @CategoryID and BinaryFilesArchive.binary_file_id = @binary_file_id
END
GO

/* ---------------------------------------------------------------- altered by UpgradeDB (step 2.6 adds @UserID) */

CREATE PROCEDURE [sp_i_Categories]
@ParentID Int
,@CategoryName VarChar
,@CategoryDescription VarChar
,@CategoryPKID Int OUT
,@NodeImageIndex Int
AS
BEGIN
Insert Into Categories (parent_id, node_text, node_description, node_image_index)
VALUES
(@ParentID, @CategoryName, @CategoryDescription, @NodeImageIndex)
set @CategoryPKID = @@IDENTITY
End
GO
CREATE PROCEDURE [sp_i_TopLevelNode]
@ID Int OUT
,@NodeText VarChar
,@NodeImageIndex Int
AS
BEGIN
Insert into categories
(parent_id, node_text, isRadioButton, isCheckBox, node_image_index)
values
(0, @NodeText, NULL, NULL, @NodeImageIndex)
SET @ID = @@IDENTITY
END
GO
CREATE PROCEDURE [sp_i_SubNode]
@ID Int OUT
,@ParentNodeID Int
,@NodeText VarChar
,@NodeImageIndex Int
AS
BEGIN
Insert into categories
(parent_id, node_text, isRadioButton, isCheckBox, node_image_index)
values
(@ParentNodeID, @NodeText, NULL, NULL, @NodeImageIndex)
SET @ID = @@IDENTITY
END
GO

/* ---------------------------------------------------------------- files and folders */

CREATE PROCEDURE [sp_i_BinaryFilesToCategories]
@FileID Int
,@CatID Int
,@ReturnID Int OUT
AS
BEGIN
Insert Into BinaryFilesToCategories (binary_file_id, categoryid)
VALUES (@FileID, @CatID)
SET @ReturnID = @@IDENTITY
END
GO
CREATE PROCEDURE [sp_s_GetBinaryFileInfo]
@FileID Int
AS
BEGIN
SELECT * FROM BinaryFileInfo where id = @FileID
END
GO
CREATE PROCEDURE [sp_s_VersionNumber]
@BinaryFileID Int
AS
BEGIN
Select version from BinaryFileInfo Where id = @BinaryFileID
END
GO
CREATE PROCEDURE [sp_u_BinaryFileInfo]
@BinaryFileID Int
,@FileSize Int
,@VersionNo VarChar
,@FileCreationDateTime SmallDateTime
,@HashData VarChar
,@TextContent Text
AS
BEGIN
UPDATE BinaryFileInfo
SET
file_size = @FileSize
, version = @VersionNo
, date_last_modified = GetDate()
, FileCreationDateTime = @FileCreationDateTime
, Contents = @TextContent
, HashData = @HashData
Where id = @BinaryFileID
END
GO
/* Stores a picture of a file (PNG bytes from VistaDBBinary.SaveImageToDatabase) for the row @PKID; the overload
   that starts from a file also sends its name, which the row already holds. */
CREATE PROCEDURE [sp_ImageUpdate]
@PKID Int
,@FileImage Image
,@FileName VarChar = NULL
AS
BEGIN
UPDATE BinaryFileInfo SET Thumbnail = @FileImage WHERE id = @PKID
END
GO
CREATE PROCEDURE [sp_s_FileExistsInCategory]
@FileTitle VarChar
,@categoryid Int
AS
BEGIN
SELECT
BinaryFileInfo.id
, BinaryFileInfo.title
, BinaryFileInfo.description
, BinaryFileInfo.file_name
, BinaryFileInfo.file_ext
, BinaryFileInfo.date_uploaded
, BinaryFileInfo.file_size
, BinaryFileInfo.version
, BinaryFileInfo.FileCreationDateTime
, BinaryFilesToCategories.CategoryID
, Categories.parent_id
FROM
BinaryFilesToCategories
INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id
INNER JOIN Categories ON BinaryFilesToCategories.CategoryID = Categories.id
WHERE
(BinaryFileInfo.title = @FileTitle) AND (BinaryFilesToCategories.CategoryID = @categoryid)
END
GO
CREATE PROCEDURE [sp_s_BinaryFilesAndCategories]
AS
BEGIN
SELECT
BinaryFileInfo.id
, BinaryFileInfo.title
, BinaryFileInfo.description
, BinaryFileInfo.file_name
, BinaryFileInfo.file_ext
, BinaryFileInfo.date_uploaded
, BinaryFileInfo.file_size
, BinaryFileInfo.version
FROM
BinaryFileInfo
END
GO
CREATE PROCEDURE [sp_s_BinaryFileIDsForNode]
@CatID Int
AS
BEGIN
SELECT
BinaryFilesToCategories.binary_file_id
, BinaryFileInfo.file_name + BinaryFileInfo.file_ext as FileName
FROM
BinaryFilesToCategories
INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id
Where
CategoryID = @CatID
END
GO
CREATE PROCEDURE [sp_s_GetBinaryFileIdForCategory]
@CatID Int
AS
BEGIN
Select id, binary_file_id
from BinaryFilesToCategories
where CategoryID = @CatID
END
GO
CREATE PROCEDURE [sp_s_BinaryFilesToCategoriesForCategoryAndFile]
@BinaryFileID Int
,@CatID Int
AS
BEGIN
Select id
From BinaryFilesToCategories
Where binary_file_id = @BinaryFileID
AND categoryid = @CatID
END
GO
CREATE PROCEDURE [sp_s_FilesSizeForCategory]
@CategoryID Int
AS
BEGIN
SELECT
SUM(BinaryFileInfo.file_size) As SumFileSize
FROM
BinaryFilesToCategories
INNER JOIN BinaryFileInfo ON BinaryFilesToCategories.binary_file_id = BinaryFileInfo.id
WHERE
CategoryID = @CategoryID
END
GO
CREATE PROCEDURE [sp_u_CopyOrMoveFilesToAnotherCategory]
@CopyFile Int
,@BinaryFileID Int
,@CatID Int
,@ReturnID Int OUT
AS
BEGIN
if @CopyFile = 1
begin
Insert Into BinaryFilesToCategories (binary_file_id, categoryid)
VALUES (@BinaryFileID, @CatID)
SET @ReturnID = @@IDENTITY
end
else
begin
Update BinaryFilesToCategories
Set CategoryID = @CatID
Where binary_file_id = @BinaryFileID
end
END
GO
CREATE PROCEDURE [sp_u_BinaryFilesToCategoriesDelete]
@BinaryFileID Int
,@CategoryID Int
AS
BEGIN
DELETE FROM BinaryFilesToCategories Where binary_file_id = @BinaryFileID AND CategoryID = @CategoryID
END
GO
CREATE PROCEDURE [sp_u_DeleteFilesBinaryFilesToCategories]
@BinaryFileID Int
AS
BEGIN
DELETE FROM BinaryFilesToCategories Where id = @BinaryFileID
END
GO
CREATE PROCEDURE [sp_u_DeleteFilesFromDB]
@FileActionID Int
,@BinaryFileID Int
AS
BEGIN
DELETE FROM BinaryFileInfo WHERE id = @BinaryFileID
END
GO
CREATE PROCEDURE [sp_u_MoveFilesToCategory]
@ParentID Int
,@NodeID Int
AS
BEGIN
Update Categories SET parent_id = @ParentID Where id = @NodeID
END
GO
CREATE PROCEDURE [sp_u_CategoryToTopLevelNode]
@NodeID Int
AS
BEGIN
Update Categories SET parent_id = 0 Where id = @NodeID
END
GO
CREATE PROCEDURE [sp_u_CategorySetDeleted]
@ID Int
AS
BEGIN
DELETE FROM Categories WHERE id = @ID
END
GO
CREATE PROCEDURE [sp_u_NodeImage]
@NodeID Int
,@SignImageIndex Int
AS
BEGIN
Update categories
set
node_image_index = @SignImageIndex
WHERE
id = @NodeID
END
GO
CREATE PROCEDURE [sp_u_NodeText]
@NodeID Int
,@NodeText VarChar
AS
BEGIN
Update categories
set
node_text = @NodeText
WHERE
id = @NodeID
END
GO
CREATE PROCEDURE [sp_s_FindNodeByNodeText]
@ParentID Int
,@NodeText VarChar
AS
BEGIN
SELECT
Categories.id
, Categories.parent_id
, Categories.node_text
FROM
Categories
WHERE
(Categories.node_text = @NodeText)
AND
(Categories.parent_id = @ParentID)
END
GO
CREATE PROCEDURE [sp_s_GetCategoriesForParentID]
@ParentID Int
AS
BEGIN
Select id from Categories
where
parent_id = @ParentID
END
GO
CREATE PROCEDURE [sp_s_ColumnWidths]
AS
BEGIN
Select *
FROM ColumnDisplay
END
GO

/* ---------------------------------------------------------------- e-mails */

CREATE PROCEDURE [sp_i_BinaryEmailInfo]
@ID Int OUT
,@FullFileName VarChar
,@FileNameOnly VarChar
,@FileExtension VarChar
,@FileSize Int
,@VersionNo VarChar
,@DateUploaded DateTime
,@FileCreationDateTime SmallDateTime
,@HashData VarChar
,@TextContent Text
AS
BEGIN
Insert Into BinaryEmailInfo
(Subject, file_name, file_ext, file_size, version, date_uploaded, FileCreationDateTime, Contents, HashData)
VALUES
(@FullFileName, @FileNameOnly, @FileExtension, @FileSize, @VersionNo, @DateUploaded, @FileCreationDateTime, @TextContent, @HashData)
SET @ID = @@IDENTITY
END
GO
CREATE PROCEDURE [sp_i_EmailAttachmentToBinaryFile]
@FileID Int
,@AttachmentID Int
,@ReturnID Int OUT
AS
BEGIN
Insert Into EmailAttachmentsToBinaryFiles (binary_fille_id, email_file_id)
VALUES (@FileID, @AttachmentID)
SET @ReturnID = @@IDENTITY
END
GO
CREATE PROCEDURE [sp_s_EmailAttachmentExistsForFile]
@FileTitle VarChar
,@BinaryFileID Int
AS
BEGIN
SELECT
BinaryEmailInfo.id
, BinaryEmailInfo.subject
, BinaryEmailInfo.description
, BinaryEmailInfo.file_name
, BinaryEmailInfo.file_ext
, BinaryEmailInfo.date_uploaded
, BinaryEmailInfo.file_size
, BinaryEmailInfo.version
, BinaryEmailInfo.FileCreationDateTime
, EmailAttachmentsToBinaryFiles.email_file_id
, BinaryEmailInfo.id
FROM
EmailAttachmentsToBinaryFiles
INNER JOIN BinaryEmailInfo ON EmailAttachmentsToBinaryFiles.email_file_id = BinaryEmailInfo.id
WHERE
(BinaryEmailInfo.subject = @FileTitle) AND (BinaryEmailInfo.id = @BinaryFileID)
END
GO

/* ---------------------------------------------------------------- users */

CREATE PROCEDURE [sp_RecordUserLogOff]
@WindowsLogin VarChar
AS
BEGIN
INSERT INTO UserAccessLog
(windows_login, logged_off)
VALUES
(@WindowsLogin, 1)
END
GO
