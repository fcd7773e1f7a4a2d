' Maps one row of the GrowerPaymentIncomeLine table (a product's quantity, rate, total and GST on
' a grower payment) onto a DataRow-backed business object, and supplies its loading, saving,
' deletion, reactivation and listing. Every property reads and writes mDataRow, and the instance
' fields mbIsNew, OldId and ConcurTimeStamp carry state from one call to the next. AddNew, an open
' or RecordData set that state; SaveRecord then inserts or updates keyed on OldId and the loaded
' timestamp, and refreshes all three afterwards. Wpf and ASPNet clients send saves, deletes and
' most listings through DalvaVanProvider instead. The nested FilterArguments class builds the
' criteria that most queries here run on.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <remarks>Documentation on table GrowerPaymentIncomeLine can be found in the database, extended properties of table GrowerPaymentIncomeLine</remarks>
<DataContract()> _
Public Class GrowerPaymentIncomeLine
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = ""
    ''' <summary>Friendly Class Name</summary>
    ''' <remarks>Class names are typically singular, for example Authorisor</remarks>
    Public Const ClassNameToText As String = "Grower Payment Income Line"
    ''' <summary>
    ''' Bracketed, schema-qualified table name; every FilterArguments property also passes it as the
    ''' table part of its criterion, so column filters are scoped to this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[GrowerPaymentIncomeLine]"

    ''' <summary>
    ''' Returns the nested FilterArguments, whose constructor registers the default DeletedDate
    ''' parameter, so base-class queries built from it start with that parameter in place.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Column-name constants shared by the DataTable schema, the SQL text, the command parameters
    ''' and the filters. Renaming a column means changing the constant and also the literal SQL
    ''' strings further down that repeat the name.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and GrowerPaymentIncomeLineId hold the same column name; Id is the one the key,
        ''' filter and save code use, and GrowerPaymentIncomeLineId is used when the DataTable
        ''' column is created.
        ''' </summary>
        Public Const Id As String = "GrowerPaymentIncomeLineID" ' 1
        Public Const GrowerPaymentIncomeLineId As String = "GrowerPaymentIncomeLineID" ' 1
        Public Const GrowerPaymentId As String = "GrowerPaymentID" ' 2
        Public Const ProductId As String = "ProductID" ' 3
        Public Const Quantity As String = "Quantity" ' 4
        Public Const Rate As String = "Rate" ' 5
        Public Const Total As String = "Total" ' 6
        Public Const Gst As String = "GST" ' 7
        Public Const DeletedDate As String = "DeletedDate" ' 9
        Public Const CreatedDateTime As String = "CreatedDateTime" ' 10
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp" ' 11
        ''' <summary>
        ''' Must list the same columns as GetOpenRecordSelect returns; GrowerPaymentIncomeLines and
        ''' ListAsGrowerPaymentIncomeLines load their rows with this copy of the text.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  GrowerPaymentIncomeLineID, GrowerPaymentID, ProductID, Quantity, Rate, Total, GST, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GrowerPaymentIncomeLine]"

        ''' <summary>
        ''' Order matches the columns built in mDataTableInit, and InitDataRow and GetFieldNames
        ''' depend on that list. Id is left out because GrowerPaymentIncomeLineId already names that
        ''' column.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {GrowerPaymentIncomeLineId, GrowerPaymentId, ProductId, Quantity, Rate, Total, Gst, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class ' FieldNames

    ''' <summary>
    ''' A utility shared function that can be used outside of the instance to retrieve the field name of a property
    ''' </summary>
    ''' <param name="m">
    ''' Property name for which the field name is required
    ''' </param>
    ''' <returns>
    ''' the field name
    ''' </returns>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Matches on the member's Name, so the key is matched as the upper-case ID the property is
        ' spelled with. Any other member, including the GrowerPayment and Product navigation
        ' properties, raises NotSupportedException instead of producing a column name.
        Select Case m.Name
            Case "ID"
                Return "GrowerPaymentIncomeLineID"
            Case "GrowerPaymentId"
                Return "GrowerPaymentID"
            Case "ProductId"
                Return "ProductID"
            Case "Quantity"
                Return "Quantity"
            Case "Rate"
                Return "Rate"
            Case "Total"
                Return "Total"
            Case "Gst"
                Return "GST"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw (New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported."))
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so turning a line into text loads its GrowerPayment and
    ''' Product records and can throw ApplicationException if either cannot be opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Builds the payment's description, then a comma and space, then the product's
            ' description. The first separator check sees an empty builder and adds nothing. Both
            ' descriptions come through the cached navigation properties below, so this may query
            ' the database.
            Dim sb As StringBuilder = New StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(GrowerPayment.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Product.UniqueDescription)
            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both resolve to the GrowerPaymentIncomeLineID column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return GrowerPaymentIncomeLine.FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return GrowerPaymentIncomeLine.FieldNames.Id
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

#Region "Properties"

    ''' <summary>
    ''' Returns a boxed 0 when the column is DBNull, so code that applies CInt to it, such as
    ''' ValidateRecordUsingDatabase, sees 0 for a key that has not been assigned. The setter stores
    ''' DBNull for both Nothing and DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(GrowerPaymentIncomeLine.FieldNames.Id)) Then
                Return 0
            End If
            Return mDataRow(GrowerPaymentIncomeLine.FieldNames.Id)
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(GrowerPaymentIncomeLine.FieldNames.Id) = DBNull.Value
            Else
                mDataRow(GrowerPaymentIncomeLine.FieldNames.Id) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Grower Payment ID
    ''' </summary>
    <DisplayName("Grower Payment")>
    <RadPropertyKey(TABLE_NAME, "GrowerPaymentID")> _
    <Required(errormessage:="Grower Payment is required")> _
    <UIHint("DDLGrowerPayments")> _
    <RadListFilterAttribute(True, 0)>
    Public Property GrowerPaymentId() As Integer
        Get
            ' Reads straight from the row through an implicit conversion to Integer. It relies on
            ' the column default of 0 set in mDataTableInit, because a DBNull value cannot be
            ' converted and would raise InvalidCastException.
            Return mDataRow(GrowerPaymentIncomeLine.FieldNames.GrowerPaymentId)
        End Get
        Set(value As Integer)
            mDataRow(GrowerPaymentIncomeLine.FieldNames.GrowerPaymentId) = value
        End Set
    End Property

    ''' <summary>
    ''' Cached related payment record. It stays across calls and is reloaded only when
    ''' GrowerPaymentId no longer matches its ID. It is built with this object's system arguments
    ''' and transaction, so its reads join the same transaction.
    ''' </summary>
    Private _growerPayment As GrowerPayment = Nothing
    Public ReadOnly Property GrowerPayment() As GrowerPayment
        Get
            ' The first access creates a blank record so that the ID comparison below always has
            ' an object to compare against.
            If _growerPayment Is Nothing Then
                _growerPayment = New GrowerPayment(mSysArgs, mDbTransaction)
                _growerPayment.AddNew()
            End If
            With _growerPayment
                ' Example: the cache holds payment 7 and GrowerPaymentId is now 9, so record 9 is
                ' opened into the same object. A GrowerPaymentId of -1 resets the cache to a blank
                ' record instead of querying.
                If CInt(.ID) <> GrowerPaymentId Then
                    If GrowerPaymentId = -1 Then
                        .AddNew()
                    Else
                        Dim r As IMethodResult = .OpenRecord(GrowerPaymentId)
                        ' On a failed open the field is cleared before throwing, so the next
                        ' access starts from a fresh blank record rather than a half-loaded one.
                        ' The With block still refers to the object it captured, so
                        ' ClassNameAsWords in the message is read from it after the field is
                        ' cleared.
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _growerPayment = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _growerPayment
        End Get
    End Property
    ''' <summary>
    ''' Returns Product ID
    ''' </summary>
    <DisplayName("Product")>
    <RadPropertyKey(TABLE_NAME, "ProductID")> _
    <Required(errormessage:="Product is required")> _
    <UIHint("DDLProducts")> _
    <RadListFilterAttribute(True, 0)>
    Public Property ProductId() As Integer
        Get
            ' Same conversion rule as GrowerPaymentId, but the column default here is -1, so a
            ' fresh line reports -1 until a product is assigned.
            Return mDataRow(GrowerPaymentIncomeLine.FieldNames.ProductId)
        End Get
        Set(value As Integer)
            mDataRow(GrowerPaymentIncomeLine.FieldNames.ProductId) = value
        End Set
    End Property

    Private _product As Product = Nothing
    ''' <summary>
    ''' Works like GrowerPayment. With the default ProductId of -1 on a new line it returns a blank
    ''' product without querying. Any other mismatching ID is opened, and a failed open clears the
    ''' cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property Product() As Product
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
                        Dim r As IMethodResult = .OpenRecord(ProductId)
                        If r.Result <> IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property
    ''' <summary>
    ''' Returns Quantity
    ''' </summary>
    <DisplayName("Quantity")>
    <RadPropertyKey(TABLE_NAME, "Quantity")> _
    <StringLength(12)> _
    <Required(errormessage:="Quantity is required")> _
    Public Property Quantity() As Decimal
        Get
            ' The four decimal columns default to 0. Quantity, Rate, Total and Gst are each stored
            ' exactly as set, because no code in this class derives Total or Gst from Quantity and
            ' Rate.
            Return mDataRow(GrowerPaymentIncomeLine.FieldNames.Quantity)
        End Get
        Set(value As Decimal)
            mDataRow(GrowerPaymentIncomeLine.FieldNames.Quantity) = value
        End Set
    End Property ' Quantity 
    ''' <summary>
    ''' Returns Rate
    ''' </summary>
    <DisplayName("Rate")>
    <RadPropertyKey(TABLE_NAME, "Rate")> _
    <StringLength(12)> _
    <Required(errormessage:="Rate is required")> _
    Public Property Rate() As Decimal
        Get
            Return mDataRow(GrowerPaymentIncomeLine.FieldNames.Rate)
        End Get
        Set(value As Decimal)
            mDataRow(GrowerPaymentIncomeLine.FieldNames.Rate) = value
        End Set
    End Property ' Rate 
    ''' <summary>
    ''' Returns Total
    ''' </summary>
    <DisplayName("Total")>
    <RadPropertyKey(TABLE_NAME, "Total")> _
    <StringLength(12)> _
    <Required(errormessage:="Total is required")> _
    Public Property Total() As Decimal
        Get
            Return mDataRow(GrowerPaymentIncomeLine.FieldNames.Total)
        End Get
        Set(value As Decimal)
            mDataRow(GrowerPaymentIncomeLine.FieldNames.Total) = value
        End Set
    End Property ' Total 
    ''' <summary>
    ''' Returns GST
    ''' </summary>
    <DisplayName("GST")>
    <RadPropertyKey(TABLE_NAME, "GST")> _
    <StringLength(12)> _
    <Required(errormessage:="GST is required")> _
    Public Property Gst() As Decimal
        Get
            Return mDataRow(GrowerPaymentIncomeLine.FieldNames.Gst)
        End Get
        Set(value As Decimal)
            mDataRow(GrowerPaymentIncomeLine.FieldNames.Gst) = value
        End Set
    End Property ' Gst 
    ''' <summary>
    ''' Returns Deleted Date
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' There is no DBNull check here: the column default and AddNew both put
            ' Constants.EmptyDateValue in the row, and that marker is what "not deleted" means
            ' throughout the class.
            Return mDataRow(GrowerPaymentIncomeLine.FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            ' A Nothing date (Date.MinValue) is normalised to the empty marker. RecordIsDeleted is
            ' then derived from the normalised value, so both Nothing and the marker clear the
            ' deleted flag, and any other date sets it.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(GrowerPaymentIncomeLine.FieldNames.DeletedDate) = value
        End Set
    End Property ' DeletedDate 
    ''' <summary>
    ''' Returns Created Date Time
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' AddNew sets this value from the local clock, but the INSERT column list leaves this
            ' column out, so after a save the in-memory value is still the client's time. A DBNull
            ' column yields Date.MinValue.
            If IsDBNull(mDataRow(GrowerPaymentIncomeLine.FieldNames.CreatedDateTime)) Then
                Return Nothing
            End If
            Return mDataRow(GrowerPaymentIncomeLine.FieldNames.CreatedDateTime)
        End Get
    End Property ' CreatedDateTime 
    ''' <summary>
    ''' Returns Concur Time Stamp
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Holds Nothing until the row has been loaded or inserted. SaveRecord writes the value
            ' the database returns back into this column, and both the UPDATE command and
            ' IsTimeStampCurrent send it back for the concurrency comparison.
            If IsDBNull(mDataRow(GrowerPaymentIncomeLine.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            End If
            Return mDataRow(GrowerPaymentIncomeLine.FieldNames.ConcurTimeStamp)
        End Get
        Set(value As Byte())
            mDataRow(GrowerPaymentIncomeLine.FieldNames.ConcurTimeStamp) = value
        End Set
    End Property ' ConcurTimeStamp 
#End Region

    Public Overrides Sub AddNew()
        ' Resets the state that SaveRecord keys on: mbIsNew selects the INSERT path, and OldId 0
        ' means there is no existing row for an update WHERE clause to target.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The two dates are set after the row is created: CreatedDateTime to the local clock and
        ' DeletedDate to the not-deleted marker that the DeletedDate setter and RecordData test
        ' against. The cached GrowerPayment and Product objects are kept, because they re-check
        ' their IDs on each access.
        mDataRow = CreateDataRow()
        mDataRow(GrowerPaymentIncomeLine.FieldNames.CreatedDateTime) = Date.Now()
        mDataRow(GrowerPaymentIncomeLine.FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub ' AddNew 

    Public Overrides Sub Clone()
        'do not clone primary keys (if defined by designer)
        mbIsNew = True
        ' mbIsNew sends the next SaveRecord down the INSERT path, which then writes a new identity
        ' into Id. The copied GrowerPaymentId and ProductId pair still goes through the duplicate
        ' check in ValidateRecordUsingDatabase, so one of them normally needs changing before the
        ' copy is saved.
        OldId = 0
        mDataRow(GrowerPaymentIncomeLine.FieldNames.Id) = 0
    End Sub ' Clone 

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function ' RecordExists

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull counts as "no key" and returns False without a query. Any other value must
        ' convert with CInt, and the check then goes through the filter overload above, with the
        ' filter cleared before the key is set.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As FilterArguments = New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function ' RecordExists

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a row with this class's schema as a template. The base
        ' overload then works on the caller's row using the FieldNames.ToArray column list.
        Dim dr As DataRow = (New GrowerPaymentIncomeLine(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, dr, GrowerPaymentIncomeLine.FieldNames.ToArray())
    End Sub ' InitDataRow 

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return GrowerPaymentIncomeLine.FieldNames.ToArray()
    End Function

    ''' <inheritdoc />
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An Id of 0 is the unsaved value (see the ID getter and the column default), so it is
        ' rejected as a ParameterError without a query. Example: OpenRecord(42) clears the filter,
        ' sets Id = 42 and loads through OpenRecordByFilterArguments; a non-numeric value fails in
        ' CInt.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ParameterError, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function ' OpenRecord 

    ''' <inheritdoc />
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function ' OpenRecordByFilterArguments

    ''' <summary>Open a record using fields from a unique index</summary>
    ''' <remarks>
    ''' It is recommended that if FieldNames is updated you update the documentation here 
    ''' </remarks>
    Public Overloads Function OpenRecordByGrowerPaymentIdProductId(growerPaymentId As Integer, productId As Integer) As IMethodResult
        ' Looks up a line by its payment and product pair, the same pair that
        ' ValidateRecordUsingDatabase and FetchListTestUnique treat as unique.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .GrowerPaymentId = growerPaymentId
            .ProductId = productId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function ' OpenRecordByGrowerPaymentIdProductId

    ''' <summary>Check exist for a record using fields from a unique index</summary>
    ''' <remarks>
    ''' It is recommended that if FieldNames is updated you update the documentation here 
    ''' <para>
    ''' DataAccess.FieldNames.grower payment <br/> 
    ''' DataAccess.FieldNames.product <br/> 
    ''' </para>
    ''' </remarks>
    Public Overloads Function RecordExistsForGrowerPaymentIdProductId(growerPaymentId As Integer, productId As Integer) As Boolean
        ' Uses the same pair criteria as OpenRecordByGrowerPaymentIdProductId, but only reports
        ' whether a match exists and loads nothing.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .GrowerPaymentId = growerPaymentId
            .ProductId = productId
        End With
        Return RecordExists(filterArgs)
    End Function ' RecordExists

    ''' <inheritdoc />
    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function ' SaveRecord

    ''' <inheritdoc />
    Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed from mbIsNew before saving, because a successful insert clears
        ' mbIsNew and the audit and broadcast must still report New.
        Dim mr As IMethodResult = New MethodResult()
        Dim rsAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            rsAction = IObjectEvents.zalbeRexAction.[New]
        Else
            rsAction = IObjectEvents.zalbeRexAction.Save
        End If
        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Remote clients hand the whole save to DalvaVanProvider. No local validation, audit or
            ' timestamp refresh happens here, and events are broadcast only when the provider
            ' reports success.
            Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.ASPNet
                ' VB passes the ErrorMessage property ByRef by copy-in/copy-out, so any text the
                ' provider writes ends up on myResult.
                Dim myResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(rsAction, ID)
                    End If
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return myResult
            Case Else
                ReOpenRequired = False 'set to true if the update or insert performed returns 0 records affected
                ' Generic DAL for WPF,etc. - do not validate where it's dealt with in service layer

                ' 1. validate
                errors = ValidateRecord()

                ' 1.2 check uniqueness on db before insert/update (in service layer)
                ValidateRecordUsingDatabase(errors)

                ' Validation errors take precedence over the no-change shortcut. When nothing has
                ' changed, no SQL runs and Success is returned, so OldId, mbIsNew and the
                ' timestamp stay as they were.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Try
                    ' 2. Save main object
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' For an update, zero rows affected means the WHERE clause (key = OldId and
                    ' the loaded timestamp) matched nothing, because the row was changed or
                    ' removed between validation and this statement. ReOpenRequired tells the
                    ' caller to reload the record before trying again.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordError)
                    End If

                    If mbIsNew Then
                        ' The INSERT's trailing SELECT put SCOPE_IDENTITY into the ReturnId
                        ' output. Example: an insert that creates identity 42 stores 42 here, then
                        ' OldId becomes 42, so the next save runs UPDATE ... WHERE
                        ' GrowerPaymentIncomeLineID = 42.
                        mDataRow(GrowerPaymentIncomeLine.FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' The constant is non-empty, so the in-memory timestamp is always replaced by
                    ' the one the INSERT or UPDATE just read back. Without this step the next
                    ' update would send an old timestamp and match no rows.
                    If GrowerPaymentIncomeLine.FieldNames.ConcurTimeStamp.Length > 0 Then  ' 2.2 Update in memory timestamp 
                        mDataRow(GrowerPaymentIncomeLine.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    ' 3. update audit
                    SaveRecordAudit(rsAction)
                    'Return values, accept in dataset and set oldId to ID 
                    mDataRow.AcceptChanges()
                    ' Broadcast sends the ID that was just assigned, so listeners of a New action
                    ' receive the database identity rather than 0. Audit has already been written
                    ' and the row changes accepted by this point.
                    If broadCastEvents Then
                        Broadcast(rsAction, ID)
                    End If
                    ' set old id  
                    OldId = ID
                    mbIsNew = False
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception leaves mbIsNew and OldId as they were before the call, and the
                    ' row changes are not accepted. A retry therefore makes the same
                    ' insert-or-update choice again.
                    mr = New MethodResult("Error Saving Grower Payment Income Line", ex)
                End Try
                Return mr
        End Select
    End Function ' SaveRecord

    ''' <inheritdoc />
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        ' Treats the lines as links between a parent payment or product and IDs on the other side:
        ' each checked ID gets a line if none exists, and each unchecked ID has its line deleted.
        ' Wpf and ASPNet clients hand the whole job to the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.ASPNet
                Dim myResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.ServiceError
                End If
                Return myResult
            Case Else
                Dim i, parentIdValue, ti As Integer
                ' parentId and every checked or unchecked value must convert with CInt.
                parentIdValue = CInt(parentId)
                'Add
                Dim filterArgs As New FilterArguments()

                With filterArgs
                    For i = 0 To checkedValues.Length - 1
                        ti = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        ' Example: parent GrowerPayment 5 with checked values {3, 8} tests the
                        ' pairs (payment 5, product 3) and (payment 5, product 8). With parent
                        ' Product 5, the same values are read as payments 3 and 8.
                        Select Case parentObjectTypeName
                            Case "GrowerPayment"
                                .GrowerPaymentId = parentIdValue
                                .ProductId = ti
                            Case "Product"
                                .ProductId = parentIdValue
                                .GrowerPaymentId = ti
                        End Select
                        'Check Exists
                        If Not RecordExists(filterArgs) Then
                            ' AddNew reuses this instance's row, so each insert starts from fresh
                            ' column values. Saves run without broadcast, and the method returns
                            ' the first failing result; lines inserted earlier in the loop are not
                            ' undone here.
                            AddNew()
                            Me.GrowerPaymentId = .GrowerPaymentId
                            Me.ProductId = .ProductId
                            Dim r As IMethodResult = SaveRecord(False)
                            If r.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return r
                            End If
                        End If
                    Next i
                    'Delete 
                    For i = 0 To unCheckedValues.Length - 1
                        ti = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "GrowerPayment"
                                .GrowerPaymentId = parentIdValue
                                .ProductId = ti
                            Case "Product"
                                .ProductId = parentIdValue
                                .GrowerPaymentId = ti
                        End Select
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on the instance and is still set after this
                            ' method returns, which also changes what later DeleteRecord and
                            ' GetDeleteFilterArguments calls on the same instance do.
                            EnforceDelete = True
                            ' Deletes by the pair filter without broadcasting and with warnings
                            ' ignored.
                            Dim r As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If r.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return r
                            End If
                        End If
                    Next i
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function ' SaveCheckedListData

    ''' <inheritdoc />
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property ' HasChanges

    ''' <inheritdoc />
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCmnd As DbCommand
        ' The choice between insert and update comes from mbIsNew, while the direction of the
        ' timestamp parameter comes from bIsInsert. SaveRecord passes mbIsNew for both; any other
        ' caller must keep them equal, or an UPDATE would compare against an unset output-only
        ' timestamp.
        If mbIsNew Then
            dbCmnd = CreateInsertDbCommand(myDb)
        Else
            dbCmnd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCmnd, bIsInsert)
        Return dbCmnd
    End Function ' SaveRecordDbCommandCreate 

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbSql As New StringBuilder
        sbSql.Append("INSERT INTO [dbo].[GrowerPaymentIncomeLine](")
        sbSql.Append(GrowerPaymentIncomeLine.FieldNames.GrowerPaymentId)
        sbSql.Append(", " & GrowerPaymentIncomeLine.FieldNames.ProductId)
        sbSql.Append(", " & GrowerPaymentIncomeLine.FieldNames.Quantity)
        sbSql.Append(", " & GrowerPaymentIncomeLine.FieldNames.Rate)
        sbSql.Append(", " & GrowerPaymentIncomeLine.FieldNames.Total)
        sbSql.Append(", " & GrowerPaymentIncomeLine.FieldNames.Gst)
        sbSql.Append(", " & GrowerPaymentIncomeLine.FieldNames.DeletedDate)
        sbSql.Append(") VALUES(")
        sbSql.Append(" @GrowerPaymentID")
        sbSql.Append(", @ProductID")
        sbSql.Append(", @Quantity")
        sbSql.Append(", @Rate")
        sbSql.Append(", @Total")
        sbSql.Append(", @GST")
        sbSql.Append(", @DeletedDate")
        ' The SELECT after the INSERT reads the new identity into @ReturnId and the
        ' database-generated ConcurTimeStamp into @ConcurTimeStamp in the same batch.
        ' SCOPE_IDENTITY returns the identity created in this scope, not one created by a trigger.
        ' The key and CreatedDateTime are not in the column list.
        sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GrowerPaymentIncomeLine] WHERE GrowerPaymentIncomeLineID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbSql.ToString())
    End Function ' CreateInsertDbCommand 

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbSql As New StringBuilder
        sbSql.Append("UPDATE [dbo].[GrowerPaymentIncomeLine] SET ")
        ' The SET clause text comes from SaveRecordUpdateSQLGet. The WHERE clause uses OldId
        ' rather than the current ID, together with the timestamp loaded with the row, so the
        ' update lands only if nobody has saved the row since it was read.
        sbSql.Append(SaveRecordUpdateSQLGet())
        sbSql.Append(" WHERE GrowerPaymentIncomeLineID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Re-reads the timestamp after the update so that SaveRecord can store it; @ReturnId
        ' simply echoes the key.
        sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GrowerPaymentIncomeLine] WHERE GrowerPaymentIncomeLineID=@WhereId")
        Dim dbCmnd As DbCommand = myDb.GetSqlStringCommand(sbSql.ToString())
        'Add Where Parameter(s)
        myDb.AddInParameter(dbCmnd, "WhereId", DbType.Int32, OldId)
        Return dbCmnd
    End Function ' CreateUpdateDbCommand 

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameters are named from the column constants. They must line up with the placeholders
        ' in the INSERT text (@GrowerPaymentID, @ProductID, @GST and so on) and, for updates, with
        ' whatever SaveRecordUpdateSQLGet emits.
        myDb.AddInParameter(myDbCommand, GrowerPaymentIncomeLine.FieldNames.GrowerPaymentId, DbType.Int32, GrowerPaymentId)
        myDb.AddInParameter(myDbCommand, GrowerPaymentIncomeLine.FieldNames.ProductId, DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, GrowerPaymentIncomeLine.FieldNames.Quantity, DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, GrowerPaymentIncomeLine.FieldNames.Rate, DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, GrowerPaymentIncomeLine.FieldNames.Total, DbType.Decimal, Total)
        myDb.AddInParameter(myDbCommand, GrowerPaymentIncomeLine.FieldNames.Gst, DbType.Decimal, Gst)
        myDb.AddInParameter(myDbCommand, GrowerPaymentIncomeLine.FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The command is cast to SqlCommand so the timestamp can be added as a fixed-length binary
        ' parameter. The cast raises InvalidCastException for any command that is not a
        ' SqlCommand.
        Dim sp As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' For an insert the timestamp only comes back out. For an update the loaded timestamp goes
        ' in for the WHERE comparison and the new one comes back out through the same parameter.
        If bIsInsert = True Then
            sp.Direction = ParameterDirection.Output
        Else
            sp.Direction = ParameterDirection.InputOutput
            sp.Value = ConcurTimeStamp ' Set parameter value to timestamp that we got when record was fetched by select
        End If
        ' ReturnId is output-only for both commands; SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub ' SaveRecordDbCommandCreateAddParameters

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not (SkipDbUniquesness And IsNew) Then
            Dim filterArgs As FilterArguments = New FilterArguments
            With filterArgs
                .GrowerPaymentId = GrowerPaymentId
                .ProductId = ProductId
                .Id("<>") = CInt(ID)
            End With
            Dim rowCount As Integer
            Using cmnd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(GrowerPaymentIncomeLineID) AS Tally FROM [dbo].[GrowerPaymentIncomeLine] ")
                rowCount = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmnd, 0)
            End Using
            If rowCount > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.Id, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If
        ' The timestamp check runs even when the uniqueness check is skipped, so an edit made
        ' against a stale row is reported as a validation error before any save SQL is sent.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The constant is non-empty here, so the comparison with the database always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId) ' can't use current ID as this may have been changed by user and record currently has temporary id (not allocated to record yet)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return (IsTimeStampCurrent(filterArgs))
    End Function

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' A public field rather than a property; ValidateRecordUsingDatabase is the only code here
    ''' that reads it.
    ''' </summary>
    Public SkipDbUniquesness As Boolean  ' set to true by datasets which handle unique record retrieval differently 

