' Maps one row of the CustomerProductPricing table, keyed by CustomerProductPricingId, to an
' object that reads, saves, soft-deletes, reactivates and lists pricing records. It also holds a
' FilterArguments class for building WHERE criteria and a FieldNames class of column names. Field
' values sit in a single DataRow whose columns and defaults come from mDataTableInit, and the
' related objects are reopened whenever their stored foreign key stops matching. A local save
' validates, checks the concurrency stamp, and runs an INSERT or UPDATE built here, with output
' parameters for the new key and stamp; it then audits, accepts the row's changes and moves OldId
' to the saved key. A local delete opens the record, runs DeleteRecordOK and DeleteChildren, and
' then executes the command from CreateDeleteDbCommand.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports System.Data.Common
Imports <xmlns:ns="CustomerProductPricing.xsd">
Imports ClientTypeIndex = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex
Imports System.Runtime.Serialization


''' <summary>
''' Data object for one row of [dbo].[CustomerProductPricing]. The field values live in mDataRow,
''' and the related Customer, Product, Currency and period objects are loaded only when first asked
''' for. Web and API clients never touch the database from here: each public operation hands them to
''' mSysArgs.DalvaVanProvider first.
''' </summary>
<DataContract()> _
Public Class CustomerProductPricing
    Inherits BaseBusinessClass


    ' ----------------------------------------------------------------------------
    ' Constants
    ' ----------------------------------------------------------------------------
    Public Const DISPLAY_FIELDNAME As String = "CustomerId"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which is the class name that DeleteRecord's
    ''' zero-key failure message shows.
    ''' </summary>
    Public Const ClassNameToText As String = "Customer Product Pricing"
    ''' <summary>
    ''' Bracketed, schema-qualified name that every FilterArguments property keys its criteria on,
    ''' and that each RadPropertyKey attribute pairs with a column.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomerProductPricing]"

    ' ----------------------------------------------------------------------------
    ' Private Member Variables
    ' ----------------------------------------------------------------------------
    Private _customer As Customer
    ''' <summary>
    ''' These caches, together with _customer above, are created on the first read of their
    ''' property. After that each one is reused and reopened only when the stored foreign-key ID no
    ''' longer equals the cached object's ID.
    ''' </summary>
    Private _product As Product
    Private _currency As Currency
    Private _customerPricingPeriod As CustomerPricingPeriod
    ' ----------------------------------------------------------------------------
    ' Members
    ' ----------------------------------------------------------------------------
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Text of the error that ValidateRecordUsingDatabase adds when the stored ConcurTimeStamp no
    ''' longer matches the database row, so SaveRecord stops before writing.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."



    ''' <summary>
    ''' Column list for the local ListAsDataTable path: only the key and CustomerId, with CustomerId
    ''' renamed to [Customer] in the result table.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomerProductPricingId, CustomerId As [Customer] FROM [dbo].[CustomerProductPricing]"
    ''' <summary>
    ''' Appended after the WHERE clause, so local ListAsDataTable results are sorted by the raw
    ''' CustomerId number rather than by customer name.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerId"


    ''' <summary>
    ''' Gives base-class callers a filter of this class's own type, and its constructor already
    ''' carries the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New CustomerProductPricing.FilterArguments
    End Function


    ' ----------------------------------------------------------------------------
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        ' ----------------------------------------------------------------------------
        Select Case m.Name

            ' Filter expressions on ID are translated to the key column; the other cases map each
            ' property to the column of the same name.
            Case "ID" : Return "CustomerProductPricingId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "ProductId" : Return "ProductId"
            Case "CurrencyId" : Return "CurrencyId"
            Case "Price" : Return "Price"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "CustomerPricingPeriodId" : Return "CustomerPricingPeriodId"

            ' Any property with no column, such as the Customer or Product navigation properties
            ' or RecordData, cannot be used in a filter expression and raises here.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' Returning False turns off the base class's generic UI for this type.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' The text is only the CustomerId number, so a row with CustomerId 42 prints as "42" and
        ' no customer name is looked up.
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim descr As New System.Text.StringBuilder
            If descr.Length > 0 Then descr.Append(", ")
            ' CustomerId is read through its property, so a new row still holding the -1 column
            ' default describes itself as "-1".
            descr.Append(Me.CustomerId.ToString)

            Return descr.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' FindMember and DisplayMember both name CustomerId, so searches and bound displays
            ' use the same column.
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' Same column as ValueMember below; for a new row it is the identity value that the
            ' INSERT batch reads back through SCOPE_IDENTITY.
            Return "CustomerProductPricingId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "CustomerProductPricingId"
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


    Public Overrides Property ID() As Object ' Integer
        Get
            ' A DBNull key is reported as 0, which is the value that OpenRecord rejects and that
            ' RecordData's setter reads as a new record.
            If IsDBNull(mDataRow("CustomerProductPricingId")) Then
                Return 0
            Else
                Return mDataRow("CustomerProductPricingId")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, and the getter above then reads that
            ' back as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("CustomerProductPricingId") = DBNull.Value
            Else
                mDataRow("CustomerProductPricingId") = value
            End If
        End Set
    End Property

    <DisplayName("Customer"),
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    Required(ErrorMessage:="Customer is required"),
    UIHint("DDLCustomers"),
    RadListFilter(True, 0)> _
    Public Property CustomerId() As Integer
        Get
            ' After AddNew this is the -1 column default until a customer is assigned. If the row
            ' holds DBNull, CInt raises InvalidCastException.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Lazy loader. On first use it creates a blank Customer in this object's transaction, then
    ''' compares the Customer's ID with CustomerId. A match returns the cached object with no
    ''' database access. A value of -1 resets the object to a blank record, and any other value
    ''' reopens it. For example, changing CustomerId from 5 to 8 makes the next read open customer
    ''' 8. Product, Currency and CustomerPricingPeriod below follow the same steps.
    ''' </summary>
    Public ReadOnly Property Customer() As Customer
        Get
            If Me._customer Is Nothing Then
                Me._customer = New Customer(mSysArgs, mDbTransaction)
                Me._customer.AddNew()
            End If
            With Me._customer
                If CInt(.ID) <> CustomerId Then
                    If CustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(CustomerId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read starts with a
                            ' new object. The With block still holds the old reference, which is
                            ' why .ClassNameAsWords can still supply the message.
                            Me._customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._customer
        End Get
    End Property
    <DisplayName("Product"),
    RadPropertyKey(TABLE_NAME, "ProductId"),
    Required(ErrorMessage:="Product is required"),
    UIHint("DDLProducts"),
    RadListFilter(True, 0)> _
    Public Property ProductId() As Integer
        Get
            Return CInt(mDataRow("ProductId"))
        End Get
        Set(value As Integer)
            mDataRow("ProductId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy-open steps as Customer, keyed on ProductId. A failed open throws
    ''' ApplicationException and leaves _product empty.
    ''' </summary>
    Public ReadOnly Property Product() As Product
        Get
            If Me._product Is Nothing Then
                Me._product = New Product(mSysArgs, mDbTransaction)
                Me._product.AddNew()
            End If
            With Me._product
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Me._product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._product
        End Get
    End Property
    <DisplayName("Currency"),
    RadPropertyKey(TABLE_NAME, "CurrencyId"),
    Required(ErrorMessage:="Currency is required"),
    UIHint("DDLCurrencys"),
    RadListFilter(True, 0)> _
    Public Property CurrencyId() As Integer
        Get
            Return CInt(mDataRow("CurrencyId"))
        End Get
        Set(value As Integer)
            mDataRow("CurrencyId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy-open steps as Customer, keyed on CurrencyId. A failed open throws
    ''' ApplicationException and leaves _currency empty.
    ''' </summary>
    Public ReadOnly Property Currency() As Currency
        Get
            If Me._currency Is Nothing Then
                Me._currency = New Currency(mSysArgs, mDbTransaction)
                Me._currency.AddNew()
            End If
            With Me._currency
                If CInt(.ID) <> CurrencyId Then
                    If CurrencyId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(CurrencyId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Me._currency = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._currency
        End Get
    End Property
    ''' <summary>
    ''' Zero is this column's default, and ValidateRecord rejects it; a negative price passes
    ''' validation.
    ''' </summary>
    <DisplayName("Price"),
    RadPropertyKey(TABLE_NAME, "Price"),
    StringLength(12),
    Required(ErrorMessage:="Price is required")> _
    Public Property Price() As Decimal
        Get
            ' CDec raises InvalidCastException on a DBNull value, so the row must hold a number
            ' before Price is read.
            Return CDec(mDataRow("Price"))
        End Get
        Set(value As Decimal)
            mDataRow("Price") = value
        End Set
    End Property
    ''' <summary>
    ''' DeletedDate doubles as the soft-delete marker: EmptyDateValue means the record is active,
    ''' and any other date means it is deleted.
    ''' </summary>
    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
            ' Date.MinValue, which is what an unset Date holds, is turned into EmptyDateValue, so
            ' an unset date does not flag the record as deleted.
            If value = Date.MinValue Then value = EmptyDateValue
            ' RecordIsDeleted is kept in step on every assignment; RecordData's setter applies the
            ' same test when a whole record is loaded.
            Me.RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' mDataTableInit gives this column no default, so a row not stamped by AddNew can hold
            ' DBNull. That is reported as Date.MinValue instead of raising.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull is returned as Nothing. This happens on a new row, because this column's
            ' default is Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            ' SaveRecord writes the stamp from the command's output parameter back through the
            ' row, so the next UPDATE sends the stamp the database last returned.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    <DisplayName("Customer Pricing Period"),
    RadPropertyKey(TABLE_NAME, "CustomerPricingPeriodId"),
    Required(ErrorMessage:="Customer Pricing Period is required"),
    UIHint("DDLCustomerPricingPeriods"),
    RadListFilter(True, 0)> _
    Public Property CustomerPricingPeriodId() As Integer
        Get
            ' Unlike the other foreign keys, this column defaults to 0 rather than -1. The period
            ' property's -1 branch is therefore reached only when -1 is assigned explicitly.
            Return CInt(mDataRow("CustomerPricingPeriodId"))
        End Get
        Set(value As Integer)
            mDataRow("CustomerPricingPeriodId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy-open steps as Customer. FetchMarketStoreCustomerProductPricingData reads this
    ''' property only for its TableName, and that read still opens the period record when
    ''' CustomerPricingPeriodId differs from the cached object's ID.
    ''' </summary>
    Public ReadOnly Property CustomerPricingPeriod() As CustomerPricingPeriod
        Get
            If Me._customerPricingPeriod Is Nothing Then
                Me._customerPricingPeriod = New CustomerPricingPeriod(mSysArgs, mDbTransaction)
                Me._customerPricingPeriod.AddNew()
            End If
            With Me._customerPricingPeriod
                If CInt(.ID) <> CustomerPricingPeriodId Then
                    If CustomerPricingPeriodId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(CustomerPricingPeriodId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Me._customerPricingPeriod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me._customerPricingPeriod
        End Get
    End Property
    ' ----------------------------------------------------------------------------
    Public Overrides Sub AddNew()
        ' ----------------------------------------------------------------------------
        mbIsNew = True
        ' OldId 0 marks that no stored row backs this object yet. The UPDATE command's @WhereId
        ' and IsTimeStampCurrent both key on OldId.
        OldId = 0
        RecordIsDeleted = False
        ' A new row replaces the old one, so no field value from a previously opened record
        ' carries over.
        mDataRow = CreateDataRow()
        ' Set any other default values
        mDataRow("CreatedDateTime") = System.DateTime.Now
        ' CreatedDateTime is stamped with local time here but is not among the INSERT's columns.
        ' DeletedDate starts empty, so a new record is active.
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ' ----------------------------------------------------------------------------
    Public Overrides Sub Clone()
        ' ----------------------------------------------------------------------------
        mbIsNew = True
        ' Field values are kept. With mbIsNew True and the key set to 0, the next SaveRecord
        ' issues an INSERT, which stores a copy under a new identity.
        OldId = 0
        mDataRow("CustomerProductPricingId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull means there is no key, so False is returned without a query. Any other value must
        ' convert with CInt.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function


    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance in the same transaction supplies a new row of its table, which
        ' serves as the template when the base overload fills the passed row's fields.
        Dim templateDataRow As System.Data.DataRow = New CustomerProductPricing(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, templateDataRow, CustomerProductPricing.FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(value As String) As Integer
        ' The code value is resolved to an Integer key by the base class's generic lookup.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Returns the same nine names as FieldNames.ToArray, in SELECT column order.
        Return CustomerProductPricing.FieldNames.ToArray
    End Function

    ' ----------------------------------------------------------------------------
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' ----------------------------------------------------------------------------

        If CInt(value) = 0 Then
            ' CInt(Nothing) is 0 in Visual Basic, so both Nothing and 0 fail here without a query;
            ' a DBNull value raises InvalidCastException instead.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        ' The filter is cleared and narrowed to the key before the base lookup runs, so at most
        ' the one row with that key is loaded.
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function
    ' ----------------------------------------------------------------------------
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        ' ----------------------------------------------------------------------------
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ' ----------------------------------------------------------------------------
    Public Overrides Function SaveRecord() As IMethodResult
        ' ----------------------------------------------------------------------------
        Return MyBase.SaveRecord
    End Function
    ''' <summary>
    ''' Web and API clients save through the provider. Otherwise the method validates the record,
    ''' writes it with the INSERT or UPDATE built below, and copies the generated key and new stamp
    ''' back into the row. Possible outcomes are a result carrying validation errors, Successful
    ''' when nothing changed, Cancelled when no row was affected, and an error result from the
    ''' Catch.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim rsa As IObjectEvents.zalbeRexAction
        Dim result As IMethodResult = New MethodResult
        ' The action is fixed before saving, because mbIsNew turns False once an insert succeeds
        ' and the audit and broadcast must still report Added.
        If Me.mbIsNew Then rsa = IObjectEvents.zalbeRexAction.Added Else rsa = IObjectEvents.zalbeRexAction.Updated

        ' Test for non database stored data - Data should not be stored.
        Select Case mSysArgs.ClientType
            ' Web and API clients return here, before ReOpenRequired, validation and HasChanges
            ' are consulted. The broadcast fires only when the provider reports success.
            Case ClientTypeIndex.Web, ClientTypeIndex.API
                Dim MethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, MethodResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(rsa, Me.ID)

                    MethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    MethodResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return MethodResult
        End Select

        ' Cleared at the start, so a flag left by an earlier cancelled save does not outlive this
        ' attempt.
        Me.ReOpenRequired = False
        ' Validate the record - if any errors return them
        Dim errors As List(Of IValidateRecordResult)
        errors = Me.ValidateRecord
        ' The timestamp check appends to the list that ValidateRecord returned, so one result can
        ' carry field errors and the concurrency error together.
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' An unchanged row returns Successful with no SQL, audit or broadcast.
        If Me.HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful) ' Nothing to save
        End If
        Try
            ' The command is built inside the Try, so a failure while creating it or adding its
            ' parameters also becomes an error result.
            Dim custom_cmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' A zero count, as when the UPDATE's WHERE on OldId and ConcurTimeStamp matches no
            ' row, flags the object for reopening and returns Cancelled. The key, stamp and
            ' mbIsNew are left unchanged.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, custom_cmd) = 0 Then
                ' Something happened and the record was not saved.
                Me.ReOpenRequired = True ' Data object needs reopening.
                Return New MethodResult(IMethodResult.MethodResultStatus.Cancelled)
            End If

            ' For an insert, the new identity comes back through the ReturnId output parameter
            ' that the same batch filled from SCOPE_IDENTITY.
            If Me.mbIsNew Then mDataRow("CustomerProductPricingId") = CInt(mDb.GetParameterValue(custom_cmd, "ReturnId"))

            ' The stamp produced by the database is stored, so the next UPDATE and
            ' IsTimeStampCurrent compare against the current row version.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(custom_cmd, "ConcurTimeStamp")

            ' The audit runs before AcceptChanges, while the row still carries its pending
            ' changes.
            Me.SaveRecordAudit(rsa)

            ' AcceptChanges makes the DataRow's current values its original ones.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Me.Broadcast(rsa, Me.ID)
            ' OldId follows the saved key. If an insert returns 57, ID and OldId both become 57,
            ' and the next UPDATE's @WhereId points at that row.
            Me.OldId = Me.ID
            Me.mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' Any exception becomes an error result. Fields set before the failure keep whatever
            ' values they had reached, so after a failed insert mbIsNew can still be True.
            result = New MethodResult("Error Saving Customer Product Pricing", ex)
        End Try
        Return result
    End Function
    ' ----------------------------------------------------------------------------
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' ----------------------------------------------------------------------------

        Select Case mSysArgs.ClientType
            ' For Web and API clients the provider handles the whole checked-list update.
            Case ClientTypeIndex.Web, ClientTypeIndex.API
                Dim MethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, MethodResult.ErrorMessage) Then
                    MethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    MethodResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return MethodResult
        End Select

        Dim parentIntId As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments

        With filterArgs
            ' For each checked value that matches no existing key, AddNew is called and
            ' SaveRecord(False) runs without a broadcast. The first save that is not Successful
            ' ends the method with its result.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim Id As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                .Id = Id
                If Not Me.RecordExists(filterArgs) Then
                    'Record needs created
                    Me.AddNew()
                    Dim result As IMethodResult
                    result = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next

            ' Each unchecked value that matches an existing key is removed through
            ' DeleteRecordsByFilterArguments, with no broadcast and warnings ignored.
            ' EnforceDelete stays True on this object after the loop.
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim Id As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id = Id
                If Me.RecordExists(filterArgs) Then
                    EnforceDelete = True ' Make sure deleted otherwise will be a soft delete
                    Dim result As IMethodResult
                    result = DeleteRecordsByFilterArguments(filterArgs, False, True) ' Must be deleted otherwise will just be updated with date set
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next
        End With

        ' Reached only when every add and delete succeeded, which includes the case where both
        ' arrays are empty.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function
    ' ----------------------------------------------------------------------------
    Public Overrides ReadOnly Property HasChanges As Boolean
        ' ----------------------------------------------------------------------------
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ' ----------------------------------------------------------------------------
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' ----------------------------------------------------------------------------

        Dim customDbCommand As DbCommand
        ' Create either Insert or Update Command
        If mbIsNew = True Then
            ' The choice follows mbIsNew, while parameter directions follow bIsInsert. SaveRecord
            ' passes mbIsNew for both, so the command text and parameters agree.
            customDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            customDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        ' Add the parameters
        Me.SaveRecordDbCommandCreateAddParameters(myDb, customDbCommand, bIsInsert)

        Return customDbCommand

    End Function
    ' ----------------------------------------------------------------------------
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        ' ----------------------------------------------------------------------------
        Dim sql As New StringBuilder

        ' Six columns are inserted. The key is filled by the database as an identity, and
        ' CreatedDateTime and ConcurTimeStamp are not written by this statement.
        sql.Append("INSERT INTO " & "[dbo].[CustomerProductPricing](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", " & "ProductId")
        sql.Append(", " & "CurrencyId")
        sql.Append(", " & "Price")
        sql.Append(", " & "DeletedDate")
        sql.Append(", " & "CustomerPricingPeriodId")
        sql.Append(") VALUES(")
        sql.Append(" @CustomerId")
        sql.Append(", @ProductId")
        sql.Append(", @CurrencyId")
        sql.Append(", @Price")
        sql.Append(", @DeletedDate")
        sql.Append(", @CustomerPricingPeriodId")
        ' The same batch reads the new identity through SCOPE_IDENTITY, which is limited to this
        ' statement's scope. It also reads that row's ConcurTimeStamp, filling the two output
        ' parameters.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & "[dbo].[CustomerProductPricing]" & " WHERE " & "CustomerProductPricingId" & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function
    ' ----------------------------------------------------------------------------
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        ' ----------------------------------------------------------------------------
        Dim sql As New StringBuilder

        sql.Append("UPDATE " & "[dbo].[CustomerProductPricing]" & " SET ")
        ' The SET list comes from SaveRecordUpdateSQLGet. Any parameter it names must be among
        ' those added in SaveRecordDbCommandCreateAddParameters.
        sql.Append(SaveRecordUpdateSQLGet())
        ' Because the UPDATE matches on both OldId and the stamp, it touches no row when another
        ' save changed the record first. SaveRecord reports that case as Cancelled.
        sql.Append(" WHERE " & "CustomerProductPricingId" & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp") ' End Where
        ' ReturnId echoes the key, so both command kinds fill the same output parameter, and the
        ' row's new stamp is read back after the update.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & "[dbo].[CustomerProductPricing]" & " WHERE " & "CustomerProductPricingId" & "=@WhereId")

        ' Setup the parameters
        Dim customSqlCmd As System.Data.Common.DbCommand
        customSqlCmd = myDb.GetSqlStringCommand(sql.ToString)
        ' @WhereId is OldId, the key last loaded or saved, not the current ID value, so editing ID
        ' does not change which row is updated.
        myDb.AddInParameter(customSqlCmd, "WhereId", DbType.Int32, Me.OldId)
        Return customSqlCmd
    End Function
    ' ----------------------------------------------------------------------------
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' ----------------------------------------------------------------------------
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.CustomerId)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, Me.ProductId)
        myDb.AddInParameter(myDbCommand, "CurrencyId", DbType.Int32, Me.CurrencyId)
        myDb.AddInParameter(myDbCommand, "Price", DbType.Decimal, Me.Price)
        ' DeletedDate is always sent, so an active record stores EmptyDateValue rather than NULL.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "CustomerPricingPeriodId", DbType.Int32, Me.CustomerPricingPeriodId)

        ' Concurrency ConcurTimeStamp
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' An insert gets an output-only stamp filled by the trailing SELECT. An update sends
            ' the current stamp for the WHERE test and receives the new one. The cast requires the
            ' command to be a SqlCommand; any other provider's command raises
            ' InvalidCastException.
            If bIsInsert Then
                .Direction = ParameterDirection.Output
            Else
                .Direction = ParameterDirection.InputOutput
                .Value = Me.ConcurTimeStamp
            End If
        End With
        ' Int32 output that receives the key read back in SaveRecord.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
    ' ----------------------------------------------------------------------------
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        ' ----------------------------------------------------------------------------
        Dim errors As New List(Of IValidateRecordResult)

        ' Zero, and the -1 new-row default, count as unspecified in these checks.
        If CustomerId <= 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Customer must be specified."))

        If ProductId <= 0 Then errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))

        If CurrencyId <= 0 Then errors.Add(New ValidateRecordResult("CurrencyId", "Currency must be specified."))

        ' Only exactly zero fails here; negative prices pass.
        If Price = 0 Then errors.Add(New ValidateRecordResult("Price", "Price must be specified."))

        ' This check tests for 0 alone, which is this column's default, not for the -1 used by the
        ' other keys.
        If CustomerPricingPeriodId = 0 Then errors.Add(New ValidateRecordResult("CustomerPricingPeriodId", "Customer Pricing Period must be specified."))

        ' An empty list means the fields are valid; SaveRecord then adds the timestamp check to
        ' the same list.
        Return errors
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' IsTimeStampCurrent checks the row at OldId against this object's stamp. A mismatch adds
        ' an error under the ConcurTimeStamp field.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub
    ' ----------------------------------------------------------------------------
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' ----------------------------------------------------------------------------
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The check uses OldId, not ID, so it compares against the row this object was loaded
            ' from or last saved to.
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
    ' ----------------------------------------------------------------------------
    Public Overrides Function DeleteRecord(value As Object,
                                  broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' ----------------------------------------------------------------------------
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where CustomerProductPricingId has not been specified.")

        ' Test for non database stored data - Data should not be stored.
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Web, ClientTypeIndex.API
                Dim MethodResult As IMethodResult = New MethodResult
                ' The provider also receives EnforceDelete, so a hard delete requested on this
                ' object carries through for Web and API clients.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, MethodResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

                    MethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    MethodResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return MethodResult
        End Select

        ' Past the zero test above, which uses Object.Equals and therefore matches only a boxed
        ' Integer 0. A Long 0 or the string "0" goes on to OpenRecord, and a Nothing value raises
        ' NullReferenceException before the Try.
        Try


            Dim result As IMethodResult
            ' The record is opened into this object and replaces whatever fields it held, so the
            ' DeletedDate tested next is the stored one.
            result = Me.OpenRecord(value)

            ' A row whose DeletedDate is earlier than the server date counts as already deleted
            ' and returns Successful with no SQL, unless EnforceDelete is set. With EnforceDelete
            ' True the delete goes ahead.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful) ' Already deleted

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            ' ignoreWarnings is passed as True whatever the caller gave, so only an error from
            ' DeleteRecordOK stops the delete.
            result = Me.DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            ' Children are handled before the row itself; DeleteChildren currently returns
            ' Successful.
            result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            Dim filterArgs As New CustomerProductPricing.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' CreateDeleteDbCommand builds the command from a key-only filter; the affected-row
            ' count is not checked.
            Using custom_cmd As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, custom_cmd)
            End Using

            Me.RecordIsDeleted = True ' Flag object as deleted to stop concurrent updates.
            Me.DeleteRecordAudit()

            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As SqlClient.SqlException When ex.Number = 547
            ' SQL Server error 547 is turned into a readable foreign-key message by
            ' CoreApplication. Other SqlExceptions fall through to the general handler below.
            Dim mymsg As String = CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message)
            Return New MethodResult(mymsg, ex)
        Catch ex As Exception
            Return New MethodResult("Error Deleting 'Customer Product Pricing' Record: " & ex.Message, ex)
        End Try

    End Function
    ' ----------------------------------------------------------------------------
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' ----------------------------------------------------------------------------
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)


        ' Test for non database stored data - Data should not be stored.
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Web, ClientTypeIndex.API
                ' The provider fills both the error and warning messages, and a False return marks
                ' the result Failed.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select
        Dim Name As String = ClassNameAsWords

        ' On the local path an error message always blocks. Otherwise ignoreWarnings returns
        ' Successful at once, a warning message blocks when warnings are not ignored, and with
        ' neither message the original result is marked Successful. No rule in this method adds a
        ' message locally.
        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Successful
            Return result
        End If


    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Delegates to the base overload and passes a new instance of this class as the object it
        ' works with.
        Return Me.DeleteRecordsByIds(New CustomerProductPricing(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        ' A new filter keeps the constructor's default DeletedDate parameter. Events are not
        ' broadcast, and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ' ----------------------------------------------------------------------------
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' ----------------------------------------------------------------------------
        Try

            ' No child records are handled, so Successful is returned.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Customer Product Pricing", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As CustomerProductPricing.FilterArguments
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        ' With EnforceDelete set, the default parameters are cleared, so the filter holds only the
        ' criterion the caller adds next. Otherwise the constructor's default DeletedDate
        ' parameter stays in the filter.
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByCustomerId(value As Integer,
                                       bBroadCastEvents As Boolean,
                                       bIgnoreWarnings As Boolean) As IMethodResult
        ' The four DeleteRecordsBy methods differ only in which foreign-key criterion they add
        ' before calling DeleteRecordsByFilterArguments with the caller's broadcast and warning
        ' flags.
        Dim filterArgs As CustomerProductPricing.FilterArguments = Me.GetDeleteFilterArguments
        filterArgs.CustomerId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProductId(value As Integer,
                                       bBroadCastEvents As Boolean,
                                       bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As CustomerProductPricing.FilterArguments = Me.GetDeleteFilterArguments
        filterArgs.ProductId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCurrencyId(value As Integer,
                                       bBroadCastEvents As Boolean,
                                       bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As CustomerProductPricing.FilterArguments = Me.GetDeleteFilterArguments
        filterArgs.CurrencyId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomerPricingPeriodId(value As Integer,
                                       bBroadCastEvents As Boolean,
                                       bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As CustomerProductPricing.FilterArguments = Me.GetDeleteFilterArguments
        filterArgs.CustomerPricingPeriodId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ' ----------------------------------------------------------------------------
    Public Overrides Sub ReActivateRecord(value As Object)
        ' ----------------------------------------------------------------------------

        If "DeletedDate".Length = 0 Then Exit Sub

        'First open child record
        Dim childObj As New CustomerProductPricing(mSysArgs, mDbTransaction)
        ' A separate instance in the same transaction is opened, so this object's own fields are
        ' not disturbed. A failed open throws ApplicationException carrying the open's error text.
        Dim result As IMethodResult = childObj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        ' Need to minus a few minutes from deleted date
        Dim originalDeletedDate As Date = childObj.DeletedDate.AddMinutes(-1)

        ' Clear Deleted Date
        childObj.DeletedDate = EmptyDateValue
        ' Save parent record
        result = childObj.SaveRecord
        ' Clearing DeletedDate through the property also resets RecordIsDeleted. The save goes
        ' through SaveRecord's validation and timestamp check, and a failure throws. For a record
        ' deleted at 10:30, ReActivateChildRecords receives 10:29.
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        ' Replicate actions on child
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Receives the key and the stored deleted date minus one minute. There are no child records
    ''' here, so the body is empty.
    ''' </summary>
    Public Overloads Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' ----------------------------------------------------------------------------

        ' Place any child records here to reactivate

    End Sub


    ''' <summary>
    ''' The only criterion is the default DeletedDate parameter carried by the new FilterArguments.
    ''' </summary>
    Public Function CustomerProductPricings() As IQueryable(Of CustomerProductPricing)
        Return CustomerProductPricings(New CustomerProductPricing.FilterArguments)
    End Function
    ' ----------------------------------------------------------------------------
    Private Function CustomerProductPricings(filterArgs As IFilterArguments) As IQueryable(Of CustomerProductPricing)
        ' ----------------------------------------------------------------------------
        Dim answer As New List(Of CustomerProductPricing)
        ' Same column list and order as OpenRecordSelect and FieldNames.ToArray.
        Dim sqlSelect As String = "SELECT  CustomerProductPricingId, CustomerId, ProductId, CurrencyId, Price, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerPricingPeriodId FROM " & "[dbo].[CustomerProductPricing]"
        ' With no ORDER BY, rows come back in whatever order the database returns.
        Dim sqlOrderBy As String = String.Empty

        Dim datTable As DataTable
        Using custom_cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, custom_cmd)
        End Using

        For Each dRow As DataRow In datTable.Rows
            ' Each row becomes its own object sharing this object's transaction, so a large result
            ' holds one loaded object per row.
            Dim obj As New CustomerProductPricing(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            answer.Add(obj)
        Next

        ' The array is wrapped with AsQueryable, so further LINQ operators run in memory over the
        ' loaded objects rather than as SQL.
        Return answer.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Web, ClientTypeIndex.API
                ' Web and API clients get the provider's table, and the SQL below is not used.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' The WHERE clause is built from the filter's parameters, and the filter itself is also
        ' passed to CreateCommand.
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim datTable As DataTable
        Using custom_cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, custom_cmd)
        End Using

        Return datTable
    End Function
    ' ----------------------------------------------------------------------------
    Public Overrides Function FetchListForComboControl() As DataTable
        ' ----------------------------------------------------------------------------
        Return FetchListForComboControl(New CustomerProductPricing.FilterArguments)
    End Function
    ' ----------------------------------------------------------------------------
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        ' ----------------------------------------------------------------------------
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        ' There is no Web or API branch here: every client type builds this SQL and hands it to
        ' the base overload.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""

                'LEFT OUTER JOIN (references on this one)
                sqlSelect = "SELECT  [dbo].[CustomerProductPricing].CustomerProductPricingId As [ID], [dbo].[Customer].CustomerDescription AS [Customer] FROM [dbo].[CustomerProductPricing] " & _
                                       " LEFT OUTER JOIN [dbo].[Customer] ON [dbo].[CustomerProductPricing].CustomerId = [dbo].[Customer].CustomerID"
                ' The LEFT OUTER JOIN keeps pricing rows whose customer is missing, with a null
                ' [Customer]. The list is ordered by customer description, not by key.
                sqlOrderBy = " ORDER BY dbo.Customer.CustomerDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' When the caller used a new filter, the WHERE clause includes its default DeletedDate
        ' parameter.
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueColumnNames() As String = {}

        ' Starts from an empty column list, and whatever GetMappedFieldNames returns for it
        ' becomes the set of columns that must be unique within datTable.
        uniqueColumnNames = Me.GetMappedFieldNames(uniqueColumnNames)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueColumnNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' An empty ORDER BY is passed, so this overload leaves ordering to the base query.
        Dim orderBy As String = String.Empty
        Return Me.FetchList(filterArgs, orderBy)
    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter is replaced with a new one, which carries the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New CustomerProductPricing.FilterArguments

        Dim sqlSelect As String
        Dim sqlWhere As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'INNER JOIN (mandatory references on this one)
                sqlSelect = "SELECT [dbo].[CustomerProductPricing].CustomerProductPricingId AS [ID], [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer], " & _
                                   "[dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], " & _
                                   "[dbo].[Currency].CurrencyId, [dbo].[Currency].CurrencyDescription AS [Currency], " & _
                                   "[dbo].[CustomerProductPricing].Price AS [Price], " & _
                                   "[dbo].[CustomerProductPricing].DeletedDate AS [Deleted Date], " & _
                                   "[dbo].[CustomerProductPricing].ConcurTimeStamp AS [Concur Time Stamp], " & _
                                   "[dbo].[CustomerPricingPeriod].CustomerPricingPeriodId, [dbo].[CustomerProductPricing].CustomerId AS [Customer Pricing Period] " & _
                            "FROM [dbo].[CustomerProductPricing] " & _
                            " INNER JOIN dbo.[Customer] ON [dbo].[CustomerProductPricing].[CustomerId] = dbo.[Customer].[CustomerID]" & _
                            " INNER JOIN dbo.[Product] ON [dbo].[CustomerProductPricing].[ProductId] = dbo.[Product].[ProductId]" & _
                            " INNER JOIN dbo.[Currency] ON [dbo].[CustomerProductPricing].[CurrencyId] = dbo.[Currency].[CurrencyId]" & _
                            " INNER JOIN dbo.[CustomerPricingPeriod] ON [dbo].[CustomerProductPricing].[CustomerPricingPeriodId] = dbo.[CustomerPricingPeriod].[CustomerPricingPeriodId]"
                ' INNER JOINs on all four foreign keys drop any pricing row whose Customer,
                ' Product, Currency or CustomerPricingPeriod row is missing.
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql is passed through unchanged.
        Return Me.FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)
    End Function
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Web, ClientTypeIndex.API
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' No fetch names are defined locally, so every name that reaches this point throws
        ' SystemException naming the type.
        Select Case fetchName
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function
    ' ----------------------------------------------------------------------------
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' ----------------------------------------------------------------------------
        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Web, ClientTypeIndex.API
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' Locally every method name is rejected with False and an error message; only Web and API
        ' clients reach the provider's implementation.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ClientTypeIndex.Web, ClientTypeIndex.API
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        ' The DataSet overload behaves the same way: False and a message for any name on the local
        ' path.
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    Public Function ListAsCustomerProductPricings() As List(Of CustomerProductPricing)
        ' Passes Nothing as the filter instead of a new FilterArguments, so the constructor's
        ' default DeletedDate parameter is not part of this query.
        Return ListAsCustomerProductPricings(Nothing)
    End Function

    Private Function ListAsCustomerProductPricings(filterArgs As IFilterArguments) As List(Of CustomerProductPricing)
        Dim answer As New List(Of CustomerProductPricing)
        Dim sqlSelect As String = "SELECT  CustomerProductPricingId, CustomerId, ProductId, CurrencyId, Price, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerPricingPeriodId FROM " & "[dbo].[CustomerProductPricing]"
        Dim sqlOrderBy As String = String.Empty

        Dim datTable As DataTable
        Using custom_cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, custom_cmd)
        End Using

        For Each dRow As DataRow In datTable.Rows
            Dim obj As New CustomerProductPricing(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            answer.Add(obj)
        Next

        ' Rows are loaded the same way as in CustomerProductPricings but returned as a List
        ' instead of an in-memory IQueryable.
        Return answer
    End Function
    Public Function CustomerProductPricingsByCustomerId(value As Integer, deletedDate As Date) As IQueryable(Of CustomerProductPricing)
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        ' Each By helper builds a new filter, sets DeletedDate with ">=" and then one column
        ' criterion. For a deletedDate D, a row is kept only when its DeletedDate is D or later.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId = value
        Return Me.CustomerProductPricings(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomerId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId = value
        ' Goes through ListAsDataTable, so Web and API clients reach the provider, whereas the
        ' object-returning By helpers always query locally.
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCustomerProductPricingsByCustomerId(value As Integer, deletedDate As Date) As List(Of CustomerProductPricing)
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId = value
        Return Me.ListAsCustomerProductPricings(filterArgs)
    End Function
    Public Function FetchListForComboControlByCustomerId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId = value
        ' Returns the combo columns, key and customer description, narrowed to this customer.
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function CustomerProductPricingsByProductId(value As Integer, deletedDate As Date) As IQueryable(Of CustomerProductPricing)
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return Me.CustomerProductPricings(filterArgs)
    End Function

    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCustomerProductPricingsByProductId(value As Integer, deletedDate As Date) As List(Of CustomerProductPricing)
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return Me.ListAsCustomerProductPricings(filterArgs)
    End Function
    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function CustomerProductPricingsByCurrencyId(value As Integer, deletedDate As Date) As IQueryable(Of CustomerProductPricing)
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId = value
        Return Me.CustomerProductPricings(filterArgs)
    End Function

    Public Function ListAsDataTableByCurrencyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCustomerProductPricingsByCurrencyId(value As Integer, deletedDate As Date) As List(Of CustomerProductPricing)
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId = value
        Return Me.ListAsCustomerProductPricings(filterArgs)
    End Function
    Public Function FetchListForComboControlByCurrencyId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function CustomerProductPricingsByDeletedDate(value As Date) As IQueryable(Of CustomerProductPricing)
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        ' The DeletedDate-only helpers apply just the ">=" date criterion, with no foreign-key
        ' filter.
        filterArgs.DeletedDate(">=") = value
        Return Me.CustomerProductPricings(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCustomerProductPricingsByDeletedDate(value As Date) As List(Of CustomerProductPricing)
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsCustomerProductPricings(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    Public Function CustomerProductPricingsByCustomerPricingPeriodId(value As Integer, deletedDate As Date) As IQueryable(Of CustomerProductPricing)
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPricingPeriodId = value
        Return Me.CustomerProductPricings(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomerPricingPeriodId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPricingPeriodId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsCustomerProductPricingsByCustomerPricingPeriodId(value As Integer, deletedDate As Date) As List(Of CustomerProductPricing)
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPricingPeriodId = value
        Return Me.ListAsCustomerProductPricings(filterArgs)
    End Function
    Public Function FetchListForComboControlByCustomerPricingPeriodId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPricingPeriodId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    Public Function RecordCountByCustomerId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId = value
        ' The RecordCount helpers build the same filters as the list helpers and leave the
        ' counting to the base RecordCount.
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByProductId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByCurrencyId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId = value
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByCustomerPricingPeriodId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerPricingPeriodId = value
        Return Me.RecordCount(filterArgs)
    End Function

    ' ----------------------------------------------------------------------------
    Public Sub New()
        ' ----------------------------------------------------------------------------
        MyBase.New()
    End Sub
    ' ----------------------------------------------------------------------------
    Public Sub New(sysArgs As ISystemArguments)
        ' ----------------------------------------------------------------------------
        MyBase.New(sysArgs)
    End Sub
    ' ----------------------------------------------------------------------------
    Public Sub New(transaction As System.Data.Common.DbTransaction)
        ' ----------------------------------------------------------------------------
        MyBase.New(transaction)
    End Sub
    ' ----------------------------------------------------------------------------
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        ' ----------------------------------------------------------------------------
        MyBase.New(sysArgs, transaction)
    End Sub
    ' ----------------------------------------------------------------------------
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        ' ----------------------------------------------------------------------------
        MyBase.NewCommon(sysArgs, transaction)

        ' Set Class Descriptive Names
        Me.ClassNameAsWords = CustomerProductPricing.ClassNameToText

        ' Marks the type as using the DeletedDate column, matching that column's role here as the
        ' soft-delete marker.
        Me.UsesDeletedDate = True
    End Sub
    ' ----------------------------------------------------------------------------
    Public Overrides Function GetOpenRecordSelect() As String
        ' ----------------------------------------------------------------------------
        Return "SELECT  CustomerProductPricingId, CustomerId, ProductId, CurrencyId, Price, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerPricingPeriodId FROM [dbo].[CustomerProductPricing]"
    End Function
    ' ----------------------------------------------------------------------------
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        ' ----------------------------------------------------------------------------
        Get
            ' The whole row is returned as a dictionary through DataRowToRecordData.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A dictionary can be applied before any row exists, in which case NewData creates one
            ' first.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId takes the loaded key, so the next UPDATE and timestamp check target that row.
            OldId = ID
            ' Set mbIsNew to false
            mbIsNew = (CInt(mDataRow("CustomerProductPricingId")) = 0)
            ' The line above treats a key of 0 as new, so the next save inserts, and a DBNull key
            ' there raises InvalidCastException. RecordIsDeleted follows the same DeletedDate test
            ' as the DeletedDate setter.
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property
    ' ----------------------------------------------------------------------------
    Protected Overrides Sub mDataTableInit()
        ' The columns and defaults defined here give each new row its starting values, in the same
        ' order as FieldNames.ToArray.
        mDataTable = New DataTable

        With mDataTable

            Dim colIntId As New DataColumn("CustomerProductPricingId", GetType(System.Int32))
            ' A key of 0 means not yet saved, which matches its use in OpenRecord and RecordData.
            colIntId.DefaultValue = 0
            .Columns.Add(colIntId)

            Dim col As New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 means no customer has been chosen; the Customer property resets its cached object
            ' for -1, and ValidateRecord rejects it.
            col.DefaultValue = -1
            .Columns.Add(col)

            ' Product and Currency use the same -1 default as CustomerId.
            col = New DataColumn("ProductId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("CurrencyId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("Price", GetType(System.Decimal))
            ' A default price of 0 fails ValidateRecord until a price is set.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            ' New rows start active.
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            ' No default, so the column stays DBNull until AddNew stamps the current time.
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' A default of Nothing leaves the column DBNull, which the ConcurTimeStamp getter
            ' returns as Nothing.
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("CustomerPricingPeriodId", GetType(System.Int32))
            ' This key defaults to 0 rather than -1, and ValidateRecord's equality test on 0
            ' matches this default.
            col.DefaultValue = 0
            .Columns.Add(col)

        End With

    End Sub

    ''' <summary>
    ''' Loads customer, product and price together with the period's start and end dates, keeping
    ''' periods whose EndDate falls within the last seven days or later. Run at noon, it includes
    ''' periods ending at or after noon a week earlier. There is no Web or API branch here.
    ''' </summary>
    Public Function FetchMarketStoreCustomerProductPricingData() As DataTable

        Dim sqlSelect As String = "SELECT CustomerProductPricing.CustomerId, CustomerProductPricing.ProductId, CustomerProductPricing.Price, " &
                "CustomerPricingPeriod.StartDate, CustomerPricingPeriod.EndDate " &
                "FROM CustomerProductPricing INNER JOIN CustomerPricingPeriod ON " &
                "CustomerProductPricing.CustomerPricingPeriodId = CustomerPricingPeriod.CustomerPricingPeriodId"
        Dim sqlGroupBy As String = ""
        Dim sqlOrderBy As String = ""
        ' The new filter also brings its default DeletedDate parameter on the pricing table.
        Dim filterArgs As New CustomerProductPricing.FilterArguments
        ' The period table name comes from the CustomerPricingPeriod property, which first opens
        ' the period record if CustomerPricingPeriodId differs from the cached object's ID; a
        ' failed open throws ApplicationException. Now is local time.
        filterArgs.AddParameter(Me.CustomerPricingPeriod.TableName, "EndDate", DbType.DateTime, Now.AddDays(-7), ">=")
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim datTable As DataTable
        ' sqlGroupBy and sqlOrderBy are both empty here.
        Using custom_cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlGroupBy, sqlOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, custom_cmd)
        End Using

        Return datTable
    End Function



    ''' <summary>
    ''' Each property stores a table-qualified column criterion with an operator, "=" by default.
    ''' Its getter returns the stored value or the default shown: 0, an empty list or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' List-valued key criterion for matching many IDs at once; it reads as an empty list when
        ''' unset.
        ''' </summary>
        Public Property Ids(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(CustomerProductPricing.TABLE_NAME, "CustomerProductPricingId", New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, "CustomerProductPricingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List-valued criterion on the period key, read the same way as Ids.
        ''' </summary>
        Public Property CustomerPricingPeriodIds(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(CustomerProductPricing.TABLE_NAME, "CustomerPricingPeriodId", New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, "CustomerPricingPeriodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The single-key criterion used by OpenRecord, RecordExists, IsTimeStampCurrent and
        ''' DeleteRecord; it reads as 0 when unset.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerProductPricing.TABLE_NAME, "CustomerProductPricingId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, "CustomerProductPricingId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as the column name, which is CustomerId.
        ''' </summary>
        Public Property CustomerId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerProductPricing.TABLE_NAME, CustomerProductPricing.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, CustomerProductPricing.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerProductPricing.TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property CurrencyId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerProductPricing.TABLE_NAME, "CurrencyId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, "CurrencyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Price(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(CustomerProductPricing.TABLE_NAME, "Price", 0D)
            End Get
            Set(value As Decimal)
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, "Price", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Setting this with "&gt;=" is how the By helpers keep only rows deleted on or after a
        ''' date.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(CustomerProductPricing.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(CustomerProductPricing.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(CustomerProductPricing.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(CustomerProductPricing.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Binary criterion that IsTimeStampCurrent uses to compare the stored stamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(CustomerProductPricing.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property CustomerPricingPeriodId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(CustomerProductPricing.TABLE_NAME, "CustomerPricingPeriodId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(CustomerProductPricing.TABLE_NAME, "CustomerPricingPeriodId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Sub New()
            MyBase.New()

            ' Every new filter starts with this DeletedDate parameter. Methods that pass Nothing
            ' instead of a filter never carry it.
            MyBase.AddDefaultDeletedDateParameter(CustomerProductPricing.TABLE_NAME, "DeletedDate")
        End Sub
    End Class


    ''' <summary>
    ''' Column-name constants used by InitDataRow and GetFieldNames and available to callers.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id is an alias for the key column name, and ToArray lists the key only once.
        ''' </summary>
        Public Const Id As String = "CustomerProductPricingId"
        Public Const CustomerProductPricingId As String = "CustomerProductPricingId"
        Public Const CustomerId As String = "CustomerId"
        Public Const ProductId As String = "ProductId"
        Public Const CurrencyId As String = "CurrencyId"
        Public Const Price As String = "Price"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CustomerPricingPeriodId As String = "CustomerPricingPeriodId"

        ''' <summary>
        ''' Same text as GetOpenRecordSelect returns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomerProductPricingId, CustomerId, ProductId, CurrencyId, Price, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerPricingPeriodId FROM [dbo].[CustomerProductPricing]"

        Public Shared Function ToArray() As String()
            ' Nine names in table column order, matching the SELECT lists and mDataTableInit.
            Return {FieldNames.CustomerProductPricingId, FieldNames.CustomerId, FieldNames.ProductId, FieldNames.CurrencyId, FieldNames.Price, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.CustomerPricingPeriodId}
        End Function
    End Class
End Class
