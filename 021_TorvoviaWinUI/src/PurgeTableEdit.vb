' An edit form for one PurgeTable record that moves values between the business object held in
' DataObject and four bound editors, tracks unsaved edits, validates and saves. The constructors
' store SysArgs, hook the shared object events, create an empty PurgeTable and register the
' editors. OpenForm or OpenRecord then loads a record, with 0 meaning a new one, fills the editors
' through SetUIData and resets the dirty state. Each editor's Validated event calls UIHasErrors,
' which copies the editors into the business object and shows its validation errors. SaveRecord
' reopens the stored row by OldId, writes the editor values over it and saves. Object events close
' the form when its record is deleted or audited elsewhere.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports Torvovia.WinUI.BaseForms.BaseForm

Partial Public Class PurgeTableEdit
    Inherits BaseForms.BaseEditForm

    Private mListSource             As IFormListHelper
    Private mbFirstFocusSet         As Boolean
    ''' <summary>
    ''' Key of the record on screen, read and written through Id; it stays 0 for a new record until
    ''' a save replaces it with the stored ID, and the object-events handler compares deleted keys
    ''' against it.
    ''' </summary>
    Private mKeyValue               As Object
    ''' <summary>
    ''' Key the record was loaded or last saved under; SaveRecord reopens the stored row by this
    ''' value before writing the editor values onto it.
    ''' </summary>
    Private mOldKeyValue            As Object
    ''' <summary>
    ''' Zero disables the message; otherwise SaveRecord sends it with Id as text after each
    ''' successful save.
    ''' </summary>
    Private mnMessageID             As Integer 'send this message if the record is saved successfuly
    ''' <summary>
    ''' Raised by the Id setter only when the new value differs from the old one under
    ''' Object.Equals; handled below to refresh the tabs.
    ''' </summary>
    Public Event IdChanged(ByVal value As Object)

    'Data fields
    Private mPurgeTableType As Torvovia.Core.PurgeTableType 'Used to store the fields from the related table.
    ''' <summary>
    ''' These three values have no editor; SetUIData fills them from the business object and
    ''' GetUIData writes DeletedDate and ConcurTimeStamp back, while CreatedDateTime only flows from
    ''' object to form.
    ''' </summary>
    Private mdteCreatedDateTime As Date
    Private mdteDeletedDate As Date
    ''' <summary>
    ''' Refreshed from the business object after each successful save, so the next save carries the
    ''' timestamp of the row just written.
    ''' </summary>
    Private mwConcurTimeStamp As Byte()

    ''' <summary>
    ''' AddNew asks CanIMoveOn before discarding edits; the cancel flag is never set here.
    ''' </summary>
    Private Sub PurgeTableEdit_AddButtonClicked(ByRef cancel As Boolean) _
        Handles Me.AddButtonClicked
        Me.AddNew()
    End Sub

    ''' <summary>
    ''' The form closes only after SaveRecord returns True and SaveClosesForm is set; exceptions are
    ''' shown, not rethrown.
    ''' </summary>
    Private Sub PurgeTableEdit_SaveButtonClicked(ByRef cancel As Boolean) _
        Handles Me.SaveButtonClicked
        Try
            If Not Me.SaveRecord Then Exit Sub
            If Me.SaveClosesForm Then Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub PurgeTableEdit_CancelButtonClicked(ByRef cancel As Boolean) _
        Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' CInt turns a Nothing id into 0, so OpenRecord starts a new record; cancel becomes True when
    ''' the open fails.
    ''' </summary>
    Private Sub PurgeTableEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) _
        Handles Me.DoOpenRecord
        cancel = Not Me.OpenRecord(CInt(id))
    End Sub

    ''' <summary>
    ''' Reports failure to the base form through cancel, both when SaveRecord returns False and when
    ''' it throws.
    ''' </summary>
    Private Sub PurgeTableEdit_DoSaveRecord(ByRef cancel As Boolean) _
        Handles Me.DoSaveRecord
        Try
            cancel = Not Me.SaveRecord()
        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any failure loading the image is ignored, leaving the form's default icon.
    ''' </summary>
    Private Sub PurgeTableEdit_Load(sender As Object, e As EventArgs) _
        Handles Me.Load
        Try
            Using bmp As Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(Core.PurgeTable).Name), Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PurgeTableEdit_Shown(sender As Object, e As EventArgs) _
        Handles Me.Shown
        Try
            ' Passes True so the name box gets focus even if focus was already set once.
            Me.FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub PurgeTableEdit_IdChanged(ByVal value As Object) _
        Handles Me.IdChanged
        Try
            Me.BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The close goes ahead only if CanIMoveOn allows it; on refusal both the base flag and
    ''' e.Cancel are set and BaseTabsClose is skipped.
    ''' </summary>
    Private Sub PurgeTableEdit_FormClosing(sender As Object, e As FormClosingEventArgs) _
        Handles Me.FormClosing
        Try
            If Not Me.CanIMoveOn Then
                Me.FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            Else
                e.Cancel = False
            End If
            Me.BaseTabsClose()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Sub New()
        ' Without arguments the shared SysArgsCommon is used.
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, listSource As IFormListHelper)
        MyBase.New()
        ' InitializeComponent must run before NewCommon, because DataBoundControlsInit registers
        ' the editor controls it creates.
        Me.InitializeComponent()
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(businessObject As Core.PurgeTable)
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(businessObject As Core.PurgeTable, listSource As IFormListHelper)
        MyBase.New()
        Me.InitializeComponent()
        ' The passed object supplies only the system arguments here; NewCommon creates DataObject
        ' when none is set.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(sysArgs As ISystemArguments, listSource As IFormListHelper)
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        Me.mSysArgs = sysArgs

        ' objObjectEvents is declared with WithEvents (it has Handles clauses), so assigning it
        ' subscribes evtObjectChanged and evtSendMessage.
        Me.objObjectEvents = sysArgs.ObjectEvents

        If DataObject Is Nothing Then
            DataObject = New Torvovia.Core.PurgeTable(sysArgs)
        End If

        Me.DataBoundControlsInit()
        ' Registered here and removed again in FormClosed.
        Application.Forms.Add(Me)
    End Sub

    Private Sub PurgeTableEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Setting the WithEvents field to Nothing detaches its handlers, so a closed form no
        ' longer reacts to object events.
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

