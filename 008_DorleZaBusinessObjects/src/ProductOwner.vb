' Maps rows of the ProductOwner table to a business object that holds one row in mDataRow and
' opens, validates, saves, deletes, reactivates and lists those rows. Most operations first check
' mSysArgs.ClientType: for the server and scheduler client types the work goes to
' mSysArgs.DalvaVanProvider, and for any other type this class builds the SQL and runs it through
' the base-class helpers inside mDbTransaction. The nested FilterArguments type carries the WHERE
' conditions that the open, count, exists, list and delete calls share, and FieldNames supplies
' the column names they all use. Optimistic concurrency rests on ConcurTimeStamp: the open select
' reads it, the UPDATE matches on it and a successful save stores the new value. OldId must hold
' the saved key before an update, because the UPDATE addresses the row through OldId and not
' through ID.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap

''' <summary>
''' Each instance wraps a single row in mDataRow, shaped by mDataTableInit, and the typed properties
''' read and write that row directly. The related Entity and PaymentMethod objects are cached in
''' private fields and reloaded when their ids change.
''' </summary>
<DataContract>
Public Class ProductOwner

    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column name that the description filter uses; it holds the same text as
    ''' FieldNames.ProductOwnerDescription, so both name the same column in filters.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductOwnerDescription"
    Public Const ClassNameToText As String = "Product Owner"
    ''' <summary>
    ''' Bracketed table name, passed as the table key to every SetFilter and GetFilterValue call and
    ''' returned by TableName, so conditions set here and read by the base class use the same key.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductOwner]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Grid listing query for ListAsDataTable when no optional argument is given. The AS aliases
    ''' become the DataTable column captions, and it selects only the key, code and description,
    ''' without the foreign keys or dates.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductOwnerID, ProductOwnerCode As [Product Owner Code], ProductOwnerDescription As [Product Owner Description] FROM [dbo].[ProductOwner]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductOwnerDescription"

#Region "Filter Arguments"

    ''' <summary>
    ''' Typed builder for WHERE conditions. Each property setter records a column, DbType, value and
    ''' comparison operator through SetFilter, and each getter reads back the stored value,
    ''' returning the given default when no condition exists for that column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional operator chooses the comparison, so Id("&lt;&gt;") = 5 asks for rows whose
        ''' ProductOwnerID differs from 5 and plain Id = 5 asks for equality. The getter ignores the
        ''' operator and returns 0 when no Id condition is stored.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.ProductOwnerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.ProductOwnerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.EntityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.EntityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductOwnerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.ProductOwnerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.ProductOwnerCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Keyed on DISPLAY_FIELDNAME rather than on FieldNames, which resolves to the same column.
        ''' </summary>
        Public Property ProductOwnerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ProductOwner.TABLE_NAME, ProductOwner.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(ProductOwner.TABLE_NAME, ProductOwner.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PaymentMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.PaymentMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.PaymentMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Reads back as DateTime.MinValue when no DeletedDate condition is stored. The By... list
        ''' and count helpers set it with "&gt;=" to bound the deletion date.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores a from/to pair on DeletedDate through the base SetDateRange instead of a single
        ''' comparison, for callers that need a window of deletion dates.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary condition on the row version. IsTimeStampCurrent pairs it with Id, so a match
        ''' means the stored row still carries the timestamp this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the base default DeletedDate parameter. The open, exists,
        ''' timestamp, validation and checked-list methods call ClearFilterParameters before setting
        ''' their own condition. The list, count and By... helpers and DeleteAllRecords keep this
        ''' default.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(ProductOwner.TABLE_NAME, ProductOwner.FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Column names shared by the SQL text, the DataRow columns, the filters and
    ''' GetPropertysFieldName. Id and ProductOwnerId name the same column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "ProductOwnerID"
        Public Const ProductOwnerId As String = "ProductOwnerID"
        Public Const EntityId As String = "EntityID"
        Public Const ProductOwnerCode As String = "ProductOwnerCode"
        Public Const ProductOwnerDescription As String = "ProductOwnerDescription"
        Public Const PaymentMethodId As String = "PaymentMethodID"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Full-row select. GetOpenRecordSelect, ProductOwners and ListAsProductOwners each spell
        ''' out the same column list again, so a column added to the table has to be added in all
        ''' four places.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductOwnerID, EntityID, ProductOwnerCode, ProductOwnerDescription, PaymentMethodID, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductOwner]"

        ''' <summary>
        ''' The order matches the columns created in mDataTableInit and the select lists.
        ''' InitDataRow and GetFieldNames both pass this array on, so a new column belongs here too.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductOwnerId, EntityId, ProductOwnerCode, ProductOwnerDescription, PaymentMethodId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

    ''' <summary>
    ''' Lets base-class code get a filter object of this class's own type, which carries the
    ''' ProductOwner table key and the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property's member name into its column for filter expressions. For example, a
    ''' MemberInfo named PaymentMethodId yields "PaymentMethodID", and NameOf(ID) gives the text
    ''' "ID", which maps to ProductOwnerID.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Dim strFieldName As String = m.Name
        Select Case strFieldName
            Case NameOf(ID)
                GetPropertysFieldName = FieldNames.ProductOwnerId
            Case NameOf(EntityId)
                GetPropertysFieldName = FieldNames.EntityId
            Case NameOf(ProductOwnerCode)
                GetPropertysFieldName = FieldNames.ProductOwnerCode
            Case NameOf(ProductOwnerDescription)
                GetPropertysFieldName = FieldNames.ProductOwnerDescription
            Case NameOf(PaymentMethodId)
                GetPropertysFieldName = FieldNames.PaymentMethodId
            Case NameOf(DeletedDate)
                GetPropertysFieldName = FieldNames.DeletedDate
            Case NameOf(CreatedDateTime)
                GetPropertysFieldName = FieldNames.CreatedDateTime
            Case NameOf(ConcurTimeStamp)
                GetPropertysFieldName = FieldNames.ConcurTimeStamp
            ' Navigation and list properties such as Entity, PaymentMethod and Packruns fall
            ' through to this case and raise NotSupportedException naming the property.
            Case Else
                Throw New NotSupportedException("Using the property '" & strFieldName & "' in filter expressions is not supported.")
        End Select

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ToString = Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The unique description is the trimmed product owner code alone, and ToString returns it too.
    ''' ValidateRecordUsingDatabase rejects a save that would duplicate a code already in the table.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            Dim sScope As New Text.StringBuilder
            If sScope.Length > 0 Then
                sScope.Append(", ")
            End If
            sScope.Append(Me.ProductOwnerCode)

            Return sScope.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.ProductOwnerCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ProductOwnerId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ProductOwnerId
        End Get
    End Property

    ''' <summary>
    ''' Lookup controls bind ProductOwnerID as the value and ProductOwnerDescription as the text,
    ''' while FindMember points searches at the code.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FieldNames.ProductOwnerDescription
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

#Region "Columns"

    ''' <summary>
    ''' A DBNull key reads as 0, which OpenRecord refuses and RecordData treats as an unsaved
    ''' record. The setter stores DBNull for both Nothing and DBNull input rather than a zero.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.ProductOwnerId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.ProductOwnerId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.ProductOwnerId) = System.DBNull.Value
            Else
                mDataRow(FieldNames.ProductOwnerId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The -1 column default stands for no entity chosen. The Entity property blanks its cached
    ''' object on -1, and ValidateRecord rejects any value of 0 or below.
    ''' </summary>
    <System.ComponentModel.DisplayName("Entity")>
    <RadPropertyKey(TABLE_NAME, FieldNames.EntityId)>
    <Required(ErrorMessage:="Entity is required")>
    <UIHint("DDLEntitys")>
    <RadListFilter(True, 0)>
    Public Property EntityId() As Integer
        Get
            Return mDataRow(FieldNames.EntityId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.EntityId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Related Entity, loaded lazily, kept in _entity and reused across reads. It is created with
    ''' this object's mSysArgs and mDbTransaction, so its lookups run in the same transaction.
    ''' </summary>
    Public ReadOnly Property Entity() As Entity
        Get
            'This is ready only so if the id is set get the related record if avaliable 
            If _entity Is Nothing Then
                _entity = New Entity(mSysArgs, mDbTransaction)
                _entity.AddNew()
            End If
            With _entity
                ' Reloads only when the cached ID no longer matches EntityId. For example, after
                ' EntityId changes from 3 to 7 the next read opens record 7, and repeated reads at
                ' 7 reuse the cached object; -1 only blanks it with AddNew.
                If CInt(.ID) <> EntityId Then
                    If EntityId = -1 Then
                        .AddNew()
                    Else
                        Dim resResult As IMethodResult = .OpenRecord(EntityId)
                        If resResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                            ' The cache is cleared before throwing, so the next read retries the
                            ' open instead of reusing the object whose open failed.
                            _entity = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", resResult.ErrorMessage))
                        End If
                    End If

                End If
            End With
            Return _entity

        End Get
    End Property

    ''' <summary>
    ''' ValidateRecord does not consult these attributes: it checks only for an empty code, and it
    ''' never checks the length.
    ''' </summary>
    <System.ComponentModel.DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductOwnerCode)>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ProductOwnerCode() As String
        Get
            Return mDataRow(FieldNames.ProductOwnerCode)
        End Get
        Set(ByVal Value As String)
            ' Trim strips leading and trailing spaces before storage, so "  AB1 " is saved as
            ' "AB1". An all-blank code becomes empty and fails ValidateRecord, and Trim of Nothing
            ' yields an empty string.
            mDataRow(FieldNames.ProductOwnerCode) = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductOwnerDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ProductOwnerDescription() As String
        Get
            Return mDataRow(FieldNames.ProductOwnerDescription)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so a description made only of spaces is stored empty and
            ' rejected by ValidateRecord.
            mDataRow(FieldNames.ProductOwnerDescription) = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Payment Method")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PaymentMethodId)>
    <Required(ErrorMessage:="Payment Method is required")>
    <UIHint("DDLPaymentMethods")>
    <RadListFilter(True, 0)>
    Public Property PaymentMethodId() As Integer
        Get
            Return mDataRow(FieldNames.PaymentMethodId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PaymentMethodId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy cache and reload rule as Entity, keyed on PaymentMethodId and held in
    ''' _paymentMethod. A failed open clears the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property PaymentMethod() As PaymentMethod
        Get
            'This is ready only so if the id is set get the related record if avaliable 
            If _paymentMethod Is Nothing Then
                _paymentMethod = New PaymentMethod(mSysArgs, mDbTransaction)
                _paymentMethod.AddNew()
            End If
            With _paymentMethod
                If CInt(.ID) <> PaymentMethodId Then
                    If PaymentMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim resResult As IMethodResult = .OpenRecord(PaymentMethodId)
                        If resResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                            _paymentMethod = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", resResult.ErrorMessage))
                        End If
                    End If

                End If
            End With
            Return _paymentMethod

        End Get
    End Property

    ''' <summary>
    ''' DeletedDate drives logical deletion. RecordIsDeleted follows it in this setter, in
    ''' RecordData and in AddNew, and DeleteRecord compares it with the server date.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue is folded into Constants.EmptyDateValue, so both spellings of "not
            ' deleted" store the same value and leave RecordIsDeleted False. Any other date marks
            ' the record deleted.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default and holds DBNull until a load or AddNew fills it.
            ' Returning Nothing from a Date property yields Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A fresh row has no timestamp, so the getter returns Nothing. After a save, the
            ' output parameter value is stored here and sent back with the next update.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#Region "Lists"

    ''' <summary>
    ''' Queries the Packrun rows for this owner on every read, passing the owner's CreatedDateTime
    ''' as the date argument; nothing is cached.
    ''' </summary>
    Public ReadOnly Property Packruns() As List(Of Packrun)
        Get
            Return (New Packrun(mSysArgs, mDbTransaction)).ListAsPackrunsByProductOwnerId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Resets this instance to an unsaved blank row. mbIsNew routes SaveRecord to the INSERT, OldId
    ''' 0 clears the key that the UPDATE and IsTimeStampCurrent would use, and the column defaults
    ''' supply -1 ids and empty strings.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is set from the local clock on this row only. The INSERT does not send
        ' it, so this value stays with the object.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the loaded row but zeroes the key and OldId, so the next SaveRecord
    ''' inserts a copy. The copy still carries the source row's code, so the duplicate-code check in
    ''' ValidateRecordUsingDatabase rejects the save until the code is changed.
    ''' </summary>
    Public Overrides Sub Clone()

        ' Allow this record to be saved with a new ID
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.ProductOwnerId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        RecordExists = MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Looks up by primary key alone. DBNull returns False without a query; otherwise the filter is
    ''' cleared before Id = value is set.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
            Return RecordExists(filterArgs)
        End With

    End Function

    ''' <summary>
    ''' Fills dataRow with the columns in FieldNames.ToArray. A fresh ProductOwner's mDataTable
    ''' supplies a template row carrying the column defaults from mDataTableInit.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim row As System.Data.DataRow = (New ProductOwner(mSysArgs, mDbTransaction).mDataTable.NewRow)
        InitDataRow(dataRow, row, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Resolves a ProductOwnerID from a code through the base generic lookup, typed to Integer.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function
#End Region

#Region "Open Record"

    ''' <summary>
    ''' A zero key is refused with an Invalid result before any query runs, and because
    ''' CInt(Nothing) is also 0, Nothing lands there too. Any other value is opened through a
    ''' cleared filter holding Id = value.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CInt(value) = 0 Then 'Add more key fields (or)
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = value
                OpenRecord = OpenRecordByFilterArguments(filterArgs)
            End With
        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens by code rather than by key, using a cleared filter that holds ProductOwnerCode =
    ''' productOwnerCode. What happens on several matches or none is decided by
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Function OpenRecordByProductOwnerCode(ByVal productOwnerCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductOwnerCode() = productOwnerCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With

    End Function

    ''' <summary>
    ''' Uses the same code filter as OpenRecordByProductOwnerCode but only answers whether a
    ''' matching row exists.
    ''' </summary>
    Public Function RecordExistsForProductOwnerCode(ByVal productOwnerCode As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductOwnerCode() = productOwnerCode
            Return RecordExists(filterArgs)
        End With

    End Function

#End Region

#Region "Save Record"

    Public Overloads Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' The action is fixed up front from mbIsNew because mbIsNew is cleared after a successful
    ''' insert. The same action then feeds both the audit entry and the broadcast.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim resResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.NewRecord
        Else : action = IObjectEvents.zalbeRexAction.Update
        End If
        Select Case mSysArgs.ClientType
            ' Middle-tier client types hand the whole save to DalvaVanProvider. No local
            ' validation, no change check and no SQL run on this path.
            Case ISystemArguments.ClientTypeIndex.zalbeRexServer, ISystemArguments.ClientTypeIndex.WindowsScheduler
                Dim middleTierResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, middleTierResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(action, ID)
                    middleTierResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    middleTierResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return middleTierResult
            Case Else

                ' ReOpenRequired starts False on each local save and is set True only when the
                ' statement affects no row.
                ReOpenRequired = False
                Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Field checks run first and database checks append to the same list, so a caller
                ' sees every problem at once. Any entry stops the save before a command is built.
                ValidateRecordUsingDatabase(validationErrors)
                If validationErrors.Count > 0 Then Return New MethodResult(validationErrors)
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Ok) 'No Change = No Write!
                Try
                    ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and attaches
                    ' the parameters. The second argument only sets the direction of the timestamp
                    ' parameter.
                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's WHERE matched nothing, since it also
                    ' requires the loaded ConcurTimeStamp. For example, if another session saved
                    ' record 12 after this object loaded it, the timestamps differ and RecordInUse
                    ' comes back with the row unsaved.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordInUse)
                    End If
                    ' A new row's key comes from the ReturnId output, which the INSERT batch fills
                    ' from SCOPE_IDENTITY(). An update also returns ReturnId, but this path does
                    ' not read it.
                    If mbIsNew Then mDataRow(FieldNames.ProductOwnerId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' The new row version from the output parameter replaces the loaded one,
                        ' so the next update from this object compares against the value the
                        ' database now holds.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(action)

                    ' AcceptChanges commits the edits into the row's original version and sets its
                    ' RowState to Unchanged. It runs after the audit entry is written and before
                    ' the broadcast.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Me.Broadcast(action, ID)
                    ' OldId must follow the saved key, because the next UPDATE and
                    ' IsTimeStampCurrent address the row through OldId rather than ID.
                    OldId = ID
                    mbIsNew = False
                    resResult.Result = IMethodResult.MethodResultStatus.Ok
                Catch ex As Exception
                    ' Any exception, including a database error, becomes a failed MethodResult
                    ' that wraps it. mbIsNew and OldId are updated only on the success path above.
                    resResult = New MethodResult("Error Saving Product Owner", ex)
                End Try
                Return resResult

        End Select

    End Function

    ''' <summary>
    ''' Synchronises owners against a parent's checked list, taking parentId as the EntityId.
    ''' Checked values not found by key are created, and unchecked values found by key are deleted.
    ''' The first failing save or delete is returned at once, and earlier changes are not undone
    ''' here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexServer, ISystemArguments.ClientTypeIndex.WindowsScheduler
                Dim middleTierResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, middleTierResult.ErrorMessage) Then
                    middleTierResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    middleTierResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return middleTierResult
            Case Else
                Dim _entityId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs

                    '1) Add records
                    For checkedValueIndex As Integer = 0 To checkedValues.Length - 1
                        Dim _productOwnerId As Integer = CInt(checkedValues(checkedValueIndex))
                        .ClearFilterParameters()
                        .Id() = _productOwnerId
                        ' The checked value is used only to test existence. A row created here
                        ' takes its key from the identity column, not from the checked value, and
                        ' gets only EntityId set on top of AddNew's blanks.
                        If Not RecordExists(filterArgs) Then
                            ' AddNew replaces this instance's current row, so any row loaded
                            ' before the call is discarded.
                            AddNew()
                            EntityId = _entityId
                            Dim resResult As IMethodResult = SaveRecord(False)
                            If resResult.Result <> IMethodResult.MethodResultStatus.Ok Then
                                Return resResult
                            End If
                        End If
                    Next

                    '2) Remove unchecked records 
                    For checkedValueIndex As Integer = 0 To unCheckedValues.Length - 1
                        Dim _productOwnerId As Integer = CInt(unCheckedValues(checkedValueIndex))
                        .ClearFilterParameters()
                        .Id = _productOwnerId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is switched on here and stays True on this instance
                            ' afterwards, which also changes what GetDeleteFilterArguments and
                            ' DeleteRecord do on later calls.
                            MyBase.EnforceDelete = True
                            ' Deletes without broadcasting and with warnings ignored, through the
                            ' same filter that just found the row.
                            Dim resResultReject As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If resResultReject.Result <> IMethodResult.MethodResultStatus.Ok Then
                                Return resResultReject
                            End If
                        End If
                    Next
                End With
                ' Ok also comes back when both lists are empty, since neither loop runs.
                Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement kind follows mbIsNew, while the timestamp direction follows bIsInsert.
    ''' SaveRecord passes mbIsNew for both, and any other caller must keep the two in agreement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' Only the five editable columns are inserted. The database produces the key and
    ''' ConcurTimeStamp, which are read back in the same batch, and CreatedDateTime is not sent.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        'IF you have unique indexs besides the primary key, then you may need to check the existance of the new record.

        'Save the record by building the update string
        Dim strSqlString As New Text.StringBuilder
        strSqlString.Append("INSERT INTO [dbo].[ProductOwner](")
        strSqlString.Append(FieldNames.EntityId)
        strSqlString.Append(", " & FieldNames.ProductOwnerCode)
        strSqlString.Append(", " & FieldNames.ProductOwnerDescription)
        strSqlString.Append(", " & FieldNames.PaymentMethodId)
        strSqlString.Append(", " & FieldNames.DeletedDate)
        strSqlString.Append(") VALUES(")
        strSqlString.Append(" @" & FieldNames.EntityId)
        strSqlString.Append(", @" & FieldNames.ProductOwnerCode)
        strSqlString.Append(", @" & FieldNames.ProductOwnerDescription)
        strSqlString.Append(", @" & FieldNames.PaymentMethodId)
        strSqlString.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY() returns the identity value created in this scope, so inserts made by
        ' triggers or other sessions do not change ReturnId. The same value selects the new row to
        ' fetch its ConcurTimeStamp.
        strSqlString.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductOwner] WHERE ProductOwnerID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSqlString.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The row is matched on OldId, not
    ''' the current ID, together with the loaded timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim strSqlString As New Text.StringBuilder
        strSqlString.Append("UPDATE [dbo].[ProductOwner] SET ")
        strSqlString.Append(SaveRecordUpdateSQLGet)
        strSqlString.Append(" WHERE ProductOwnerID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT runs in the same batch and loads the post-update row version into
        ' the InputOutput @ConcurTimeStamp, replacing the value that was sent for the comparison.
        strSqlString.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductOwner] WHERE ProductOwnerID=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSqlString.ToString)
        ' @WhereId is OldId, which is 0 after Clone or AddNew. Those paths insert and never build
        ' this command.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the same five value parameters for insert and update, then the timestamp and ReturnId
    ''' outputs that both batches assign.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.EntityId, DbType.Int32, Me.EntityId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductOwnerCode, DbType.String, Me.ProductOwnerCode)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductOwnerDescription, DbType.String, Me.ProductOwnerDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.PaymentMethodId, DbType.Int32, Me.PaymentMethodId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        ' The timestamp parameter is added through SqlCommand directly, so this needs the SQL
        ' Server provider; any other DbCommand type throws InvalidCastException at the CType.
        Dim sqcTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            sqcTimeStamp.Direction = ParameterDirection.Output
        Else
            ' On update, the loaded timestamp goes in for the WHERE comparison, and the batch's
            ' SELECT writes the new one back out through the same parameter.
            sqcTimeStamp.Direction = ParameterDirection.InputOutput
            sqcTimeStamp.Value = ConcurTimeStamp
        End If

        ' Both batches write ReturnId: the insert from SCOPE_IDENTITY() and the update from
        ' @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "Validate Record"

    ''' <summary>
    ''' Field checks that need no database access. All four checks always run, and each failure adds
    ''' one entry keyed by its column.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Both 0 and the column default of -1 mean no entity has been chosen.
        If EntityId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.EntityId, "Entity must be specified."))
        ' Because the setters trim, a code made only of spaces arrives here empty and is rejected.
        If String.IsNullOrEmpty(ProductOwnerCode) Then errors.Add(New ValidateRecordResult(FieldNames.ProductOwnerCode, "Code must be specified."))
        If String.IsNullOrEmpty(ProductOwnerDescription) Then errors.Add(New ValidateRecordResult(FieldNames.ProductOwnerDescription, "Description must be specified."))
        ' PaymentMethodId shares the -1 column default, so the same <= 0 test catches an unset
        ' payment method.
        If PaymentMethodId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.PaymentMethodId, "Payment Method must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Runs the checks that need the database: a duplicate code and a stale timestamp. It adds to
    ''' the caller's list rather than returning a new one, and a derived type can override it.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductOwnerCode = ProductOwnerCode
            ' Excluding the record's own key lets an unchanged code pass on update. For example,
            ' saving record 5 with code AB while record 9 also has AB counts 1 and fails, whereas
            ' if record 5 alone has AB the count is 0. A new row has ID 0, so any saved row with
            ' that code counts.
            .Id("<>") = ID
            If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.ProductOwnerCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            ' The stale-timestamp check runs here, before any write, so a concurrency conflict
            ' usually shows up as a validation error. The UPDATE's own timestamp match still
            ' catches a change made between this check and the write.
            If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End With
    End Sub

#End Region

#Region "Concurrency"

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Looks up the row by OldId together with the loaded timestamp, and the base overload decides
    ''' from that filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

#End Region

#Region "Delete Records"


    ''' <summary>
    ''' Delete a record from the database based on it's id
    ''' </summary>
    ''' <param name="value">Primary ID of record to be deleted</param>
    ''' <param name="broadCastEvents">Broadcast event flag</param>
    ''' <param name="ignoreWarnings">Ignore Warning flag.  Normally, warning exceptions are raised only when someone tries to delete records of a DL that have a deletion date in the past since a deletion warning seems unecessary when they are already logically deleted.</param>
    ''' <returns>IMethodResult Object</returns>
    ''' <remarks>
    ''' - Use Open Record - Due to The new SV2 Architecture our classes always base there data on and empty dataRow object.  Due to this it is not required to clear all fields when deleting a record. 
    ''' </remarks>
    Public Overloads Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The guard compares against a boxed Integer 0, so an Integer zero is refused here before
        ' the client-type branch runs.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, String.Concat("Unable to delete ", ClassNameAsWords, " & record where ProductOwnerID has not been specified."))
        End If


        ' Server and scheduler clients pass ignoreWarnings and EnforceDelete to the provider, and
        ' broadcast only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexServer, ISystemArguments.ClientTypeIndex.WindowsScheduler
                'Let middle tier caller of Delected override
                Dim middleTierResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, middleTierResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    middleTierResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    middleTierResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return middleTierResult
            Case Else
                Try
                    ' Opening first loads the row, including the DeletedDate that the next test
                    ' needs.
                    Dim resResult As IMethodResult = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server date counts as already
                    ' deleted, so Ok comes back with nothing removed unless EnforceDelete is set.
                    ' The date comes from the server within mDbTransaction, not from the local
                    ' clock.
                    If resResult.Result = IMethodResult.MethodResultStatus.Ok AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                    If resResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return resResult
                    ' True is passed for ignoreWarnings whatever the caller asked, so only
                    ' blocking errors, such as Packrun rows still assigned, can stop the delete
                    ' here. The caller's flag goes on to DeleteChildren.
                    resResult = DeleteRecordOK(value, True)
                    If resResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return resResult
                    ' Children are handled before the row itself, with the key converted to
                    ' Integer for that call.
                    resResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If resResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return resResult
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = value

                        ' The delete statement comes from the base CreateDeleteDbCommand for a
                        ' filter holding only this key, and it runs inside mDbTransaction.
                        Using dbCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                        End Using
                        ' RecordIsDeleted is set locally once the statement has run without error,
                        ' and only then do the audit and the broadcast follow.
                        RecordIsDeleted = True

                        DeleteRecordAudit()
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End With

                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                Catch ex As Exception
                    ' SQL Server constraint errors are turned into the application's foreign-key
                    ' message. Every other exception comes back with its text, prefixed with the
                    ' record type.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then   'Foreign key constraint violation
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Product Owner' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Reports whether deletion may go ahead: errors make the result Invalid, and warnings block
    ''' only when ignoreWarnings is False. On the local path, the one blocking rule is Packrun rows
    ''' still assigned to this owner.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim resResult As New MethodResult(IMethodResult.MethodResultStatus.Invalid)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexServer, ISystemArguments.ClientTypeIndex.WindowsScheduler
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, resResult.ErrorMessage, resResult.WarningMessage, ignoreWarnings) Then
                    resResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    resResult.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return resResult
            Case Else
                Dim className As String = Me.ClassNameAsWords

                Dim newDL As New Packrun(mSysArgs, mDbTransaction)
                ' Counts the Packrun rows for this owner as of the local current time. For
                ' example, three such rows add an error saying the owner is assigned to 3 records
                ' of that type and cannot be deleted.
                Dim iChildRecordCount As Integer = newDL.RecordCountByProductOwnerId(value, Date.Now)
                If iChildRecordCount > 0 Then resResult.ErrorMessage &= className & " is currently assigned to " & iChildRecordCount & " " & newDL.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                ' Any error text returns resResult still marked Invalid, as it was set at
                ' construction.
                If Len(resResult.ErrorMessage) > 0 Then Return resResult
                ' With ignoreWarnings set, a fresh Ok result is returned and any warning text is
                ' dropped.
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                If Len(resResult.WarningMessage) > 0 Then Return resResult
                resResult.Result = IMethodResult.MethodResultStatus.Ok
                Return resResult
        End Select
    End Function

    ''' <summary>
    ''' Delegates to the base batch delete, giving it a new ProductOwner created from mSysArgs
    ''' alone, without this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProductOwner(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh filter keeps the constructor's default DeletedDate parameter, and the delete
        ' runs without broadcasts.
        Dim filterArgs As New FilterArguments
        'This will only work if UseDeletedDate = 0 unless we are enforcing the delete
        Return DeleteRecordsByFilterArguments(filterArgs, False, False) 'Send ignore warning to false so no deleted date will cause an exception.
    End Function


    ''' <summary>
    ''' No child rows are deleted here. DeleteRecord calls this after DeleteRecordOK, where assigned
    ''' Packrun rows already block the delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & "Product Owner", ex)
        End Try
    End Function

    ''' <summary>
    ''' EnforceDelete decides whether the constructor's default DeletedDate parameter survives. When
    ''' it is off the filter keeps that default; when it is on, ClearFilterParameters resets the
    ''' filter before the caller adds its own condition.
    ''' </summary>
    Private Overloads Function GetDeleteFilterArguments() As FilterArguments
        GetDeleteFilterArguments = New FilterArguments
        If EnforceDelete Then GetDeleteFilterArguments.ClearFilterParameters()
    End Function

    ''' <summary>
    ''' Deletes all owners of one entity by adding EntityId = value to the filter from
    ''' GetDeleteFilterArguments, so EnforceDelete on this instance affects which rows match.
    ''' </summary>
    Public Function DeleteRecordsByEntityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.EntityId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByEntityId, matching on PaymentMethodId instead.
    ''' </summary>
    Public Function DeleteRecordsByPaymentMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentMethodId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
#End Region

#Region "Re Activate Records"

    ''' <summary>
    ''' Reactivation works on a separate instance, so this object's loaded row is left as it is. A
    ''' failed open or save throws ApplicationException with the result's message, and children are
    ''' reactivated only after the parent save succeeds.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim memEntity As New ProductOwner(mSysArgs, mDbTransaction)
        Dim resResult As IMethodResult = memEntity.OpenRecord(value)
        If resResult.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New ApplicationException(resResult.ErrorMessage)
        ' The cutoff is taken before DeletedDate is cleared and is one minute earlier than the
        ' parent's deletion time. For example, a parent deleted at 10:30 passes 10:29 to the child
        ' lookup.
        Dim originalDeletedDate As Date = memEntity.DeletedDate.AddMinutes(-1)
        memEntity.DeletedDate = Constants.EmptyDateValue
        ' The save goes through the full SaveRecord path, so validation and the timestamp check
        ' apply to the reactivated row as well.
        resResult = memEntity.SaveRecord()
        If resResult.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New ApplicationException(resResult.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Each Packrun returned for this owner and cutoff reactivates itself through its own
    ''' ReActivateRecord. An exception from one child stops the rest.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim lDL As Packrun = New Packrun(mSysArgs, mDbTransaction)
        Dim lstChildren As List(Of Packrun) = lDL.ListAsPackrunsByProductOwnerId(value, originalDeletedDate)
        For Each child In lstChildren
            child.ReActivateRecord(child.ID)
        Next

    End Sub

#End Region

#Region "Lists"

    ''' <summary>
    ''' Uses a fresh filter, so the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Function ProductOwners() As IQueryable(Of ProductOwner)

        Return ProductOwners(New FilterArguments)

    End Function

    ''' <summary>
    ''' Runs the full-row select, then builds one ProductOwner per row through OpenRecordByDataRow,
    ''' each sharing this object's transaction.
    ''' </summary>
    Private Function ProductOwners(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductOwner)

        Dim list As New System.Collections.Generic.List(Of ProductOwner)
        Dim dat As System.Data.DataTable
        Dim obj As ProductOwner
        Dim strListSQL As String = "SELECT  ProductOwnerID, EntityID, ProductOwnerCode, ProductOwnerDescription, PaymentMethodID, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductOwner]"
        Dim strOrderBy As String = String.Empty
        Using cmdCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strListSQL, strOrderBy)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, cmdCommand)
        End Using
        For Each row As System.Data.DataRow In dat.Rows
            obj = New ProductOwner(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next
        ' The IQueryable wraps an in-memory array, so any further LINQ operators run on the
        ' client, not in SQL.
        Return list.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Return list from database in the 
    ''' </summary>
    ''' <returns>List of with instance of IDataObjectLite as a Data Table</returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' Server and scheduler clients get the table from the provider. The local path supports
        ' only an empty OptionalStringArgument and throws SystemException for any other value.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexServer, ISystemArguments.ClientTypeIndex.WindowsScheduler
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim strListSQL As String
                Dim strOrderBy As String
                Dim strGroupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strListSQL = LIST_SQL
                        strOrderBy = LIST_SQL_ORDER_BY
                        strGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter's parameters and handed to CreateCommand
                ' along with the filter itself.
                Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
                Using cmdCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strListSQL, strWhere, strOrderBy, strGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmdCommand)
                End Using
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Creates a list of key record fields and returns it to the client. 
    ''' </summary>
    ''' <returns>Primary DataTable object to populate the user selection control.</returns>
    ''' <remarks>
    ''' - Create listfields as comma delimited list of fields from table
    ''' - Create where clause using the filterArgs + include other conditions to cut down records in keylist.
    ''' - Create a sort order to list the user friendly fields in the correct order.
    ''' - Change table name to the name of the stored procedure
    ''' - Change id to the keyfield name for this record
    ''' - Change display field to the keyfield to be displayed to the user to familarise them with the record
    ''' </remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' The combo list shows only the key and the entity name, ordered by entity name. The LEFT
        ' OUTER JOIN keeps owners whose EntityID has no Entity row, with a null name.
        Dim strListFields As String
        Dim strGroupBy As String
        Dim strOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBy = ""
                ' Note: Only include fields you want the user to be able to enter
                strListFields = "SELECT  [dbo].[ProductOwner].ProductOwnerID As [ID], [dbo].[Entity].EntityName AS [Entity] FROM [dbo].[ProductOwner] " &
                    " LEFT OUTER JOIN [dbo].[Entity] ON [dbo].[ProductOwner].EntityID = [dbo].[Entity].EntityId"
                strOrderBy = " ORDER BY dbo.Entity.EntityName ASC"
                ' The cast below requires filterArgs to be this class's FilterArguments and throws
                ' InvalidCastException for any other type. It adds ProductOwnerID > -1 to whatever
                ' filter the caller passed.
                If filterArgs Is Nothing Then filterArgs = New FilterArguments

                'NOT Auto Generated must set filter to get rid of DeLetedID records
                CType(filterArgs, FilterArguments).Id(">") = -1
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built after the extra Id condition, so that condition is included.
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strListFields, strWhere, strOrderBy, strGroupBy)

    End Function

    ''' <summary>
    ''' Tests whether a row is unique within an in-memory table on the code column only, passing the
    ''' name through GetMappedFieldNames first.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim alNames As String() = New String() {FieldNames.ProductOwnerCode}
        ' Do not do unique test on ProductOwnerId it will be done using entity id
        alNames = GetMappedFieldNames(alNames)
        Return IsRecordUniqueInDataTable(datTable, row, alNames)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' A missing filter is replaced by a fresh one carrying the default DeletedDate parameter. The
    ''' caller's orderBySql is used as given, so FetchList(filterArgs) runs with no ORDER BY.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim strListFields As String
        Dim strGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any owner whose EntityID or PaymentMethodID has no matching
                ' row, unlike the combo query's LEFT OUTER JOIN. Each foreign key is returned next
                ' to its display name.
                strListFields = "SELECT [dbo].[ProductOwner].ProductOwnerID AS [ID], [dbo].[Entity].EntityId, [dbo].[Entity].EntityName AS [Entity], [dbo].[ProductOwner].ProductOwnerCode AS [Code], [dbo].[ProductOwner].ProductOwnerDescription AS [Description], " &
                                "[dbo].[PaymentMethod].PaymentMethodID, [dbo].[PaymentMethod].PaymentMethodDescription AS [Payment Method], " &
                                "[dbo].[ProductOwner].DeletedDate AS [Deleted Date], [dbo].[ProductOwner].ConcurTimeStamp AS [Concur Time Stamp] " &
                                "FROM [dbo].[ProductOwner] " &
                                " INNER JOIN dbo.[Entity]" &
                                " ON [dbo].[ProductOwner].[EntityID] = dbo.[Entity].[EntityId]" &
                                " INNER JOIN dbo.[PaymentMethod]" &
                                " ON [dbo].[ProductOwner].[PaymentMethodID] = dbo.[PaymentMethod].[PaymentMethodID]"
                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strListFields, strWhere, orderBySql, strGroupBy)

    End Function

    ''' <summary>
    ''' Locally no fetch name is recognised, so every call throws SystemException naming the fetch
    ''' and the type; only the provider path returns data.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexServer, ISystemArguments.ClientTypeIndex.WindowsScheduler
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Locally every method name is rejected: errmsg is set and False is returned without doing any
    ''' work.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexServer, ISystemArguments.ClientTypeIndex.WindowsScheduler
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' The DataSet overload follows the same rule, reporting the unsupported fetchName in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.zalbeRexServer, ISystemArguments.ClientTypeIndex.WindowsScheduler
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, unlike ProductOwners(), which passes a fresh FilterArguments
    ''' carrying its default DeletedDate parameter.
    ''' </summary>
    Public Function ListAsProductOwners() As List(Of ProductOwner)

        Return ListAsProductOwners(Nothing)

    End Function

    ''' <summary>
    ''' Uses the same row-to-object loop as ProductOwners but returns the List itself.
    ''' </summary>
    Private Function ListAsProductOwners(ByVal filterArgs As IFilterArguments) As List(Of ProductOwner)

        Dim list As New List(Of ProductOwner)
        Dim dat As DataTable
        Dim obj As ProductOwner
        Dim strListSQL As String = "SELECT  ProductOwnerID, EntityID, ProductOwnerCode, ProductOwnerDescription, PaymentMethodID, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductOwner]"
        Dim strOrderBy As String = String.Empty
        Using cmdCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strListSQL, strOrderBy)
            dat = ExecuteDataTable(mSysArgs, mDbTransaction, cmdCommand)
        End Using
        For Each row As System.Data.DataRow In dat.Rows
            obj = New ProductOwner(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next
        Return list

    End Function


#Region "By EntityId"

    ''' <summary>
    ''' Returns owners of the given entity whose DeletedDate is on or after deletedDate. The filter
    ''' is not cleared first, so it still carries the constructor's default parameter.
    ''' </summary>
    Public Function ProductOwnersByEntityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductOwner)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId() = value
        Return ProductOwners(filterArgs)

    End Function

    ''' <summary>
    ''' Same conditions as ProductOwnersByEntityId, returned through ListAsDataTable with its grid
    ''' columns and description order.
    ''' </summary>
    Public Function ListAsDataTableByEntityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId() = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsProductOwnersByEntityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductOwner)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId() = value
        Return ListAsProductOwners(filterArgs)

    End Function

    ''' <summary>
    ''' Combo variant; FetchListForComboControl adds its ProductOwnerID &gt; -1 condition to these.
    ''' </summary>
    Public Function FetchListForComboControlByEntityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId() = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function


