Imports System.IO
Imports System.ComponentModel
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

''' <summary>
''' Progress window that runs one database backup on a background worker and closes itself when the
''' backup ends. The caller disposes it.
''' </summary>
Public Class BackupDatabaseForm
    Inherits BaseForms.BaseForm

    ''' <summary>
    ''' Filled on the worker thread by BackupDatabase and read in the completion handler. It stays
    ''' empty when no error was reported.
    ''' </summary>
    Private mErrorMessage As String
    Private mdatabaseBackupPath As String
    Private mdefaultBackUpFileName As String

    ''' <summary>
    ''' Open a form and run a database backup using a background worker, please note that this form is not disposed within the code and therefore should be disposed of by the
    ''' calling class.
    ''' </summary>
    ''' <param name="databaseBackupPath">The backup path to save the database in.</param>
    ''' <param name="defaultBackupFileName">The default backup path name.</param>
    ''' <remarks>
    ''' Notes:
    '''  25-Jan-2018  Initial code written.
    ''' </remarks>
    Public Sub OpenFormAndBackupDatabase(ByVal databaseBackupPath As String, ByVal defaultBackUpFileName As String, ByVal modalForm As Boolean)

        'Setup variables.
        mdatabaseBackupPath = databaseBackupPath
        ' Both fields must be set before the worker starts, because DoWork reads them through the
        ' one-argument BackupDatabase.
        mdefaultBackUpFileName = defaultBackUpFileName

        'Start backup worker.
        BackupWorker.RunWorkerAsync()

        'Show form.
        If modalForm Then
            ' The worker is already running. ShowDialog blocks until the completion handler closes
            ' the form, so the backup could not be started after this line.
            Me.ShowDialog() 'Show as modal.
        Else
            Me.Show() 'Show as non-modal.
        End If

    End Sub

    ''' <summary>
    ''' Backup the current database to the database backup folder setup in the app setting object.
    ''' </summary>
    Private Sub BackupWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackupWorker.DoWork

        'Call backup to backup the database and report any errors.
        BackupDatabase(mErrorMessage)

    End Sub

    ''' <summary>
    ''' Show the backup database report if theres an error and also tidy up.
    ''' </summary>
    Private Sub BackupWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackupWorker.RunWorkerCompleted

        ' e.Error holds an exception thrown out of DoWork. mErrorMessage holds a failure that
        ' BackupDatabase reported without throwing.
        If e.Error IsNot Nothing Then
            'Show error.
            mSysArgs.ShowErr(Me, e.Error)
        ElseIf mErrorMessage <> "" Then
            'Show mErrorMessage.
            mSysArgs.ShowErr(Me, mErrorMessage)
        Else
            'Show task completed message.
            MessageBoxShowInfo("Database backup completed successfully", "Backup Database")
        End If

        'Finally close this form.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Store the current database in the database backup path folder with the default name passed in.
    ''' </summary>
    ''' <returns>True if the function was successful, otherwise false.</returns>
    ''' <param name="errorMessage">The error message returned on error.</param>
    Public Function BackupDatabase(ByRef errorMessage As String) As Boolean
        ' Passing False means an existing file with the same name is archived rather than
        ' replaced.
        Return BackupDatabase(errorMessage, mdatabaseBackupPath, mdefaultBackUpFileName, False)
    End Function

    Public Function BackupDatabase(ByRef errorMessage As String, backupPath As String) As Boolean
        Return BackupDatabase(errorMessage, backupPath, mdefaultBackUpFileName, False)
    End Function

    ''' <summary>
    ''' Backup the current database with the chosen filename and path.
    ''' </summary>
    ''' <param name="errorMessage">The error message returned on error.</param>
    ''' <param name="backupPath">The file path to save the backup file to.</param>
    ''' <param name="fileName">The file name.</param>
    ''' <param name="overwriteExistingBackup">Set to true to overwrite the previous backup file or build a new one depending on the date/time.</param>
    ''' <returns>True if the function was successful, otherwise false.</returns>
    ''' <remarks>
    ''' Notes:
    '''  26-Jan-2018  Initial code written.
    '''  09-Feb-2018  Added a datetime to the backup file so that you can save more than one backup a day.
    ''' </remarks>
    Public Function BackupDatabase(ByRef errorMessage As String, backupPath As String, ByVal fileName As String, ByVal overwriteExistingBackup As Boolean) As Boolean

        Dim existingFileInfo As FileInfo

        'Check for no database path.
        If Len(Trim(backupPath)) = 0 Then
            ' Trim turns Nothing into an empty string, so a missing path is caught here as well as
            ' a blank one.
            errorMessage = "Backup path not set, please go to settings and set your database backup path."
            Return False
        End If

        'Set the default file name if blank.
        If String.IsNullOrEmpty(fileName) Then
            ' The minute stamp gives each run its own name unless two backups start in the same
            ' minute.
            fileName = "Database_Backup_" & Now.ToString("yyyy-MM-dd-HHmm") & ".bak"
        End If

        'Build the path
        fileName = Path.Combine(backupPath, fileName)

        If overwriteExistingBackup = False Then
            'Check if the file exists
            existingFileInfo = New System.IO.FileInfo(fileName)
            ' Example: an existing Nightly.bak is moved to Nightly_ followed by its own last-write
            ' stamp in yyyy-MM-dd-HHmm form and .bak, in the same folder.
            If existingFileInfo.Exists Then
                'Move the original file with a .DATE suffixed filename
                Dim archiveFileName As String = Path.GetFileNameWithoutExtension(fileName) + "_" + existingFileInfo.LastWriteTime.ToString("yyyy-MM-dd-HHmm") + ".bak"
                archiveFileName = Path.Combine(backupPath, archiveFileName)
                ' Overwrite is on, so an archive that already carries the same stamp is replaced.
                My.Computer.FileSystem.MoveFile(fileName, archiveFileName, True)
            End If
            existingFileInfo = Nothing
        End If

        'Backup the database and return the result.
        Try
            ' Any exception here becomes errorMessage, so callers see only a False result.
            Return SQLServerClient.BackupDatabaseToDisk(mSysArgs.Db.CreateConnection.ConnectionString, fileName, True, errorMessage)
        Catch ex As Exception
            errorMessage = ex.Message
        End Try
        ' Reached only after an exception.
        Return False

    End Function

    ''' <summary>
    ''' Sets up the form using a system args object.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks>
    ''' Notes:
    '''  25-Jan-2018  Initial code written.
    ''' </remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' This call is required by the designer.
        InitializeComponent()
        ' The completion handler and BackupDatabase both use mSysArgs, so it must be set before a
        ' backup runs.
        mSysArgs = sysArgs
    End Sub

End Class
