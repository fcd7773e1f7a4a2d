' Wraps one row of the ContractPackingInvoiceLine table in a single DataRow that every property
' reads and writes. The row holds a product, quantity, rate, deduction type, total and GST tied to
' a contract packing invoice. Loading, saving, deleting and listing either run SQL through the
' Enterprise Library Database, or, for Local and Webservice clients, are handed whole to
' mSysArgs.DalvaVanProvider. Saves rely on the fields mbIsNew and OldId and the row's
' ConcurTimeStamp: the update matches on OldId plus the loaded timestamp, and each successful save
' writes the new id and timestamp back into the row. The nested FilterArguments and FieldNames
' classes supply the filters and column names that the query, count and delete helpers build on.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects

''' <summary>
''' State lives in the inherited mDataRow, whose columns and defaults come from mDataTableInit; the
''' three private fields below only cache related objects for the lookup properties.
''' </summary>
<DataContract>
Public Class ContractPackingInvoiceLine : Inherits BaseBusinessClass


    Public Const DISPLAY_FIELDNAME As String = "ProductID"
    Public Const ClassNameToText As String = "Contract Packing Invoice Line"
    ''' <summary>
    ''' Bracketed table name used in the property attributes and as the table key for every filter
    ''' set through FilterArguments.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ContractPackingInvoiceLine]"

    Private _product As Product
    Private _deductionType As DeductionType
    Private _contractPackingInvoice As ContractPackingInvoice

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added under the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored row no longer carries the timestamp this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Lists only the id and the raw ProductID integer, aliased as [Product]; no product
    ''' description is joined in, unlike the combo and FetchList queries.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ContractPackingInvoiceLineId, ProductID As [Product] FROM [dbo].[ContractPackingInvoiceLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductID"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column name. Names outside the list,
    ''' such as Product, DeductionType, ContractPackingInvoice or RecordData, throw
    ''' NotSupportedException instead of returning anything, so a new filterable property needs a
    ''' case here.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim namestring As String
        Select Case m.Name
            Case "ID" : namestring = "ContractPackingInvoiceLineId"
            Case "ProductId" : namestring = DISPLAY_FIELDNAME
            Case "Quantity" : namestring = "Quantity"
            Case "Rate" : namestring = "Rate"
            Case "DeductionTypeId" : namestring = "DeductionTypeID"
            Case "Total" : namestring = "Total"
            Case "Gst" : namestring = "GST"
            Case "DeletedDate" : namestring = "DeletedDate"
            Case "CreatedDateTime" : namestring = "CreatedDateTime"
            Case "ConcurTimeStamp" : namestring = "ConcurTimeStamp"
            Case "ContractPackingInvoiceId" : namestring = "ContractPackingInvoiceID"
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return namestring

    End Function

#Region "Public Properties"

#Region "Custom Properties and Methods"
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
    ''' The builder is new, so its length is 0, the separator is never appended, and the text is
    ''' just the product id, for example "-1" while the ProductID column still holds its table
    ''' default.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String

        Get
            Dim mStringBuilder As New StringBuilder

            If mStringBuilder.Length > 0 Then
                mStringBuilder.Append(", ")
            End If

            mStringBuilder.Append(ProductId.ToString)

            Return mStringBuilder.ToString

        End Get
    End Property

    ''' <summary>
    ''' Find and display both use the ProductID column, while the value and primary-key members use
    ''' the line id column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ContractPackingInvoiceLineId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ContractPackingInvoiceLineId"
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
    ''' Reads 0 when the id column is DBNull, so OpenRecord, RecordData and the save code always get
    ''' a number; setting Nothing or DBNull stores DBNull, which this getter then reports back as 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("ContractPackingInvoiceLineId")) Then
                Return 0
            Else
                Return mDataRow("ContractPackingInvoiceLineId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ContractPackingInvoiceLineId") = DBNull.Value
            Else
                mDataRow("ContractPackingInvoiceLineId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes tie the value to the ProductID column, mark it required and point the UI at a
    ''' product drop-down. The table default for this column is -1, which both the Product property
    ''' and ValidateRecord treat as no product.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Product is required")>
    <DisplayName("Product")>
    <UIHint("DDLProducts")>
    <RadListFilter(True)>
    Public Property ProductId As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set

    End Property

    ''' <summary>
    ''' Builds one Product lazily on this object's mSysArgs and transaction and keeps it in
    ''' _product. Each read compares the cached record's ID with ProductId: a match returns the
    ''' cache with no query, -1 resets it with AddNew, and any other id reopens it. For example,
    ''' after ProductId changes from 5 to 7, the next read runs OpenRecord(7), and later reads reuse
    ''' that record until the id changes again.
    ''' </summary>
    Public ReadOnly Property Product As Product
        Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If

            With _product
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(ProductId)
                        If Not m.Result = IMethodResult.MethodResultStatus.Successful Then
                            ' The With block evaluated _product once, so .ClassNameAsWords in the
                            ' message still reaches the failed object after the field is cleared.
                            ' Clearing it makes the next read start from a fresh instance.
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)

                        End If
                    End If
                End If
            End With

            Return _product

        End Get
    End Property

    ''' <summary>
    ''' Quantity, Rate, Total and GST are all Decimal columns with a table default of 0, and
    ''' ValidateRecord treats 0 as not specified for each of them.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "Quantity")>
    <Required(ErrorMessage:="Quantity is required")>
    <DisplayName("Quantity")>
    <StringLength(12)>
    Public Property Quantity As Decimal
        Get
            Return mDataRow("Quantity")
        End Get
        Set(value As Decimal)
            mDataRow("Quantity") = value
        End Set

    End Property

    <RadPropertyKey(TABLE_NAME, "Rate")>
    <Required(ErrorMessage:="Rate is required")>
    <DisplayName("Rate")>
    <StringLength(12)>
    Public Property Rate As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(value As Decimal)
            mDataRow("Rate") = value
        End Set

    End Property

    ''' <summary>
    ''' DeductionTypeID defaults to 0 in the table, not -1 as ProductID does, so ValidateRecord
    ''' checks it only against 0.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeductionTypeID")>
    <Required(ErrorMessage:="Deduction Type is required")>
    <DisplayName("Deduction Type")>
    <UIHint("DDLDeductionTypes")>
    <RadListFilter(True)>
    Public Property DeductionTypeId As Integer
        Get
            Return mDataRow("DeductionTypeID")
        End Get
        Set(value As Integer)
            mDataRow("DeductionTypeID") = value
        End Set

    End Property

    ''' <summary>
    ''' Same caching rule as Product: a cached record whose ID equals DeductionTypeId is reused, -1
    ''' gives a blank record, any other value is opened, and a failed open clears the cache before
    ''' throwing.
    ''' </summary>
    Public ReadOnly Property DeductionType As DeductionType
        Get
            If _deductionType Is Nothing Then
                _deductionType = New DeductionType(mSysArgs, mDbTransaction)
                _deductionType.AddNew()
            End If

            With _deductionType
                If CInt(.ID) <> DeductionTypeId Then
                    If DeductionTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(DeductionTypeId)
                        If Not m.Result = IMethodResult.MethodResultStatus.Successful Then
                            _deductionType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)

                        End If
                    End If
                End If
            End With

            Return _deductionType

        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "Total")>
    <Required(ErrorMessage:="Total is required")>
    <DisplayName("Total")>
    <StringLength(12)>
    Public Property Total As Decimal
        Get
            Return mDataRow("Total")
        End Get
        Set(value As Decimal)
            mDataRow("Total") = value
        End Set

    End Property

    ''' <summary>
    ''' The column is GST in upper case while the property is Gst; GetPropertysFieldName and
    ''' FieldNames carry that mapping.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "GST")>
    <Required(ErrorMessage:="GST is required")>
    <DisplayName("GST")>
    <StringLength(12)>
    Public Property Gst As Decimal
        Get
            Return mDataRow("GST")
        End Get
        Set(value As Decimal)
            mDataRow("GST") = value
        End Set

    End Property

    ''' <summary>
    ''' Returns the raw column value with no DBNull check; the table default of EmptyDateValue keeps
    ''' the column filled on rows built by AddNew.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Nothing, the Date default of 1 Jan 0001, is turned into EmptyDateValue, so a cleared
            ' date and the explicit empty marker are stored the same way. RecordIsDeleted then
            ' follows the value and is True for any other date.
            If Value = Nothing Then
                Value = EmptyDateValue
            End If
            RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set

    End Property

    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no table default, so until AddNew or a load fills it the getter
            ' returns Nothing, which for Date is 1 Jan 0001. The insert command does not list this
            ' column, so the time AddNew stamps here is not sent on insert.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the row-version bytes loaded with the record or returned by the last save. The update
    ''' command matches on this value, so it must not be changed between load and save.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


    ''' <summary>
    ''' Links the line to its parent invoice; the table default is 0, which ValidateRecord rejects.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ContractPackingInvoiceID")>
    <Required(ErrorMessage:="Contract Packing Invoice is required")>
    <DisplayName("Contract Packing Invoice")>
    <UIHint("DDLContractPackingInvoices")>
    <RadListFilter(True)>
    Public Property ContractPackingInvoiceId As Integer
        Get
            Return mDataRow("ContractPackingInvoiceID")
        End Get
        Set(value As Integer)
            mDataRow("ContractPackingInvoiceID") = value
        End Set

    End Property

    ''' <summary>
    ''' Same cache-and-reopen rule as Product, keyed on ContractPackingInvoiceId.
    ''' </summary>
    Public ReadOnly Property ContractPackingInvoice As ContractPackingInvoice
        Get
            If _contractPackingInvoice Is Nothing Then
                _contractPackingInvoice = New ContractPackingInvoice(mSysArgs, mDbTransaction)
                _contractPackingInvoice.AddNew()
            End If

            With _contractPackingInvoice
                If CInt(.ID) <> ContractPackingInvoiceId Then
                    If ContractPackingInvoiceId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(ContractPackingInvoiceId)
                        If Not m.Result = IMethodResult.MethodResultStatus.Successful Then
                            _contractPackingInvoice = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)

                        End If
                    End If
                End If
            End With

            Return _contractPackingInvoice

        End Get
    End Property


#End Region

#Region "AddNew"
    ''' <summary>
    ''' Replaces mDataRow with a new row instead of clearing the old one, so the cached lookups keep
    ''' their records until the ids they compare against change. mbIsNew makes the next save an
    ''' insert, OldId 0 leaves no earlier id, and DeletedDate starts as EmptyDateValue so the new
    ''' line counts as not deleted.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = EmptyDateValue

    End Sub