#End Region

#Region "By PaymentMethodId"

    ''' <summary>
    ''' Same pattern as the entity helpers, matching PaymentMethodId instead.
    ''' </summary>
    Public Function ProductOwnersByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductOwner)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentMethodId() = value
        Return ProductOwners(filterArgs)

    End Function

    Public Function ListAsDataTableByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentMethodId() = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsProductOwnersByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductOwner)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentMethodId() = value
        Return ListAsProductOwners(filterArgs)

    End Function

    Public Function FetchListForComboControlByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentMethodId() = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function


#End Region

#Region "By DeletedDate"

    ''' <summary>
    ''' Matches on DeletedDate &gt;= value alone. For example, passing today's date selects rows
    ''' whose deletion date is today or later.
    ''' </summary>
    Public Function ProductOwnersByDeletedDate(ByVal value As Date) As IQueryable(Of ProductOwner)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ProductOwners(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsProductOwnersByDeletedDate(ByVal value As Date) As List(Of ProductOwner)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsProductOwners(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function


#End Region

#Region "Record Count"

    ''' <summary>
    ''' Counts owners of an entity whose DeletedDate is on or after deletedDate, using the same
    ''' conditions as ListAsProductOwnersByEntityId.
    ''' </summary>
    Public Function RecordCountByEntityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId() = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentMethodId() = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function

#End Region

#End Region

#Region "New and Common"

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)

        MyBase.New(sysArgs)

    End Sub


    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.New(transaction)

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' These settings are assigned after the base NewCommon, so they take precedence over anything
    ''' it sets. UsesDeletedDate True marks this type as keeping a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' The open select lists the same columns, in the same order, as FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  ProductOwnerID, EntityID, ProductOwnerCode, ProductOwnerDescription, PaymentMethodID, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductOwner]"

    End Function

