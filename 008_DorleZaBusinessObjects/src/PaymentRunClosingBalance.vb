' Maps one PaymentRunClosingBalance row onto a BaseBusinessClass object. The row pairs a payment
' run with a product and holds a closing balance and a value per pack, and every value lives in
' the inherited mDataRow laid out by mDataTableInit. AddNew or OpenRecord fill the row. SaveRecord
' validates it, counts matching run/product rows in the database, then runs a generated INSERT or
' UPDATE. Most operations branch on mSysArgs.ClientType: web and WCF clients hand the call to
' DalvaVanProvider, while other clients run SQL through Torvovia.Core.Data on mDb inside the
' shared mDbTransaction. ConcurTimeStamp drives optimistic concurrency, and the nested
' FilterArguments class shapes every lookup, list, count and delete.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Marked as a data contract so the type can be handled by DataContractSerializer; the web and WCF
''' branches below pass Me itself to DalvaVanProvider.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()>
Public Class PaymentRunClosingBalance
    Inherits BaseBusinessClass

#Region " public Fields "
    ''' <summary>
    ''' Left empty, in step with DisplayMember and FindMember, which also return empty strings.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = ""

    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which DeleteRecord puts into its "not
    ''' specified" failure message.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Run Closing Balance"
    ''' <summary>
    ''' Schema-qualified, bracketed name used by TableName, by every FilterArguments property as the
    ''' table key, and by the duplicate check in ValidateRecordUsingDatabase; keep it identical to
    ''' the table named in the SQL strings.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentRunClosingBalance]"
#End Region ' end of public Fields

#Region " Private Fields "
    ''' <summary>
    ''' Cached PaymentRun object for the PaymentRun property; it is reused across reads and only
    ''' reloaded when its ID no longer matches PaymentRunId.
    ''' </summary>
    Private _paymentRun As PaymentRun
    ''' <summary>
    ''' Cached Product object for the Product property, reloaded the same way when ProductId
    ''' changes.
    ''' </summary>
    Private _product As Product
    ''' <summary>
    ''' When True and the record is new, ValidateRecordUsingDatabase skips the duplicate run/product
    ''' count; existing records are always checked, and the timestamp check runs either way.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
#End Region ' end of Private Fields

#Region " Constants "
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the ConcurTimeStamp key when IsTimeStampCurrent
    ''' returns False, which makes SaveRecord return the validation errors before any SQL runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Both joins are LEFT OUTER, so a balance row whose run or product is missing still lists,
    ''' with NULL in the joined columns; ListAsDataTable appends the WHERE clause and
    ''' LIST_SQL_ORDER_BY to this text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentRunClosingBalanceID,  PaymentRun.PaymentRunNumber,  Product.ProductDescription As [Product Product Description] FROM [dbo].[PaymentRunClosingBalance] LEFT OUTER JOIN PaymentRun ON [dbo].[PaymentRunClosingBalance].PaymentRunID = PaymentRun.PaymentRunID LEFT OUTER JOIN Product ON [dbo].[PaymentRunClosingBalance].ProductID = Product.ProductId"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Product.ProductDescription"
#End Region ' end of Constants

#Region " IFilterArgument "
    ''' <summary>
    ''' Returns the nested filter type, so base-class code that asks for filters gets one whose
    ''' constructor has already added the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PaymentRunClosingBalance.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property name to its column for filter expressions; the match is on exact,
    ''' case-sensitive names. For example "PaymentRunId" yields "PaymentRunID", while "Product",
    ''' "PaymentRun" or any unlisted name throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PaymentRunClosingBalanceID"
            Case "PaymentRunId"
                Return "PaymentRunID"
            Case "ProductId"
                Return "ProductID"
            Case "ClosingBalance"
                Return "ClosingBalance"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ValuePerPack"
                Return "ValuePerPack"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region ' end of IFilterArgument

#Region " Properties "
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, so calling ToString reads the PaymentRun and Product properties
    ''' and can query the database or throw ApplicationException if either record fails to open.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the run's and the product's UniqueDescription with ", ". The builder starts empty, so
    ''' the first check adds no leading separator; the second always does once any text is present.
    ''' A run described as "PR12" and a product as "Milk" give "PR12, Milk".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder()
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.PaymentRun.UniqueDescription)
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.Product.UniqueDescription)
            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Both the primary key and the value member name the identity column that SaveRecord fills
    ''' from the ReturnId output parameter after an insert.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PaymentRunClosingBalanceID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PaymentRunClosingBalanceID"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads back as a boxed Integer 0, which OpenRecord and DeleteRecord treat as
    ''' "not specified"; assigning Nothing or DBNull stores DBNull rather than throwing.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PaymentRunClosingBalanceID")) Then
                Return 0
            Else
                Return mDataRow("PaymentRunClosingBalanceID")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PaymentRunClosingBalanceID") = DBNull.Value
            Else
                mDataRow("PaymentRunClosingBalanceID") = value
            End If
        End Set
    End Property

