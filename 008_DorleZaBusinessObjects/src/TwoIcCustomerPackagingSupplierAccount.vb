' Maps one row of the TwoICCustomerPackagingSupplierAccount table, which links a customer to a
' packaging material supplier with an account number, onto a DataRow-backed business object that
' can load, validate, save, soft-delete, reactivate and list. Most entry points first check
' mSysArgs.ClientType: the two DalvaVan client types pass the whole call to
' mSysArgs.DalvaVanProvider, and any other type builds SQL here and runs it through inherited
' helpers. FieldNames supplies column names, and FilterArguments turns typed property sets into
' query parameters. State that spans calls lives in mDataRow, mbIsNew and OldId, so a row must be
' loaded or created before properties are used.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object for one customer/supplier account row. Its properties read and write mDataRow,
''' so a row must exist before any property is touched; AddNew, an OpenRecord call or the RecordData
''' setter provides one. Each instance also caches the related Customer and
''' PackagingMaterialSupplier objects.
''' </summary>
<DataContract()> _
Public Class TwoIcCustomerPackagingSupplierAccount
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column used as DisplayMember and as the AccountNumber field name. FieldNames.AccountNumber,
    ''' the AccountNumber property and ValidateRecord all read this one constant, so changing it
    ''' renames the column for all of them together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "AccountNumber"

    ''' <summary>
    ''' Stored into ClassNameAsWords by NewCommon, and so it appears in the messages built from
    ''' ClassNameAsWords.
    ''' </summary>
    Public Const ClassNameToText As String = "Two Ic Customer Packaging Supplier Account"
    ''' <summary>
    ''' Bracketed table name that every FilterArguments parameter is recorded against; it is also
    ''' used in the combo-list SQL. The other SQL strings spell the same table name out literally,
    ''' so all of them must change together.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TwoICCustomerPackagingSupplierAccount]"

    ''' <summary>
    ''' Two-column list used by ListAsDataTable when OptionalStringArgument is empty. The account
    ''' number is aliased to [Account Number] for display, and the filter's WHERE text and
    ''' LIST_SQL_ORDER_BY are passed alongside it to CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TwoICCustomerPackagingSupplierAccountId, AccountNumber As [Account Number] FROM [dbo].[TwoICCustomerPackagingSupplierAccount]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AccountNumber"

#Region "Field Names Class"
    ''' <summary>
    ''' Column-name constants for the table. Id and TwoIcCustomerPackagingSupplierAccountId hold the
    ''' same key column, so filters and SQL can use either one.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "TwoICCustomerPackagingSupplierAccountId"
        Public Const TwoIcCustomerPackagingSupplierAccountId As String = "TwoICCustomerPackagingSupplierAccountId"
        Public Const CustomerId As String = "CustomerID"
        Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"
        Public Const AccountNumber As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Same columns, in the same order, as ToArray and GetOpenRecordSelect. Keep all three in
        ''' step when a column is added.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TwoICCustomerPackagingSupplierAccountId, CustomerID, PackagingMaterialSupplierId, AccountNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
                                                  "FROM [dbo].[TwoICCustomerPackagingSupplierAccount]"

        ''' <summary>
        ''' Returns the seven persisted column names in table order. GetFieldNames returns this
        ''' array, and InitDataRow uses it as the list of columns to copy.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.TwoIcCustomerPackagingSupplierAccountId, _
                                 FieldNames.CustomerId, _
                                 FieldNames.PackagingMaterialSupplierId, _
                                 FieldNames.AccountNumber, _
                                 FieldNames.DeletedDate, _
                                 FieldNames.CreatedDateTime, _
                                 FieldNames.ConcurTimeStamp}
        End Function
    End Class
#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Filter builder for this table. Each property setter records a typed parameter against
    ''' TABLE_NAME and a column, with an optional comparison operator. Each getter reads the stored
    ''' value back, or returns a default when none is set. The DefaultMember attribute makes Id the
    ''' default member.
    ''' </summary>
    <System.Reflection.DefaultMember("Id")> _
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each new instance starts with the default DeletedDate parameter registered. A filter
        ''' built without ClearFilterParameters therefore keeps that condition on top of whatever is
        ''' set later.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ' By Id
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter is set. The operator argument plays no part in
                ' reading, so Id("<>") and Id return the same stored value.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TwoIcCustomerPackagingSupplierAccountId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Records the key filter with the given operator. ValidateRecordUsingDatabase
                ' passes "<>" here so that its duplicate count skips the record being validated;
                ' for example, Id("<>") = 12 matches every key except 12.
                SetFilter(TABLE_NAME, FieldNames.TwoIcCustomerPackagingSupplierAccountId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ' By CustomerId
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back as 0 when no CustomerId filter is set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal value As Integer)
                ' SaveCheckedListData reads CustomerId and PackagingMaterialSupplierId back
                ' through these getters to fill a new record. The value set here must therefore
                ' come back unchanged from GetFilterValue.
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' By PackagingMaterialSupplierId
        Public Property PackagingMaterialSupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialSupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' By AccountNumber
        Public Property AccountNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset AccountNumber filter reads back as "". The filter value is sent as
                ' DbType.AnsiString.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' By DeletedDate
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Reads back as DateTime.MinValue when unset. The select and count methods at the
                ' end of the class set this property with the ">=" operator.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to window on DeletedDate in one call through SetDateRange, instead of two
        ''' operator-qualified sets.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ' By CreatedDateTime
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same from/to window as DeletedDateRangeSet, applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ' By ConcurTimeStamp
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Timestamp filter. IsTimeStampCurrent sets it together with Id to ask whether the
                ' stored row still carries the timestamp this object holds.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class
