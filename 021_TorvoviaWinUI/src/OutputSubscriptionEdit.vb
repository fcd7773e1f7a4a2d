' Edits one OutputSubscription record, with a child SubscriptionEditControl holding the
' subscription it belongs to. Construction runs through NewCommon, which stores the system
' arguments, hooks object events, creates an empty business object and registers the data-bound
' controls. OpenForm and AddNew go through OpenRecord, which reloads the list combos, copies the
' record into the controls with SetUIData and sets Id. SaveRecord saves the child control first,
' validates, re-reads the stored record by OldId, copies the controls back with GetUIData and then
' saves any pending schedule process grid edits. The IsLoading flag stops change handlers from
' marking the form dirty or rebuilding controls while a record is loading, and SavingParentRecord
' stops the schedule lists from refreshing while Id changes during a save.
Option Explicit On
Option Strict On

Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTab
Imports Torvovia.Core
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.Interfaces
Imports DevExpress.XtraEditors

''' <summary>
''' Builds on BaseEditForm, which supplies DataObject, record state, default values, dirty tracking
''' (DirtyChanged, DirtyReset, IsDirty, CanIMoveOn) and the Add, Save, Cancel, open and save events
''' handled below.
''' </summary>
Public Class OutputSubscriptionEdit
    Inherits BaseForms.BaseEditForm

#Region " Constructors "

#Region " Public Sub New() "
    ''' <summary>
    ''' Uses the shared BaseBusinessClass.SysArgsCommon as system arguments and passes no list
    ''' source.
    ''' </summary>
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub
#End Region

#Region " Public Sub New(ByVal sysArgs As ISystemArguments) "
    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub
#End Region

#Region " Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper) "
    ''' <summary>
    ''' InitializeComponent has to run before NewCommon, because NewCommon initialises
    ''' SubscriptionEditControl1 and registers designer controls for data binding.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        Me.NewCommon(sysArgs, listSource)
    End Sub
#End Region

#Region " Public Sub New(ByVal businessObject As OutputSubscription) "
    Public Sub New(ByVal businessObject As OutputSubscription)
        Me.New(businessObject, Nothing)
    End Sub
#End Region

#Region " Public Sub New(ByVal businessObject As OutputSubscription, ByVal listSource As IFormListHelper) "
    ''' <summary>
    ''' Only the SysArgs of the given object is passed on; the object itself is not put into
    ''' DataObject by this constructor.
    ''' </summary>
    Public Sub New(ByVal businessObject As OutputSubscription, ByVal listSource As IFormListHelper)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Checked before the cast so that a Nothing argument raises ArgumentNullException naming
        ' the parameter, instead of failing when SysArgs is read.
        If businessObject Is Nothing Then
            Throw New System.ArgumentNullException("businessObject", "businessObject is null.")
        End If


        Me.NewCommon(CType(businessObject, BaseBusinessClass).SysArgs,
                     listSource)
    End Sub
#End Region

#Region " NewCommon "
    Private mListSource As IFormListHelper

    ''' <summary>
    ''' Shared tail of both construction paths; sysArgs must not be Nothing, because it is stored
    ''' and its ObjectEvents is read straight away.
    ''' </summary>
    Private Sub NewCommon(ByVal sysArgs As ISystemArguments,
                          ByVal listSource As IFormListHelper)
        If sysArgs Is Nothing Then
            Throw New System.ArgumentNullException("sysArgs", "sysArgs is null.")
        End If

        Me.mSysArgs = sysArgs
        ' objObjectEvents is the source of the Handles clauses on evtObjectChanged and
        ' evtSendMessage, so assigning it here is what connects those handlers to this form.
        Me.objObjectEvents = sysArgs.ObjectEvents

        ' This object, and all subclasses should set the dataObject variable 
        ' to a strongly typed Business Object class.
        If Me.DataObject Is Nothing Then
            ' An empty OutputSubscription is created only when the base form has no data object
            ' yet, so BusinessObject returns a typed object for all later calls.
            Me.DataObject = New OutputSubscription(sysArgs)
        End If

        Me.MinimumSize = New Size(1050, 768)

        ' With this False a successful save leaves the form open; the Save button handler reads
        ' the flag.
        Me.SaveClosesForm = False

        ' The subscription control gets the same system arguments before any record is opened,
        ' because OpenRecord, SetUIData and SaveRecord all call into it.
        Me.SubscriptionEditControl1.Init(mSysArgs)
        Me.DataBoundControlsInit()

        ' Paired with Application.Forms.Remove in the FormClosed handler.
        Application.Forms.Add(Me)
    End Sub
#End Region

#Region " FormClosed "
    ''' <summary>
    ''' Setting the WithEvents field objObjectEvents to Nothing removes the Handles subscriptions,
    ''' so object events raised after the form has closed are no longer delivered to it.
    ''' </summary>
    Private Sub OutputSubscriptionEdit_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Raising an event on a disposed object 
        'Fix for:  System.ObjectDisposedException 
        Me.objObjectEvents = Nothing
        Me.mListSource = Nothing
        Me.mSysArgs = Nothing

        Application.Forms.Remove(Me)
    End Sub
#End Region

#End Region

#Region " Form Events "

#Region " OutputSubscriptionEdit_AddButtonClicked "
    ''' <summary>
    ''' Goes through AddNew, which does nothing when CanIMoveOn refuses to leave the current record;
    ''' cancel is not changed.
    ''' </summary>
    Private Sub OutputSubscriptionEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        Me.AddNew()
    End Sub
#End Region

#Region " OutputSubscriptionEdit_SaveButtonClicked "
    ''' <summary>
    ''' SaveRecord shows its own error messages, so a False result only leaves the form open;
    ''' SaveClosesForm is False as set in NewCommon, so by default the form stays open after a save.
    ''' </summary>
    Private Sub OutputSubscriptionEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            If Not Me.SaveRecord() Then
                Exit Sub
            End If

            If Me.SaveClosesForm Then
                Me.Close()
            End If

        Catch ex As System.Exception
            mSysArgs.ShowErr(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " OutputSubscriptionEdit_CancelButtonClicked "
    ''' <summary>
    ''' Close raises FormClosing, where CanIMoveOn can still cancel the close.
    ''' </summary>
    Private Sub OutputSubscriptionEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " OutputSubscriptionEdit_DoOpenRecord "
    ''' <summary>
    ''' The id comes in as Object and is converted with CInt; cancel becomes True when OpenRecord
    ''' returns False, and OpenRecord shows the error itself before doing so.
    ''' </summary>
    Private Sub OutputSubscriptionEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        cancel = Not Me.OpenRecord(CInt(id))
    End Sub
#End Region

#Region " OutputSubscriptionEdit_DoSaveRecord "
    ''' <summary>
    ''' An exception is also reported as a cancelled save, so the caller never treats a throwing
    ''' save as successful.
    ''' </summary>
    Private Sub OutputSubscriptionEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not Me.SaveRecord()
        Catch ex As System.Exception
            cancel = True
            mSysArgs.ShowErr(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " OutputSubscriptionEdit_Load "
    ''' <summary>
    ''' The icon is looked up by the class name of OutputSubscription; Using disposes the bitmap
    ''' once the icon has been built, and any failure is swallowed so loading continues with the
    ''' form's current icon.
    ''' </summary>
    Private Sub OutputSubscriptionEdit_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            Using bmp As System.Drawing.Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(OutputSubscription).Name), System.Drawing.Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try
    End Sub
#End Region

#Region " OutputSubscriptionEdit_Shown "
    Private Sub OutputSubscriptionEdit_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            Me.FirstFocusSet(True)
        Catch
        End Try
    End Sub
#End Region

#Region " OutputSubscriptionEdit_IdChanged "
    ''' <summary>
    ''' Raised by the Id setter only when the key really changes, so the base tabs are refreshed
    ''' once per new key.
    ''' </summary>
    Private Sub OutputSubscriptionEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
        Try
            Me.BaseTabsRefresh()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me.Name & "." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " OutputSubscriptionEdit_FormClosing "
    ''' <summary>
    ''' When CanIMoveOn returns False both the base flag FormClosingCancel and e.Cancel are set, so
    ''' the form stays open and the base class can see why; only when leaving is allowed are the
    ''' schedule list and criteria control closed.
    ''' </summary>
    Private Sub OutputSubscriptionEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not Me.CanIMoveOn() Then
                Me.FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If

            e.Cancel = False

            Me.BaseTabsClose()
            Me.GenericReportCriteriaControl1.Close()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me.Name & "." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#End Region

#Region " Events "
    ''' <summary>
    ''' Raised from the Id setter when Object.Equals finds the old and new keys different; this form
    ''' handles it itself in OutputSubscriptionEdit_IdChanged.
    ''' </summary>
    Public Event IdChanged(ByVal value As Object)
#End Region

#Region " Custom Properties "

#Region " BusinessObject As OutputSubscription "
    ''' <summary>
    ''' Returns Nothing when DataObject holds anything other than an OutputSubscription; the setter
    ''' stores the value without a type check.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property BusinessObject() As OutputSubscription
        Get
            If TypeOf Me.DataObject Is OutputSubscription Then
                Return DirectCast(Me.DataObject, OutputSubscription)
            Else
                Return Nothing
            End If
        End Get
        Set(value As OutputSubscription)
            Me.DataObject = value
        End Set
    End Property
