' Builds, as an ordered list of T-SQL batches, the script that creates the master database for
' this console: the database itself, ten tables, one view and a set of stored procedures that read
' and update them. MasterDBScript is the only member in this part of Form1, and it returns its
' result without running anything. Each list element must be sent to SQL Server as its own
' command, in list order, because CREATE VIEW and CREATE PROCEDURE must each be the first
' statement of a batch. The first batch leaves master as the current database. The later batches
' name no database, so the connection that runs them must already be using the new one.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Master Database"

    ''' <summary>
    ''' Returns 35 strings in a fixed order: index 0 creates the database, indices 1 to 10 create
    ''' the tables, index 11 creates the view, and indices 12 to 34 create one procedure each.
    ''' sMasterDBName is the only input and appears only in the first batch. The strings hold no GO
    ''' separators, because GO is a client-tool convention and not T-SQL; splitting the work into
    ''' list elements does the same job.
    ''' </summary>
    Private Function MasterDBScript(ByVal sMasterDBName As String) As ArrayList
        ' ArrayList holds untyped Object elements, so a caller reading the result gets Object back
        ' and has to convert each element to String before using it as command text.
        Dim arrScript As New ArrayList
        ' cmdString is built by appending fragments, each ending in vbCrLf. The line breaks
        ' matter: the "--" line comments inside the procedure batches run to the end of their
        ' line, so a fragment without vbCrLf would turn the SQL after it into comment text.
        Dim cmdString As String = ""

        'add the database first
        cmdString &= "USE [master] " & vbCrLf
        ' Doubling every closing bracket keeps the name a single bracket-quoted identifier. For
        ' example, a name a]b becomes [a]]b], which SQL Server reads back as a]b and does not
        ' treat as the end of the identifier. USE [master] comes first because CREATE DATABASE has
        ' to run from a database other than the one being created.
        cmdString &= "CREATE DATABASE [" & Replace(sMasterDBName, "]", "]]") & "] " & vbCrLf
        ' Adding a string stores the current text. The later plain "=" assignments make cmdString
        ' point to a new string, so the elements already in the list do not change.
        arrScript.Add(cmdString)

        ' Each block from here on starts with "=" and not "&=", which resets cmdString. Without
        ' the reset, every element would also repeat all earlier batches, including CREATE
        ' DATABASE.
        cmdString = "CREATE TABLE [dbo].[branches]( " & vbCrLf
        ' With IDENTITY(1,1), the first row inserted into an empty table gets id 1, and each later
        ' insert adds 1. The seed is not reused after a delete. Every table in this script uses
        ' the same id pattern and a clustered primary key on id.
        cmdString &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        cmdString &= "[branch_name] [varchar](50) NOT NULL, " & vbCrLf
        cmdString &= "CONSTRAINT [PK_branches] PRIMARY KEY CLUSTERED  " & vbCrLf
        cmdString &= "( " & vbCrLf
        cmdString &= "[id] ASC " & vbCrLf
        ' These index options spell out settings for the primary key index, and ON [PRIMARY] puts
        ' the index in the default filegroup. The same clause appears in every table batch.
        cmdString &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        cmdString &= ") ON [PRIMARY] " & vbCrLf
        arrScript.Add(cmdString)

        ' Connections holds a display name and a connection string, both required.
        ' sign_image_index is nullable. sp_s_UserConnections returns all three columns joined to
        ' each user's access rows.
        cmdString = "CREATE TABLE [dbo].[Connections]( " & vbCrLf
        cmdString &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        ' Connection_Name allows 150 characters and Connection_String allows 250. Under SQL
        ' Server's default ANSI_WARNINGS setting, an insert with longer text fails with a
        ' truncation error.
        cmdString &= "[Connection_Name] [varchar](150) NOT NULL, " & vbCrLf
        cmdString &= "[Connection_String] [varchar](250) NOT NULL, " & vbCrLf
        cmdString &= "[sign_image_index] [int] NULL, " & vbCrLf
        cmdString &= "CONSTRAINT [PK_Connections] PRIMARY KEY CLUSTERED  " & vbCrLf
        cmdString &= "( " & vbCrLf
        cmdString &= "[id] ASC " & vbCrLf
        cmdString &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        cmdString &= ") ON [PRIMARY] " & vbCrLf
        arrScript.Add(cmdString)

        ' BranchID is nullable, and no foreign key ties it to branches. A department with a NULL
        ' or unknown BranchID is still stored, but the inner joins in the view and in
        ' sp_s_BranchesWithDepartments leave it out.
        cmdString = "CREATE TABLE [dbo].[Departments]( " & vbCrLf
        cmdString &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        cmdString &= "[BranchID] [int] NULL, " & vbCrLf
        cmdString &= "[DepartmentName] [varchar](150) NULL, " & vbCrLf
        cmdString &= "CONSTRAINT [PK_Departments] PRIMARY KEY CLUSTERED  " & vbCrLf
        cmdString &= "( " & vbCrLf
        cmdString &= "[id] ASC " & vbCrLf
        cmdString &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        cmdString &= ") ON [PRIMARY] " & vbCrLf
        arrScript.Add(cmdString)

        ' AccessRight allows only 12 characters. sp_s_FolderAccessRights reads this table, and
        ' GroupPermissions refers to it through folderaccessrights_id.
        cmdString = "CREATE TABLE [dbo].[FolderAccessRights]( " & vbCrLf
        cmdString &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        cmdString &= "[AccessRight] [varchar](12) NOT NULL, " & vbCrLf
        cmdString &= "CONSTRAINT [PK_FolderAccessRights] PRIMARY KEY CLUSTERED  " & vbCrLf
        cmdString &= "( " & vbCrLf
        cmdString &= "[id] ASC " & vbCrLf
        cmdString &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        cmdString &= ") ON [PRIMARY] " & vbCrLf
        arrScript.Add(cmdString)

        ' All three reference columns are required, but no constraint checks them against
        ' Connections, Groups or FolderAccessRights. None of the procedures in this script read or
        ' write this table.
        cmdString = "CREATE TABLE [dbo].[GroupPermissions]( " & vbCrLf
        cmdString &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        cmdString &= "[connection_id] [int] NOT NULL, " & vbCrLf
        cmdString &= "[group_id] [int] NOT NULL, " & vbCrLf
        cmdString &= "[folderaccessrights_id] [int] NOT NULL, " & vbCrLf
        cmdString &= "CONSTRAINT [PK_GroupPermissions] PRIMARY KEY CLUSTERED  " & vbCrLf
        cmdString &= "( " & vbCrLf
        cmdString &= "[id] ASC " & vbCrLf
        cmdString &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        cmdString &= ") ON [PRIMARY] " & vbCrLf
        arrScript.Add(cmdString)

        ' GroupName is nullable. sp_s_Groups sorts by it ascending, which in SQL Server puts
        ' unnamed groups first.
        cmdString = "CREATE TABLE [dbo].[Groups]( " & vbCrLf
        cmdString &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        cmdString &= "[GroupName] [varchar](150) NULL, " & vbCrLf
        cmdString &= "CONSTRAINT [PK_Groups] PRIMARY KEY CLUSTERED  " & vbCrLf
        cmdString &= "( " & vbCrLf
        cmdString &= "[id] ASC " & vbCrLf
        cmdString &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        cmdString &= ") ON [PRIMARY] " & vbCrLf
        arrScript.Add(cmdString)

        ' The procedures here only ever read the Settings row with id 1, through sp_s_Settings.
        ' Because of IDENTITY(1,1), that is the first row inserted into a new table. Until a row
        ' exists, the procedure returns an empty result set.
        cmdString = "CREATE TABLE [dbo].[Settings]( " & vbCrLf
        cmdString &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        cmdString &= "[CompanyName] [varchar](250) NULL, " & vbCrLf
        cmdString &= "[SMTPHost] [varchar](100) NULL, " & vbCrLf
        cmdString &= "[BinaryChunkSize] [int] NULL, " & vbCrLf
        cmdString &= "[UseWindowsAuthentication] [bit] NULL, " & vbCrLf
        cmdString &= "CONSTRAINT [PK_Settings] PRIMARY KEY CLUSTERED  " & vbCrLf
        cmdString &= "( " & vbCrLf
        cmdString &= "[id] ASC " & vbCrLf
        cmdString &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        cmdString &= ") ON [PRIMARY] " & vbCrLf
        arrScript.Add(cmdString)

        ' Almost every Users column, including each permission bit, is nullable, so a flag can be
        ' 1, 0 or NULL. The procedures below test deleted with "= 0 or is null", so a NULL deleted
        ' value counts as not deleted.
        cmdString = "CREATE TABLE [dbo].[Users]( " & vbCrLf
        cmdString &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        cmdString &= "[user_guid] [uniqueidentifier] NULL, " & vbCrLf
        cmdString &= "[windows_login] [varchar](50) NULL, " & vbCrLf
        cmdString &= "[first_name] [varchar](50) NULL, " & vbCrLf
        cmdString &= "[last_name] [varchar](50) NULL, " & vbCrLf
        cmdString &= "[initials] [varchar](3) NULL, " & vbCrLf
        cmdString &= "[work_phone] [varchar](20) NULL, " & vbCrLf
        cmdString &= "[facsimile] [varchar](20) NULL, " & vbCrLf
        cmdString &= "[job_title] [varchar](150) NULL, " & vbCrLf
        cmdString &= "[email] [varchar](150) NULL, " & vbCrLf
        ' department holds a Departments.id value without a foreign key. sp_s_User and sp_s_Users
        ' join on it, and sp_s_UsersInDepartments filters on it.
        cmdString &= "[department] [int] NULL, " & vbCrLf
        cmdString &= "[deleted] [bit] NULL, " & vbCrLf
        cmdString &= "[deleted_by] [int] NULL, " & vbCrLf
        cmdString &= "[date_deleted] [smalldatetime] NULL, " & vbCrLf
        cmdString &= "[isAdministrator] [bit] NULL, " & vbCrLf
        cmdString &= "[UserLogin] [varchar](150) NULL, " & vbCrLf
        cmdString &= "[UserPassword] [varchar](150) NULL, " & vbCrLf
        cmdString &= "[canAccessPermissions] [bit] NULL, " & vbCrLf
        cmdString &= "[canAccessOptions] [bit] NULL, " & vbCrLf
        cmdString &= "[canAccessDBOptions] [bit] NULL, " & vbCrLf
        cmdString &= "[canModifyDBOptions] [bit] NULL, " & vbCrLf
        cmdString &= "[canPurgeTrashBin] [bit] NULL, " & vbCrLf
        cmdString &= "[isSystemAdministrator] [bit] NULL, " & vbCrLf
        ' photo uses the image type. Of the queries here, only sp_s_Users returns it; sp_s_User
        ' keeps it commented out inside the SQL.
        cmdString &= "[photo] [image] NULL, " & vbCrLf
        cmdString &= "CONSTRAINT [PK_Users] PRIMARY KEY CLUSTERED  " & vbCrLf
        cmdString &= "( " & vbCrLf
        cmdString &= "[id] ASC " & vbCrLf
        cmdString &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        ' TEXTIMAGE_ON [PRIMARY] decides which filegroup stores the large-object data of the image
        ' column. Users is the only table in this script that needs this clause, because no other
        ' table has such a column.
        cmdString &= ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] " & vbCrLf
        arrScript.Add(cmdString)

        ' Group membership is stored per connection: the same user can belong to different groups
        ' under different connection_id values. Every procedure that reads this table filters on
        ' connection_id, or on UserID and connection_id together.
        cmdString = "CREATE TABLE [dbo].[UsersInGroup]( " & vbCrLf
        cmdString &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        cmdString &= "[GroupID] [int] NOT NULL, " & vbCrLf
        cmdString &= "[UserID] [int] NOT NULL, " & vbCrLf
        cmdString &= "[connection_id] [int] NOT NULL, " & vbCrLf
        cmdString &= "CONSTRAINT [PK_UsersInGroup] PRIMARY KEY CLUSTERED  " & vbCrLf
        cmdString &= "( " & vbCrLf
        cmdString &= "[id] ASC " & vbCrLf
        cmdString &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        cmdString &= ") ON [PRIMARY] " & vbCrLf
        arrScript.Add(cmdString)

        ' windows_login is stored here as well as in Users. sp_s_UserConnections matches the login
        ' against this table's copy, while sp_s_UserLoginPermissions uses the copy in Users. The
        ' two must agree for a user to be found by both procedures.
        cmdString = "CREATE TABLE [dbo].[UsersToConnections]( " & vbCrLf
        cmdString &= "[id] [int] IDENTITY(1,1) NOT NULL, " & vbCrLf
        cmdString &= "[windows_login] [varchar](50) NULL, " & vbCrLf
        cmdString &= "[user_id] [int] NOT NULL, " & vbCrLf
        cmdString &= "[connection_id] [int] NOT NULL, " & vbCrLf
        cmdString &= "CONSTRAINT [PK_UsersToConnections] PRIMARY KEY CLUSTERED  " & vbCrLf
        cmdString &= "( " & vbCrLf
        cmdString &= "[id] ASC " & vbCrLf
        cmdString &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
        cmdString &= ") ON [PRIMARY] " & vbCrLf
        arrScript.Add(cmdString)

        'Create View
        cmdString = "CREATE VIEW [dbo].[View_BranchDepartments-delete] " & vbCrLf
        ' The view name contains a hyphen, so it works only in brackets. This batch has to come
        ' after branches and Departments are created, because SQL Server checks the tables a view
        ' uses when it creates the view.
        cmdString &= "AS " & vbCrLf
        ' The name is built with +, so under SQL Server's default CONCAT_NULL_YIELDS_NULL setting
        ' a NULL DepartmentName makes the whole BranchDepartment value NULL. For example, 'North'
        ' + ' - ' + 'Sales' gives 'North - Sales'.
        cmdString &= "SELECT     dbo.Departments.id, dbo.branches.branch_name + ' - ' + dbo.Departments.DepartmentName AS BranchDepartment " & vbCrLf
        cmdString &= "FROM         dbo.branches INNER JOIN " & vbCrLf
        cmdString &= "dbo.Departments ON dbo.branches.id = dbo.Departments.BranchID " & vbCrLf
        arrScript.Add(cmdString)

        ' The header lines are SQL line comments. They may come before CREATE PROCEDURE in the
        ' batch, because CREATE PROCEDURE only has to be the first statement, and comments are not
        ' statements.
        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        ' sp_d_Departments deletes at most one department, the one whose id equals @ID. Users rows
        ' that still hold that id in department keep the value, because no foreign key or cascade
        ' ties the tables together.
        cmdString &= "CREATE PROCEDURE [dbo].[sp_d_Departments]  " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@ID int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        ' SET NOCOUNT ON turns off the "rows affected" message for each statement. The procedure
        ' still returns its result sets and output parameters as usual.
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "Delete From Departments  " & vbCrLf
        cmdString &= "Where id = @ID " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_i_Departments] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        ' @ID is an output parameter. Callers pass a placeholder value and read back the new
        ' department's id after the call.
        cmdString &= "@ID int output " & vbCrLf
        cmdString &= ", @BranchID int " & vbCrLf
        ' @DeptName is declared varchar(150), the same length as DepartmentName, so a name of
        ' up to 150 characters is stored whole.
        cmdString &= ", @DeptName varchar(150) " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "Insert Into Departments (BranchID, DepartmentName) values (@BranchID, @DeptName) " & vbCrLf
        ' SCOPE_IDENTITY() returns the identity value made by the insert just above, in the same
        ' scope. For example, if the table's last id was 7, @ID comes back as 8, unless ids were
        ' skipped.
        cmdString &= "Set @ID = SCOPE_IDENTITY() " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        ' Returns the same id and BranchDepartment pair as the view, sorted by branch name and
        ' then department name. Departments with no matching branch are left out, and the NULL
        ' concatenation rule for BranchDepartment applies here too.
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_BranchesWithDepartments] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "SELECT  " & vbCrLf
        cmdString &= "dbo.Departments.id " & vbCrLf
        cmdString &= ", dbo.branches.branch_name + ' - ' + dbo.Departments.DepartmentName AS BranchDepartment " & vbCrLf
        cmdString &= "FROM  " & vbCrLf
        cmdString &= "dbo.branches  " & vbCrLf
        cmdString &= "INNER JOIN dbo.Departments ON dbo.branches.id = dbo.Departments.BranchID " & vbCrLf
        cmdString &= "ORDER BY  " & vbCrLf
        cmdString &= "dbo.branches.branch_name, dbo.Departments.DepartmentName " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_Departments] " & vbCrLf
        ' The line holding only tabs and a space is whitespace, so the procedure takes no
        ' parameters.
        cmdString &= vbTab & vbTab & " " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        ' Returns every Departments column, sorted by name. Departments with a NULL name sort
        ' first.
        cmdString &= "Select * From  Departments order by DepartmentName " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_FolderAccessRights] " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        ' Lists every access right with its id. No ORDER BY is given, so the row order is not
        ' guaranteed.
        cmdString &= "SELECT [id] " & vbCrLf
        cmdString &= ",[AccessRight] " & vbCrLf
        cmdString &= "FROM [FolderAccessRights] " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        ' Returns one row for each UsersToConnections row with the given connection id and a
        ' matching Users row. Access rows that point to a missing user are dropped by the inner
        ' join.
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_GetAllWindowsLogins] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@ConnectionID int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "SELECT  " & vbCrLf
        cmdString &= "dbo.UsersToConnections.connection_id " & vbCrLf
        cmdString &= ", dbo.Users.id " & vbCrLf
        cmdString &= ", dbo.Users.windows_login " & vbCrLf
        cmdString &= "FROM  " & vbCrLf
        cmdString &= "dbo.Users  " & vbCrLf
        cmdString &= "INNER JOIN dbo.UsersToConnections ON dbo.Users.id = dbo.UsersToConnections.user_id " & vbCrLf
        cmdString &= "WHERE " & vbCrLf
        ' connection_id needs no table prefix here because, of the two joined tables, only
        ' UsersToConnections has a column with that name.
        cmdString &= "connection_id = @ConnectionID " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        ' Lists the groups that one user belongs to under one connection, with the user's name
        ' repeated on each row. The ORDER BY sorts by the user's name, which is the same on every
        ' row, so the order of the groups themselves is not set.
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_GetUserGroups]  " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@user_id int " & vbCrLf
        cmdString &= ", @connection_id int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "SELECT  " & vbCrLf
        cmdString &= "dbo.Groups.id as groupid " & vbCrLf
        cmdString &= ", dbo.UsersInGroup.UserID " & vbCrLf
        ' full_Name is last name, a comma and a space, then first name. For example, last_name
        ' 'Brown' and first_name 'Sam' give 'Brown, Sam'. If either part is NULL, the whole value
        ' is NULL.
        cmdString &= ", dbo.Users.last_name + ', ' + dbo.Users.first_name AS full_Name " & vbCrLf
        cmdString &= "FROM  " & vbCrLf
        cmdString &= "dbo.Groups  " & vbCrLf
        cmdString &= "INNER JOIN dbo.UsersInGroup ON dbo.Groups.id = dbo.UsersInGroup.GroupID  " & vbCrLf
        cmdString &= "INNER JOIN dbo.Users ON dbo.UsersInGroup.UserID = dbo.Users.id " & vbCrLf
        cmdString &= "WHERE " & vbCrLf
        cmdString &= "UsersInGroup.UserID = @user_id and UsersInGroup.connection_id = @connection_id " & vbCrLf
        cmdString &= "ORDER BY " & vbCrLf
        cmdString &= "dbo.Users.last_name, dbo.Users.first_name " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_Groups]  " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        ' Returns every Groups row by name, whether or not the group has members.
        cmdString &= "SELECT * FROM Groups ORDER BY GroupName " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_GroupsForConnection]  " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@connection_id int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        ' A group with several members on the connection produces several join rows. DISTINCT
        ' reduces these to one id and name pair per group. Groups with no members on the
        ' connection do not appear.
        cmdString &= "SELECT DISTINCT  " & vbCrLf
        cmdString &= "dbo.Groups.id " & vbCrLf
        cmdString &= ",dbo.Groups.GroupName " & vbCrLf
        cmdString &= "FROM dbo.Groups INNER JOIN dbo.UsersInGroup ON dbo.Groups.id = dbo.UsersInGroup.GroupID " & vbCrLf
        cmdString &= "WHERE     (dbo.UsersInGroup.connection_id = @connection_id) " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_NumberOfUsers]  " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        ' id is NOT NULL, so COUNT(ID) counts every Users row, including rows marked deleted.
        cmdString &= "SELECT COUNT(ID) As UserCount From Users " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_Settings] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= vbTab & " " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        ' Always reads the row with id 1, as described for the Settings table. Other rows are
        ' never returned.
        cmdString &= "SELECT * FROM Settings Where id = 1 " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        ' Returns the profile and permission flags of one user who is not marked deleted. A user
        ' marked deleted, or an unknown id, gives an empty result set.
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_User] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@UserID int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "SELECT      " & vbCrLf
        cmdString &= "Users.id " & vbCrLf
        ' The photo column sits inside a SQL block comment, so this procedure does not return it,
        ' unlike sp_s_Users.
        cmdString &= "/*, dbo.Users.photo*/ " & vbCrLf
        cmdString &= ", dbo.Users.last_name " & vbCrLf
        cmdString &= ", dbo.Users.first_name " & vbCrLf
        cmdString &= ", dbo.branches.branch_name " & vbCrLf
        cmdString &= ", dbo.Departments.DepartmentName " & vbCrLf
        cmdString &= ", dbo.Users.job_title " & vbCrLf
        cmdString &= ", dbo.Users.work_phone " & vbCrLf
        cmdString &= ", dbo.Users.facsimile " & vbCrLf
        cmdString &= ", dbo.Users.email " & vbCrLf
        cmdString &= ", isSystemAdministrator " & vbCrLf
        cmdString &= ", canAccessPermissions " & vbCrLf
        cmdString &= ", canAccessDBOptions" & vbTab & " " & vbCrLf
        cmdString &= ", canAccessOptions " & vbCrLf
        cmdString &= ", canPurgeTrashBin " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "FROM   " & vbCrLf
        cmdString &= "branches  " & vbCrLf
        ' The branches-to-Departments left join is evaluated first, and the right join to Users
        ' then keeps every user. For a user whose department is NULL or has no match, branch_name
        ' and DepartmentName come back NULL.
        cmdString &= "LEFT OUTER JOIN Departments ON branches.id = Departments.BranchID  " & vbCrLf
        cmdString &= "RIGHT OUTER JOIN Users ON Departments.id = Users.department " & vbCrLf
        cmdString &= "Where  " & vbCrLf
        ' The parentheses keep the OR inside the deleted test. Without them, AND binds more
        ' tightly than OR, so every user with deleted = 0 would be returned whatever @UserID is.
        cmdString &= "(deleted = 0 or deleted is null)  " & vbCrLf
        cmdString &= "AND " & vbCrLf
        cmdString &= "users.id = @UserID " & vbCrLf
        cmdString &= "ORDER BY  " & vbCrLf
        cmdString &= "last_name, first_name " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_UserCanAccessDbOptions] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@UserID int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        ' Returns a single column for the given user, without the deleted filter. The value can be
        ' 1, 0 or NULL, and an unknown id gives no row.
        cmdString &= "SELECT canAccessDBOptions From Users Where id = @UserID " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_UserConnections] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        ' @WindowsLogin is varchar(50), the same length as the windows_login columns.
        cmdString &= "@WindowsLogin varchar(50) " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "SELECT  " & vbCrLf
        cmdString &= "UsersToConnections.connection_id " & vbCrLf
        cmdString &= ", Connections.Connection_Name " & vbCrLf
        cmdString &= ", Connections.Connection_String " & vbCrLf
        cmdString &= ", Connections.sign_image_index " & vbCrLf
        cmdString &= ", UsersToConnections.user_id " & vbCrLf
        cmdString &= ", UsersToConnections.windows_login " & vbCrLf
        cmdString &= "FROM Connections " & vbCrLf
        cmdString &= "INNER JOIN UsersToConnections ON Connections.id = UsersToConnections.connection_id " & vbCrLf
        ' windows_login needs no table prefix because, of the two joined tables, only
        ' UsersToConnections has it. The result lists every connection granted to that login, each
        ' with its user_id.
        cmdString &= "WHERE windows_login = @WindowsLogin " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        ' Has the same query, parameters and ordering as sp_s_GetUserGroups.
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_UserGroups]  " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@user_id int " & vbCrLf
        cmdString &= ", @connection_id int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "SELECT  " & vbCrLf
        cmdString &= "dbo.Groups.id as groupid " & vbCrLf
        cmdString &= ", dbo.UsersInGroup.UserID " & vbCrLf
        cmdString &= ", dbo.Users.last_name + ', ' + dbo.Users.first_name AS full_Name " & vbCrLf
        cmdString &= "FROM  " & vbCrLf
        cmdString &= "dbo.Groups  " & vbCrLf
        cmdString &= "INNER JOIN dbo.UsersInGroup ON dbo.Groups.id = dbo.UsersInGroup.GroupID  " & vbCrLf
        cmdString &= "INNER JOIN dbo.Users ON dbo.UsersInGroup.UserID = dbo.Users.id " & vbCrLf
        cmdString &= "WHERE " & vbCrLf
        cmdString &= "UsersInGroup.UserID = @user_id and UsersInGroup.connection_id = @connection_id " & vbCrLf
        cmdString &= "ORDER BY " & vbCrLf
        cmdString &= "dbo.Users.last_name, dbo.Users.first_name " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_UserLoginPermissions] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@WindowsLogin varchar(50) " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        ' Returns every Users column, including permission bits, login fields and photo, for each
        ' user whose windows_login matches. No deleted filter is applied, and if several users
        ' share the login, each one is returned.
        cmdString &= "SELECT * From Users Where windows_login = @WindowsLogin " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_UserMenuOptions]  " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@UserID int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "SELECT  " & vbCrLf
        ' Returns the six menu-related permission bits for one user, without the deleted filter.
        ' Each value can be 1, 0 or NULL.
        cmdString &= "issystemadministrator, canAccessPermissions, canAccessOptions, canAccessDBOptions, canModifyDBOptions " & vbCrLf
        cmdString &= ", canPurgeTrashBin " & vbCrLf
        cmdString &= "From Users " & vbCrLf
        cmdString &= "Where id = @UserID " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        ' Uses the same joins and deleted filter as sp_s_User but for all users, and it includes
        ' photo. Users without a department are kept, with NULL branch and department names.
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_Users] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "SELECT      " & vbCrLf
        cmdString &= "Users.id " & vbCrLf
        cmdString &= ", dbo.Users.photo " & vbCrLf
        cmdString &= ", dbo.Users.last_name " & vbCrLf
        cmdString &= ", dbo.Users.first_name " & vbCrLf
        cmdString &= ", dbo.branches.branch_name " & vbCrLf
        cmdString &= ", dbo.Departments.DepartmentName " & vbCrLf
        cmdString &= ", dbo.Users.job_title " & vbCrLf
        cmdString &= ", dbo.Users.work_phone " & vbCrLf
        cmdString &= ", dbo.Users.facsimile " & vbCrLf
        cmdString &= ", dbo.Users.email " & vbCrLf
        cmdString &= ", isSystemAdministrator " & vbCrLf
        cmdString &= ", canAccessPermissions " & vbCrLf
        cmdString &= ", canAccessDBOptions" & vbTab & " " & vbCrLf
        cmdString &= ", canAccessOptions " & vbCrLf
        cmdString &= ", canPurgeTrashBin " & vbCrLf
        cmdString &= "FROM   " & vbCrLf
        cmdString &= "branches  " & vbCrLf
        cmdString &= "LEFT OUTER JOIN Departments ON branches.id = Departments.BranchID  " & vbCrLf
        cmdString &= "RIGHT OUTER JOIN Users ON Departments.id = Users.department " & vbCrLf
        ' Users whose deleted value is 0 or NULL count as active. The condition needs no table
        ' prefix because only Users has a deleted column.
        cmdString &= "Where (deleted = 0 or deleted is null) " & vbCrLf
        cmdString &= "ORDER BY last_name, first_name " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_UsersFullName] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= vbTab & " " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        ' Returns every user with the name built as in the example above, with no deleted filter,
        ' sorted by last name and then first name.
        cmdString &= "Select id, last_name + ', ' + first_name as full_name From Users ORDER BY last_name, first_name " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_UsersInDepartments]  " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@DeptID int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "Select id, last_name + ', ' + first_name as full_Name  " & vbCrLf
        cmdString &= "from Users  " & vbCrLf
        ' department = @DeptID never matches a user whose department is NULL, so such users do not
        ' appear for any @DeptID.
        cmdString &= "WHERE department = @DeptID " & vbCrLf
        cmdString &= "Order By last_name, first_name " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        ' Lists every membership on the connection, one row for each group and user pair. The rows
        ' are sorted by user name, not by group.
        cmdString &= "CREATE PROCEDURE [dbo].[sp_s_UsersInGroups]  " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@connection_id int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "SELECT  " & vbCrLf
        cmdString &= "dbo.Groups.id as groupid " & vbCrLf
        cmdString &= ", dbo.UsersInGroup.UserID " & vbCrLf
        cmdString &= ", dbo.Users.last_name + ', ' + dbo.Users.first_name AS full_Name " & vbCrLf
        cmdString &= "FROM  " & vbCrLf
        cmdString &= "dbo.Groups  " & vbCrLf
        cmdString &= "INNER JOIN dbo.UsersInGroup ON dbo.Groups.id = dbo.UsersInGroup.GroupID  " & vbCrLf
        cmdString &= "INNER JOIN dbo.Users ON dbo.UsersInGroup.UserID = dbo.Users.id " & vbCrLf
        cmdString &= "WHERE " & vbCrLf
        cmdString &= "UsersInGroup.connection_id = @connection_id " & vbCrLf
        cmdString &= "ORDER BY " & vbCrLf
        cmdString &= "dbo.Users.last_name, dbo.Users.first_name " & vbCrLf
        cmdString &= vbTab & " " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        cmdString &= "CREATE PROCEDURE [dbo].[sp_u_CanAccessDBOptionsForUserIsDenied] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@UserID int " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        ' Sets the flag to 0 for the matching user only. Other flags are unchanged, and an unknown
        ' id updates no rows without raising an error.
        cmdString &= "Update Users SET canAccessDBOptions = 0 Where id = @UserID " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        cmdString = "-- ============================================= " & vbCrLf
        cmdString &= "-- Author:" & vbTab & vbTab & "<Author,,Name> " & vbCrLf
        cmdString &= "-- Create date: <Create Date,,> " & vbCrLf
        cmdString &= "-- Description:" & vbTab & "<Description,,> " & vbCrLf
        cmdString &= "-- ============================================= " & vbCrLf
        ' Replaces both the branch and the name of the department with the given @ID. Both values
        ' are always written, so passing NULL for @BranchID or @DeptName clears that column.
        cmdString &= "CREATE PROCEDURE [dbo].[sp_u_Departments] " & vbCrLf
        cmdString &= "-- Add the parameters for the stored procedure here " & vbCrLf
        cmdString &= "@ID int " & vbCrLf
        cmdString &= ", @BranchID int " & vbCrLf
        ' As in sp_i_Departments, @DeptName has the same 150-character length as the column.
        cmdString &= ", @DeptName VarChar(150) " & vbCrLf
        cmdString &= "AS " & vbCrLf
        cmdString &= "BEGIN " & vbCrLf
        cmdString &= "-- SET NOCOUNT ON added to prevent extra result sets from " & vbCrLf
        cmdString &= "-- interfering with SELECT statements. " & vbCrLf
        cmdString &= "SET NOCOUNT ON; " & vbCrLf
        cmdString &= " " & vbCrLf
        cmdString &= "-- Insert statements for procedure here " & vbCrLf
        cmdString &= "Update Departments Set BranchID = @BranchID, DepartmentName = @DeptName " & vbCrLf
        cmdString &= "Where id = @ID " & vbCrLf
        cmdString &= "END " & vbCrLf
        arrScript.Add(cmdString)

        ' The list is returned in the order it was built. Running it in any other order can fail:
        ' the view needs its tables, and every batch after the first needs the database to exist.
        Return arrScript
    End Function

#End Region

End Class
