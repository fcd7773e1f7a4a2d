Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports Torvovia.WinUI.BaseForms

Imports System
Imports System.IO
Imports System.Data.Common
Imports System.Windows.Forms

Public Class PurgeTableList

#Region "Form Events"

    ''' <summary>
    ''' Initialises a new instance of the PurgeTableList form.
    ''' </summary>
    ''' <param name="sysArgs">Reference to an ISystemArguments object containing database connectivity
    ''' and status information.</param>
    ''' <remarks></remarks>
    ''' 
    Public Sub New()
        ' The parameterless constructor falls back to the shared system arguments.
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()                              'Required by the Windows Form Designer

        ' The check runs after InitializeComponent. Every later handler dereferences mSysArgs, so
        ' a null here would fail only later.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
    End Sub




    ''' <summary>
    ''' Prepares the PurgeTableList form when it is closed.
    ''' </summary>
    ''' <param name="sender">The object which sent this event.</param>
    ''' <param name="e">The event arguments.</param>
    ''' <remarks>This handles the form closed event.</remarks>
    Private Sub PurgeTableList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' These references are released and the form is unregistered, undoing what OpenForm set
        ' up.
        PurgeTableListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing

        Application.Forms.Remove(Me)
    End Sub

    Public Property AllowMultiSelect() As Boolean
        Get
            Return PurgeTableListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            PurgeTableListControl1.AllowMultiSelect = Value
        End Set
    End Property

    Private mSelectMessageID As Long

    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal Value As Long)
            mSelectMessageID = Value
        End Set
    End Property
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Opens the PurgeTableList form.
    ''' </summary>
    ''' <remarks>This displays the form on screen.</remarks>
    Public Sub OpenForm()
        ' Callers should open the form here rather than through Show, so that it is registered and
        ' the list control is initialised before it appears.
        Application.Forms.Add(Me)

        objObjectEvents = mSysArgs.ObjectEvents

        PurgeTableListControl1.Init(mSysArgs)


        LoadListControls()
        Me.Show()
    End Sub

    Public Sub LoadListControls()


    End Sub
#End Region

#Region "OK Or Cancel Clicked"
    Private Sub PurgeTableList_OkClicked() Handles MyBase.OkClicked
        ' A message is sent only when a caller asked for a selection. Resetting the id stops a
        ' repeated OK from sending it twice.
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, PurgeTableListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If

        Me.Close()
    End Sub

#End Region

#Region "Form Loading and Closing"

    ''' <summary>
    ''' Sets the PurgeTableList form icon.
    ''' </summary>
    ''' <param name="sender">The object which sent this event.</param>
    ''' <param name="e">The event arguments.</param>
    ''' <remarks>This handles the form load event.</remarks>
    Private Sub PurgeTableList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Any failure to build the icon is ignored and the form keeps its default icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.PurgeTable).Name), System.Drawing.Bitmap))
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Shows a confirmation message box before closing the PurgeTableList form if any record 
    ''' in the list has been modified.
    ''' </summary>
    ''' <param name="sender">The object which sent this event.</param>
    ''' <param name="e">The event arguments.</param>
    ''' <remarks>This handles the form closing event.</remarks>
    Private Sub PurgeTableList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try

            Dim MsgBoxResult As MsgBoxResult = PurgeTableListControl1.AskToSaveChanges(Me.Text)
            ' Only a Cancel answer keeps the form open. If AskToSaveChanges throws, the error is
            ' shown and the close goes ahead.
            If MsgBoxResult = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Closes the PurgeTableList form when the Cancel button is clicked.
    ''' </summary>
    ''' <remarks>This handles the cancel button clicked event.</remarks>
    Private Sub PurgeTableList_CancelClicked() Handles MyBase.CancelClicked

        Me.Close()

    End Sub

