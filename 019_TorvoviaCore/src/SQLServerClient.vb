' Runs versioned SQL Server update scripts, and also offers helpers to create, drop and shrink
' databases, build SQL text, export queries to CSV, read server information and bulk load tables.
' A script is read line by line. '--v' marker lines split it into version sections, and lines
' gather into a batch until a GO, EXIT or COMMIT line. Only sections newer than the version stored
' in the app registry table are executed, and each version is written to that table as its section
' starts. The script runner keeps one open connection, one command and one transaction for the
' whole read, and commits when the next new-version marker is reached. Several of the other
' members open and close their own connection on each call.
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

Partial Public NotInheritable Class Data

    Partial Public Class SQLServerClient

#Region " Sql Server "

        ''' <summary>
        ''' Shared by every caller in the process. When True, WriteSqlTrace sends each batch the
        ''' script runner executes to Trace output before it runs.
        ''' </summary>
        Private Shared _WriteSqlUpdateStatementsToTraceOutput As Boolean
        ''' <summary>
        ''' Checks the target version with IsNumeric before any file or connection is touched, then
        ''' always runs the script inside a transaction. Sections whose marker version is above the
        ''' target are not run.
        ''' </summary>
        Public Shared Function UpdateSQLDatabaseFromScript(ConnectString As String, ScriptPath As String, UpdateDbToVersion As String) As Boolean
            If Not IsNumeric(UpdateDbToVersion) Then Throw New SystemException("Error in UpdateSQLDatabaseFromScript, UpdateDbToVersion parameter value is not numeric")

            Return UpdateSQLDatabaseFromScript(ConnectString, ScriptPath, True, UpdateDbToVersion)
        End Function

        ''' <summary>
        ''' Owns the StreamReader for the script path. Any failure is wrapped again with the path
        ''' and the full inner exception text, including the line-numbered ApplicationException from
        ''' UpdateSQLDatabaseFromStreamReader.
        ''' </summary>
        Private Shared Function UpdateSQLDatabaseFromScript(connectString As String, scriptPath As String, useTransaction As Boolean, updateDbToVersion As String) As Boolean
            Try
                Using strmReader As StreamReader = New StreamReader(scriptPath)
                    Return Data.SQLServerClient.UpdateSQLDatabaseFromStreamReader(connectString, strmReader, useTransaction, updateDbToVersion)
                End Using
            Catch E As Exception
                Throw New ApplicationException("Update Script(" & scriptPath & ") Error" & E.ToString)
            End Try
        End Function

        ''' <summary>
        ''' Applies the script read from strmReader against the module version read from the app
        ''' registry. A section runs once any marker seen so far exceeds that version, and reading
        ''' stops at the first marker above updateDbToVersion when one is given. The method either
        ''' returns True or throws ApplicationException. It disposes the reader when the read loop
        ''' finishes, and it always closes the connection and clears its pool.
        ''' </summary>
        Public Shared Function UpdateSQLDatabaseFromStreamReader(connectString As String, strmReader As StreamReader, useTransaction As Boolean, updateDbToVersion As String) As Boolean
            Dim Connection As SqlClient.SqlConnection = Nothing
            ' Batch text being collected. Lines are appended with vbNewLine, and the batch is sent
            ' at GO, COMMIT, EXIT or end of file.
            Dim Pkg As String = ""
            ' Counts the lines read so far, including the first line checked for the module
            ' header. The error message reports this count.
            Dim LineNo As Integer = 0
            ' Latches to True at the first marker newer than CurrentVersion and is never reset
            ' during the call. Every later section therefore runs, even if its own marker is
            ' lower.
            Dim NewVersion As Boolean = False
            ' Last marker version written to the registry in this run. A different version at the
            ' next new marker triggers a commit.
            Dim mVersion As String = ""
            Dim CurrentVersion As String = "1.0"
            Dim UpdateTransaction As SqlClient.SqlTransaction = Nothing
            Dim MyLine As String = ""
            Dim cmd As SqlClient.SqlCommand = Nothing
            ' Version text of the most recent marker, meaning everything after '--v'.
            Dim LastVersion As String = ""
            Dim ModuleName As String = ""
            Dim ServerDatabaseName As String
            Dim AppRegistryTableName As String
            Dim modVersion As String = ""
            Dim SqlUpdateStatement As String = ""
            Dim SqlInsertStatement As String = ""
            Dim SqlCountStatement As String = ""
            ' True between a BEGIN TRANSACTION line and its COMMIT line. It is used to refuse a
            ' second BEGIN TRANSACTION inside the same block.
            Dim InBegin As Boolean
            Dim sqlDbVersion As String
            ' Applied to each batch and version-row command unless the registry setting overrides
            ' it.
            Dim sqlCommandTimeOutSeconds As Integer = 120

            Try
                ' The first line is read before the loop so it can be checked for a module header.
                ' It stays in MyLine and the loop then handles it like any other line, so the
                ' header comment also becomes part of the first batch.
                LineNo += 1
                MyLine = strmReader.ReadLine

                If Mid(UCase(MyLine), 1, 10) = "/* MODULE:" Then
                    ModuleName = Mid(MyLine, 11)

                    ModuleName = Trim(Replace(ModuleName, "*/", ""))

                Else
                    ModuleName = "Database"
                End If

                Connection = New SqlClient.SqlConnection(connectString)

                With Connection

                    .Open()

                    ' **************************************************
                    ' ** make the TEST connections their own DATABASE **
                    ' **************************************************

                    ServerDatabaseName = .Database

                    cmd = .CreateCommand

                    ' Runs USE on the connection's own database so that later statements target it
                    ' explicitly.
                    cmd.CommandText = "USE [" & ServerDatabaseName & "]"
                    cmd.ExecuteNonQuery()

                    ' An empty table name stops the run before any version is read or any
                    ' transaction is opened.
                    AppRegistryTableName = GetAppRegistryTableName(cmd, connectString)
                    If Strings.Len(AppRegistryTableName) = 0 Then Throw New SystemException("AppRegistry Table is missing.")

                    ' Read before BeginTransaction because this overload runs a command on the
                    ' connection without setting a transaction, and SqlClient rejects that while a
                    ' local transaction is pending.
                    sqlDbVersion = GetSqlServerProductVersion(Connection)


                    ' The call receives the connection string, not the open connection, and it
                    ' runs before the transaction starts.
                    CurrentVersion = SQLDatabaseVersionFromAppRegistry(connectString, ModuleName)

                    ' From here on, every command on this connection must carry UpdateTransaction.
                    ' cmd gets it now for the timeout query.
                    If useTransaction Then
                        UpdateTransaction = .BeginTransaction
                        cmd.Transaction = UpdateTransaction
                    End If

                    ' The core database stores its version under KeyName 'Version', and any other
                    ' module stores it under 'ModVersion'. Both rows sit in the branch named after
                    ' the module.
                    If ModuleName = "" OrElse ModuleName = "Database" Then
                        modVersion = "Version"
                    Else
                        modVersion = "ModVersion"
                    End If

                    'get command timeout
                    cmd.CommandText = String.Format("SELECT KeyValue FROM {0} WHERE (AppRegistryBranchName = '{1}') AND (KeyName = '{2}')", _
                                   AppRegistryTableName, _
                                   "DbUpdate", _
                                   "CommandTimeOut")

                    ' Any failure reading or converting the setting keeps the 120-second default,
                    ' and so does a missing setting (no row gives Nothing, which CInt turns into 0,
                    ' meaning no timeout at all).
                    Try
                        ' Only a non-null value replaces the default. For example, a KeyValue of
                        ' '600' gives a 600-second timeout.
                        Dim commandTimeOutValue As Object = cmd.ExecuteScalar
                        If commandTimeOutValue IsNot Nothing AndAlso Not IsDBNull(commandTimeOutValue) Then
                            sqlCommandTimeOutSeconds = CInt(commandTimeOutValue)
                        End If
                    Catch
                        sqlCommandTimeOutSeconds = 120
                    End Try


                    ' Wraps the caller's reader, so the reader is disposed when this block ends
                    ' and callers cannot read from it afterward.
                    Using strmRdr As StreamReader = strmReader
                        While Not MyLine Is Nothing
                            ' Because of the trim, GO, COMMIT and marker lines are recognised even
                            ' with surrounding spaces.
                            MyLine = Trim(MyLine)
                            ' A marker line looks like "--v8.2". The version is everything from
                            ' the fourth character, so the marker must start the line. The match
                            ' ignores case, and any line starting with "--v" is taken as a marker.
                            ' The line is then blanked so it never reaches a batch.
                            If UCase(MyLine).StartsWith(UCase("--v")) Then
                                ' For example, '--v8.2.1' gives LastVersion '8.2.1'.
                                LastVersion = Mid(MyLine, 4)
                                MyLine = ""
                                If Not String.IsNullOrEmpty(updateDbToVersion) Then
                                    ' With a target of 8.2, a '--v8.3' marker ends the read. Pkg
                                    ' is cleared first, so any lines gathered since the last
                                    ' separator are dropped. The open transaction is still
                                    ' committed after the loop.
                                    If IsVersionIsGreaterThan(LastVersion, updateDbToVersion) Then
                                        Pkg = ""
                                        Exit While
                                    End If
                                End If

                                ' Example: CurrentVersion 8.1 with markers 8.0, 8.2 and then 8.1.5
                                ' skips the 8.0 section and starts running at 8.2. It still runs
                                ' the 8.1.5 section and records 8.1.5 as the module version.
                                If Not NewVersion Then
                                    NewVersion = IsVersionIsGreaterThan(LastVersion, CurrentVersion)
                                End If

                                If NewVersion Then


                                    'the existing code seems to accomodate the posibility of updating multiple modules and their corresponding
                                    'version numbers, however, in practice the system has always updated 1 module at a time.
                                    'it presumes those modules that are not part of the update have versions lower than the version in the 
                                    'file. consequently the file only makes a change to the global Database version in the
                                    'primary/core pf the updater. the modules are done as thier own sql script.
                                    'it is possible to call the updater for each sub module but that is not what happens.
                                    'so he update sql script loops through versions being thrown away until it gets to the one
                                    'that matches whatever the updating module version is.

                                    If Not cmd Is Nothing Then
                                        ' The old command is released because a new one is created
                                        ' below, possibly on a new transaction.
                                        cmd.Dispose()
                                        cmd = Nothing
                                    End If


                                    'NOTE:
                                    'an update of the "update module" to version 8.1.1.5 could happen even if the database global version that was updated
                                    'to 8.1.1.5 is 5.0.2.7 already (which means that it did not yet run later updates.
                                    'the tricky part is there are 2 places version numbers are stored in our appregistry table so when a core update
                                    'changes the version of the module being updated the difference gets resolved when the module updates and reaches
                                    'its version number.


                                    ' update module version
                                    ' notice that this version always updated even if the overall update script is further along.
                                    ' that means that the version of the module can get ahead of the version of the database
                                    SqlUpdateStatement = String.Format("UPDATE {0} " & _
                                    "SET KeyValue = '{1}' " & _
                                    "WHERE (AppRegistryBranchName = '{2}') AND (KeyName = '{3}')",
                                    AppRegistryTableName, _
                                    ValueToSQLSafe(LastVersion), _
                                    ValueToSQLSafe(ModuleName), _
                                    modVersion)

                                    ' ValueToSQLSafe escapes the quoted literal values. The table
                                    ' name and modVersion are inserted as they are.
                                    SqlInsertStatement = String.Format("INSERT INTO {0} " & _
                                    "(AppRegistryBranchName,KeyName,KeyValue) VALUES('{1}','{2}','{3}')",
                                    AppRegistryTableName, _
                                    ValueToSQLSafe(ModuleName), _
                                    modVersion, _
                                    ValueToSQLSafe(LastVersion))

                                    ' The count decides below whether the version row is updated
                                    ' or inserted, so a module without a row gets one on its first
                                    ' new section.
                                    SqlCountStatement = String.Format("SELECT COUNT(AppRegistryBranchName) AS Tally FROM {0} " & _
                                    "WHERE (AppRegistryBranchName = '{1}') AND (KeyName = '{2}')",
                                    AppRegistryTableName, _
                                    ValueToSQLSafe(ModuleName), _
                                    modVersion)


                                    'commit only for changes in the file version
                                    If useTransaction Then
                                        If Not UpdateTransaction Is Nothing Then
                                            If Not String.IsNullOrEmpty(mVersion) Then
                                                ' A new marker whose version differs from the one
                                                ' last written commits everything run since then and
                                                ' opens a fresh transaction. The first new marker
                                                ' stays in the transaction opened at the start. If a
                                                ' later section fails, only that section is rolled
                                                ' back, and earlier sections stay applied.
                                                If mVersion <> LastVersion Then
                                                    ' commit the change from prevous version
                                                    UpdateTransaction.Commit()
                                                    UpdateTransaction.Dispose()
                                                    UpdateTransaction = Nothing
                                                    UpdateTransaction = Connection.BeginTransaction
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' When transactions are used, the version row is written in
                                    ' the same transaction as the section's statements that
                                    ' follow. The recorded version and the section therefore
                                    ' commit or roll back together.
                                    cmd = Connection.CreateCommand
                                    cmd.CommandTimeout = sqlCommandTimeOutSeconds
                                    If Not UpdateTransaction Is Nothing Then
                                        cmd.Transaction = UpdateTransaction
                                    End If

                                    cmd.CommandText = SqlCountStatement
                                    ' COUNT returns 0 when the row is missing, which selects the
                                    ' INSERT.
                                    If CInt(cmd.ExecuteScalar()) > 0 Then
                                        cmd.CommandText = SqlUpdateStatement
                                    Else
                                        cmd.CommandText = SqlInsertStatement
                                    End If
                                    cmd.ExecuteNonQuery()

                                    ' retain current package operation
                                    mVersion = LastVersion
                                End If
                            End If

                            Select Case MyLine
                                ' Only this exact upper-case text is matched. In sections that are
                                ' not being run, the line is dropped without the nesting check.
                                Case "BEGIN TRANSACTION"
                                    If NewVersion Then
                                        If InBegin Then
                                            Throw New SystemException("BEGIN TRANSACTION exceuted before COMMIT received")
                                        Else
                                            InBegin = True
                                            Pkg = Pkg & MyLine & vbNewLine
                                        End If
                                    End If
                                ' The block from BEGIN TRANSACTION through COMMIT is sent to the
                                ' server as a single batch. Pkg is cleared even when the section
                                ' is skipped, which is how the text of skipped sections is
                                ' discarded.
                                Case "COMMIT", "commit", "Commit"
                                    ' ELSE: This is the end of a SQL statement
                                    If NewVersion Then

                                        InBegin = False

                                        Pkg = Pkg & MyLine & vbNewLine

                                        If Not cmd Is Nothing Then
                                            cmd.Dispose()
                                            cmd = Nothing
                                        End If

                                        If Not UpdateTransaction Is Nothing Then
                                            ' The new command joins UpdateTransaction when there
                                            ' is one, as SqlClient requires while the connection
                                            ' has a pending transaction.
                                            cmd = New SqlClient.SqlCommand(Pkg, Connection, UpdateTransaction)
                                        Else
                                            cmd = New SqlClient.SqlCommand(Pkg, Connection)
                                        End If

                                        cmd.CommandTimeout = sqlCommandTimeOutSeconds

                                        WriteSqlTrace(Pkg)
                                        cmd.ExecuteNonQuery()
                                    End If
                                    Pkg = ""
                                ' Only these exact spellings end a batch. 'GO 5' or a lower-case
                                ' 'exit' falls to Case Else and becomes batch text. An empty Pkg
                                ' sends nothing.
                                Case "GO", "go", "Go", "EXIT"
                                    ' ELSE: This is the end of a SQL statement
                                    If NewVersion Then
                                        ' print all GO or EXIT operations before last version
                                        If Not cmd Is Nothing Then
                                            cmd.Dispose()
                                            cmd = Nothing
                                        End If
                                        If Strings.Len(Pkg) > 0 Then

                                            If Not UpdateTransaction Is Nothing Then
                                                cmd = New SqlClient.SqlCommand(Pkg, Connection, UpdateTransaction)
                                            Else
                                                cmd = New SqlClient.SqlCommand(Pkg, Connection)
                                            End If
                                            cmd.CommandTimeout = sqlCommandTimeOutSeconds
                                            WriteSqlTrace(Pkg)
                                            cmd.ExecuteNonQuery()
                                        End If
                                    End If
                                    Pkg = ""
                                    ' EXIT ends reading whether or not the section is being run.
                                    ' Lines after it are ignored, and the end-of-file step below
                                    ' finds Pkg empty.
                                    If MyLine = "EXIT" Then
                                        Exit While
                                    End If
                                Case Else
                                    ' Every other line is appended, including the blanked marker
                                    ' lines. A line containing the lock-escalation option is
                                    ' replaced by an empty line first.
                                    MyLine = MakeSqlLineVersionCompatible(MyLine, sqlDbVersion)

                                    Pkg = Pkg & MyLine & vbNewLine
                            End Select
                            LineNo += 1
                            MyLine = strmReader.ReadLine
                        End While

                        If Strings.Len(Pkg) > 0 Then
                            ' Leftover text runs only if something other than spaces remains once
                            ' the CR/LF pairs are removed, so trailing blank lines never send an
                            ' empty batch.
                            If Strings.Len(Trim(Replace(Pkg, vbCrLf, ""))) > 0 Then
                                ' ELSE: The File Ended while reading a SQL statment
                                If NewVersion Then
                                    ' print last line when the file ends 
                                    If Strings.Len(Pkg) > 0 Then

                                        If Not UpdateTransaction Is Nothing Then
                                            cmd = New SqlClient.SqlCommand(Pkg, Connection, UpdateTransaction)
                                        Else
                                            cmd = New SqlClient.SqlCommand(Pkg, Connection)
                                        End If

                                        cmd.CommandTimeout = sqlCommandTimeOutSeconds

                                        WriteSqlTrace(Pkg)
                                        cmd.ExecuteNonQuery()
                                    End If
                                End If
                            End If
                        End If

                        ' Commits the last open transaction, which covers everything run since the
                        ' previous commit.
                        If useTransaction Then
                            If Not UpdateTransaction Is Nothing Then
                                UpdateTransaction.Commit()
                                UpdateTransaction.Dispose()
                                UpdateTransaction = Nothing
                            End If
                        End If

                        cmd = Nothing
                    End Using
                End With
                UpdateSQLDatabaseFromStreamReader = True
            Catch ex As Exception
                UpdateSQLDatabaseFromStreamReader = False
                Dim DisplayLineNo As String
                If LineNo > 0 Then
                    DisplayLineNo = " on [Line: " & LineNo & "] "
                Else
                    DisplayLineNo = ""
                End If

                If useTransaction Then
                    If Not UpdateTransaction Is Nothing Then
                        ' Rollback errors are swallowed so that the caller sees the original
                        ' error's message.
                        Try
                            UpdateTransaction.Rollback()
                        Catch
                        End Try
                        UpdateTransaction.Dispose()
                        UpdateTransaction = Nothing
                    End If
                End If
                ' Only ex.Message is kept, not the inner exception.
                Throw New ApplicationException("Update Database error, " & DisplayLineNo & ex.Message)
            Finally
                If Not cmd Is Nothing Then
                    cmd.Dispose()
                    cmd = Nothing
                End If

                If Not Connection Is Nothing Then
                    If Connection.State <> ConnectionState.Closed Then Connection.Close()
                    ' ClearPool removes the pooled connections for this connection string, so the
                    ' next open gets a new physical connection rather than the one used by the
                    ' update.
                    SqlConnection.ClearPool(Connection)
                    Connection.Dispose()
                    Connection = Nothing
                End If
            End Try
        End Function
        ''' <summary>
        ''' Process-wide switch read by WriteSqlTrace. Setting it affects every update run in
        ''' progress.
        ''' </summary>
        Public Shared Property WriteSqlUpdateStatementsToTraceOutput() As Boolean
            Get
                Return _WriteSqlUpdateStatementsToTraceOutput
            End Get
            Set(value As Boolean)
                _WriteSqlUpdateStatementsToTraceOutput = value
            End Set
        End Property
        ''' <summary>
        ''' Sends the whole batch text as one Trace entry, just before the batch is executed.
        ''' </summary>
        Private Shared Sub WriteSqlTrace(message As String)
            If WriteSqlUpdateStatementsToTraceOutput Then
                Trace.WriteLine(message)
            End If
        End Sub

        ''' <summary>
        ''' Matching ignores case and drops the whole line, not just the option. Null or empty lines
        ''' come back unchanged.
        ''' </summary>
        Private Shared Function MakeSqlLineVersionCompatible(MyLine As String, ByVal sqlDbVersion As String) As String
            If String.IsNullOrEmpty(MyLine) Then
                Return MyLine
            Else
                If MyLine.ToUpper.Contains("SET (LOCK_ESCALATION = TABLE)") Then
                    Return ""
                End If
            End If
            Return MyLine
        End Function

        ''' <summary>
        ''' Compares dotted versions part by part as integers and pads the shorter one with zeros.
        ''' For example, '8.10' is above '8.9', and '8.1' equals '8.1.0', so it is not greater. A
        ''' part that CInt cannot convert raises an exception, which aborts an update run.
        ''' </summary>
        Public Shared Function IsVersionIsGreaterThan(LineVersion As String, DatabaseVersion As String) As Boolean
            Dim strLineVer() As String = Split(LineVersion, ".")

            Dim strDatabaseVer() As String = Split(DatabaseVersion, ".")

            For i As Integer = 0 To Math.Max(strLineVer.Length, strDatabaseVer.Length) - 1
                Dim LinePart As Integer = If(i < strLineVer.Length, CInt(strLineVer(i)), 0)
                Dim DatabasePart As Integer = If(i < strDatabaseVer.Length, CInt(strDatabaseVer(i)), 0)
                If LinePart > DatabasePart Then
                    Return True
                ElseIf LinePart < DatabasePart Then
                    Return False
                End If
            Next
            Return False
            'throw away lower and same versions. no need to run the
            'scripts because they shouldn't run again
        End Function

        ''' <summary>
        ''' Does nothing when the database already exists. Otherwise CreateEmptyDatabase runs, and
        ''' CoreApplication installs the core structure when installCore is True. SQLDatabaseExists
        ''' answers False on any error, so an unreachable server also leads to a create attempt.
        ''' </summary>
        Public Shared Sub CreateSqlDatabaseIfNoneExists(connectString As String, databaseName As String, installCore As Boolean)

            If Not SQLDatabaseExists(connectString, databaseName) Then
                CreateEmptyDatabase(connectString, databaseName, 20)

                If installCore Then
                    Dim appSys As New CoreApplication
                    appSys.InstallCoreDataStructureIfNoneExists(connectString)
                End If
            End If
        End Sub

        ''' <summary>
        ''' db_id returns NULL for an unknown name, and ISNULL turns that into 0, so any positive id
        ''' means the database exists. The appended setting limits the wait for a connection to five
        ''' seconds. Every error, including a failed login, returns False.
        ''' </summary>
        Public Shared Function SQLDatabaseExists(connectString As String, databaseName As String) As Boolean
            Try

                Using myConnection As New SqlClient.SqlConnection(connectString & ";Connect TimeOut=5")

                    With myConnection
                        .Open()

                        Dim com As SqlClient.SqlCommand = .CreateCommand

                        com.CommandText = String.Format("SELECT ISNULL(db_id(N'{0}'),0) as Tally", _
                                       ValueToSQLSafe(databaseName))

                        Return (CInt(com.ExecuteScalar) > 0)

                    End With

                End Using
            Catch E As Exception
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Doubling ']' keeps a name such as 'a]b' inside the bracketed identifier as '[a]]b]'. The
        ''' method returns True or rethrows.
        ''' </summary>
        Public Shared Function ShrinkDatabase(ConnectString As String, DatabaseName As String) As Boolean
            Try
                Using myConnection As New SqlClient.SqlConnection(ConnectString)
                    With myConnection
                        .Open()

                        Dim com As SqlClient.SqlCommand = .CreateCommand

                        com.CommandText = String.Format("DBCC SHRINKDATABASE ([{0}])", _
                                       Replace(DatabaseName, "]", "]]"))

                        com.ExecuteNonQuery()

                    End With

                End Using

                Return True

            Catch E As Exception
                Throw E
            End Try


        End Function

        ''' <summary>
        ''' Clears every pool first so that this process's idle pooled connections do not hold the
        ''' database in use. The IF EXISTS guard makes a missing database a no-op, and any error is
        ''' only written to Trace.
        ''' </summary>
        Private Shared Sub DropSQLDatabaseSilent(ConnectString As String, DatabaseName As String)

            SqlClient.SqlConnection.ClearAllPools()

            Try
                Using myConnection As New SqlClient.SqlConnection(ConnectString)
                    With myConnection
                        .Open()

                        Dim com As SqlClient.SqlCommand = .CreateCommand

                        ' The name is escaped in two ways: quotes are doubled for the N'' literal,
                        ' and ']' is doubled for the bracketed identifier.
                        com.CommandText = "IF EXISTS (SELECT name FROM dbo.sysdatabases WHERE name = N'" & ValueToSQLSafe(DatabaseName) & "') DROP DATABASE [" & Replace(DatabaseName, "]", "]]") & "]"

                        com.ExecuteNonQuery()

                    End With
                End Using
            Catch E As Exception
                Trace.WriteLine("Core.Data.DropSQLDatabaseSilent error: " & E.Message)
            End Try

        End Sub

        ''' <summary>
        ''' Runs the same statement as DropSQLDatabaseSilent, but errors reach the caller. It
        ''' returns True only when the statement ran.
        ''' </summary>
        Public Shared Function DropSQLDatabase(ConnectString As String, DatabaseName As String) As Boolean
            'exception thrown if database is still in use

            SqlClient.SqlConnection.ClearAllPools()

            Try
                Using myConnection As New SqlClient.SqlConnection(ConnectString)
                    With myConnection
                        .Open()

                        Dim com As SqlClient.SqlCommand = .CreateCommand

                        com.CommandText = "IF EXISTS (SELECT name FROM dbo.sysdatabases WHERE name = N'" & ValueToSQLSafe(DatabaseName) & "') DROP DATABASE [" & Replace(DatabaseName, "]", "]]") & "]"

                        com.ExecuteNonQuery()

                    End With
                End Using
                Return True
            Catch E As Exception
                Throw E
            End Try
        End Function

        ''' <summary>
        ''' Comparing a Date with Nothing compares it with DateTime.MinValue, and that value gives
        ''' an empty string. Any other date is forced to midnight, giving CONVERT text with spaces
        ''' on both sides so it can be joined into a statement.
        ''' </summary>
        Public Shared Function DateToSQLDate(MyDate As Date) As String
            If MyDate <> Nothing Then
                Return " CONVERT(DATETIME, '" & Format(MyDate, "yyyy-MM-dd 00:00:00") & "', 102) "
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Works like DateToSQLDate but keeps the hours, minutes and seconds. Milliseconds are
        ''' dropped.
        ''' </summary>
        Public Shared Function DateToSQLDateAndTime(MyDate As Date) As String
            If MyDate <> Nothing Then
                Return " CONVERT(DATETIME, '" & Format(MyDate, "yyyy-MM-dd HH:mm:ss") & "', 102) "
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' szTime is inserted as given after the date, so the caller must supply valid time text
        ''' such as '23:59:59'.
        ''' </summary>
        Public Shared Function DateToSQLDate(MyDate As Date, szTime As String) As String
            If MyDate <> Nothing Then
                Return " CONVERT(DATETIME, '" & Format(MyDate, "yyyy-MM-dd ") & szTime & "', 102) "
            Else
                Return ""
            End If
        End Function

        ''' <summary>
        ''' Builds an inclusive overlap test. A row matches when its end is on or after dteStart and
        ''' its start is on or before dteEnd, so a row running from day 1 to day 10 matches a range
        ''' from day 5 to day 20. Both dates are truncated to midnight, and both need a value other
        ''' than Nothing for each comparison to have a right-hand side.
        ''' </summary>
        Public Shared Function DateStartEndWhereCompile(szTableName As String, dteStart As Date, dteEnd As Date, Optional szFieldStartDate As String = "fldStartDate", Optional szFieldEndDate As String = "fldEndDate") As String
            Return " (" & szTableName & "." & szFieldEndDate & " >= " & DateToSQLDate(dteStart) & " AND " & szTableName & "." & szFieldStartDate & " <= " & DateToSQLDate(dteEnd) & ")"
        End Function

        ''' <summary>
        ''' Writes the query result to Filename, replacing any existing file. The header row of
        ''' quoted column names is written when the first row is read, so an empty result leaves an
        ''' empty file. On failure the file is closed, the reader and connection are released, and a
        ''' SystemException names the row, column and type being written.
        ''' </summary>
        Public Shared Sub QueryToCSV(ConnectionString As String, CommandText As String, Filename As String)
            Dim MyStreamWriter As New StreamWriter(Filename, False)
            Dim MyCommand As SqlCommand = Nothing
            Dim MyReader As SqlDataReader = Nothing
            Dim LineString As New Text.StringBuilder
            Dim RowNumber As Integer = 0
            Dim Column As Integer
            Dim ColumnCount As Integer
            Dim DateToWrite As Date
            Dim RowInfo As String = ""

            Try

                MyCommand = New SqlCommand(CommandText)
                MyCommand.Connection = New SqlConnection(ConnectionString)
                MyCommand.Connection.Open()
                MyReader = MyCommand.ExecuteReader

                If MyReader.HasRows Then
                    While MyReader.Read
                        ' ColumnCount is taken from the first row and reused for every later row.
                        If RowNumber = 0 Then
                            ColumnCount = MyReader.FieldCount

                            For Column = 0 To ColumnCount - 1
                                If Column > 0 Then LineString.Append(",")

                                LineString.Append(String.Format("""{0}""", MyReader.GetName(Column)))

                            Next
                            MyStreamWriter.WriteLine(LineString.ToString)
                        End If

                        RowNumber += 1
                        ' Clears the builder after the header so that each row starts empty.
                        LineString.Length = 0

                        For Column = 0 To ColumnCount - 1
                            If Column > 0 Then LineString.Append(",")

                            ' Kept only for the error message.
                            RowInfo = RowNumber.ToString & ", " & MyReader.GetName(Column) & ", " & MyReader.GetDataTypeName(Column)


                            Select Case MyReader.GetDataTypeName(Column)
                                ' Integers are written unquoted, and a null leaves the field
                                ' empty.
                                Case "int", "smallint", "tinyint", "bigint"
                                    If MyReader.Item(Column).Equals(DBNull.Value) Then
                                        LineString.Append("")
                                    Else
                                        LineString.Append(String.Format("{0}", MyReader.Item(Column)))
                                    End If
                                ' Text is quoted and inner quotes are doubled, so He said "hi"
                                ' becomes "He said ""hi""". A null becomes two quote marks, unlike
                                ' null numbers, which leave the field empty.
                                Case "varchar", "nvarchar", "nchar", "char"
                                    If MyReader.Item(Column).Equals(DBNull.Value) Then
                                        LineString.Append(DblQuoteIt(""))
                                    Else
                                        LineString.Append(DblQuoteIt((String.Format("{0}", CType(MyReader.Item(Column), String).Replace("""", """"""))))) ' extra double quotes causes a single double quotes replacement
                                    End If
                                ' Booleans are written as 1 or 0, and a null leaves the field
                                ' empty.
                                Case "bit"
                                    If MyReader.Item(Column).Equals(DBNull.Value) Then
                                        LineString.Append("")
                                    ElseIf CBool(MyReader.Item(Column)) = True Then
                                        LineString.Append("1")
                                    Else
                                        LineString.Append("0")
                                    End If

                                ' Written as year-month-day hour:minute:second, followed by a
                                ' colon and three millisecond digits, all inside quotes.
                                Case "datetime"
                                    If MyReader.Item(Column).Equals(DBNull.Value) Then
                                        LineString.Append(DblQuoteIt(""))
                                    Else
                                        DateToWrite = CDate(MyReader.Item(Column))
                                        LineString.Append(DblQuoteIt((String.Format("{0:D4}-{1:D2}-{2:D2} {3:D2}:{4:D2}:{5:D2}:{6:D3}", _
                                                                                        DateToWrite.Year, _
                                                                                        DateToWrite.Month, _
                                                                                        DateToWrite.Day, _
                                                                                        DateToWrite.Hour, _
                                                                                        DateToWrite.Minute, _
                                                                                        DateToWrite.Second, _
                                                                                        DateToWrite.Millisecond))))
                                    End If
                                ' Any other type name, such as decimal or uniqueidentifier, is
                                ' written unquoted using ToString.
                                Case Else
                                    If MyReader.Item(Column).Equals(DBNull.Value) Then
                                        LineString.Append("")
                                    Else
                                        LineString.Append(MyReader.Item(Column).ToString)
                                    End If
                            End Select
                        Next
                        MyStreamWriter.WriteLine(LineString.ToString)
                    End While
                End If

                MyReader.Close()
                MyCommand.Connection.Dispose()
                MyCommand.Dispose()

                MyStreamWriter.Flush()
                MyStreamWriter.Close()

            Catch E As Exception
                MyStreamWriter.Close()
                If MyReader IsNot Nothing Then MyReader.Close()
                If MyCommand IsNot Nothing AndAlso MyCommand.Connection IsNot Nothing Then MyCommand.Connection.Dispose()

                Throw New SystemException("RowRef: " & RowInfo & vbCrLf & E.Message)
            End Try
        End Sub
        ''' <summary>
        ''' Wraps the value without escaping it, so callers must double any inner quotes first.
        ''' </summary>
        Private Shared Function DblQuoteIt(Value As String) As String
            Return """" & Value & """"
        End Function

        ''' <summary>
        ''' Suited only to text inside a single-quoted literal. Bracketed identifiers in this class
        ''' double ']' instead.
        ''' </summary>
        Public Shared Function ValueToSQLSafe(value As String) As String
            'simply escapes ' with ''
            Return Replace(value, "'", "''")
        End Function

        ''' <summary>
        ''' Reads one row of SERVERPROPERTY and @@ values through the Enterprise Library Database.
        ''' It returns the first table, or Nothing when no table came back.
        ''' </summary>
        Public Shared Function GetSqlServerInfo(db As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.DataTable

            Dim szSql As String = "SELECT SERVERPROPERTY('servername') as ServerName" &
                                        ", SERVERPROPERTY('Collation') as SqlCollation" &
                                        ", SERVERPROPERTY('ComputerNamePhysicalNetBIOS') as NetBiosName" &
                                        ", @@VERSION as SqlVersion" &
                                        ", SERVERPROPERTY('Edition') as ServerEdition" &
                                        ", CASE SERVERPROPERTY('EngineEdition') " &
                                           "WHEN 1 THEN 'Personal or Desktop Engine' " &
                                           "WHEN 2 THEN 'Standard' " &
                                           "WHEN 3 THEN 'Enterprise or Developer' " &
                                           "WHEN 4 THEN 'Express' " &
                                           "ELSE 'Other Type ' END AS EngineEdition" &
                                        ", SERVERPROPERTY('InstanceName') as InstanceName" &
                                        ", SERVERPROPERTY('IsFullTextInstalled') AS IsFullTextInstalled" &
                                        ", SERVERPROPERTY('IsIntegratedSecurityOnly') AS IsIntegratedSecurityOnly" &
                                        ", SERVERPROPERTY('IsSingleUser') AS IsSingleUser" &
                                        ", SERVERPROPERTY('LCID') AS LCID" &
                                        ", SERVERPROPERTY('LicenseType') AS LicenseType" &
                                        ", SERVERPROPERTY('NumLicenses') AS NumLicenses" &
                                        ", SERVERPROPERTY('ProcessID') AS ProcessID" &
                                        ", SERVERPROPERTY('ProductVersion') AS ProductVersion" &
                                        ", SERVERPROPERTY('SqlCharSetName') AS SqlCharSetName" &
                                        ", SERVERPROPERTY('SqlSortOrderName') AS SqlSortOrderName" &
                                        ", @@CONNECTIONS AS NumberOfConnections" &
                                        ", @@LANGUAGE AS LanguageName" &
                                        ", GETDATE() AS CurrentTime"

            Dim ds As DataSet = db.ExecuteDataSet(System.Data.CommandType.Text, szSql)

            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then Return ds.Tables(0)
            Return Nothing

        End Function

        ''' <summary>
        ''' Reads the ProductVersion column of that row, or returns an empty string when no row came
        ''' back.
        ''' </summary>
        Public Shared Function GetSqlServerProductVersion(db As Microsoft.Practices.EnterpriseLibrary.Data.Database) As String
            Dim t As DataTable = Data.SQLServerClient.GetSqlServerInfo(db)
            If t Is Nothing OrElse t.Rows.Count = 0 Then Return ""

            Return t.Rows(0)("ProductVersion")
        End Function


        ''' <summary>
        ''' Runs on the caller's open connection without setting a transaction. It must therefore be
        ''' called before a transaction is begun on that connection, as
        ''' UpdateSQLDatabaseFromStreamReader does.
        ''' </summary>
        Public Shared Function GetSqlServerProductVersion(connection As SqlClient.SqlConnection) As String
            Dim sqlDbVersion As String = ""

            Using com As SqlClient.SqlCommand = connection.CreateCommand
                com.CommandText = "SELECT SERVERPROPERTY('ProductVersion') AS ProductVersion"
                sqlDbVersion = com.ExecuteScalar()
            End Using
            Return sqlDbVersion
        End Function

        Public Shared Function GetSqlServerVersionName(db As Microsoft.Practices.EnterpriseLibrary.Data.Database) As String
            Dim szSql As String = "SELECT @@Version AS SqlVersion"

            Return Data.ExecuteScalar(Of String)(db, Nothing, szSql, "")
        End Function

        ''' <summary>
        ''' Uses a 180-second timeout for every step.
        ''' </summary>
        Public Shared Sub DoBulkCopy(db As Microsoft.Practices.EnterpriseLibrary.Data.Database, datTable As DataTable, destinationTableName As String)
            DoBulkCopy(db, datTable, destinationTableName, 180)
        End Sub
        ''' <summary>
        ''' Replaces the whole content of destinationTableName with datTable in one transaction. It
        ''' truncates the table, reseeds the identity when the table has an identity column, and
        ''' then runs SqlBulkCopy with KeepIdentity so the DataTable's own identity values are
        ''' written. A failure rolls all three steps back, leaving the old rows, and is rethrown as
        ''' SystemException. The table name goes into the statements as given, for example
        ''' dbo.Items.
        ''' </summary>
        Public Shared Sub DoBulkCopy(db As Microsoft.Practices.EnterpriseLibrary.Data.Database, datTable As DataTable, destinationTableName As String, commandTimeout As Integer)

            Dim sqlConnection As SqlClient.SqlConnection = Nothing
            Dim trans As SqlClient.SqlTransaction = Nothing

            Try
                ' The SqlConnection is built from the connection string of db, so db must point at
                ' SQL Server.
                sqlConnection = New SqlClient.SqlConnection(db.CreateConnection.ConnectionString)

                sqlConnection.Open()
                trans = sqlConnection.BeginTransaction

                Dim com As SqlClient.SqlCommand = sqlConnection.CreateCommand

                com.CommandTimeout = commandTimeout
                com.Transaction = trans
                com.CommandText = "TRUNCATE TABLE " & destinationTableName
                com.ExecuteNonQuery()


                'reset identity column so next ID written is #1
                com.CommandText = "IF EXISTS (SELECT 1 FROM sys.columns WHERE object_id = OBJECT_ID(N'" & destinationTableName & "') AND is_identity = 1) DBCC CHECKIDENT ( '" & destinationTableName & "', RESEED, 1 ) "
                com.ExecuteNonQuery()


                ' Passing trans puts the copy in the same transaction as the truncate, and
                ' commandTimeout limits the copy as well.
                With New SqlClient.SqlBulkCopy(sqlConnection, SqlClient.SqlBulkCopyOptions.KeepIdentity, trans)
                    .BulkCopyTimeout = commandTimeout
                    .DestinationTableName = destinationTableName
                    .WriteToServer(datTable)
                End With


                trans.Commit()
            Catch ex As Exception
                If Not trans Is Nothing Then
                    trans.Rollback()
                End If
                Throw New SystemException("Bulk Copy failed to commit. " & vbCrLf & ex.Message)
            Finally
                trans = Nothing
                If Not sqlConnection Is Nothing Then
                    sqlConnection.Close()
                    sqlConnection = Nothing
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Returns Guids in single quotes for use in SQL text. Any other value, strings included,
        ''' comes back as its ToString with no quotes, and Nothing raises a NullReferenceException.
        ''' </summary>
        Public Shared Function AddDelimiters(value As Object) As String
            Dim Result As String
            If TypeOf value Is Guid Then
                Result = String.Format("'{0}'", value)
            Else
                Result = value.ToString
            End If
            Return Result
        End Function

#End Region

    End Class

End Class