#Region "Properites"
    <Browsable(False)>
    Public Property BusinessObject As Core.PurgeTable
        Get
            ' Returns Nothing when DataObject holds another type; most methods below use the
            ' result without checking it.
            If TypeOf DataObject Is Core.PurgeTable Then
                Return CType(DataObject, Core.PurgeTable)
            Else
                Return Nothing
            End If
        End Get
        Set(value As Core.PurgeTable)
            DataObject = value
        End Set
    End Property

    <Browsable(False)>
    Public Property MessageID As Integer
        Get
            Return mnMessageID
        End Get
        Set(value As Integer)
            mnMessageID = value
        End Set
    End Property

    Public Overrides Property Id As Object
        Get
            Return mKeyValue
        End Get
        Set(value As Object)
            ' Object.Equals copes with Nothing on either side and compares boxed values by type
            ' and value, so a boxed Integer 5 and a boxed Long 5 count as a change.
            Dim changed As Boolean = Not (Object.Equals(mKeyValue, value))
            mKeyValue = value
            If changed Then RaiseEvent IdChanged(value)
        End Set
    End Property

    Public Property PurgeTableName As String
        Get
            Try
                ' An empty editor gives Nothing, and a value that cannot be converted to String
                ' gives "".
                Return CType(TxtPurgeTableName.EditValue, String)
            Catch
                Return ""
            End Try
        End Get
        Set(Value As String)
            ' Nothing and "" are both stored as "" in the editor.
            If String.IsNullOrEmpty(Value) Then
                Me.TxtPurgeTableName.EditValue = ""
            Else
                Me.TxtPurgeTableName.EditValue = Value
            End If
        End Set
    End Property

    Public Property PurgeTablePrimaryKey As String
        Get
            Try
                Return CType(TxtPurgeTablePrimaryKey.EditValue, String)
            Catch
                Return ""
            End Try
        End Get
        Set(Value As String)
            If String.IsNullOrEmpty(Value) Then
                Me.TxtPurgeTablePrimaryKey.EditValue = ""
            Else
                Me.TxtPurgeTablePrimaryKey.EditValue = Value
            End If
        End Set
    End Property

    Public Property PurgeTableTypeID As Integer
        Get
            ' CType turns an empty combo (Nothing) into 0, which PurgeTableType treats as having
            ' no type selected.
            Return CType(CmbPurgeTableTypeID.EditValue, Integer)
        End Get
        Set(Value As Integer)
            Me.CmbPurgeTableTypeID.EditValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily builds one PurgeTableType holding a blank new record, then reloads it only when its
    ''' ID differs from the combo; with the cache at 3 and the combo at 3 nothing is read, and after
    ''' the combo changes to 5 OpenRecord(5) runs. If the open fails the cache is cleared and an
    ''' ApplicationException is thrown, so the next read starts over.
    ''' </summary>
    Public ReadOnly Property PurgeTableType As Torvovia.Core.PurgeTableType
        Get
            'Create a small cache of the selected item
            If mPurgeTableType Is Nothing Then
                mPurgeTableType = New Torvovia.Core.PurgeTableType(mSysArgs)
                mPurgeTableType.AddNew()
            End If

            With mPurgeTableType
                If CType(.ID, Integer) <> PurgeTableTypeID Then
                    'Reopen the record
                    If PurgeTableTypeID = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PurgeTableTypeID)
                        If result.Result <> IMethodResult.MethodResultStatus.NoErrors Then
                            mPurgeTableType = Nothing
                            Throw New ApplicationException("Unable to open PurgeTableType record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mPurgeTableType
        End Get
    End Property


    Public Property SortOrder As Integer
        Get
            Try
                ' Text that does not convert to an Int32 reads as 0.
                Return CType(TxtSortOrder.EditValue, System.Int32)
            Catch
                Return 0
            End Try
        End Get
        Set(Value As Integer)
            Me.TxtSortOrder.EditValue = Value
        End Set
    End Property


    Public Property CreatedDateTime As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property

    Public Property DeletedDate As Date
        Get
            Return mdteDeletedDate
        End Get
        Set(value As Date)
            mdteDeletedDate = value
        End Set
    End Property
    Public Property ConcurTimeStamp As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Used to maintain key values, when they are changed
    ''' </summary>
    ''' <remarks></remarks>
    Public Property OldId As Object
        Get
            Return mOldKeyValue
        End Get
        Set(value As Object)
            mOldKeyValue = value
        End Set
    End Property

#Region "Public Methods"
    Public Sub LoadListControls()
        ' Fills the combo with an extra item at index zero, passing CreatedDateTime, which is why
        ' OpenRecord sets that date first; the selection is then reset to 0, so SetUIData must run
        ' afterwards to show the record's type.
        ControlLoadsModule.CmbPurgeTableTypeIdLoad _
            (mSysArgs, CmbPurgeTableTypeID, Constants.addItemIndex.kAddItemAtIndexZero, Me.CreatedDateTime)
        Me.PurgeTableTypeID = 0
    End Sub

    ''' <summary>Call this if you do not want to use defaults</summary>
    Public Sub OpenForm(ByVal id As Integer)
        ' An empty list, so ApplyDefaultValues has nothing to set for a new record.
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    Public Sub OpenForm(ByVal id As Integer, defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues
        ' On failure the form is closed, the FormClosed cleanup is run directly and the form is
        ' disposed without ever being shown.
        If Not OpenRecord(id) Then
            Me.Close()
            PurgeTableEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Me.Dispose()
            Exit Sub 'Bail out if open failed this will also bail if there were security issues
        End If
        Me.BaseTabsRefresh()
        Me.Show()
    End Sub

    Public Sub AddNew()
        'Prompt if a save is needed if this record is dirty
        If CanIMoveOn() AndAlso OpenRecord(0) Then 'Add a new record, ie OpenRecord(0)
            ' Set after OpenRecord has applied DefaultValues, so these fixed values overwrite any
            ' defaults for the type and sort order; DirtyReset then keeps them from counting as
            ' unsaved edits.
            PurgeTableTypeID = 3
            SortOrder = 100
            DirtyReset()
            FirstFocusSet(True)
        End If
    End Sub

    ''' <summary>
    ''' Opens the record with the given key.
    ''' </summary>
    ''' <param name="Value">Set to 0 to add new record.</param>
    ''' <returns></returns>
    Public Function OpenRecord(ByVal value As Integer) As Boolean
        ' The constructors always create DataObject, so this only trips if it is cleared later.
        If DataObject Is Nothing Then Throw New NullReferenceException("DataObject is not set, call Init first!")

        'Set the record state
        If value = 0 Then
            DataObject.AddNew()
            BaseEditRecordState = BaseEditRecordStateIndex.NewRecord
        Else
            ' On failure the state becomes NoRecord and the editors keep their previous values.
            Dim result As IMethodResult = BusinessObject.OpenRecord(value)
            If result.Result = IMethodResult.MethodResultStatus.NoErrors Then
                BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, result)
                Return False
            End If
        End If

        'Add only UI changes this will trigger dirty flag
        With BusinessObject
            ' Must come before LoadListControls, which passes this date to the combo loader.
            CreatedDateTime = .CreatedDateTime
        End With
        ' The order matters: the combo is loaded and reset to 0, SetUIData shows the record,
        ' defaults apply only to new records, and the key is stored before the dirty flag is reset
        ' so none of these changes count as edits.
        LoadListControls()
        SetUIData()

        If BaseEditRecordState = BaseEditRecordStateIndex.NewRecord Then
            ApplyDefaultValues(Me)
        End If

        ' A new record gets Id and OldId 0 until it is saved.
        Me.Id = value
        Me.OldId = value
        DirtyReset() 'Turn key events off, Reset dirty flag
        ' Runs validation at once so errors show as soon as the record opens; the returned result
        ' is ignored.
        UIHasErrors()

        Return True
    End Function

    ''' <summary>
    ''' Returns False rather than throwing when DataObject is not a PurgeTable.
    ''' </summary>
    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then
            Return False
        Else
            Return BusinessObject.IsNew()
        End If
    End Function


    Public Overrides Function SaveRecord() As Boolean
        'Validate the fields
        Dim result As IMethodResult = FormIsValid()
        ' Validation goes through UIHasErrors, which already copies the editors into the business
        ' object.
        If result.Result <> IMethodResult.MethodResultStatus.NoErrors Then
            mSysArgs.ShowErr(Me, result)
            Return False
        End If

        'Attempt to save the record
        With BusinessObject
            Dim newRecord As Boolean = .IsNew
            ' An existing record is reloaded from storage by OldId, then GetUIData writes the
            ' editors and the form's own ConcurTimeStamp over it, so a save can report, as
            ' ValidationFailed, a row changed elsewhere since it was loaded.
            If .IsNew = False Then
                result = .OpenRecord(OldId)
                If result.Result <> IMethodResult.MethodResultStatus.NoErrors Then
                    mSysArgs.ShowErr(Me, result)
                    Return False
                End If
            End If

            GetUIData()

            ' With nothing changed no save is made, yet the dirty flag is still reset, the message
            ' is still sent and True is returned.
            If .HasChanges = True Then
                result = .SaveRecord()
                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.ValidationFailed
                        'This record was changed by someone else.
                        mSysArgs.ShowErr(Me, result) 'This record was changed by someone else.
                        Return False
                    ' Either answer returns False: OK only opens a second form on the same Id, and
                    ' this form stays open with its edits.
                    Case IMethodResult.MethodResultStatus.Clash
                        'The record we are saving would create duplicate
                        Dim resultDialog As DialogResult = MessageBoxShow _
                            (result.ErrorMessage & vbCrLf & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If resultDialog = Windows.Forms.DialogResult.OK Then
                            'Reopen the record
                            Dim Frm As New PurgeTableEdit(mSysArgs)
                            Frm.OpenForm(Id)
                            Frm.Text = "Re-opened: " & Frm.Text
                            Return False
                        Else
                            Return False
                        End If
                    Case IMethodResult.MethodResultStatus.NoErrors
                        'Ok
                    Case Else
                        mSysArgs.ShowErr(Me, result) 'Some other type of error ocuured
                        Return False
                End Select

                'Update for any changes
                SavingParentRecord = True
                Me.Id = .ID
                ' Example: a new record saved as ID 42 changes Id from 0 to 42, raising IdChanged,
                ' and sets OldId to 42 so the next save reopens row 42.
                Me.OldId = CInt(Me.Id)
                Me.ConcurTimeStamp = .ConcurTimeStamp
                BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If
            'Do not refresh the tabs here

            DirtyReset()

            'Send message
            If mnMessageID <> 0 AndAlso BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString)
            End If
            Return True
        End With
    End Function

    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            ' Without override the focus moves only the first time; any focus error is ignored.
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                TxtPurgeTableName.Focus()
            End If
        Catch ex As Exception
            'Ignore
        End Try
    End Sub

    ''' <summary>
    ''' Clears shown errors, copies the editors into the business object, validates it and shows any
    ''' errors; returns a result carrying the error list, or NoErrors when the list is empty. Every
    ''' Validated handler calls it, so the business object tracks the editors as the user moves
    ''' between fields.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        ErrorsClear()

        If (BusinessObject Is Nothing) Then
            ' The same check appears in FormIsValid; here it also avoids a null reference in
            ' GetUIData.
            Return New MethodResult(IMethodResult.MethodResultStatus.Dirty, "Business Object not set.")
        End If

        GetUIData()

        Dim listResult As List(Of Interfaces.IValidateRecordResult) = BusinessObject.ValidateRecord
        AddErrorsToUI(listResult)
        If listResult.Count > 0 Then
            Return New MethodResult(listResult)
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.NoErrors)
    End Function
