' Business object for rows of the [dbo].[ProductCodeMask] table. Each row pairs a product type
' with a field type and, through linked ProductCodeAttributeToMask rows, defines how a product
' code or product description is built. Each instance holds one record in mDataRow, whose columns
' are created by mDataTableInit; properties read and write that row, and SaveRecord turns it into
' a parameterised INSERT or UPDATE guarded by the ConcurTimeStamp column. When mSysArgs.ClientType
' is RadServer or Http, saving, deleting, listing and generic operations go to DalvaVanProvider
' instead of running SQL here. FetchMaskForProduct walks a mask's attribute rows against a Product
' to produce a code or description, then adds a numbered suffix until no existing product has that
' value.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

<DataContract>
Partial Public Class ProductCodeMask
    Inherits BaseBusinessClass

#Region "Class Member Declarations"

    Public Const DISPLAY_FIELDNAME As String = "ProductCodeMaskDescription"
    ''' <summary>
    ''' Becomes ClassNameAsWords in NewCommon, which is the name shown in delete warnings and in the
    ''' lookup properties' open-failure messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Product Code Mask"

    ''' <summary>
    ''' Bracketed table name passed to the filter arguments, the RadPropertyKey attributes and
    ''' TableName. The SQL strings in this class spell the table out separately, so a rename has to
    ''' touch both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductCodeMask]"

    ''' <summary>
    ''' Caches behind the lookup properties ProductCodeProductType and ProductCodeFieldType. They
    ''' are created on first read and reopened only when the stored id no longer matches the cached
    ''' object's ID.
    ''' </summary>
    Private _productCodeProductType As ProductCodeProductType
    Private _productCodeFieldType As ProductCodeFieldType
    ' Public variables are for internal class use only
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored row carries a different version.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Default SELECT for ListAsDataTable. The code and description columns are aliased with spaced
    ''' captions, so callers reading the DataTable must use "Product Code Mask Code" and "Product
    ''' Code Mask Description", not the column names.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductCodeMaskId, ProductCodeMaskCode As [Product Code Mask Code], ProductCodeMaskDescription As [Product Code Mask Description] FROM [dbo].[ProductCodeMask]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductCodeMaskDescription"
#End Region

#Region "Custom Method Code - Place Custom Method Code Below This Line"

    ''' <summary>
    ''' Gives the base class filter arguments of this class's own type, so base lookups start with
    ''' the default DeletedDate parameter that the FilterArguments constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ProductCodeMask.FilterArguments
    End Function



    ''' <summary>
    ''' Maps a property named in a filter expression to its column: ID becomes ProductCodeMaskId and
    ''' the other listed names map to themselves. Any other member, such as
    ''' ProductCodeAttributeToMasks or UniqueDescription, throws NotSupportedException, so a new
    ''' column has to be added here before it can be filtered on.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "ProductCodeMaskId"
            Case "ProductCodeMaskCode"
                Return "ProductCodeMaskCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "ProductCodeProductTypeId"
                Return "ProductCodeProductTypeId"
            Case "ProductCodeFieldTypeId"
                Return "ProductCodeFieldTypeId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Override Public Functions"

    ''' <summary>
    ''' Returns UniqueDescription, which is just the mask code. Anything that calls ToString shows
    ''' the code, while DisplayMember points at the description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#End Region


#Region "Compound Properties - ReadOnly"

#Region "UniqueDescription"
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so the result is ProductCodeMaskCode alone; a mask with
            ' code "PC1" gives "PC1".
            Dim sb As New StringBuilder

            If sb.Length > 0 Then
                sb.Append(", ")
            End If

            sb.Append(ProductCodeMaskCode)

            Return sb.ToString()
        End Get
    End Property
#End Region

#Region "FindMember"
    ''' <summary>
    ''' Returns the principal member of the object, usually the first string field in the object and is 
    ''' used as the field that is highlighted when the user executes a Find function.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.ProductCodeMaskCode
        End Get
    End Property
#End Region

#Region "PrimaryKeyFieldName"
    ''' <summary>
    ''' Returns the name of the primary key field of the object.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' PrimaryKeyFieldName and ValueMember both resolve to ProductCodeMaskId, because
            ' FieldNames.Id and FieldNames.ProductCodeMaskId hold the same column name.
            Return FieldNames.Id
        End Get
    End Property
#End Region

#Region "ValueMember - key field"

    ''' <summary>
    ''' Return the ValueMember for the class. (This is the same as the 'ID' field)
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ProductCodeMaskId
        End Get
    End Property

#End Region

#Region "DisplayMember - primary decode field"
    ''' <summary>
    ''' Return the DisplayMember for the class.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region "TableName"

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "ObjectHasBeenUpdated"
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
#End Region

#End Region

#Region "Data Properties - Database Interaction Properties - Read / Write"

#Region "ID - key field"
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the same value the Id column defaults to. Callers therefore
            ' see 0 for an unsaved record, and OpenRecord and DeleteRecord refuse that value.
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull both store DBNull, which the getter turns back into 0; any other
            ' value is written to the Integer column as given.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property

#End Region

#Region "ProductCodeMaskCode"

    ''' <summary>
    ''' Gets or sets a value indicating the ProductCodeMaskCode for this instance of the ProductCodeMask class.
    ''' </summary>

    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductCodeMaskCode)>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ProductCodeMaskCode() As String
        Get
            Return CType(mDataRow(FieldNames.ProductCodeMaskCode), String)
        End Get
        Set(ByVal Value As String)
            ' Values are trimmed on the way in, so " AB " is stored as "AB" and whitespace-only
            ' input becomes an empty string that ValidateRecord rejects. The description setter
            ' below does the same.
            mDataRow(FieldNames.ProductCodeMaskCode) = Trim(Value)
        End Set
    End Property

#End Region

#Region "ProductCodeMaskDescription"

    ''' <summary>
    ''' Gets or sets a value indicating the ProductCodeMaskDescription for this instance of the ProductCodeMask class.
    ''' </summary>

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ProductCodeMaskDescription() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

#End Region

#Region "ProductCodeProductTypeId"

    ''' <summary>
    ''' Gets or sets a value indicating the ProductCodeProductTypeId for this instance of the ProductCodeMask class.
    ''' </summary>

    <DisplayName("Product Code Product Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductCodeProductTypeId)>
    <Required(ErrorMessage:="Product Code Product Type is required")>
    <UIHint("DDLProductCodeProductTypes")>
    <RadListFilter(True, 0)>
    Public Property ProductCodeProductTypeId() As Integer
        Get
            ' Holds -1 on a new record, the column default from mDataTableInit, until a type is
            ' picked. ValidateRecord treats any value of 0 or less as missing.
            Return CType(mDataRow(FieldNames.ProductCodeProductTypeId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ProductCodeProductTypeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily builds a ProductCodeProductType that shares this object's mSysArgs and transaction,
    ''' and keeps it in _productCodeProductType. On each read the cached object's ID is compared
    ''' with ProductCodeProductTypeId: a match returns the cache with no database call, -1 resets it
    ''' with AddNew, and any other id opens that record. Example: the cache holds type 3 and the row
    ''' now says 5, so OpenRecord(5) runs once and later reads reuse it.
    ''' </summary>
    Public ReadOnly Property ProductCodeProductType() As ProductCodeProductType
        Get

            If _productCodeProductType Is Nothing Then
                _productCodeProductType = New ProductCodeProductType(mSysArgs, mDbTransaction)
                _productCodeProductType.AddNew()
            End If

            With _productCodeProductType
                If CType(.ID, Integer) <> ProductCodeProductTypeId Then
                    If ProductCodeProductTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductCodeProductTypeId)
                        If Not result.Result = MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next read starts from a
                            ' fresh instance rather than one left after a failed open.
                            _productCodeProductType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _productCodeProductType
        End Get
    End Property

#End Region

#Region "ProductCodeFieldTypeId"

    ''' <summary>
    ''' Gets or sets a value indicating the ProductCodeFieldTypeId for this instance of the ProductCodeMask class.
    ''' </summary>

    <DisplayName("Product Code Field Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductCodeFieldTypeId)>
    <Required(ErrorMessage:="Product Code Field Type is required")>
    <UIHint("DDLProductCodeFieldTypes")>
    <RadListFilter(True, 0)>
    Public Property ProductCodeFieldTypeId() As Integer
        Get
            Return CType(mDataRow(FieldNames.ProductCodeFieldTypeId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ProductCodeFieldTypeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same caching rules as ProductCodeProductType, applied to ProductCodeFieldTypeId and
    ''' _productCodeFieldType. A failed open clears the cache and throws ApplicationException with
    ''' the opener's error text.
    ''' </summary>
    Public ReadOnly Property ProductCodeFieldType() As ProductCodeFieldType
        Get

            If _productCodeFieldType Is Nothing Then
                _productCodeFieldType = New ProductCodeFieldType(mSysArgs, mDbTransaction)
                _productCodeFieldType.AddNew()
            End If

            With _productCodeFieldType
                If CType(.ID, Integer) <> ProductCodeFieldTypeId Then
                    If ProductCodeFieldTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductCodeFieldTypeId)
                        If Not result.Result = MethodResultStatus.Success Then
                            _productCodeFieldType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _productCodeFieldType
        End Get
    End Property