#End Region

#Region " MessageID "
    ''' <summary>
    ''' When nonzero, a successful SaveRecord sends this id through ObjectEvents.SendMessage with
    ''' the record Id as text.
    ''' </summary>
    Private mnMessageID As Integer
    <System.ComponentModel.Browsable(False)>
    Public Property MessageID() As Integer
        Get
            Return Me.mnMessageID
        End Get
        Set(ByVal Value As Integer)
            Me.mnMessageID = Value
        End Set
    End Property
#End Region

#Region " Id "
    Private mKeyValue As Object
    ''' <summary>
    ''' The setter stores the key before raising IdChanged, so handlers read the new Id; for example
    ''' a change from boxed 0 to boxed 42 raises the event once, while setting 42 again does not.
    ''' blIsNewRecord holds Not IsNew, so the status panel and Processes tab are shown only for a
    ''' stored record, and this visibility is updated on every set, changed or not.
    ''' </summary>
    Public Overloads Overrides Property Id() As Object
        Get
            Return Me.mKeyValue
        End Get
        Set(ByVal Value As Object)
            Dim changed As Boolean = (Not Object.Equals(Me.mKeyValue,
                                                        Value))

            Me.mKeyValue = Value

            If changed Then
                RaiseEvent IdChanged(Value)
            End If

            Dim blIsNewRecord As Boolean = Not Me.IsNew

            Me.PanelControlStatus.Visible = blIsNewRecord
            Me.XtraTabPageProcesses.PageVisible = blIsNewRecord
        End Set
    End Property
#End Region

#Region " ReportCriteriaControlFilterArgumentID As Guid"
    ''' <summary>
    ''' EditValue is Nothing when nothing is selected, and Return Nothing from a Guid property
    ''' yields Guid.Empty, so no selection reads as Guid.Empty.
    ''' </summary>
    Public Property ReportCriteriaControlFilterArgumentID() As Guid
        Get
            Dim value As Object = Me.CmbReportCriteriaControlFilterArgumentID.EditValue

            If value Is Nothing Then
                Return Nothing
            End If

            Return CType(value, Guid)
        End Get
        Set(ByVal value As Guid)
            Me.CmbReportCriteriaControlFilterArgumentID.EditValue = value
        End Set
    End Property
#End Region