#End Region

#Region "UserControls Methods and UI events"

    Private Sub DataBoundControlsInit()
        ' Each name matches one of this form's properties of the same name.
        Me.AddDataBoundControl(TxtPurgeTableName, "PurgeTableName")
        Me.AddDataBoundControl(TxtPurgeTablePrimaryKey, "PurgeTablePrimaryKey")
        Me.AddDataBoundControl(CmbPurgeTableTypeID, "PurgeTableTypeID")
        Me.AddDataBoundControl(TxtSortOrder, "SortOrder")
    End Sub

    Private Sub TxtPurgeTableName_EditValueChanged(sender As Object, e As EventArgs) _
     Handles TxtPurgeTableName.EditValueChanged
        Try
            DirtyChanged() 'Turn on dirty flag
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtPurgeTableName_Validated(sender As Object, e As EventArgs) _
        Handles TxtPurgeTableName.Validated
        UIHasErrors()
    End Sub
    Private Sub TxtPurgeTableName_Validating(sender As Object, e As CancelEventArgs) _
        Handles TxtPurgeTableName.Validating
        ' Runs before TxtPurgeTableName_Validated, so UIHasErrors sees the filled key; if
        ' GetTableNameOnly returns "Orders" the key becomes "OrdersID". A key that is already
        ' filled is never replaced.
        If TxtPurgeTablePrimaryKey.Text.Length <= 0 Then 'Validate only when the 2nd field is empty
            Dim pk As New Core.PurgeTable
            ' Setting the key raises its EditValueChanged, which marks the form dirty.
            PurgeTablePrimaryKey = pk.GetTableNameOnly(PurgeTableName) & "ID"
        End If
    End Sub


    Private Sub TxtPurgeTablePrimaryKey_EditValueChanged(sender As Object, e As EventArgs) _
     Handles TxtPurgeTablePrimaryKey.EditValueChanged
        Try
            DirtyChanged() 'Turn on dirty flag
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtPurgeTablePrimaryKey_Validated(sender As Object, e As EventArgs) _
        Handles TxtPurgeTablePrimaryKey.Validated
        UIHasErrors()
    End Sub


    Private Sub CmbPurgeTableTypeID_EditValueChanged(sender As Object, e As EventArgs) _
     Handles CmbPurgeTableTypeID.EditValueChanged
        Try
            DirtyChanged() 'Turn on dirty flag
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbPurgeTableTypeID_Validated(sender As Object, e As EventArgs) _
        Handles CmbPurgeTableTypeID.Validated
        UIHasErrors()
    End Sub


    Private Sub TxtSortOrder_EditValueChanged(sender As Object, e As EventArgs) _
     Handles TxtSortOrder.EditValueChanged
        Try
            DirtyChanged() 'Turn on dirty flag
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtSortOrder_Validated(sender As Object, e As EventArgs) _
        Handles TxtSortOrder.Validated
        UIHasErrors()
    End Sub


