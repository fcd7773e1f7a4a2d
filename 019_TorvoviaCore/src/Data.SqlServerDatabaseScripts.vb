Option Explicit On
Option Strict On

Imports System.Reflection
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports System.Data.Linq.SqlClient
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.DirectoryServices.AccountManagement
Imports System.Data.SqlClient.SqlException
Imports DatabaseBase = Microsoft.Practices.EnterpriseLibrary.Data.Database


Partial Public NotInheritable Class Data

#Region "SQL SERVER CLIENT"

    '****************************
    '*****    SQL SERVER    *****
    '****************************
    Partial Public Class SQLServerClient

        ''' <summary>
        ''' Create empty SQL database
        '''   verify that creation was a success
        '''   run all Create...sql scripts
        '''   run all Update_...sql scripts
        ''' </summary>
        '''
        ''' <param name="connectString"></param>
        ''' <param name="databaseName"></param>
        ''' <param name="sizeInMb">size of the data file in MB</param>
        ''' <param name="scriptsPath">location of scripts to run</param>
        ''' <returns></returns>
        Public Shared Function CreateSQLDatabaseFromScriptPath(
                                                              ByVal connectString As String,
                                                              ByVal databaseName As String,
                                                              ByVal sizeInMb As Integer,
                                                              ByVal scriptsPath As String
                                                              ) As Boolean

            ' Len returns 0 for Nothing, so a missing path is rejected the same way as an empty
            ' one.
            If Len(scriptsPath) = 0 Then
                Throw New SystemException("Scripts path is blank.")
            End If

            Dim connection As SqlConnection
            Dim mySqlCommand As SqlCommand = Nothing
            Dim dbWasCreated As Boolean = False
            Dim scriptRunning As String = ""        ' $$ added 01/30/2007 to provide detailed feedback on exceptions msgs


            ' Build the create script list
            Dim createScripts As List(Of String) = New List(Of String)
            Dim updateScripts As List(Of String) = New List(Of String)
            GetScripts(scriptsPath, createScripts, updateScripts)

            ' This is checked before anything is created, so this error leaves the server
            ' untouched.
            If createScripts.Count = 0 Then
                Throw New SystemException("No Create...sql files found in ProcessOrder.txt file: " + scriptsPath)
            End If


            Try

                ' Create the empty database
                connection = New SqlConnection(connectString)
                Using connection

                    connection.Open()
                    mySqlCommand = connection.CreateCommand
                    CreateEmptyDatabase(mySqlCommand, databaseName, sizeInMb)
                    ' This is set only after CreateEmptyDatabase returns, so the Catch never drops
                    ' an existing database whose name made CREATE DATABASE fail.
                    dbWasCreated = True
                    ' See that the database was created successfully.
                    ' Exception will be thrown if there was a problem

                    ' Run the installation scripts
                    For Each scriptfilename As String In createScripts

                        If Not RunScriptsFromFile(mySqlCommand, databaseName, Path.Combine(scriptsPath, scriptfilename), scriptRunning) Then
                            Throw New SystemException("Error running create script: " + scriptfilename + vbCrLf + scriptRunning)
                        End If

                    Next

                    ' Cleared because the Using has closed its connection; the Catch then skips
                    ' closing it.
                    mySqlCommand = Nothing

                End Using
                connection.Close()

                ' If the script list is done now run any updates, we do not want to push this off into a background process
                If updateScripts.Count > 0 Then

                    ' In a SqlClient connection string the last occurrence of a keyword wins. The
                    ' update scripts therefore run against the new database even if connectString
                    ' already named another catalog.
                    connectString += ";Initial Catalog=" & databaseName & ";"

                    connection = New SqlClient.SqlConnection(connectString)
                    Using connection


                        connection.Open()
                        mySqlCommand = connection.CreateCommand

                        ' Run the installation scripts
                        For Each scriptfilename As String In updateScripts
                            ' Throw an exception if an error condition was encountered
                            Dim updateFile As String = Path.Combine(scriptsPath, scriptfilename)

                            Try

                                ' Each update file is run through its own connection built from
                                ' connectString.
                                UpdateSQLDatabaseFromScript(connectString, updateFile)

                            Catch ex As Exception
                                Throw New SystemException("Error running update script: " + updateFile + vbCrLf + scriptRunning)
                            End Try

                        Next

                    End Using
                    connection.Close()

                End If

                Return True

            Catch ex As Exception

                ' Delete the newly created database, ignore failure because there is nothing more we can do about it.
                If dbWasCreated Then
                    If Not mySqlCommand Is Nothing Then
                        If Not mySqlCommand.Connection Is Nothing Then
                            mySqlCommand.Connection.Close()
                        End If
                        mySqlCommand = Nothing
                    End If
                    DropSQLDatabase(connectString, databaseName)
                End If

                Throw New SystemException("Create Database error, " + ex.Message)

            End Try

        End Function

        ''' <summary>
        ''' Validate that we have access to the table or view object
        ''' </summary>
        ''' <param name="connectionString"></param>
        ''' <param name="tableName">may start with any schema</param>
        ''' <returns></returns>
        Public Shared Function TableExists(ByVal connectionString As String,
            ByVal tableName As String) As Boolean
            Using cnn As SqlConnection = New SqlConnection(connectionString)
                cnn.Open()
                Using cmd As SqlCommand = cnn.CreateCommand
                    cmd.CommandText = SQL_TableExists
                    ' The name may carry a schema and brackets, e.g. [Core].[AppRegistry].
                    cmd.Parameters.Add("@TableName", SqlDbType.VarChar).Value = tableName
                    ' Only a positive object id counts as existing.
                    Return (Util.Nz(cmd.ExecuteScalar, 0L) > 0L)
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Get a data table of the columns without filling it with data, only data types
        ''' </summary>
        ''' <param name="connectionString"></param>
        ''' <param name="sqlQuery"></param>
        ''' <returns></returns>
        Public Shared Function GetDataTableFormatOnly(connectionString As String, sqlQuery As String) As DataTable
            Using cnn As SqlConnection = New SqlConnection(connectionString)
                cnn.Open()
                Using cmd As SqlCommand = cnn.CreateCommand
                    cmd.CommandText = FormatOnly(sqlQuery)
                    Dim da As New SqlDataAdapter(cmd)
                    Dim dt As New DataTable
                    ' Fill builds the columns and their types and adds no rows.
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Wrap a sql query so that only the format of the result is returned
        ''' </summary>
        ''' <param name="commandText"></param>
        ''' <returns></returns>
        Public Shared Function FormatOnly(commandText As String) As String
            ' FMTONLY makes the server return the column metadata of the result with no rows. It
            ' is switched off in the same batch so later statements on the session return data
            ' again.
            Return $"SET FMTONLY ON;{commandText};SET FMTONLY OFF"
        End Function

        ''' <summary>
        ''' returns the module versions from the AppRegistry as tab separated text
        ''' </summary>
        ''' <param name="dbConnectionString"></param>
        ''' <returns></returns>
        Public Shared Function GetMultiVersionDisplayText(dbConnectionString As String) As String

            Dim sb As New StringBuilder()
            ' The header line is always present, so an empty registry or a failed query yields
            ' only "Module<tab>Version".
            sb.Append("Module" & vbTab & "Version")

            Dim sql = "SELECT AppRegistryBranchName, KeyValue FROM [Core].[AppRegistry] WHERE (KeyName = 'ModVersion') ORDER BY AppRegistryBranchName"

            Dim table As New DataTable
            Dim connection As SqlConnection = New SqlConnection(dbConnectionString)
            ' Any failure is swallowed, so the result is the header line plus the rows appended
            ' before the failure. A NULL KeyValue makes CStr throw and ends the loop that way.
            Try
                connection.Open()

                Dim adapter As New SqlDataAdapter(sql, connection)
                adapter.Fill(table)

                For Each row As DataRow In table.Rows
                    sb.Append(vbNewLine)
                    sb.Append(CStr(row(0)))
                    sb.Append(vbTab)
                    sb.Append(CStr(row(1)))
                Next
            Catch ex As Exception
            Finally
                connection.Close()
                table = Nothing
            End Try

            ' This drops the pooled connections for this connection string, so no idle pooled
            ' session stays attached to the database after this call.
            SqlConnection.ClearPool(connection)

            Return sb.ToString
        End Function

        ''' <summary>
        ''' Create an empty SQL database on the server
        ''' </summary>
        ''' <param name="ConnectionString">connection to the database server</param>
        ''' <param name="DatabaseName">name of the database to create</param>
        ''' <param name="SizeInMb">size of the data file in MB</param>
        Public Shared Sub CreateEmptyDatabase(ByVal connectionString As String,
                                              ByVal databaseName As String,
                                              ByVal SizeInMb As Integer)

            Dim connection As SqlConnection = Nothing
            Dim mySqlCommand As SqlCommand = Nothing

            Try

                connection = New SqlConnection(connectionString)
                Using connection

                    connection.Open()
                    mySqlCommand = connection.CreateCommand

                    CreateEmptyDatabase(mySqlCommand, databaseName, SizeInMb)

                End Using

                connection.Close()

            Catch ex As Exception
                Throw ex
            Finally
                mySqlCommand = Nothing
                If connection Is Nothing = False Then
                    connection.Close()
                End If
            End Try

        End Sub

        ''' <summary>
        ''' This runs on the caller's command and leaves its connection in master, so callers must
        ''' switch database before running scripts on it.
        ''' </summary>
        Public Shared Sub CreateEmptyDatabase(ByRef MySqlCommand As SqlCommand,
                                              ByVal DatabaseName As String,
                                              ByVal SizeInMb As Integer)

            Dim sqlStr As String
            Dim theRowSet As DataSet = New DataSet
            Dim theDataAdapter As SqlDataAdapter = New SqlDataAdapter()
            Dim theFilePath As String = ""
            Try

                'Use the master database
                MySqlCommand.CommandText = "USE Master"
                ' sp_helpfile reports the files of the current database, so switching to master
                ' first places the new files beside master's files.
                MySqlCommand.ExecuteNonQuery()

                ' Find out where SQL keeps its data
                MySqlCommand.CommandText = "EXEC sp_helpfile"
                MySqlCommand.ExecuteNonQuery()
                theDataAdapter.SelectCommand = MySqlCommand
                theDataAdapter.Fill(theRowSet)
                ' The first row is master's primary data file and only its folder is kept, e.g.
                ' C:\Data\master.mdf gives C:\Data.
                theFilePath = CStr(theRowSet.Tables(0).Rows(0)("filename"))
                theFilePath = Path.GetDirectoryName(theFilePath)

                ' The name goes inside N'...' literals, so spaces are removed and single quotes
                ' doubled. "My Db" gives the files MyDb_Data.MDF and MyDb_Log.LDF, while the
                ' database itself is named [My Db].
                Dim theFileName As String = Replace(Replace(DatabaseName, " ", ""), "'", "''")

                ' Create the database
                sqlStr = "CREATE DATABASE [" & Replace(DatabaseName, "]", "]]") & "] " &
                    " ON (NAME = N'" & theFileName & "_Data', " &
                    "FILENAME = N'" & theFilePath & "\" & theFileName & "_Data.MDF' , " &
                    "SIZE = " & SizeInMb & ", FILEGROWTH = 20%) " &
                    "LOG ON (NAME = N'" & theFileName & "_Log', " &
                    "FILENAME = N'" & theFilePath & "\" & theFileName & "_Log.LDF' , " &
                    "SIZE = 1, FILEGROWTH = 10%)"

                MySqlCommand.CommandText = sqlStr
                MySqlCommand.ExecuteNonQuery()

            Catch ex As Exception
                Throw ex
            End Try

        End Sub

        ''' <summary>
        ''' Create empty SQL database
        '''   verify that creation was a success
        '''   run CreateDatabase.sql
        '''   run UpdateDatabase.sql
        '''   run caller scripts
        ''' 
        ''' All scripts must complete successfully for the process to be a success
        ''' </summary>
        ''' 
        ''' <param name="ConnectString">connection to the database server</param>
        ''' <param name="DatabaseName"></param>
        ''' <param name="ScriptPath"></param>
        ''' <param name="UpdateScriptPath"></param>
        ''' <returns></returns>
        ''' 
        Public Shared Function CreateSQLDatabaseFromScript(
                                                          ByVal ConnectString As String,
                                                          ByVal DatabaseName As String,
                                                          ByVal ScriptPath As String,
                                                          ByVal UpdateScriptPath As String,
                                                          ByVal SizeInMb As Integer,
                                                          ByVal CoreScriptPath As String
                                                          ) As Boolean

            Dim connection As SqlConnection = Nothing
            Dim lineCount As Integer = 0
            Dim createScript As String = ""
            Dim dbCreated As Boolean = False
            Dim mySqlCommand As SqlCommand = Nothing
            Dim theDatabaseConnection As String
            Dim pathCorePath As String
            Dim theReader As StreamReader

            ' Initial Catalog is appended last so it overrides any catalog already in
            ' ConnectString. The core and update scripts use this string.
            theDatabaseConnection = ConnectString & ";Initial Catalog=" & DatabaseName & ";"

            Try

                If Len(ScriptPath) = 0 Then
                    Throw New SystemException("Create script path is blank.")
                End If

                ' Open the database server
                connection = New SqlClient.SqlConnection(ConnectString)
                Using connection

                    connection.Open()
                    mySqlCommand = connection.CreateCommand

                    CreateEmptyDatabase(mySqlCommand, DatabaseName, SizeInMb)
                    dbCreated = True

                End Using
                ' Database creation failure will fall into the Catch with the dbCreated flag set
                connection.Close()

                ' Now run the core update files 
                If Len(CoreScriptPath) > 0 Then

                    connection = New SqlClient.SqlConnection(theDatabaseConnection)
                    Using connection
                        connection.Open()
                        mySqlCommand = connection.CreateCommand

                        ' The core script runs on a connection to the new database, and lineCount
                        ' receives its line position for the error message.
                        RunSQLScriptFromFile(mySqlCommand, CoreScriptPath, lineCount)

                        ' $$ UpdateApp999.999.999.999.txt not run by Application File by Project
                        ' Run the generated core update file
                        pathCorePath = Path.Combine(Path.GetDirectoryName(CoreScriptPath), "CoreUpdate.sql")
                        ' CoreUpdate.sql is optional and is looked for in the folder of
                        ' CoreScriptPath.
                        If File.Exists(pathCorePath) Then
                            ' Reset so a failure in CoreUpdate.sql is reported without a line
                            ' number from the core script.
                            lineCount = 0
                            theReader = New StreamReader(pathCorePath)
                            UpdateSQLDatabaseFromStreamReader(theDatabaseConnection, theReader, True, "999.999")
                        End If

                    End Using
                    connection.Close()

                End If

                ' Be sure to use the new database in the following commands
                lineCount = 0
                connection = New SqlClient.SqlConnection(ConnectString)
                Using connection

                    connection.Open()
                    mySqlCommand = connection.CreateCommand

                    ' The install script runs on a server connection switched into the new
                    ' database; a USE inside the script would move later batches elsewhere.
                    mySqlCommand.CommandText = "USE [" & Replace(DatabaseName, "]", "]]") & "]"
                    mySqlCommand.ExecuteNonQuery()

                    ' Run the installation scripts
                    theReader = New StreamReader(ScriptPath)
                    Using theReader
                        lineCount += 1

                        Dim tempStr As String = theReader.ReadLine()
                        Dim scriptLine_trim As String

                        Do Until (tempStr Is Nothing)

                            ' A line counts as a separator only when it is exactly GO after
                            ' trimming, in any letter case. "GO 2", or a GO followed by a comment,
                            ' is passed to the server as part of the batch.
                            scriptLine_trim = UCase(Trim(tempStr))

                            If scriptLine_trim = "GO" Then

                                ' Two GO lines in a row, or a GO on the first line, leave
                                ' nothing to run, so the empty batch is skipped.
                                If Len(createScript) > 0 Then
                                    mySqlCommand.CommandText = createScript
                                    mySqlCommand.ExecuteNonQuery()
                                End If
                                createScript = ""

                            Else
                                createScript = createScript + tempStr + vbCrLf
                            End If

                            lineCount += 1
                            tempStr = theReader.ReadLine()

                        Loop

                        ' Text after the last GO is still run as a final batch.
                        If Len(createScript) > 0 Then
                            WriteSqlTrace(createScript)
                            mySqlCommand.CommandText = createScript
                            mySqlCommand.ExecuteNonQuery()
                        End If

                        mySqlCommand = Nothing

                    End Using
                End Using
                connection.Close()


                ' Run any update scripts in place
                If Len(UpdateScriptPath) > 0 Then
                    ' Update scripts run against the new database; an exception there also drops
                    ' it in the Catch.
                    Return UpdateSQLDatabaseFromScript(theDatabaseConnection, UpdateScriptPath)
                End If

                Return True

            Catch ex As Exception

                Dim lineCountStr As String
                ' Zero means no script line was read yet, as when CREATE DATABASE itself fails.
                If lineCount > 0 Then
                    lineCountStr = " on line " & lineCount & ": "
                Else
                    lineCountStr = ""
                End If

                ' Delete the newly created database, ignore failure because there is nothing more we can do about it.
                If dbCreated Then
                    If Not mySqlCommand Is Nothing Then
                        If Not mySqlCommand.Connection Is Nothing Then
                            mySqlCommand.Connection.Close()
                        End If
                        mySqlCommand = Nothing
                    End If
                    DropSQLDatabaseSilent(ConnectString, DatabaseName)
                End If

                Throw New SystemException("Create Database error, " & lineCountStr & ex.Message)

            End Try

        End Function

        ''' <summary>
        ''' runs scripts from a script file
        ''' </summary>
        ''' <param name="MySqlCommand"></param>
        ''' <param name="ScriptPath"></param>
        ''' <param name="MyLineCount"></param>
        Private Shared Sub RunSQLScriptFromFile(ByRef MySqlCommand As SqlCommand,
                                                ByVal ScriptPath As String,
                                                ByRef MyLineCount As Integer)

            Dim theReader As StreamReader
            Dim tempStr As String
            Dim scriptLine_trim As String
            Dim createScript As String = ""

            ' Run the installation scripts
            theReader = New StreamReader(ScriptPath)
            ' MyLineCount is ByRef so the caller can report the line on which this file failed.
            MyLineCount = 0
            Using theReader

                MyLineCount += 1
                tempStr = theReader.ReadLine()

                Do Until (tempStr Is Nothing)

                    ' As in the install loop, GO separates batches in any letter case.
                    scriptLine_trim = UCase(Trim(tempStr))

                    If scriptLine_trim = "GO" Then

                        MySqlCommand.CommandText = createScript
                        MySqlCommand.ExecuteNonQuery()
                        createScript = ""

                    Else
                        createScript = createScript + tempStr + vbCrLf
                    End If

                    MyLineCount += 1

                    tempStr = theReader.ReadLine()

                Loop

                If Len(createScript) > 0 Then
                    MySqlCommand.CommandText = createScript
                    MySqlCommand.ExecuteNonQuery()
                End If
            End Using

        End Sub

        ''' <summary>
        '''  handles migration from the dbo.AppRegistry to Core.AppRegistry
        ''' </summary>
        ''' 
        ''' <param name="MySqlCommand">SqlCommand</param>
        ''' <returns></returns>
        '''
        ''' <remarks>private, used in SQLDatabaseVersionFromAppRegistry</remarks>
        Private Shared Function GetAppRegistryTableName(ByRef MySqlCommand As SqlCommand, ByVal connectionString As String) As String

            Try
                Dim sqlStr = "[Core].[AppRegistry]"
                ' ServerVersion has the form major.minor.build and Val stops at the second dot, so
                ' "15.00.2000" gives 15. For a major version of 9 or lower, the Core table name is
                ' returned without checking that it exists.
                Dim sqlServerVersion As Double = Val(MySqlCommand.Connection.ServerVersion)
                If sqlServerVersion > 9 Then
                    'handle [Core].[AppRegistry]
                    If TableExists(connectionString, sqlStr) = False Then
                        sqlStr = "[dbo].[Core.AppRegistry]"
                        If TableExists(connectionString, sqlStr) = False Then
                            sqlStr = "[dbo].[AppRegistry]"
                            If TableExists(connectionString, sqlStr) = False Then
                                sqlStr = String.Empty
                            End If
                        End If
                    End If
                End If
                Return sqlStr

            Catch e As Exception
                ' Any error counts as no table, which the caller reports as a missing AppRegistry.
                Return String.Empty
            End Try

        End Function

        ''' <summary>
        ''' returns the current SQL database version number
        ''' </summary>
        ''' <param name="connectString"></param>
        ''' <param name="moduleName">
        ''' Database                       -> does this module has a database?
        ''' mainWin
        ''' clinicWin
        ''' </param>
        ''' <returns>version number, empty string if no database</returns>
        Public Shared Function SQLDatabaseVersionFromAppRegistry(ByVal connectString As String, ByVal moduleName As String) As String


            ' Get a a connection to the Mark51 database
            Dim connection As SqlConnection = Nothing
            Dim keyName As String
            Dim theDatabaseName As String
            Dim AppRegistryTable As String
            Dim mySqlStr As String

            ' An empty or missing module name reads the database version under the key Version;
            ' every other module reads its ModVersion key.
            If Len(moduleName) = 0 Then
                moduleName = "Database"
                keyName = "Version"
            Else
                If moduleName = "Database" Then
                    keyName = "Version"
                Else
                    keyName = "ModVersion"
                End If
            End If

            Try

                connection = New SqlClient.SqlConnection(connectString)
                Using connection

                    ' Validate that the database name exists
                    connection.Open()
                    theDatabaseName = connection.Database
                    Dim sqlcmd As SqlCommand = connection.CreateCommand
                    ' This limit applies to every command below, including the INSERT.
                    sqlcmd.CommandTimeout = 5

                    ' make sure the database exists on the server
                    sqlcmd.CommandText = "SELECT ISNULL(db_id(@DatabaseName),0) as Tally"
                    sqlcmd.Parameters.AddWithValue("@DatabaseName", theDatabaseName)

                    ' A catalog that does not exist makes Open fail first. That exception
                    ' propagates because only EvaluateException is caught below.
                    If CInt(sqlcmd.ExecuteScalar) = 0 Then
                        'No database file carry on
                        Return ""
                        ' if the database is not there then escape with an empty version,
                        ' identifies for the calling process that there it not yet a created database
                    End If

                    ' switch to the Mark51 database
                    sqlcmd.Parameters.Clear()
                    sqlcmd.CommandText = "USE [" & theDatabaseName.Replace("]", "]]") & "]"
                    sqlcmd.ExecuteNonQuery()

                    ' because the new system wrote the app registry before the upgrades of the sys this broke our
                    ' coding logic when a installation or upgrade was started at the customers site for the first time

                    AppRegistryTable = GetAppRegistryTableName(sqlcmd, connectString)

                    If Len(AppRegistryTable) = 0 Then
                        Throw New SystemException("AppRegistry Table is missing.")
                    End If

                    sqlcmd.Parameters.AddWithValue("@BranchName", moduleName)
                    sqlcmd.Parameters.AddWithValue("@KeyName", keyName)

                    ' use the old one to get the value
                    ' The table name comes only from the fixed set in GetAppRegistryTableName;
                    ' the branch and key names are parameters. The table was found above, so a
                    ' failure here is not a missing row; it is passed on to the caller.
                    sqlcmd.CommandText = String.Format("SELECT KeyValue FROM {0} WHERE (AppRegistryBranchName = @BranchName) AND (KeyName = @KeyName)" _
                                                       , AppRegistryTable)
                    mySqlStr = CStr(sqlcmd.ExecuteScalar)
                    If mySqlStr IsNot Nothing Then
                        Return mySqlStr
                    End If

                    ' When no row matches, the registry is seeded with "1.0", so reading a missing
                    ' version also writes to the database.
                    sqlcmd.CommandText = String.Format("INSERT INTO {0} (AppRegistryBranchName, KeyName, KeyValue) VALUES (@BranchName, @KeyName, '1.0')" _
                                        , AppRegistryTable)
                    sqlcmd.ExecuteNonQuery()
                    Return "1.0"

                End Using

            Catch argex As EvaluateException
                Return ""

            Finally
                If connection Is Nothing = False Then
                    connection.Close()
                End If
            End Try

        End Function

        ''' <summary>
        ''' failing to provide a schema throws an ApplicationException
        ''' </summary>
        ''' <param name="sysArgs"></param>
        ''' <param name="schemaPlusTableName"></param>
        ''' <param name="columnName"></param>
        ''' <returns></returns>
        Public Shared Function ColumnExistsInTable(sysArgs As ISystemArguments,
                                                   schemaPlusTableName As String,
                                                   columnName As String) As Boolean
            '---------------------------
            Dim index = schemaPlusTableName.IndexOf(".")
            ' A name without a dot has no schema to split off.
            If index < 0 Then
                Throw New ApplicationException($"Unable to extract schema from {schemaPlusTableName}.")
            End If
            ' Mid is 1-based: "Core.AppRegistry" has the dot at index 4, giving schema "Core" and
            ' table "AppRegistry". The split is at the first dot and brackets are kept, so
            ' "[Core].[X]" would not match INFORMATION_SCHEMA.
            Dim schema As String = Mid(schemaPlusTableName, 1, index)
            Dim tableName As String = Mid(schemaPlusTableName, index + 2)

            Return ColumnExistsInTable(sysArgs, Nothing, schema, tableName, columnName)
        End Function

        <Obsolete("use ColumnExistsInTable(ByVal sysArgs As ISystemArguments, ByVal DBTransaction As OleDbTransaction, ByVal TableName As String, ByVal ColumnName As String) As Boolean", False)>
        Public Shared Function ColumnExistsInTable(sysArgs As ISystemArguments,
            schema As String,
            tableName As String,
            columnName As String) As Boolean
            '---------------------------
            Return ColumnExistsInTable(sysArgs, Nothing, schema, tableName, columnName)
        End Function

        Public Shared Function ColumnExistsInTable(sysArgs As ISystemArguments,
            dbTransaction As Common.DbTransaction,
            schema As String,
            tableName As String,
            columnName As String) As Boolean
            '---------------------------

            Const sqlQuery As String =
                "SELECT COUNT(*) AS ColumnCount " &
                "FROM INFORMATION_SCHEMA.COLUMNS " &
                "WHERE (TABLE_NAME = @TableName) AND (TABLE_SCHEMA = @Schema) AND (COLUMN_NAME = @ColumnName)"

            Dim dbc As Common.DbCommand
            ' sysArgs must be a SystemArguments; any other implementation fails this cast.
            Dim db = DirectCast(sysArgs, SystemArguments).Db

            Try
                ' INFORMATION_SCHEMA.COLUMNS lists only columns the current user has some
                ' permission on, so a column that is not visible counts as missing.
                dbc = db.GetSqlStringCommand(sqlQuery)
                db.AddInParameter(dbc, "TableName", DbType.String, tableName)
                db.AddInParameter(dbc, "Schema", DbType.String, schema)
                db.AddInParameter(dbc, "ColumnName", DbType.String, columnName)

                Return Data.ExecuteScalar(Of Boolean)(sysArgs, dbTransaction, dbc, False)

            Catch ex As Exception
                Throw ex
            End Try

        End Function

        Public Shared Function TableExists(db As DatabaseBase, tableName As String) As Boolean
            '---------------------------
            Using dbc As Common.DbCommand = db.GetSqlStringCommand(SQL_TableExists)
                db.AddInParameter(dbc, "@TableName", DbType.String, tableName)
                Return Data.ExecuteScalar(Of Long)(db, dbc, 0L) > 0L
            End Using
        End Function

        ''' <summary>
        ''' Backup the database to disk and compress the backup file
        ''' </summary>
        ''' <param name="connectionString"></param>
        ''' <param name="saveAsFile"></param>
        ''' <param name="appendToBackupFile"></param>
        ''' <param name="compressBackupFile"></param>
        ''' <param name="errorMessageReturned"></param>
        ''' <returns></returns>
        Public Shared Function BackupDatabaseToDisk(ByVal connectionString As String,
                                            ByVal saveAsFile As String,
                                            ByVal appendToBackupFile As Boolean,
                                            ByVal compressBackupFile As Boolean,
                                            ByRef errorMessageReturned As String) As Boolean

            '
            ' IF YOU GET
            '   "The backup of the file or filegroup "Name_Data" is not permitted because 
            '   it is not in the Full recovery modeile. First change the recovery option in the publisher database"
            ' DO
            ' IN SQL MANAGER RUN
            '   ALTER DATABASE Mark51Core_Regression 
            '   SET RECOVERY FULL WITH NO_WAIT

            ' 120 seconds is the time-out this backup ran with while the time-out argument was
            ' ignored (the default 30 quadrupled); a shorter one would fail backups that worked.
            If Data.SQLServerClient.BackupDatabaseToDisk(connectionString,
                saveAsFile,
                appendToBackupFile,
                errorMessageReturned,
                120) Then

                ' When CompressFile returns non-empty text the uncompressed backup is deleted; an
                ' empty result leaves it in place.
                If compressBackupFile Then
                    If Len(Compression.CompressFile(saveAsFile)) > 0 Then
                        ' something failed in the compression trying to delete a file that may or may not exist
                        If File.Exists(saveAsFile) Then
                            ' delete the source file
                            File.Delete(saveAsFile)
                        End If
                    End If
                End If

                ' True reports the backup; the outcome of the compression step does not change it.
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' may be called from a routine that wants to connect to a specific user role
        ''' Backup the database to disk
        ''' </summary>
        ''' <param name="connectionString"></param>
        ''' <param name="saveAsFile"></param>
        ''' <param name="appendToBackupFile"></param>
        ''' <param name="errorMessageReturned"></param>
        ''' <returns></returns>
        Public Shared Function BackupDatabaseToDisk(ByVal connectionString As String,
                                                ByVal saveAsFile As String,
                                                ByVal appendToBackupFile As Boolean,
                                                ByRef errorMessageReturned As String) As Boolean

            Return BackupDatabaseToDisk(connectionString, saveAsFile, appendToBackupFile, errorMessageReturned, 300)

        End Function

        ''' <summary>
        ''' may be called from a routine that wants to connect to a specific user role
        ''' Backup the database to disk
        ''' </summary>
        ''' <param name="connectionString"></param>
        ''' <param name="saveAsFile"></param>
        ''' <param name="appendToBackupFile"></param>
        ''' <param name="errorMessageReturned"></param>
        ''' <param name="timeout">time in seconds</param>
        ''' <returns></returns>
        Public Shared Function BackupDatabaseToDisk(ByVal connectionString As String,
                                                ByVal saveAsFile As String,
                                                ByVal appendToBackupFile As Boolean,
                                                ByRef errorMessageReturned As String,
                                                timeout As Integer) As Boolean

            Dim retFlag As Boolean = False

            ' check for problems with inputed parameters
            If String.IsNullOrEmpty(connectionString) Then
                errorMessageReturned = "Connection String was not supplied"
                Return False
            End If

            If String.IsNullOrEmpty(saveAsFile) Then
                errorMessageReturned = "Save to target not supplied"
                Return False
            End If

            ' we have the info now preform the backup
            ' set up the database based on the connection string
            Dim cnn As New SqlClient.SqlConnection(connectionString)

            Dim cmd As SqlClient.SqlCommand = Nothing
            Dim sqlCmdTxt As String = ""

            Try
                ' construct the backup command based on inputed parameters

                sqlCmdTxt = "BACKUP DATABASE [" & cnn.Database.Replace("]", "]]") & "] TO DISK=@SaveAsFile"

                ' NOINIT adds a new backup set to the existing file; INIT overwrites the backup
                ' sets already in it.
                If appendToBackupFile Then
                    sqlCmdTxt &= " WITH NOINIT"
                Else
                    sqlCmdTxt &= " WITH INIT"
                End If


                ' perform the backup
                cnn.Open()

                cmd = New SqlCommand(sqlCmdTxt, cnn)
                cmd.Parameters.AddWithValue("@SaveAsFile", saveAsFile)
                ' use the caller's time-out in case we are running on a large database
                cmd.CommandTimeout = timeout
                cmd.ExecuteNonQuery()
                cnn.Close()

                ' report success, clear error message string
                errorMessageReturned = ""
                retFlag = True

            Catch ex As Exception
                ' report failure
                retFlag = False
                ' Failures come back as a message and False; this method does not rethrow.
                errorMessageReturned = ex.Message

            Finally
                ' clean-up any database connection related objects
                If Not cmd Is Nothing Then
                    cmd.Dispose()
                    cmd = Nothing
                End If
                If Not cnn Is Nothing Then
                    If cnn.State <> ConnectionState.Closed Then
                        cnn.Close()
                    End If
                    cnn.Dispose()
                    cnn = Nothing
                End If

            End Try

            Return retFlag

        End Function

        ''' <summary>
        ''' Restore the database from a backup file on disk
        ''' </summary>
        ''' <param name="connectionString"></param>
        ''' <param name="backupFileToRestore"></param>
        ''' <param name="forceOverwrite"></param>
        ''' <param name="errorMessageReturned"></param>
        ''' <returns></returns>
        Public Shared Function RestoreDatabaseFromDisk(ByVal connectionString As String,
                                                ByVal backupFileToRestore As String,
                                                ByVal forceOverwrite As Boolean,
                                                ByRef errorMessageReturned As String) As Boolean

            ' as defined at September 2020
            ' this routine may be called with a current connect with a short hold time and a very short 3 seconds should succed
            ' but as function grows to many years in the future it may fail when the database grows so large that the time will be over the max.
            Return RestoreDatabaseFromDisk(connectionString, backupFileToRestore, forceOverwrite, errorMessageReturned, 120)

        End Function

        ''' <summary>
        ''' tries to restore a database from a backup file on disk
        ''' </summary>
        ''' <param name="connectionString">the database that you want to restore to</param>
        ''' <param name="backupFileToRestore">the existing .bck, .bak backup file to restore</param>
        ''' <param name="forceOverwrite">if the database is different and you want to replace then force the set to true</param>
        ''' <param name="errorMessageReturned">info that was collected while the restore was running</param>
        ''' <param name="timeout">number of seconds the db process can wait</param>
        ''' <returns>true or false representing the success or failure of the restore</returns>
        Public Shared Function RestoreDatabaseFromDisk(ByVal connectionString As String,
                                                ByVal backupFileToRestore As String,
                                                ByVal forceOverwrite As Boolean,
                                                ByRef errorMessageReturned As String,
                                                timeout As Integer) As Boolean

            Dim retFlag As Boolean = False
            Dim dbName As String = ""
            Dim cmd As SqlClient.SqlCommand = Nothing
            Dim cnn As SqlClient.SqlConnection = Nothing
            Dim exclusiveModeFlag As Boolean = False

            ' check for problems with inputed parameters
            If String.IsNullOrEmpty(connectionString) Then
                errorMessageReturned = "Connection String was not supplied"
                Return False
            End If

            If String.IsNullOrEmpty(backupFileToRestore) Then
                errorMessageReturned = "Backup file to restore was not supplied"
                Return False
            End If

            ' File.Exists checks the path on this machine, while RESTORE reads the same path on
            ' the database server. The file has to be reachable under that path from both.
            If File.Exists(backupFileToRestore) = False Then
                errorMessageReturned = "Invalid backup file, file not found"
                Return False
            End If

            ' we have the info now preform the restore

            Try
                ' set up the database based on the connection string
                cnn = New SqlClient.SqlConnection(connectionString)

                cnn.Open()

                dbName = cnn.Database
                ' switch to the master database so that the database being restored is not in use

                cmd = cnn.CreateCommand
                ' The connection was opened on the database being restored; moving this session to
                ' master keeps it from holding that database.
                cmd.CommandText = "USE master"
                cmd.ExecuteNonQuery()

            Catch ex1 As SqlException
                errorMessageReturned = "Connection failed to open: " & ex1.Message
                Return False

            Catch ex As Exception
                errorMessageReturned = "Connection failed to open: " & ex.Message
                Return False

            End Try

            Try
                ' get the data base alone if only the right person can get in.
                cmd = cnn.CreateCommand
                ' ROLLBACK IMMEDIATE rolls back the open transactions of every other session and
                ' disconnects them, so the restore does not wait for them.
                cmd.CommandText = "ALTER DATABASE [" & dbName.Replace("]", "]]") & "] SET SINGLE_USER WITH ROLLBACK IMMEDIATE"
                cmd.ExecuteNonQuery()
                retFlag = True
                ' This is set only once single-user mode is in place, so multi-user mode is put
                ' back whether or not the restore that follows succeeds.
                exclusiveModeFlag = True

            Catch ex1 As SqlException
                retFlag = False
                errorMessageReturned = "Failed to obtain exclusive access to database" & vbCrLf & ex1.Message

            Catch ex As Exception
                retFlag = False
                errorMessageReturned = "Failed to obtain exclusive access to database" & vbCrLf & ex.Message

            End Try

            If retFlag Then

                ' restore the database from the backup file
                cmd = cnn.CreateCommand
                cmd.CommandTimeout = timeout
                cmd.CommandText = "RESTORE DATABASE [" & dbName.Replace("]", "]]") & "] FROM DISK=@BackupFile"
                cmd.Parameters.AddWithValue("@BackupFile", backupFileToRestore)
                If forceOverwrite Then
                    ' REPLACE lets the restore overwrite the database even when the backup was
                    ' taken from a database of another name.
                    cmd.CommandText &= " WITH REPLACE"
                End If
                Try
                    cmd.ExecuteNonQuery()
                    retFlag = True

                Catch ex As Exception
                    retFlag = False
                    errorMessageReturned = "Database restore failed:" & vbCrLf & ex.Message

                End Try

            End If

            If exclusiveModeFlag Then

                Try
                    cmd = cnn.CreateCommand
                    cmd.CommandText = "ALTER DATABASE [" & dbName.Replace("]", "]]") & "] SET MULTI_USER"
                    cmd.ExecuteNonQuery()

                Catch ex As Exception
                    ' The return value still reflects the restore; only the message reports that
                    ' the database was left in single-user mode.
                    errorMessageReturned = "Failed to return database back to multi user mode!" & vbCrLf & ex.Message
                End Try

            End If

            ' clean-up any database connection related objects
            If Not cmd Is Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If

            If Not cnn Is Nothing Then
                If cnn.State <> ConnectionState.Closed Then
                    cnn.Close()
                End If
                cnn.Dispose()
                cnn = Nothing
            End If

            Return retFlag

        End Function


        ''' <summary>
        ''' runs the GO separated script of the stream in one transaction
        ''' </summary>
        ''' <param name="connectionString"></param>
        ''' <param name="sqlStream"></param>
        Public Shared Sub ExecuteSQLScriptFromStreamReader(connectionString As String, sqlStream As StreamReader)
            '---------------------------
            ExecuteSQLScriptFromStreamReader(New SqlDatabase(connectionString), sqlStream)
        End Sub

        Public Shared Sub ExecuteSQLScriptFromStreamReader(db As DatabaseBase, sqlStream As StreamReader)
            '---------------------------
            Dim sql As StringBuilder
            Dim line As String
            Dim lineCount As Integer = 0

            Try

                sql = New StringBuilder

                Using dbConn As Common.DbConnection = db.CreateConnection
                    dbConn.Open()

                    ' Every batch of the stream runs in this one transaction, and it is committed
                    ' only after the last batch. A failing batch leaves the transaction
                    ' uncommitted when the Using ends, so none of the script is kept. Statements
                    ' that SQL Server refuses inside a user transaction, such as CREATE DATABASE
                    ' or BACKUP, cannot be used in these scripts.
                    Using dbTran As Common.DbTransaction = dbConn.BeginTransaction
                        ' The reader is read to its end but not closed here; the caller owns it.
                        Do Until sqlStream.EndOfStream

                            lineCount += 1
                            line = sqlStream.ReadLine()

                            line = Trim(line)
                            ' Only GO, go and Go separate batches. Lines are trimmed before being
                            ' added, so leading indentation is not sent.
                            If (line = "GO") OrElse (line = "go") OrElse (line = "Go") Then
                                ExecuteNonQuery(db, dbTran, sql.ToString())
                                sql = New StringBuilder
                            Else
                                'write-out the sql data
                                sql.AppendLine(line)
                            End If
                        Loop

                        If sql.Length > 0 Then
                            ExecuteNonQuery(db, dbTran, sql.ToString())
                        End If
                        ' This is reached only when every batch succeeded.
                        dbTran.Commit()
                    End Using

                    dbConn.Close()
                End Using

            Catch ex As Exception

                Dim lineInfo As String
                If lineCount > 0 Then
                    ' lineCount is the line of the GO that ended the failing batch, or the last
                    ' line for the batch after it.
                    lineInfo = " on [Line: " & lineCount & "] "
                Else
                    lineInfo = ""
                End If

                Throw New ApplicationException(MethodBase.GetCurrentMethod().Name & " error, " & lineInfo & ex.Message)

            End Try

        End Sub


        ''' <summary>
        ''' Currently used to update the Core database of standard files
        '''
        ''' $$ Note that this routine makes no attempt to benchmark the current database version or does it understand what a .sql file name is.
        ''' $$ On left of - will cause all update----let on to be run, if the databse chjanged level is unknown then the new database will get the update
        ''' 
        ''' </summary>
        ''' 
        ''' <param name="dbConnectString"></param>
        ''' <param name="scriptsPath">path to the scripts</param>
        ''' <returns></returns>
        ''' 
        ''' <remarks></remarks>
        ''' 
        Public Shared Function UpdateSQLDatabaseFromScriptsPath(
                                          dbConnectString As String,
                                          scriptsPath As String
                                          ) As Boolean

            Dim createScripts As New List(Of String)
            Dim updateScripts As New List(Of String)

            GetScripts(scriptsPath, createScripts, updateScripts)

            Dim scriptPath As String
            ' Create scripts found on the path are ignored. With no update scripts nothing runs
            ' and True is returned.
            If updateScripts.Count > 0 Then

                ' run the update scripts (in the update scripts list)
                For Each scriptfilename As String In updateScripts
                    ' Throw an exception if an error condition was encountered
                    scriptPath = IO.Path.Combine(scriptsPath, scriptfilename)

                    Try
                        ' Scripts run one call at a time, so when one fails the scripts before it
                        ' stay applied.
                        UpdateSQLDatabaseFromScript(dbConnectString, scriptPath)

                    Catch ex As Exception
                        Throw New SystemException("Error running update script: " + scriptPath +
                                                  vbCrLf + ex.Message)

                    End Try

                Next

            End If

            Return True

        End Function

        ''' <summary>
        ''' Update the Mark51---- database with an update script if needed
        '''   Create and delete a new AppUpgrades table in the current database
        '''   Prepare and run the GenereateDatabaseChangeLog.sql file
        '''   Prepare and run the GenereateProgrammingLog.sql file
        '''
        '''   compare programming scripts prepared to executed scripts that we from
        '''   add the diffrence to the update files list prepared from the file system
        '''
        '''   for each new file run the script file in the update file list
        '''
        '''   if successful for all files then write the file names that updated the database
        '''     to the AppUpgradesTable that is just about to be deleted (left - in the AppUpgrades table names)
        ''' </summary>
        ''' <param name="ConnectString">connection to the database server</param>
        ''' <param name="ScriptPath">.sql script to run</param>
        ''' <returns></returns>
        Public Shared Function UpdateSQLDatabaseFromScript(ByVal ConnectString As String,
                                                         ByVal ScriptPath As String) As Boolean

            Return UpdateSQLDatabaseFromScript(ConnectString, ScriptPath, True, String.Empty)

        End Function

    End Class

#End Region
    End Class   ' end class Data