#Region "Delete methods"

    ''' <summary> Delete Grower Payment Income Line record by generic ID value </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) matches only a boxed Integer zero. A zero of another numeric type, such
        ' as a Long, is not equal to it and goes on to the open.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ParameterError, "Unable to delete " & ClassNameAsWords & " & record where GrowerPaymentIncomeLineID has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.ASPNet
                    Dim myResult As IMethodResult = New MethodResult()
                    ' EnforceDelete is also passed to the provider, so the flag affects remote
                    ' deletes. Error text returns through the ByRef ErrorMessage argument.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        myResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        myResult.Result = IMethodResult.MethodResultStatus.ServiceError
                    End If
                    Return myResult
                Case Else
                    'delete by ID field (primary key)
                    Try
                        Dim mr As IMethodResult = OpenRecord(value)
                        ' A row that already carries a DeletedDate earlier than the server date
                        ' counts as deleted, so without EnforceDelete the call succeeds without
                        ' touching it again. And binds tighter than AndAlso, so the date and flag
                        ' tests are evaluated only after a successful open.
                        If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return mr
                        End If

                        ' Check delete ok
                        mr = DeleteRecordOK(value, True)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return mr
                        End If

                        ' Delete child records
                        mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return mr
                        End If
                        ' Delete record
                        Dim filterArgs As New FilterArguments()
                        With filterArgs
                            .ClearFilterParameters()
                            .Id = CInt(value)
                        End With

                        ' The statement comes from CreateDeleteDbCommand with a cleared filter
                        ' keyed on Id; its affected-row count is not checked.
                        Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using

                        ' RecordIsDeleted, the audit entry and the broadcast happen only after the
                        ' statement has run without an exception.
                        RecordIsDeleted = True

                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If

                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' SQL Server error 547 is turned into the application's constraint
                        ' message. Every other exception, including other SQL errors, is wrapped
                        ' with the generic deleting message.
                        If TypeOf ex Is SqlClient.SqlException Then
                            If CType(ex, SqlClient.SqlException).Number = 547 Then ' foreign key conflict 
                                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            End If
                        End If
                        Return New MethodResult("Error Deleting 'Grower Payment Income Line' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function ' DeleteRecord 


    ''' <inheritdoc />
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Starts as ParameterError. The remote branch overwrites the status. The local branch has
        ' no delete rules of its own, so it returns early only if the result already carries
        ' messages, and otherwise ends as Success.
        Dim myResult As New MethodResult(IMethodResult.MethodResultStatus.ParameterError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.ASPNet
                ' Error and warning text return through ByRef property arguments. A False result
                ' maps to ParameterError here, not to ServiceError as in the other remote calls.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.ParameterError
                End If
                Return myResult
            Case Else
                Dim tableNameAsWords As String = ClassNameAsWords
                If Len(myResult.ErrorMessage) > 0 Then
                    Return myResult
                ElseIf ignoreWarnings Then
                    ' override all warnings and businesss rules. ONLY THOSE WHICH HAVE BEEN PERFORMED SO FAR THOUGH.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(myResult.WarningMessage) > 0 Then
                    Return myResult
                End If
                myResult.Result = IMethodResult.MethodResultStatus.Success
        End Select
        Return myResult
    End Function ' DeleteRecordOK

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a fresh instance, built from the same system arguments but not from this
        ' instance's transaction, to the base helper together with the IDs and flags.
        Return DeleteRecordsByIds(New GrowerPaymentIncomeLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Deletes all records for Grower Payment Income Line
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments carries only the default DeletedDate parameter from its
        ' constructor, so "all" means whatever that default selects. No events are broadcast and
        ' warnings are not ignored.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <inheritdoc />
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' No other records depend on this line here, so the method always returns Success.
        Try
            ' No children
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Grower Payment Income Line", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete off, the default DeletedDate parameter from the constructor stays in
    ''' place. With it on, the filter is cleared before the caller adds its key.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As FilterArguments = New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes the lines of one payment (and, in the next method, of one product) through the base
    ''' filter delete. Which rows qualify also depends on EnforceDelete through
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByGrowerPaymentId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.GrowerPaymentId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <inheritdoc />
    Public Overrides Sub ReActivateRecord(value As Object)
        ' The column constant is non-empty, so reactivation always goes ahead.
        If FieldNames.DeletedDate.Length = 0 Then Return

        'Reactivate record
        Dim mi As New GrowerPaymentIncomeLine(mSysArgs, mDbTransaction)
        ' A separate instance does the reload and the save, leaving this instance's row untouched.
        ' It shares the transaction, so its save joins that transaction.
        Dim mr As IMethodResult = mi.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        ' Captured before the date is cleared, one minute earlier than the recorded deletion.
        ' Example: a line deleted at 10:15 passes 10:14 to ReActivateChildRecords.
        Dim originalDeletedDate As Date = mi.DeletedDate.AddMinutes(-1)

        ' Going through the DeletedDate setter also clears mi.RecordIsDeleted. The save then goes
        ' through the normal validation and timestamp checks, so a reactivation can fail with the
        ' same errors as any other save.
        mi.DeletedDate = Constants.EmptyDateValue

        ' A failed save becomes an ApplicationException carrying the result's message, and child
        ' reactivation is then skipped.
        mr = mi.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        ' Reactivate child records
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub ' ReActivateRecord
    ''' <inheritdoc />
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' No child records
    End Sub
#End Region

#Region "Fetch methods"


#Region "Queryable methods"

    Function [GrowerPaymentIncomeLines]() As IQueryable(Of GrowerPaymentIncomeLine)
        ' Uses a new FilterArguments, so the constructor's default DeletedDate parameter applies.
        Return GrowerPaymentIncomeLines(New FilterArguments)
    End Function
    ''' <summary>
    ''' Loads all matching rows with OpenRecordSelect in one query and wraps each row in its own
    ''' instance that shares this transaction. The result is an in-memory array exposed as
    ''' IQueryable, so further LINQ operators run over objects, not as SQL.
    ''' </summary>
    Private Function [GrowerPaymentIncomeLines](filterArgs As IFilterArguments) As IQueryable(Of GrowerPaymentIncomeLine)
        Dim owners As New List(Of GrowerPaymentIncomeLine)
        Dim dat As DataTable
        Dim mi As GrowerPaymentIncomeLine
        Dim coreSQL As String = GrowerPaymentIncomeLine.FieldNames.OpenRecordSelect
        Dim lastSQL As String = String.Empty
        Using cmnd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, coreSQL, lastSQL)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmnd)
        End Using
        For Each row As DataRow In dat.Rows
            mi = New GrowerPaymentIncomeLine(mSysArgs, mDbTransaction)
            mi.OpenRecordByDataRow(row)
            owners.Add(mi)
        Next
        Return owners.ToArray().AsQueryable()
    End Function

