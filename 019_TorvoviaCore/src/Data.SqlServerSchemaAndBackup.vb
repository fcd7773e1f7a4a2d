Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Text
Imports Dapper
Imports Dapper.Contrib.Extensions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Interfaces

Partial Public NotInheritable Class Data


    Partial Public Class SQLServerClient
        ''' <summary>
        ''' Maps a SQL Server type name, as found in INFORMATION_SCHEMA.COLUMNS.DATA_TYPE, to a CLR
        ''' type. Value types become Nullable(Of T) only when isNullable is True.
        ''' </summary>
        Public Shared Function GetClrType(ByVal sqlType As String, ByVal isNullable As Boolean) As Type
            Select Case sqlType
                Case "bigint"
                    Return If(isNullable, GetType(Long?), GetType(Long))

                ' Byte(), String, Object and DataTable are reference types, so these branches
                ' return the same type whatever isNullable says.
                Case "binary", "varbinary", "timestamp", "image"
                    Return GetType(Byte())

                Case "bit"
                    Return If(isNullable, GetType(Boolean?), GetType(Boolean))

                Case "char", "varchar", "xml", "nchar", "nvarchar", "ntext", "text"
                    Return GetType(String)

                ' "time" also maps to DateTime, so a time-only column comes back as a full
                ' date-time type.
                Case "datetime", "smalldatetime", "date", "time", "datetime2"
                    Return If(isNullable, GetType(DateTime?), GetType(DateTime))

                Case "decimal", "money", "smallmoney"
                    Return If(isNullable, GetType(Decimal?), GetType(Decimal))

                Case "float"
                    Return If(isNullable, GetType(Double?), GetType(Double))

                Case "int"
                    Return If(isNullable, GetType(Integer?), GetType(Integer))

                Case "real"
                    Return If(isNullable, GetType(Single?), GetType(Single))

                Case "uniqueidentifier"
                    Return If(isNullable, GetType(Guid?), GetType(Guid))

                Case "smallint"
                    Return If(isNullable, GetType(Short?), GetType(Short))

                Case "tinyint"
                    Return If(isNullable, GetType(Byte?), GetType(Byte))

                Case "variant", "udt"
                    Return GetType(Object)

                Case "structured"
                    Return GetType(DataTable)

                Case "datetimeoffset"
                    Return If(isNullable, GetType(DateTimeOffset?), GetType(DateTimeOffset))

                ' Matching is case-sensitive, so "INT" or an unlisted name such as "sql_variant"
                ' ends up here and throws.
                Case Else
                    Throw New ArgumentOutOfRangeException("sqlType")
            End Select
        End Function

        Public Shared Function GetInfoSchema(ByVal sysArgs As ISystemArguments, ByVal fullTableName As String) As DataTable
            Return GetInfoSchema(sysArgs, New TableInfo(fullTableName))
        End Function
        Public Shared Function GetInfoSchema(ByVal sysArgs As ISystemArguments, ByVal tableInfo As TableInfo) As DataTable
            ' Single quotes are doubled before splicing into the literal, so the schema O'Brien
            ' becomes 'O''Brien'.
            Dim sql As String = String.Format("Select * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA='{0}' AND TABLE_NAME = '{1}'", Replace(tableInfo.TableSchema, "'", "''"), Replace(tableInfo.TableName, "'", "''"))
            Return Data.ExecuteDataTable(sysArgs, Nothing, sql)
        End Function
        Public Shared Function GetInfoSchema(ByVal connectionString As String, ByVal fullTableName As String) As DataTable
            Return GetInfoSchema(connectionString, New TableInfo(fullTableName))
        End Function
        Public Shared Function GetInfoSchema(ByVal connectionString As String, ByVal tableInfo As TableInfo) As DataTable
            Dim sql As String = String.Format("Select * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA='{0}' AND TABLE_NAME = '{1}'", Replace(tableInfo.TableSchema, "'", "''"), Replace(tableInfo.TableName, "'", "''"))
            Dim myDb As Database = New SqlDatabase(connectionString)
            Return Data.ExecuteDataTable(myDb, Nothing, sql)
        End Function

        Public Shared Function GetTablePrimaryKeyNames(ByVal sysArgs As ISystemArguments, ByVal fullTableName As String) As List(Of String)
            Return GetTablePrimaryKeyNames(sysArgs, New TableInfo(fullTableName))
        End Function
        Public Shared Function GetTablePrimaryKeyNames(ByVal sysArgs As ISystemArguments, ByVal tableInfo As TableInfo) As List(Of String)
            Return GetTablePrimaryKeyNames(sysArgs.Db.ConnectionString, tableInfo)
        End Function
        ''' <summary>
        ''' Only constraints whose names start with "PK_" are matched. In T-SQL, SUBSTRING(name, 0,
        ''' 4) returns the first three characters, so "PK_Orders" gives "PK_". A primary key named
        ''' any other way is not returned. There is no ORDER BY, so the column order is whatever the
        ''' server returns.
        ''' </summary>
        Public Shared Function GetTablePrimaryKeyNames(ByVal connectionString As String, ByVal tableInfo As TableInfo) As List(Of String)

            'ADO.net created for connecting to a database on a remote server
            Dim sql As String = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE " &
                            "WHERE (SUBSTRING(CONSTRAINT_NAME, 0, 4) = 'PK_')" &
                            String.Format(" AND (TABLE_SCHEMA = N'{0}')", Replace(tableInfo.TableSchema, "'", "''")) &
                            String.Format(" AND (TABLE_NAME = N'{0}')", Replace(tableInfo.TableName, "'", "''"))

            Dim MyReader As SqlDataReader = Nothing
            Dim MySqlConnection As SqlConnection = Nothing
            Dim pkList As New List(Of String)

            Try

                'create a SQL connection to the database
                MySqlConnection = New SqlConnection(connectionString)

                'open the sql connection
                MySqlConnection.Open()

                'Create the command to execute the sql (hook in the connection!)
                Dim MySQLCommand As SqlCommand = New SqlCommand(sql, MySqlConnection)
                'read the primary key column names
                MyReader = MySQLCommand.ExecuteReader()
                ' A table with no matching key leaves pkList empty rather than Nothing.
                If MyReader.HasRows Then
                    Do While MyReader.Read
                        pkList.Add(MyReader.GetString(0))
                    Loop
                End If
                MyReader.Close()
            Catch ex As Exception
                If MyReader IsNot Nothing Then
                    MyReader.Close()
                End If
                Throw ex
            Finally
                'Whatever happens make sure we close the connection
                If MySqlConnection IsNot Nothing Then
                    ' The connection is closed on every path, including when the reader threw.
                    MySqlConnection.Close()
                End If
            End Try

            Return pkList
        End Function

        'Function added here so that it could be used by the BackUpDBFromSQL and RestoreDBFromSQL sub routines
        'this function gets the array element by searching the status string if not then an empty string is returned
        Private Shared Function StatusValueGet(ByVal MyCmd As SqlCommand, ByVal szDatabaseName As String, ByVal szStatusValueName As String) As String
            ' Reads one "name=value" entry from the comma-separated status column of sp_helpdb.
            ' The name comparison ignores case, but the value is returned as stored. If the name
            ' is absent, the result is "".
            Dim MyReader As SqlDataReader = Nothing

            Try
                Dim szCommandText As String
                'get the length of the status value name so we can see if that is enough
                Dim nStatusLen As Integer
                Dim szStatusElement As String
                Dim szStatusArray As String()

                'plus a character for the equal that will follow the status name
                szStatusValueName = szStatusValueName & "="

                'get the length of the status name
                nStatusLen = Len(szStatusValueName)

                'convert status value name to upper case to make searching easier
                szStatusValueName = szStatusValueName.ToUpper


                'get the database information so myCmd can give result
                szCommandText = "EXEC sp_helpdb @dbname"

                ' SetCommand clears the parameters first, because the caller reuses this command
                ' object for later statements.
                SetCommand(MyCmd, szCommandText, New SqlParameter("@dbname", szDatabaseName))
                MyReader = MyCmd.ExecuteReader

                ' Only the first row is read. With @dbname given, sp_helpdb returns one row for
                ' that database.
                MyReader.Read()

                'get status, status array holds all status values that will be in the 'name=value' pair format
                szStatusArray = Split(Data.ReaderGetString(MyReader, "status"), ",")

                'move through all the status pairs
                For Each szStatusElement In szStatusArray
                    'get rid of spaces
                    szStatusElement = szStatusElement.Trim

                    'if the element name is the one we want
                    If Mid(szStatusElement, 1, nStatusLen).ToUpper = szStatusValueName Then
                        'then return it
                        'add 1 to length to account for the '=' char
                        StatusValueGet = Mid(szStatusElement, nStatusLen + 1)
                        ' For "Recovery", the search key is "RECOVERY=" with length 9. So
                        ' "Recovery=FULL" yields Mid(..., 10) = "FULL", which starts just after
                        ' the "=".
                        Exit Function
                    End If
                Next
                ' This is reached when no element matched, including when the status column is
                ' empty.
                StatusValueGet = ""
            Catch ex As Exception
                Throw ex
            Finally
                If MyReader IsNot Nothing Then MyReader.Close()
            End Try
        End Function

        ''' <summary>
        ''' Backs up the database to the device &lt;DatabaseName&gt;_1 (file
        ''' &lt;DatabaseName&gt;_1.dat in BackUpPath). Under the FULL recovery model, it also backs
        ''' up the log to &lt;DatabaseName&gt;Log_1.
        ''' </summary>
        Public Shared Sub BackUpSQLDatabase(ByVal DatabaseBackUpArgs As DatabaseBackupArguments)

            Dim szCommandText As String
            Dim szBackupLogicalName As String
            Dim szLogLogicalName As String = ""
            Dim szFullRecoveryModel As String
            Dim bFullModelRecovery As Boolean
            Dim szBackupFilesPath As String

            'Object declarations
            Dim MySQLConnection As New SqlConnection
            Dim MySQLCommand As SqlCommand

            Try
                'set the connection string 
                MySQLConnection.ConnectionString = DatabaseBackUpArgs.ConnectStringWithOutDatabaseName
                'open the connection
                With MySQLConnection
                    .Open()
                    'now need to get the command object
                    MySQLCommand = .CreateCommand

                    'get the databases recovery model
                    szFullRecoveryModel = StatusValueGet(MySQLCommand, DatabaseBackUpArgs.DatabaseName, "Recovery")
                    'set the recovery model to true if database set for full recovery
                    If szFullRecoveryModel = "FULL" Then bFullModelRecovery = True

                    ' An empty or blank BackUpPath stays "", which leaves only a bare file name
                    ' for the device.
                    szBackupFilesPath = AddSlashIfMissing(DatabaseBackUpArgs.BackUpPath)
                    'create backup db devices
                    With MySQLCommand
                        ' RestoreSQLDatabase looks for exactly <DatabaseName>_1.dat, so this name
                        ' and the ".dat" suffix must stay in step with it.
                        szBackupLogicalName = DatabaseBackUpArgs.DatabaseName & "_1"
                        ' True drops any existing device of this name with DELFILE, so the
                        ' previous backup file is replaced rather than appended to.
                        BackupDeviceCreate(MySQLCommand, szBackupFilesPath & szBackupLogicalName & ".dat", szBackupLogicalName, True)

                        ' The check is an exact "FULL" match on the value sp_helpdb reports. Any
                        ' other value skips the log device and the log backup.
                        If bFullModelRecovery = True Then
                            szLogLogicalName = DatabaseBackUpArgs.DatabaseName & "Log_1"
                            BackupDeviceCreate(MySQLCommand, szBackupFilesPath & szLogLogicalName & ".dat", szLogLogicalName, True)
                        End If

                        'backup database to backup database device
                        'can have up to 10 devices together to backup database (restore can handle only one.)
                        szCommandText = "BACKUP DATABASE @database TO @device"
                        SetCommand(MySQLCommand, szCommandText,
                                   New SqlParameter("@database", DatabaseBackUpArgs.DatabaseName),
                                   New SqlParameter("@device", szBackupLogicalName))
                        ' The timeout stays on the shared command, so it also covers the BACKUP
                        ' LOG below.
                        .CommandTimeout = DatabaseBackUpArgs.CommandTimeOut
                        .ExecuteNonQuery()

                        If bFullModelRecovery = True Then
                            'write the trans logs to the log backup device
                            szCommandText = "BACKUP LOG @database TO @device"
                            SetCommand(MySQLCommand, szCommandText,
                                       New SqlParameter("@database", DatabaseBackUpArgs.DatabaseName),
                                       New SqlParameter("@device", szLogLogicalName))
                            .ExecuteNonQuery()
                        End If
                    End With

                End With
            Catch ex As SqlException
                ' Errors are shown in a message box and not rethrown, so the caller cannot tell a
                ' failed backup from a successful one.
                MsgBox("Error in routine " & MethodBase.GetCurrentMethod().Name & vbNewLine & "Unable to backup database, check the backup directory exists and its Security settings are ok" & vbNewLine & "Error: " & ex.Message, MsgBoxStyle.Exclamation)
            Catch ex As Exception
                MsgBox("Error in routine " & MethodBase.GetCurrentMethod().Name & ", Error: " & ex.Message, MsgBoxStyle.Exclamation)
            Finally
                MySQLConnection.Close()
            End Try

        End Sub

        ''' <summary>
        ''' Restores &lt;DatabaseName&gt;_1.dat from RestorePath over the existing database with
        ''' REPLACE. The files are moved to the paths that database currently uses, so the database
        ''' must already exist on the server.
        ''' </summary>
        Public Shared Sub RestoreSQLDatabase(ByVal DatabaseRestoreArgs As DatabaseRestoreArguments)

            Dim szRestoreCommand As String

            'Object declarations
            Dim MySQLConnection As New SqlConnection
            Dim MySQLCommand As SqlCommand

            ' This drops this process's pooled connections first, so idle pooled sessions do not
            ' stay attached to the database being replaced.
            SqlConnection.ClearAllPools()

            Try
                'set connection string (will be the master database of the server)
                'the connection string is passed in, this allows a restore command to be issued
                'on multiple servers
                MySQLConnection.ConnectionString = DatabaseRestoreArgs.ConnectStringWithOutDatabaseName
                'open the connection
                With MySQLConnection
                    .Open()
                    'now need to get the command object
                    MySQLCommand = .CreateCommand


                    ' This must match the file name that BackUpSQLDatabase writes.
                    Dim szBackupLogicalName As String = DatabaseRestoreArgs.DatabaseName & "_1.dat"
                    ' The normalised path is written back into the arguments object, so the caller
                    ' sees the trailing backslash.
                    DatabaseRestoreArgs.RestorePath = AddSlashIfMissing(DatabaseRestoreArgs.RestorePath)

                    'get the restore file set logical names from the backup file
                    'Log file is likely not to exist, but try anyhoo
                    Dim RestoreFileListNames As RestoreFileListNames = RestoreFileListGetLogicalNamesGet(MySQLCommand, DatabaseRestoreArgs.RestorePath & szBackupLogicalName)
                    'next need to get the operating system file names of the database and its log file
                    Dim OperatingSystemFileNameParameters As OperatingSystemFileNameParameters = OperatingSystemFileNamesGet(MySQLCommand, DatabaseRestoreArgs.DatabaseName)

                    ' The logical names come from the backup file, and the physical paths come
                    ' from the live database. This lets a backup taken elsewhere land on this
                    ' server's file locations.
                    Dim restoreParameters As New List(Of SqlParameter) From {
                        New SqlParameter("@database", DatabaseRestoreArgs.DatabaseName),
                        New SqlParameter("@disk", DatabaseRestoreArgs.RestorePath & szBackupLogicalName),
                        New SqlParameter("@dataLogicalName", RestoreFileListNames.PrimaryRestoreLogicalName),
                        New SqlParameter("@dataFileName", OperatingSystemFileNameParameters.PrimaryOperatingSystemFileName)
                    }

                    ' USE MASTER moves the session out of any user database before the restore
                    ' runs.
                    szRestoreCommand = "USE MASTER" & vbNewLine &
                    "RESTORE DATABASE @database FROM DISK = @disk" & vbNewLine &
                    " WITH " & vbNewLine &
                    " MOVE @dataLogicalName TO @dataFileName , REPLACE"
                    'add the log file move command if the log file is to be backed up
                    If Len(RestoreFileListNames.LogRestoreLogicalName) > 0 Then
                        ' The log MOVE is added only when the backup contains a type "L" file. Len
                        ' of Nothing is 0 in VB, so a missing name also skips it.
                        szRestoreCommand = szRestoreCommand & "," & vbNewLine &
                        "MOVE @logLogicalName TO @logFileName"
                        restoreParameters.Add(New SqlParameter("@logLogicalName", RestoreFileListNames.LogRestoreLogicalName))
                        restoreParameters.Add(New SqlParameter("@logFileName", OperatingSystemFileNameParameters.LogOperatingSystemFileName))
                    End If

                    'set the sql command object that refers to the connection and set the command text to the script
                    With MySQLCommand
                        SetCommand(MySQLCommand, szRestoreCommand, restoreParameters.ToArray())
                        .CommandTimeout = DatabaseRestoreArgs.CommandTimeOut
                        .ExecuteNonQuery()
                    End With
                End With
            Catch ex As Exception
                Throw ex
            Finally
                MySQLConnection.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Keeps only the last type "D" row and the last type "L" row. With several data files,
        ''' only one of them gets a MOVE.
        ''' </summary>
        Private Shared Function RestoreFileListGetLogicalNamesGet(ByRef MyCmd As SqlCommand, ByVal szRestorePath As String) As RestoreFileListNames
            'Restore file list only command object holds command string and result set
            'RestoreFileList Only command when executed creates a resultset with the
            'following columns 
            '1. The logical file name as originally stored in the backup file set
            '2. The Full path and file name of the Operating System file
            '3. The File Id of the backup file set - primary data file (filegroup) being backed up = 1,
            '   log file = 2 etc.
            '4. The start position of the backup file in the backup file set - always '1'
            '5. The End Position of the backup file in the backup file set, gives the position therein
            '   of the log following the backup data being created
            '6. The size of the backup file set data for the file concerned, this is compressed form of
            '   the file size - it is possible therefore to have database that is 10 Gig in size but the
            '   backup file is 800MB or so depending on the percentage of space used for the data!
            '   Note: If set to 0 then the file has not changed since the last backup
            '7. The file type, "D" for a database file (filegroup), "L" for a log file.
            '8. The filegroup element of the physical file name. 1 = primary filegroup, 2 = secondary etc
            'If the type is a 'D' then the file is the primary file (and should hold the filegroup id 1) ie the 'mdf' file.
            'If it is a type "L" then it is the log file "ldf"

            'fill a dataset with the resultset
            'then by moving through it add the returned logical names to the result
            'and return the result to the calling routine
            Dim MyDataAdapter As New SqlDataAdapter
            Dim MyDataSet As New DataSet
            Dim MyDataTable As DataTable
            Dim MyDataRow As DataRow
            Dim szRestoreFileList As String 'command text
            Dim MyRestoreFileListNames As New RestoreFileListNames

            Try
                'set the command text for the restorefilelistonly command
                szRestoreFileList = "RESTORE FILELISTONLY FROM DISK = @disk"
                SetCommand(MyCmd, szRestoreFileList, New SqlParameter("@disk", szRestorePath))
                'execute the command 
                MyDataAdapter.SelectCommand = MyCmd
                MyDataAdapter.Fill(MyDataSet)
                'likely to only be d and L type data in the collection (pdf and secondary data files may also exist)
                'need to parse through, check type info to see if relevant file and get its logical name if so
                MyDataTable = MyDataSet.Tables(0)
                ' Rows of any type other than "D" or "L" are ignored.
                For Each MyDataRow In MyDataTable.Rows
                    Select Case CStr(MyDataRow.Item("Type"))
                        Case "D"
                            MyRestoreFileListNames.PrimaryRestoreLogicalName = MyDataRow("LogicalName").ToString
                        Case "L"
                            MyRestoreFileListNames.LogRestoreLogicalName = MyDataRow("LogicalName").ToString
                    End Select
                Next
            Catch ex As Exception
                Throw ex
            Finally
                MyDataAdapter = Nothing
            End Try

            RestoreFileListGetLogicalNamesGet = MyRestoreFileListNames
        End Function

        ''' <summary>
        ''' sp_helpdb returns the database summary first and the file list second, hence Tables(1).
        ''' Any error is swallowed here, and the file names are then left unset.
        ''' </summary>
        Private Shared Function OperatingSystemFileNamesGet(ByRef MyCmd As SqlCommand, ByVal szDatabaseName As String) As OperatingSystemFileNameParameters
            'this returns the operating system file names for the designated database to be restored
            Dim MyDataAdapter As New SqlDataAdapter
            Dim MyDataSet As New DataSet
            Dim MyDataTable As DataTable
            Dim MyDataRow As DataRow
            Dim MyOperatingSystemFileNameParameters As New OperatingSystemFileNameParameters

            Try
                'set the command text for the sp_helpdb command
                SetCommand(MyCmd, "EXEC sp_helpdb @dbname", New SqlParameter("@dbname", szDatabaseName))
                'execute the command 
                MyDataAdapter.SelectCommand = MyCmd
                MyDataAdapter.Fill(MyDataSet)
                'likely to only be data and log files in the collection
                'need to parse through, check usage info to see if relevant file and get its os file name if so
                MyDataTable = MyDataSet.Tables(1)
                ' Only "data only" and "log only" usages are read. As with the logical names, the
                ' last matching row wins.
                For Each MyDataRow In MyDataTable.Rows
                    Select Case CStr(MyDataRow.Item("usage"))
                        Case "data only"
                            MyOperatingSystemFileNameParameters.PrimaryOperatingSystemFileName = MyDataRow("filename").ToString.Trim
                        Case "log only"
                            MyOperatingSystemFileNameParameters.LogOperatingSystemFileName = MyDataRow("filename").ToString.Trim
                    End Select
                Next
            Catch ex As Exception
            Finally
                MyDataAdapter = Nothing
            End Try

            Return MyOperatingSystemFileNameParameters
        End Function

        ''' <summary>
        ''' Recreates a server-level disk backup device. Errors from the drop are ignored, but
        ''' errors from sp_addumpdevice reach the caller.
        ''' </summary>
        Private Shared Sub BackupDeviceCreate(ByRef MyCmd As SqlCommand,
                                                  ByVal szBackupFileName As String,
                                                  ByVal szLogicalName As String,
                                                  ByVal bDeleteExistingFile As Boolean)

            'drops the device from sql server
            'and then creates the new device adding its new file location
            'this file name is referenced by the 'backup database xxxxx to <logicalname>' command
            Dim szCommandText As String

            Try
                'attempt to drop the device first
                'ignore errors
                BackUpDeviceDrop(MyCmd, szLogicalName, bDeleteExistingFile)
                'now create backuplogicalname as a device, referencing a new location on the disk
                szCommandText = "USE master" & vbNewLine & "EXEC sp_addumpdevice 'disk', @logicalname, @physicalname"
                'set the sql command object that refers to the connection and set the command text to the script
                With MyCmd
                    SetCommand(MyCmd, szCommandText,
                               New SqlParameter("@logicalname", szLogicalName),
                               New SqlParameter("@physicalname", szBackupFileName))
                    .ExecuteNonQuery()
                End With
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Every error is swallowed, because the device usually does not exist yet on a first
        ''' backup.
        ''' </summary>
        Private Shared Sub BackUpDeviceDrop(ByRef MyCmd As SqlCommand, ByVal szLogicalName As String, ByVal bDeleteExistingFile As Boolean)
            'drops the media device called "LogicalName"
            Dim szCommandText As String

            Try
                szCommandText = "EXEC sp_dropdevice @logicalname"
                ' DELFILE also deletes the physical file that belongs to the device.
                If bDeleteExistingFile = True Then szCommandText = szCommandText & ", 'DELFILE'"
                'set the sql command object that refers to the connection and set the command text to the script
                With MyCmd
                    SetCommand(MyCmd, "USE MASTER")
                    .ExecuteNonQuery()
                    SetCommand(MyCmd, szCommandText, New SqlParameter("@logicalname", szLogicalName))
                    .ExecuteNonQuery()
                End With
            Catch ex As Exception
                'do nothing, it may fail if logical device does not already exist!
            End Try
        End Sub

        ''' <summary>
        ''' "C:\Bak " becomes "C:\Bak\", "C:\Bak\" stays as it is, and "" or all spaces returns "".
        ''' </summary>
        Private Shared Function AddSlashIfMissing(ByVal szPath As String) As String
            'first trim any spaces
            szPath = Trim(szPath)
            'get the length of the trimmed string
            Dim ilength As Integer = Len(szPath)
            'get first character from the right most to the left and if not a slash then add one
            'must do this with a condition to see if szPath is a null string ie "" first
            If ilength = 0 Then
                AddSlashIfMissing = ""
            Else
                If szPath.Substring(ilength - 1) <> "\" Then szPath = szPath & "\"
                AddSlashIfMissing = szPath
            End If
        End Function

        Private Shared Sub SetCommand(ByVal MyCmd As SqlCommand, ByVal szCommandText As String, ByVal ParamArray parameters As SqlParameter())
            MyCmd.Parameters.Clear()
            MyCmd.CommandText = szCommandText
            MyCmd.Parameters.AddRange(parameters)
        End Sub

        'This routine creates a database by running the scripts (DBCreate.sql and the DBInit.sql)
        'gets the directory listing for the applications current version with the assumption that there
        'is one script and that it will be called DBCreate.sql.   If no script is found then the sub
        'routine will exit with a false return value
        Public Shared Function CreateSQLDatabaseFromScript(ByVal ConnectString As String,
                                           ByVal DatabaseName As String,
                                           ByVal ScriptPath As String) As Boolean

            ' Delegates to the six-argument overload with a size of 5 and empty strings for the
            ' remaining text arguments.
            Return CreateSQLDatabaseFromScript(ConnectString, DatabaseName, "", "", 5, "")

        End Function
        Public Shared Function CreateSQLDatabaseFromScript(ByVal ConnectString As String,
                                           ByVal DatabaseName As String,
                                           ByVal ScriptPath As String,
                                           ByVal UpdateScriptPath As String,
                                           ByVal SizeInMb As Integer) As Boolean

            ' Same as the six-argument form, with its last argument left empty.
            Return CreateSQLDatabaseFromScript(ConnectString, DatabaseName, ScriptPath, UpdateScriptPath, SizeInMb, "")

        End Function
        ''' <summary>
        ''' Runs one script file in batches split on GO lines. Any failure during execution returns
        ''' False and places the line number, the batch text and the error in errMsg.
        ''' </summary>
        Private Shared Function RunScriptsFromFile(ByRef MySQLCommand As SqlCommand,
                                     ByVal databaseName As String,
                                     ByVal ScriptPath As String,
                                     ByRef errMsg As String) As Boolean
            ' The reader is created before the Try, so a missing or unreadable file throws to the
            ' caller instead of returning False.
            Dim myStreamReader As New System.IO.StreamReader(ScriptPath)
            Dim sLine As String
            Dim szSql As String = ""
            Dim lineNo As Integer = 0

            ' Closing brackets are doubled inside the brackets, so the name a]b becomes [a]]b].
            Try
                'next need to use the database that was created
                MySQLCommand.CommandText = "USE [" & Replace(databaseName, "]", "]]") & "]"
                MySQLCommand.ExecuteNonQuery()

                'read the lines in the script until a GO line is found
                'then run the command, and clear the string and add the next file line
                Using myStreamReader
                    ' lineNo always equals the number of the line held in sLine. A failing GO
                    ' batch therefore reports the GO line, and the trailing batch reports one past
                    ' the last line.
                    lineNo += 1
                    sLine = myStreamReader.ReadLine
                    Do Until sLine Is Nothing
                        Select Case Trim(sLine)
                            ' Only a line that is exactly "GO" after trimming, in upper case, ends
                            ' a batch. Forms like "go" or "GO 2" stay inside the SQL text.
                            Case "GO"
                                'execute the build up to date command - batch terminator
                                MySQLCommand.CommandText = szSql
                                MySQLCommand.ExecuteNonQuery()
                                szSql = ""
                            Case Else
                                szSql &= sLine & vbNewLine
                        End Select
                        ' read the next line in the script
                        lineNo += 1
                        sLine = myStreamReader.ReadLine
                    Loop
                    'ensure the last command is run
                    If Len(szSql) > 0 Then
                        ' Text after the last GO still runs, so a script does not need a final GO.
                        MySQLCommand.CommandText = szSql
                        MySQLCommand.ExecuteNonQuery()
                    End If
                End Using
                Return True
            Catch ex As Exception
                Dim lineMsg As String
                ' lineNo is already 1 before the first read. So this branch is taken for any
                ' failure after USE, and the else branch is taken only if USE itself fails before
                ' the counter moves.
                If lineNo > 0 Then
                    lineMsg = " on line " & lineNo & ": " & vbNewLine & szSql
                    errMsg = lineMsg & vbNewLine & ex.Message
                Else
                    lineMsg = ""
                    errMsg = ex.Message
                End If
                'return false if unable to run the script
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Reads ProcessOrder.txt from scriptsPath and sorts its lines into create and update lists
        ''' in file order, keeping duplicates. Both lists must be created by the caller.
        ''' </summary>
        Private Shared Sub GetScripts(ByVal scriptsPath As String,
                         ByRef createScripts As List(Of String),
                         ByRef updateScripts As List(Of String))
            Dim isUpdateScript As Boolean
            Dim myStreamReader As New System.IO.StreamReader(IO.Path.Combine(scriptsPath, "ProcessOrder.txt"))
            Dim sLine As String

            Using myStreamReader
                sLine = myStreamReader.ReadLine
                Do Until sLine Is Nothing
                    Select Case Trim(sLine)
                        ' Blank lines are skipped. Lines before any section header go to
                        ' createScripts, because isUpdateScript starts as False.
                        Case ""
                        Case "[Create]"
                            isUpdateScript = False
                        Case "[Update]"
                            isUpdateScript = True
                        Case Else
                            If isUpdateScript Then
                                ' Entries are stored as read, without trimming. Only the header
                                ' and blank-line checks use the trimmed text.
                                updateScripts.Add(sLine)
                            Else
                                createScripts.Add(sLine)
                            End If
                    End Select
                    sLine = myStreamReader.ReadLine
                Loop
            End Using

        End Sub

    End Class

End Class
