' Loads, validates, saves and deletes one row of the ProductionPlanTemplate table, keeping its
' values in a single DataRow (mDataRow) whose columns come from mDataTableInit and are named by
' FieldNames. A caller fills the object through AddNew, OpenRecord or RecordData, edits properties
' and calls SaveRecord, which validates, writes the row with a timestamp-guarded INSERT or UPDATE,
' and then adds and removes ProductionPlanTemplateToGrader link rows to match GraderIds. Deletion
' first counts dependent lines and grader links, and soft deletion runs through DeletedDate, which
' ReActivateRecord clears again. For the Sudap and WebService client types most operations go to
' mSysArgs.DalvaVanProvider instead of the database.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel
Imports System.Linq
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces


<DataContract>
Partial Public Class ProductionPlanTemplate
    Inherits BaseBusinessClass

#Region " Class Constants "
    ''' <summary>
    ''' Column shown to users for this record. FindMember and DisplayMember return it, and
    ''' validation errors about the code are keyed to it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductionPlanTemplateCode"

    Public Const ClassNameToText As String = "Production Plan Template"

    Public Const TABLE_NAME As String = "[dbo].[ProductionPlanTemplate]"

    ''' <summary>
    ''' Added to the validation errors when IsTimeStampCurrent finds that the stored row no longer
    ''' carries the timestamp held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Base SELECT for ListAsDataTable. The code column is aliased with spaces, so consumers of
    ''' that table read it as [Production Plan Template Code], not by its column name. The filter's
    ''' WHERE text and LIST_SQL_ORDER_BY are appended to it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductionPlanTemplateId, ProductionPlanTemplateCode As [Production Plan Template Code] FROM [dbo].[ProductionPlanTemplate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductionPlanTemplateCode"

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the shared set-up on the base, then turns on DeletedDate-based soft deletion for this
    ''' class. AddNew, the DeletedDate setter and the RecordData setter keep RecordIsDeleted in step
    ''' with that column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

#End Region

#Region " Methods implemented by the 'Class Builder' "

    ''' <summary>
    ''' Gives the base class the full-column SELECT, the same text that ProductionPlanTemplates and
    ''' ListAsProductionPlanTemplates run.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Gives the base class a FilterArguments of the type used throughout this class, whose Id,
    ''' code, foreign-key and DeletedDate filters the methods below fill in.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property to its column for filter expressions by exact member name. The name 'ID'
    ''' becomes the key column, each data column maps to itself, and any other name, such as
    ''' 'Variety' or 'ProductionPlanTemplateId', throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName = m.Name
        Select Case propertyName

            Case Is = "ID" ' Then ID is a special case
                Return FieldNames.ProductionPlanTemplateId

            Case Is = FieldNames.ProductionPlanTemplateCode
                Return FieldNames.ProductionPlanTemplateCode

            Case Is = FieldNames.VarietyId
                Return FieldNames.VarietyId

            Case Is = FieldNames.FacilityId
                Return FieldNames.FacilityId

            Case Is = FieldNames.ProduceId
                Return FieldNames.ProduceId

            Case Is = FieldNames.PackrunTypeId
                Return FieldNames.PackrunTypeId

            Case Is = FieldNames.ValidateHarvestDate
                Return FieldNames.ValidateHarvestDate

            Case Is = FieldNames.DeletedDate
                Return FieldNames.DeletedDate

            Case Is = FieldNames.CreatedDateTime
                Return FieldNames.CreatedDateTime

            Case Is = FieldNames.ConcurTimeStamp
                Return FieldNames.ConcurTimeStamp


            Case Else
                Throw New NotSupportedException(String.Concat("Using the property '", propertyName, "' in filter expressions is not supported."))
        End Select
    End Function

#End Region

#Region " Properties and methods added to Class "
    ''' <summary>
    ''' Pending grader ids set through GraderIds. While this is Nothing, SaveRecord and HasChanges
    ''' use the saved links as the target, so no link rows change.
    ''' </summary>
    Private Property GraderIdsNew As IEnumerable(Of Integer)

    ''' <summary>
    ''' The getter reads the grader link rows from the database on every call and projects their
    ''' GraderId. The setter only stores the wanted set in GraderIdsNew. Reading after setting
    ''' therefore still returns the saved links until SaveRecord writes the difference.
    ''' </summary>
    Public Property GraderIds As IEnumerable(Of Integer)
        Get
            ' With no link rows, the getter returns a new empty list instead of a projection over
            ' the empty result.
            If (Me.ProductionPlanTemplateToGraders.Count = 0) Then
                Return New List(Of Integer)()
            Else
                Return Me.ProductionPlanTemplateToGraders.Select(Function(p) p.GraderId)
            End If
        End Get
        Set(value As IEnumerable(Of Integer))
            Me.GraderIdsNew = value
        End Set
    End Property


    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region " IBaseBusinessClass Interface "

    ''' <summary>
    ''' The text form is the unique description, which is the code alone.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from the code alone. The builder starts empty, so the separator
    ''' branch is not taken and the result equals ProductionPlanTemplateCode, e.g. 'PPT01'.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sbUniqueDescription As System.Text.StringBuilder = New System.Text.StringBuilder
            'Append the first element
            If sbUniqueDescription.Length > 0 Then sbUniqueDescription.Append(", ")
            sbUniqueDescription.Append(Me.ProductionPlanTemplateCode)

            Return sbUniqueDescription.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member are both the ProductionPlanTemplateId column, while the
    ''' find and display members use the code column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ProductionPlanTemplateId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ProductionPlanTemplateId
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region " Field Properties "

    ''' <summary>
    ''' Reads the key column and returns 0 when it holds DBNull. Writing Nothing or DBNull stores
    ''' DBNull. OpenRecord refuses 0, Clone sets 0, and the RecordData setter treats 0 as a record
    ''' that is not yet saved.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.ProductionPlanTemplateId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.ProductionPlanTemplateId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.ProductionPlanTemplateId) = DBNull.Value
            Else
                mDataRow(FieldNames.ProductionPlanTemplateId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes limit the code to 20 characters and make it required. The setter trims both
    ''' ends, so '  PPT01 ' is stored as 'PPT01'.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductionPlanTemplateCode), StringLength(20), Required(ErrorMessage:="Code is required")>
    Public Property ProductionPlanTemplateCode() As String
        Get
            Return CStr((mDataRow(FieldNames.ProductionPlanTemplateCode)))
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.ProductionPlanTemplateCode) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to Variety. A new row holds -1 from the column default, and the Variety property
    ''' treats -1 as no record and resets its cached object to a new one.
    ''' </summary>
    <DisplayName("Variety")>
    <RadPropertyKey(TABLE_NAME, FieldNames.VarietyId), Required(ErrorMessage:="Variety is required"), UIHint("DDLVarietys"), RadListFilter(True, 0)>
    Public Property VarietyId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.VarietyId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.VarietyId) = Value
        End Set
    End Property
    ''' <summary>
    ''' Cached related object. The Variety property reuses it and reloads it only when its ID no
    ''' longer equals VarietyId.
    ''' </summary>
    Dim _variety As Variety
    ''' <summary>
    ''' Loads the Variety named by VarietyId lazily, using this object's system arguments and
    ''' transaction. The cache starts as a new Variety after AddNew. When its ID differs from
    ''' VarietyId, it is reset with AddNew for -1 and reopened for any other value, e.g. cached ID 5
    ''' and VarietyId 7 give OpenRecord(7). A failed open clears the cache and throws
    ''' ApplicationException carrying the error text.
    ''' </summary>
    Public ReadOnly Property Variety() As Variety
        Get
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If CInt(.ID) <> Me.VarietyId Then
                    If Me.VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim MyResult As IMethodResult
                        MyResult = .OpenRecord(Me.VarietyId)
                        If MyResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _variety = Nothing
                            ' The With block holds its own reference to the object that failed, so
                            ' .ClassNameAsWords still reads that object after _variety has been
                            ' set to Nothing.
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & MyResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property

    <DisplayName("Facility")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FacilityId), Required(ErrorMessage:="Facility is required"), UIHint("DDLFacilitys"), RadListFilter(True, 0)>
    Public Property FacilityId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.FacilityId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.FacilityId) = Value
        End Set
    End Property
    Dim _facility As Facility
    ''' <summary>
    ''' Same lazy load as Variety, keyed on FacilityId. A value of -1 resets the cache to a new
    ''' record, any other differing id reopens it, and a failed open clears _facility before the
    ''' exception is thrown.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CInt(.ID) <> Me.FacilityId Then
                    If Me.FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim MyResult As IMethodResult
                        MyResult = .OpenRecord(Me.FacilityId)
                        If MyResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _facility = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & MyResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    <DisplayName("Produce")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProduceId), Required(ErrorMessage:="Produce is required"), UIHint("DDLProduces"), RadListFilter(True, 0)>
    Public Property ProduceId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.ProduceId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ProduceId) = Value
        End Set
    End Property
    Dim _produce As Produce
    ''' <summary>
    ''' Same lazy load as Variety, keyed on ProduceId, with the same -1 reset and the same clearing
    ''' of the cache on a failed open.
    ''' </summary>
    Public ReadOnly Property Produce() As Produce
        Get
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                If CInt(.ID) <> Me.ProduceId Then
                    If Me.ProduceId = -1 Then
                        .AddNew()
                    Else
                        Dim MyResult As IMethodResult
                        MyResult = .OpenRecord(Me.ProduceId)
                        If MyResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _produce = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & MyResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _produce
        End Get
    End Property

    <DisplayName("Packrun Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackrunTypeId), Required(ErrorMessage:="Packrun Type is required"), UIHint("DDLPackrunTypes"), RadListFilter(True, 0)>
    Public Property PackrunTypeId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.PackrunTypeId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PackrunTypeId) = Value
        End Set
    End Property
    Dim _packrunType As PackrunType
    ''' <summary>
    ''' Same lazy load as Variety, keyed on PackrunTypeId, with the same -1 reset and the same
    ''' clearing of the cache on a failed open.
    ''' </summary>
    Public ReadOnly Property PackrunType() As PackrunType
        Get
            If _packrunType Is Nothing Then
                _packrunType = New PackrunType(mSysArgs, mDbTransaction)
                _packrunType.AddNew()
            End If
            With _packrunType
                If CInt(.ID) <> Me.PackrunTypeId Then
                    If Me.PackrunTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim MyResult As IMethodResult
                        MyResult = .OpenRecord(Me.PackrunTypeId)
                        If MyResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packrunType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & MyResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunType
        End Get
    End Property

    ''' <summary>
    ''' Plain flag stored and read as Boolean. The column default is False.
    ''' </summary>
    <DisplayName("Validate Harvest Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ValidateHarvestDate), UIHint("CheckBox")>
    Public Property ValidateHarvestDate() As Boolean
        Get
            Return CBool(mDataRow(FieldNames.ValidateHarvestDate))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.ValidateHarvestDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete marker. Assigning the default DateTime (Nothing) stores Constants.EmptyDateValue
    ''' instead. RecordIsDeleted becomes True exactly when the stored value differs from that
    ''' constant, so assigning a real date marks the record deleted and assigning the constant marks
    ''' it active.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As DateTime)
            If Value = Nothing Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = Not (Value = Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew fills it from the local clock, a DBNull column reads as the default
    ''' DateTime, and the INSERT command does not send it.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes for optimistic concurrency. CreateUpdateDbCommand matches on this value,
    ''' and SaveRecord copies the new value back from the output parameter after each write. A
    ''' DBNull column reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property


    ''' <summary>
    ''' Queries the template's lines each time it is read, passing the current ID and
    ''' CreatedDateTime. Nothing is cached.
    ''' </summary>
    Public ReadOnly Property ProductionPlanTemplateLines() As List(Of ProductionPlanTemplateLine)
        Get
            Dim oChild As New ProductionPlanTemplateLine(mSysArgs, mDbTransaction)
            Return oChild.ListAsProductionPlanTemplateLinesByProductionPlanTemplateId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Uncached query for the grader link rows. GraderIds and HasChanges both read this property,
    ''' so each call to them costs a database round trip.
    ''' </summary>
    Public ReadOnly Property ProductionPlanTemplateToGraders() As List(Of ProductionPlanTemplateToGrader)
        Get
            Dim oChild As New ProductionPlanTemplateToGrader(mSysArgs, mDbTransaction)
            Return oChild.ListAsProductionPlanTemplateToGradersByProductionPlanTemplateId(CInt(ID), CreatedDateTime)
        End Get
    End Property

#End Region

#Region " AddNew Method "

    ''' <summary>
    ''' Starts a blank record. It marks the record new, resets OldId, replaces mDataRow with a row
    ''' from CreateDataRow, stamps CreatedDateTime from the local clock and writes the empty
    ''' deleted-date marker. GraderIdsNew and the cached related objects are left as they were.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow(FieldNames.CreatedDateTime) = Now

        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

#End Region

#Region " Clone Method "

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Every value, including the code,
    ''' CreatedDateTime and timestamp, stays in mDataRow, but the key becomes 0 and mbIsNew is set,
    ''' so the next SaveRecord inserts a new row. Because the code is kept, the duplicate-code check
    ''' in ValidateRecordUsingDatabase finds the source row until the code is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.ProductionPlanTemplateId) = 0
    End Sub

#End Region

#Region " RecordExists Overridden By Value Function "

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by key. DBNull returns False without a query. Any other value goes through CInt, so
    ''' Nothing becomes 0 and a non-numeric string throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As FilterArguments = New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                Return RecordExists(filterArgs)
            End With
        End If
    End Function

#End Region

#Region " InitDataRow Method "

    ''' <summary>
    ''' Takes a blank row from a separate instance's table, so it has the columns built by
    ''' mDataTableInit, and hands it with the field-name list to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim oBORecord As New ProductionPlanTemplate(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, oBORecord.mDataTable.NewRow(), FieldNames.ToArray)
    End Sub

#End Region

#Region " GetIdByCode Method "
    ''' <summary>
    ''' Looks up the Integer key for a code through the base generic helper.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region " GetFieldNames Method "

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#Region " OpenRecord Overridden By Value Function "

    ''' <summary>
    ''' Opens by key. A value that converts to 0, including Nothing, returns a RaiseError result
    ''' without a query. Any other value becomes a single Id-equals filter for
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RaiseError, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As FilterArguments = New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                Return OpenRecordByFilterArguments(filterArgs)
            End With
        End If
    End Function

#End Region

#Region " OpenRecordByFilterArguments Method "
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " OpenRecordByUniqueFields Function "

    ''' <summary>
    ''' Opens the record whose code equals the argument. The argument goes into the filter as given
    ''' and is not trimmed the way the property setter trims stored codes.
    ''' </summary>
    Public Function OpenRecordByProductionPlanTemplateCode(ByVal productionPlanTemplateCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductionPlanTemplateCode("=") = productionPlanTemplateCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With

    End Function

#End Region

#Region " RecordExistsForUniqueKey Overridden By Values Function "

    ''' <summary>
    ''' Uses the same code filter as OpenRecordByProductionPlanTemplateCode but only reports whether
    ''' a match exists.
    ''' </summary>
    Public Function RecordExistsForProductionPlanTemplateCode(ByVal productionPlanTemplateCode As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductionPlanTemplateCode("=") = productionPlanTemplateCode
            Return RecordExists(filterArgs)
        End With

    End Function

#End Region

#Region " SaveRecord Method "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves this record. Remote client types send the object to DalvaVanProvider. Other types
    ''' validate in memory and against the database, return early when nothing changed, run the
    ''' timestamp-guarded INSERT or UPDATE, write audit history and broadcast if asked, and then
    ''' bring the grader link rows in line with GraderIds. The event kind is fixed first:
    ''' ObjectCreated while the record is new, ObjectUpdated otherwise.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim myResult As IMethodResult = New MethodResult()
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction

        If (mbIsNew = True) Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.ObjectCreated
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.ObjectUpdated
        End If

        Select Case mSysArgs.ClientType
            ' Remote clients hand the whole object to DalvaVanProvider. Local validation and
            ' the database duplicate check are not run on this path, and any False result is
            ' reported as ServiceOffline.
            Case ISystemArguments.ClientTypeIndex.Sudap, ISystemArguments.ClientTypeIndex.WebService
                ' Invoke WCF endpoint
                Dim WCFResult As Torvovia.Core.MethodResult
                WCFResult = New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, WCFResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, Me.ID)
                    WCFResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    WCFResult.Result = IMethodResult.MethodResultStatus.ServiceOffline
                End If
                Return WCFResult

            Case Else ' ClientType.WinForms OR ClientType.Web 
                'Application server has direct access to the DB
                Me.ReOpenRequired = False

                ' Build an array listing to interface errors
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord

                ' Continue with record validation against the database; EG. duplicate unique keys
                ValidateRecordUsingDatabase(errors)

                ' An error from either validation step stops the save and returns the whole list,
                ' so code, foreign-key and concurrency problems are reported together.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)

                Else
                    ' HasChanges also compares pending grader ids, so a change to GraderIds alone
                    ' passes this check. A record with no changes returns Success without a
                    ' database write.
                    If Not Me.HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    Try

                        ' The command type follows mbIsNew, and its parameter values are read
                        ' through the properties from mDataRow.
                        Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero rows affected means the UPDATE's WHERE found no row with both the
                        ' loaded key and the loaded timestamp. ReOpenRequired is raised and a
                        ' ConcurrencyWarning is returned before the key, timestamp, audit or
                        ' grader links are touched.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            Me.ReOpenRequired = True
                            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.ConcurrencyWarning)
                        End If

                        ' Get Id for newly created record, if auto increment is enabled
                        If mbIsNew Then mDataRow(FieldNames.ProductionPlanTemplateId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

                        ' The timestamp column name is a non-empty constant, so this branch runs
                        ' after every successful write and stores the row version returned by the
                        ' database, which the next UPDATE must match.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                        End If

                        ' Update Audit history collection
                        SaveRecordAudit(zalbeRexAction)

                        ' ### PERFORM applicaton specific 'AcceptChanges' related tasks BEFORE 'AcceptChanges' is called ###
                        mDataRow.AcceptChanges() 'Resets the RowState, so HasChanged property will return False even though there may be more than one entity to save changes to
                        ' OldId follows the saved key, so the next UPDATE's @WhereId and
                        ' IsTimeStampCurrent point at this row.
                        OldId = ID
                        'Record is now saved so turn IsNew off
                        mbIsNew = False

                        If broadCastEvents Then Broadcast(zalbeRexAction, Me.ID)

                        ' Grader links are synced only after the template row is written, because
                        ' new link rows need its ID. Except works as a set difference: saved
                        ' {1,2,3} and wanted {2,3,4} give insertedIds {4} and deletedIds {1}.
                        ' While GraderIdsNew is Nothing, both differences are empty and nothing
                        ' changes.
                        Dim prodPlanTemplateLineId = Me.GraderIds
                        Dim prodPlanTemplateLineIdNew = If(Me.GraderIdsNew, prodPlanTemplateLineId)

                        Dim insertedIds As IEnumerable(Of Integer) = prodPlanTemplateLineIdNew.Except(prodPlanTemplateLineId)
                        Dim deletedIds As IEnumerable(Of Integer) = prodPlanTemplateLineId.Except(prodPlanTemplateLineIdNew)

                        If insertedIds.Count + deletedIds.Count > 0 Then

                            For Each i As Integer In insertedIds
                                Dim item = New ProductionPlanTemplateToGrader(mSysArgs, mDbTransaction)
                                item.AddNew()

                                item.GraderId = i
                                item.ProductionPlanTemplateId = CInt(Me.ID)
                                myResult = item.SaveRecord()
                                ' The first failed link save ends the method with that result. The
                                ' template row and any links already saved stay as written.
                                If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                            Next

                            ' Each removal matches on this GraderId together with this template's
                            ' ID, using a helper object with EnforceDelete set.
                            For Each i As Integer In deletedIds
                                Dim relatedItem As New ProductionPlanTemplateToGrader(mSysArgs, mDbTransaction)
                                relatedItem.EnforceDelete = True
                                Dim relatedFilterArgs As New ProductionPlanTemplateToGrader.FilterArguments
                                relatedFilterArgs.GraderId("=") = i
                                relatedFilterArgs.ProductionPlanTemplateId("=") = CInt(Me.ID)
                                myResult = relatedItem.DeleteRecordsByFilterArguments(relatedFilterArgs, True, False)
                                If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                            Next

                        End If

                        ' GraderIdsNew is not reset after the sync, so a later HasChanges compares
                        ' it against the links just saved.
                        myResult.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        ' Any exception in the write, key read-back, audit or link steps ends in
                        ' an error result titled 'Error Saving Production Plan Template', with the
                        ' exception attached.
                        myResult = New MethodResult("Error Saving Production Plan Template", ex)
                    End Try
                    Return myResult
                End If
        End Select
    End Function

#End Region

#Region " SaveCheckedListData Function "

    ''' <summary>
    ''' Applies a checked-list edit. Remote client types pass every argument to DalvaVanProvider and
    ''' map False to ServiceOffline. Locally, parentId must convert to Integer. The first loop may
    ''' add and save records without broadcasting, and the second loop deletes, by Id, each
    ''' unchecked value whose record exists. Either loop returns the first failing result, and
    ''' EnforceDelete stays True on this object once a delete has run.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, _
        checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Sudap, ISystemArguments.ClientTypeIndex.WebService
                ' Invoke WCF endpoint
                Dim WCFResult As Torvovia.Core.MethodResult
                WCFResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, WCFResult.ErrorMessage) Then
                    WCFResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    WCFResult.Result = IMethodResult.MethodResultStatus.ServiceOffline
                End If
                Return WCFResult

            Case Else

                Dim myResult As IMethodResult
                Dim parentIdInt As Integer = CInt(parentId)

                Dim filterArgs As New FilterArguments
                With filterArgs

                    ' Add New Entries Here
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim newObjectID As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Me.RecordExists(filterArgs) = False Then
                            ' Add item
                            Me.AddNew()

                            myResult = Me.SaveRecord(False)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                        End If
                    Next

                    ' Delete Entries Not Checked Here
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim newObjectID As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = newObjectID
                        If Me.RecordExists(filterArgs) = True Then
                            ' Delete item
                            Me.EnforceDelete = True
                            myResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

#End Region

#Region " HasChanges Overridden Property "
    ''' <summary>
    ''' Reports a change when the wanted grader ids differ from the saved ones in either direction.
    ''' For example, saved {1,2} and wanted {1,2} give no grader change, so the result falls back to
    ''' the base check of the data row, while wanted {1} returns True. Each read queries the link
    ''' table.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get

            Dim prodPlanTemplateLineId = Me.GraderIds
            Dim prodPlanTemplateLineIdNew = If(Me.GraderIdsNew, prodPlanTemplateLineId)

            Dim insertedIds As IEnumerable(Of Integer) = prodPlanTemplateLineIdNew.Except(prodPlanTemplateLineId)
            Dim deletedIds As IEnumerable(Of Integer) = prodPlanTemplateLineId.Except(prodPlanTemplateLineIdNew)

            If insertedIds.Count + deletedIds.Count > 0 Then
                Return True
            Else
                Return MyBase.HasChanges()
            End If
        End Get
    End Property
#End Region

#Region " SaveRecordDbCommandCreate Method "

    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew, while bIsInsert only sets the direction of the
    ''' timestamp parameter. SaveRecord passes mbIsNew, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function


    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sbSqlQuery As System.Text.StringBuilder = New System.Text.StringBuilder()

        With sbSqlQuery
            .Append("INSERT INTO [dbo].[ProductionPlanTemplate](")
            .Append(FieldNames.ProductionPlanTemplateCode)
            .Append(", ").Append(FieldNames.VarietyId)
            .Append(", ").Append(FieldNames.FacilityId)
            .Append(", ").Append(FieldNames.ProduceId)
            .Append(", ").Append(FieldNames.PackrunTypeId)
            .Append(", ").Append(FieldNames.ValidateHarvestDate)
            .Append(", ").Append(FieldNames.DeletedDate)
            .Append(") VALUES(")
            .Append(" @ProductionPlanTemplateCode")
            .Append(", @VarietyId")
            .Append(", @FacilityId")
            .Append(", @ProduceId")
            .Append(", @PackrunTypeId")
            .Append(", @ValidateHarvestDate")
            .Append(", @DeletedDate")
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ")
            .Append(FieldNames.ConcurTimeStamp).Append(" FROM ").Append(TABLE_NAME).Append(" WHERE ").Append(FieldNames.ProductionPlanTemplateId)
            .Append("= SCOPE_IDENTITY()")
        End With

        Return myDb.GetSqlStringCommand(sbSqlQuery.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sbSqlQuery As System.Text.StringBuilder = New System.Text.StringBuilder()

        With sbSqlQuery
            .Append("UPDATE ").Append(TABLE_NAME).Append(" SET ")
            .Append(SaveRecordUpdateSQLGet())

            If SaveRecordUpdateSQLGet.Length = 0 Then
                .Clear()
                .Append("SELECT 0 FROM ").Append(TABLE_NAME)
            End If
            .Append(" WHERE ").Append(FieldNames.ProductionPlanTemplateId).Append(" = @WhereId AND ").Append(FieldNames.ConcurTimeStamp).Append(" = @ConcurTimeStamp")
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ").Append(FieldNames.ConcurTimeStamp).Append(" FROM ").Append(TABLE_NAME).Append(" WHERE ").Append(FieldNames.ProductionPlanTemplateId).Append("=@WhereId")
        End With

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbSqlQuery.ToString)
        ' OldId is used instead of ID, so the UPDATE targets the row that was loaded even if the
        ' ID value in mDataRow has changed since.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductionPlanTemplateCode, DbType.String, ProductionPlanTemplateCode)
        myDb.AddInParameter(myDbCommand, FieldNames.VarietyId, DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, FieldNames.FacilityId, DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProduceId, DbType.Int32, ProduceId)
        myDb.AddInParameter(myDbCommand, FieldNames.PackrunTypeId, DbType.Int32, PackrunTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.ValidateHarvestDate, DbType.Boolean, ValidateHarvestDate)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        Dim ConcurTimeStampParam As System.Data.SqlClient.SqlParameter
        ConcurTimeStampParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            ConcurTimeStampParam.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampParam.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " ValidateRecord Function "

    ''' <summary>
    ''' Checks in memory only. A missing code, and each foreign key equal to 0, adds an error keyed
    ''' to its column, e.g. a missing code and FacilityId 0 give two entries. Nothing is thrown, and
    ''' an empty list means the record passed.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.ProductionPlanTemplateCode) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        End If
        If Me.VarietyId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.VarietyId, "Variety must be specified."))
        End If
        If Me.FacilityId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FacilityId, "Facility must be specified."))
        End If
        If Me.ProduceId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProduceId, "Produce must be specified."))
        End If
        If Me.PackrunTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PackrunTypeId, "Packrun Type must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Adds database-backed errors to the list passed in. One is for another row with the same
    ''' code, where the record's own row is excluded by Id &lt;&gt; ID (0 for a new record). The
    ''' other is for a timestamp that no longer matches the stored row.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As FilterArguments = New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .ProductionPlanTemplateCode("=") = ProductionPlanTemplateCode
            .Id("<>") = CInt(ID)
            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
            If Me.IsTimeStampCurrent = False Then
                errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
            End If
        End With

    End Sub