#End Region

#Region "ListAsDataTable methods"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.ASPNet
                ' Wpf and ASPNet clients get the table from the provider. The local path builds
                ' SQL only when OptionalStringArgument is empty and throws for any other value.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim commandListSelect As String
                Dim commandListOrderBy As String
                Dim commandListAddOn As String

                With filterArgs
                    If (.OptionalStringArgument = "") Then
                        commandListSelect = LIST_SQL
                        commandListOrderBy = LIST_SQL_ORDER_BY
                        commandListAddOn = ""
                    Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                    End If
                End With

                ' The WHERE text and the parameters both come from filterArgs; CreateCommand joins
                ' the select, where, order-by and add-on parts into one command.
                Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Dim myDatTable As DataTable
                Using cmnd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, commandListSelect, where, commandListOrderBy, commandListAddOn)
                    myDatTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmnd)
                End Using

                Return myDatTable
        End Select

    End Function ' ListAsDataTable 

    ''' <summary>
    ''' The LEFT OUTER JOINs keep a line even when its payment or product row is missing; the
    ''' description columns are then NULL. Rows are sorted by invoice number, then by product
    ''' description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT " & GrowerPaymentIncomeLine.FieldNames.Id & ",  GrowerPayment.InvoiceNumber As [Grower Payment Invoice Number],  Product.ProductDescription As [Product Product Description] FROM [dbo].[GrowerPaymentIncomeLine] LEFT OUTER JOIN GrowerPayment ON [dbo].[GrowerPaymentIncomeLine].GrowerPaymentID = GrowerPayment.GrowerPaymentID LEFT OUTER JOIN Product ON [dbo].[GrowerPaymentIncomeLine].ProductID = Product.ProductId"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GrowerPayment.InvoiceNumber, Product.ProductDescription"