#End Region

#Region "Clone"
    ''' <summary>
    ''' Turns the loaded line into an unsaved copy. Every value except the zeroed id is kept, and
    ''' mbIsNew makes the next SaveRecord insert a new row. The row's old ConcurTimeStamp stays, but
    ''' on insert that parameter is output only, so it is not sent.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow("ContractPackingInvoiceLineId") = 0

    End Sub
#End Region

#Region "RecordExists"
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull gives False without a query. Any other value goes through CInt, so a non-numeric
    ''' string throws. A numeric value is matched by id through the base RecordExists.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim myfilterArguments As New FilterArguments
            With myfilterArguments
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                Return RecordExists(myfilterArguments)
            End With
        End If
    End Function
#End Region

#Region "InitDataRow"

    ''' <summary>
    ''' Builds a blank row from a throwaway instance's table, so it carries the column defaults from
    ''' mDataTableInit. That row, dataRow and the column list then go to the base three-argument
    ''' overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim myDataTable As DataTable = New ContractPackingInvoiceLine(mSysArgs, mDbTransaction).mDataTable
        Dim tmpDataRow As DataRow = myDataTable.NewRow()
        InitDataRow(dataRow, tmpDataRow, FieldNames.ToArray)
    End Sub

#End Region


#Region "GetIdByCode"
    ''' <summary>
    ''' Resolves an id from a code through the base generic lookup, typed as Integer to match the id
    ''' column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region "GetFieldNames"

    ''' <summary>
    ''' Returns the same column list as FieldNames.ToArray, in the order of the open-record select.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        Return ContractPackingInvoiceLine.FieldNames.ToArray

    End Function