#Region " ReportCriteriaControlFilterArgument As ReportCriteriaControlFilterArgument "
    ''' <summary>
    ''' Cached ReportCriteriaControlFilterArgument record, kept in step with the combo's selected ID
    ''' by the property below.
    ''' </summary>
    Private mReportCriteriaControlFilterArgument As ReportCriteriaControlFilterArgument
    ''' <summary>
    ''' Lazily creates the record with AddNew, then re-syncs it whenever its ID differs from the
    ''' combo: Guid.Empty gives a fresh AddNew, any other value reopens that record. On a failed
    ''' open the cache is cleared before throwing, so the next read starts over; the With block
    ''' still holds the old reference, which is why ClassNameAsWords can be read for the message
    ''' after the field is set to Nothing.
    ''' </summary>
    Public ReadOnly Property ReportCriteriaControlFilterArgument() As ReportCriteriaControlFilterArgument
        Get
            If mReportCriteriaControlFilterArgument Is Nothing Then
                mReportCriteriaControlFilterArgument = New ReportCriteriaControlFilterArgument(Me.mSysArgs)
                mReportCriteriaControlFilterArgument.AddNew()
            End If

            With mReportCriteriaControlFilterArgument

                If CType(.ID, Guid) <> Me.ReportCriteriaControlFilterArgumentID Then

                    If Me.ReportCriteriaControlFilterArgumentID = Guid.Empty Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(Me.ReportCriteriaControlFilterArgumentID)
                        If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                            mReportCriteriaControlFilterArgument = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mReportCriteriaControlFilterArgument
        End Get
    End Property
#End Region

#Region " DeliveryMethodId As Integer "
    ''' <summary>
    ''' CInt of a Nothing EditValue gives 0. The setter also moves the Send To tab control to the
    ''' page for the new method.
    ''' </summary>
    Public Property DeliveryMethodId() As Integer
        Get
            Return CInt(Me.RadioGroupDeliveryMethodId.EditValue)
        End Get
        Set(ByVal value As Integer)
            Me.RadioGroupDeliveryMethodId.EditValue = value
            Me.XtraTabControlSendTo_SelectedTabRefresh()
        End Set
    End Property
#End Region

#Region " DeliveryMethod As DeliveryMethod "
    Private mDeliveryMethod As DeliveryMethod
    ''' <summary>
    ''' Same lazy cache-and-resync rule as ReportCriteriaControlFilterArgument, keyed by Integer: 0
    ''' means no selection and gives AddNew, any other id is opened, and a failed open clears the
    ''' cache and throws.
    ''' </summary>
    Public ReadOnly Property DeliveryMethod() As DeliveryMethod
        Get
            If mDeliveryMethod Is Nothing Then
                mDeliveryMethod = New DeliveryMethod(Me.mSysArgs)
                mDeliveryMethod.AddNew()
            End If

            With mDeliveryMethod
                If CInt(.ID) <> Me.DeliveryMethodId Then

                    If Me.DeliveryMethodId = 0 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(Me.DeliveryMethodId)
                        If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                            mDeliveryMethod = Nothing
                            Throw New System.ApplicationException("Unable to open DeliveryMethod record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mDeliveryMethod
        End Get
    End Property
#End Region

#Region " SubscriberFilterMatchData As String "
    ''' <summary>
    ''' The grid holds one row per subscriber query column (first column) with the chosen filter
    ''' name (second column); the getter serialises that DataTable with ToXmlString and returns an
    ''' empty string when there is no data source or anything throws.
    ''' </summary>
    Public Property SubscriberFilterMatchData() As String
        Get
            Try
                With Me.GridControlSubscrQryMatch
                    If .DataSource Is Nothing Then
                        Return String.Empty
                    Else
                        Return CType(.DataSource, DataTable).ToXmlString
                    End If
                End With

            Catch ex As System.Exception
                Return String.Empty
            End Try
        End Get
        Set(ByVal value As String)

            ' The setter only fills rows that already exist, so GridControlSubscrQryRefresh has to
            ' build the grid from the current query first; SetUIData keeps that order. Stored
            ' entries for columns the query no longer returns are dropped.
            If Not String.IsNullOrEmpty(value) Then

                With Me.GridControlSubscrQryMatch
                    If .DataSource IsNot Nothing Then

                        Dim dtMatchData As DataTable = OutputSubscription.GetSubscriberFilterMatchDataTable(value)

                        For Each row As DataRow In CType(.DataSource, DataTable).Rows
                            Dim colName As String = CStr(row.Item(0))
                            Dim rows() As DataRow
                            ' Single quotes are doubled for the DataTable.Select filter, so a
                            ' column named O'Neil becomes [Column Name]='O''Neil'; only the first
                            ' matching row is used, and grid rows without a match keep their
                            ' default empty filter name.
                            rows = dtMatchData.Select(
                                String.Concat(
                                    "[Column Name]='",
                                    colName.Replace("'", "''"), "'"
                                )
                            )

                            If rows.Length > 0 Then
                                row.Item(1) = rows(0).Item(1)
                            End If
                        Next

                    End If

                End With
            End If
        End Set
    End Property
#End Region

#Region " SubscriberColumnAppendFilename As String "
    Public Property SubscriberColumnAppendFilename() As String
        Get
            Try
                ' CType of a Nothing EditValue gives Nothing, so with no selection this returns
                ' Nothing rather than an empty string; only a failed conversion returns
                ' String.Empty.
                Return CType(Me.CmbSubscriberColumnAppendFilename.EditValue, String)
            Catch ex As System.Exception
                Return String.Empty
            End Try
        End Get
        Set(ByVal value As String)
            Me.CmbSubscriberColumnAppendFilename.EditValue = value
        End Set
    End Property
#End Region

#Region " SubscriberColumnEmailAddress As String "
    Public Property SubscriberColumnEmailAddress() As String
        Get
            Try
                ' Same conversion rule as SubscriberColumnAppendFilename: Nothing stays Nothing
                ' and only a failed cast returns String.Empty.
                Return CType(Me.CmbSubscriberColumnEmailAddress.EditValue, String)
            Catch ex As System.Exception
                Return String.Empty
            End Try
        End Get
        Set(ByVal value As String)
            Me.CmbSubscriberColumnEmailAddress.EditValue = value
        End Set
    End Property
#End Region

#Region " DataFormatId As Integer "
    Public Property DataFormatId() As Integer
        Get
            Return CInt(Me.RadioGroupDataMethod.EditValue)
        End Get
        Set(ByVal value As Integer)
            Me.RadioGroupDataMethod.EditValue = value
        End Set
    End Property
#End Region

#Region " DataFormat As CriteriaMethod "
    Private mDataFormat As CriteriaMethod
    ''' <summary>
    ''' Same lazy cache-and-resync rule as DeliveryMethod, keyed by DataFormatId with 0 meaning no
    ''' selection.
    ''' </summary>
    Public ReadOnly Property DataFormat() As CriteriaMethod
        Get
            If mDataFormat Is Nothing Then
                mDataFormat = New CriteriaMethod(Me.mSysArgs)
                mDataFormat.AddNew()
            End If

            With mDataFormat
                If CInt(.ID) <> Me.DataFormatId Then

                    If Me.DataFormatId = 0 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(Me.DataFormatId)
                        If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                            mDataFormat = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mDataFormat
        End Get
    End Property
#End Region

#Region " DeliveryFormatId As Integer "
    Public Property DeliveryFormatId() As Integer
        Get
            Return CInt(Me.CmbDeliveryFormatId.EditValue)
        End Get
        Set(ByVal value As Integer)
            Me.CmbDeliveryFormatId.EditValue = value
        End Set
    End Property
#End Region

#Region " DeliveryFormat As DeliveryFormat "
    Private mDeliveryFormat As DeliveryFormat
    ''' <summary>
    ''' Same lazy cache-and-resync rule as DeliveryMethod, keyed by DeliveryFormatId.
    ''' </summary>
    Public ReadOnly Property DeliveryFormat() As DeliveryFormat
        Get
            If mDeliveryFormat Is Nothing Then
                mDeliveryFormat = New DeliveryFormat(Me.mSysArgs)
                mDeliveryFormat.AddNew()
            End If

            With mDeliveryFormat
                If CInt(.ID) <> Me.DeliveryFormatId Then

                    If Me.DeliveryFormatId = 0 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(Me.DeliveryFormatId)
                        If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                            mDeliveryFormat = Nothing
                            Throw New System.ApplicationException("Unable to open DeliveryFormat record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mDeliveryFormat
        End Get
    End Property
#End Region

#Region " FilenameFormat As String "
    ''' <summary>
    ''' The getter maps Nothing to an empty string, so FileNameSet can read Length without a null
    ''' check; the setter stores "" for both Nothing and an empty value.
    ''' </summary>
    Public Property FilenameFormat() As String
        Get
            Try
                If Me.TxtFilenameFormat.EditValue Is Nothing Then
                    Return String.Empty
                Else
                    Return CType(Me.TxtFilenameFormat.EditValue, String)
                End If
            Catch ex As System.Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.TxtFilenameFormat.EditValue = ""
            Else
                Me.TxtFilenameFormat.EditValue = value
            End If
        End Set
    End Property
#End Region

#Region " DeliveryPath As String "
    ''' <summary>
    ''' Unlike the other text getters this one has no Try, so a failed conversion reaches the
    ''' caller; the setter normalises Nothing to "".
    ''' </summary>
    Public Property DeliveryPath() As String
        Get
            Return CType(Me.rsDirLookUpDeliveryPath.EditValue, String)
        End Get
        Set(ByVal value As String)
            With Me.rsDirLookUpDeliveryPath
                If String.IsNullOrEmpty(value) Then
                    .EditValue = ""
                Else
                    .EditValue = value
                End If
            End With
        End Set
    End Property
#End Region

#Region " EmailAddress As String "
    Public Property EmailAddress() As String
        Get
            Try
                Return CType(Me.TxtEmailAddress.EditValue, String)
            Catch ex As System.Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.TxtEmailAddress.EditValue = ""
            Else
                Me.TxtEmailAddress.EditValue = value
            End If
        End Set
    End Property
#End Region

#Region " SubscriberQuery As String "
    ''' <summary>
    ''' Setting the text raises MemoEditSubscriberQuery_EditValueChanged, which returns at once
    ''' while IsLoading is True, so SetUIData refreshes the query-driven controls itself.
    ''' </summary>
    Public Property SubscriberQuery() As String
        Get
            Try
                Return CType(Me.MemoEditSubscriberQuery.EditValue, String)
            Catch ex As System.Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.MemoEditSubscriberQuery.EditValue = ""
            Else
                Me.MemoEditSubscriberQuery.EditValue = value
            End If
        End Set
    End Property
#End Region

#Region " DeliveryStatusId As Integer "
    Public Property DeliveryStatusId() As Integer
        Get
            Return CInt(Me.CmbDeliveryStatusId.EditValue)
        End Get
        Set(ByVal value As Integer)
            Me.CmbDeliveryStatusId.EditValue = value
        End Set
    End Property
#End Region

#Region " DeliveryStatus As DeliveryStatus "
    Private mDeliveryStatus As DeliveryStatus
    ''' <summary>
    ''' Same lazy cache-and-resync rule as DeliveryMethod, keyed by DeliveryStatusId.
    ''' </summary>
    Public ReadOnly Property DeliveryStatus() As DeliveryStatus
        Get
            If mDeliveryStatus Is Nothing Then
                mDeliveryStatus = New DeliveryStatus(Me.mSysArgs)
                mDeliveryStatus.AddNew()
            End If

            With mDeliveryStatus
                If CInt(.ID) <> Me.DeliveryStatusId Then

                    If Me.DeliveryStatusId = 0 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(Me.DeliveryStatusId)
                        If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                            mDeliveryStatus = Nothing
                            Throw New System.ApplicationException("Unable to open DeliveryStatus record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mDeliveryStatus
        End Get
    End Property
#End Region

#Region " Information As String "
    Public Property Information() As String
        Get
            Try
                Return CType(Me.MEdtInformation.EditValue, String)
            Catch ex As System.Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.MEdtInformation.EditValue = ""
            Else
                Me.MEdtInformation.EditValue = value
            End If
        End Set
    End Property
#End Region

#Region " DeletedDate As DateTime "
    ''' <summary>
    ''' Kept on the form rather than in a control; SetUIData copies it from the business object and
    ''' GetUIData writes it back, so it passes through unchanged.
    ''' </summary>
    Private mdteDeletedDate As DateTime
    Public Property DeletedDate() As DateTime
        Get
            Return Me.mdteDeletedDate
        End Get
        Set(ByVal value As DateTime)
            Me.mdteDeletedDate = value
        End Set
    End Property
#End Region

#Region " CreatedDateTime As DateTime "
    ''' <summary>
    ''' Set from the business object by OpenRecord before LoadListControls and passed to each
    ''' ControlLoadsModule loader along with the control to fill.
    ''' </summary>
    Private mdteCreatedDateTime As DateTime
    Public Property CreatedDateTime() As DateTime
        Get
            Return Me.mdteCreatedDateTime
        End Get
        Set(ByVal value As DateTime)
            Me.mdteCreatedDateTime = value
        End Set
    End Property
#End Region

#Region " ConcurTimeStamp As Byte() "
    ''' <summary>
    ''' Copied from the business object by SetUIData and after each successful save, and written
    ''' back by GetUIData before the next save.
    ''' </summary>
    Private mwConcurTimeStamp() As Byte
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return Me.mwConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            Me.mwConcurTimeStamp = value
        End Set
    End Property
#End Region

#Region " OldId As Object "
    ''' <summary>
    ''' The key of the record as last opened or saved; SaveRecord reopens the stored record by this
    ''' key before copying the controls into it.
    ''' </summary>
    Private mOldKeyValue As Object
    Public Property OldId() As Object
        Get
            Return Me.mOldKeyValue
        End Get
        Set(ByVal Value As Object)
            Me.mOldKeyValue = Value
        End Set
    End Property
#End Region

#End Region

#Region " Methods "

#Region " Custom Methods "

#Region " cmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID "
    ''' <summary>
    ''' Refills the filter argument combo for the report criteria control of the chosen process.
    ''' Only a process whose SubscriptionTypeId is ReportingType is cast to
    ''' BaseReportCriteriaControl; any other type loads with Guid.Empty. The selection is then reset
    ''' to Guid.Empty, so changing the process always clears an earlier choice.
    ''' </summary>
    Private Sub cmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID()
        With Me.SubscriptionEditControl1
            If .RadProcess Is Nothing Then
                Exit Sub
            End If

            Dim rptCriteriaControlId As Guid

            If .RadProcess.SubscriptionTypeId = Constants.SubscriptionTypeIndex.ReportingType Then
                rptCriteriaControlId = CType(.RadProcess, BaseReportCriteriaControl).ReportCriteriaControlID
            Else
                rptCriteriaControlId = Guid.Empty
            End If

            ControlLoadsModule.CmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID(Me.mSysArgs, Me.CmbReportCriteriaControlFilterArgumentID, rptCriteriaControlId, Constants.addItemIndex.WithBlank, Me.CreatedDateTime)
            Me.ReportCriteriaControlFilterArgumentID = Guid.Empty

        End With
    End Sub
#End Region

#Region " LoadListControls "
    ''' <summary>
    ''' Both combos are reloaded with a blank item and reset to 0, so callers have to apply real
    ''' values afterwards; OpenRecord does this by calling SetUIData next.
    ''' </summary>
    Public Sub LoadListControls()
        ControlLoadsModule.CmbDeliveryFormatIdLoad(Me.mSysArgs, Me.CmbDeliveryFormatId, Constants.addItemIndex.WithBlank, Me.CreatedDateTime)
        Me.DeliveryFormatId = 0

        ControlLoadsModule.CmbDeliveryStatusIdLoad(Me.mSysArgs, Me.CmbDeliveryStatusId, Constants.addItemIndex.WithBlank, Me.CreatedDateTime)
        Me.DeliveryStatusId = 0

        cmbRadProcessObjectsLoad()
    End Sub
#End Region

#Region " CmbRadProcessObjectsLoad "
    ''' <summary>
    ''' Scans the assembly returned by GetCallingAssembly, which with LoadListControls as caller is
    ''' this form's own assembly, for classes implementing an interface named IRadProcessObject.
    ''' Each match is created through its parameterless constructor, and those with a non-empty name
    ''' are written to the trace output as "ID: name"; no control is filled here.
    ''' </summary>
    Private Sub cmbRadProcessObjectsLoad()
        Dim types() As Type = Reflection.Assembly.GetCallingAssembly.GetTypes
        Dim query = From m As Type In types
                    Where m.IsClass AndAlso Not m.GetInterface("IRadProcessObject") Is Nothing

        For Each t As Type In query
            Dim obj As IRadProcessObject = TryCast(Activator.CreateInstance(t), IRadProcessObject)
            If obj.RadProcessName.Length > 0 Then
                Diagnostics.Trace.WriteLine(obj.RadProcessID.ToString & ": " & obj.RadProcessName)
            End If
        Next

    End Sub
#End Region

#End Region

#Region " UserDefined Methods "

#Region " OpenForm "
    ''' <summary>
    ''' Opens with an empty list of default values; defaults are only applied when the id is 0.
    ''' </summary>
    Public Overloads Sub OpenForm(ByVal id As Integer)
        Me.OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' On failure the form closes, runs its FormClosed cleanup directly and disposes itself, so a
    ''' caller must not use the instance after a failed OpenForm. On success it is shown modelessly.
    ''' </summary>
    Public Overloads Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues

        If Not Me.OpenRecord(id) Then
            Me.Close()
            OutputSubscriptionEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Me.Dispose()
        Else
            Me.BaseTabsRefresh()
            Me.Show()
        End If
    End Sub
#End Region

#Region " AddNew "
    ''' <summary>
    ''' Nothing happens when CanIMoveOn refuses to leave the current record. After OpenRecord(0) the
    ''' schedule list is refreshed for the unsaved key, and DirtyReset runs after that refresh.
    ''' </summary>
    Public Overloads Sub AddNew()
        If Not CanIMoveOn() Then
            Exit Sub
        End If

        If Me.OpenRecord(0) Then
            TabPageScheduleProcessRefresh()
            DirtyReset()
            FirstFocusSet(True)
        End If
    End Sub
#End Region

#Region " OpenRecord "
    ''' <summary>
    ''' Sets IsLoading first so the change handlers skip dirty marking and control rebuilding while
    ''' values are copied in. An id of 0 starts a new record; any other id is opened, and on failure
    ''' the state becomes NoRecord, IsLoading is cleared and the error is shown before returning
    ''' False.
    ''' </summary>
    Public Overloads Function OpenRecord(ByVal value As Integer) As Boolean
        Me.IsLoading = True

        If Me.DataObject Is Nothing Then
            Throw New System.NullReferenceException("DataObject is not set, call Init first!")
        End If

        If value = 0 Then
            Me.DataObject.AddNew()
            Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord
            ' The child subscription starts as a new Report subscription; DirtyReset is called
            ' after setting SubscriptionTypeId as well, so a blank new record does not count as
            ' changed.
            With Me.SubscriptionEditControl1
                .DirtyReset()
                .AddNew()
                .SubscriptionTypeId = Constants.SubscriptionTypeIndex.Report
                .DirtyReset()
            End With
        Else
            Dim methodResult As IMethodResult = Me.BusinessObject.OpenRecord(value)
            If methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NoRecord
                Me.IsLoading = False
                mSysArgs.ShowErr(Me, methodResult)
                Return False
            End If
        End If

        ' CreatedDateTime has to be set before LoadListControls, which passes it to the list
        ' loaders, and the lists have to be filled before SetUIData selects values in them.
        Me.CreatedDateTime = Me.BusinessObject.CreatedDateTime
        Me.LoadListControls()
        Me.SetUIData()

        ' Default values apply to new records only, after SetUIData so they overwrite the blank
        ' values.
        If Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            MyBase.ApplyDefaultValues(Me)
        End If

        ' Setting Id raises IdChanged and updates the status panel and Processes tab visibility;
        ' OldId records the key that SaveRecord reopens.
        Me.Id = value
        Me.OldId = value

        Me.IsLoading = False
        Me.DirtyReset()

        ' Validation runs here so that invalid fields are marked as soon as the record is shown;
        ' its result does not affect the return value.
        Dim result As IMethodResult = Me.UIHasErrors

        Me.XtraTabCtrl.SelectedTabPage = XtraTabPageFilterBy

        Return True
    End Function
#End Region

#Region " IsNew "
    ''' <summary>
    ''' With no typed business object the form reports a stored record, so the Id setter then shows
    ''' the status panel and Processes tab.
    ''' </summary>
    Public Overrides Function IsNew() As Boolean
        If Me.BusinessObject Is Nothing Then
            Return False
        Else
            Return Me.BusinessObject.IsNew
        End If
    End Function
#End Region

#Region " SaveRecord "
    ''' <summary>
    ''' Order matters: the child subscription is saved first so its Id can be stored on this record,
    ''' then the form is validated, the stored record is reopened by OldId, the controls are copied
    ''' into it and it is saved; schedule process grid edits are saved last, once the record has a
    ''' key.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        With Me.SubscriptionEditControl1
            If .BusinessObject.HasChanges Then
                If Not .SaveRecord() Then
                    Return False
                End If
            End If

            ' Copied even when the child had no changes, so a new output subscription always takes
            ' the child's current Id.
            Me.BusinessObject.SubscriptionId = CInt(.Id)
        End With

        ' FormIsValid runs UIHasErrors, which itself calls GetUIData, so the business object
        ' already holds the form values at this point.
        Dim methodResult As IMethodResult = Me.FormIsValid

        If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
            Me.mSysArgs.ShowErr(Me, methodResult)
            Return False
        End If

        With Me.BusinessObject
            Dim bIsNewRecord As Boolean = .IsNew

            ' A stored record is re-read from storage before GetUIData overwrites it with the
            ' form's values. Because GetUIData also writes the form's ConcurTimeStamp, the save
            ' carries the timestamp from when the record was loaded or last saved, not the one
            ' just re-read.
            If Not .IsNew Then
                methodResult = .OpenRecord(Me.OldId)
                If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                    Me.mSysArgs.ShowErr(Me, methodResult)
                    Return False
                End If
            End If

            Me.GetUIData()

            ' Without changes no save call is made, but pending schedule process grid edits below
            ' are still saved.
            If .HasChanges Then
                methodResult = .SaveRecord()
                Select Case methodResult.Result
                    Case IMethodResult.MethodResultStatus.Failed
                        Me.mSysArgs.ShowErr(Me, methodResult)
                        Return False
                    ' On DuplicateKey with OK, a second form is opened on the same Id. This method
                    ' then returns False, as on Cancel.
                    Case IMethodResult.MethodResultStatus.DuplicateKey
                        Dim reopen As Windows.Forms.DialogResult

                        reopen = Me.MessageBoxShow(methodResult.ErrorMessage & vbNewLine & _
                                                   "Re-open this record now?",
                                                   Me.Text,
                                                   Windows.Forms.MessageBoxButtons.OKCancel,
                                                   Windows.Forms.MessageBoxIcon.Question
                                                  )

                        If reopen = Windows.Forms.DialogResult.OK Then
                            Dim frm As OutputSubscriptionEdit

                            ' The new form uses the same system arguments; OpenForm shows it or
                            ' disposes it on failure, and clearing frm only drops the local
                            ' reference, since a shown form stays open.
                            frm = New OutputSubscriptionEdit(Me.mSysArgs)
                            frm.OpenForm(CInt(Me.Id))
                            frm.Text = "Re-opened: " & frm.Text
                            frm = Nothing
                        End If
                        Return False

                    Case IMethodResult.MethodResultStatus.Success
                        'No probs.
                    Case Else
                        Me.mSysArgs.ShowErr(Me, methodResult)
                        Return False
                End Select

                ' SavingParentRecord is True while Id changes, because the Id setter raises
                ' IdChanged and the schedule list refresh methods skip their work while this flag
                ' is set and their grid is editable.
                Me.SavingParentRecord = True
                Me.Id = .ID
                Me.OldId = CInt(Me.Id)
                Me.ConcurTimeStamp = .ConcurTimeStamp

                Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                Me.SavingParentRecord = False
            End If

            If ShowBaseTabControl Then
                Dim nonDirtyControlName As String = String.Empty
            End If

            ' Grid rows get the parent key before HandleGridSave; a failed grid save returns False
            ' although the output subscription itself is already saved by then.
            With Me.ScheduleProcessListControl1
                If .GridEditable And .HasChanges Then
                    'save any unsaved events. 
                    .PopulateParentKeyColumnData(Me.Id)
                    If Not .HandleGridSave Then
                        Return False
                    End If
                End If
            End With


            Me.DirtyReset()

        End With

        ' Sent only when a message id was set and the business object's system arguments have an
        ' ObjectEvents instance; the message text is the saved Id.
        If Not Me.mnMessageID = 0 AndAlso
           Not CType(Me.BusinessObject, BaseBusinessClass).SysArgs.ObjectEvents Is Nothing Then
            CType(Me.BusinessObject, BaseBusinessClass).SysArgs.ObjectEvents.SendMessage(Me.mnMessageID, Me.Id.ToString)
        End If

        Return True
    End Function
#End Region

#Region " FirstFocusSet "
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Only sets mbFirstFocusSet to True; after any call the flag is True, whether or not
    ''' [override] is set.
    ''' </summary>
    Public Overloads Sub FirstFocusSet(ByVal [override] As Boolean)
        Try
            If Not Me.mbFirstFocusSet Or [override] Then
                Me.mbFirstFocusSet = True
            End If

        Catch ex As System.Exception
            'do nothing
        End Try
    End Sub
#End Region

#Region " UIHasErrors "
    ''' <summary>
    ''' The child control is validated first, and if it fails its result is returned before this
    ''' form's error markers are cleared. Otherwise the markers are cleared, GetUIData copies every
    ''' control into the business object, and ValidateRecord's list is shown on the form; an empty
    ''' list means Success. Each Validated handler calls this, so leaving a field also updates the
    ''' business object.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        Dim methodResult As IMethodResult
        methodResult = Me.SubscriptionEditControl1.UIHasErrors

        If Not methodResult.Result = IMethodResult.MethodResultStatus.Success Then
            Return methodResult
        End If

        Me.ErrorsClear()

        If Me.BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception,
                                    "Business Object not set.")
        End If

        Me.GetUIData()
        Dim validateResults As List(Of IValidateRecordResult) = Me.BusinessObject.ValidateRecord

        Me.AddErrorsToUI(validateResults)

        If validateResults.Count > 0 Then
            Return New MethodResult(validateResults)
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
#End Region

#Region " DataBoundControlsInit "
    ''' <summary>
    ''' Each string equals the name of a property on this form that wraps the given control; being
    ''' plain strings, they are not changed when a property is renamed.
    ''' </summary>
    Private Sub DataBoundControlsInit()

        Me.AddDataBoundControl(Me.RadioGroupDataMethod, "DataFormatId")
        Me.AddDataBoundControl(Me.RadioGroupDeliveryMethodId, "DeliveryMethodId")
        Me.AddDataBoundControl(Me.CmbDeliveryFormatId, "DeliveryFormatId")
        Me.AddDataBoundControl(Me.TxtFilenameFormat, "FilenameFormat")

        Me.AddDataBoundControl(Me.rsDirLookUpDeliveryPath, "DeliveryPath")
        Me.AddDataBoundControl(Me.TxtEmailAddress, "EmailAddress")
        Me.AddDataBoundControl(Me.CmbSubscriberColumnEmailAddress, "SubscriberColumnEmailAddress")

        Me.AddDataBoundControl(Me.MemoEditSubscriberQuery, "SubscriberQuery")
        Me.AddDataBoundControl(Me.CmbDeliveryStatusId, "DeliveryStatusId")
        Me.AddDataBoundControl(Me.CmbReportCriteriaControlFilterArgumentID, "ReportCriteriaControlFilterArgumentID")
    End Sub
#End Region

#Region " CmbSubscriberColumnEmailAddress_EditValueChanged "
    ''' <summary>
    ''' Every EditValueChanged handler below follows this pattern: mark the form dirty and show any
    ''' exception through ShowErr instead of letting it escape the event.
    ''' </summary>
    Private Sub CmbSubscriberColumnEmailAddress_EditValueChanged(
        sender As Object,
        e As System.EventArgs
    ) Handles CmbSubscriberColumnEmailAddress.EditValueChanged


        Try
            Me.DirtyChanged()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " CmbSubscriberColumnEmailAddress_Validated "
    ''' <summary>
    ''' Every Validated handler below calls UIHasErrors for its effect of refreshing the form's
    ''' error markers after the user leaves the field.
    ''' </summary>
    Private Sub CmbSubscriberColumnEmailAddress_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSubscriberColumnEmailAddress.Validated
        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " CmbSubscriberColumnAppendFilename_EditValueChanged "
    Private Sub CmbSubscriberColumnAppendFilename_EditValueChanged(sender As Object, e As System.EventArgs) Handles CmbSubscriberColumnAppendFilename.EditValueChanged
        Try
            Me.DirtyChanged()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " CmbSubscriberColumnAppendFilename_Validated "
    Private Sub CmbSubscriberColumnAppendFilename_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSubscriberColumnAppendFilename.Validated
        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " CmbReportCriteriaControlID_Validated "
    Private Sub CmbReportCriteriaControlID_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " RadioGroupDeliveryMethodId_SelectedIndexChanged "

    ''' <summary>
    ''' Besides marking the form dirty, switches the Send To tab control to the page for the newly
    ''' chosen delivery method.
    ''' </summary>
    Private Sub RadioGroupDeliveryMethodId_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles RadioGroupDeliveryMethodId.SelectedIndexChanged
        Try
            Me.DirtyChanged()
            Me.XtraTabControlSendTo_SelectedTabRefresh()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only Email, FTP and WindowsShare have pages; any other value, 0 included, leaves the current
    ''' page selected.
    ''' </summary>
    Private Sub XtraTabControlSendTo_SelectedTabRefresh()
        Select Case Me.DeliveryMethodId
            Case Constants.DeliveryMethodIndex.Email
                Me.XtraTabControlSendTo.SelectedTabPage = Me.XtraTabPageSendToEmail
            Case Constants.DeliveryMethodIndex.FTP
                Me.XtraTabControlSendTo.SelectedTabPage = Me.XtraTabPageSendToFTP
            Case Constants.DeliveryMethodIndex.WindowsShare
                Me.XtraTabControlSendTo.SelectedTabPage = Me.XtraTabPageSendToWindowsShare
        End Select
    End Sub
#End Region

#Region " RadioGroupDataMethod_EditValueChanged "
    Private Sub RadioGroupDataMethod_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioGroupDataMethod.EditValueChanged
        Try
            Me.DirtyChanged()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " RadioGroupDataMethod_Validated "
    Private Sub RadioGroupDataMethod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioGroupDataMethod.Validated
        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " CmbDeliveryFormatId_EditValueChanged "
    ''' <summary>
    ''' The default file name is filled only from user edits, not while a record is loading;
    ''' FileNameSet then sets FilenameFormat, which raises that control's own change handler.
    ''' </summary>
    Private Sub CmbDeliveryFormatId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbDeliveryFormatId.EditValueChanged
        Try
            Me.DirtyChanged()
            If Not Me.IsLoading Then
                Me.FileNameSet()
            End If

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " CmbDeliveryFormatId_Validated "
    Private Sub CmbDeliveryFormatId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbDeliveryFormatId.Validated
        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " TxtFilenameFormat_EditValueChanged "
    Private Sub TxtFilenameFormat_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilenameFormat.EditValueChanged
        Try
            Me.DirtyChanged()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " TxtFilenameFormat_Validated "
    Private Sub TxtFilenameFormat_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilenameFormat.Validated
        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " rsDirLookUpDeliveryPath_EditValueChanged "
    Private Sub rsDirLookUpDeliveryPath_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rsDirLookUpDeliveryPath.EditValueChanged
        Try
            Me.DirtyChanged()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " rsDirLookUpDeliveryPath_Validated "
    Private Sub rsDirLookUpDeliveryPath_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rsDirLookUpDeliveryPath.Validated
        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " TxtEmailAddress_EditValueChanged "
    Private Sub TxtEmailAddress_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEmailAddress.EditValueChanged
        Try
            Me.DirtyChanged()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " TxtEmailAddress_Validated "
    Private Sub TxtEmailAddress_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEmailAddress.Validated
        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " CmbDeliveryStatusId_EditValueChanged "
    Private Sub CmbDeliveryStatusId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbDeliveryStatusId.EditValueChanged
        Try
            Me.DirtyChanged()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " CmbDeliveryStatusId_Validated "
    Private Sub CmbDeliveryStatusId_Validated(
        ByVal sender As Object,
        ByVal e As System.EventArgs
    ) Handles CmbDeliveryStatusId.Validated

        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " CmbReportCriteriaControlFilterArgumentID_EditValueChanged "
    Private Sub CmbReportCriteriaControlFilterArgumentID_EditValueChanged(
        sender As Object,
        e As System.EventArgs
    ) Handles CmbReportCriteriaControlFilterArgumentID.EditValueChanged

        Try
            Me.DirtyChanged()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " CmbReportCriteriaControlFilterArgumentID_Validated "
    Private Sub CmbReportCriteriaControlFilterArgumentID_Validated(
        sender As Object,
        e As EventArgs
    ) Handles CmbReportCriteriaControlFilterArgumentID.Validated

        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " MEdtInformation_EditValueChanged "
    Private Sub MEdtInformation_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtInformation.EditValueChanged
        Try
            Me.DirtyChanged()

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " MEdtInformation_Validated "
    Private Sub MEdtInformation_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtInformation.Validated
        Dim result As IMethodResult

        result = Me.UIHasErrors
    End Sub
#End Region

#Region " XtraTabCtrlBase_SelectedPageChanged "
    ''' <summary>
    ''' Re-runs BaseTabsRefresh whenever a different base tab page is selected, with errors shown
    ''' through ShowErr.
    ''' </summary>
    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            Me.BaseTabsRefresh()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me.Name & "." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub
#End Region

#Region " BaseTabsRefresh "
    Private Sub BaseTabsRefresh()

        If ShowBaseTabControl Then
            Dim selTabPageName As String = Me.XtraTabCtrlBase.SelectedTabPage.Name

        End If
    End Sub
#End Region

#Region " BaseTabsClose "
    ''' <summary>
    ''' Called from FormClosing once CanIMoveOn has allowed the form to close.
    ''' </summary>
    Private Sub BaseTabsClose()
        Me.ScheduleProcessListControl1.Close()
    End Sub
#End Region

#Region " TabPageScheduleProcessRefresh "
    ''' <summary>
    ''' Set once the schedule process list has been configured, so the one-time setup in
    ''' TabPageScheduleProcessRefresh runs only on first use.
    ''' </summary>
    Private mScheduleProcessListControlInitialized As Boolean
    ''' <summary>
    ''' Skips the refresh during SaveRecord when the grid is editable. An unsaved record (Id 0)
    ''' gives the list SubscriptionId -1, a different key is assigned to the list, and an unchanged
    ''' key only calls RefreshData; the log list then follows the selected process row.
    ''' </summary>
    Private Sub TabPageScheduleProcessRefresh()
        With Me.ScheduleProcessListControl1

            If .GridEditable And Me.SavingParentRecord Then
                'don't refresh if we are in the save sub. 
                Exit Sub
            End If

            ' The list is configured once per form: mini layout, editable grid whose Add opens an
            ' edit form, system arguments and parent key column.
            If Not mScheduleProcessListControlInitialized Then
                .MiniVersion = True
                .GridEditAddMethod = BaseListControl.GridEditAddMethodIndex.OpenEditForm
                .GridEditable = True
                .Init(Me.mSysArgs)
                .ParentKeyColumnName = "ScheduleProcessId"
                mScheduleProcessListControlInitialized = True
            End If

            If Me.Id.Equals(0) Then
                .SubscriptionId = -1
            ElseIf Not .SubscriptionId.Equals(Me.Id) Then
                .SubscriptionId = CInt(Me.Id)
            Else
                .RefreshData()
            End If

        End With

        ScheduleLogListControlRefresh(CInt(Me.ScheduleProcessListControl1.SelectedKeyValue))

    End Sub
#End Region

#Region " ScheduleProcessListControl1_CellValueChanged "
    ''' <summary>
    ''' Grid edits mark the form dirty, so CanIMoveOn and EditRecord see pending schedule process
    ''' changes.
    ''' </summary>
    Private Sub ScheduleProcessListControl1_CellValueChanged(
        sender As Object,
        e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs
    ) Handles ScheduleProcessListControl1.CellValueChanged
        Me.DirtyChanged()
    End Sub
#End Region

#Region " ScheduleLogControl1_EditRecord "
    ''' <summary>
    ''' Before the list opens a schedule process, an unsaved or new parent record is saved first;
    ''' Handled becomes True if that save fails and False if it succeeds, and stays as it came when
    ''' nothing needed saving.
    ''' </summary>
    Private Sub ScheduleLogControl1_EditRecord(sender As Object, e As EditRecordArguments) Handles ScheduleProcessListControl1.EditRecord
        If Me.IsDirty Or CType(Me.BusinessObject, BaseBusinessClass).IsNew Then
            If Me.SaveRecord Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub
#End Region


#Region " objObjectEvents_evtObjectChanged "
    ''' <summary>
    ''' Subscribe to all evtObjectChanged events from the Enterprise Class. These are sent when 
    ''' a Business Object is updated in the database. 
    ''' </summary>
    ''' <param name="ObjectType">Name of the class sending the event.</param>
    ''' <param name="Action">How is the object being updated.</param>
    ''' <param name="Values">The list record values that have been changed.</param>
    ''' <remarks></remarks>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "OutputSubscription" 'other list controls in this Project.
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.ObjectDeleted
                            Dim id As Integer

                            ' A list of deleted ids is read as List(Of Integer); the key is
                            ' compared with Equals, so a boxed 42 matches the id 42. Close still
                            ' goes through FormClosing, where CanIMoveOn can keep the form open.
                            If TypeOf (Values) Is System.Collections.IList Then
                                For Each id In CType(Values, List(Of Integer))
                                    If Me.mKeyValue.Equals(id) Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next

                            Else
                                Dim deletedId As Integer = CInt(Values)
                                If Me.mKeyValue.Equals(deletedId) Then
                                    Me.Close()
                                    Exit Sub
                                End If
                            End If

                        ' A data reset closes the form whatever record it shows.
                        Case IObjectEvents.zalbeRexAction.ObjectDataReset
                            Me.Close()
                    End Select
            End Select
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " objObjectEvents_evtSendMessage "
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub
#End Region

#Region " FirstFocusSet "
    ''' <summary>
    ''' Same as FirstFocusSet(False).
    ''' </summary>
    Private Overloads Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub
#End Region

#Region " FormIsValid "
    ''' <summary>
    ''' Checks the business object before anything else, then returns UIHasErrors, so a Nothing
    ''' object gives an Exception result without validating the child control.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If Me.BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception,
                                    "Business Object not set.")
        End If

        Return UIHasErrors()
    End Function
#End Region

#Region " GetUIData "
    ''' <summary>
    ''' Overwrites each listed field of the business object with the form's value, so after
    ''' OpenRecord in SaveRecord the form becomes the source of all of them; the subscription key
    ''' comes from the child control and CustomCriteria from the criteria control's XML.
    ''' </summary>
    Private Sub GetUIData()
        With Me.BusinessObject
            .SubscriptionId = CInt(Me.SubscriptionEditControl1.Id)
            .DataFormatId = Me.DataFormatId
            .DeliveryMethodId = Me.DeliveryMethodId
            .DeliveryFormatId = Me.DeliveryFormatId
            .FilenameFormat = Me.FilenameFormat
            .DeliveryPath = Me.DeliveryPath
            .EmailAddress = Me.EmailAddress
            .SubscriberQuery = Me.SubscriberQuery
            .SubscriberColumnEmailAddress = Me.SubscriberColumnEmailAddress
            .SubscriberFilterMatchData = Me.SubscriberFilterMatchData
            .DeliveryStatusId = Me.DeliveryStatusId
            .ReportCriteriaControlFilterArgumentID = Me.ReportCriteriaControlFilterArgumentID
            .DeletedDate = Me.DeletedDate

            .ConcurTimeStamp = Me.ConcurTimeStamp
            .CustomCriteria = Me.GenericReportCriteriaControl1.GetCriteriaXML

        End With
    End Sub
#End Region

#Region " SetUIData "
    ''' <summary>
    ''' The child subscription is opened only for a key above 0, and first, so anything it triggers
    ''' runs before the filter argument and criteria XML are applied later here. SubscriberQuery is
    ''' set and the query-driven controls rebuilt before the email column and filter match data, so
    ''' their lookup lists and grid rows exist when those values are applied.
    ''' </summary>
    Private Sub SetUIData()
        With Me.BusinessObject
            If .SubscriptionId > 0 Then
                Me.SubscriptionEditControl1.OpenRecord(.SubscriptionId)
            End If

            Me.DataFormatId = .DataFormatId
            Me.DeliveryMethodId = .DeliveryMethodId
            Me.DeliveryFormatId = .DeliveryFormatId
            Me.FilenameFormat = .FilenameFormat
            Me.DeliveryPath = .DeliveryPath
            Me.SubscriberQuery = .SubscriberQuery
            Me.SubscriberQueryControlsRefresh()
            Me.SubscriberColumnEmailAddress = .SubscriberColumnEmailAddress
            Me.SubscriberFilterMatchData = .SubscriberFilterMatchData
            Me.EmailAddress = .EmailAddress
            Me.DeliveryStatusId = .DeliveryStatusId
            Me.ReportCriteriaControlFilterArgumentID = .ReportCriteriaControlFilterArgumentID
            Me.DeletedDate = .DeletedDate
            Me.CreatedDateTime = .CreatedDateTime
            Me.ConcurTimeStamp = .ConcurTimeStamp
        End With
        ' Loaded after the field copy, and the data tab visibility is refreshed last from the
        ' DataFormatId just set.
        Me.GenericReportCriteriaControl1.LoadCriteriaFromXML(Me.BusinessObject.CustomCriteria)
        Me.DataTabPageControlsRefresh()

    End Sub
#End Region

#Region " FileNameSet "
    ''' <summary>
    ''' Fills in a name only when the format is empty, never overwriting typed text; for example an
    ''' empty format with subscription name "Weekly Sales" becomes "Weekly Sales".
    ''' </summary>
    Private Sub FileNameSet()

        If Me.FilenameFormat.Length = 0 Then
            Me.FilenameFormat = SubscriptionEditControl1.SubscriptionName
        End If

    End Sub
#End Region

#Region " XtraTabCtrl_SelectedPageChanged "
    Private Sub XtraTabCtrl_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrl.SelectedPageChanged
        Try
            ' The Processes tab is loaded only when it is selected; OpenRecord selects the Filter
            ' By tab, so opening a record does not load the schedule list.
            Select Case Me.XtraTabCtrl.SelectedTabPage.Name
                Case XtraTabPageProcesses.Name
                    'refresh the tab page
                    Me.TabPageScheduleProcessRefresh()
            End Select

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me.Name & "." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " RadioGroupDataMethod_SelectedIndexChanged "
    ''' <summary>
    ''' Changing the data format marks the form dirty and switches which criteria controls are
    ''' visible.
    ''' </summary>
    Private Sub RadioGroupDataMethod_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles RadioGroupDataMethod.SelectedIndexChanged
        Try
            Me.DirtyChanged()
            Me.DataTabPageControlsRefresh()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me.Name & "." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " DataTabPageControlsRefresh "
    ''' <summary>
    ''' Exactly one of the two is visible: CustomCriteria shows the custom criteria panel, and any
    ''' other value, 0 included, shows the filter argument combo.
    ''' </summary>
    Private Sub DataTabPageControlsRefresh()
        Dim bCustomCriteriaVisible, bReportCriteriaVisible As Boolean
        Select Case CType(Me.DataFormatId, CriteriaMethod.CriteriaMethodIndex)
            Case CriteriaMethod.CriteriaMethodIndex.CustomCriteria
                bCustomCriteriaVisible = True
            Case Else
                bReportCriteriaVisible = True
        End Select
        Me.PanelControlDataCustomCriteria.Visible = bCustomCriteriaVisible
        Me.CmbReportCriteriaControlFilterArgumentID.Visible = bReportCriteriaVisible


    End Sub
#End Region

#Region " GenericReportCriteriaControlLoad "
    ''' <summary>
    ''' The control is initialised and cleared first, so it stays empty when there is no report
    ''' criteria control id, no process, or a process that is not ReportingType; only a reporting
    ''' process gets its criteria arguments loaded as filter controls.
    ''' </summary>
    Private Sub GenericReportCriteriaControlLoad()
        With Me.GenericReportCriteriaControl1

            .Init(Me.mSysArgs)
            .ControlsClear()

            If Me.SubscriptionEditControl1.ReportCriteriaControlID = Guid.Empty Then
                Exit Sub
            End If

            If Me.SubscriptionEditControl1.RadProcess Is Nothing Then
                Exit Sub
            End If

            Select Case Me.SubscriptionEditControl1.RadProcess.SubscriptionTypeId
                Case Constants.SubscriptionTypeIndex.ReportingType
                    .Init(Me.mSysArgs)
                    Me.GenericReportCriteriaControl1.LoadFilterControls(Me.SubscriptionEditControl1.RadProcess.GetCriteriaArguments)
            End Select

        End With
    End Sub
#End Region

#Region " GenericReportCriteriaControl1_DirtyChanged "
    ''' <summary>
    ''' Edits in the criteria control mark the whole form dirty, so CanIMoveOn and saving include
    ''' them.
    ''' </summary>
    Private Sub GenericReportCriteriaControl1_DirtyChanged() Handles GenericReportCriteriaControl1.DirtyChanged
        Try
            Me.DirtyChanged()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " MemoEditSubscriberQuery_EditValueChanged "
    ''' <summary>
    ''' Skipped while loading because SetUIData refreshes these controls itself; a user edit marks
    ''' the form dirty and rebuilds the grid and column lookups from the new query.
    ''' </summary>
    Private Sub MemoEditSubscriberQuery_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MemoEditSubscriberQuery.EditValueChanged
        Try
            If Me.IsLoading Then Exit Sub

            Me.DirtyChanged()

            Me.SubscriberQueryControlsRefresh()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " GetSubscriberQueryDataTable "
    ''' <summary>
    ''' Runs the query text with the form's system arguments; any exception returns Nothing, so
    ''' callers see no columns instead of an error.
    ''' </summary>
    Private Function GetSubscriberQueryDataTable() As DataTable
        Try
            Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Nothing, Me.SubscriberQuery)
        Catch ex As System.Exception
            Return Nothing
        End Try
    End Function