#End Region
#Region "Tabs Control"
    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) _
        Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            Me.BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        Dim strWhichTabToShow As String
        If ShowBaseTabControl = True Then
            strWhichTabToShow = XtraTabCtrlBase.SelectedTabPage.Name
        End If
    End Sub

    Private Sub BaseTabsClose()

    End Sub
#End Region

    ''' <summary>
    ''' Only events for "PurgeTable" are handled. A deletion closes the form when one of the deleted
    ''' keys equals mKeyValue, given as a list or a single value, and an audit closes any open
    ''' PurgeTable form whatever its key. Close passes through FormClosing, so CanIMoveOn can still
    ''' keep the form open; any exception is shown instead of rethrown.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As Interfaces.IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            With Me
                Select Case ObjectType
                    Case "PurgeTable"
                        Select Case Action
                            Case kObjectDeleted
                                If TypeOf Values Is System.Collections.IList Then
                                    Dim KeyId As Integer
                                    For Each KeyId In CType(Values, List(Of Integer))
                                        ' The Integer key is boxed for Equals, so it only matches
                                        ' when Id holds an Integer of the same value.
                                        If mKeyValue.Equals(KeyId) Then
                                            Me.Close()
                                            Exit For
                                        End If
                                    Next
                                Else
                                    Dim KeyId As Integer = CInt(Values)
                                    If mKeyValue.Equals(KeyId) Then
                                        Me.Close()
                                    End If
                                End If
                            Case kObjectAudit
                                Me.Close()
                        End Select
                End Select
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

#Region "Private Methods"
    Private Sub FirstFocusSet()
        ' Focuses the name box only if that has not happened before.
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Returns Dirty when no business object is set; otherwise the result of UIHasErrors.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If (BusinessObject Is Nothing) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Dirty, "Business Object not set.")
        End If

        Return UIHasErrors() 'Any visual errors
    End Function

    ''' <summary>
    ''' Copies editor and hidden-field values into the business object; CreatedDateTime is left out,
    ''' so it never flows back from the form.
    ''' </summary>
    Private Sub GetUIData()
        With BusinessObject
            .PurgeTableName = Me.PurgeTableName
            .PurgeTablePrimaryKey = Me.PurgeTablePrimaryKey
            .PurgeTableTypeID = Me.PurgeTableTypeID
            .SortOrder = Me.SortOrder
            .DeletedDate = Me.DeletedDate
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
    End Sub

    ''' <summary>
    ''' Setting the editor values raises their EditValueChanged events, so callers reset the dirty
    ''' flag afterwards, as OpenRecord does.
    ''' </summary>
    Private Sub SetUIData()
        With BusinessObject
            Me.PurgeTableName = .PurgeTableName
            Me.PurgeTablePrimaryKey = .PurgeTablePrimaryKey
            Me.PurgeTableTypeID = .PurgeTableTypeID
            Me.SortOrder = .SortOrder

            Me.CreatedDateTime = .CreatedDateTime
            Me.DeletedDate = .DeletedDate
            Me.ConcurTimeStamp = .ConcurTimeStamp
        End With
    End Sub
#End Region

End Class