#End Region

#Region "OpenRecord"
    ''' <summary>
    ''' An id of 0 returns NotFound without a query; CInt(Nothing) is also 0, so Nothing takes the
    ''' same path. Any other value opens the row whose id matches it.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NotFound, "Unable to open record where Id has not been specified.")
        End If

        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return OpenRecordByFilterArguments(myfilterArguments)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region


#Region "SaveRecord"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' The action is chosen from mbIsNew before the save clears that flag, and is then used for
    ''' both auditing and Broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim m As New MethodResult, myAction As IObjectEvents.zalbeRexAction

        If mbIsNew = True Then
            myAction = IObjectEvents.zalbeRexAction.NewRecord
        Else
            myAction = IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        ' Local and Webservice clients hand the whole save to DalvaVanProvider and return its
        ' result. Validation, the concurrency check, auditing and the id and timestamp refresh
        ' below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Webservice
                Dim myMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(myAction, ID)
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return myMethodResult
        End Select

        ' Cleared first, so a caller finds it set only when this call ends in a concurrency
        ' conflict.
        ReOpenRequired = False

        Dim Errors As List(Of IValidateRecordResult)

        ' Field rules run first and the timestamp check appends to the same list, so every problem
        ' comes back together. With errors nothing is written. With no errors and no changes, the
        ' call reports success without touching the database.
        Errors = ValidateRecord()
        ValidateRecordUsingDatabase(Errors)
        If Errors.Count > 0 Then
            Return New MethodResult(Errors)
        ElseIf HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            ' mbIsNew picks the insert or update SQL and is passed again as bIsInsert, so the
            ' ConcurTimeStamp parameter gets the matching direction.
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the update's WHERE on OldId and ConcurTimeStamp matched
            ' nothing, because the row was changed or removed since it was loaded. The row keeps
            ' its unsaved values, and ReOpenRequired tells the caller to reload before trying
            ' again.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If
            If mbIsNew Then
                ' Only inserts read ReturnId back; an update keeps the id it already had.
                mDataRow("ContractPackingInvoiceLineId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            ' The literal's length is never zero, so the new timestamp is always copied into the
            ' row. Without it, the next update would compare against the old value and match no
            ' row.
            If "ConcurTimeStamp".Length > 0 Then
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            SaveRecordAudit(myAction)
            ' AcceptChanges resets the row to Unchanged after SaveRecordAudit, so the row's
            ' original and current versions both still exist while the audit runs.
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(myAction, ID)
            End If

            ' OldId follows the saved id so the next update's WHERE targets this row; for example,
            ' after an insert returns 42, OldId becomes 42 and mbIsNew becomes False.
            OldId = ID
            mbIsNew = False
            m.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            ' Any exception becomes a failed result. mbIsNew and OldId are set only after success,
            ' so they stay as they were and a retry repeats the same insert or update.
            m = New MethodResult("Error Saving Contract Packing Invoice Line", ex)
        End Try

        Return m

    End Function


#End Region

#Region "SaveCheckedListData"
    ''' <summary>
    ''' Local and Webservice clients pass every argument to the provider and get back only success
    ''' or failure, with the provider's message.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Webservice
                Dim myMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myMethodResult.ErrorMessage) Then
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return myMethodResult
        End Select

        Dim myParentId As Integer = CInt(parentId)
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            For i As Integer = 0 To checkedValues.Length - 1
                Dim myCheckedId As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                If Not RecordExists(myfilterArguments) Then
                    AddNew()
                    Dim m As IMethodResult = SaveRecord(False)
                    If Not m.Result = IMethodResult.MethodResultStatus.Successful Then
                        Return m
                    End If
                End If
            Next

            ' Each unchecked value is used as a line id. If such a row exists, EnforceDelete is
            ' switched on and the row is deleted without broadcasting, ignoring warnings. The
            ' first failure is returned and later values are skipped. EnforceDelete stays on for
            ' this object after the loop.
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim myUnCheckedId As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = myUnCheckedId
                If RecordExists(myfilterArguments) Then
                    EnforceDelete = True
                    Dim m As IMethodResult = DeleteRecordsByFilterArguments(myfilterArguments, False, True)
                    If Not m.Result = IMethodResult.MethodResultStatus.Successful Then
                        Return m
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

#End Region

#Region "Virtuals"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Dim hasChangesCheck As Boolean = MyBase.HasChanges

            Return hasChangesCheck
        End Get
    End Property
    ''' <summary>
    ''' Chooses insert or update from mbIsNew rather than from bIsInsert; the only caller in this
    ''' class passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim mySql As New StringBuilder

        mySql.Append("INSERT INTO [dbo].[ContractPackingInvoiceLine](")
        mySql.Append(DISPLAY_FIELDNAME)
        mySql.Append(", Quantity")
        mySql.Append(", Rate")
        mySql.Append(", DeductionTypeID")
        mySql.Append(", Total")
        mySql.Append(", GST")
        mySql.Append(", DeletedDate")
        mySql.Append(", ContractPackingInvoiceID")
        mySql.Append(") VALUES(")
        mySql.Append(" @ProductID")
        mySql.Append(", @Quantity")
        mySql.Append(", @Rate")
        mySql.Append(", @DeductionTypeID")
        mySql.Append(", @Total")
        mySql.Append(", @GST")
        mySql.Append(", @DeletedDate")
        mySql.Append(", @ContractPackingInvoiceID")
        mySql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ContractPackingInvoiceLine] WHERE ContractPackingInvoiceLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE needs both the id and the loaded
    ''' timestamp, and the following SELECT copies the row's fresh timestamp into the in-out
    ''' parameter and sets ReturnId to the same id. WhereId is taken from OldId, not ID, so changing
    ''' the id column in the row does not change which row is updated.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim mySql As New StringBuilder

        mySql.Append("UPDATE [dbo].[ContractPackingInvoiceLine] SET ")
        mySql.Append(SaveRecordUpdateSQLGet())
        mySql.Append(" WHERE ContractPackingInvoiceLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ContractPackingInvoiceLine] WHERE ContractPackingInvoiceLineId=@WhereId")
        Dim myDbCommand As DbCommand
        myDbCommand = myDb.GetSqlStringCommand(mySql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds one parameter per written column for both commands. The timestamp parameter is added
    ''' through SqlCommand directly, so the command must be a SqlCommand or the CType throws. It is
    ''' output only on insert and in-out on update, where it carries the loaded value. ReturnId is
    ''' always added as an output.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "DeductionTypeID", DbType.Int32, DeductionTypeId)
        myDb.AddInParameter(myDbCommand, "Total", DbType.Decimal, Total)
        myDb.AddInParameter(myDbCommand, "GST", DbType.Decimal, Gst)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ContractPackingInvoiceID", DbType.Int32, ContractPackingInvoiceId)

        Dim myConcurTimeStamp As System.Data.SqlClient.SqlParameter
        myConcurTimeStamp = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            myConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            myConcurTimeStamp.Direction = ParameterDirection.InputOutput
            myConcurTimeStamp.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Collects every field error instead of stopping at the first. For the Decimal fields,
    ''' comparing with Nothing means comparing with 0, so a line with a GST of 0 fails with GST must
    ''' be specified. ProductID also rejects -1, its table default, while the other two ids are
    ''' checked only against 0.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)

        If ProductId = 0 OrElse ProductId = -1 Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Product must be specified."))
        End If

        If Quantity = Nothing Then
            result.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If

        If Rate = Nothing Then
            result.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        End If

        If DeductionTypeId = 0 Then
            result.Add(New ValidateRecordResult("DeductionTypeID", "Deduction Type must be specified."))
        End If

        If Total = Nothing Then
            result.Add(New ValidateRecordResult("Total", "Total must be specified."))
        End If

        If Gst = Nothing Then
            result.Add(New ValidateRecordResult("GST", "GST must be specified."))
        End If

        If ContractPackingInvoiceId = 0 Then
            result.Add(New ValidateRecordResult("ContractPackingInvoiceID", "Contract Packing Invoice must be specified."))
        End If


        Return result
    End Function

    ''' <summary>
    ''' Overridable so a subclass can add database checks; here it only appends the concurrency
    ''' message when the stored timestamp no longer matches.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' The literal is never empty, so the early True is never returned. The filter pairs OldId, the
    ''' id the row was loaded or last saved under, with the timestamp held in the row, and the base
    ''' overload evaluates it.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim myfilterArguments As New FilterArguments
        With myfilterArguments
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(myfilterArguments)
        End With
    End Function