#End Region

#Region " SubscriberQueryTest "
    ''' <summary>
    ''' Clearing DataSource first makes the grid rebind to the new table; the query runs again each
    ''' time.
    ''' </summary>
    Private Sub SubscriberQueryTest()
        With Me.gridSubscriberQueryTest
            .DataSource = Nothing
            .DataSource = Me.GetSubscriberQueryDataTable
        End With

    End Sub
#End Region

#Region " GetSubscriberQueryColumnsDataTable "
    ''' <summary>
    ''' One-column table of query column names; addBlankRow puts an empty row first so lookups offer
    ''' an empty choice.
    ''' </summary>
    Private Function GetSubscriberQueryColumnsDataTable(Optional ByVal addBlankRow As Boolean = True) As DataTable
        Dim dtSubscriberQueryColumns As New DataTable("dtSubscriberQueryColumns")
        'add column name for select
        Dim dcColumnName As New DataColumn("Column Name", GetType(String))
        dcColumnName.DefaultValue = String.Empty
        dtSubscriberQueryColumns.Columns.Add(dcColumnName)

        If addBlankRow Then
            Dim dr As DataRow = dtSubscriberQueryColumns.NewRow
            dr.Item(0) = String.Empty
            dtSubscriberQueryColumns.Rows.Add(dr)
        End If

        Return dtSubscriberQueryColumns

    End Function
