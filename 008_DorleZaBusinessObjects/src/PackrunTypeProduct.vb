' Maps rows of the PackrunTypeProduct table onto a business object built on BaseBusinessClass,
' where each row pairs a packrun type with a product-type code and the current record lives in the
' inherited mDataRow. Properties read and write that row directly. The nested FilterArguments
' class turns property assignments into query conditions, and FieldNames holds the column names
' shared by the SQL text, mDataTableInit and the filter mapping. Saves, deletes and lists branch
' on the client type: ASP.NET 5 and 6 clients go to DalvaVanProvider, while other clients run SQL
' built here through the Database in mDb inside mDbTransaction. Updates depend on OldId and the
' ConcurTimeStamp column, so OldId must hold the stored key of the loaded record before an update.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel
Imports System.Text
Imports Torvovia
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization

''' <summary>
''' An instance holds one record at a time, and AddNew, OpenRecord, DeleteRecord and
''' SaveCheckedListData replace that record in place. For example, after SaveCheckedListData the
''' instance holds the last row it added, not the row it held before the call.
''' </summary>
<DataContract>
Public Class PackrunTypeProduct
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Codes 1 and 2 each have two names: Inwards equals Inwards_Product and Outwards equals
    ''' Outwards_Product, so either name compares equal. Code 3 is Both. FetchList's CASE expression
    ''' labels codes 1 and 2 and shows every other stored code as 'Both', not just 3.
    ''' </summary>
    Public Enum ProductTypeIndex As Integer
        Inwards_Product = 1
        Outwards_Product = 2
        Both = 3
        Inwards = Inwards_Product
        Outwards = Outwards_Product
    End Enum


    ''' <summary>
    ''' This constant doubles as the PackrunTypeId column name. FieldNames.PackrunTypeId, the
    ''' PackrunTypeId property, its data-table column and the FilterArguments.PackrunTypeId filter
    ''' all resolve through it, so changing it renames the column in each of those places.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackrunTypeId"
    Public Const ClassNameToText As String = "Packrun Type Product"
    Public Const TABLE_NAME As String = "[dbo].[PackrunTypeProduct]"

    ''' <summary>
    ''' Cache behind the PackrunType property. It is created on first read and reopened whenever its
    ''' ID no longer matches PackrunTypeId.
    ''' </summary>
    Private _packrunType As PackrunType

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Select text used by ListAsDataTable for non-web clients. The WHERE text built from the
    ''' filters and LIST_SQL_ORDER_BY are handed to Core.Data.CreateCommand as separate pieces, not
    ''' appended here.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunTypeProductId, PackrunTypeId As [Packrun Type] FROM [dbo].[PackrunTypeProduct]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunTypeId"


    ''' <summary>
    ''' Each property takes an optional comparison operator as a property argument. For example,
    ''' filterArgs.DeletedDate("&gt;=") = d records a DeletedDate &gt;= d condition on TABLE_NAME,
    ''' while a plain assignment uses "=". Getters read back a value already set, through
    ''' GetFilterValue. The constructor adds the base class's default DeletedDate parameter, and
    ''' callers that want only their own conditions call ClearFilterParameters first, which drops
    ''' that default as well.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' automatically add default params to new instance of filters
            ' these can be removed if not required.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunTypeProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunTypeProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Keyed by DISPLAY_FIELDNAME, which is the same column as FieldNames.PackrunTypeId. This
        ''' is the condition used by the By-PackrunTypeId queries, the duplicate check in
        ''' ValidateRecord and the checked-list sync.
        ''' </summary>
        Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, PackrunTypeProduct.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, PackrunTypeProduct.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProductTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on DeletedDate through SetDateRange, instead of one comparison
        ''' through the operator argument. CreatedDateTimeRangeSet below does the same for
        ''' CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' IsTimeStampCurrent pairs this Binary condition with Id = OldId to test whether the
        ''' stored row still carries the timestamp this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Lets base-class code build filters of this class's own type, so the default DeletedDate
    ''' parameter and the column mappings here apply to them too.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Turns a property used in a filter expression into its column name: ID maps to
    ''' PackrunTypeProductId and PackrunTypeId maps to DISPLAY_FIELDNAME. Any other member,
    ''' including the PackrunType navigation property, throws NotSupportedException naming that
    ''' member. A new filterable property therefore needs its own Case here.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case NameOf(ID)
                fieldName = FieldNames.PackrunTypeProductId
            Case NameOf(PackrunTypeId)
                fieldName = DISPLAY_FIELDNAME
            Case NameOf(ProductTypeId)
                fieldName = FieldNames.ProductTypeId
            Case NameOf(DeletedDate)
                fieldName = FieldNames.DeletedDate
            Case NameOf(CreatedDateTime)
                fieldName = FieldNames.CreatedDateTime
            Case NameOf(ConcurTimeStamp)
                fieldName = FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

#Region " Generic UI "

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The text is the PackrunTypeId number alone, for example "12" for packrun type 12, and
    ''' ToString returns the same text. Two rows for the same packrun type with different product
    ''' types therefore describe identically.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim description As New StringBuilder
            If description.Length > 0 Then
                description.Append(", ")
            End If
            description.Append(PackrunTypeId.ToString)
            Return description.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both return the surrogate key PackrunTypeProductId, so
    ''' records are opened and list values are keyed by it. DisplayMember shows the PackrunTypeId
    ''' column instead.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PackrunTypeProductId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            ' This is normally just the same as PrimaryKeyFieldName, but can be different if OpenRecord needs to be called
            ' using a number field that is also unique for the object
            Return FieldNames.PackrunTypeProductId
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

    ''' <summary>
    ''' A DBNull key reads as 0: assigning to the property name inside the getter sets the getter's
    ''' return value. The setter stores DBNull for Nothing or DBNull input, so a cleared key also
    ''' reads back as 0. Any other value is stored unchanged as an Object.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PackrunTypeProductId)) Then
                ID = 0
            Else
                Return mDataRow(FieldNames.PackrunTypeProductId)
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PackrunTypeProductId) = DBNull.Value
            Else
                mDataRow(FieldNames.PackrunTypeProductId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the DISPLAY_FIELDNAME column with implicit conversion to Integer. A row
    ''' from mDataTableInit starts at -1, which makes the PackrunType property return a new, unsaved
    ''' PackrunType.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <DisplayName("Packrun Type")>
    <Required(ErrorMessage:="Packrun Type is required")>
    <UIHint("DDLPackrunTypes")>
    <RadListFilter()>
    Public Property PackrunTypeId() As Integer
        Get
            Return mDataRow(PackrunTypeProduct.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(PackrunTypeProduct.DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the PackrunType whose ID equals PackrunTypeId, and reuses the cached object when the
    ''' IDs already match. For example, with a cached ID of 3 and a PackrunTypeId of 5, record 5 is
    ''' reopened through OpenRecord; a PackrunTypeId of -1 calls AddNew instead. The cache shares
    ''' this object's sysArgs and transaction. When the open fails, the cache is cleared before
    ''' ApplicationException is thrown, so the next read starts from a new instance.
    ''' </summary>
    Public ReadOnly Property PackrunType As PackrunType
        Get
            If _packrunType Is Nothing Then
                _packrunType = New PackrunType(mSysArgs, mDbTransaction)
                _packrunType.AddNew()
            End If
            With _packrunType
                If CInt(.ID) <> PackrunTypeId Then
                    If PackrunTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim openRecordResult As IMethodResult = .OpenRecord(PackrunTypeId)
                        If openRecordResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packrunType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openRecordResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunType
        End Get
    End Property

    ''' <summary>
    ''' Holds a ProductTypeIndex code as a plain Integer. Nothing here limits it to the enum's
    ''' values; the only check is ValidateRecord rejecting 0.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductTypeId)>
    <DisplayName("Product Type")>
    <Required(ErrorMessage:="Product Type is required")>
    Public Property ProductTypeId() As Integer
        Get
            Return mDataRow(FieldNames.ProductTypeId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ProductTypeId) = Value
        End Set
    End Property


    ''' <summary>
    ''' Date Nothing is stored as Constants.EmptyDateValue. RecordIsDeleted follows the stored
    ''' value: any other date marks the record deleted, and the empty value marks it active.
    ''' ReActivateRecord relies on this by assigning EmptyDateValue before it saves.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here: AddNew sets it to DateTime.Now, and the insert statement leaves it out of
    ''' its column list. A DBNull column returns Nothing, which for Date is the type's default
    ''' value.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            End If
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' SaveRecord refreshes this from the output parameter after each insert or update. The next
    ''' update sends it back as the InputOutput parameter that its WHERE clause compares.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            End If
            Return mDataRow(FieldNames.ConcurTimeStamp)
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the current row with a fresh one from CreateDataRow, so unsaved values in the old
    ''' row are dropped. An OldId of 0 and an mbIsNew of True send the next SaveRecord down the
    ''' insert path.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' default the createddate
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        ' default date fields to empty date
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the loaded values but zeroes the key and resets OldId and mbIsNew, so the next
    ''' SaveRecord takes the insert path and writes a copy instead of updating the source row.
    ''' FieldNames.Id names the same column as PackrunTypeProductId.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        'Set unique fields empty
        mDataRow(FieldNames.Id) = 0
    End Sub

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' DBNull answers False without a query. Any other value is matched on Id alone, because the
    ''' filter is cleared of its default DeletedDate parameter before Id is set.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

        If (IsDBNull(value)) Then
            Return False
        End If

        Dim filterArgs As New PackrunTypeProduct.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filterArgs)

    End Function

    ' <summary>
    ' InitDataRow will fill the passed DataRow with the default data values. The data values are obtained from a new DataTable with a new DataRow.
    '     This is required when you want to create a new data record without going through the AddNew method.
    '     It is most often used for lookup classes that automatically create the standard lookup classes (e.g. SetTradingCodeType, SetTradingCodeCategory) 
    '     where items cannot be deleted and only added using Torvovia code.
    '
    ' <seealso cref="ImportCsvData()"></seealso>
    ' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        '
        ' cannot pass mDataTable and referenced created mDataTable.NewRow from within this object as
        ' when the Open record is subsequently called, the mDataTable.Columns are initialised losung any
        ' enhancements made to the field potentially by other fields in other database tables
        '
        Dim newDataRow As DataRow = New PackrunTypeProduct(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)

    End Sub


    ''' <summary>
    ''' CamCops to lookup the ID for this class using a code as data entry.
    ''' 
    ''' Note: This method will ignore deleted records.
    ''' 
    ''' </summary>
    ''' <param name="value">The 'code' being looked up.</param>
    ''' <returns>The ID of the record matching the code.</returns>
    ''' <remarks>This method assumes there is one value that is unique to identify the 'code' and only works
    ''' if the [get] for that property is marked with the RadPropertyKey attribute</remarks>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' A value that converts to 0 fails at once with a Failed result, and CInt throws for values
    ''' that cannot convert. Otherwise the filter is cleared, so the lookup is by Id alone, and the
    ''' row is loaded into this instance by OpenRecordByFilterArguments.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New PackrunTypeProduct.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overloads Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' For non-web clients the steps run in this order: validate the fields and duplicates, check
    ''' the timestamp, and return Success early when nothing changed. Then it runs the insert or
    ''' update, copies back the new key and timestamp, audits, accepts changes and broadcasts. Last,
    ''' it sets OldId and clears mbIsNew. Validation errors come back as a list inside the result,
    ''' and exceptions raised during the write become a failed result rather than propagating.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim methodResult As IMethodResult = New MethodResult()
        ' The action is chosen from mbIsNew before any work, so the audit and the broadcast report
        ' Add or Update to match the statement that will run.
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        Dim errors As List(Of IValidateRecordResult)

        ' ASP.NET 5 and 6 clients save through DalvaVanProvider. Local validation, the
        ' timestamp check and auditing are skipped on this path, and the broadcast is sent
        ' only when the provider reports success.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ASPNet5 OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ASPNet6 Then
            Dim saveResult As New MethodResult()
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
                If broadCastEvents Then
                    Broadcast(action, ID)
                End If
                saveResult.Result = IMethodResult.MethodResultStatus.Success
            Else
                saveResult.Result = IMethodResult.MethodResultStatus.DataProviderFailed
            End If
            Return saveResult
        End If

        ' Reset on each attempt, and set to True only when the write matches no row.
        ReOpenRequired = False
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' When validation passes but HasChanges is False, Success returns without touching the
        ' database, OldId or mbIsNew.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' A zero count from the execute is read as the concurrency case, because the update's
            ' WHERE needs both OldId and the loaded timestamp to match. The result carries
            ' ConcurrencyError, and ReOpenRequired tells the caller to reload before trying again.
            If Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If
            ' For inserts, the new identity comes from the ReturnId output parameter, which
            ' SCOPE_IDENTITY() fills in the same batch.
            If mbIsNew Then
                mDataRow(FieldNames.PackrunTypeProductId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            SaveRecordAudit(action)
            ' AcceptChanges runs only after the key and timestamp are copied in, so those
            ' assignments are part of the accepted state rather than pending edits on the row.
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(action, ID)
            End If
            ' OldId must follow the saved key, because CreateUpdateDbCommand and
            ' IsTimeStampCurrent both look the row up by OldId. Without this, a later update of
            ' this instance would target the wrong row, or none.
            OldId = ID
            mbIsNew = False
            methodResult.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            methodResult = New MethodResult("Error Saving Packrun Type Product", ex)
        End Try

        Return methodResult

    End Function

    ''' <summary>
    ''' Syncs the link rows for one parent packrun type with a checked list of product types.
    ''' Example with parentId 7, checked {1, 2} and unchecked {3}: an existing (7,1) is left alone,
    ''' a missing (7,2) is added through AddNew and SaveRecord(False), and an existing (7,3) is
    ''' deleted with EnforceDelete set. Processing stops at the first failed save or delete and
    ''' returns that result; this method itself does not undo rows it already added.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As PackrunTypeProduct.FilterArguments

        ' Web clients hand the whole checked-list update to DalvaVanProvider.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ASPNet5 OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ASPNet6 Then
            Dim saveResult As New MethodResult()
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
                saveResult.Result = IMethodResult.MethodResultStatus.Success
            Else
                saveResult.Result = IMethodResult.MethodResultStatus.DataProviderFailed
            End If
            Return saveResult
        End If

        Dim parentIdValue As Integer = CInt(parentId)
        filterArgs = New PackrunTypeProduct.FilterArguments
        With filterArgs
            ' Each existence test clears the filter first, so only the parent and product
            ' conditions apply and the constructor's DeletedDate parameter no longer counts.
            ' AddNew reuses this instance for every row it adds.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim checkedValue As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                .PackrunTypeId = parentIdValue
                .ProductTypeId = checkedValue
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    PackrunTypeId = parentIdValue
                    ProductTypeId = checkedValue
                    Dim saveResult As IMethodResult = SaveRecord(False)
                    If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return saveResult
                    End If
                End If
            Next
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim unCheckedValue As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .PackrunTypeId = parentIdValue
                .ProductTypeId = unCheckedValue
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is set on this instance before the filtered delete. The delete
                    ' runs with broadCastEvents False and ignoreWarnings True.
                    EnforceDelete = True
                    Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL is chosen by mbIsNew, while bIsInsert only sets the timestamp parameter's direction.
    ''' SaveRecord passes mbIsNew for both, which keeps the statement and its parameters in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[PackrunTypeProduct](")
        sql.Append(FieldNames.PackrunTypeId)
        sql.Append(", ProductTypeId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @PackrunTypeId")
        sql.Append(", @ProductTypeId")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunTypeProduct] WHERE PackrunTypeProductId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[PackrunTypeProduct] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE PackrunTypeProductId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunTypeProduct] WHERE PackrunTypeProductId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PackrunTypeId, DbType.Int32, PackrunTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductTypeId, DbType.Int32, ProductTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        Dim timeStampParameter As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' A zero PackrunTypeId or ProductTypeId each adds its own error. The duplicate check counts
    ''' rows with the same PackrunTypeId, filtered also by the constructor's default DeletedDate
    ''' parameter, and reports an error only when this is a new record. ProductTypeId plays no part
    ''' in it, so one counted row for packrun type 4 rejects any new row for type 4. Updates skip
    ''' the duplicate check.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If PackrunTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PackrunTypeId, "Packrun Type must be specified."))
        End If
        If ProductTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductTypeId, "Product Type must be specified."))
        End If
        With Me
            Dim filterArgs As New PackrunTypeProduct.FilterArguments
            filterArgs.PackrunTypeId("=") = PackrunTypeId
            If .RecordCount(filterArgs) > 0 AndAlso IsNew Then
                errors.Add(New ValidateRecordResult(FieldNames.PackrunTypeId, "A record with this Packrun Type already exists."))
            End If
        End With
        Return errors
    End Function

    ''' <summary>
    ''' Overridable hook that SaveRecord calls after ValidateRecord. It adds ConcurrencyErrorMessage
    ''' against the ConcurTimeStamp field when IsTimeStampCurrent returns False.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a cleared filter on Id = OldId plus the loaded ConcurTimeStamp and passes it to the
    ''' base overload, which makes the decision.
    ''' </summary>
    Public Overloads Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        Dim filterArgs As New PackrunTypeProduct.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' For non-web clients the steps run in order: OpenRecord loads the record into this instance,
    ''' replacing its current row, and DeleteRecordOK runs with ignoreWarnings True. DeleteChildren
    ''' follows, then a delete command built from an Id-only filter, and finally RecordIsDeleted,
    ''' the audit and the optional broadcast. A failed result from any step returns at once.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals on the boxed value is True only for an Integer zero. A zero of another type, such
        ' as a Long, passes here and is then stopped by OpenRecord's CInt check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " record where PackrunTypeProductId has not been specified.")
        End If

        Dim methodResult As IMethodResult

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ASPNet5 OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ASPNet6 Then
            methodResult = New MethodResult()
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                End If
                methodResult.Result = IMethodResult.MethodResultStatus.Success
            Else
                methodResult.Result = IMethodResult.MethodResultStatus.DataProviderFailed
            End If
            Return methodResult
        End If

        Try
            methodResult = OpenRecord(value)
            ' When the loaded DeletedDate is earlier than the server date and EnforceDelete is
            ' False, Success returns without issuing the delete.
            If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return methodResult
            End If

            ' Warnings are always ignored in this check. The caller's ignoreWarnings reaches only
            ' DeleteChildren.
            methodResult = DeleteRecordOK(value, True)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return methodResult
            End If

            methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return methodResult
            End If

            Dim filterArgs As New PackrunTypeProduct.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With
            ' Built by CreateDeleteDbCommand from a cleared filter on Id alone. The Using block
            ' disposes the command after it runs.
            Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                ' This path broadcasts the value passed in, as does the ASP.NET path.
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' A SqlException with this Number gets the foreign-key constraint message.
            ' Every other error gets the generic message; either way it is returned as a
            ' result, not thrown.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Packrun Type Product' Record: " & ex.Message, ex)
        End Try

    End Function

    ' <Summary>
    ' Test if this record can be deleted.
    ' </Summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Starts as a Failed result and turns to Success only on the paths below. Non-web clients
        ' get no record-specific test. The result is returned as it is if it already holds an
        ' error message. It becomes a fresh Success result when ignoreWarnings is True, since
        ' assigning to the function name sets what Exit Function returns. It is returned as it is
        ' if it holds a warning, and otherwise it is marked Success.
        DeleteRecordOK = New MethodResult(IMethodResult.MethodResultStatus.Failed)

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ASPNet5 OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ASPNet6 Then
            '
            ' this deletetype is where oldid is used to find the primary key of the exisitng record in the database with that value
            ' So a delete of the primary key is avoided.
            '
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, DeleteRecordOK.ErrorMessage, DeleteRecordOK.WarningMessage, ignoreWarnings) Then
                DeleteRecordOK.Result = IMethodResult.MethodResultStatus.Success
                Return DeleteRecordOK
            Else
                DeleteRecordOK.Result = IMethodResult.MethodResultStatus.Failed
                Return DeleteRecordOK
            End If
        End If

        Dim name = ClassNameAsWords

        If Len(DeleteRecordOK.ErrorMessage) > 0 Then Return DeleteRecordOK

        If ignoreWarnings Then
            DeleteRecordOK = New MethodResult(IMethodResult.MethodResultStatus.Success)
            Exit Function
        End If

        If Len(DeleteRecordOK.WarningMessage) > 0 Then Return DeleteRecordOK

        DeleteRecordOK.Result = IMethodResult.MethodResultStatus.Success
    End Function

    ''' <summary>
    ''' The base method gets a new instance created with sysArgs only, without this object's
    ''' transaction, together with the ids and flags.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New PackrunTypeProduct(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter keeps the constructor's default DeletedDate parameter. The delete runs without
    ''' broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PackrunTypeProduct.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


    ''' <summary>
    ''' This class has no child tables, so it returns Success. DeleteRecord still calls it before
    ''' removing the row, so any future child deletes belong here.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packrun Type Product", ex)
        End Try


    End Function

    ''' <summary>
    ''' When EnforceDelete is set, the default DeletedDate parameter is cleared, so only the
    ''' conditions the caller adds next decide which rows match. Otherwise that default parameter
    ''' stays in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PackrunTypeProduct.FilterArguments
        Dim filterArgs As New PackrunTypeProduct.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link row for one packrun type that the filter matches, passing the broadcast
    ''' and warning flags through.
    ''' </summary>
    Public Function DeleteRecordsByPackrunTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PackrunTypeProduct.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackrunTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's current row is not touched. Example: a record
    ''' deleted at 10:30 is saved with EmptyDateValue, and 10:29 is passed to
    ''' ReActivateChildRecords, which does nothing in this class. Failures throw
    ''' ApplicationException with the result's message instead of returning a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        ' if this class doesn't use deleted date, do nothing here...
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If
        ' reactivating parent
        '
        ' remove deleted from date
        ' save to datasource
        ' remove deleted from date from child records
        '
        Dim dataObject As New PackrunTypeProduct(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult = dataObject.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        Dim deletedDate As Date = dataObject.DeletedDate.AddMinutes(-1)
        dataObject.DeletedDate = Constants.EmptyDateValue
        methodResult = dataObject.SaveRecord()
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, deletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Uses a new FilterArguments, so the constructor's default DeletedDate parameter applies to
    ''' the query.
    ''' </summary>
    Public Function PackrunTypeProducts() As IQueryable(Of PackrunTypeProduct)
        Return PackrunTypeProducts(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column select with the given filters and no ORDER BY. Each row becomes a new
    ''' instance through OpenRecordByDataRow, and every instance shares sysArgs and the transaction.
    ''' The IQueryable wraps an in-memory array, so later LINQ operators run in memory rather than
    ''' as SQL.
    ''' </summary>
    Private Function PackrunTypeProducts(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PackrunTypeProduct)

        Dim businessObjects As New List(Of PackrunTypeProduct)
        Dim sql As String
        Dim dataTable As DataTable
        Dim obj As PackrunTypeProduct
        Dim orderBySql As String

        sql = "SELECT "
        sql += " PackrunTypeProductId, PackrunTypeId, ProductTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp "

        sql += "FROM [dbo].[PackrunTypeProduct]"
        orderBySql = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            dataTable = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As DataRow In dataTable.Rows

            obj = New PackrunTypeProduct(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            businessObjects.Add(obj)

        Next

        Return businessObjects.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments())

    End Function

    ''' <summary>
    ''' For non-web clients only the Case "" branch is supported; any other OptionalStringArgument
    ''' throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectSQL As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSQL As String

        ' Web clients list through DalvaVanProvider, and the SQL below is not used for them.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ASPNet5 OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ASPNet6 Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' The WHERE text comes from the filters' parameters. The select, where, order and group
        ' parts go to CreateCommand separately, together with filterArgs.
        whereSQL = Core.Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As System.Data.Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, _
                                                                                     selectSQL, whereSQL, orderBySql, groupBySql)
            ListAsDataTable = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using


    End Function
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Has no client-type branch, so web clients run this SQL too. The LEFT OUTER JOIN keeps link
    ''' rows whose PackrunTypeId matches no PackrunType and shows a null description for them. Rows
    ''' are sorted by the description text, and any OptionalStringArgument other than the Case ""
    ''' branch throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim selectSQL As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                selectSQL = "SELECT  [dbo].[PackrunTypeProduct].PackrunTypeProductId As [ID], [dbo].[PackrunType].PackrunTypeDescription AS [Packrun Type] FROM [dbo].[PackrunTypeProduct]  LEFT OUTER JOIN [dbo].[PackrunType] ON [dbo].[PackrunTypeProduct].PackrunTypeId = [dbo].[PackrunType].PackrunTypeID"
                orderBySql = " ORDER BY dbo.PackrunType.PackrunTypeDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySql, groupBySql)

    End Function

    ''' <summary>
    ''' A CamCops to determine if a row in a datatable is the same as this object
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' GetMappedFieldNames fills the list of columns to compare, starting from an empty array.
        ' IsRecordUniqueInDataTable then tests row against datTable on those columns.
        Dim mappedFieldNames As String() = {}
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        FetchListTestUnique = Core.Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, so the row order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter becomes a new FilterArguments, which brings its default DeletedDate
    ''' parameter. The INNER JOIN drops link rows whose PackrunTypeId has no PackrunType, unlike the
    ''' combo query above. The CASE labels ProductTypeId 1 and 2 and shows every other code as
    ''' 'Both'. Row order comes from the caller's orderBySql.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim selectSQL As String
        Dim whereSQL As String
        Dim groupBySQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                '**************
                ' CUSTOMISE BELOW
                '**************
                selectSQL = "SELECT [dbo].[PackrunTypeProduct].PackrunTypeProductId AS [ID], [dbo].[PackrunType].PackrunTypeID, [dbo].[PackrunType].PackrunTypeDescription AS [Packrun Type], CASE WHEN [dbo].[PackrunTypeProduct].ProductTypeId = 1 THEN 'Inwards Product' WHEN [dbo].[PackrunTypeProduct].ProductTypeId = 2 THEN 'Outwards Product' ELSE 'Both' " +
                            "END AS [Product Type], [dbo].[PackrunTypeProduct].DeletedDate AS [Deleted Date], " +
                            "[dbo].[PackrunTypeProduct].ConcurTimeStamp AS [Concur Time Stamp] " +
                            "FROM [dbo].[PackrunTypeProduct]  " +
                            "INNER JOIN dbo.[PackrunType] ON [dbo].[PackrunTypeProduct].[PackrunTypeId] = dbo.[PackrunType].[PackrunTypeID]"
                groupBySQL = ""

                '**************
                ' CUSTOMISE ABOVE
                '**************
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSQL, whereSQL, orderBySql, groupBySQL)

    End Function

    ''' <summary>
    ''' Only web clients are served, through DalvaVanProvider; every other client gets a
    ''' SystemException naming fetchName and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNet5, ISystemArguments.ClientTypeIndex.ASPNet6
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function
    ''' <summary>
    ''' Web clients go to DalvaVanProvider. Other clients get False and a message in errmsg, rather
    ''' than an exception.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNet5, ISystemArguments.ClientTypeIndex.ASPNet6
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same split as the string overload, but with a DataSet payload: non-web clients get False and
    ''' a message in errMsg.
    ''' </summary>
    Public Overloads Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        'called by desktop
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ASPNet5, ISystemArguments.ClientTypeIndex.ASPNet6
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter. PackrunTypeProducts() passes a new FilterArguments instead, so
    ''' the constructor's default DeletedDate parameter is not added here.
    ''' </summary>
    Public Function ListAsPackrunTypeProducts() As List(Of PackrunTypeProduct)
        Return ListAsPackrunTypeProducts(Nothing)
    End Function

    ''' <summary>
    ''' Same query and per-row loading as PackrunTypeProducts, but returns the List itself rather
    ''' than an IQueryable.
    ''' </summary>
    Private Function ListAsPackrunTypeProducts(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PackrunTypeProduct)

        Dim businessObjects As New List(Of PackrunTypeProduct)
        Dim sql As String
        Dim dataTable As DataTable
        Dim obj As PackrunTypeProduct
        Dim orderBySql As String

        sql = "SELECT "
        sql += " PackrunTypeProductId, PackrunTypeId, ProductTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp "

        sql += "FROM [dbo].[PackrunTypeProduct]"
        orderBySql = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            dataTable = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As DataRow In dataTable.Rows

            obj = New PackrunTypeProduct(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            businessObjects.Add(obj)
        Next

        Return businessObjects

    End Function

    ''' <summary>
    ''' Each By-PackrunTypeId method builds the same two conditions and differs only in the output
    ''' shape. For example, value 4 with date d selects rows of packrun type 4 whose DeletedDate is
    ''' on or after d.
    ''' </summary>
    Public Function PackrunTypeProductsByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunTypeProduct)

        Dim filterArgs As PackrunTypeProduct.FilterArguments
        filterArgs = New PackrunTypeProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return PackrunTypeProducts(filterArgs)

    End Function
    Public Function ListAsDataTableByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As PackrunTypeProduct.FilterArguments
        filterArgs = New PackrunTypeProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return ListAsDataTable(filterArgs)

    End Function
    Public Function ListAsPackrunTypeProductsByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunTypeProduct)

        Dim filterArgs As PackrunTypeProduct.FilterArguments
        filterArgs = New PackrunTypeProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return ListAsPackrunTypeProducts(filterArgs)

    End Function
    Public Function FetchListForComboControlByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As PackrunTypeProduct.FilterArguments
        filterArgs = New PackrunTypeProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' The By-DeletedDate methods apply only DeletedDate &gt;= value, for rows of every packrun
    ''' type.
    ''' </summary>
    Public Function PackrunTypeProductsByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunTypeProduct)

        Dim filterArgs As PackrunTypeProduct.FilterArguments
        filterArgs = New PackrunTypeProduct.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PackrunTypeProducts(filterArgs)

    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As PackrunTypeProduct.FilterArguments
        filterArgs = New PackrunTypeProduct.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function
    Public Function ListAsPackrunTypeProductsByDeletedDate(ByVal value As Date) As List(Of PackrunTypeProduct)

        Dim filterArgs As PackrunTypeProduct.FilterArguments
        filterArgs = New PackrunTypeProduct.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackrunTypeProducts(filterArgs)

    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable

        Dim filterArgs As PackrunTypeProduct.FilterArguments = New PackrunTypeProduct.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Counts with the same two conditions as the By-PackrunTypeId list methods.
    ''' RecordCountByDeletedDate below uses the date condition alone.
    ''' </summary>
    Public Function RecordCountByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As PackrunTypeProduct.FilterArguments
        filterArgs = New PackrunTypeProduct.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return RecordCount(filterArgs)

    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As PackrunTypeProduct.FilterArguments = New PackrunTypeProduct.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function
    '' <remarks>
    '' The default constructor should be supplied in all business classes with no parameters. It should
    ''set the inherited values for ClassNameAsWords, UsesDeletedDate, and ClassAllowsSavedSearch, which are
    ''required to manage the BaseClass code.
    ''There is an additional New function in the BaseBusinessClass which automatically sets the class name and table name
    ''using the string passed to the procedure.
    ''</remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' This is the constructor that should be called by subclasses from the new method in the subclass
    ''' Torvovia applications use this constructor internally, never use the default constructor unless
    ''' it is the only constructor in the object.
    ''' </summary>
    ''' <remarks>
    ''' The default constructor should be supplied in all business classes with no parameters. It should
    ''' set the inherited values for ClassNameAsWords, UsesDeletedDate, 
    ''' </remarks>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Commons code for creating the object. 
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Base setup runs first. Then ClassNameAsWords gets the readable name used in messages such as
    ''' DeleteRecord's, and UsesDeletedDate is turned on.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Uses the same column list and order as FieldNames.OpenRecordSelect, the list queries and
    ''' mDataTableInit, so a new column has to be added to all of them.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Dim sql As String

        sql = "SELECT "
        sql += " PackrunTypeProductId, PackrunTypeId, ProductTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp "


        sql += "FROM [dbo].[PackrunTypeProduct]"

        Return sql

    End Function

    ''' <summary>
    ''' The getter converts the row to a dictionary. The setter creates a row through NewData when
    ''' there is none and copies the values in, then derives state from them. OldId takes the copied
    ''' key, mbIsNew is set when that key is 0, and RecordIsDeleted is set when DeletedDate differs
    ''' from EmptyDateValue. For example, a dictionary with key 15 makes the next save an update
    ''' that looks for WhereId 15.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.PackrunTypeProductId)) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ' <Summary>
    ' Setup mDataTable that does not access database. This method is used by the subclass.
    ' </Summary>
    Protected Overloads Overrides Sub mDataTableInit()
        ' The column defaults are: key 0, PackrunTypeId -1 (the PackrunType property's new-record
        ' case), ProductTypeId 0, DeletedDate EmptyDateValue, CreatedDateTime none and
        ' ConcurTimeStamp Nothing. The column order follows FieldNames.ToArray. InitDataRow takes
        ' its default values from a NewRow of this table on a fresh instance.
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn
            column = New DataColumn(FieldNames.PackrunTypeProductId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(PackrunTypeProduct.DISPLAY_FIELDNAME, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ProductTypeId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

    ''' <summary>
    ''' Id and PackrunTypeProductId name the same column, and Clone uses Id. ToArray lists the
    ''' columns in the order used by mDataTableInit and the select lists, and GetFieldNames and
    ''' InitDataRow both use it.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PackrunTypeProductId"
        Public Const PackrunTypeProductId As String = "PackrunTypeProductId"
        Public Const PackrunTypeId As String = PackrunTypeProduct.DISPLAY_FIELDNAME
        Public Const ProductTypeId As String = "ProductTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT " &
                         " PackrunTypeProductId, PackrunTypeId, ProductTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
                    "FROM [dbo].[PackrunTypeProduct]"

        Public Shared Function ToArray() As String()
            Return {FieldNames.PackrunTypeProductId, FieldNames.PackrunTypeId, FieldNames.ProductTypeId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

End Class