#Region " Properties Propagated from SQLDefParser "
    <DisplayName("Payment Run")>
    <RadPropertyKey("[dbo].[PaymentRunClosingBalance]", "PaymentRunID")>
    <Required(ErrorMessage:="Payment Run is required")>
    <UIHint("DDLPaymentRuns")>
    <RadListFilter(True, 0)>
    Public Property PaymentRunId As Integer
        Get
            ' CInt on the stored value; the column defaults to 0, so a row from AddNew reads 0
            ' here, which ValidateRecord rejects.
            Return CInt(mDataRow("PaymentRunID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PaymentRunID") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily builds a PaymentRun on the same system arguments and transaction, then keeps it in
    ''' step with PaymentRunId on every read, so changing PaymentRunId and reading this property
    ''' again loads the new run.
    ''' </summary>
    Public ReadOnly Property PaymentRun As PaymentRun
        Get
            If _paymentRun Is Nothing Then
                _paymentRun = New PaymentRun(mSysArgs, mDbTransaction)
                _paymentRun.AddNew()
            End If
            With _paymentRun
                ' Only reloads when the cached object's ID differs from PaymentRunId; -1 resets it
                ' to a blank record, any other value opens that record by ID.
                If CInt(.ID) <> PaymentRunId Then
                    If PaymentRunId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PaymentRunId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next read starts from a
                            ' fresh object instead of returning a half-loaded one.
                            _paymentRun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentRun
        End Get
    End Property

    <DisplayName("Product")>
    <RadPropertyKey("[dbo].[PaymentRunClosingBalance]", "ProductID")>
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilter(True, 0)>
    Public Property ProductId As Integer
        Get
            ' CInt on the stored value; the column default is -1, not 0, so a row from AddNew
            ' reads -1 here.
            Return CInt(mDataRow("ProductID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductID") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy, ID-matched loading as PaymentRun. Because ProductID defaults to -1, reading this
    ''' on a fresh row takes the -1 branch and yields a blank Product without a database lookup.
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
                        Dim result As IMethodResult = .OpenRecord(ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so a later read retries with a
                            ' new object.
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    <DisplayName("Closing Balance")>
    <RadPropertyKey("[dbo].[PaymentRunClosingBalance]", "ClosingBalance")>
    Public Property ClosingBalance As Integer
        Get
            ' Stored as Integer; ValidateRecord rejects negative values, so zero and above pass.
            Return CInt(mDataRow("ClosingBalance"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("ClosingBalance") = value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PaymentRunClosingBalance]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            ' CDate would throw on DBNull, but the column defaults to EmptyDateValue and AddNew
            ' sets it explicitly, so rows built here always hold a date.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As DateTime)
            ' DateTime.MinValue is normalised to EmptyDateValue before storing. RecordIsDeleted is
            ' then derived from the stored value: setting MinValue marks the record as not
            ' deleted, while any other date that differs from EmptyDateValue marks it deleted.
            If value = DateTime.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PaymentRunClosingBalance]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' The column has no default, so a row that was neither opened nor created by AddNew
            ' reads DateTime.MinValue here instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PaymentRunClosingBalance]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull reads back as Nothing; a new record therefore has no stamp until the first
            ' insert reads one back.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <DisplayName("Value Per Pack")>
    <RadPropertyKey("[dbo].[PaymentRunClosingBalance]", "ValuePerPack")>
    <StringLength(12)>
    Public Property ValuePerPack As Decimal
        Get
            ' Stored as Decimal; ValidateRecord rejects negative values, so zero is accepted.
            Return CDec(mDataRow("ValuePerPack"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("ValuePerPack") = value
        End Set
    End Property
#End Region ' end of Properties Propagated from SQLDefParser
#End Region ' end of Properties

#Region " Methods & Functions "
    ''' <summary>
    ''' Replaces the whole data row rather than clearing it, so every column takes its
    ''' mDataTableInit default; only CreatedDateTime and DeletedDate are then set explicitly. OldId
    ''' 0 and mbIsNew make the next SaveRecord issue an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in the INSERT column list, so this local time stays on the object
        ' only until the record is reopened from the database.
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column value but resets the key and the new flag, so the next save inserts a
    ''' copy. The copied ConcurTimeStamp is not sent, because inserts bind the timestamp parameter
    ''' as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PaymentRunClosingBalanceID") = 0
    End Sub

#Region " Record Exists Functions "
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without querying; any other value goes through CInt, then the
    ''' filter-argument overload checks for that ID.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
            With filterArgs
                ' Clearing first removes the parameters set so far, including the one the
                ' FilterArguments constructor adds, so only the ID constrains the match.
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function
#End Region ' end of Record Exists Functions

    ''' <summary>
    ''' Builds a template row from a fresh instance's own table, so the defaults from mDataTableInit
    ''' are what the base InitDataRow receives alongside the field list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim defaultRow As DataRow = New PaymentRunClosingBalance(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, defaultRow, PaymentRunClosingBalance.FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Delegates to the base generic lookup with Integer as the key type.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Field order follows FieldNames.ToArray, which matches the column order of mDataTableInit and
    ''' of GetOpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return PaymentRunClosingBalance.FieldNames.ToArray()
    End Function

#Region "Open Record "
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in Visual Basic, so Nothing as well as 0 returns Failure here without
        ' touching the database.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Looks a row up by its natural key, the run/product pair that FetchListTestUnique and
    ''' ValidateRecordUsingDatabase treat as unique, instead of by identity ID.
    ''' </summary>
    Public Function OpenRecordByPaymentRunIdProductId(ByVal paymentRunId As Integer, ByVal productId As Integer) As IMethodResult
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PaymentRunId = paymentRunId
            .ProductId = productId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same run/product filter as OpenRecordByPaymentRunIdProductId, but only reports whether a
    ''' match exists and leaves mDataRow untouched.
    ''' </summary>
    Public Function RecordExistsForPaymentRunIdProductId(ByVal paymentRunId As Integer, ByVal productId As Integer) As Boolean
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PaymentRunId = paymentRunId
            .ProductId = productId
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region ' end of Open Record

#Region " Save Record "
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current row and returns its outcome rather than throwing. The Add or Update action
    ''' chosen from mbIsNew is reused both for the audit entry and for the broadcast, so it must be
    ''' fixed before the flags change at the end.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim result As IMethodResult = New MethodResult()
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If
        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Web and WCF clients send the whole object to DalvaVanProvider and skip local
            ' validation; only a successful remote save broadcasts, and a failure is reported as
            ' ServiceError with the provider's message.
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Dim remoteResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return remoteResult
            Case Else
                ' Reset on every local save so the flag only reflects this attempt; it is set True
                ' only when the UPDATE matches no row.
                ReOpenRequired = False
                errors = ValidateRecord()
                ' Database checks append to the same list, so field errors, a duplicate pair and a
                ' stale timestamp are all returned together in one MethodResult.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        Dim command As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero rows affected means no row matched the ID and timestamp in the
                        ' WHERE clause, because another save has changed the stamp. For example,
                        ' if user A saves first, user B's UPDATE still carries the old stamp,
                        ' matches nothing and gets ConcurrencyError.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, command) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If
                        If mbIsNew Then
                            ' Only inserts need the new identity; updates keep the existing key,
                            ' which the command also echoes back as ReturnId.
                            mDataRow("PaymentRunClosingBalanceID") = CInt(mDb.GetParameterValue(command, "ReturnId"))
                        End If
                        ' The literal is non-empty, so this runs on every local save and copies
                        ' the stamp that the command's trailing SELECT returned, keeping the next
                        ' UPDATE's WHERE clause current.
                        If "ConcurTimeStamp".Length > 0 Then
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(command, "ConcurTimeStamp")
                        End If
                        SaveRecordAudit(action)
                        ' Changes are accepted only after the key and stamp are written back, so
                        ' those values count as saved rather than as fresh edits.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(action, ID)
                        End If
                        ' OldId follows ID so the next UPDATE, which filters on OldId, targets the
                        ' row just written.
                        OldId = ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        ' Any exception, including one from the audit or broadcast, becomes an
                        ' error result. The flags stay as they were, so a failed insert is retried
                        ' as an insert.
                        result = New MethodResult("Error Saving Payment Run Closing Balance", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function

#Region " SaveCheckedListData "
    ''' <summary>
    ''' Syncs link rows between a parent and a list of child IDs: checked values get a row if none
    ''' matches the pair, and unchecked values have matching rows deleted. parentObjectTypeName
    ''' decides which side the parent ID fills.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Dim parentIdValue As Integer
        Dim childId As Integer
        Dim filterArgs As PaymentRunClosingBalance.FilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Dim remoteResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return remoteResult
            Case Else
                ' Local path only. With parent "PaymentRun", parent ID 7 and checked values {3,
                ' 5}, the pairs (run 7, product 3) and (run 7, product 5) are each created if
                ' absent.
                parentIdValue = CInt(parentId)
                filterArgs = New PaymentRunClosingBalance.FilterArguments()
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        childId = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        ' Any parent type name other than the two listed leaves both IDs out of
                        ' the filter after it has been cleared.
                        Select Case parentObjectTypeName
                            Case "PaymentRun"
                                .PaymentRunId = parentIdValue
                                .ProductId = childId
                            Case "Product"
                                .ProductId = parentIdValue
                                .PaymentRunId = childId
                        End Select
                        ' This instance is reused: AddNew replaces its current row for each
                        ' missing pair, so whatever record it held before the call is discarded.
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            PaymentRunId = .PaymentRunId
                            ProductId = .ProductId
                            ' Saved without broadcasting. The first failure returns at once, and
                            ' rows already saved by earlier iterations are kept.
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        childId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "PaymentRun"
                                .PaymentRunId = parentIdValue
                                .ProductId = childId
                            Case "Product"
                                .ProductId = parentIdValue
                                .PaymentRunId = childId
                        End Select
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and is still True after the
                            ' method returns, so it also affects later DeleteRecord and
                            ' GetDeleteFilterArguments calls on the same object.
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function
#End Region ' end of SaveCheckedListData

#Region " Handle Changes "
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region ' end of Handle Changes

#Region " private Data Methods "
    ''' <summary>
    ''' The INSERT or UPDATE text is chosen from mbIsNew, while parameter direction follows
    ''' bIsInsert; SaveRecord passes mbIsNew for both, so they agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim command As DbCommand
        If mbIsNew Then
            command = CreateInsertDbCommand(myDb)
        Else
            command = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, command, bIsInsert)
        Return command
    End Function

    ''' <summary>
    ''' CreatedDateTime and ConcurTimeStamp are not in the column list, so the database supplies
    ''' them.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder()
        sb.Append("INSERT INTO [dbo].[PaymentRunClosingBalance](")
        sb.Append("PaymentRunID")
        sb.Append(", ProductID")
        sb.Append(", ClosingBalance")
        sb.Append(", DeletedDate")
        sb.Append(", ValuePerPack")
        sb.Append(") VALUES(")
        sb.Append(" @PaymentRunID")
        sb.Append(", @ProductID")
        sb.Append(", @ClosingBalance")
        sb.Append(", @DeletedDate")
        sb.Append(", @ValuePerPack")
        ' After the insert, a SELECT in the same batch uses SCOPE_IDENTITY to fill the ReturnId
        ' and ConcurTimeStamp output parameters with the new key and stamp.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentRunClosingBalance] WHERE PaymentRunClosingBalanceID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder()
        sb.Append("UPDATE [dbo].[PaymentRunClosingBalance] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' Matches on OldId and the stamp held by this object; if either differs from the stored
        ' row, nothing is updated and SaveRecord reports a concurrency error.
        sb.Append(" WHERE PaymentRunClosingBalanceID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentRunClosingBalance] WHERE PaymentRunClosingBalanceID=@WhereId")
        Dim command As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' Binds OldId, not ID, so the WHERE clause still targets the row as last loaded or saved.
        myDb.AddInParameter(command, "WhereId", DbType.Int32, OldId)
        Return command
    End Function

    ''' <summary>
    ''' Parameter names must match the @ placeholders in the insert text and in the SET list from
    ''' SaveRecordUpdateSQLGet.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "PaymentRunID", DbType.Int32, PaymentRunId)
        myDb.AddInParameter(myDbCommand, "ProductID", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "ClosingBalance", DbType.Int32, ClosingBalance)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ValuePerPack", DbType.Decimal, ValuePerPack)
        ' Cast to SqlCommand so the stamp can be typed as SqlDbType.Binary; a command from a
        ' non-SqlClient provider would make this cast throw InvalidCastException.
        Dim timeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' Inserts only read the stamp back. Updates send the current stamp for the WHERE match and
        ' receive the new one from the trailing SELECT.
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        ' Declared for both commands: inserts set it from SCOPE_IDENTITY and updates from
        ' @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region ' end of Private Data Methods

    ''' <summary>
    ''' Field checks only, with no database access; an empty list means valid. Run and product use
    ''' different "unset" values because their columns default to 0 and -1.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' An ID of 0, or the ProductID column default of -1, means the run or product was
        ' never chosen.
        If PaymentRunId = 0 Then
            errors.Add(New ValidateRecordResult("PaymentRunID", "Payment Run must be specified."))
        End If
        If ProductId = 0 OrElse ProductId = -1 Then
            errors.Add(New ValidateRecordResult("ProductID", "Product must be specified."))
        End If
        ' Both amount checks reject only negatives, so 0 passes although the messages say
        ' "positive".
        If ValuePerPack < 0 Then
            errors.Add(New ValidateRecordResult("ValuePerPack", "Value Per Pack must be positive."))
        End If
        If ClosingBalance < 0 Then
            errors.Add(New ValidateRecordResult("ClosingBalance", "Closing Balance must be positive."))
        End If
        Return errors
    End Function
#End Region ' end of Save Record

#Region " Concurrancy "
    ''' <summary>
    ''' The literal is non-empty, so the filter branch always runs. It checks the row under OldId
    ''' against the stamp this object holds, and the base overload gives the answer.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function
#End Region ' end of Concurrancy

#Region " DeleteRecord Methods "
    ''' <summary>
    ''' Deletes by ID and returns a result instead of throwing. Before deleting locally, it opens
    ''' the record, asks DeleteRecordOK and runs DeleteChildren, in that order, stopping at the
    ''' first non-success.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' A boxed Integer 0, such as the ID of an unsaved record, fails here before any remote or
        ' local work.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PaymentRunClosingBalanceID has not been specified.")
        End If
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                result = New MethodResult()
                ' EnforceDelete is passed through so the provider gets this instance's setting.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return result
            Case Else
                Try
                    ' Opening loads the row into this instance, so DeletedDate below is the stored
                    ' value; a failed open is returned just after.
                    result = OpenRecord(value)
                    ' When the open succeeds, the stored DeletedDate is earlier than the server
                    ' date and EnforceDelete is False, the call returns success without deleting
                    ' or broadcasting.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    ' Always passes True for ignoreWarnings, so only an error message can block
                    ' the delete here, whatever the caller passed.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With
                    ' The delete command is built by the base class from an ID-only filter and is
                    ' disposed after use; its affected row count is not checked.
                    Using command As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, command)
                    End Using
                    ' Local state and audit are updated only after the command ran without
                    ' throwing.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SqlException 547 is SQL Server's constraint-conflict error, so foreign-key
                    ' conflicts get the message from
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage; other exceptions get
                    ' a generic prefix.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Payment Run Closing Balance' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Starts as Failure. Remote clients get the provider's answer along with its error and warning
    ''' text. Locally, an empty error lets ignoreWarnings or an empty warning turn the result into
    ''' Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result
            Case Else
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function
#End Region ' end of Delete Record

#Region " Delete Records "
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the work to the base overload with a fresh instance built from mSysArgs only,
        ' without this object's transaction.
        Return DeleteRecordsByIds(New PaymentRunClosingBalance(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a FilterArguments holding only what its constructor adds, with no broadcast and without
    ''' ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so this always returns Success; DeleteRecord still calls it
    ''' between DeleteRecordOK and the delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Run Closing Balance", ex)
        End Try
    End Function

#Region " DeleteRecordsByLinkId "
    ''' <summary>
    ''' With EnforceDelete set, the parameters added by the constructor are cleared, so only the
    ''' link ID set by the caller filters the delete.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentRunClosingBalance.FilterArguments
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every row for one payment run through the base filter-argument delete;
    ''' DeleteRecordsByProductId does the same for one product.
    ''' </summary>
    Public Function DeleteRecordsByPaymentRunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentRunClosingBalance.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentRunId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentRunClosingBalance.FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region ' end of DeleteRecordsByLinkId
#End Region ' end of Delete Records

#Region " Re-Activate Record Public Functions "
    ''' <summary>
    ''' Clears DeletedDate on a separate instance opened by ID, saves it, then passes a timestamp to
    ''' ReActivateChildRecords. Open and save failures are thrown as ApplicationException, not
    ''' returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is non-empty, so this branch always runs.
        If "DeletedDate".Length <> 0 Then
            ' A separate instance is used, so this object's own row and flags are left unchanged.
            Dim record As New PaymentRunClosingBalance(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = record.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' Captured before the date is cleared and moved back one minute: a record deleted at
            ' 10:30 passes 10:29 to ReActivateChildRecords.
            Dim originalDeletedDate As DateTime = record.DeletedDate.AddMinutes(-1)
            record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = record.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub
#End Region ' end of Re-Activate Record Public Functions

#Region " Re-Activate Record Private Functions "
    ''' <summary>
    ''' No child records to reactivate, so the date passed from ReActivateRecord is not used.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub
#End Region ' end of Re-Activate Private Functions

#Region " ListAsPaymentRunClosingBalances method "
    ''' <summary>
    ''' Returns an IQueryable over objects already loaded into memory, so later query operators run
    ''' in memory rather than as SQL.
    ''' </summary>
    Public Function PaymentRunClosingBalances() As IQueryable(Of PaymentRunClosingBalance)
        Return PaymentRunClosingBalances(New PaymentRunClosingBalance.FilterArguments())
    End Function

    ''' <summary>
    ''' Runs one SELECT of every column, then loads each row into a new instance on the same system
    ''' arguments and transaction through OpenRecordByDataRow.
    ''' </summary>
    Private Function PaymentRunClosingBalances(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentRunClosingBalance)
        Dim results As New List(Of PaymentRunClosingBalance)
        Dim table As DataTable
        Dim item As PaymentRunClosingBalance
        Dim sSQL As String = "SELECT  PaymentRunClosingBalanceID, PaymentRunID, ProductID, ClosingBalance, DeletedDate, CreatedDateTime, ConcurTimeStamp, ValuePerPack FROM [dbo].[PaymentRunClosingBalance]"
        Dim sWhere As String = String.Empty
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
        For Each row As DataRow In table.Rows
            item = New PaymentRunClosingBalance(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            results.Add(item)
        Next
        ' The array is queried in memory; further LINQ operators on it do not reach the database.
        Return results.ToArray().AsQueryable()
    End Function
#End Region ' end of ListAsObjects method

#Region "  ListAsDataTable method "
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PaymentRunClosingBalance.FilterArguments())
    End Function

    ''' <summary>
    ''' Web and WCF clients get the table from DalvaVanProvider unchanged; other clients run
    ''' LIST_SQL with a WHERE built from the filter and the product-description ordering.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim sWhere As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' SystemException before SQL is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSQL = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
                End Using
        End Select
    End Function
#End Region ' end of ListAsDataTable method

#Region "  FetchListForComboControl method "
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PaymentRunClosingBalance.FilterArguments())
    End Function

    ''' <summary>
    ''' Returns ID and run number pairs for combo boxes, ordered by run number; only an empty
    ''' OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim sWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                ' The empty order set just above is replaced on the next line, so the list is
                ' always ordered by run number ascending.
                sSQL = "SELECT  [dbo].[PaymentRunClosingBalance].PaymentRunClosingBalanceID As [ID], [dbo].[PaymentRun].PaymentRunNumber AS [Payment Run] FROM [dbo].[PaymentRunClosingBalance]  LEFT OUTER JOIN [dbo].[PaymentRun] ON [dbo].[PaymentRunClosingBalance].PaymentRunID = [dbo].[PaymentRun].PaymentRunID"
                sOrderBy = " ORDER BY dbo.PaymentRun.PaymentRunNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
    End Function
#End Region ' end of FetchListforComboControl method

#Region " FetchListTestUnique"
    ''' <summary>
    ''' Treats the PaymentRunID and ProductID pair as the unique key, mapped through
    ''' GetMappedFieldNames before Torvovia.Core.Data checks the given row against the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = New String() {"PaymentRunID", "ProductID"}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function
#End Region ' end of FetchListTestUnique

#Region " FetchList method "
    ''' <summary>
    ''' An empty ORDER BY string is passed on, so rows come back unordered unless the other overload
    ''' is given one.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with a new FilterArguments, so the constructor's default
        ' parameter still applies.
        If filterArgs Is Nothing Then
            filterArgs = New PaymentRunClosingBalance.FilterArguments()
        End If
        Dim sSQL As String
        Dim sGroupBy As String
        Dim sWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                ' Adds product group code and description through a chain of LEFT OUTER joins, and
                ' a constant 0.00 column named Value on every row.
                sSQL = "SELECT [PaymentRunClosingBalance].PaymentRunClosingBalanceID AS [ID], [PaymentRunClosingBalance].PaymentRunID , [PaymentRun].PaymentRunNumber AS [Payment Run], [PaymentRunClosingBalance].ProductId, [Product].ProductDescription AS [Product], [PaymentRunClosingBalance].ClosingBalance AS [Closing Balance], [ProductGroup].ProductGroupCode AS [ProductGroupCode], [ProductGroup].ProductGroupDescription AS [ProductGroupDescription], [PaymentRunClosingBalance].DeletedDate AS [Deleted Date], [PaymentRunClosingBalance].ConcurTimeStamp AS [Concur Time Stamp], [PaymentRunClosingBalance].ValuePerPack AS [Value Per Pack], 0.00 AS [Value] FROM [PaymentRunClosingBalance]  LEFT OUTER JOIN [Product] ON [PaymentRunClosingBalance].[ProductID] = [Product].[ProductId] left outer join Paymentrun on  Paymentrun.PaymentRunID = PaymentRunClosingBalance.paymentrunid  Left outer join PRODUCTGROUP ON PRODUCTGROUP.productgroupid = product.productgroupid"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSQL, sWhere, orderBySql, sGroupBy)
    End Function
#End Region ' end of FetchList Method

#Region "FetchDataSet"
    ''' <summary>
    ''' No local fetch names are defined, so local clients always get SystemException; only web and
    ''' WCF clients can obtain a DataSet, through the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function
#End Region ' end of FetchDataSet method

#Region " PerformGenericOperation "
    ''' <summary>
    ''' Locally every method name is unsupported: errmsg is filled and False is returned without
    ''' throwing. The DataSet overload below does the same.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.WcfService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function
#End Region ' end of PerformGenericOperation

#Region " ListAsPaymentRunClosingBalances "
    Public Function ListAsPaymentRunClosingBalances() As List(Of PaymentRunClosingBalance)
        Return ListAsPaymentRunClosingBalances(CType(Nothing, IFilterArguments))
    End Function

    ''' <summary>
    ''' Same query and row-to-object loading as PaymentRunClosingBalances, but returns a List; the
    ''' parameterless overload passes Nothing as the filter.
    ''' </summary>
    Private Function ListAsPaymentRunClosingBalances(ByVal filterArgs As IFilterArguments) As List(Of PaymentRunClosingBalance)
        Dim results As New List(Of PaymentRunClosingBalance)
        Dim table As DataTable
        Dim item As PaymentRunClosingBalance
        Dim sSQL As String = "SELECT  PaymentRunClosingBalanceID, PaymentRunID, ProductID, ClosingBalance, DeletedDate, CreatedDateTime, ConcurTimeStamp, ValuePerPack FROM [dbo].[PaymentRunClosingBalance]"
        Dim sWhere As String = String.Empty
        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using
        For Each row As DataRow In table.Rows
            item = New PaymentRunClosingBalance(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            results.Add(item)
        Next
        Return results
    End Function
#End Region ' end of ListAsPaymentRunClosingBalances

#Region " ByFilterArguments method"
#Region " ByPaymentRunId "
    ''' <summary>
    ''' The "&gt;=" operator keeps rows whose DeletedDate is on or after the given date, combined
    ''' with the run filter; the other ByPaymentRunId, ByProductId and ByDeletedDate helpers below
    ''' build the same filters for their return types.
    ''' </summary>
    Public Function PaymentRunClosingBalancesByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentRunClosingBalance)
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        ' The indexed setter takes the SQL operator as its argument, so this sets a ">=" condition
        ' on DeletedDate instead of the default "=".
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId = value
        Return PaymentRunClosingBalances(filterArgs)
    End Function

    Public Function ListAsDataTableByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentRunClosingBalancesByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentRunClosingBalance)
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId = value
        Return ListAsPaymentRunClosingBalances(filterArgs)
    End Function

    Public Function FetchListForComboControlByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region ' end of ByPaymentRunId methods

#Region " ByProductId "
    Public Function PaymentRunClosingBalancesByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentRunClosingBalance)
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return PaymentRunClosingBalances(filterArgs)
    End Function

    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentRunClosingBalancesByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentRunClosingBalance)
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsPaymentRunClosingBalances(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region ' end of ByProductId methods

#Region " ByDeletedDate "
    Public Function PaymentRunClosingBalancesByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentRunClosingBalance)
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return PaymentRunClosingBalances(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentRunClosingBalancesByDeletedDate(ByVal value As DateTime) As List(Of PaymentRunClosingBalance)
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentRunClosingBalances(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region ' end of ByDeletedDate methods
#End Region ' end of ByFilterArguments method

#Region " Record Count methods "
    ''' <summary>
    ''' Counts use the same "&gt;=" DeletedDate filter as the list helpers, so the counts match what
    ''' those lists return for the same arguments.
    ''' </summary>
    Public Function RecordCountByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New PaymentRunClosingBalance.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region ' end of RecordCount Methods
#End Region ' end of Methods & Functions

#Region " New "
    ''' <summary>
    ''' The parameterless constructor adds nothing, leaving setup to the base class.
    ''' </summary>
    Public Sub New()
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
    ''' Sets UsesDeletedDate True, which the base class reads for this type alongside the
    ''' DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region ' end of New

#Region " Methods "
    ''' <summary>
    ''' Column list and order match FieldNames.OpenRecordSelect and mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PaymentRunClosingBalanceID, PaymentRunID, ProductID, ClosingBalance, DeletedDate, CreatedDateTime, ConcurTimeStamp, ValuePerPack FROM [dbo].[PaymentRunClosingBalance]"
    End Function

    ''' <summary>
    ''' Reads and writes the row as a dictionary. The setter rebuilds the state the save path
    ''' depends on: OldId from ID, the new flag from a zero key, and RecordIsDeleted from
    ''' DeletedDate.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates the row first when none exists, so RecordDataToDataRow always has a target.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A key of 0 marks the record as new, so the next SaveRecord inserts rather than
            ' updates.
            mbIsNew = (CInt(mDataRow("PaymentRunClosingBalanceID")) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column defaults here are the values AddNew rows start with, and the rules elsewhere depend
    ''' on them: ProductID defaults to -1 while PaymentRunID defaults to 0, matching the "unset"
    ''' tests in ValidateRecord and the -1 branch in the Product property.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim column As New DataColumn("PaymentRunClosingBalanceID", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("PaymentRunID", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("ProductID", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("ClosingBalance", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            ' No default is set, so CreatedDateTime stays DBNull unless AddNew or an opened record
            ' fills it.
            column = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
            column = New DataColumn("ValuePerPack", GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)
        End With
    End Sub

    ''' <summary>
    ''' Adds database-level errors to the list SaveRecord already holds: a duplicate run/product
    ''' pair, then a stale timestamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The duplicate check is skipped only when SkipDbUniquesness is set and the record is new.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim filterParameters As New List(Of IFilterParameter)
            filterParameters.Add(New FilterParameter(TableName, "PaymentRunID", DbType.Int32, PaymentRunId, "="))
            filterParameters.Add(New FilterParameter(TableName, "ProductID", DbType.Int32, ProductId, "="))
            ' Excluding the record's own ID keeps an update from counting itself as a duplicate; a
            ' new record's ID of 0 excludes nothing.
            filterParameters.Add(New FilterParameter(TableName, "PaymentRunClosingBalanceID", DbType.Int32, ID, "<>"))
            ' Only rows whose DeletedDate equals EmptyDateValue count, so a matching row with any
            ' other DeletedDate does not block the save; the error text points users toward
            ' reactivating such rows instead.
            filterParameters.Add(New FilterParameter(TableName, "DeletedDate", DbType.Date, Torvovia.Interfaces.Constants.EmptyDateValue, "="))
            Dim sSQL As String = "SELECT COUNT(PaymentRunClosingBalanceID) AS Tally FROM [PaymentRunClosingBalance]"
            Dim tally As Integer
            Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, sSQL)
                tally = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, command, 0)
            End Using
            If tally > 0 Then
                errors.Add(New ValidateRecordResult("PaymentRunClosingBalanceID", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If
        ' Runs whether or not the duplicate check ran, so a stale stamp is reported even when
        ' SkipDbUniquesness applies.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
#End Region ' end of Methods

#Region " new methods & properties "
    ''' <summary>
    ''' Reads the closing stock report for one payment run from the vw_ClosingStockReport view,
    ''' filtered on PaymentRunID, with no ordering applied.
    ''' </summary>
    Public Function GetClosingStockReportDS(ByVal nPaymentRunID As Integer) As DataTable
        Dim sSQL As String = "SELECT Product, PaymentRunNumber, ClosingBalance, ProductGroupCode, StartDate, EndDate, Comment, UnitsPerPack, DeletedDate" & _
                            " FROM vw_ClosingStockReport"

        Dim filterParameterClosingStockReport As New List(Of Torvovia.Interfaces.IFilterParameter)
        filterParameterClosingStockReport.Add(New Torvovia.Core.FilterParameter("PaymentRunID", DbType.Int32, nPaymentRunID))
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterParameterClosingStockReport)

        Try
            ' Passes a single space as the ORDER BY text.
            Using command As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, filterParameterClosingStockReport, sSQL, sWhere, " ")  ' order by nothing
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region ' end of new methods