#End Region

    ''' <summary>
    ''' Cache behind the Customer property. It is built on first read and reloaded whenever its ID
    ''' no longer matches CustomerId.
    ''' </summary>
    Private _customer As Customer
    ''' <summary>
    ''' Cache behind the PackagingMaterialSupplier property, kept in step with
    ''' PackagingMaterialSupplierId in the same way.
    ''' </summary>
    Private _packagingMaterialSupplier As PackagingMaterialSupplier


    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription. Formatting an instance can therefore open the related Customer
    ''' and PackagingMaterialSupplier records, and it can throw if either record fails to open.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built as "&lt;customer description&gt;, &lt;supplier description&gt;" from the two related
    ''' objects. The first Length check sees an empty builder and adds nothing; the second adds the
    ''' separator between the two parts.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As StringBuilder

            sb = New StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.Customer.UniqueDescription)

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.PackagingMaterialSupplier.UniqueDescription)

            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Key column reported to the base class. ValueMember returns the same column, so bound lists
    ''' carry the id as their value.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.TwoIcCustomerPackagingSupplierAccountId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.TwoIcCustomerPackagingSupplierAccountId
        End Get
    End Property

    ''' <summary>
    ''' Bound lists display the account number column.
    ''' </summary>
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean ' as a result of a session event i.e Remove customer has defaulted to another customer for this session therefore changing the data values of this object
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    ''' <summary>
    ''' A DBNull key reads as 0, which matches the 0 default the key column gets in mDataTableInit.
    ''' Assigning either Nothing or DBNull stores DBNull. Callers such as OpenRecord and
    ''' ValidateRecordUsingDatabase convert the result with CInt.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.TwoIcCustomerPackagingSupplierAccountId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.TwoIcCustomerPackagingSupplierAccountId)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item(FieldNames.TwoIcCustomerPackagingSupplierAccountId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.TwoIcCustomerPackagingSupplierAccountId) = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Gets the Customer ID of this Two Ic Customer Packaging Supplier Account.
    ''' </summary>
    <DisplayName("Customer"), _
    RadPropertyKey(TABLE_NAME, FieldNames.CustomerId), _
    ComponentModel.DataAnnotations.Required(ErrorMessage:="Customer is required"), _
    ComponentModel.DataAnnotations.UIHint("DDLCustomers"), _
    RadListFilter(True, 0)> _
    Public Property CustomerId() As Integer
        Get
            ' A fresh row holds -1 here, the mDataTableInit default. CInt on a DBNull cell would
            ' throw InvalidCastException.
            Return CInt(mDataRow.Item(FieldNames.CustomerId))
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.CustomerId) = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the related Customer on demand. The first read creates one that shares mSysArgs and
    ''' the transaction, then calls AddNew on it. On each read, if the cached ID differs from
    ''' CustomerId, -1 resets the object with AddNew and any other value calls OpenRecord. For
    ''' example, CustomerId 42 with a cached ID of 0 opens record 42. When the open fails, the cache
    ''' is dropped and an ApplicationException carrying the open's error message is thrown.
    ''' </summary>
    Public ReadOnly Property Customer() As Customer
        Get
            Dim m As Customer

            If _customer Is Nothing Then
                _customer = New Customer(mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If

            m = _customer
            ' Because IDs are compared first, repeated reads of an unchanged CustomerId reuse the
            ' cached object without another OpenRecord.
            If CType(m.ID, Integer) <> CustomerId Then
                If CustomerId = -1 Then
                    m.AddNew()
                Else
                    Dim result As IMethodResult
                    result = m.OpenRecord(CustomerId)
                    If result.Result <> IMethodResult.MethodResultStatus.SuccessOK Then
                        ' The cache is cleared before the throw, so the next read builds a fresh
                        ' Customer instead of reusing one left after a failed open.
                        _customer = Nothing
                        Throw New ApplicationException( _
                          String.Concat("Unable to open ", m.ClassNameAsWords, " record. ", result.ErrorMessage))
                    End If
                End If
            End If
            m = Nothing
            ' Assigning to the property name sets the getter's return value.
            Customer = _customer
        End Get

    End Property


    ''' <summary>
    ''' Gets the Packaging Material Supplier ID of this Two Ic Customer Packaging Supplier Account.
    ''' </summary>
    <DisplayName("Packaging Material Supplier"), _
    RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialSupplierId), _
    ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material Supplier is required"), _
    ComponentModel.DataAnnotations.UIHint("DDLPackagingMaterialSuppliers"), _
    RadListFilter(True, 0)> _
    Public Property PackagingMaterialSupplierId() As Integer
        Get
            Return CInt(mDataRow.Item(FieldNames.PackagingMaterialSupplierId))
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.PackagingMaterialSupplierId) = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same load-and-compare pattern as Customer, keyed by PackagingMaterialSupplierId. A
    ''' value of -1 resets the cached supplier with AddNew, a different id reopens it, and a failed
    ''' open clears _packagingMaterialSupplier and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialSupplier() As PackagingMaterialSupplier
        Get
            Dim m As PackagingMaterialSupplier

            If _packagingMaterialSupplier Is Nothing Then
                _packagingMaterialSupplier = New PackagingMaterialSupplier(mSysArgs, mDbTransaction)
                _packagingMaterialSupplier.AddNew()
            End If

            m = _packagingMaterialSupplier
            If CType(m.ID, Integer) <> PackagingMaterialSupplierId Then
                If PackagingMaterialSupplierId = -1 Then
                    m.AddNew()
                Else
                    Dim result As IMethodResult
                    result = m.OpenRecord(PackagingMaterialSupplierId)
                    If result.Result <> IMethodResult.MethodResultStatus.SuccessOK Then
                        _packagingMaterialSupplier = Nothing
                        Throw New ApplicationException( _
                          String.Concat("Unable to open ", m.ClassNameAsWords, " record. ", result.ErrorMessage))
                    End If
                End If
            End If
            m = Nothing
            PackagingMaterialSupplier = _packagingMaterialSupplier
        End Get

    End Property


    ''' <summary>
    ''' Gets the Account Number of this Two Ic Customer Packaging Supplier Account.
    ''' </summary>
    <DisplayName("Account Number"), _
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), _
    ComponentModel.DataAnnotations.StringLengthAttribute(100), _
    ComponentModel.DataAnnotations.Required(ErrorMessage:="Account Number is required")> _
    Public Property AccountNumber() As String
        Get
            ' The setter trims, so leading and trailing blanks never reach the row; for example, "
            ' AB12 " is stored and saved as "AB12".
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Trim also turns a whitespace-only entry into "", which ValidateRecord's
            ' IsNullOrEmpty check then reports as missing.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets the Deleted Date of this Two Ic Customer Packaging Supplier Account.
    ''' </summary>
    <DisplayName("Deleted Date"), _
    RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), _
    ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' AddNew and the column default both put EmptyDateValue here, so a new record reads
            ' EmptyDateValue rather than DBNull.
            Return CDate(mDataRow.Item(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is Date.MinValue, so an unset date is normalised to
            ' EmptyDateValue. RecordIsDeleted then follows the value: it is True for any other
            ' date, and False after assigning Nothing or EmptyDateValue, as ReActivateRecord does.
            If value = Nothing Then value = EmptyDateValue
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the Created Date Time of this Two Ic Customer Packaging Supplier Account.
    ''' </summary>
    <DisplayName("Created Date Time"), _
    RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), _
    ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so a row holding DBNull reads as
            ' Nothing, which for a Date is Date.MinValue. The property is read-only, and
            ' CreateInsertDbCommand leaves this column out of its list.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
            End If
        End Get

    End Property

    ''' <summary>
    ''' Get/Sets the Concur Time Stamp of this Two Ic Customer Packaging Supplier Account.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), _
    RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), _
    ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull timestamp reads as Nothing. IsTimeStampCurrent and the update's InputOutput
            ' parameter both take this value.
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            ' SaveRecord assigns this from the command output after each successful database save,
            ' so the next update compares against the newest timestamp.
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


    ''' <summary>
    ''' Starts a blank record. It marks the record new, sets OldId to 0 and replaces mDataRow with a
    ''' row from CreateDataRow, which carries the mDataTableInit defaults: key 0, CustomerId and
    ''' PackagingMaterialSupplierId -1, AccountNumber "". CreatedDateTime is set to the local time
    ''' in memory only, because CreateInsertDbCommand does not write that column.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow.Item(FieldNames.DeletedDate) = EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Every value except the key stays in mDataRow,
    ''' and with mbIsNew set the next SaveRecord inserts it and receives a new key. The
    ''' duplicate-pair count in ValidateRecordUsingDatabase can reject the copy while another row
    ''' still holds the same CustomerId and PackagingMaterialSupplierId.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.TwoIcCustomerPackagingSupplierAccountId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Returns False for DBNull without running a query. Any other value must convert with CInt:
    ''' "15" checks key 15, while a non-numeric string throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments

        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a template row from a brand-new instance's mDataTable, so it carries the
    ''' mDataTableInit defaults. It then passes that row, the caller's row and the full column list
    ''' to the base InitDataRow overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim row As DataRow

        row = New TwoIcCustomerPackagingSupplierAccount(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Looks up the key for a code value through the base generic lookup, typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Rejects 0 before touching the database. Since CInt(Nothing) is also 0, a missing value
    ''' returns InvalidMethodArguments rather than throwing. Otherwise it opens through a cleared
    ''' filter that holds only Id.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidMethodArguments, "Unable to open record where Id has not been specified.")
        End If

        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the account for one customer/supplier pair; for example, (7, 3) clears the filter,
    ''' then sets CustomerId = 7 and PackagingMaterialSupplierId = 3. The duplicate-pair check in
    ''' ValidateRecordUsingDatabase is what keeps one pair from being saved on several rows.
    ''' </summary>
    Public Overloads Function OpenRecordByCustomerIdPackagingMaterialSupplierId(ByVal customerId As Integer _
      , ByVal packagingMaterialSupplierId As Integer) As IMethodResult

        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments

        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomerId() = customerId
            .PackagingMaterialSupplierId() = packagingMaterialSupplierId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same cleared pair filter as OpenRecordByCustomerIdPackagingMaterialSupplierId, but
    ''' only answers whether a matching row exists.
    ''' </summary>
    Public Overloads Function RecordExistsForCustomerIdPackagingMaterialSupplierId(ByVal customerId As Integer _
      , ByVal packagingMaterialSupplierId As Integer) As Boolean

        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments

        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomerId() = customerId
            .PackagingMaterialSupplierId() = packagingMaterialSupplierId
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' DalvaVan client types hand the object to DalvaVanProvider.SaveRecordData and broadcast on
    ''' success. Other clients run these steps in order: ValidateRecord, then the database checks,
    ''' then a return of the collected errors if there are any. If there are no errors and
    ''' HasChanges is False, success is returned without SQL; otherwise the INSERT or UPDATE runs.
    ''' The zalbeRexAction is chosen from mbIsNew before saving, because a successful save clears
    ''' that flag.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim zalbeRexEventAction As IObjectEvents.zalbeRexAction

        result = New MethodResult
        If mbIsNew Then
            zalbeRexEventAction = IObjectEvents.zalbeRexAction.Add
        Else
            zalbeRexEventAction = IObjectEvents.zalbeRexAction.Update
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanSync
                Dim serviceResult As MethodResult
                serviceResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serviceResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexEventAction, ID)
                    serviceResult.Result = IMethodResult.MethodResultStatus.SuccessOK
                Else
                    serviceResult.Result = IMethodResult.MethodResultStatus.ErrorOccured
                End If
                Return serviceResult
            Case Else
                ' Reset so that only this attempt sets it; it becomes True when the statement
                ' affects no row.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' The database checks append to the same list, so a single MethodResult can report
                ' field errors, a duplicate pair and a stale timestamp together.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)

                ElseIf Not HasChanges Then
                    ' No Changes so don't perform an update
                    Return New MethodResult(IMethodResult.MethodResultStatus.SuccessOK)

                Else
                    Try
                        Dim myCmd As System.Data.Common.DbCommand

                        myCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero affected rows means the UPDATE found no row with key OldId and the
                        ' loaded ConcurTimeStamp, for example because another save changed the
                        ' timestamp after this object loaded it. ReOpenRequired signals that the
                        ' record should be reloaded before retrying.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.NothingUpdated)
                        End If
                        ' For an insert, ReturnId carries SCOPE_IDENTITY from the INSERT batch, so
                        ' key 0 becomes the new key, for example 58. An update skips this, since
                        ' its ReturnId just echoes @WhereId.
                        If mbIsNew Then mDataRow.Item(FieldNames.TwoIcCustomerPackagingSupplierAccountId) = CInt(mDb.GetParameterValue(myCmd, "ReturnId"))
                        ' The constant is non-empty, so the timestamp read back by both statements
                        ' is always stored.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myCmd, FieldNames.ConcurTimeStamp)
                        End If

                        ' Audit and broadcast run only after the statement succeeded and the new
                        ' key and timestamp are in the row, so both see the saved values.
                        SaveRecordAudit(zalbeRexEventAction)

                        ' accept changes made to this table
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(zalbeRexEventAction, ID)

                        ' OldId now holds the saved key. On the next save, CreateUpdateDbCommand
                        ' uses it as @WhereId and IsTimeStampCurrent uses it as its Id filter.
                        ' Clearing mbIsNew switches later saves to UPDATE.
                        OldId = ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.SuccessOK


                    Catch ex As Exception
                        ' Any exception returns an error result with the exception attached. The
                        ' exception arrives before mbIsNew and OldId are changed, so a retry
                        ' repeats the same kind of statement.
                        result = New MethodResult("Error Saving Two Ic Customer Packaging Supplier Account", ex)

                    End Try
                    Return result
                End If

        End Select
    End Function

    ''' <summary>
    ''' Syncs link rows from a checklist. DalvaVan clients delegate the whole call. Otherwise
    ''' parentId is the fixed side and each checked or unchecked value is the other side. For
    ''' example, with "Customer", parentId 7, checked {3, 5} and unchecked {9}, pairs (7,3) and
    ''' (7,5) are inserted if missing and (7,9) is deleted if present. The first failing save or
    ''' delete is returned, and items already processed stay done. Any other parentObjectTypeName
    ''' sets no ids.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim itemId As Integer
        Dim parent_Id As Integer
        Dim args As TwoIcCustomerPackagingSupplierAccount.FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanSync
                Dim result As MethodResult
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.SuccessOK
                Else
                    result.Result = IMethodResult.MethodResultStatus.ErrorOccured
                End If
                Return result

            Case Else
                parent_Id = CInt(parentId)
                args = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
                With args

                    ' Each checked item reuses this instance, and AddNew replaces the current row,
                    ' so any record loaded before the call is discarded.
                    For i As Integer = 0 To checkedValues.Length - 1
                        itemId = CInt(checkedValues(i))
                        .ClearFilterParameters()

                        Select Case parentObjectTypeName
                            Case "Customer"
                                .CustomerId = parent_Id
                                .PackagingMaterialSupplierId = itemId
                            Case "PackagingMaterialSupplier"
                                .PackagingMaterialSupplierId = parent_Id
                                .CustomerId = itemId
                        End Select
                        If Not Me.RecordExists(args) Then
                            AddNew()
                            ' The values are read back from the filter, so the same two
                            ' assignments work for both parent types.
                            CustomerId = .CustomerId()
                            PackagingMaterialSupplierId = .PackagingMaterialSupplierId()

                            ' Saved without broadcasting; the first non-success result is returned
                            ' at once.
                            Dim r As IMethodResult = Me.SaveRecord(False)
                            If r.Result <> IMethodResult.MethodResultStatus.SuccessOK Then
                                Return r
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        itemId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()

                        Select Case parentObjectTypeName
                            Case "Customer"
                                .CustomerId() = parent_Id
                                .PackagingMaterialSupplierId() = itemId
                            Case "PackagingMaterialSupplier"
                                .PackagingMaterialSupplierId() = parent_Id
                                .CustomerId() = itemId
                        End Select
                        ' EnforceDelete is set on this instance before
                        ' DeleteRecordsByFilterArguments runs and is not reset afterwards, so it
                        ' also applies to later delete calls on the same instance.
                        If RecordExists(args) Then
                            EnforceDelete = True
                            Dim s As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                            If s.Result <> IMethodResult.MethodResultStatus.SuccessOK Then
                                Return s
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.SuccessOK) '' Successful completion

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myCmd As System.Data.Common.DbCommand

        If mbIsNew Then
            myCmd = CreateInsertDbCommand(myDb)
        Else
            myCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)
        Return myCmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sSQL As StringBuilder

        sSQL = New StringBuilder

        sSQL.Append("INSERT INTO [dbo].[TwoICCustomerPackagingSupplierAccount](")
        sSQL.Append(FieldNames.CustomerId)
        sSQL.Append(", " & FieldNames.PackagingMaterialSupplierId)
        sSQL.Append(", " & FieldNames.AccountNumber)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @CustomerID")
        sSQL.Append(", @PackagingMaterialSupplierId")
        sSQL.Append(", @AccountNumber")
        sSQL.Append(", @DeletedDate")
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TwoICCustomerPackagingSupplierAccount] WHERE TwoICCustomerPackagingSupplierAccountId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim WhereSql As StringBuilder
        Dim myCmd As System.Data.Common.DbCommand

        WhereSql = New StringBuilder

        ' Creates a DbCommand object for an SQL Update statement.

        WhereSql.Append("UPDATE [dbo].[TwoICCustomerPackagingSupplierAccount] SET ")
        WhereSql.Append(SaveRecordUpdateSQLGet)
        WhereSql.Append(" WHERE TwoICCustomerPackagingSupplierAccountId = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        WhereSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TwoICCustomerPackagingSupplierAccount] WHERE TwoICCustomerPackagingSupplierAccountId=@WhereId")

        myCmd = myDb.GetSqlStringCommand(WhereSql.ToString)

        myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)

        Return myCmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        Dim myParameter As SqlClient.SqlParameter

        myDb.AddInParameter(myDbCommand, FieldNames.CustomerId, DbType.Int32, CustomerId)

        myDb.AddInParameter(myDbCommand, FieldNames.PackagingMaterialSupplierId, DbType.Int32, PackagingMaterialSupplierId)

        myDb.AddInParameter(myDbCommand, FieldNames.AccountNumber, DbType.String, AccountNumber)

        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)


        myParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            myParameter.Direction = ParameterDirection.Output
        Else
            myParameter.Direction = ParameterDirection.InputOutput
            myParameter.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Runs the checks that need no database. CustomerId and PackagingMaterialSupplierId must be
    ''' positive, so the -1 defaults of an untouched new row fail both. AccountNumber must be
    ''' non-empty after the setter's trim. Each failure is keyed by its column name.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult)

        errors = New List(Of IValidateRecordResult)

        If CustomerId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomerId, "Customer must be specified."))
        End If

        If PackagingMaterialSupplierId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialSupplierId, "Packaging Material Supplier must be specified."))
        End If

        If String.IsNullOrEmpty(AccountNumber) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Account Number must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Message reported when IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The duplicate-pair count is skipped only when this flag and IsNew are both True; a saved
    ''' record is still counted even with the flag set.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Adds database-backed errors. The duplicate check counts rows with the same CustomerId and
    ''' PackagingMaterialSupplierId but a different key; for example, saving customer 7 with
    ''' supplier 3 as record 12 fails if any other row holds 7/3. The filter is not cleared, so the
    ''' constructor's default DeletedDate parameter stays in it. The timestamp check runs regardless
    ''' of SkipDbUniquesness.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments

        If Not (SkipDbUniquesness And IsNew) Then

            filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
            With filterArgs
                .CustomerId() = CustomerId
                .PackagingMaterialSupplierId() = PackagingMaterialSupplierId
                ' For a new record ID is 0, so "<> 0" compares against every existing row.
                .Id("<>") = CInt(ID)
            End With

            Dim tally As Integer
            Using myCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(TwoICCustomerPackagingSupplierAccountId) AS Tally FROM [dbo].[TwoICCustomerPackagingSupplierAccount] ")
                tally = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myCmd, 0)
            End Using

            If tally > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.TwoIcCustomerPackagingSupplierAccountId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Asks the base overload whether the row with key OldId still holds this object's
    ''' ConcurTimeStamp. The empty-name guard never fires, because the constant is non-empty.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            ' No concurrency field being used on this table
            Return True
        End If

        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function

#Region "DeleteRecord"

    ''' <summary>
    ''' Deletes by key. value.Equals(0) is True only for a boxed Integer 0, so a Long 0 gets past
    ''' this check and is then rejected by OpenRecord. DalvaVan clients delegate. Otherwise the
    ''' record is opened first. Then DeleteRecordOK, DeleteChildren and the delete command run in
    ''' order, each stopping on failure. Last come RecordIsDeleted, the audit and the broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        If Not value.Equals(0) Then
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanSync
                    result = New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        result.Result = IMethodResult.MethodResultStatus.SuccessOK
                    Else
                        result.Result = IMethodResult.MethodResultStatus.ErrorOccured
                    End If
                    Return result
                Case Else
                    Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments

                    Try
                        result = OpenRecord(value)

                        ' VB gives And and AndAlso the same precedence, left to right, so this
                        ' reads (opened AndAlso DeletedDate < server date) And Not EnforceDelete.
                        ' GetServerDate runs only when the open succeeded. A row already dated
                        ' before the server date returns success untouched unless EnforceDelete is
                        ' set.
                        If result.Result = IMethodResult.MethodResultStatus.SuccessOK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.SuccessOK)
                        End If

                        If result.Result <> IMethodResult.MethodResultStatus.SuccessOK Then
                            Return result
                        End If

                        ' True is passed instead of the caller's ignoreWarnings, so warnings never
                        ' stop this step; the caller's flag still goes to DeleteChildren.
                        result = DeleteRecordOK(value, True)
                        If result.Result <> IMethodResult.MethodResultStatus.SuccessOK Then
                            Return result
                        End If

                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.SuccessOK Then
                            Return result
                        End If

                        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id() = CInt(value)
                        End With

                        ' The delete command is built from a cleared filter that holds only this
                        ' key. ExecuteNonQuery's row count is not checked, so success is returned
                        ' even if no row was affected.
                        Using myCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                        End Using

                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                        Return New MethodResult(IMethodResult.MethodResultStatus.SuccessOK)

                    Catch ex As Exception
                        ' SqlExceptions with this Number are reported through the
                        ' foreign-key constraint message; every other failure gets the generic
                        ' delete message.
                        If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Return New MethodResult(String.Concat("Error Deleting 'Two Ic Customer Packaging Supplier Account' Record: ", ex.Message), ex)
                    End Try


            End Select
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidMethodArguments, String.Concat("Unable to delete ", ClassNameAsWords, " & record where TwoICCustomerPackagingSupplierAccountId has not been specified."))
        End If
    End Function

    ''' <summary>
    ''' Pre-delete check. DalvaVan clients get the provider's verdict along with its error and
    ''' warning text. Other clients have no checks defined here: ignoreWarnings returns a new
    ''' success, and otherwise the freshly created result is set to SuccessOK unless it already
    ''' carries an error or a warning message.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As MethodResult

        result = New MethodResult(IMethodResult.MethodResultStatus.InvalidMethodArguments)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanSync
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.SuccessOK
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidMethodArguments
                End If
                Return result

            Case Else
                Dim s As String

                s = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result

                ElseIf ignoreWarnings Then
                    ' No checks required: - return a success message
                    Return New MethodResult(IMethodResult.MethodResultStatus.SuccessOK)

                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result

                Else
                    result.Result = IMethodResult.MethodResultStatus.SuccessOK
                    Return result
                End If
        End Select
    End Function

    ''' <summary>
    ''' Delegates to the base overload with a fresh instance built from mSysArgs alone, without this
    ''' instance's transaction.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New TwoIcCustomerPackagingSupplierAccount(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Passes a new filter that still holds the default DeletedDate parameter, with broadcasting
    ''' off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments

        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Returns success, so DeleteRecord always goes on to the delete command after this step.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Delete any child records (hierarchical table)

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.SuccessOK)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Two Ic Customer Packaging Supplier Account", ex)

        End Try
    End Function


#End Region

#Region "DeleteRecordsByXXX"

    ''' <summary>
    ''' Builds a new delete filter. With EnforceDelete False, the constructor's default DeletedDate
    ''' parameter stays in. With it True, the parameters are cleared so the filter matches
    ''' regardless of DeletedDate. Callers then add their one column.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters() ' Ensures that the default "DeletedDate Is Null" critteria is removed
        Return filterArgs
    End Function

    ''' <summary>
    ''' For example, DeleteRecordsByCustomerId(7, ...) deletes every account row for customer 7
    ''' through DeleteRecordsByFilterArguments, passing the broadcast and warning flags along.
    ''' </summary>
    Public Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments

        filterArgs = GetDeleteFilterArguments()
        filterArgs.CustomerId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByCustomerId, keyed by PackagingMaterialSupplierId.
    ''' </summary>
    Public Function DeleteRecordsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments

        filterArgs = GetDeleteFilterArguments()
        filterArgs.PackagingMaterialSupplierId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "Re Activate Record"

    ''' <summary>
    ''' Undoes a soft delete on a separate instance, so this object's own row is left alone. An open
    ''' or save failure throws InvalidOperationException with the result's message. The date handed
    ''' to ReActivateChildRecords is the old DeletedDate less one minute; a record deleted at 10:30
    ''' passes 10:29. Setting DeletedDate to EmptyDateValue clears RecordIsDeleted through the
    ''' setter before the save.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The constant is non-empty, so execution always continues past this check.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If
        Dim record As TwoIcCustomerPackagingSupplierAccount
        Dim result As IMethodResult
        Dim initialDeletedDate As Date

        record = New TwoIcCustomerPackagingSupplierAccount(mSysArgs, mDbTransaction)
        result = record.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.SuccessOK Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        initialDeletedDate = record.DeletedDate.AddMinutes(-1)
        record.DeletedDate = EmptyDateValue
        result = record.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.SuccessOK Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, initialDeletedDate)
    End Sub

    ''' <summary>
    ''' Has no body, so reactivation ends with the parent row and originalDeletedDate goes unused.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub
#End Region

#Region "FetchList"

    ''' <summary>
    ''' Passes a new filter, which carries only the constructor's default DeletedDate parameter.
    ''' </summary>
    Public Overloads Function TwoIcCustomerPackagingSupplierAccounts() As IQueryable(Of TwoIcCustomerPackagingSupplierAccount)
        Return TwoIcCustomerPackagingSupplierAccounts(New TwoIcCustomerPackagingSupplierAccount.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column SELECT through CreateCommand with the given filter and no ORDER BY.
    ''' Each returned row is opened with OpenRecordByDataRow into its own instance that shares
    ''' mSysArgs and the transaction, so 3 rows give 3 independent objects. The list is wrapped with
    ''' AsQueryable over an array, so later LINQ operators run in memory rather than as SQL.
    ''' </summary>
    Private Overloads Function TwoIcCustomerPackagingSupplierAccounts(ByVal filterArgs As IFilterArguments) As IQueryable(Of TwoIcCustomerPackagingSupplierAccount)
        Dim dataList As List(Of TwoIcCustomerPackagingSupplierAccount)
        Dim datTable As DataTable
        Dim dat As TwoIcCustomerPackagingSupplierAccount
        Dim sSql As String
        Dim sOrderBySql As String

        dataList = New List(Of TwoIcCustomerPackagingSupplierAccount)

        sSql = "SELECT  " & _
       FieldNames.TwoIcCustomerPackagingSupplierAccountId & ", " & _
       FieldNames.CustomerId & ", " & _
       FieldNames.PackagingMaterialSupplierId & ", " & _
       FieldNames.AccountNumber & ", " & _
       FieldNames.DeletedDate & ", " & _
       FieldNames.CreatedDateTime & ", " & _
       FieldNames.ConcurTimeStamp & _
     " FROM [dbo].[TwoICCustomerPackagingSupplierAccount]"
        sOrderBySql = String.Empty

        Using myCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using

        For Each dataRow As DataRow In datTable.Rows
            dat = New TwoIcCustomerPackagingSupplierAccount(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(dataRow)
            dataList.Add(dat)
        Next
        Return dataList.ToArray.AsQueryable
    End Function

#End Region

#Region "ListAsDataTable"

    ''' <summary>
    ''' Runs the filtered overload with a new FilterArguments.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New TwoIcCustomerPackagingSupplierAccount.FilterArguments)
    End Function

    ''' <summary>
    ''' DalvaVan clients get the provider's table. Other clients support only an empty
    ''' OptionalStringArgument, and any other value throws NotImplementedException. The LIST_SQL and
    ''' LIST_SQL_ORDER_BY pair, plus the WHERE text built from the filter, gives two columns ordered
    ''' by AccountNumber.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSql As String
        Dim sWhereSql As String
        Dim sOrderBySql As String
        Dim sJoinSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanSync
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSql = LIST_SQL
                        sOrderBySql = LIST_SQL_ORDER_BY
                        sJoinSql = ""
                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sWhereSql = CreateWhereFromArrayList(filterArgs)
                Using myCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhereSql, sOrderBySql, sJoinSql)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
                End Using
        End Select

    End Function