#End Region

#Region " IsTimeStampCurrent Function "

    ''' <summary>
    ''' Asks the base whether a row exists with key OldId and the timestamp held in memory. The
    ''' length test on the constant column name never exits early, because that name is not empty.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

#End Region

#Region " DeleteRecord Methods "

    ''' <summary>
    ''' Deletes the record with the given key. Equals(0) matches only a boxed Integer zero, so a
    ''' Long 0 passes this guard and is then stopped by OpenRecord's own zero check. Locally, the
    ''' method opens the target into this object, checks dependants, calls DeleteChildren, runs the
    ''' delete command, then marks the object deleted, writes audit history and broadcasts if asked.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RaiseError, "Unable to delete " & ClassNameAsWords & " & record where ProductionPlanTemplateId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Sudap, ISystemArguments.ClientTypeIndex.WebService
                ' Invoke WCF endpoint
                Dim WCFResult As IMethodResult
                WCFResult = New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, WCFResult.ErrorMessage) Then
                    ' On the remote path no record is opened here, so the event carries the key
                    ' value that was passed in.
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    WCFResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    WCFResult.Result = IMethodResult.MethodResultStatus.ServiceOffline
                End If
                Return WCFResult

            Case Else ' ClientType.WinForms OR ClientType.Web 
                'Application server has direct access to the DB
                Dim myResult As IMethodResult
                Try

                    myResult = OpenRecord(value)
                    ' When the opened record's DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, this returns Success without deleting anything.
                    ' The check runs only after the open succeeded.
                    If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate.CompareTo(mSysArgs.GetServerDate(mDbTransaction)) < 0 And Me.EnforceDelete = False Then Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                    'Check if ok to delete
                    myResult = DeleteRecordOK(value, True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                    'Delete child tables.
                    myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    'Record has been deleted.
                    'Set record state to deleted
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 becomes the foreign-key message built by
                    ' CoreApplication. Any other exception becomes a generic message with the
                    ' exception attached.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return (New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex))
                    End If
                    Return (New MethodResult("Error Deleting 'Production Plan Template' Record: " & ex.Message, ex))
                End Try
        End Select
    End Function

#End Region

#Region " DeleteRecordOK Method "

    ''' <summary>
    ''' Decides whether a delete may proceed. Remote types ask DalvaVanProvider and, unlike the
    ''' other remote calls in this class, map False to RaiseError. Locally, each child type with
    ''' current rows adds one line, e.g. 3 lines give 'Production Plan Template is currently
    ''' assigned to 3 ... record(s), cannot delete'. Any such text returns the RaiseError result
    ''' with all lines.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.RaiseError)
        Dim sParent As String
        Dim iRelationshipCount As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Sudap, ISystemArguments.ClientTypeIndex.WebService
                ' Invoke WCF endpoint
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success

                Else
                    result.Result = IMethodResult.MethodResultStatus.RaiseError

                End If
                Return result

            Case Else ' ClientType.WinForms OR ClientType.Web 
                sParent = ClassNameAsWords

                With New ProductionPlanTemplateLine(mSysArgs, mDbTransaction)
                    iRelationshipCount = .RecordCountByProductionPlanTemplateId(CInt(value), Now)
                    ' Messages build up with &= and a line break, so lines and grader links can
                    ' both be reported in one result.
                    If iRelationshipCount > 0 Then result.ErrorMessage &= sParent & " is currently assigned to " & iRelationshipCount & " " & .ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End With

                With New ProductionPlanTemplateToGrader(mSysArgs, mDbTransaction)
                    iRelationshipCount = .RecordCountByProductionPlanTemplateId(CInt(value), Now)
                    If iRelationshipCount > 0 Then result.ErrorMessage &= sParent & " is currently assigned to " & iRelationshipCount & " " & .ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End With

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                Else
                    If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If Len(result.WarningMessage) > 0 Then Return result
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select

    End Function


    ''' <summary>
    ''' Passes a new instance built from mSysArgs alone, without mDbTransaction, to the base bulk
    ''' delete together with the ids and flags.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProductionPlanTemplate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Passes a new, unrestricted FilterArguments to DeleteRecordsByFilterArguments with both flags
    ''' False.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region " DeleteChildren Method "

    ''' <summary>
    ''' Removes no child rows and returns Success. DeleteRecord relies on DeleteRecordOK to refuse
    ''' the delete while lines or grader links exist.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return (New MethodResult("Error deleting child records for Production Plan Template", ex))
        End Try

    End Function

#End Region

#Region " DeleteRecordsBy... Methods "

    ''' <summary>
    ''' Shared start for the delete-by-foreign-key methods. The new filter is cleared only when
    ''' EnforceDelete is set; otherwise it goes out as constructed.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As FilterArguments = New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Adds VarietyId = value to that filter and deletes the matching templates, passing both flags
    ''' through. The Facility, Produce and PackrunType versions below differ only in the column
    ''' filtered.
    ''' </summary>
    Public Function DeleteRecordsByVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.VarietyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProduceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.ProduceId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackrunTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PackrunTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " ReActivateRecord Methods "

    ''' <summary>
    ''' Undeletes a record through a separate instance, so this object's row is not changed. It
    ''' opens the record, sets DeletedDate to the empty marker (which also clears RecordIsDeleted),
    ''' saves, then reactivates the children. A failed open or save throws ApplicationException with
    ''' the result's message, so children are handled only after the parent save succeeds.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' re-activate requested Production Plan Template record
        Dim myObject As New ProductionPlanTemplate(mSysArgs, mDbTransaction)
        Dim myResult As IMethodResult = myObject.OpenRecord(value)
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(myResult.ErrorMessage)

        ' Taken before the date is cleared and moved one minute earlier, e.g. a deletion at 10:30
        ' gives 10:29. ReActivateChildRecords passes it as the date when listing children.
        Dim originalDeletedDate As DateTime = myObject.DeletedDate.AddMinutes(-1)

        myObject.DeletedDate = Constants.EmptyDateValue
        myResult = myObject.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(myResult.ErrorMessage)

        ' re-activate child records
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Lists the template's lines and grader links with the given date and calls ReActivateRecord
    ''' on each. An exception from one child stops the loop, so later children are not processed.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'ProductionPlanTemplateLine Children
        Dim oChildProductionPlanTemplateLine As New ProductionPlanTemplateLine(mSysArgs, mDbTransaction)
        For Each myProductionPlanTemplateLine As ProductionPlanTemplateLine In oChildProductionPlanTemplateLine.ListAsProductionPlanTemplateLinesByProductionPlanTemplateId(CInt(value), originalDeletedDate)
            myProductionPlanTemplateLine.ReActivateRecord(myProductionPlanTemplateLine.ID)
        Next

        'ProductionPlanTemplateToGrader Children
        Dim oChildProductionPlanTemplateToGrader As New ProductionPlanTemplateToGrader(mSysArgs, mDbTransaction)
        For Each myProductionPlanTemplateToGrader As ProductionPlanTemplateToGrader In oChildProductionPlanTemplateToGrader.ListAsProductionPlanTemplateToGradersByProductionPlanTemplateId(CInt(value), originalDeletedDate)
            myProductionPlanTemplateToGrader.ReActivateRecord(myProductionPlanTemplateToGrader.ID)
        Next

    End Sub

#End Region

#Region " ProductionPlanTemplates Function called from client "

    ''' <summary>
    ''' Public entry that loads the rows matched by a new, empty FilterArguments.
    ''' </summary>
    Public Function ProductionPlanTemplates() As IQueryable(Of ProductionPlanTemplate)
        Return ProductionPlanTemplates(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column SELECT with the filter and wraps each returned row in a new object
    ''' opened from that row. The array is returned as an in-memory IQueryable, so operators a
    ''' caller adds run on the loaded objects, not in SQL. No ORDER BY is applied.
    ''' </summary>
    Private Function ProductionPlanTemplates(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductionPlanTemplate)

        Dim oRecords As New List(Of ProductionPlanTemplate)
        Dim dataTable As DataTable
        Dim oRecord As ProductionPlanTemplate
        Const sSql As String = FieldNames.OpenRecordSelect
        Const sOrderBySql As String = ""

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dataRow As DataRow In dataTable.Rows
            oRecord = New ProductionPlanTemplate(mSysArgs, mDbTransaction)
            oRecord.OpenRecordByDataRow(dataRow)
            oRecords.Add(oRecord)
        Next

        Return oRecords.ToArray.AsQueryable

    End Function

#End Region

#Region " ListAsDataTable Functions "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote types delegate. Locally, only an empty OptionalStringArgument is accepted; Nothing
    ''' compares equal to an empty string in Visual Basic, so it passes too, and any other value
    ''' throws SystemException. The WHERE is built from the filter, and rows are ordered by code.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Sudap, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' ok
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
                Dim Select1 As String = LIST_SQL
                Dim groupBy As String = String.Empty

                ' Create the command to access the database
                Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, Select1, whereSql, LIST_SQL_ORDER_BY, groupBy)
                    ' Execute the command
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function

#End Region

#Region " FetchListForComboControl Functions "

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the drop-down list with columns [ID] and [Code], sorted by code ascending, under the
    ''' same OptionalStringArgument rule as ListAsDataTable. There is no remote branch here; the
    ''' SELECT, WHERE and ORDER BY go to the base overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sSelectCaseSql As String
        Dim sOrderBySql As String
        Dim sSelectWhereSql As String
        Dim sSelect1 As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelectCaseSql = ""
                sOrderBySql = ""
                sSelect1 = "SELECT  " & TABLE_NAME & ".ProductionPlanTemplateId As [ID], " & TABLE_NAME & ".ProductionPlanTemplateCode AS [Code] FROM " & TABLE_NAME
                sOrderBySql = " ORDER BY " & TABLE_NAME & ".ProductionPlanTemplateCode ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sSelectWhereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSelect1, sSelectWhereSql, sOrderBySql, sSelectCaseSql)

    End Function

#End Region

#Region " FetchListTestUnique Function "
    ''' <summary>
    ''' Checks that the row's code is unique within the given DataTable, not in the database. The
    ''' code column name is first passed through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim sFieldsToTestForUniqueness() As String = {DISPLAY_FIELDNAME}
        sFieldsToTestForUniqueness = GetMappedFieldNames(sFieldsToTestForUniqueness)

        Return Data.IsRecordUniqueInDataTable(datTable, row, sFieldsToTestForUniqueness)
    End Function
#End Region

#Region " FetchList(""Name"") Functions "

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Returns the grid list. A Nothing filter is replaced by an empty one. The SELECT joins
    ''' Variety, Facility, Produce and PackrunType with INNER JOIN, so a template whose referenced
    ''' row is missing does not appear. Columns carry display captions, and orderBySql is passed
    ''' through unchanged, empty from the one-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sSelect1 As String
        Dim sSelectCaseSql As String
        Dim sSelectWhereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect1 = "SELECT " & TABLE_NAME & "." & FieldNames.ProductionPlanTemplateId & " AS [ID], " & TABLE_NAME & "." & FieldNames.ProductionPlanTemplateCode & " AS [Code], [dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce], [dbo].[PackrunType].PackrunTypeID, [dbo].[PackrunType].PackrunTypeDescription AS [Packrun Type], " & TABLE_NAME & "." & FieldNames.ValidateHarvestDate & " AS [Validate Harvest Date], " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" & " FROM " & TABLE_NAME & " " & " INNER JOIN dbo.[Variety] ON [dbo].[ProductionPlanTemplate].[VarietyId] = dbo.[Variety].[VarietyId]" & " INNER JOIN dbo.[Facility] ON [dbo].[ProductionPlanTemplate].[FacilityId] = dbo.[Facility].[FacilityId]" & " INNER JOIN dbo.[Produce] ON [dbo].[ProductionPlanTemplate].[ProduceId] = dbo.[Produce].[ProduceId]" & " INNER JOIN dbo.[PackrunType] ON [dbo].[ProductionPlanTemplate].[PackrunTypeId] = dbo.[PackrunType].[PackrunTypeID]"
                sSelectCaseSql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sSelectWhereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSelect1, sSelectWhereSql, orderBySql, sSelectCaseSql)

    End Function

    ''' <summary>
    ''' Remote types delegate. Locally no fetch name is supported, so every call throws
    ''' SystemException naming the object's runtime type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Sudap, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select

    End Function

#End Region

#Region " PerformGenericOperation Functions "

    ''' <summary>
    ''' Remote types delegate. Locally every method name is refused by setting errmsg and returning
    ''' False, without throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Sudap, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Same refusal for the DataSet form: locally, errMsg is set and False is returned for any
    ''' fetch name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Sudap, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select

    End Function

#End Region

#Region " ListAs( records ) Functions "

    ''' <summary>
    ''' Unlike ProductionPlanTemplates(), this passes Nothing as the filter and returns a List
    ''' instead of a queryable.
    ''' </summary>
    Public Function ListAsProductionPlanTemplates() As List(Of ProductionPlanTemplate)
        Return ListAsProductionPlanTemplates(Nothing)
    End Function
    ''' <summary>
    ''' Same load as the private ProductionPlanTemplates: full-column SELECT, one object per row
    ''' through OpenRecordByDataRow, and no ORDER BY.
    ''' </summary>
    Private Function ListAsProductionPlanTemplates(ByVal filterArgs As IFilterArguments) As List(Of ProductionPlanTemplate)

        Dim oRecords As New List(Of ProductionPlanTemplate)
        Dim dataTable As DataTable
        Dim oRecord As ProductionPlanTemplate
        Const sSql As String = FieldNames.OpenRecordSelect
        Const sOrderBySql As String = ""

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dataRow As DataRow In dataTable.Rows
            oRecord = New ProductionPlanTemplate(mSysArgs, mDbTransaction)
            oRecord.OpenRecordByDataRow(dataRow)
            oRecords.Add(oRecord)
        Next

        Return oRecords

    End Function

#End Region

#Region " ListAsByx( records ) Functions "

    ''' <summary>
    ''' Each By... method below builds a filter of DeletedDate &gt;= the given date plus equality on
    ''' one foreign key, then hands it to the matching queryable, table, list, combo or count
    ''' method. For example, value 7 with date D selects templates of variety 7 whose DeletedDate is
    ''' on or after D.
    ''' </summary>
    Public Function ProductionPlanTemplatesByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanTemplate)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return ProductionPlanTemplates(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so remote types are delegated and the result has the two
    ''' LIST_SQL columns.
    ''' </summary>
    Public Function ListAsDataTableByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductionPlanTemplatesByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductionPlanTemplate)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return ListAsProductionPlanTemplates(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through FetchListForComboControl, so the result has [ID] and [Code] sorted by code.
    ''' </summary>
    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductionPlanTemplatesByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanTemplate)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ProductionPlanTemplates(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductionPlanTemplatesByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductionPlanTemplate)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsProductionPlanTemplates(filterArgs)
    End Function

    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductionPlanTemplatesByProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanTemplate)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId("=") = value
        Return ProductionPlanTemplates(filterArgs)
    End Function

    Public Function ListAsDataTableByProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductionPlanTemplatesByProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductionPlanTemplate)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId("=") = value
        Return ListAsProductionPlanTemplates(filterArgs)
    End Function

    Public Function FetchListForComboControlByProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ProductionPlanTemplatesByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanTemplate)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return ProductionPlanTemplates(filterArgs)
    End Function

    Public Function ListAsDataTableByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductionPlanTemplatesByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductionPlanTemplate)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return ListAsProductionPlanTemplates(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Filters on DeletedDate alone, with no foreign key.
    ''' </summary>
    Public Function ProductionPlanTemplatesByDeletedDate(ByVal value As DateTime) As IQueryable(Of ProductionPlanTemplate)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ProductionPlanTemplates(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsProductionPlanTemplatesByDeletedDate(ByVal value As DateTime) As List(Of ProductionPlanTemplate)
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsProductionPlanTemplates(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same DeletedDate and VarietyId filter. The
    ''' Facility, Produce, PackrunType and DeletedDate counts that follow use the same pattern.
    ''' </summary>
    Public Function RecordCountByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProduceId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProduceId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public SkipDbUniquesness As Boolean

#End Region

#Region " Class RecordData Property "
    ''' <summary>
    ''' The getter turns mDataRow into a dictionary. The setter fills mDataRow from one, creating it
    ''' with NewData when absent, then sets state from the new values: OldId becomes the key,
    ''' mbIsNew is True when the key is 0, and RecordIsDeleted follows DeletedDate. For example, a
    ''' dictionary with key 12 gives OldId 12 and mbIsNew False, so the next save is an UPDATE of
    ''' row 12.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then NewData()

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            Me.OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.ProductionPlanTemplateId)) = 0
            Me.RecordIsDeleted = (Not (DeletedDate = Constants.EmptyDateValue))
        End Set

    End Property
#End Region

#Region " Recreate Class Datatable "
    ''' <summary>
    ''' Defines the in-memory columns and their defaults: key 0, an empty code, -1 for each of the
    ''' four foreign keys, False for the flag and the empty marker for DeletedDate. CreatedDateTime
    ''' has no default, which is why its getter checks DBNull. The -1 default is the value the
    ''' related-object properties treat as no record. The column order matches FieldNames.ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable

            Dim oPrimaryKeyColumn As DataColumn = New DataColumn(FieldNames.ProductionPlanTemplateId, GetType(Integer))
            oPrimaryKeyColumn.DefaultValue = 0
            .Columns.Add(oPrimaryKeyColumn)

            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.VarietyId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.FacilityId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.ProduceId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.PackrunTypeId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.ValidateHarvestDate, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})

        End With
    End Sub
#End Region

End Class