#End Region

#Region "DeleteRecord"
    ''' <summary>
    ''' Only a boxed Integer 0 equals 0 here. A zero of another type, such as a Long 0 or the string
    ''' "0", passes this test and, for non-provider clients, reaches OpenRecord, whose CInt turns it
    ''' into 0 and returns NotFound.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NotFound, "Unable to delete " & ClassNameAsWords & " & record where ContractPackingInvoiceLineId has not been specified.")
        End If

        Dim myMethodResult As IMethodResult
        Select Case mSysArgs.ClientType
            ' Local and Webservice clients hand the delete to DalvaVanProvider and pass
            ' EnforceDelete along. The open, the checks and the audit below run only for other
            ' client types.
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Webservice
                myMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return myMethodResult
        End Select

        Try
            ' The record is opened into this object, replacing whatever line it held, so the
            ' following DeletedDate test reads the stored row.
            myMethodResult = OpenRecord(value)
            ' If the open succeeded, the stored DeletedDate is earlier than the server date from
            ' mSysArgs, and EnforceDelete is off, the call reports success without running the
            ' delete, the audit or the broadcast.
            If myMethodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            If Not myMethodResult.Result = IMethodResult.MethodResultStatus.Successful Then
                Return myMethodResult
            End If

            ' DeleteRecordOK is called with ignoreWarnings True, so for non-provider clients only
            ' an error message can stop the delete; a warning cannot.
            myMethodResult = DeleteRecordOK(value, True)
            If Not myMethodResult.Result = IMethodResult.MethodResultStatus.Successful Then
                Return myMethodResult
            End If

            ' DeleteChildren in this class returns success without doing anything, so this step
            ' matters only to a subclass that overrides it.
            myMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If Not myMethodResult.Result = IMethodResult.MethodResultStatus.Successful Then
                Return myMethodResult
            End If

            Dim myfilterArguments As New FilterArguments
            With myfilterArguments
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                ' The delete command is built from a filter holding only the id, and runs inside
                ' this object's transaction; its affected-row count is not checked.
                Using myDbCommand As DbCommand = CreateDeleteDbCommand(myfilterArguments)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using

            End With

            ' The flag is set only after the command has run, and the broadcast uses the value
            ' that was passed in, not the row's id.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' If the error is of a foreign key constraint type, then return a friendly error messaage.
            If TypeOf ex Is SqlException Then
                If CType(ex, SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Contract Packing Invoice Line' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Provider clients report through m's messages, and the result is Successful or NotFound.
    ''' Other clients go through the checks below in order: a non-empty error message returns m as
    ''' NotFound, ignoreWarnings returns a new Successful result, a warning returns m as NotFound
    ''' with the warning, and otherwise m itself is marked Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim m As New MethodResult(IMethodResult.MethodResultStatus.NotFound)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Webservice
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, m.ErrorMessage, m.WarningMessage, ignoreWarnings) Then
                    m.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    m.Result = IMethodResult.MethodResultStatus.NotFound
                End If
                Return m
        End Select

        Dim myDescription As String = ClassNameAsWords

        If Len(m.ErrorMessage) > 0 Then
            Return m
        End If

        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(m.WarningMessage) > 0 Then
            Return m
        Else
            m.Result = IMethodResult.MethodResultStatus.Successful
            Return m
        End If

    End Function

    ''' <summary>
    ''' Passes a new instance, built from mSysArgs alone without this object's transaction, to the
    ''' base overload along with the ids and flags.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ContractPackingInvoiceLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The fresh FilterArguments holds only the default deleted-date parameter its constructor
    ''' adds; the delete runs with no broadcast and no ignored warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim myfilterArguments As New FilterArguments
        Return DeleteRecordsByFilterArguments(myfilterArguments, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled here; the Try only wraps returning success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Contract Packing Invoice Line", ex)
        End Try

    End Function

    ''' <summary>
    ''' ClearFilterParameters runs only under EnforceDelete. Otherwise the deleted-date parameter
    ''' added by the FilterArguments constructor stays beside the key filter the caller sets next.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim myfilterArguments As New FilterArguments
        If EnforceDelete Then
            myfilterArguments.ClearFilterParameters()
        End If
        Return myfilterArguments
    End Function

    ''' <summary>
    ''' Deletes the lines for one product through the base filter delete; whether the default
    ''' deleted-date parameter stays depends on EnforceDelete, through GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim myfilterArguments As FilterArguments = GetDeleteFilterArguments()
        myfilterArguments.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(myfilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as the product delete, keyed on the deduction type column.
    ''' </summary>
    Public Function DeleteRecordsByDeductionTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim myfilterArguments As FilterArguments = GetDeleteFilterArguments()
        myfilterArguments.DeductionTypeId("=") = value
        Return DeleteRecordsByFilterArguments(myfilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as the product delete, keyed on the parent invoice column.
    ''' </summary>
    Public Function DeleteRecordsByContractPackingInvoiceId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim myfilterArguments As FilterArguments = GetDeleteFilterArguments()
        myfilterArguments.ContractPackingInvoiceId("=") = value
        Return DeleteRecordsByFilterArguments(myfilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function


#End Region

#Region "ReActivateRecord"
    ''' <summary>
    ''' Works on a separate instance so this object's row is untouched, and throws
    ''' ApplicationException with the result's message rather than returning a failed result. The
    ''' literal's length is never zero, so the early exit never happens.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        Dim myObject As New ContractPackingInvoiceLine(mSysArgs, mDbTransaction)
        Dim m As IMethodResult

        m = myObject.OpenRecord(value)
        If Not m.Result = IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(m.ErrorMessage)
        End If

        ' Read before DeletedDate is cleared, with one minute taken off; for example, a line
        ' deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim dDeletedDate As Date = myObject.DeletedDate.AddMinutes(-1)
        myObject.DeletedDate = EmptyDateValue
        ' Setting EmptyDateValue has just cleared RecordIsDeleted on that instance, and SaveRecord
        ' writes the line back with the empty date.
        m = myObject.SaveRecord()
        If Not m.Result = IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(m.ErrorMessage)
        End If
        ReActivateChildRecords(value, dDeletedDate)

    End Sub

    ''' <summary>
    ''' Empty here: ReActivateRecord still calls it with the adjusted date, but no child rows are
    ''' touched.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

    End Sub
#End Region

    ''' <summary>
    ''' Starts from a fresh FilterArguments, so only the constructor's default deleted-date
    ''' parameter applies.
    ''' </summary>
    Public Overloads Function ContractPackingInvoiceLines() As IQueryable(Of ContractPackingInvoiceLine)

        Return ContractPackingInvoiceLines(New FilterArguments)

    End Function
    ''' <summary>
    ''' Runs one select and builds a separate instance per row through OpenRecordByDataRow, each
    ''' sharing this object's mSysArgs and transaction. The array is wrapped with AsQueryable, so
    ''' further LINQ runs in memory over the loaded objects, not as SQL. There is no provider
    ''' branch, so every client type queries the database directly.
    ''' </summary>
    Private Overloads Function ContractPackingInvoiceLines(filterArgs As IFilterArguments) As IQueryable(Of ContractPackingInvoiceLine)
        Dim myObjects As New List(Of ContractPackingInvoiceLine)
        Dim SqlStatement As String = "SELECT  ContractPackingInvoiceLineId, ProductID, Quantity, Rate, DeductionTypeID, Total, GST, DeletedDate, CreatedDateTime, ConcurTimeStamp, ContractPackingInvoiceID FROM [dbo].[ContractPackingInvoiceLine]"
        Dim OrderBy As String = String.Empty
        Dim myDataTable As DataTable
        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SqlStatement, OrderBy)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim myObject As ContractPackingInvoiceLine
        For Each myDataRow As DataRow In myDataTable.Rows
            myObject = New ContractPackingInvoiceLine(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(myDataRow)
            myObjects.Add(myObject)
        Next

        Return myObjects.ToArray.AsQueryable

    End Function
#Region "ListAsDataTable"

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Local and Webservice clients get the provider's table. Other clients must pass an empty
    ''' OptionalStringArgument; a Nothing string also equals "" in a VB Select Case, so Nothing
    ''' works too, and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Webservice
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim SqlStatement As String
        Dim OrderBy As String
        Dim GroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SqlStatement = LIST_SQL
                OrderBy = LIST_SQL_ORDER_BY
                GroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text built from the filters goes to CreateCommand together with filterArgs,
        ' the base select, the ordering by ProductID and an empty GROUP BY.
        Dim strWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim myDataTable As DataTable
        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SqlStatement, strWhere, OrderBy, GroupBy)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return myDataTable

    End Function


#End Region

#Region "FetchListForComboControl"
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' No provider branch here, so every client type queries directly. The LEFT OUTER JOIN keeps
    ''' lines whose product row is missing, with a null Product column, and rows are ordered by
    ''' product description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim strSQL As String
        Dim strWhere As String

        Dim strOrderBy As String = ""
        Dim strGroupBy As String = ""

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBy = ""
                strSQL = "SELECT  [dbo].[ContractPackingInvoiceLine].ContractPackingInvoiceLineId As [ID], [dbo].[Product].ProductDescription AS [Product] FROM [dbo].[ContractPackingInvoiceLine]  LEFT OUTER JOIN [dbo].[Product] ON [dbo].[ContractPackingInvoiceLine].ProductID = [dbo].[Product].ProductId"
                strOrderBy = " ORDER BY dbo.Product.ProductDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        strWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)

    End Function

    ''' <summary>
    ''' Starts with an empty array and uses whatever GetMappedFieldNames returns as the columns that
    ''' must be unique within datTable for the given row.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim mappedFieldNames() As String = {}
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

#End Region

#Region "FetchList"
    ''' <summary>
    ''' Passes an empty ORDER BY, so the row order is whatever the joined select returns.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim strOrderBy As String = String.Empty
        Return FetchList(filterArgs, strOrderBy)
    End Function


    ''' <summary>
    ''' A Nothing filterArgs is replaced first so the OptionalStringArgument test can run. The INNER
    ''' JOINs drop any line whose product, deduction type or invoice row is missing, unlike the
    ''' combo query's LEFT OUTER JOIN. The invoice is shown by its PackrunID column, and orderBySql
    ''' is passed on unchanged.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        Dim strSQL As String
        Dim strWhere As String
        Dim strGroupBy As String

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument

            Case ""
                strSQL = "SELECT [dbo].[ContractPackingInvoiceLine].ContractPackingInvoiceLineId AS [ID], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[ContractPackingInvoiceLine].Quantity AS [Quantity], [dbo].[ContractPackingInvoiceLine].Rate AS [Rate], [dbo].[DeductionType].DeductionTypeID, [dbo].[DeductionType].DeductionTypeDescription AS [Deduction Type], [dbo].[ContractPackingInvoiceLine].Total AS [Total], [dbo].[ContractPackingInvoiceLine].GST AS [GST], [dbo].[ContractPackingInvoiceLine].DeletedDate AS [Deleted Date], [dbo].[ContractPackingInvoiceLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ContractPackingInvoice].ContractPackingInvoiceId, [dbo].[ContractPackingInvoice].PackrunID AS [Contract Packing Invoice] FROM [dbo].[ContractPackingInvoiceLine]  INNER JOIN dbo.[Product] ON [dbo].[ContractPackingInvoiceLine].[ProductID] = dbo.[Product].[ProductId] INNER JOIN dbo.[DeductionType] ON [dbo].[ContractPackingInvoiceLine].[DeductionTypeID] = dbo.[DeductionType].[DeductionTypeID] INNER JOIN dbo.[ContractPackingInvoice] ON [dbo].[ContractPackingInvoiceLine].[ContractPackingInvoiceID] = dbo.[ContractPackingInvoice].[ContractPackingInvoiceId]"
                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSQL, strWhere, orderBySql, strGroupBy)

    End Function