#End Region

#Region " SubscriberQueryColumnsToDataTable "
    ''' <summary>
    ''' With t Nothing every query column is listed; otherwise only columns whose DataType is
    ''' exactly t. For example a query returning Id (Integer), Email (String) and Name (String) with
    ''' t String and a blank row gives "", "Email", "Name". When the query fails only the optional
    ''' blank row remains.
    ''' </summary>
    Private Function SubscriberQueryColumnsToDataTable(
        t As System.Type,
        Optional addBlankRow As Boolean = True
    ) As DataTable

        Dim dtSubscriberQueryColumns As DataTable = Me.GetSubscriberQueryColumnsDataTable(addBlankRow)

        Dim dtData As DataTable = Me.GetSubscriberQueryDataTable()

        If Not dtData Is Nothing Then
            For Each column As DataColumn In dtData.Columns
                If t Is Nothing Then
                    Dim dr As DataRow = dtSubscriberQueryColumns.NewRow
                    dr.Item(0) = column.ColumnName
                    dtSubscriberQueryColumns.Rows.Add(dr)
                Else
                    If column.DataType Is t Then
                        Dim dr As DataRow = dtSubscriberQueryColumns.NewRow
                        dr.Item(0) = column.ColumnName
                        dtSubscriberQueryColumns.Rows.Add(dr)
                    End If
                End If
            Next
        End If

        Return dtSubscriberQueryColumns

    End Function
