Imports DevExpress.Pdf
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
'''  List form to display the PivotReportTemplates
''' </summary>
''' <remarks></remarks>
Public Class PivotReportingTemplateList
    Inherits BaseForms.BaseListForm

    'DECLARATIONS

    Private mSelectMessageID As Long
    Dim _ApplicationIndex As Constants.ApplicationIndex
    'EVENT PROCEDURES

    Public Sub New()
        ' Designer constructor: mSysArgs stays Nothing, and OpenForm, ApplySecurity and the button
        ' handlers all use it, so they need the constructor that takes sysArgs.
        MyBase.New

        InitializeComponent()

    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New

        InitializeComponent()
        'If Me is added to the Forms collection, then the OK and Cancel buttons
        'will work with multiple forms.
        Application.Forms.Add(Me)
        'Check to see if the system arguments are valid
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        'Pass on the system arguments to the objects
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents
        ' Init must run before the grid options below are set on the control.
        With PivotReportingTemplateListControl1
            .Init(sysArgs)
            .ShowGroupByBox = True
            ' Groups start expanded because the group-by box is shown for this list.
            .GridView.OptionsBehavior.AutoExpandAllGroups = True
        End With
        ' Users who are not super admins always get select mode, so OK opens the chosen template
        ' for display instead of closing the list.
        If Not mSysArgs.IsSuperAdminUser Then Mode = Application.ListFormMode.SelectMode

    End Sub

    ''' <summary>
    ''' Closes the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PivotReportingTemplateList_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Close the list controls (required to allow the list controls to
        'perform memory cleanup).
        PivotReportingTemplateListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        ' Undoes the Forms.Add done in the constructor, so OK and Cancel handling stops including
        ' this form.
        Application.Forms.Remove(Me)
    End Sub

    Public Property ShowAddButton As Boolean
        Get
            Return PivotReportingTemplateListControl1.ShowAddButton
        End Get
        Set(value As Boolean)
            PivotReportingTemplateListControl1.ShowAddButton = value
        End Set
    End Property

    Public Property ShowEditButton As Boolean
        Get
            Return PivotReportingTemplateListControl1.ShowEditButton
        End Get
        Set(value As Boolean)
            PivotReportingTemplateListControl1.ShowEditButton = value
        End Set
    End Property

    Public Property ShowDeleteButton As Boolean
        Get
            Return PivotReportingTemplateListControl1.ShowDeleteButton
        End Get
        Set(value As Boolean)
            PivotReportingTemplateListControl1.ShowDeleteButton = value
        End Set
    End Property

    Public Property EnableAutoDataLoading As Boolean
        Get
            Return PivotReportingTemplateListControl1.EnableAutoDataLoading
        End Get
        Set(value As Boolean)
            PivotReportingTemplateListControl1.EnableAutoDataLoading = value
        End Set
    End Property

    Public Sub SetMasterTemplateFilter(masterTemplateID As Integer?)
        PivotReportingTemplateListControl1.MasterTemplateId = masterTemplateID
    End Sub

    Public Property AllowMultiSelect As Boolean
        Get
            Return PivotReportingTemplateListControl1.AllowMultiSelect
        End Get
        Set(value As Boolean)
            PivotReportingTemplateListControl1.AllowMultiSelect = value
        End Set
    End Property

    Public Property SelectMessageId As Long
        Get
            Return mSelectMessageID
        End Get
        Set(value As Long)
            mSelectMessageID = value
        End Set
    End Property

    Public Property ApplicationIndex As Constants.ApplicationIndex
        Get
            Return _ApplicationIndex
        End Get
        Set(value As Constants.ApplicationIndex)
            ' The control is given the same index so that its children use it as well.
            _ApplicationIndex = value
            'Since the form is used for both Super Admins and Admins, we must propagate this from this form to all its children
            Me.PivotReportingTemplateListControl1.ApplicationIndex = value
        End Set
    End Property

    Public Sub OpenForm()
        ' Make sure the lists are open
        LoadListControls()
        ' OpenForm always turns multi-select on, replacing any value set earlier through
        ' AllowMultiSelect.
        Me.PivotReportingTemplateListControl1.AllowMultiSelect = True
        ' Select the initial record
        Me.PivotReportingTemplateListControl1.RefreshData()
        'Apply security
        ApplySecurity()
        ' Display the form
        Show()
    End Sub

    Public Sub LoadListControls()
        Return
    End Sub

    'METHODS
    Private Sub PivotReportingTemplateList_OkClicked() Handles Me.OkClicked
        'If this form has not been opened as a dialog and mSelectMessageID = 0 and the list 
        'belongs to the super admin or admin then the OpenForm method on the child
        'form will be aleady shown and the OK button will hide this form.
        'Handle the OK button click event.
        'It will either start another form as a dialog box or 
        'will send a message back to the parent form.
        If MyBase.Modal Then
            'Make the Modal dialog work.
            MyBase.DialogResult = DialogResult.OK
        ElseIf mSelectMessageID = 0 AndAlso Mode = Application.ListFormMode.SelectMode Then           ' This option is for admin list selections only
            'Validate the selected item.
            Dim lngRecordID As Integer = 0
            Try
                ' With multi-select the key comes back as an IList and only its first entry is
                ' opened; an empty list throws and is reported below.
                If TypeOf PivotReportingTemplateListControl1.SelectedKeyValue Is IList Then
                    lngRecordID = DirectCast(PivotReportingTemplateListControl1.SelectedKeyValue, IList)(0)
                Else
                    lngRecordID = PivotReportingTemplateListControl1.SelectedKeyValue
                End If
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
                Exit Sub
            End Try

            Dim form As PivotReportingDisplayForm = New PivotReportingDisplayForm(mSysArgs)
            form.OpenForm(lngRecordID)
        Else
            ' The Long is read as a Boolean here, so any non-zero message id counts as set.
            If mSelectMessageID Then
                'If the list form was called using an object event, it must
                'send a response to the parent form. Note that this is in addition
                'to handling the OK event above.
                mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, PivotReportingTemplateListControl1.SelectedKeyValue)
                ' Cleared after sending so a later OK cannot send the same reply again, for
                ' example when FormClosing cancels the close below.
                mSelectMessageID = 0
            End If
            MyBase.Close()
        End If
    End Sub

    Private Sub PivotReportingTemplateList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Set form icon
            Using bmp As System.Drawing.Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(PivotReportingTemplate).Name), System.Drawing.Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
            If PivotReport.FormIcon IsNot Nothing Then
                Me.Icon = PivotReport.FormIcon
            End If
        Catch
        End Try
    End Sub

    Private Sub PivotReportingTemplateList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Choosing Cancel in the save prompt keeps the form open; an error in the prompt is
            ' shown and the close goes ahead.
            Dim intRecordSave As MsgBoxResult = PivotReportingTemplateListControl1.AskToSaveChanges(Me.Text)

            'If reply = cancel stop the close
            If intRecordSave = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub PivotReportingTemplateList_CancelClicked() Handles Me.CancelClicked
        'Close the form when the cancel button is clicked.
        MyBase.Close()
    End Sub

    Private Sub PivotReportingTemplateListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles PivotReportingTemplateListControl1.RecordDoubleClicked
        ' A double-click acts as OK only in select mode; in other modes it does nothing here.
        If Me.Mode = Application.ListFormMode.SelectMode Then

            'Call the OK_Click procedure
            Call PivotReportingTemplateList_OkClicked()
        End If
    End Sub

    Private Sub PivotReportingTemplateList_ModeChanged(ByVal value As Application.ListFormMode) Handles MyBase.ModeChanged
        ' The list control follows the form's mode, and the title shows whether the list is for
        ' selecting.
        Me.PivotReportingTemplateListControl1.Mode = Me.Mode

        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Pivot Reporting Template"
        Else
            Me.Text = "Pivot Reporting Template" & " List"
        End If
    End Sub

    Public Sub RefreshData()
        PivotReportingTemplateListControl1.RefreshData()
    End Sub

    Protected Overridable Sub ApplySecurity()
        'Security option: Determine if the user has the access rights to the
        'context menus and drop down menus.
        'Must be done after the form is loaded because this routine checks the
        'mode that this form is in.

        'Check the permission settings for the user
        Dim canAdmin = mSysArgs.IsSuperAdminUser
        ' Import is shown to admins, while export and view-as-user need a super admin.
        Me.BtnTemplateImport.Visible = mSysArgs.IsAdminUser
        Me.BtnTemplateExport.Visible = canAdmin
        Me.BtnTemplateExportSelection.Visible = canAdmin
        Me.BtnViewAsUser.Visible = canAdmin
    End Sub

    ''' <summary>
    ''' ApplySecurity in OpenForm sets this button's visibility again, so a value set before
    ''' OpenForm is overwritten.
    ''' </summary>
    Public Property AllowImport As Boolean
        Get
            Return Me.BtnTemplateImport.Visible
        End Get
        Set(value As Boolean)
            Me.BtnTemplateImport.Visible = value
        End Set
    End Property

    Private Sub BtnTemplateExport_Click(sender As Object, e As EventArgs) Handles BtnTemplateExport.Click
        ExportTemplates(False)
    End Sub


    Private Sub BtnTemplateExportSelection_Click(sender As Object, e As EventArgs) Handles BtnTemplateExportSelection.Click
        ExportTemplates(True)
    End Sub

    Public Sub ExportTemplates(exportSelectedOnly As Boolean)

        ' Export All passes this list to PivotReport.ExportTemplates empty.
        Dim templateIds As New List(Of Integer)

        If exportSelectedOnly Then
            Try

                Dim idList = PivotReportingTemplateListControl1.SelectedKeyValue

                ' A multi-row selection arrives as an IList; an element that CInt cannot convert
                ' throws and is reported by the Catch below.
                If TypeOf (idList) Is IList Then
                    For Each baseId In DirectCast(idList, IList)
                        templateIds.Add(CInt(baseId))
                    Next
                Else
                    ' not really a list - just get the single value
                    Dim baseId = idList
                    ' A single key that is not an Integer, including Nothing, adds no id.
                    If TypeOf (baseId) Is Integer Then
                        templateIds.Add(CInt(baseId))
                    End If
                End If

            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
            If templateIds.Count = 0 Then
                Me.MessageBoxShowInfo("No templates selected", "Export Templates")
                Exit Sub
            End If
        End If

        Dim templateExportResult = PivotReport.ExportTemplates(mSysArgs, templateIds)
        If templateExportResult.Result = IMethodResult.MethodResultStatus.Success Then
            Me.MessageBoxShowInfo("Export Successful", "Export Templates")
        Else
            Me.MessageBoxShowErr(templateExportResult.ErrorMessage)
        End If

    End Sub


    Private Sub BtnTemplateImport_Click(sender As Object, e As EventArgs) Handles BtnTemplateImport.Click

        ImportTemplates()

    End Sub

    Public Overridable Sub ImportTemplates()
        Dim importAsGroups As Boolean = False

        Dim dlResult = MessageBoxShow("Do you want to Import the templates into Groups?",
                                "Import Template Groups?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        ' Cancel leaves before any import; Yes or No only chooses whether templates are imported
        ' into groups.
        Select Case dlResult
            Case DialogResult.Yes
                ' group templates
                importAsGroups = True
            Case DialogResult.No
                ' no groups
                importAsGroups = False
            Case DialogResult.Cancel
                ' exit
                Exit Sub
        End Select

        Try
            Dim importResult As IMethodResult = PivotReport.ImportTemplates(mSysArgs, importAsGroups)
            ' A failed result is shown through ShowErr without throwing, while exceptions from the
            ' import go to the Catch.
            If importResult.Result = IMethodResult.MethodResultStatus.Success Then
                Me.MessageBoxShowInfo("Import Successful", "Import Templates")
            Else
                'Display error message.
                Me.mSysArgs.ShowErr(Me, importResult)
            End If

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Private Sub BtnViewAsUser_Click(sender As Object, e As EventArgs) Handles BtnViewAsUser.Click
        Try

            Dim templateKey = PivotReportingTemplateListControl1.SelectedKeyValue
            ' Nothing selected, so the click does nothing and shows no message.
            If templateKey Is Nothing Then
                Return
            End If

            Dim recordId As Integer
            ' Get first record Id
            If TypeOf templateKey Is IList Then
                ' Only the first selected template opens; an empty list throws and is reported
                ' below.
                recordId = DirectCast(templateKey, IList)(0)
            Else
                recordId = templateKey
            End If

            Dim form As PivotReportingDisplayForm = New PivotReportingDisplayForm(mSysArgs)
            form.OpenForm(recordId)

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public ReadOnly Property GridView As GridView
        Get
            Return PivotReportingTemplateListControl1.GridView
        End Get
    End Property

    Public ReadOnly Property Forms As FormsCollectionClass
        Get
            Return Application.Forms
        End Get
    End Property

    Public Property MasterTemplateId As Integer?
        Get
            Return PivotReportingTemplateListControl1.MasterTemplateId
        End Get
        Set(value As Integer?)
            PivotReportingTemplateListControl1.MasterTemplateId = value
        End Set
    End Property


    ''' <summary>
    '''  Utility procedure: Document to parent form what should happen during edit
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Overridable Sub EditRecord(ByVal sender As Object, ByVal e As EditRecordArguments)
        'Occurs from the list control when the parent form (this form) should launch the detail form
    End Sub

    ''' <summary>
    ''' Forwards to the overridable EditRecord, which does nothing unless a derived form overrides
    ''' it.
    ''' </summary>
    Private Sub PivotReportingTemplateListControl1_EditRecord(ByVal sender As Object, ByVal e As EditRecordArguments) Handles PivotReportingTemplateListControl1.EditRecord
        'Implements class procedure in parent
        EditRecord(sender, e)
    End Sub
End Class