#End Region

#Region "FetchDataSet"
    ''' <summary>
    ''' Outside the provider clients no fetch name is recognised, so this always throws
    ''' SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Webservice
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select


        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & (Me.GetType().Name))
        End Select

    End Function

    ''' <summary>
    ''' Same pattern as FetchDataSet, but with no exception: outside the provider clients no method
    ''' name is handled, so errmsg is set and False returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Webservice
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & (Me.GetType().Name)
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Same as the string overload: outside the provider clients every fetch name sets errMsg and
    ''' returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Webservice
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select


        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & (Me.GetType().Name)
                Return False
        End Select

    End Function

#End Region

#Region "List Functions"

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so unlike ContractPackingInvoiceLines() no
    ''' default deleted-date parameter is added here; CreateCommand decides how a Nothing filter is
    ''' handled.
    ''' </summary>
    Public Function ListAsContractPackingInvoiceLines() As List(Of ContractPackingInvoiceLine)

        Return ListAsContractPackingInvoiceLines(Nothing)

    End Function


    ''' <summary>
    ''' Same row-to-object load as ContractPackingInvoiceLines, returned as a List instead of an
    ''' in-memory query, again with no provider branch.
    ''' </summary>
    Private Function ListAsContractPackingInvoiceLines(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of ContractPackingInvoiceLine)

        Dim myObjects As New List(Of ContractPackingInvoiceLine)
        Dim SqlStatement As String = "SELECT  ContractPackingInvoiceLineId, ProductID, Quantity, Rate, DeductionTypeID, Total, GST, DeletedDate, CreatedDateTime, ConcurTimeStamp, ContractPackingInvoiceID FROM [dbo].[ContractPackingInvoiceLine]"
        Dim OrderBy As String = String.Empty
        Dim myDataTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SqlStatement, OrderBy)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim myObject As ContractPackingInvoiceLine
        For Each myDataRow As DataRow In myDataTable.Rows
            myObject = New ContractPackingInvoiceLine(mSysArgs, mDbTransaction)
            myObject.OpenRecordByDataRow(myDataRow)
            myObjects.Add(myObject)
        Next
        Return myObjects

    End Function