#End Region

#Region "FetchListForComboControl method"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim commandListSelect As String
        Dim commandListOrderBy As String
        Dim commandListAddOn As String
        With filterArgs
            If (.OptionalStringArgument = "") Then
                commandListAddOn = ""
                commandListOrderBy = ""
                ' Combo source: each row holds the line ID and its payment's invoice number under
                ' [Grower Payment], sorted by invoice number. Only the order-by assigned last is
                ' used.
                commandListSelect = "SELECT  [dbo].[GrowerPaymentIncomeLine].GrowerPaymentIncomeLineID As [ID], [dbo].[GrowerPayment].InvoiceNumber AS [Grower Payment] FROM [dbo].[GrowerPaymentIncomeLine]  LEFT OUTER JOIN [dbo].[GrowerPayment] ON [dbo].[GrowerPaymentIncomeLine].GrowerPaymentID = [dbo].[GrowerPayment].GrowerPaymentID"
                commandListOrderBy = " ORDER BY dbo.GrowerPayment.InvoiceNumber ASC"
            Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End If
        End With
        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, commandListSelect, where, commandListOrderBy, commandListAddOn)
    End Function ' FetchListForComboControl

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Checks whether the row repeats another row of datTable on the payment and product pair,
        ' after GetMappedFieldNames translates the two column names. This is the in-memory
        ' counterpart of the database check in ValidateRecordUsingDatabase.
        Dim fields() As String = {GrowerPaymentIncomeLine.FieldNames.GrowerPaymentId, GrowerPaymentIncomeLine.FieldNames.ProductId}
        fields = GetMappedFieldNames(fields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

#End Region

    ''' <inheritdoc />
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <inheritdoc />
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced by a new FilterArguments, which carries the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim commandListSelect As String
        Dim commandListOrderBy As String
        With filterArgs
            If (.OptionalStringArgument = "") Then
                ' The INNER JOINs drop any line whose payment or product row is missing, unlike
                ' ListAsDataTable. The ordering comes only from the caller's orderBySql, because
                ' the local order-by is empty.
                commandListSelect = "SELECT [dbo].[GrowerPaymentIncomeLine].GrowerPaymentIncomeLineID AS [ID], [dbo].[GrowerPayment].GrowerPaymentID, [dbo].[GrowerPayment].InvoiceNumber AS [Grower Payment], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[GrowerPaymentIncomeLine].Quantity AS [Quantity], [dbo].[GrowerPaymentIncomeLine].Rate AS [Rate], [dbo].[GrowerPaymentIncomeLine].Total AS [Total], [dbo].[GrowerPaymentIncomeLine].GST AS [GST], [dbo].[GrowerPaymentIncomeLine].DeletedDate AS [Deleted Date], [dbo].[GrowerPaymentIncomeLine].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[GrowerPaymentIncomeLine]  INNER JOIN dbo.[GrowerPayment] ON [dbo].[GrowerPaymentIncomeLine].[GrowerPaymentID] = dbo.[GrowerPayment].[GrowerPaymentID] INNER JOIN dbo.[Product] ON [dbo].[GrowerPaymentIncomeLine].[ProductID] = dbo.[Product].[ProductId]"
                commandListOrderBy = ""
            Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End If
        End With
        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, commandListSelect, where, orderBySql, commandListOrderBy)
    End Function ' FetchList 

    ''' <inheritdoc />
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.ASPNet
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

                ' No named fetches are defined locally, so every fetchName throws on clients other
                ' than Wpf and ASPNet.
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select

        End Select
    End Function ' FetchDataSet

#End Region

#Region "PerformGenericOperation methods"

    ''' <inheritdoc />
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.ASPNet
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No generic operations are defined locally. Any name returns False with errmsg
                ' set, rather than throwing as FetchDataSet does.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function ' PerformGenericOperation 

    ''' <inheritdoc />
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wpf, ISystemArguments.ClientTypeIndex.ASPNet
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Same as the string overload: locally every fetch name is unsupported and returns
                ' False.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function ' PerformGenericOperation 

#End Region

#Region "Strongly typed methods"

    Public Function ListAsGrowerPaymentIncomeLines() As List(Of GrowerPaymentIncomeLine)
        ' Passes Nothing instead of a new FilterArguments, so the constructor's default
        ' DeletedDate parameter is not added, unlike the parameterless GrowerPaymentIncomeLines.
        Return ListAsGrowerPaymentIncomeLines(Nothing)
    End Function

    ''' <summary>
    ''' Loads rows the same way as GrowerPaymentIncomeLines but returns the List itself, so callers
    ''' can add or remove entries.
    ''' </summary>
    Private Function ListAsGrowerPaymentIncomeLines(filterArgs As IFilterArguments) As List(Of GrowerPaymentIncomeLine)
        Dim [items] As New List(Of GrowerPaymentIncomeLine)
        Dim dat As DataTable
        Dim mi As GrowerPaymentIncomeLine
        Dim coreSQL As String = GrowerPaymentIncomeLine.FieldNames.OpenRecordSelect
        Dim lastSQL As String = String.Empty
        Using cmnd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, coreSQL, lastSQL)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmnd)
        End Using
        For Each row As DataRow In dat.Rows
            mi = New GrowerPaymentIncomeLine(mSysArgs, mDbTransaction)
            mi.OpenRecordByDataRow(row)
            [items].Add(mi)
        Next
        Return [items]
    End Function