#End Region

#Region "FetchListForComboControl"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New TwoIcCustomerPackagingSupplierAccount.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the key as [ID] and the customer description as [Customer], ordered by customer
    ''' description. The LEFT OUTER JOIN keeps accounts whose customer row has no match, showing
    ''' NULL for [Customer]. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSql As System.String
        Dim sWhereSql As System.String
        Dim sOrderBySql As System.String
        Dim sGroupBySql As System.String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBySql = ""
                sOrderBySql = ""
                sSql = "SELECT  " &
                    TABLE_NAME & "." & FieldNames.TwoIcCustomerPackagingSupplierAccountId & " As [ID], " &
                    "[dbo].[Customer].CustomerDescription AS [Customer]" &
                        " FROM " & TABLE_NAME & " " &
                        " LEFT OUTER JOIN [dbo].[Customer] ON [dbo].[TwoICCustomerPackagingSupplierAccount]" & "." & FieldNames.CustomerId & " = [dbo].[Customer].CustomerID"
                sOrderBySql = " ORDER BY dbo.Customer.CustomerDescription ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, sWhereSql, sOrderBySql, sGroupBySql)
    End Function

    ''' <summary>
    ''' A row counts as unique when no other row in datTable has the same CustomerId and
    ''' PackagingMaterialSupplierId, the same pair that ValidateRecordUsingDatabase checks in the
    ''' database. The column names pass through GetMappedFieldNames before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames() As String

        uniqueFieldNames = New String() {FieldNames.CustomerId _
            , FieldNames.PackagingMaterialSupplierId
        }

        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)

        Return IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