#Region "ContractPackingInvoiceLinesByProductId"

    ''' <summary>
    ''' Each By helper in these regions pairs a DeletedDate &gt;= filter with one key filter. For
    ''' example, value 12 with a date D returns lines for product 12 whose DeletedDate is on or
    ''' after D.
    ''' </summary>
    Public Function ContractPackingInvoiceLinesByProductId(value As Integer, deletedDate As Date) As IQueryable(Of ContractPackingInvoiceLine)
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = deletedDate
        myfilterArguments.ProductId("=") = value
        Return ContractPackingInvoiceLines(myfilterArguments)
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so Local and Webservice clients get the provider's table for
    ''' the same filters.
    ''' </summary>
    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.ProductId("=") = value
        Return ListAsDataTable(myFilterArguments)
    End Function

    Public Function ListAsContractPackingInvoiceLinesByProductId(value As Integer, deletedDate As Date) As List(Of ContractPackingInvoiceLine)
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = deletedDate
        myfilterArguments.ProductId("=") = value
        Return ListAsContractPackingInvoiceLines(myfilterArguments)
    End Function

    ''' <summary>
    ''' Goes through FetchListForComboControl, so the result is id and product description ordered
    ''' by description, filtered to this product.
    ''' </summary>
    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.ProductId("=") = value
        Return FetchListForComboControl(myFilterArguments)
    End Function

#End Region

#Region "ContractPackingInvoiceLinesByDeductionTypeId"

    ''' <summary>
    ''' Deduction type version of the product helpers: DeletedDate &gt;= the given date plus
    ''' equality on DeductionTypeID.
    ''' </summary>
    Public Function ContractPackingInvoiceLinesByDeductionTypeId(value As Integer, deletedDate As Date) As IQueryable(Of ContractPackingInvoiceLine)
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = deletedDate
        myfilterArguments.DeductionTypeId("=") = value
        Return ContractPackingInvoiceLines(myfilterArguments)
    End Function

    Public Function ListAsDataTableByDeductionTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DeductionTypeId("=") = value
        Return ListAsDataTable(myFilterArguments)
    End Function

    Public Function ListAsContractPackingInvoiceLinesByDeductionTypeId(value As Integer, deletedDate As Date) As List(Of ContractPackingInvoiceLine)
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = deletedDate
        myfilterArguments.DeductionTypeId("=") = value
        Return ListAsContractPackingInvoiceLines(myfilterArguments)
    End Function

    Public Function FetchListForComboControlByDeductionTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.DeductionTypeId("=") = value
        Return FetchListForComboControl(myFilterArguments)
    End Function

#End Region

#Region "ContractPackingInvoiceLinesByDeletedDate"

    ''' <summary>
    ''' Filters on DeletedDate alone, with no key filter, so lines of every product, deduction type
    ''' and invoice are returned.
    ''' </summary>
    Public Function ContractPackingInvoiceLinesByDeletedDate(value As DateTime) As IQueryable(Of ContractPackingInvoiceLine)
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = value
        Return ContractPackingInvoiceLines(myfilterArguments)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return ListAsDataTable(myFilterArguments)
    End Function

    Public Function ListAsContractPackingInvoiceLinesByDeletedDate(value As Date) As List(Of ContractPackingInvoiceLine)
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = value
        Return ListAsContractPackingInvoiceLines(myfilterArguments)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return FetchListForComboControl(myFilterArguments)
    End Function

#End Region

#Region "ContractPackingInvoiceLinesByContractPackingInvoiceId"

    ''' <summary>
    ''' Filters by the parent invoice id plus the DeletedDate lower bound, loading the lines of one
    ''' contract packing invoice.
    ''' </summary>
    Public Function ContractPackingInvoiceLinesByContractPackingInvoiceId(value As Integer, deletedDate As Date) As IQueryable(Of ContractPackingInvoiceLine)
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = deletedDate
        myfilterArguments.ContractPackingInvoiceId("=") = value
        Return ContractPackingInvoiceLines(myfilterArguments)
    End Function

    Public Function ListAsDataTableByContractPackingInvoiceId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.ContractPackingInvoiceId("=") = value
        Return ListAsDataTable(myFilterArguments)
    End Function

    Public Function ListAsContractPackingInvoiceLinesByContractPackingInvoiceId(value As Integer, deletedDate As Date) As List(Of ContractPackingInvoiceLine)
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = deletedDate
        myfilterArguments.ContractPackingInvoiceId("=") = value
        Return ListAsContractPackingInvoiceLines(myfilterArguments)
    End Function

    Public Function FetchListForComboControlByContractPackingInvoiceId(value As Integer, deletedDate As Date) As DataTable
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = deletedDate
        myFilterArguments.ContractPackingInvoiceId("=") = value
        Return FetchListForComboControl(myFilterArguments)
    End Function

#End Region


#End Region

#Region "RecordCount"

    ''' <summary>
    ''' Counts rows through the base RecordCount with the same filter pairs as the By list helpers,
    ''' without loading any rows.
    ''' </summary>
    Public Function RecordCountByProductId(value As Integer, deletedDate As Date) As Integer
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = deletedDate
        myfilterArguments.ProductId("=") = value
        Return RecordCount(myfilterArguments)
    End Function

    Public Function RecordCountByDeductionTypeId(value As Integer, deletedDate As Date) As Integer
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = deletedDate
        myfilterArguments.DeductionTypeId("=") = value
        Return RecordCount(myfilterArguments)
    End Function

    ''' <summary>
    ''' Counts every line whose DeletedDate is on or after the given value, across all keys.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = value
        Return RecordCount(myfilterArguments)
    End Function

    Public Function RecordCountByContractPackingInvoiceId(value As Integer, deletedDate As Date) As Integer
        Dim myfilterArguments As New FilterArguments
        myfilterArguments.DeletedDate(">=") = deletedDate
        myfilterArguments.ContractPackingInvoiceId("=") = value
        Return RecordCount(myfilterArguments)
    End Function


#End Region

#Region "New()"
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.new(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.new(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.new(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' The base call runs first, and then the wording used in messages such as Unable to open and
    ''' Unable to delete is set and UsesDeletedDate is turned on.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