#End Region

#Region " SubscriberQueryControlsRefresh "
    ''' <summary>
    ''' Each of the three builds runs the subscriber query again through
    ''' SubscriberQueryColumnsToDataTable, so a refresh executes it three times.
    ''' </summary>
    Private Sub SubscriberQueryControlsRefresh()
        Me.GridControlSubscrQryRefresh()
        Me.LookUpEditEmailAddressSubscriberQueryColumnsLoad()
        Me.LookUpSubscriberColumnAppendFilenameLoad()
    End Sub
#End Region

#Region " LookUpEditEmailAddressSubscriberQueryColumnsLoad "
    ''' <summary>
    ''' Only String columns are offered as the email address column.
    ''' </summary>
    Private Sub LookUpEditEmailAddressSubscriberQueryColumnsLoad()
        Dim dtSubscriberQueryColumns As DataTable = Me.SubscriberQueryColumnsToDataTable(GetType(String))
        UIHelper.BindLookupEditToDataTable(dtSubscriberQueryColumns,
                                           Me.CmbSubscriberColumnEmailAddress.Properties)
    End Sub
#End Region

#Region " LookUpSubscriberColumnAppendFilename "
    ''' <summary>
    ''' Same String-only column list, bound to the append-filename lookup.
    ''' </summary>
    Private Sub LookUpSubscriberColumnAppendFilenameLoad()
        Dim dtSubscriberQueryColumns As DataTable = Me.SubscriberQueryColumnsToDataTable(GetType(String))
        UIHelper.BindLookupEditToDataTable(dtSubscriberQueryColumns,
                                           Me.CmbSubscriberColumnAppendFilename.Properties)
    End Sub