#End Region

#Region "DeletedDate - Attribute: FoxPro Data: Date - SQL Server: DeletedDate - Property is Read/Write"

    ''' <summary>
    ''' The soft-delete marker: EmptyDateValue means live and any other date means deleted. The
    ''' setter keeps RecordIsDeleted in step with the stored value, so assigning a date marks the
    ''' object deleted and assigning EmptyDateValue, as ReActivateRecord does, clears the flag.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Overloads Property DeletedDate() As Date
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal Value As Date)

            ' Nothing for a Date is the type's default value. It is mapped to EmptyDateValue so
            ' that an unset date never counts as a deletion.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If

            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)

            mDataRow(FieldNames.DeletedDate) = Value

        End Set
    End Property
#End Region

#Region "CreatedDateTime - Attribute: FoxPro Data: DateTime - SQL Server: CreatedDateTime - Property is Read/Write"

    ''' <summary>
    ''' Read-only here: AddNew stamps Date.Now into the row, and the column has no default. A row
    ''' that has been through neither AddNew nor a load can therefore hold DBNull, which reads as
    ''' Nothing, the Date default. The INSERT text does not send this column.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property
#End Region

#Region "ConcurTimeStamp"

    ''' <summary>
    ''' Row version for optimistic concurrency. It goes into every UPDATE's WHERE clause and is
    ''' overwritten from the command's output after each successful insert or update. Changing it
    ''' between load and save makes the UPDATE match no row.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Runs a fresh query on every read and returns a new list. It passes this mask's ID, with
    ''' CreatedDateTime as the second argument, to the child's ByProductCodeMaskId lookup. Keep the
    ''' result in a variable rather than reading the property inside a loop.
    ''' </summary>
    Public ReadOnly Property ProductCodeAttributeToMasks() As List(Of ProductCodeAttributeToMask)
        Get
            Dim obj As New ProductCodeAttributeToMask(mSysArgs, mDbTransaction)

            Return obj.ListAsProductCodeAttributeToMasksByProductCodeMaskId(ID, CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Create New Record - AddNew"

    '''' <summary>
    '''' Initializes a new ProductCodeMask object.
    '''' This method sets the object's identity, assigns default values (if found in the database) to the object's properties and prepares the object to accept values from the user.
    '''' </summary>
    Public Overrides Sub AddNew()

        ' mbIsNew makes SaveRecord and SaveRecordDbCommandCreate take the INSERT path. OldId 0
        ' means there is no stored row yet to compare timestamps against.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The previous row is replaced by a new one from CreateDataRow, so a DataRow reference
        ' taken earlier keeps the old values. CreatedDateTime has no column default and is stamped
        ' here with the local clock; DeletedDate is set so the new record starts live.
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub
#End Region

#Region "Clone Records - Clone"

    Public Overrides Sub Clone()

        ' Keeps every field value in mDataRow but zeroes the Id and marks the object new, so the
        ' next save inserts a copy with a fresh identity. CreatedDateTime and ConcurTimeStamp stay
        ' in the row. The INSERT text sends neither, and the timestamp is replaced from the output
        ' parameter after the insert.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0

    End Sub
#End Region

#Region "Record Exists - RecordExists"

    ''' <summary>
    ''' Tests for the existence of a record by filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">A populated ProductCodeMask.FilterArguments() object which contains the search arguments to be used with the 'Where' clause</param>
    ''' <returns>Integer</returns>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Tests for the existence of a record by value.
    ''' </summary>
    ''' <param name="value">ProductCodeMask.Id property value</param>
    ''' <returns>Integer</returns>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull returns False at once. Other values go through CType to Integer, so Nothing
        ' becomes 0 and a non-numeric string throws InvalidCastException.
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New ProductCodeMask.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With

        Return Me.RecordExists(filterArgs)

    End Function

#End Region

#Region "Init DataRow - InitDataRow"

    ''' <summary>
    ''' Initialize all fields in supplied data row to default values.
    ''' </summary>
    ''' <param name="dataRow">Reference to data row to be initialized.</param>
    ''' <remarks>
    ''' This method uses the ProductCodeMask schema information to initialize the row passed in to the default values.
    ''' This is done by creating a new, default data row and then using this to initialize the passed in row.
    ''' </remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' A throwaway ProductCodeMask supplies a blank row from its own mDataTable. The base
        ' overload then uses that row for every name in FieldNames.ToArray to reset the caller's
        ' row to this table's defaults.
        Dim newDataRow As DataRow = New ProductCodeMask(mSysArgs, mDbTransaction).mDataTable.NewRow

        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)

    End Sub

#End Region

#Region "Get ID by Code"
    Public Function GetIdByCode(value As String) As Integer
        ' Delegates to the base generic lookup with Integer as the key type, so the id comes back
        ' typed as Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


#End Region

#Region "Get Field Names"

    ''' <summary>
    ''' Returns the same eight names, in the same order, as the columns built in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#Region "Open Record - OpenRecord"

    '''' <summary>
    '''' Opens specified record. Returns DataRow object if 'successful' otherwise returns Nothing 
    '''' </summary>
    ''' <param name="value">ProductCodeMask.Id property value.</param>
    ''' <returns>Integer</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt turns Nothing into 0, so a missing id gives a Failed result here instead of running
        ' a query; a value that CInt cannot convert throws instead.
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New ProductCodeMask.FilterArguments

        ' The FilterArguments constructor adds a default DeletedDate parameter.
        ' ClearFilterParameters is called before the Id is set, as in the other single-record
        ' lookups in this class.
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    '''' <summary>
    '''' Opens record with matching criteria set in filterArgs object.
    '''' </summary>
    ''' <param name="filterArgs">A populated ProductCodeMask.FilterArguments() object which contains the search arguments to be used with the 'Where' clause</param>
    ''' <returns>Integer</returns>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Looks up a mask by code with an equality filter. ValidateRecordUsingDatabase refuses to save
    ''' a second record with the same code, which keeps this lookup to one match for data saved
    ''' through the local path.
    ''' </summary>
    Public Function OpenRecordByProductCodeMaskCode(productCodeMaskCode As String) As IMethodResult
        Dim filterArgs As New ProductCodeMask.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .ProductCodeMaskCode = productCodeMaskCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Tests existence by code alone. Unlike ValidateRecordUsingDatabase it does not exclude the
    ''' current record, so it returns True for this object's own saved code.
    ''' </summary>
    Public Function RecordExistsForProductCodeMaskCode(productCodeMaskCode As String) As Boolean
        Dim filterArgs As New ProductCodeMask.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .ProductCodeMaskCode = productCodeMaskCode
        End With

        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "Save either a new or existing record (INSERT or UPDATE) - SaveRecord"

    ''' <summary>
    ''' Save my current record including any Detail records. If the IsNew flag is true, a new record is created.
    ''' </summary>
    ''' <returns>
    ''' True if the save is successful. The method will stop executing at the first failure encountered during the save
    ''' process (i.e. validation error, unique constraint error etc). Note: Anytime a failure occurs the data transaction type
    ''' control will be rolled back by the routine at the point of failure.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves with or without broadcasting events. Server and Http clients hand the whole save to
    ''' DalvaVanProvider, and no local validation or change check runs for them. Other clients
    ''' validate first and return every error found in one result. They return Success without
    ''' touching the database when nothing has changed.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The Add or Update action is fixed from mbIsNew before saving. The audit entry and the
        ' broadcast therefore describe what the save was, even though mbIsNew is cleared
        ' afterwards.
        Dim objResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        If mbIsNew = True Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.Http
                Dim result As New MethodResult
                ' The provider writes its error text straight into result.ErrorMessage, and a
                ' False return becomes FatalError. The broadcast uses the object's ID as it stands
                ' after the provider call.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.FatalError
                End If
                Return result
            Case Else
                ' ReOpenRequired is reset before each local save and set again only when the
                ' UPDATE matches no row.
                ReOpenRequired = False
                ' Field checks and database checks are all collected before returning, so one
                ' result lists every problem. For example, an empty description plus a duplicate
                ' code give two errors.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' An unchanged object returns Success without building a command, so no audit row,
                ' broadcast or timestamp refresh happens.
                If Not HasChanges() Then
                    Return New MethodResult(MethodResultStatus.Success)
                End If
        End Select

        ' Add to database
        Try

            Dim iResult As Integer
            ' Builds the INSERT or UPDATE for the current state and runs it in this object's
            ' transaction. Data.ExecuteNonQuery returns the affected row count that is checked
            ' next.
            Dim myDatabaseCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            iResult = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDatabaseCommand)
            ' Zero rows affected means the UPDATE's WHERE on id and ConcurTimeStamp found nothing:
            ' the row was changed or deleted after this object loaded it. The object is flagged
            ' for reopening and its fields are left as they were.
            If iResult = 0 Then
                ReOpenRequired = True
                Return New MethodResult(MethodResultStatus.RecordChangedOrDeleted)
            End If

            If mbIsNew Then
                ' The new identity comes back through @ReturnId, which the INSERT batch fills from
                ' SCOPE_IDENTITY().
                mDataRow(FieldNames.Id) = CType(mDb.GetParameterValue(myDatabaseCommand, "ReturnId"), Integer)
            End If
            ' FieldNames.ConcurTimeStamp is a non-empty constant, so this refresh runs on every
            ' successful save and the next UPDATE compares against the new row version.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDatabaseCommand, "ConcurTimeStamp")
            End If
            ' SaveRecordAudit is called before AcceptChanges commits the row's pending changes.
            Call SaveRecordAudit(action)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(action, ID)
            End If
            ' OldId becomes the saved id. CreateUpdateDbCommand uses it as @WhereId, and
            ' IsTimeStampCurrent uses it as its id filter on the next save.
            OldId = ID
            mbIsNew = False
            objResult.Result = MethodResultStatus.Success

        Catch ex As Exception
            ' Any exception lands here, including one from the audit or the broadcast after the
            ' row was written. In that case mbIsNew and OldId are not updated.
            objResult = New MethodResult("Error Saving Product Code Mask", ex)
        End Try

        Return objResult

    End Function

    ''' <summary>
    ''' The local path walks the checked values first and then the unchecked values, returning the
    ''' first failed result. A checked entry with no matching record goes through AddNew and
    ''' SaveRecord(False). An unchecked id that exists is removed by DeleteRecordsByFilterArguments
    ''' with EnforceDelete set and warnings ignored.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' Server and Http clients pass the checked and unchecked sets to DalvaVanProvider in one
        ' call.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.Http
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.FatalError
                End If
                Return result
            Case Else
                ' parentId must convert to Integer; otherwise CType throws before any record is
                ' touched.
                Dim nParentId As Integer = CType(parentId, Integer)
                Dim filterArgs As New ProductCodeMask.FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim nChildId As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()

                        ' If NOT exists then add it.
                        If Not RecordExists(filterArgs) Then
                            ' Create new record
                            AddNew()
                            ' Call save with 'No Broadcast' to prevent lots of events after the last save has been executed.
                            Dim result As IMethodResult = SaveRecord(False)
                            If Not result.Result = MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        ' Unchecked values are converted implicitly to Integer, so a non-numeric
                        ' entry throws here, after the checked pass has already saved its records.
                        Dim nChildId As Integer = unCheckedValues(i)
                        .ClearFilterParameters()
                        .Id = nChildId
                        ' If exists then delete it.
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop, so later
                            ' deletes through the same object are enforced as well until something
                            ' resets it.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If Not result.Result = MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    Return New MethodResult(MethodResultStatus.Success)
                End With
        End Select

    End Function

#End Region

#Region "Save Record DB Command Methods - SaveRecordDbCommand"
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Saves myself and any Detail records to the Database.
    ''' </summary>
    ''' <param name="myDb">Database object to be used when creating SQL Command</param>
    ''' <param name="bIsInsert">Indicates if record being saved is new (i.e. does not exist in database)</param>
    ''' <returns>Returns a database command object.</returns>
    ''' <remarks>This function is used when objects must communicate with each other with sychnronouse transactions.</remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The command text is chosen from mbIsNew, while the parameter set follows bIsInsert.
        ' SaveRecord passes mbIsNew for both so they stay in step; if they differ, the
        ' @ConcurTimeStamp direction no longer fits the SQL.
        Dim myDatabaseCommand As DbCommand

        If mbIsNew Then
            myDatabaseCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDatabaseCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        Call SaveRecordDbCommandCreateAddParameters(myDb, myDatabaseCommand, bIsInsert)

        Return myDatabaseCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder

        sql.Append("INSERT INTO [dbo].[ProductCodeMask](")
        sql.Append("ProductCodeMaskCode")
        sql.Append(", ProductCodeMaskDescription")
        sql.Append(", ProductCodeProductTypeId")
        sql.Append(", ProductCodeFieldTypeId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @ProductCodeMaskCode")
        sql.Append(", @ProductCodeMaskDescription")
        sql.Append(", @ProductCodeProductTypeId")
        sql.Append(", @ProductCodeFieldTypeId")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductCodeMask] WHERE ProductCodeMaskId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString())
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[ProductCodeMask] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE ProductCodeMaskId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductCodeMask] WHERE ProductCodeMaskId=@WhereId")

        Dim myDatabaseCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' @WhereId is OldId rather than ID, so the update targets the row as it was loaded.
        myDb.AddInParameter(myDatabaseCommand, "WhereId", DbType.Int32, OldId)
        Return myDatabaseCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must match the @ placeholders in the command texts, so renaming a column
        ' means changing both.
        myDb.AddInParameter(myDbCommand, "ProductCodeMaskCode", DbType.String, ProductCodeMaskCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ProductCodeMaskDescription)
        myDb.AddInParameter(myDbCommand, "ProductCodeProductTypeId", DbType.Int32, ProductCodeProductTypeId)
        myDb.AddInParameter(myDbCommand, "ProductCodeFieldTypeId", DbType.Int32, ProductCodeFieldTypeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The command is cast to SqlClient.SqlCommand to add a fixed-length binary parameter, so
        ' the cast fails for a command from any other provider.
        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' On insert there is no prior version, so the parameter is output only. On update it
        ' carries the loaded version into the WHERE and brings the new one back.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        ' @ReturnId is an output on both paths: SCOPE_IDENTITY() on insert and the echoed @WhereId
        ' on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Adds three database checks to the list it receives: no other record with the same code, a
    ''' current ConcurTimeStamp, and no other record with the same product type and field type pair.
    ''' Id("&lt;&gt;") leaves out this record; for a new record ID is 0, so every stored row counts.
    ''' Example: saving record 7 with code ABC while record 3 already has ABC gives a count of 1 and
    ''' an error on Code.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .ProductCodeMaskCode = ProductCodeMaskCode
            .Id("<>") = CInt(ID)
        End With

        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductCodeMaskCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

        ' The same filter object is reused, and ClearFilterParameters runs before the pair is set
        ' so that the code condition from the first check does not carry over. FetchMaskForProduct
        ' opens a mask by exactly this pair, so duplicates would make that lookup ambiguous.
        With filterArgs
            .ClearFilterParameters()
            .ProductCodeFieldTypeId = ProductCodeFieldTypeId
            .ProductCodeProductTypeId = ProductCodeProductTypeId
            .Id("<>") = CInt(ID)
        End With

        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductCodeFieldTypeId, "A record with this Field Type and Product Type already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
    End Sub

    ''' <summary>
    ''' FieldNames.ConcurTimeStamp is never empty in this class, so the early True is not reached.
    ''' The base overload is asked whether the row with id OldId still carries this object's
    ''' ConcurTimeStamp; for a new record OldId is 0.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As FilterArguments

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        filterArgs = New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "DeleteRecord - DeleteRecord"
    ''' <summary>
    ''' Deletes one mask and its linked ProductCodeAttributeToMask rows, and Server and Http clients
    ''' hand the delete to DalvaVanProvider. An Integer 0 is rejected up front. Equals on a boxed
    ''' value also compares the type, so a Long 0 or the string "0" is not caught here.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductCodeMaskId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.Http
                Dim result As New MethodResult
                ' The provider receives EnforceDelete as currently set on this object, along with
                ' ignoreWarnings; its error text lands in result.ErrorMessage.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.FatalError
                End If
                Return result
            Case Else

                Try

                    Dim result As IMethodResult = OpenRecord(value)

                    ' OpenRecord is called on this object, so DeletedDate here belongs to the
                    ' record being deleted. If that date is earlier than the server's date and
                    ' EnforceDelete is off, the record is treated as already deleted and Success
                    ' is returned without touching the database.
                    If result.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(MethodResultStatus.Success)
                    End If

                    If result.Result <> MethodResultStatus.Success Then
                        Return (result)
                    End If

                    ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                    ' passed, so child-link warnings do not stop the local delete. The links
                    ' themselves are handled next by DeleteChildren.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> MethodResultStatus.Success Then
                        Return (result)
                    End If


                    ' Children go first and share this object's EnforceDelete, so the parent's
                    ' delete command runs only after the ProductCodeAttributeToMask rows for this
                    ' mask have been handled.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> MethodResultStatus.Success Then
                        Return (result)
                    End If

                    Dim filterArgs As New FilterArguments

                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    ' The delete command is built from an Id filter and runs in this object's
                    ' transaction.
                    Using Command As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, Command)
                    End Using

                    RecordIsDeleted = True
                    Call DeleteRecordAudit()

                    If broadCastEvents = True Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return (New MethodResult(MethodResultStatus.Success))

                Catch ex As Exception
                    ' Report foreign key constraint violations with a readable message.
                    If (TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547) Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return (New MethodResult("Error Deleting 'Product Code Mask' Record: " & ex.Message, ex))
                End Try
        End Select

    End Function

    ''' <summary>
    ''' The local path counts the ProductCodeAttributeToMask rows linked to this mask as of Date.Now
    ''' and turns a non-zero count into a warning. With ignoreWarnings the answer is Success;
    ''' without it, any warning comes back on the still-Failed result. Example: 3 linked rows with
    ''' ignoreWarnings False give Failed with "Product Code Mask is currently assigned to 3",
    ''' followed by the child's class name.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal Value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim rtn As New MethodResult(MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadServer, ISystemArguments.ClientTypeIndex.Http
                ' The provider fills rtn's error and warning text; the local counting below does
                ' not run for these clients.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, Value, rtn.ErrorMessage, rtn.WarningMessage, ignoreWarnings) Then
                    rtn.Result = MethodResultStatus.Success
                Else
                    rtn.Result = MethodResultStatus.Failed
                End If
                Return rtn
            Case Else

                Dim cPROMPT As String = Me.ClassNameAsWords
                Dim nCount As Integer

                Dim objChild As New ProductCodeAttributeToMask(mSysArgs, mDbTransaction)

                nCount = objChild.RecordCountByProductCodeMaskId(Value, Date.Now)

                If nCount > 0 Then
                    rtn.WarningMessage &= cPROMPT & " is currently assigned to " & nCount & " " & objChild.ClassNameAsWords & " record(s)." & ControlChars.NewLine
                End If

                If Len(rtn.ErrorMessage) > 0 Then
                    Return rtn
                Else
                    If ignoreWarnings Then
                        Return New MethodResult(MethodResultStatus.Success)
                    Else
                        If Len(rtn.WarningMessage) > 0 Then
                            Return rtn
                        Else
                            rtn.Result = MethodResultStatus.Success
                            DeleteRecordOK = rtn
                        End If
                    End If
                End If
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs alone, without this object's mDbTransaction,
        ' and is passed to the base overload with the ids and flags.
        Return DeleteRecordsByIds(New ProductCodeMask(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The new FilterArguments is not cleared, so the default DeletedDate parameter its
        ' constructor adds is part of the filter. Deletion runs with no broadcasts and without
        ' ignoring warnings.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim objChild As New ProductCodeAttributeToMask(mSysArgs, mDbTransaction)

            ' Copying EnforceDelete lets an enforced parent delete force the child deletes as
            ' well.
            objChild.EnforceDelete = Me.EnforceDelete


            Dim result As IMethodResult = objChild.DeleteRecordsByProductCodeMaskId(value, broadCastEvents, ignoreWarnings)

            If result.Result <> MethodResultStatus.Success Then
                Return result
            End If

            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Code Mask", ex)
        End Try
    End Function

    ''' <summary>
    ''' Without EnforceDelete, the filter keeps the default DeletedDate parameter from the
    ''' FilterArguments constructor. With EnforceDelete, ClearFilterParameters is called first, so
    ''' the by-field deletes below run with or without that parameter depending on the flag.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As ProductCodeMask.FilterArguments
        Dim filterArgs As New ProductCodeMask.FilterArguments

        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function

#Region "Delete By Specific Field"

    ''' <summary>
    ''' Deletes the masks that match one product type through the base filter delete; the field type
    ''' version below works the same way.
    ''' </summary>
    Public Function DeleteRecordsByProductCodeProductTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments

        filterArgs = GetDeleteFilterArguments()
        filterArgs.ProductCodeProductTypeId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByProductCodeFieldTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments

        filterArgs = GetDeleteFilterArguments()
        filterArgs.ProductCodeFieldTypeId = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
#End Region

#End Region

#Region "ReActivate Record"

    ''' <summary>
    ''' FieldNames.DeletedDate is not empty here, so the early return is not taken. The work is done
    ''' on a separate instance, leaving this object's row as it was. The record is opened, its
    ''' DeletedDate cleared (which also clears RecordIsDeleted) and saved, and an open or save
    ''' failure throws ApplicationException. Children are then reactivated with the deleted date
    ''' less one minute: a mask deleted at 10:15 passes 10:14.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        If FieldNames.DeletedDate.Length = 0 Then
            Return
        End If

        Dim obj As New ProductCodeMask(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = obj.OpenRecord(value)

        If result.Result <> MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        Dim dtOriginal As Date = obj.DeletedDate.AddMinutes(-1)		' NOTE: we remove a minute from the DeletedDate here. This is (only) because ReselishSmart sets the deleted date at minute granularity

        obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' Reactivation goes through the normal save, so its failures surface as
        ' ApplicationException carrying the result's error text.
        result = obj.SaveRecord()

        If result.Result <> MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, dtOriginal)
    End Sub

    ''' <summary>
    ''' Lists the children for this mask id using originalDeletedDate and calls ReActivateRecord on
    ''' each one by its own ID. An exception from one child stops the loop, and the children already
    ''' processed stay reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim child As New ProductCodeAttributeToMask(mSysArgs, mDbTransaction)
        Dim list As List(Of ProductCodeAttributeToMask)
        list = child.ListAsProductCodeAttributeToMasksByProductCodeMaskId(value, originalDeletedDate)
        For Each obj As ProductCodeAttributeToMask In list
            obj.ReActivateRecord(obj.ID)
        Next
    End Sub

#End Region

#Region "List Records"

#Region "List Records - List"

#Region "List Records - List All"

    ''' <summary>
    ''' Fetches all records from 'ProductCodeMask' based on parameters supplied by the filter argument object and returns an IQueryable object containing the results
    ''' </summary>
    ''' <returns>IQueryable object containing one or more 'ProductCodeMask' objects</returns>
    ''' <remarks>Results are ordered according to the 'Order By' clause</remarks>
    Public Function ProductCodeMasks() As IQueryable(Of ProductCodeMask)
        ' A new FilterArguments carries only the constructor's default DeletedDate parameter,
        ' whereas ListAsProductCodeMasks() passes Nothing.
        ProductCodeMasks = Me.ProductCodeMasks(New ProductCodeMask.FilterArguments)
    End Function

#End Region

#Region "List Records - List All"

    ''' <summary>
    ''' Fetches all records from 'ProductCodeMask' based on parameters supplied by the filter argument object and returns an IQueryable object containing the results
    ''' </summary>
    ''' <returns>IQueryable object containing one or more 'ProductCodeMask' objects</returns>
    ''' <remarks>Results are ordered according to the 'Order By' clause</remarks>
    Private Function ProductCodeMasks(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of ProductCodeMask)
        ' Fetches the eight columns in OpenRecordSelect order with no ORDER BY and no
        ' RadServer/Http branch. Each row is wrapped in its own ProductCodeMask that shares
        ' mSysArgs and the transaction. The array is exposed through AsQueryable, so any further
        ' query runs in memory over the fetched objects.
        Dim list As New List(Of ProductCodeMask)

        Dim sSql As String = "SELECT  ProductCodeMaskId, ProductCodeMaskCode, ProductCodeMaskDescription, ProductCodeProductTypeId, ProductCodeFieldTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeMask]"
        Dim sSqlOrderBy As String = String.Empty

        Dim dt As DataTable

        Using Command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sSqlOrderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using

        Dim obj As ProductCodeMask

        For Each dr As DataRow In dt.Rows
            obj = New ProductCodeMask(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            list.Add(obj)
        Next

        Return list.ToArray().AsQueryable()

    End Function

#End Region

#Region "List Records - List As Generic List"

    ''' <summary>
    ''' Fetches all records from 'ProductCodeMask' into a DataTable using the parameters specified in the FilterArgs() object supplied
    ''' </summary>
    ''' <returns>DataTable object containing the result set.</returns>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ProductCodeMask.FilterArguments)
    End Function

    ''' <summary>
    ''' Fetches all records from 'ProductCodeMask' into a DataTable using the parameters specified in the FilterArgs() object supplied
    ''' </summary>
    ''' <param name="filterArgs">A populated ProductCodeMask.FilterArguments() object which contains the search arguments to be used with the 'Where' clause</param>
    ''' <returns>DataTable object containing the result set.</returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' RadServer and Http clients get the table from DalvaVanProvider. Locally, only an empty
        ' OptionalStringArgument is accepted; Nothing also matches, because Visual Basic compares
        ' a Nothing string as equal to "". Any other value throws SystemException.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.RadServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sSQLSelect As String
                Dim sSQLOrderBy As String
                Dim sSQLGroupBy As String
                Dim sSQLWhere As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' Use the default SELECT, ORDER BY and GROUP BY clauses (defined in class definition file)
                        sSQLSelect = (LIST_SQL)
                        sSQLOrderBy = (LIST_SQL_ORDER_BY)
                        sSQLGroupBy = ("")
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Create the WHERE statement from the FilterArgs() object supplied.
                sSQLWhere = Data.CreateWhereFromArrayList(filterArgs)

                Dim dt As DataTable

                Using Command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQLSelect, sSQLWhere, sSQLOrderBy, sSQLGroupBy)
                    dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
                End Using

                Return dt
        End Select


    End Function
#End Region

#Region "List Records - FetchListForComboControl"

    ''' <summary>
    ''' Gets a Combocontrol data source for the ProductCodeMask table.
    ''' </summary>
    ''' <returns>Returns a DataTable.</returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ProductCodeMask.FilterArguments)
    End Function

    ''' <summary>
    ''' Gets a Combocontrol data source for the ProductCodeMask table.
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments object for filtering the Combocontrol data source.</param>
    ''' <returns>Returns a DataTable.</returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' The local combo source has two columns, ID and Code, ordered by code. The same
        ' OptionalStringArgument rule as in ListAsDataTable applies, and the base overload runs
        ' the query.
        Dim cSelect As String
        Dim cOrderBy As String
        Dim cGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                cGroupBy = ""
                cOrderBy = ""
                cSelect = "SELECT  [dbo].[ProductCodeMask].ProductCodeMaskId As [ID], [dbo].[ProductCodeMask].ProductCodeMaskCode AS [Code] FROM [dbo].[ProductCodeMask]"
                cOrderBy = " ORDER BY [dbo].[ProductCodeMask].ProductCodeMaskCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim cWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, cSelect, cWhere, cOrderBy, cGroupBy)

    End Function
#End Region

#Region "Fetch List For Combo Control - Test Unique - FetchListTestUnique"

    ''' <summary>
    ''' Checks the code column only. GetMappedFieldNames turns FieldNames.ProductCodeMaskCode into
    ''' the column name expected in datTable before the uniqueness test runs.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim aFields() As String = {FieldNames.ProductCodeMaskCode}

        ' Convert field names to mapped values
        aFields = GetMappedFieldNames(aFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, aFields)

    End Function

#End Region

#Region "Fetch List - FetchList"

    ''' <summary>
    ''' Passes an empty ORDER BY string to the overload below.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced with a fresh one, which carries the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New ProductCodeMask.FilterArguments
        End If

        Dim sSQLSelect As String
        Dim sSQLOrderBy As String
        Dim sSQLGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Both joins are INNER, so a mask whose product type or field type row is missing
                ' does not appear here, although the unjoined LIST_SQL in ListAsDataTable would
                ' still return it.
                sSQLSelect = "SELECT [dbo].[ProductCodeMask].ProductCodeMaskId AS [ID], [dbo].[ProductCodeMask].ProductCodeMaskCode AS [Code], [dbo].[ProductCodeMask].ProductCodeMaskDescription AS [Description], [dbo].[ProductCodeProductType].ProductCodeProductTypeId, [dbo].[ProductCodeProductType].ProductCodeProductTypeDescription AS [Product Code Product Type], [dbo].[ProductCodeFieldType].ProductCodeFieldTypeId, [dbo].[ProductCodeFieldType].ProductCodeFieldTypeDescription AS [Product Code Field Type], [dbo].[ProductCodeMask].DeletedDate AS [Deleted Date], [dbo].[ProductCodeMask].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductCodeMask] " &
                        " INNER JOIN dbo.[ProductCodeProductType] ON [dbo].[ProductCodeMask].[ProductCodeProductTypeId] = dbo.[ProductCodeProductType].[ProductCodeProductTypeId] INNER JOIN dbo.[ProductCodeFieldType] ON [dbo].[ProductCodeMask].[ProductCodeFieldTypeId] = dbo.[ProductCodeFieldType].[ProductCodeFieldTypeId]"

                sSQLOrderBy = ""
                sSQLGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sSQLWhere As String
        sSQLWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql supplies the ordering for this query.
        Return FetchList(filterArgs, sSQLSelect, sSQLWhere, orderBySql, sSQLGroupBy)

    End Function

#End Region

#End Region

#Region "Fetch DataSet"

    ''' <summary>
    ''' No local fetch names are defined, so on other client types every call throws SystemException
    ''' naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.RadServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select
        End Select
    End Function

#End Region

#Region "BusinessObject custom method for doing operations on 'this' BO instance without changing its properties"
    ''' <summary>
    ''' Locally no method names are handled: errmsg is set and the function ends without a Return,
    ''' which yields False for a Boolean function.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.RadServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.RadServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
#End Region

#Region "ListAsProductCodeMask Methods "

#Region "List Records - List As Generic List"

    ''' <summary>
    ''' Fetches all records from 'ProductCodeMask' into a List generic using the parameters specified in the filterArgs object supplied
    ''' </summary>
    ''' <returns>DataTable object containing the result set.</returns>
    Public Function ListAsProductCodeMasks() As List(Of ProductCodeMask)
        ' Passes Nothing as the filter, unlike ProductCodeMasks(), so Data.CreateCommand receives
        ' no filter object at all.
        Return Me.ListAsProductCodeMasks(Nothing)
    End Function

    ''' <summary>
    ''' Fetches all records from 'ProductCodeMask' into a List generic using the parameters specified in the filterArgs object supplied
    ''' </summary>
    ''' <param name="filterArgs">A populated ProductCodeMask.FilterArguments() object which contains the search arguments to be used with the 'Where' clause</param>
    ''' <returns>DataTable object containing the result set.</returns>
    Private Function ListAsProductCodeMasks(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of ProductCodeMask)
        ' Same fetch and wrapping as the private ProductCodeMasks, but returns the List itself
        ' instead of a queryable array.
        Dim list As New List(Of ProductCodeMask)

        Dim sSql As String = "SELECT  ProductCodeMaskId, ProductCodeMaskCode, ProductCodeMaskDescription, ProductCodeProductTypeId, ProductCodeFieldTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeMask]"
        Dim sSqlOrderBy As String = String.Empty

        Dim dt As DataTable

        Using Command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sSqlOrderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using

        Dim obj As ProductCodeMask

        For Each dr As DataRow In dt.Rows
            obj = New ProductCodeMask(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            list.Add(obj)
        Next

        Return list

    End Function

#End Region

#Region "Products By ProductCodeProductTypeId - ListAs"
    ''' <summary>
    ''' Fetches the records in 'ProductCodeMask' table based on ProductCodeProductType parameter and returns an IQueryable object containing the results
    ''' </summary>
    ''' <returns>IQueryable object containing one or more 'ProductCodeMask' objects</returns>
    ''' <remarks>Results are ordered according to the 'Order By' clause</remarks>
    Public Function ProductCodeMasksByProductCodeProductTypeId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ProductCodeMask)
        ' The ">=" operator makes deletedDate a lower bound, so rows whose DeletedDate is on or
        ' after that value are kept; passing 1 March keeps rows whose DeletedDate is 1 March or
        ' later. The other By methods and record counts below use the same pattern.
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductCodeProductTypeId = value

        Return Me.ProductCodeMasks(filterArgs)

    End Function

    ''' <summary>
    ''' Fetches the records in 'ProductCodeMask' table based on ProductCodeProductType parameter into a DataTable using the parameters specified in the FilterArgs() object supplied
    ''' </summary>
    ''' <returns>DataTable object containing the result set.</returns>
    Public Function ListAsDataTableByProductCodeProductTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
        ' Same filter as above, sent through ListAsDataTable, so RadServer and Http clients are
        ' routed to DalvaVanProvider.
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductCodeProductTypeId = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Fetches the records in 'ProductCodeMask' table based on ProductCodeProductType parameter into a List generic using the parameters specified in the filterArgs object supplied
    ''' </summary>
    ''' <returns>DataTable object containing the result set.</returns>
    Public Function ListAsProductCodeMasksByProductCodeProductTypeId(ByVal value As Integer, deletedDate As Date) As List(Of ProductCodeMask)
        ' List form; it goes through the private ListAsProductCodeMasks, which has no client-type
        ' branch.
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductCodeProductTypeId = value

        Return Me.ListAsProductCodeMasks(filterArgs)

    End Function

    ''' <summary>
    ''' Gets a Combocontrol data source for the ProductCodeMask table.
    ''' </summary>
    ''' <returns>Returns a DataTable.</returns>
    Public Function FetchListForComboControlByProductCodeProductTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
        ' Combo form; it goes through FetchListForComboControl, so the ID and Code columns and the
        ' code ordering apply.
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductCodeProductTypeId = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "Products By ProductCodeFieldTypeId - ListAs"
    ''' <summary>
    ''' Fetches the records in 'ProductCodeMask' table based on ProductCodeFieldType parameter and returns an IQueryable object containing the results
    ''' </summary>
    ''' <returns>IQueryable object containing one or more 'ProductCodeMask' objects</returns>
    ''' <remarks>Results are ordered according to the 'Order By' clause</remarks>
    Public Function ProductCodeMasksByProductCodeFieldTypeId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of ProductCodeMask)
        ' Field-type counterparts of the product-type methods above, with the same ">="
        ' deleted-date bound.
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductCodeFieldTypeId = value

        Return Me.ProductCodeMasks(filterArgs)

    End Function

    ''' <summary>
    ''' Fetches the records in 'ProductCodeMask' table based on ProductCodeFieldType parameter into a DataTable using the parameters specified in the FilterArgs() object supplied
    ''' </summary>
    ''' <returns>DataTable object containing the result set.</returns>
    Public Function ListAsDataTableByProductCodeFieldTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductCodeFieldTypeId = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Fetches the records in 'ProductCodeMask' table based on ProductCodeFieldType parameter into a List generic using the parameters specified in the filterArgs object supplied
    ''' </summary>
    ''' <returns>DataTable object containing the result set.</returns>
    Public Function ListAsProductCodeMasksByProductCodeFieldTypeId(ByVal value As Integer, deletedDate As Date) As List(Of ProductCodeMask)
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductCodeFieldTypeId = value

        Return Me.ListAsProductCodeMasks(filterArgs)

    End Function

    ''' <summary>
    ''' Gets a Combocontrol data source for the ProductCodeMask table.
    ''' </summary>
    ''' <returns>Returns a DataTable.</returns>
    Public Function FetchListForComboControlByProductCodeFieldTypeId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductCodeFieldTypeId = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "Products By DeletedDate - ListAs"

    ''' <summary>
    ''' Fetches the records in 'ProductCodeMask' table based on DeletedDate parameter and returns an IQueryable object containing the results
    ''' </summary>
    ''' <returns>IQueryable object containing one or more 'ProductCodeMask' objects</returns>
    ''' <remarks>Results are ordered according to the 'Order By' clause</remarks>
    Public Function ProductCodeMasksByDeletedDate(ByVal value As Date) As IQueryable(Of ProductCodeMask)
        ' Filters on the deleted-date lower bound alone, with no lookup condition.
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return Me.ProductCodeMasks(filterArgs)

    End Function

    ''' <summary>
    ''' Fetches the records in 'ProductCodeMask' table based on DeletedDate parameter into a DataTable using the parameters specified in the FilterArgs() object supplied
    ''' </summary>
    ''' <returns>DataTable object containing the result set.</returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Fetches the records in 'ProductCodeMask' table based on DeletedDate parameter into a List generic using the parameters specified in the filterArgs object supplied
    ''' </summary>
    ''' <returns>DataTable object containing the result set.</returns>
    Public Function ListAsProductCodeMasksByDeletedDate(ByVal value As Date) As List(Of ProductCodeMask)
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsProductCodeMasks(filterArgs)

    End Function

    ''' <summary>
    ''' Gets a Combocontrol data source for the ProductCodeMask table.
    ''' </summary>
    ''' <returns>Returns a DataTable.</returns>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#End Region

#Region "Record Counts"

#Region "Record Counts - ProductCodeProductType"
    ''' <summary>
    ''' Gets count of records in ProductCodeMask table matching criteria of the ProductCodeProductType parameter specified 
    ''' </summary>
    ''' <param name="value">ProductCodeProductType value used in test criteria</param>
    ''' <returns>Returns a integer count of ProductCodeMask records matching the record count predicate.</returns>
    Public Function RecordCountByProductCodeProductTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts through the base RecordCount with the same two conditions as the product-type
        ' list methods; the field-type and deleted-date counts below follow the same shape.
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductCodeProductTypeId = value

        Return Me.RecordCount(filterArgs)

    End Function
#End Region

#Region "Record Counts - ProductCodeFieldType"
    ''' <summary>
    ''' Gets count of records in ProductCodeMask table matching criteria of the ProductCodeFieldType parameter specified 
    ''' </summary>
    ''' <param name="value">ProductCodeFieldType value used in test criteria</param>
    ''' <returns>Returns a integer count of ProductCodeMask records matching the record count predicate.</returns>
    Public Function RecordCountByProductCodeFieldTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductCodeFieldTypeId = value

        Return Me.RecordCount(filterArgs)

    End Function
#End Region

#Region "Record Counts - DeletedDate"
    ''' <summary>
    ''' Gets count of records in ProductCodeMask table matching criteria of the DeletedDate parameter specified 
    ''' </summary>
    ''' <param name="value">DeletedDate value used in test criteria</param>
    ''' <returns>Returns a integer count of ProductCodeMask records matching the record count predicate.</returns>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return Me.RecordCount(filterArgs)

    End Function
#End Region

#End Region

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Initializes a new instance of the ProductCodeMask Class.
    ''' </summary>
    Public Sub New()
        ' Every constructor defers to the base class; this type's own settings are applied in
        ' NewCommon below.
        MyBase.new()
        'add property initialization here if necessary.
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the ProductCodeMask Class.
    ''' </summary>
    ''' <param name="sysArgs">SystemArguments object</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
        'add property initialization here if necessary.
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the ProductCodeMask Class.
    ''' </summary>
    ''' <param name="transaction">Existing DbTransaction</param>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new(transaction)
        'add property initialization here if necessary.
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the ProductCodeMask Class.
    ''' </summary>
    ''' <param name="sysArgs">SystemArguments object</param>
    ''' <param name="transaction">Existing DbTransaction</param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new(sysArgs, transaction)
        'add property initialization here if necessary.
    End Sub

    ''' <summary>
    ''' Base setup runs first. Then ClassNameAsWords is set for messages, and UsesDeletedDate is set
    ''' to match the DeletedDate column this table carries.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        'add property initialization here if necessary
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "GetOpenSelect"
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
#End Region

#Region "RecordData"
    ''' <summary>
    ''' The getter flattens mDataRow into a dictionary through Data.DataRowToRecordData. The setter
    ''' is the reverse and also rebuilds the state the rest of the class relies on: OldId for the
    ''' UPDATE's WHERE, mbIsNew from an Id of 0, and RecordIsDeleted from DeletedDate. Example: a
    ''' dictionary with Id 12 gives OldId 12 and a later update, while Id 0 gives an insert.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            Dim myDictionary As Dictionary(Of Object, Object) = Value

            ' With no row yet, NewData creates one before the values are copied in.
            If (mDataRow Is Nothing) Then
                NewData()
            End If

            ' Values are copied first, and the three state fields below are then derived from the
            ' new values.
            Call Data.RecordDataToDataRow(myDictionary, mDataRow)

            OldId = Me.ID
            mbIsNew = (CType(mDataRow(FieldNames.Id), Integer) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property
#End Region

#Region "InitializeDataTable"

    ''' <summary>
    ''' Column defaults encode the unsaved state. Id is 0, which RecordData treats as new and
    ''' OpenRecord refuses. Code and description start empty. Both lookups start at -1, which the
    ''' lookup properties match and ValidateRecord refuses. DeletedDate starts at EmptyDateValue for
    ''' a live record. CreatedDateTime has no default and is filled by AddNew.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim myDataColumn As DataColumn

            myDataColumn = New DataColumn(FieldNames.Id, GetType(Integer))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.ProductCodeMaskCode, GetType(String))
            myDataColumn.DefaultValue = ""
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.ProductCodeMaskDescription, GetType(String))
            myDataColumn.DefaultValue = ""
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.ProductCodeProductTypeId, GetType(Integer))
            myDataColumn.DefaultValue = -1
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.ProductCodeFieldTypeId, GetType(Integer))
            myDataColumn.DefaultValue = -1
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            myDataColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            myDataColumn.DefaultValue = Nothing
            .Columns.Add(myDataColumn)
        End With

    End Sub

#End Region

#Region "Mask Generation"
    ''' <summary>
    ''' Builds a sample Product so that a mask can be previewed before it is saved.
    ''' FetchAttributeIdsForPreview returns one row holding the highest id of each attribute table.
    ''' For every preview row whose ProductCodeAttributeId names an attribute, that id is set on the
    ''' single Product. FreeText rows set nothing here, because their text comes from the Characters
    ''' column later. The Product and the preview rows then go to FetchMaskForProduct.
    ''' </summary>
    Public Function CreateProductMaskPreview(productType As ProductCodeProductType.ProductCodeProductTypeIndex, fieldType As ProductCodeFieldType.ProductCodeFieldTypeIndex, previewAttributeData As DataTable) As String
        Dim objProduct As New Product(mSysArgs)
        Dim objProductFilterArgs As New Product.FilterArguments()
        Dim objProductId As Integer
        Dim objProductToMask As ProductCodeAttributeToMask
        Dim objProductToMaskFilterArgs As ProductCodeAttributeToMask.FilterArguments
        Dim objProductId_Attributes As New DataTable

        ' A missing or empty preview table throws before any query runs.
        If previewAttributeData Is Nothing OrElse previewAttributeData.Rows.Count = 0 Then
            Throw New Exception("Please enter attributes to preview the product code mask.")
        End If

        ' The max-id lookup runs once, before the loop, and every attribute reads from its single
        ' row through Rows(0).
        objProductId_Attributes = FetchAttributeIdsForPreview()
        For Each dr As DataRow In previewAttributeData.Rows
            Dim strCharacters As String = String.Empty
            Dim strProductDescription As String = String.Empty

            With objProduct
                ' The switch only sets ids on objProduct and nothing is saved; a repeated
                ' attribute row sets the same id again.
                Select Case dr.NzInt("ProductCodeAttributeId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.Variety
                        .VarietyId = objProductId_Attributes.Rows(0).NzInt("VarietyId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.ProductSize
                        .ProductSizeId = objProductId_Attributes.Rows(0).NzInt("ProductSizeId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.ProductColour
                        .ProductColourId = objProductId_Attributes.Rows(0).NzInt("ProductColourId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.Produce
                        .ProduceId = objProductId_Attributes.Rows(0).NzInt("ProduceId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.PickingMethod
                        .PickingMethodId = objProductId_Attributes.Rows(0).NzInt("PickingMethodId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.PackType
                        .PackTypeId = objProductId_Attributes.Rows(0).NzInt("PackTypeId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.OrderVariety
                        .OrderVarietyId = objProductId_Attributes.Rows(0).NzInt("OrderVarietyId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.OrderSize
                        .OrderSizeId = objProductId_Attributes.Rows(0).NzInt("OrderSizeId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.HandlingUnit
                        .HandlingUnitId = objProductId_Attributes.Rows(0).NzInt("HandlingUnitId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.GrowingMethod
                        .GrowingMethodId = objProductId_Attributes.Rows(0).NzInt("GrowingMethodId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.Grade
                        .GradeId = objProductId_Attributes.Rows(0).NzInt("GradeId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.Brand
                        .BrandId = objProductId_Attributes.Rows(0).NzInt("BrandId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.FreeText
                End Select
            End With
        Next

        Return FetchMaskForProduct(productType, fieldType, objProduct, previewAttributeData)
    End Function
    ''' <summary>
    ''' Without preview data, the saved mask for the product type and field type pair is opened and
    ''' its attribute rows are fetched; with preview data, a copy of that table is used and no mask
    ''' is opened. Each attribute row contributes a piece from the product's related record, or the
    ''' row's Characters for FreeText, shortened by FetchMaskValueByAttributeType. The pieces are
    ''' joined in row order. The result is made unique against existing products and then checked
    ''' against the 50-character limit.
    ''' </summary>
    Public Function FetchMaskForProduct(productType As ProductCodeProductType.ProductCodeProductTypeIndex, fieldType As ProductCodeFieldType.ProductCodeFieldTypeIndex, product As Product, previewAttributeData As DataTable) As String
        Dim objProductCodeMask As New ProductCodeMask(mSysArgs)
        Dim objProductCodeMaskFilterArgs As New ProductCodeMask.FilterArguments()
        Dim objProductToMask As ProductCodeAttributeToMask

        Dim objMethodResult As IMethodResult
        Dim objMaskAttributesData As New DataTable

        Dim strMaskedValue As String = String.Empty
        Dim iMaskFieldMax As Integer = 0
        Dim strFriendlyName As String = String.Empty

        If previewAttributeData Is Nothing Then
            objProductCodeMaskFilterArgs.ProductCodeProductTypeId = productType
            objProductCodeMaskFilterArgs.ProductCodeFieldTypeId = fieldType

            objMethodResult = objProductCodeMask.OpenRecordByFilterArguments(objProductCodeMaskFilterArgs)
            If Not objMethodResult.Result = MethodResultStatus.Success Then
                Throw New Exception($"Error opening product code mask: {objMethodResult.ErrorMessage}")
            End If
            objMaskAttributesData = New ProductCodeAttributeToMask(mSysArgs).FetchMaskDataForCodeGeneration(objProductCodeMask.ID)
        Else
            ' Copy() works on a separate table, so the caller's preview table is not modified.
            objMaskAttributesData = previewAttributeData.Copy()
        End If

        If objMaskAttributesData Is Nothing OrElse objMaskAttributesData.Rows.Count = 0 Then
            Throw New Exception($"There are no attributes set up for the product code mask {objProductCodeMask.ProductCodeMaskDescription}. Please set these up before continuing.")
        End If

        ' Both branches set a 50-character limit; only the name used in the length message
        ' differs.
        If fieldType = ProductCodeFieldType.ProductCodeFieldTypeIndex.ProductCode Then
            iMaskFieldMax = 50
            strFriendlyName = "Product Code"
        Else
            iMaskFieldMax = 50
            strFriendlyName = "Product Description"
        End If

        For Each dr As DataRow In objMaskAttributesData.Rows
            Dim strProductCode As String = String.Empty
            Dim strProductDesciption As String = String.Empty

            With product
                Select Case dr.NzInt("ProductCodeAttributeId")
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.Variety
                        strProductCode = .Variety.VarietyCode
                        strProductDesciption = .Variety.VarietyDescription
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.ProductSize
                        strProductCode = .ProductSize.ProductSizeCode
                        strProductDesciption = .ProductSize.DescriptionField
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.ProductColour
                        strProductCode = .ProductColour.ProductColourCode
                        strProductDesciption = .ProductColour.ProductColourDescription
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.Produce
                        strProductCode = .Produce.ProduceCode
                        strProductDesciption = .Produce.DescriptionField
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.PickingMethod
                        strProductCode = .PickingMethod.PickingMethodCode
                        strProductDesciption = .PickingMethod.PickingMethodDescription
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.PackType
                        strProductCode = .PackType.PackTypeCode
                        strProductDesciption = .PackType.DescriptionField
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.OrderVariety
                        strProductCode = .OrderVariety.OrderVarietyCode
                        strProductDesciption = .OrderVariety.OrderVarietyDescription
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.OrderSize
                        strProductCode = .OrderSize.OrderSizeCode
                        strProductDesciption = .OrderSize.OrderSizeDescription
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.HandlingUnit
                        strProductCode = .HandlingUnit.HandlingUnitCode
                        strProductDesciption = .HandlingUnit.DescriptionField
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.GrowingMethod
                        strProductCode = .GrowingMethod.DescriptionField
                        strProductDesciption = .GrowingMethod.Description
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.Grade
                        strProductCode = .Grade.GradeCode
                        strProductDesciption = .Grade.DescriptionField
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.Brand
                        strProductCode = .Brand.Model.BrandCode
                        strProductDesciption = .Brand.Model.BrandDescription
                    Case ProductCodeAttribute.ProductCodeAttributeIndex.FreeText
                        ' FreeText uses the row's Characters for both code and description, so
                        ' FetchMaskValueByAttributeType gets the same text as the value and as the
                        ' length argument. For example, "-" is not numeric and passes through
                        ' whole.
                        strProductCode = dr.NzStr("Characters")
                        strProductDesciption = dr.NzStr("Characters")
                End Select
            End With

            ' The row's attribute type id picks the code or the description, and Characters may
            ' shorten it. Pieces are appended with no separator: "GRA" followed by "LG" gives
            ' "GRALG".
            strMaskedValue &= FetchMaskValueByAttributeType(strProductCode, strProductDesciption, dr.NzStr("Characters"), dr.NzInt("ProductCodeAttributeTypeId"))
        Next

        Dim newProduct As New Product(mSysArgs, mDbTransaction)

        ' For a product code, an existing product with the same code adds a space and a two-digit
        ' suffix, counting up until a free value is found. If "ABC" and "ABC 01" exist, the result
        ' is "ABC 02". Past 99 the suffix grows to three digits, because PadLeft only pads.
        If fieldType = ProductCodeFieldType.ProductCodeFieldTypeIndex.ProductCode Then
            'check for uniqueness
            If newProduct.OpenRecordByProductCode(strMaskedValue).Result = MethodResultStatus.Success Then
                Dim maskSuffixCount = 1

                While newProduct.OpenRecordByProductCode($"{strMaskedValue} {maskSuffixCount.ToString().PadLeft(2, "0"c)}").Result = MethodResultStatus.Success
                    maskSuffixCount += 1
                End While

                strMaskedValue = $"{strMaskedValue} {maskSuffixCount.ToString().PadLeft(2, "0"c)}"
            End If
        Else
            ' Descriptions are made unique the same way, through an equality filter on
            ' ProductDescription. filterArgs.Clear() runs before each new candidate, so each query
            ' carries one description condition.
            Dim filterArgs As New Product.FilterArguments
            filterArgs.Clear()
            filterArgs.ProductDescription("=") = strMaskedValue

            If newProduct.OpenRecordByFilterArguments(filterArgs).Result = MethodResultStatus.Success Then
                Dim maskSuffixCount = 1
                filterArgs.Clear()
                filterArgs.ProductDescription("=") = $"{strMaskedValue} {maskSuffixCount.ToString().PadLeft(2, "0"c)}"

                While newProduct.OpenRecordByFilterArguments(filterArgs).Result = MethodResultStatus.Success
                    maskSuffixCount += 1

                    filterArgs.Clear()
                    filterArgs.ProductDescription("=") = $"{strMaskedValue} {maskSuffixCount.ToString().PadLeft(2, "0"c)}"
                End While

                strMaskedValue = $"{strMaskedValue} {maskSuffixCount.ToString().PadLeft(2, "0"c)}"
            End If
        End If

        'overlength checks
        If strMaskedValue.Length > iMaskFieldMax Then
            ' The length test runs after the suffix is added, so a 48-character value that
            ' collides becomes 51 characters and throws.
            Throw New Exception($"{strFriendlyName} is longer than the maximun allowable length of {iMaskFieldMax}. Update product code mask {objProductCodeMask.ProductCodeMaskDescription} to continue.")
        End If

        Return strMaskedValue
    End Function
    ''' <summary>
    ''' Code and any unrecognised attribute type take the code; Description takes the description. A
    ''' numeric characters value smaller than the text length keeps that many leading characters:
    ''' "GRANNY" with "3" gives "GRA", while "10" or a non-numeric value leaves it whole.
    ''' </summary>
    Private Function FetchMaskValueByAttributeType(code As String, description As String, characters As String, attributeType As ProductCodeAttributeType.ProductCodeAttributeTypeIndex) As String
        Dim strMaskedValue As String = String.Empty

        Select Case attributeType
            Case ProductCodeAttributeType.ProductCodeAttributeTypeIndex.Code
                strMaskedValue = code
            Case ProductCodeAttributeType.ProductCodeAttributeTypeIndex.Description
                strMaskedValue = description
            Case Else
                strMaskedValue = code
        End Select

        If Not String.IsNullOrEmpty(characters) AndAlso IsNumeric(characters) AndAlso CInt(characters) < strMaskedValue.Length Then
            strMaskedValue = strMaskedValue.Substring(0, CInt(characters))
        End If

        Return strMaskedValue
    End Function
#End Region

#Region "Validation"
    ''' <summary>
    ''' Field-level checks only; SaveRecord adds the database checks separately through
    ''' ValidateRecordUsingDatabase. The &lt;= 0 tests catch both the -1 default a new row starts
    ''' with and 0.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(ProductCodeMaskCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductCodeMaskCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(ProductCodeMaskDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductCodeMaskDescription, "Description must be specified."))
        End If
        If ProductCodeProductTypeId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductCodeProductTypeId, "Product Code Product Type must be specified."))
        End If
        If ProductCodeFieldTypeId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductCodeFieldTypeId, "Product Code Field Type must be specified."))
        End If

        Return errors

    End Function
#End Region

#Region "Private Mask Generation Methods"
    ''' <summary>
    ''' Runs one SELECT of scalar subqueries and returns a single row with the highest id of each
    ''' attribute table, under the column names CreateProductMaskPreview reads. No filter object is
    ''' passed, so no WHERE is added. An empty attribute table yields NULL in its column.
    ''' </summary>
    Private Function FetchAttributeIdsForPreview() As DataTable
        Dim varSql As String
        Dim varWhere As String
        Dim varOrderBy As String

        varSql = "SELECT (SELECT        MAX(VarietyId) AS Expr1 FROM dbo.Variety) AS VarietyId, (SELECT        MAX(ProductSizeId) AS Expr1 FROM dbo.ProductSize) AS ProductSizeId, " &
                        "(SELECT        MAX(ProductColourId) AS Expr1 FROM dbo.ProductColour) AS ProductColourId, (SELECT        MAX(ProduceId) AS Expr1 FROM dbo.Produce) AS ProduceId, " &
                        "(SELECT        MAX(PickingMethodId) AS Expr1 FROM dbo.PickingMethod) AS PickingMethodId, (SELECT        MAX(PackTypeId) AS Expr1 FROM dbo.PackType) AS PackTypeId, " &
                        "(SELECT        MAX(OrderVarietyId) AS Expr1 FROM dbo.OrderVariety) AS OrderVarietyId, (SELECT        MAX(OrderSizeID) AS Expr1 FROM dbo.OrderSize) AS OrderSizeId, " &
                        "(SELECT        MAX(HandlingUnitId) AS Expr1 FROM dbo.HandlingUnit) AS HandlingUnitId, (SELECT        MAX(GrowingMethodId) AS Expr1 FROM dbo.GrowingMethod) AS GrowingMethodId, " &
                        "(SELECT        MAX(GradeId) AS Expr1 FROM dbo.Grade) AS GradeId, (SELECT        MAX(BrandID) AS Expr1 FROM dbo.Brand) AS BrandId"

        varOrderBy = ""
        varWhere = ""


        Dim dt As DataTable

        Using Command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, Nothing, varSql, varWhere, "", "")
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, Command)
        End Using

        Return dt
    End Function
#End Region

#Region "Class Field Names"

    ''' <summary>
    ''' Column names as used in SQL, DataRow columns and filters. Id and ProductCodeMaskId hold the
    ''' same name, so either one reaches the key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ProductCodeMaskId"

        Public Const ProductCodeMaskId As String = "ProductCodeMaskId"
        Public Const ProductCodeMaskCode As String = "ProductCodeMaskCode"
        Public Const ProductCodeMaskDescription As String = "ProductCodeMaskDescription"
        Public Const ProductCodeProductTypeId As String = "ProductCodeProductTypeId"
        Public Const ProductCodeFieldTypeId As String = "ProductCodeFieldTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The column order here matches ToArray below and the columns built in mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductCodeMaskId, ProductCodeMaskCode, ProductCodeMaskDescription, ProductCodeProductTypeId, ProductCodeFieldTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductCodeMask]"

        Public Shared Function ToArray() As String()
            Return {ProductCodeMaskId, ProductCodeMaskCode, ProductCodeMaskDescription, ProductCodeProductTypeId, ProductCodeFieldTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