#End Region

    ''' <summary>
    ''' Handles the double click event for rows in the list.
    ''' </summary>
    ''' <param name="sender">The object which raised this event.</param>
    ''' <param name="rowHandle">The grid row handle</param>
    ''' <param name="keyValue">The item link id value</param>
    ''' <remarks></remarks>
    Private Sub PurgeTableListControl1_RecordDoubleClicked(sender As Object, rowHandle As Integer, keyValue As Object) Handles PurgeTableListControl1.RecordDoubleClicked
        ' A double-click acts as OK only in select mode. In list mode it does nothing here.
        If Mode = Application.ListFormMode.SelectMode Then
            PurgeTableList_OkClicked()
        End If
    End Sub

    Private Sub PurgeTableList_ModeChanged(value As Application.ListFormMode) Handles Me.ModeChanged
        PurgeTableListControl1.Mode = Mode
        If value = Application.ListFormMode.SelectMode Then
            Text = "Select " & "Purge Table"
        Else
            Text = "Purge Table" & " List"
        End If
    End Sub

    Private Sub BtnImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnImport.Click
        Dim Dialog As New OpenFileDialog
        Dialog.Title = "Import Purge Tables"
        Dialog.Filter = "XML Data File (*.xml)|*.xml|All Files|*.*"

        If Dialog.ShowDialog() = DialogResult.OK Then
            Try
                Dim MethodResult As IMethodResult = New PurgeTable(mSysArgs).ImportPurgeTableDataSet(Dialog.FileName)
                If MethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    mSysArgs.ShowErr(Me, MethodResult)
                Else
                    ' The list is reloaded only after a successful import, so a failed import
                    ' leaves the grid as it was.
                    Me.PurgeTableListControl1.RefreshData()
                End If
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If

        Dialog = Nothing
    End Sub

    Private Sub BtnExport_Click(sender As Object, e As EventArgs) Handles BtnExport.Click
        Try
            Dim Dialog As New SaveFileDialog
            Dialog.Title = "Export Purge Table"
            Dialog.Filter = "XML Data File (*.xml)|*.xml|All Files|*.*"

            If Dialog.ShowDialog() = DialogResult.OK Then
                PurgeTable.ExportPurgeTableDataSet(mSysArgs, Dialog.FileName)
            End If

            Dialog = Nothing
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub BtnBackupDatabase_Click(sender As Object, e As EventArgs) Handles BtnBackupDatabase.Click
        Dim OutputPath As String = String.Empty

        ' With Shift held, the path is typed rather than browsed, since it names a file on the
        ' server. An empty answer aborts the backup.
        If My.Computer.Keyboard.ShiftKeyDown Then
            OutputPath = Me.InputBoxShow("Backup File:", "Enter Backup file on server.", "", -1, -1)

            If String.IsNullOrEmpty(OutputPath) Then Exit Sub
        Else
            Dim Dialog As New SaveFileDialog
            Dialog.DefaultExt = "bak"
            Dialog.Filter = "Sql Backup Files (*.bak)|*.bak|All Files|*.*"
            Dialog.Title = "Backup Database As"

            If Dialog.ShowDialog() = DialogResult.OK Then
                OutputPath = Dialog.FileName
            Else
                Exit Sub
            End If

            Dialog = Nothing
        End If
        Try
            ' The backup form takes the folder and file name separately. For example,
            ' "D:\Backups\db.bak" becomes "D:\Backups" and "db.bak". A bare file name gives an
            ' empty folder.
            Dim SqlServerFolder As String = Path.GetDirectoryName(OutputPath)
            Dim FileName As String = Path.GetFileName(OutputPath)
            Dim BackupForm As New BackupDatabaseForm(mSysArgs)


            BackupForm.OpenFormAndBackupDatabase(SqlServerFolder, FileName, False)


        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub BtnPurgeDatabase_Click(sender As Object, e As EventArgs) Handles BtnPurgeDatabase.Click
        If Me.MessageBoxShow("Purge Database will delete all transactional data in the database. Are you sure you want to continue?", "Purge Database", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            Try

                ' Allow user to override the DefaultPurgeCommandTimeoutSeconds by holding down shift key.


                If My.Computer.Keyboard.ShiftKeyDown Then

                    ' CInt rounds halves to the nearest even number, so a default of 90 seconds
                    ' shows as 2 minutes and 150 seconds also shows as 2.
                    Dim defaultMinutes As Integer = CInt(PurgeTable.DefaultPurgeCommandTimeoutSeconds / 60)
                    Dim minutes As String = Me.InputBoxShow("Command timeout (Mins)", "Set Purge Table Command Timeout", defaultMinutes.ToString, -1, -1)

                    ' Cancelling or clearing the timeout prompt abandons the purge even though it
                    ' was already confirmed.
                    If String.IsNullOrEmpty(minutes) Then Exit Sub

                    ' The timeout is set on the type, so it stays in force for later purges.
                    ' Entering 5 gives 300 seconds. Non-numeric text makes CInt throw, and a value
                    ' above 35791394 overflows Integer; either lands in the Catch and the purge
                    ' does not run.
                    PurgeTable.DefaultPurgeCommandTimeoutSeconds = CInt(minutes) * 60

                End If


                Using Connection As DbConnection = CType(mSysArgs, IDalvaVanbase).Db.CreateConnection()
                    Connection.Open()

                    Using Transaction As DbTransaction = Connection.BeginTransaction

                        Dim MethodResult As IMethodResult = New PurgeTable(mSysArgs).PurgeDatabase(PurgeTableType.PurgeTableTypeIndex.InventoryTable)

                        If MethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            MessageBoxShowErr(MethodResult.ErrorMessage)
                        Else
                            ' Commit runs only when the purge reports success.
                            Transaction.Commit()

                            MessageBoxShowInfo("Purge Completed.", BtnPurgeDatabase.Text)

                        End If

                    End Using
                End Using
            Catch ex As Exception
                MessageBoxShowErr(ex, Me)
            End Try
        End If
    End Sub


End Class