#End Region

#Region " GetFilterPropertyNamesLookUpDataTable "
    ''' <summary>
    ''' Starts with one blank row, so the filter name lookup always offers an empty choice.
    ''' </summary>
    Private Function GetFilterPropertyNamesLookUpDataTable() As DataTable
        Dim dtFilterPropertyNames As New DataTable("dtFilterPropertyNames")
        'add column name for select
        Dim dcFilterName As New DataColumn("Filter Name", GetType(String))
        dcFilterName.DefaultValue = String.Empty
        dtFilterPropertyNames.Columns.Add(dcFilterName)

        Dim dr As DataRow = dtFilterPropertyNames.NewRow
        dr.Item(0) = String.Empty
        dtFilterPropertyNames.Rows.Add(dr)

        Return dtFilterPropertyNames

    End Function
#End Region

#Region " GridControlSubscrQryRefresh "
    ''' <summary>
    ''' Rebuilds the match grid with one row per query column and an empty Filter Name, which
    ''' replaces any earlier choices; SubscriberFilterMatchData has to be set again afterwards.
    ''' </summary>
    Private Sub GridControlSubscrQryRefresh()
        Dim dtSubscriberQueryColumns As DataTable = Me.SubscriberQueryColumnsToDataTable(Nothing, False)

        Dim dcFilterName As New DataColumn("Filter Name", GetType(String))
        dcFilterName.DefaultValue = String.Empty
        dtSubscriberQueryColumns.Columns.Add(dcFilterName)

        Me.GridControlSubscrQryMatch.DataSource = dtSubscriberQueryColumns

        'get all filter property names
        Dim dtFilterPropertyNames As DataTable = Me.GetFilterPropertyNamesLookUpDataTable
        ' The filter name lookup lists the property names from the process's criteria arguments
        ' after initialising the process with the form's system arguments; without a process it
        ' holds only the blank row.
        With Me.SubscriptionEditControl1
            If Not .RadProcess Is Nothing Then
                With .RadProcess
                    .Init(Me.mSysArgs)
                    Dim criteriaArguments As IWelteLix = .GetCriteriaArguments

                    If Not criteriaArguments Is Nothing Then
                        Dim filterUIDatas As Microsoft.VisualBasic.Collection = criteriaArguments.GetUIControlData(16, True)
                        Dim filterData As GenericUIData
                        If Not filterUIDatas Is Nothing Then
                            For Each filterData In filterUIDatas
                                Dim drFilterPropName As DataRow = dtFilterPropertyNames.NewRow
                                With filterData
                                    drFilterPropName.Item(0) = .PropertyName
                                End With
                                dtFilterPropertyNames.Rows.Add(drFilterPropName)
                            Next
                        End If

                    End If
                End With
            End If

        End With
        UIHelper.BindLookupEditToDataTable(dtFilterPropertyNames, Me.riLookUpEditFilterPropertyNames)
        ' The column-name column is made read-only and the Filter Name column gets the lookup
        ' editor; both steps are skipped when the grid has no columns.
        With Me.GridViewSubscrQryMatch
            If .Columns.Count > 0 Then
                .Columns(0).OptionsColumn.AllowEdit = False
                .Columns("Filter Name").ColumnEdit = Me.riLookUpEditFilterPropertyNames
            End If
        End With

    End Sub
#End Region

#Region " XtraTabControlSubscriberQuery_SelectedPageChanged "
    ''' <summary>
    ''' The subscriber query runs only when the test page becomes the selected page.
    ''' </summary>
    Private Sub XtraTabControlSubscriberQuery_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabControlSubscriberQuery.SelectedPageChanged
        Try
            If e.Page.Name = XtraTabPageSubscrQryTest.Name Then
                Me.SubscriberQueryTest()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " GridViewSubscrQryMatch_CellValueChanged "
    ''' <summary>
    ''' Ignored while loading, so a freshly loaded record is not marked dirty by the grid.
    ''' </summary>
    Private Sub GridViewSubscrQryMatch_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridViewSubscrQryMatch.CellValueChanged
        Try
            If Me.IsLoading Then Exit Sub
            Me.DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub
#End Region

#Region " ScheduleProcessListControl1_RecordChanged "
    ''' <summary>
    ''' Moving to another schedule process row reloads the log list for its key; a Nothing key
    ''' converts to 0, which gives the log list -1.
    ''' </summary>
    Private Sub ScheduleProcessListControl1_RecordChanged(sender As Object, rowHandle As Integer, previousRowHandle As Integer, keyValue As Object) Handles ScheduleProcessListControl1.RecordChanged
        Try
            Me.ScheduleLogListControlRefresh(CInt(keyValue))
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " ScheduleProcessListControl1_RunNowCompleted "
    ''' <summary>
    ''' Closing goes through FormClosing, so CanIMoveOn can still keep the form open.
    ''' </summary>
    Private Sub ScheduleProcessListControl1_RunNowCompleted() Handles ScheduleProcessListControl1.RunNowCompleted
        Me.Close()
    End Sub