#End Region

#Region "Record Data"

    ''' <summary>
    ''' The getter converts mDataRow into a dictionary through the base helper. The setter copies a
    ''' dictionary into the row and then rebuilds OldId, mbIsNew and RecordIsDeleted from the copied
    ''' values.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' NewData supplies a row first when none exists, so the copy has a target.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            ' A key of 0 marks the data as unsaved, so the next SaveRecord inserts; any other key
            ' makes the save an update aimed at that key through OldId.
            mbIsNew = (CInt(mDataRow(FieldNames.ProductOwnerId)) = 0)
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

#Region "Private Data Members"

    ''' <summary>
    ''' Caches for the Entity and PaymentMethod properties. Each is reloaded when its matching id
    ''' changes and reset to Nothing when its open fails.
    ''' </summary>
    Private _entity As Entity
    Private _paymentMethod As PaymentMethod

#End Region

#Region "mDataTable"

    ''' <summary>
    ''' Defines the in-memory shape of a row, and its defaults give a new row its starting values.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn(FieldNames.ProductOwnerId, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.EntityId, GetType(System.Int32))
            ' -1 rather than 0 marks an unchosen entity: Entity treats -1 as blank, and
            ' ValidateRecord rejects it.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ProductOwnerCode, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ProductOwnerDescription, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.PaymentMethodId, GetType(System.Int32))
            ' Same -1 convention for the payment method.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            ' This column has no default, so it holds DBNull until AddNew or a load fills it, and
            ' the CreatedDateTime property reads that as Date.MinValue.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(col)
            ' A Nothing default leaves the timestamp DBNull on a new row until the INSERT returns
            ' its first value.
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With

    End Sub

#End Region

End Class