#Region " Define FilterArguments class "
    ''' <summary>
    ''' Holds filter conditions keyed by table and column name; each property stores a value with an
    ''' SQL operator, which defaults to "=", and the list, count, open and delete methods turn them
    ''' into WHERE clauses.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
#Region " FilterArguments Field Definitions "
#Region " Fields "
        ''' <summary>
        ''' Returns a reference to the Id Filter Value.
        ''' </summary>
        ''' <param name="arithOperator">Optional value that sets the SQL condition used for this filter. Default value is '='.</param>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                ' The Id filter targets the PaymentRunClosingBalanceID column.
                SetFilter(PaymentRunClosingBalance.TABLE_NAME, "PaymentRunClosingBalanceID", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(PaymentRunClosingBalance.TABLE_NAME, "PaymentRunClosingBalanceID", Nothing)
            End Get
        End Property
        ''' <summary>
        ''' Returns a reference to the PaymentRunId Filter Value.
        ''' </summary>
        ''' <param name="arithOperator">Optional value that sets the SQL condition used for this filter. Default value is '='.</param>
        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(PaymentRunClosingBalance.TABLE_NAME, "PaymentRunID", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(PaymentRunClosingBalance.TABLE_NAME, "PaymentRunID", Nothing)
            End Get
        End Property
        ''' <summary>
        ''' Returns a reference to the ProductId Filter Value.
        ''' </summary>
        ''' <param name="arithOperator">Optional value that sets the SQL condition used for this filter. Default value is '='.</param>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(PaymentRunClosingBalance.TABLE_NAME, "ProductID", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(PaymentRunClosingBalance.TABLE_NAME, "ProductID", Nothing)
            End Get
        End Property
        ''' <summary>
        ''' Returns a reference to the ClosingBalance Filter Value.
        ''' </summary>
        ''' <param name="arithOperator">Optional value that sets the SQL condition used for this filter. Default value is '='.</param>
        Public Property ClosingBalance(Optional ByVal arithOperator As String = "=") As Int32
            Set(ByVal Value As Int32)
                SetFilter(PaymentRunClosingBalance.TABLE_NAME, "ClosingBalance", DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Int32)(PaymentRunClosingBalance.TABLE_NAME, "ClosingBalance", Nothing)
            End Get
        End Property
        ''' <summary>
        ''' Returns a reference to the DeletedDate Filter Value.
        ''' </summary>
        ''' <param name="arithOperator">Optional value that sets the SQL condition used for this filter. Default value is '='.</param>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal Value As DateTime)
                SetFilter(PaymentRunClosingBalance.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of DateTime)(PaymentRunClosingBalance.TABLE_NAME, "DeletedDate", Nothing)
            End Get
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through SetDateRange instead of a single-operator
        ''' condition.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PaymentRunClosingBalance.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Returns a reference to the CreatedDateTime Filter Value.
        ''' </summary>
        ''' <param name="arithOperator">Optional value that sets the SQL condition used for this filter. Default value is '='.</param>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal Value As DateTime)
                SetFilter(PaymentRunClosingBalance.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of DateTime)(PaymentRunClosingBalance.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(PaymentRunClosingBalance.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Returns a reference to the ConcurTimeStamp Filter Value.
        ''' </summary>
        ''' <param name="arithOperator">Optional value that sets the SQL condition used for this filter. Default value is '='.</param>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Set(ByVal Value As Byte())
                SetFilter(PaymentRunClosingBalance.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Byte())(PaymentRunClosingBalance.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
        End Property
        ''' <summary>
        ''' Returns a reference to the ValuePerPack Filter Value.
        ''' </summary>
        ''' <param name="arithOperator">Optional value that sets the SQL condition used for this filter. Default value is '='.</param>
        Public Property ValuePerPack(Optional ByVal arithOperator As String = "=") As Decimal
            Set(ByVal Value As Decimal)
                SetFilter(PaymentRunClosingBalance.TABLE_NAME, "ValuePerPack", DbType.Decimal, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Decimal)(PaymentRunClosingBalance.TABLE_NAME, "ValuePerPack", Nothing)
            End Get
        End Property
#End Region ' end of Fields
#End Region ' end of FilterArguments Field Definitions
        ''' <summary>
        ''' Every new filter starts with the base default DeletedDate parameter; callers that must
        ''' not have it call ClearFilterParameters before setting their own values.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(PaymentRunClosingBalance.TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region ' end of FilterArguments Class

#Region " FieldNames Class "
    ''' <summary>
    ''' Column-name constants; Id and PaymentRunClosingBalanceId hold the same name, and
    ''' OpenRecordSelect repeats the text returned by GetOpenRecordSelect.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PaymentRunClosingBalanceID"
        Public Const PaymentRunClosingBalanceId As String = "PaymentRunClosingBalanceID"
        Public Const PaymentRunId As String = "PaymentRunID"
        Public Const ProductId As String = "ProductID"
        Public Const ClosingBalance As String = "ClosingBalance"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ValuePerPack As String = "ValuePerPack"
        Public Const OpenRecordSelect As String = "SELECT  PaymentRunClosingBalanceID, PaymentRunID, ProductID, ClosingBalance, DeletedDate, CreatedDateTime, ConcurTimeStamp, ValuePerPack FROM [dbo].[PaymentRunClosingBalance]"

        ''' <summary>
        ''' Order matches the mDataTableInit columns; InitDataRow and GetFieldNames both pass this
        ''' array to the base class.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"PaymentRunClosingBalanceID", _
                                 PaymentRunId, _
                                 ProductId, _
                                 ClosingBalance, _
                                 DeletedDate, _
                                 CreatedDateTime, _
                                 ConcurTimeStamp, _
                                 ValuePerPack _
                                }
        End Function
    End Class
#End Region ' end of FieldNames Class

End Class