#End Region

#Region " ScheduleProcessListControl1_SaveIfDirty "
    ''' <summary>
    ''' The list is told to cancel when CanIMoveOn refuses; if CanIMoveOn throws, Cancel keeps the
    ''' value it came in with.
    ''' </summary>
    Private Sub ScheduleProcessListControl1_SaveIfDirty(ByRef Cancel As Boolean) Handles ScheduleProcessListControl1.SaveIfDirty
        Try
            Cancel = Not CanIMoveOn()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " ScheduleLogListControlRefresh "
    Private mScheduleLogListControlInitialized As Boolean
    ''' <summary>
    ''' Same pattern as TabPageScheduleProcessRefresh: skipped during a save when editable,
    ''' configured once, -1 for a process key of 0, a new key assigned, and an unchanged key only
    ''' refreshed.
    ''' </summary>
    Private Sub ScheduleLogListControlRefresh(ByVal scheduleProcessId As Integer)
        With Me.ScheduleLogListControl1
            If .GridEditable And Me.SavingParentRecord Then
                'don't refresh if we are in the save sub. 
                Exit Sub
            End If
            If Not mScheduleLogListControlInitialized Then
                .Init(Me.mSysArgs)
                .MiniVersion = True
                .ParentKeyColumnName = "ScheduleProcessId"
                mScheduleLogListControlInitialized = True
            End If
            If scheduleProcessId = 0 Then
                .ScheduleProcessId = -1
            Else
                If Not .ScheduleProcessId = scheduleProcessId Then
                    .ScheduleProcessId = scheduleProcessId
                Else
                    .RefreshData()
                End If
            End If
        End With
    End Sub
#End Region

#Region " SubscriptionEditControl1_DirtyHasChanged "
    ''' <summary>
    ''' Changes in the child subscription control count as changes to this form.
    ''' </summary>
    Private Sub SubscriptionEditControl1_DirtyHasChanged() Handles SubscriptionEditControl1.DirtyHasChanged
        Me.DirtyChanged()
    End Sub
#End Region

#Region " SubscriptionEditControl1_RadProcessIDChanged "
    ''' <summary>
    ''' A new process clears and reloads the filter argument combo and rebuilds the criteria
    ''' controls for that process's arguments.
    ''' </summary>
    Private Sub SubscriptionEditControl1_RadProcessIDChanged(radProcessID As System.Guid) Handles SubscriptionEditControl1.RadProcessIDChanged
        Try
            Me.DirtyChanged()
            Me.cmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID()
            Me.GenericReportCriteriaControlLoad()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#End Region

#End Region


End Class