#End Region

#Region "GetOpenRecordSelect"
    ''' <summary>
    ''' Same column list and order as FieldNames.OpenRecordSelect and the loader selects in this
    ''' class; a column change must be made in each.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ContractPackingInvoiceLineId, ProductID, Quantity, Rate, DeductionTypeID, Total, GST, DeletedDate, CreatedDateTime, ConcurTimeStamp, ContractPackingInvoiceID FROM [dbo].[ContractPackingInvoiceLine]"
    End Function
#End Region

#Region "DataRowToRecordData"
    ''' <summary>
    ''' Returns a Key Value Pair (Dictionary) of all of the data in the object.
    ''' This is used in web services.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)

        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is created by NewData first, so a dictionary can be loaded into an
            ' object that was never opened.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' OldId takes the incoming id so a following update targets that row, and an id of 0
            ' marks the object new so the next save inserts. RecordIsDeleted is then worked out
            ' again from the loaded DeletedDate.
            OldId = ID
            mbIsNew = CInt(Me.mDataRow("ContractPackingInvoiceLineId")) = 0
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set

    End Property
#End Region

#Region "DataTableInit"

    ''' <summary>
    ''' Defines the columns and defaults that every row of this object carries. ProductID defaults
    ''' to -1, which the Product property treats as no product and ValidateRecord rejects; the other
    ''' ids default to 0. CreatedDateTime has no default and stays DBNull until set, while
    ''' DeletedDate starts at EmptyDateValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim myColumn As DataColumn
            myColumn = New DataColumn("ContractPackingInvoiceLineId", GetType(Integer)) : myColumn.DefaultValue = 0 : .Columns.Add(myColumn)
            myColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) : myColumn.DefaultValue = -1 : .Columns.Add(myColumn)
            myColumn = New DataColumn("Quantity", GetType(Decimal)) : myColumn.DefaultValue = 0 : .Columns.Add(myColumn)
            myColumn = New DataColumn("Rate", GetType(Decimal)) : myColumn.DefaultValue = 0 : .Columns.Add(myColumn)
            myColumn = New DataColumn("DeductionTypeID", GetType(Integer)) : myColumn.DefaultValue = 0 : .Columns.Add(myColumn)
            myColumn = New DataColumn("Total", GetType(Decimal)) : myColumn.DefaultValue = 0 : .Columns.Add(myColumn)
            myColumn = New DataColumn("GST", GetType(Decimal)) : myColumn.DefaultValue = 0 : .Columns.Add(myColumn)
            myColumn = New DataColumn("DeletedDate", GetType(Date)) : myColumn.DefaultValue = EmptyDateValue : .Columns.Add(myColumn)
            myColumn = New DataColumn("CreatedDateTime", GetType(Date)) : .Columns.Add(myColumn)
            myColumn = New DataColumn("ConcurTimeStamp", GetType(Byte())) : myColumn.DefaultValue = Nothing : .Columns.Add(myColumn)
            myColumn = New DataColumn("ContractPackingInvoiceID", GetType(Integer)) : myColumn.DefaultValue = 0 : .Columns.Add(myColumn)

        End With
    End Sub
#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Typed filter properties over the base filter store, keyed by table and column. Each setter
    ''' passes the value with its DbType and operator to SetFilter, and each getter reads it back
    ''' through GetFilterValue with 0 or Nothing as its last argument. The operator defaults to "=",
    ''' so Id = 5 sets an equality filter while Id("&gt;=") = 5 sets a lower bound.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments


        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ContractPackingInvoiceLineId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ContractPackingInvoiceLineId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property DeductionTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DeductionTypeID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "DeductionTypeID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Total", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Total", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property Gst(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "GST", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "GST", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter that IsTimeStampCurrent sets to the row's loaded timestamp next to the id
        ''' filter.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value() As Byte)
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property ContractPackingInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ContractPackingInvoiceID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ContractPackingInvoiceID", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new FilterArguments gets the default deleted-date parameter, so each helper that
        ''' starts from New FilterArguments carries it unless ClearFilterParameters runs, as
        ''' GetDeleteFilterArguments does under EnforceDelete.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class
#End Region

#Region "FieldNames"
    ''' <summary>
    ''' Column names as constants for callers; Id and ContractPackingInvoiceLineId name the same
    ''' column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "ContractPackingInvoiceLineId"
        Public Const ContractPackingInvoiceLineId As String = "ContractPackingInvoiceLineId"
        Public Const ProductId As String = DISPLAY_FIELDNAME
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const DeductionTypeId As String = "DeductionTypeID"
        Public Const Total As String = "Total"
        Public Const Gst As String = "GST"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ContractPackingInvoiceId As String = "ContractPackingInvoiceID"
        Public Const OpenRecordSelect As String = "SELECT  ContractPackingInvoiceLineId, ProductID, Quantity, Rate, DeductionTypeID, Total, GST, DeletedDate, CreatedDateTime, ConcurTimeStamp, ContractPackingInvoiceID FROM [dbo].[ContractPackingInvoiceLine]"

        ''' <summary>
        ''' Lists each column once, in the order of the open-record select; Id is left out because
        ''' it names the same column as ContractPackingInvoiceLineId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"ContractPackingInvoiceLineId", ProductId, Quantity, Rate, DeductionTypeId, Total, Gst, DeletedDate, CreatedDateTime, ConcurTimeStamp, ContractPackingInvoiceId}
        End Function

    End Class
#End Region

End Class