#End Region


    ''' <summary>
    ''' Calls the overload with no caller ORDER BY.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' Builds the detailed list with INNER JOINs to Customer and PackagingMaterialSupplier, so an
    ''' account whose customer or supplier has no matching row is left out, unlike in the combo
    ''' list. A Nothing filter is replaced by a default one before OptionalStringArgument is read.
    ''' The caller's orderBySql and the empty sOrderBySql are both passed to the base FetchList.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sSql As System.String
        Dim sWhereSql As System.String
        Dim sOrderBySql As System.String

        If filterArgs Is Nothing Then filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = "SELECT " & _
                        "[dbo].[TwoICCustomerPackagingSupplierAccount]." & FieldNames.TwoIcCustomerPackagingSupplierAccountId & " AS [ID], " & _
                        "dbo.Customer." & FieldNames.CustomerId & ", dbo.Customer.CustomerDescription AS [Customer], " & _
                        "dbo.PackagingMaterialSupplier." & FieldNames.PackagingMaterialSupplierId & ", dbo.PackagingMaterialSupplier.PackagingMaterialSupplierDescription AS [Packaging Material Supplier], " & _
                        "[dbo].[TwoICCustomerPackagingSupplierAccount]." & FieldNames.AccountNumber & " AS [Account Number], " & _
                        "[dbo].[TwoICCustomerPackagingSupplierAccount]." & FieldNames.DeletedDate & " AS [Deleted Date], " & _
                        "[dbo].[TwoICCustomerPackagingSupplierAccount]." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] " & _
                      "FROM [dbo].[TwoICCustomerPackagingSupplierAccount] " & _
                        " INNER JOIN dbo.Customer ON [dbo].[TwoICCustomerPackagingSupplierAccount].[" & FieldNames.CustomerId & "] = dbo.Customer.[CustomerID]" & _
                        " INNER JOIN dbo.PackagingMaterialSupplier ON [dbo].[TwoICCustomerPackagingSupplierAccount].[" & FieldNames.PackagingMaterialSupplierId & "] = dbo.PackagingMaterialSupplier.[PackagingMaterialSupplierId]"

                sOrderBySql = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSql, sWhereSql, orderBySql, sOrderBySql)
    End Function

#Region "Fetch DataSet"

    ''' <summary>
    ''' Other client types have no named data sets here: every fetchName throws
    ''' NotImplementedException naming the runtime type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanSync
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select

    End Function