#Region "By GrowerPaymentId"
    Public Overloads Function GrowerPaymentIncomeLinesByGrowerPaymentId(value As Integer, deletedDate As Date) As IQueryable(Of GrowerPaymentIncomeLine)
        Dim filterArgs As New FilterArguments
        ' Combines DeletedDate >= deletedDate with the payment key. Example: payment 7 with a date
        ' D returns the lines of payment 7 whose DeletedDate is on or after D.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowerPaymentId = value
        Return GrowerPaymentIncomeLines(filterArgs)
    End Function
    ''' <summary>
    ''' The DataTable, list and combo variants that follow build the same two criteria and differ
    ''' only in the shape of their result.
    ''' </summary>
    Public Overloads Function ListAsDataTableByGrowerPaymentId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowerPaymentId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Overloads Function ListAsGrowerPaymentIncomeLinesByGrowerPaymentId(value As Integer, deletedDate As Date) As List(Of GrowerPaymentIncomeLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowerPaymentId = value
        Return ListAsGrowerPaymentIncomeLines(filterArgs)
    End Function
    Public Overloads Function FetchListForComboControlByGrowerPaymentId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowerPaymentId = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region
#Region "By ProductId"
    Public Overloads Function GrowerPaymentIncomeLinesByProductId(value As Integer, deletedDate As Date) As IQueryable(Of GrowerPaymentIncomeLine)
        Dim filterArgs As New FilterArguments
        ' Product counterpart of the payment overloads: DeletedDate >= deletedDate together with
        ' ProductId = value.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return GrowerPaymentIncomeLines(filterArgs)
    End Function
    Public Overloads Function ListAsDataTableByProductId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Overloads Function ListAsGrowerPaymentIncomeLinesByProductId(value As Integer, deletedDate As Date) As List(Of GrowerPaymentIncomeLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsGrowerPaymentIncomeLines(filterArgs)
    End Function
    Public Overloads Function FetchListForComboControlByProductId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region
#Region "By DeletedDate"
    Public Overloads Function GrowerPaymentIncomeLinesByDeletedDate(value As Date) As IQueryable(Of GrowerPaymentIncomeLine)
        Dim filterArgs As New FilterArguments
        ' Only the DeletedDate >= value criterion is set, so these overloads span every payment
        ' and product.
        filterArgs.DeletedDate(">=") = value
        Return GrowerPaymentIncomeLines(filterArgs)
    End Function
    Public Overloads Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Overloads Function ListAsGrowerPaymentIncomeLinesByDeletedDate(value As Date) As List(Of GrowerPaymentIncomeLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsGrowerPaymentIncomeLines(filterArgs)
    End Function
    Public Overloads Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "Record counts"

#Region "By GrowerPaymentId"
    ''' <summary>
    ''' Counts with the same criteria as the ByGrowerPaymentId fetches, through the base
    ''' RecordCount.
    ''' </summary>
    Public Overloads Function RecordCountByGrowerPaymentId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GrowerPaymentId = value
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region "By ProductId"
    ''' <summary>
    ''' Counts with the same criteria as the ByProductId fetches.
    ''' </summary>
    Public Overloads Function RecordCountByProductId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return RecordCount(filterArgs)
    End Function
#End Region
#Region "By DeletedDate"
    ''' <summary>
    ''' Counts with only the DeletedDate &gt;= value criterion.
    ''' </summary>
    Public Overloads Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#End Region

#End Region

#Region "Constructors"

    ''' <inheritdoc/>
    Public Sub New()
    End Sub ' New

    ''' <inheritdoc/>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub ' New

    ''' <inheritdoc/>
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub ' New
    ''' <inheritdoc/>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub ' New

    ''' <inheritdoc/>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' Sets the display name that DeleteRecord uses in its messages, and marks the class as one
        ' that uses DeletedDate.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub ' NewCommon

#End Region

#Region "GetOpenRecordSelect"

    ''' <inheritdoc/>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Returns the same text as FieldNames.OpenRecordSelect; the two must list the same
        ' columns.
        Return "SELECT  GrowerPaymentIncomeLineID, GrowerPaymentID, ProductID, Quantity, Rate, Total, GST, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GrowerPaymentIncomeLine]"
    End Function ' GetOpenRecordSelect
#End Region

#Region "RecordData and recreate from RecordData"
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Converts the current row into a dictionary through the Data helper; the setter below
            ' does the reverse.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' An instance that has no row yet gets one from NewData before the copy.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' Set old ID 
            OldId = ID
            ' These flags are derived after the copy: mbIsNew is true only when the copied key is
            ' 0, and RecordIsDeleted follows DeletedDate. Example: a dictionary with Id 42 gives
            ' OldId 42 and mbIsNew False, so the next save updates row 42.
            mbIsNew = CType(mDataRow(GrowerPaymentIncomeLine.FieldNames.Id), Integer) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region


    ''' <summary>Call mDataTableInit to target your data table columns</summary>
    ''' <remarks><para>Because Dbtype is used to define the parameter type, a field name must correspond to the DbType specified.</para>
    ''' <para>Use the following link as reference<see cref="http://msdn.microsoft.com/en-us/library/system.data.dbtype.aspx"></see> </para></remarks>
    Protected Overrides Sub mDataTableInit()
        Dim dc As DataColumn
        ' Defines the in-memory schema; column types must match the DbTypes used in
        ' SaveRecordDbCommandCreateAddParameters and FilterArguments. The defaults are key 0 (the
        ' unsaved value), GrowerPaymentId 0, ProductId -1 (which the Product property treats as
        ' "blank product") and 0 for the amounts.
        mDataTable = New DataTable
        With mDataTable
            dc = New DataColumn(GrowerPaymentIncomeLine.FieldNames.GrowerPaymentIncomeLineId, GetType(Integer)) ' 1
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(GrowerPaymentIncomeLine.FieldNames.GrowerPaymentId, GetType(Integer)) ' 2
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(GrowerPaymentIncomeLine.FieldNames.ProductId, GetType(Integer)) ' 3
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn(GrowerPaymentIncomeLine.FieldNames.Quantity, GetType(Decimal)) ' 4
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(GrowerPaymentIncomeLine.FieldNames.Rate, GetType(Decimal)) ' 5
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(GrowerPaymentIncomeLine.FieldNames.Total, GetType(Decimal)) ' 6
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(GrowerPaymentIncomeLine.FieldNames.Gst, GetType(Decimal)) ' 7
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(GrowerPaymentIncomeLine.FieldNames.DeletedDate, GetType(Date)) ' 9
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)
            ' CreatedDateTime has no default, which is why AddNew sets it and its property checks
            ' for DBNull.
            dc = New DataColumn(GrowerPaymentIncomeLine.FieldNames.CreatedDateTime, GetType(Date)) ' 10
            .Columns.Add(dc)
            dc = New DataColumn(GrowerPaymentIncomeLine.FieldNames.ConcurTimeStamp, GetType(Byte())) ' 11
            ' The timestamp starts empty and is filled only by a load or by SaveRecord's output
            ' parameter.
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
        End With
    End Sub ' DataTableInit 

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Local checks only: a payment of 0, a product of 0 and a quantity of 0 (Nothing compared
        ' with a Decimal is 0D) are rejected. Rate, Total and Gst may be zero. Example: Quantity 0
        ' with Rate 2.5 produces one Quantity error.
        If GrowerPaymentId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.GrowerPaymentId, "Grower Payment must be specified."))
        End If
        If ProductId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        End If
        If Quantity = Nothing Then
            errors.Add(New ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
        End If
        Return (errors)
    End Function

#Region "FilterArguments class"

    ''' <summary>
    ''' Typed filter builder: each property stores a criterion for one column of TABLE_NAME with an
    ''' optional comparison operator. The filter is then passed to the Torvovia.Core.Data helpers
    ''' that build the commands.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Properties"

        ''' <summary>
        ''' The index argument is the comparison operator: Id("&lt;&gt;") = 5 stores a not-equal
        ''' criterion, as ValidateRecordUsingDatabase does to exclude the current row. The getter's
        ''' fallback value is 0.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.Id, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property ' Id
        ''' <summary>The ID of the grower payment record</summary>
        Public Property GrowerPaymentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.GrowerPaymentId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.GrowerPaymentId, DbType.Int32, value, arithOperator)
            End Set
        End Property ' GrowerPaymentId
        ''' <summary>The ID of the product record</summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property ' ProductId

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.Quantity, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property ' Quantity

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.Rate, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property ' Rate

        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.Total, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.Total, DbType.Decimal, value, arithOperator)
            End Set
        End Property ' Total

        Public Property Gst(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.Gst, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.Gst, DbType.Decimal, value, arithOperator)
            End Set
        End Property ' Gst

        ''' <summary>
        ''' Date criteria use DbType.DateTime, and the getter falls back to Nothing (Date.MinValue).
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property ' DeletedDate

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange helper.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.DeletedDate, fromDate, toDate)
        End Sub ' DeletedDate

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property ' CreatedDateTime

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub ' CreatedDateTime

        ''' <summary>
        ''' Binary criterion that IsTimeStampCurrent uses to compare the loaded timestamp with the
        ''' stored one.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property ' ConcurTimeStamp
#End Region

        ''' <inheritdoc />
        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the default DeletedDate parameter for this table.
            ' Lookups by key, such as OpenRecord and RecordExists, call ClearFilterParameters
            ' before setting their criteria.
            AddDefaultDeletedDateParameter(GrowerPaymentIncomeLine.TABLE_NAME, GrowerPaymentIncomeLine.FieldNames.DeletedDate)
        End Sub

    End Class ' FilterArguments

#End Region ' FilterArguments

End Class ' GrowerPaymentIncomeLine