#End Region

#Region "Perform GenericOperation"

    ''' <summary>
    ''' Outside the DalvaVan client types no operation is supported; any methodName returns False
    ''' with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanSync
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
    ''' Same as the string overload: outside the DalvaVan client types, any fetchName returns False
    ''' with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanSync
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

#Region "ListAsObjects"

    ''' <summary>
    ''' Passes Nothing as the filter to the private overload.
    ''' </summary>
    Public Function ListAsTwoIcCustomerPackagingSupplierAccounts() As List(Of TwoIcCustomerPackagingSupplierAccount)
        Return ListAsTwoIcCustomerPackagingSupplierAccounts(Nothing)
    End Function

    ''' <summary>
    ''' Uses the same query and per-row object building as TwoIcCustomerPackagingSupplierAccounts,
    ''' but returns a List instead of an IQueryable.
    ''' </summary>
    Private Function ListAsTwoIcCustomerPackagingSupplierAccounts(ByVal filterArgs As IFilterArguments) As List(Of TwoIcCustomerPackagingSupplierAccount)
        Dim dataList As List(Of TwoIcCustomerPackagingSupplierAccount)
        Dim datTable As DataTable
        Dim dat As TwoIcCustomerPackagingSupplierAccount
        Dim sSql As String
        Dim sOrderBySql As String

        dataList = New List(Of TwoIcCustomerPackagingSupplierAccount)

        sSql = "SELECT  " & _
       FieldNames.TwoIcCustomerPackagingSupplierAccountId & ", " & _
       FieldNames.CustomerId & ", " & _
       FieldNames.PackagingMaterialSupplierId & ", " & _
       FieldNames.AccountNumber & ", " & _
       FieldNames.DeletedDate & ", " & _
       FieldNames.CreatedDateTime & ", " & _
       FieldNames.ConcurTimeStamp & _
     " FROM [dbo].[TwoICCustomerPackagingSupplierAccount]"
        sOrderBySql = String.Empty

        Using myCmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using

        For Each dataRow As DataRow In datTable.Rows
            dat = New TwoIcCustomerPackagingSupplierAccount(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(dataRow)
            dataList.Add(dat)
        Next
        Return dataList
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties result is cast with DirectCast, so it must be a DataTable.
    ''' Each row becomes its own instance through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsTwoIcCustomerPackagingSupplierAccountsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of TwoIcCustomerPackagingSupplierAccount)

        Dim dataList As List(Of TwoIcCustomerPackagingSupplierAccount)
        Dim datTable As DataTable
        Dim dat As TwoIcCustomerPackagingSupplierAccount

        dataList = New List(Of TwoIcCustomerPackagingSupplierAccount)

        datTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each dataRow As DataRow In datTable.Rows
            dat = New TwoIcCustomerPackagingSupplierAccount(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(dataRow)
            dataList.Add(dat)
        Next
        Return dataList

    End Function

#End Region

#Region "Select Methods"

#Region "Customer Id"

    ''' <summary>
    ''' The select methods below pair an id with DeletedDate("&gt;=") = deletedDate. For example,
    ''' (7, d) returns customer 7's rows whose DeletedDate is on or after d. The four variants
    ''' differ only in result shape: IQueryable of objects, DataTable, List, or combo table.
    ''' </summary>
    Public Overloads Function TwoIcCustomerPackagingSupplierAccountsByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TwoIcCustomerPackagingSupplierAccount)
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId() = value

        Return TwoIcCustomerPackagingSupplierAccounts(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId() = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsTwoIcCustomerPackagingSupplierAccountsByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TwoIcCustomerPackagingSupplierAccount)
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId() = value

        Return ListAsTwoIcCustomerPackagingSupplierAccounts(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId() = value

        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "Packaging Material Supplier Id"

    ''' <summary>
    ''' Same four-shape pattern keyed by PackagingMaterialSupplierId together with the
    ''' DeletedDate("&gt;=") condition.
    ''' </summary>
    Public Overloads Function TwoIcCustomerPackagingSupplierAccountsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TwoIcCustomerPackagingSupplierAccount)
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId() = value

        Return TwoIcCustomerPackagingSupplierAccounts(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId() = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsTwoIcCustomerPackagingSupplierAccountsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TwoIcCustomerPackagingSupplierAccount)
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId() = value

        Return ListAsTwoIcCustomerPackagingSupplierAccounts(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId() = value

        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "Deleted Date"

    ''' <summary>
    ''' These variants apply only the DeletedDate("&gt;=") condition.
    ''' </summary>
    Public Overloads Function TwoIcCustomerPackagingSupplierAccountsByDeletedDate(ByVal value As DateTime) As IQueryable(Of TwoIcCustomerPackagingSupplierAccount)
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return TwoIcCustomerPackagingSupplierAccounts(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsTwoIcCustomerPackagingSupplierAccountsByDeletedDate(ByVal value As DateTime) As List(Of TwoIcCustomerPackagingSupplierAccount)
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsTwoIcCustomerPackagingSupplierAccounts(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)
    End Function
#End Region
#End Region

#Region "Record Count"

#Region "Customer Id"

    ''' <summary>
    ''' Counts through the base RecordCount with the same id and DeletedDate("&gt;=") filter as the
    ''' matching select methods.
    ''' </summary>
    Public Overloads Function RecordCountByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId() = value

        Return RecordCount(filterArgs)
    End Function

#End Region
#Region "Packaging Material Supplier Id"

    Public Overloads Function RecordCountByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId() = value

        Return RecordCount(filterArgs)
    End Function

#End Region
#Region "Deleted Date"

    Public Overloads Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs = New TwoIcCustomerPackagingSupplierAccount.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)
    End Function

#End Region
#End Region

#Region "Constructors"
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
    ''' Runs base setup first, then sets ClassNameAsWords for messages and turns on UsesDeletedDate
    ''' for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

    ''' <summary>
    ''' Hands base code this class's FilterArguments, which comes with the default DeletedDate
    ''' parameter already registered.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New TwoIcCustomerPackagingSupplierAccount.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name to its column for filter expressions; for example, "CustomerId" gives
    ''' "CustomerID". Unlisted names, including the Customer and PackagingMaterialSupplier object
    ''' properties, throw NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                GetPropertysFieldName = FieldNames.TwoIcCustomerPackagingSupplierAccountId
                Exit Function
            Case "CustomerId"
                GetPropertysFieldName = FieldNames.CustomerId
                Exit Function
            Case "PackagingMaterialSupplierId"
                GetPropertysFieldName = FieldNames.PackagingMaterialSupplierId
                Exit Function
            Case "AccountNumber"
                GetPropertysFieldName = FieldNames.AccountNumber
                Exit Function
            Case "DeletedDate"
                GetPropertysFieldName = FieldNames.DeletedDate
                Exit Function
            Case "CreatedDateTime"
                GetPropertysFieldName = FieldNames.CreatedDateTime
                Exit Function
            Case "ConcurTimeStamp"
                GetPropertysFieldName = FieldNames.ConcurTimeStamp
                Exit Function
        End Select
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

    ''' <summary>
    ''' Same text as FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  TwoICCustomerPackagingSupplierAccountId, CustomerID, PackagingMaterialSupplierId, AccountNumber, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
               "FROM [dbo].[TwoICCustomerPackagingSupplierAccount]"
    End Function

    ''' <summary>
    ''' The getter converts mDataRow to a dictionary. The setter creates a row if none exists,
    ''' copies the dictionary in, and then derives state from the result. OldId takes the key,
    ''' mbIsNew is True when the key is 0, and RecordIsDeleted is True when DeletedDate differs from
    ''' EmptyDateValue. A dictionary with key 0 therefore makes the next save an insert.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            Dim b As Boolean

            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            b = (CInt(mDataRow.Item(FieldNames.TwoIcCustomerPackagingSupplierAccountId)) = 0)
            mbIsNew = b
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Schema for the in-memory row. The key defaults to 0, which RecordData treats as new. The
    ''' foreign keys default to -1, which the Customer and PackagingMaterialSupplier getters treat
    ''' as no record and ValidateRecord rejects. AccountNumber defaults to "" and DeletedDate to
    ''' EmptyDateValue. CreatedDateTime has no default, so it stays DBNull until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn

            col = New DataColumn(FieldNames.TwoIcCustomerPackagingSupplierAccountId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CustomerId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.PackagingMaterialSupplierId, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.AccountNumber, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub

End Class
