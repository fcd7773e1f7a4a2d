' Maps one row of the [dbo].[CustomerMobileProduct] table, which links a customer to a product
' with a sort order and a deleted date, onto an active-record object whose values live in
' mDataRow. Opening, saving, deleting and listing either run SQL built here through
' BaseBusinessClass helpers or, for Web and WinCommFoundationClient client types, are handed whole
' to mSysArgs.DalvaVanProvider. A local save validates the values, checks the concurrency stamp
' against the database, then runs an insert or update that returns the new key and stamp through
' output parameters. The nested FilterArguments class builds the filters that every key lookup and
' list query uses. FieldNames holds the column names that the data table, the open select, the
' parameters and the filters must all agree on.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Text

<System.Runtime.Serialization.DataContract>
Public Class CustomerMobileProduct
	Inherits Torvovia.Core.BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "CustomerID"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which the delete and open error messages then
    ''' read.
    ''' </summary>
    Public Const ClassNameToText As String = "Customer Mobile Product"
    ''' <summary>
    ''' Used as the table key by every FilterArguments property and by the RadPropertyKey
    ''' attributes, so filters and attributes name the same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomerMobileProduct]"

    ''' <summary>
    ''' Cached Customer for the Customer property. It is kept between calls and reloaded only when
    ''' its ID no longer matches CustomerId.
    ''' </summary>
    Private _customer As Customer

    Private _product As Product

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Base code that needs filters gets this table's nested FilterArguments type. Every new
    ''' instance of it starts with the default deleted-date parameter that its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


    ''' <summary>
    ''' Added as a validation error by ValidateRecordUsingDatabase when the stored stamp no longer
    ''' matches the one this object was loaded with.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "List Fetch Methods"

    ''' <summary>
    ''' Used only by ListAsDataTable for non-Web clients. CustomerID is aliased as [Customer], so
    ''' that list shows the raw customer key, not a description, under that column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomerMobileProductId, CustomerID As [Customer] FROM [dbo].[CustomerMobileProduct]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerID"

#End Region

#Region "Public Routines"

    ''' <summary>
    ''' Takes a property of the object and tries to find the corrosponding fieldname in the database table
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        ' Property names map to column names for filter expressions. For example, "CustomerId"
        ' gives "CustomerID" and "ID" gives "CustomerMobileProductId". Any unlisted name, such as
        ' the Customer navigation property, throws NotSupportedException.
        Select Case m.Name
            Case "ID"
                Return "CustomerMobileProductId"
            Case "CustomerId"
                Return DISPLAY_FIELDNAME
            Case "ProductId"
                Return "ProductId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "SortOrder"
                Return "SortOrder"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is the customer key as text; for example, CustomerId 42 gives "42". ToString
    ''' returns the same text, so bound lists show the key rather than a name.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sbUnique As New StringBuilder

            If sbUnique.Length > 0 Then sbUnique.Append(", ")
            sbUnique.Append(CustomerId.ToString)

            Return sbUnique.ToString

        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both point at the CustomerID column, while ValueMember and
    ''' PrimaryKeyFieldName point at the row's own key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "CustomerMobileProductId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "CustomerMobileProductId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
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
    ''' A DBNull key reads as 0, which is the same value OpenRecord rejects and RecordData treats as
    ''' a new record.
    ''' </summary>
    Public Overrides Property [ID]() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.CustomerMobileProductId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.CustomerMobileProductId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter then reports 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.CustomerMobileProductId) = DBNull.Value
            Else
                mDataRow(FieldNames.CustomerMobileProductId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored under the CustomerID column. The getter converts the row value to Integer implicitly,
    ''' so the column must hold a number; a new row's column default of -1 means no customer has
    ''' been chosen yet.
    ''' </summary>
    <DisplayName("Customer")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomerId)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Customer is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLCustomers")>
    <RadListFilter(True)>
    Public Property CustomerId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' The linked customer is loaded on demand. On first use an empty Customer is created with
    ''' AddNew, sharing this object's system arguments and transaction.
    ''' </summary>
    Public ReadOnly Property Customer As Customer
        Get
            If _customer Is Nothing Then
                _customer = New Customer(mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                ' The customer is reloaded only when the keys differ. For example, a cached ID of
                ' 17 with CustomerId 42 calls OpenRecord(42). A CustomerId of -1, the column
                ' default, resets the cache with AddNew instead of querying.
                If CInt(.ID) <> Me.CustomerId Then
                    If Me.CustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(Me.CustomerId)
                        If openResult.Result <> MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so that the next call starts
                            ' over. The With block keeps its own reference, so the message can
                            ' still read ClassNameAsWords.
                            _customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customer
        End Get
    End Property

    <DisplayName("Product")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ProductId)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLProducts")>
    <RadListFilter(True)>
    Public Property ProductId() As Integer
        Get
            Return mDataRow(FieldNames.ProductId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ProductId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as Customer, keyed by ProductId: a cached Product is reopened when its ID
    ''' differs, reset with AddNew when ProductId is -1, and cleared before throwing if the open
    ''' fails.
    ''' </summary>
    Public ReadOnly Property Product As Product
        Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> Me.ProductId Then
                    If Me.ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(Me.ProductId)
                        If openResult.Result <> MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' The deleted date stands in for deletion. RecordIsDeleted is derived from it both here and in
    ''' the RecordData setter, and the list and count methods filter on it.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' An unset Date such as CDate(Nothing) is stored as Constants.EmptyDateValue. Any
            ' other value marks the record deleted; for example, setting today's date sets
            ' RecordIsDeleted to True.
            If value = CDate(Nothing) Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value() As Byte)
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <DisplayName("Sort Order")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SortOrder)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Sort Order is required")>
    Public Property SortOrder() As Integer
        Get
            Return mDataRow(FieldNames.SortOrder)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.SortOrder) = Value
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Starts a blank record. The DataTable column defaults give key 0, CustomerID and ProductId
    ''' -1, and SortOrder 0. OldId 0 and mbIsNew True make the next SaveRecord insert.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        'set non-zero defaults
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every value in the current row but resets the key, OldId and mbIsNew, so the next
    ''' SaveRecord inserts a copy instead of updating the original.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.CustomerMobileProductId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value is converted with CInt and looked up
    ''' by key only, after the constructor's default parameters are cleared.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then Return False

        Dim objFilterArgs As New FilterArguments()
        With objFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return RecordExists(objFilterArgs)

    End Function


    ''' <summary>
    ''' A blank row from a throwaway instance's table supplies the column layout and defaults. The
    ''' base overload uses it with FieldNames.ToArray to initialise the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim scratchDataRow As DataRow = (New CustomerMobileProduct(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, scratchDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base generic lookup with Integer as the key type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Any value whose CInt is 0, such as 0 or Nothing, fails here without touching the
        ' database, because 0 is the key of an unsaved record.
        If CInt(value) = 0 Then
            Return New MethodResult(MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim objFilterArgs As New FilterArguments
        With objFilterArgs
            ' The filter holds only the key; clearing first removes the default deleted-date
            ' parameter, so deleted rows can still be opened by key.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(objFilterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Saves the current row either through DalvaVanProvider or locally, and broadcasts Add or Edit
    ''' when asked. SaveCheckedListData calls it with broadcasting off.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        ' The action is fixed from mbIsNew before the save, because a successful save clears
        ' mbIsNew; audit and broadcast must still report an insert as Add.
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Add
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Edit
        End If

        ' Web and WCF clients hand the whole save to DalvaVanProvider, so the validation,
        ' concurrency and audit steps below only run for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim r1 As New MethodResult
                ' On the Web and WCF path no local validation, timestamp check, audit or
                ' AcceptChanges happens here. Only the provider's result and an optional broadcast
                ' are handled.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, r1.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, [ID])
                    End If
                    r1.Result = MethodResultStatus.Success
                Else
                    r1.Result = MethodResultStatus.DBError
                End If
                Return r1
            Case Else

                Dim colValidationResults As List(Of IValidateRecordResult)
                Dim objException As Exception
                ' Reset first so that only a zero-row result from this save leaves ReOpenRequired
                ' set for the caller.
                ReOpenRequired = False

                'validate the current values in the Active Record
                colValidationResults = ValidateRecord()

                'check with the db
                ValidateRecordUsingDatabase(colValidationResults)

                ' Validation errors are returned before anything else. A record with no pending
                ' changes then returns success without running any SQL.
                If colValidationResults.Count > 0 Then
                    Return New MethodResult(colValidationResults)
                ElseIf Not HasChanges Then
                    Return New MethodResult(MethodResultStatus.Success)
                End If

                Try
                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' No affected rows means the UPDATE's WHERE found no row with the old key and
                    ' loaded stamp, so another save got there first. The caller must reopen the
                    ' record before trying again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        'probable concurrency error
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.RecordChanged)
                    End If

                    If mbIsNew Then
                        ' For an insert, the new key comes from the ReturnId output that
                        ' SCOPE_IDENTITY() fills in the insert batch.
                        mDataRow(FieldNames.CustomerMobileProductId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If

                    ' Storing the fresh stamp lets the next update's InputOutput parameter carry
                    ' the current row version, so a second save from this object does not report a
                    ' conflict.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

                    ' The audit is written before AcceptChanges commits the DataRow's pending
                    ' changes.
                    SaveRecordAudit(zalbeRexAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, [ID])
                    End If
                    ' OldId is updated to the saved key so that the next update's WhereId and
                    ' timestamp check point at this row.
                    OldId = [ID]
                    mbIsNew = False
                    result.Result = MethodResultStatus.Success

                Catch ex As Exception
                    objException = ex
                    result = New MethodResult("Error Saving Customer Mobile Product", objException)
                End Try

                Return result
        End Select

    End Function

    ''' <summary>
    ''' Syncs the link rows for one customer with a checked list of products. Checked products get a
    ''' link row if none exists, and unchecked products have theirs removed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
                                             ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Dim i, intId As Integer
        Dim objFilterArgs As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim r1 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, r1.ErrorMessage) Then
                    r1.Result = MethodResultStatus.Success
                Else
                    r1.Result = MethodResultStatus.DBError
                End If
                Return r1
            Case Else

                ' The parent id is treated as a CustomerId. For example, parentId 5 with checked
                ' {3, 8} and unchecked {4} ensures that links 5-3 and 5-8 exist and removes 5-4.
                intId = CInt(parentId)
                objFilterArgs = New FilterArguments

                With objFilterArgs

                    For i = 0 To checkedValues.Length - 1
                        Dim intIdx As Integer = CInt(checkedValues(i))
                        ' The filter is cleared on each pass so that the previous product's
                        ' conditions and the default deleted-date parameter do not carry over.
                        .ClearFilterParameters()
                        .CustomerId("=") = intId
                        .ProductId("=") = intIdx

                        If Not RecordExists(objFilterArgs) Then
                            ' AddNew replaces this object's current record with the new link, and
                            ' each insert is saved without broadcasting. The first failed save
                            ' stops the loop and returns that result.
                            AddNew()
                            Me.CustomerId = intId
                            Me.ProductId = intIdx
                            Dim r As IMethodResult = SaveRecord(False)
                            If r.Result <> MethodResultStatus.Success Then
                                Return r
                            End If
                        End If
                    Next

                    For i = 0 To unCheckedValues.Length - 1
                        Dim intIdx As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .CustomerId("=") = intId
                        .ProductId("=") = intIdx

                        If RecordExists(objFilterArgs) Then
                            ' EnforceDelete is set on this object before deleting and stays set
                            ' afterwards. The first failed delete returns its result, and links
                            ' already changed stay changed.
                            EnforceDelete = True
                            Dim r As IMethodResult = DeleteRecordsByFilterArguments(objFilterArgs, False, True)
                            If r.Result <> MethodResultStatus.Success Then
                                Return r
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' SaveRecord passes mbIsNew as bIsInsert. The command is chosen from mbIsNew and its
    ''' parameters from bIsInsert, so the two must agree for the timestamp direction to match the
    ''' SQL.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As Common.DbCommand

        Dim myDbCommand As DbCommand

        'first get non-version specific sql
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand

        Dim sSql As New StringBuilder
        sSql.Append("INSERT INTO [dbo].[CustomerMobileProduct](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", ProductId")
        sSql.Append(", DeletedDate")
        sSql.Append(", SortOrder")
        sSql.Append(") VALUES(")
        sSql.Append(" @CustomerID")
        sSql.Append(", @ProductId")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @SortOrder")
        ' SCOPE_IDENTITY() returns the identity value just inserted in this batch. The same SELECT
        ' reads the new row's ConcurTimeStamp into the output parameter.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerMobileProduct] WHERE CustomerMobileProductId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE requires both the key
    ''' this record was loaded with and its stamp, so a row changed elsewhere is not overwritten.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand

        Dim sSql As New StringBuilder
        sSql.Append("UPDATE [dbo].[CustomerMobileProduct] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE CustomerMobileProductId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerMobileProduct] WHERE CustomerMobileProductId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId is OldId, not the current ID. The row is found by the key it was loaded or saved
        ' under, even if ID has since been changed in the row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the value parameters, the timestamp parameter and the ReturnId output to either
    ''' command. The update's WhereId is added separately in CreateUpdateDbCommand.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, CustomerId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, SortOrder)
        Dim tsParam As System.Data.SqlClient.SqlParameter
        ' The cast requires the command to be a SqlCommand. Any other provider's command would
        ' throw InvalidCastException here.
        tsParam = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no stamp yet, so the parameter is output only. An update sends the loaded
        ' stamp for the WHERE comparison and gets the new one back.
        If bIsInsert Then
            tsParam.Direction = ParameterDirection.Output
        Else
            tsParam.Direction = ParameterDirection.InputOutput
            tsParam.Value = ConcurTimeStamp
        End If
        ' ReturnId is output for both commands. SaveRecord reads it only after an insert, because
        ' the update returns the existing WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "Validation Methods"

    ''' <summary>
    ''' Checks values only, without the database. A new row with defaults (-1, -1, 0) produces three
    ''' errors, one each for customer, product and sort order.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim colValidationResults As New List(Of IValidateRecordResult)

        If CustomerId <= 0 Then
            colValidationResults.Add(New ValidateRecordResult(FieldNames.CustomerId, "Customer must be specified."))
        End If

        If ProductId <= 0 Then
            colValidationResults.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        End If

        If SortOrder = 0 Then
            colValidationResults.Add(New ValidateRecordResult(FieldNames.SortOrder, "Sort Order must be specified."))
        End If

        Return colValidationResults

    End Function

    ''' <summary>
    ''' Adds the concurrency error when the stored stamp no longer matches, so SaveRecord returns it
    ''' with the value errors instead of running SQL.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))

        'check if concurrency stamp matches the start value
        'we compare the start time stamp with the current data in the database 
        'if ConcurTimeStamp, exists as a field
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' FieldNames.ConcurTimeStamp is a non-empty constant here, so this overload always goes on
        ' to the database comparison.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim objFilterArgs As New FilterArguments
        With objFilterArgs
            .ClearFilterParameters()
            ' OldId and the loaded stamp together identify the row version this object started
            ' from. The base overload decides whether such a row still exists.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(objFilterArgs)

    End Function

#End Region

#Region "Delete Methods"

    ''' <summary>
    ''' Deletes one record by key, either through DalvaVanProvider, which is passed EnforceDelete,
    ''' or locally by opening, checking, deleting children, running the delete command, auditing and
    ''' broadcasting.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As IMethodResult

        'don't delete the record if there is no ID 
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where CustomerMobileProductId has not been specified.")
        End If

        ' Web and WCF clients delegate deletion to DalvaVanProvider and pass EnforceDelete
        ' along.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim r1 As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, r1.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    r1.Result = MethodResultStatus.Success
                Else
                    r1.Result = MethodResultStatus.DBError
                End If
                Return r1
            Case Else

                Try

                    ' Opening loads the row into this object, replacing its current record. The
                    ' deleted-date check and the audit then work on that loaded row.
                    result = OpenRecord(value)

                    If (result.Result <> MethodResultStatus.Success) Then
                        Return result
                    ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(MethodResultStatus.Success)
                    End If


                    ' ignoreWarnings is passed as True here, whatever the caller gave, so only
                    ' errors from DeleteRecordOK can stop the delete.
                    result = DeleteRecordOK(value, True)
                    If (result.Result <> MethodResultStatus.Success) Then
                        Return result
                    End If

                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If (result.Result <> MethodResultStatus.Success) Then
                        Return result
                    End If

                    Dim myfilterArgs As New FilterArguments
                    With myfilterArgs

                        .ClearFilterParameters()
                        .Id("=") = CInt(value)

                        Using dbCommand As DbCommand = CreateDeleteDbCommand(myfilterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                        End Using
                    End With

                    ' Return Flag
                    RecordIsDeleted = True

                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(MethodResultStatus.Success)

                Catch ex As SqlClient.SqlException When ex.Number = 547
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                Catch e As Exception
                    Return New MethodResult("Error Deleting 'Customer Mobile Product' Record: " & e.Message, e)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Reports whether a delete may go ahead. Web and WCF clients ask DalvaVanProvider. Locally,
    ''' only the messages already on the freshly built result are checked.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.Failed
                End If
                Return result
            Case Else

                Dim sString As String
                sString = ClassNameAsWords

                ' The order is: an error message fails, then ignoreWarnings succeeds, then a
                ' warning message fails, and otherwise the result is success.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = MethodResultStatus.Success
                    Return result
                End If
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New CustomerMobileProduct(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, so the constructor's default deleted-date parameter is the
    ''' only filter. Broadcasting is off and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' There are no child tables to delete, so this always succeeds.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Customer Mobile Product", ex)
        End Try

    End Function

    ''' <summary>
    ''' When EnforceDelete is set, the new arguments are cleared before the caller adds its key
    ''' filter. Otherwise they keep the default deleted-date parameter that the FilterArguments
    ''' constructor added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function

    ''' <summary>
    ''' Deletes every link for one customer through the base DeleteRecordsByFilterArguments, with or
    ''' without the deleted-date default depending on EnforceDelete.
    ''' </summary>
    Public Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.CustomerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByCustomerId but filtered on ProductId, removing a product's links
    ''' across all customers.
    ''' </summary>
    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

#End Region

#Region "ReActivation Methods"

    ''' <summary>
    ''' Undeletes by key using a separate instance, so this object's current record is not replaced.
    ''' A failed open or save throws ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' FieldNames.DeletedDate is a non-empty constant here, so reactivation always continues.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim oObject As New CustomerMobileProduct(mSysArgs, mDbTransaction)


        Dim r As IMethodResult
        Dim originalDeletedDate As Date
        r = oObject.OpenRecord(value)
        If r.Result <> MethodResultStatus.Success Then Throw New ApplicationException(r.ErrorMessage)

        ' The date passed to children is one minute before the parent's deletion. For example, a
        ' deletion at 10:30 passes 10:29.
        originalDeletedDate = oObject.DeletedDate.AddMinutes(-1.0)
        oObject.DeletedDate = Constants.EmptyDateValue
        r = oObject.SaveRecord()
        If r.Result <> MethodResultStatus.Success Then Throw New ApplicationException(r.ErrorMessage)

        'reactivate children
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' There are no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub
#End Region

#Region "IQueryable List"

    ''' <summary>
    ''' Loads matching rows as separate objects, each opened from its DataRow, and returns them as
    ''' an in-memory IQueryable. The query is not run again when the result is enumerated.
    ''' </summary>
    Public Function CustomerMobileProducts() As IQueryable(Of CustomerMobileProduct)
        Return CustomerMobileProducts(New FilterArguments)
    End Function

    ''' <summary>
    ''' Every row becomes a new instance sharing this object's system arguments and transaction. The
    ''' where text starts empty, and CreateCommand builds the conditions from filterArgs.
    ''' </summary>
    Private Function CustomerMobileProducts(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomerMobileProduct)
        Dim theList As New List(Of CustomerMobileProduct)
        Dim dt As DataTable
        Dim sSql As String = "SELECT  CustomerMobileProductId, CustomerID, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder FROM [dbo].[CustomerMobileProduct]"
        Dim sWhere As String = String.Empty

        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim dbRow As DataRow
        Dim obj As CustomerMobileProduct
        For Each dbRow In dt.Rows
            obj = New CustomerMobileProduct(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dbRow)
            theList.Add(obj)
        Next
        Return theList.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, so the default deleted-date parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

#End Region

#Region "List Fetch Methods"

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported locally; any other value throws
    ''' SystemException. Web and WCF clients get the provider's table, whatever the argument.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim datReturnTable As DataTable
        Dim sSql, sOrderBy, sWhereAdditional As String
        Select Case mSysArgs.ClientType

            ' Web and WCF clients get the list from DalvaVanProvider. The SQL below serves
            ' other client types only.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSql = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sWhereAdditional = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sWhere As String
                ' The WHERE text is built from the filter parameters; CreateCommand combines it
                ' with LIST_SQL, the ORDER BY and the extra where text.
                sWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, sWhereAdditional)
                    datReturnTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

                Return datReturnTable

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Builds the combo list of link keys labelled with the customer description, ordered by that
    ''' description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sSql, sOrderBy, sWhereAdditional As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sWhereAdditional = ""
                sOrderBy = ""
                ' The LEFT OUTER JOIN keeps link rows whose customer row is missing; they appear
                ' with a null [Customer] label.
                sSql = "SELECT  [dbo].[CustomerMobileProduct].CustomerMobileProductId As [ID], [dbo].[Customer].CustomerDescription AS [Customer] FROM [dbo].[CustomerMobileProduct]  LEFT OUTER JOIN [dbo].[Customer] ON [dbo].[CustomerMobileProduct].CustomerID = [dbo].[Customer].CustomerID"
                sOrderBy = " ORDER BY dbo.Customer.CustomerDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String
        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBy, sWhereAdditional)

    End Function


    ''' <summary>
    ''' Checks a table row for uniqueness against the columns that GetMappedFieldNames returns,
    ''' starting from an empty array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim fields() As String = {}
        fields = GetMappedFieldNames(fields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a fresh FilterArguments, so the default deleted-date
    ''' parameter applies. An empty orderBySql leaves ordering to the base FetchList.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sSql, sWhereAdditional As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = "SELECT [dbo].[CustomerMobileProduct].CustomerMobileProductId AS [ID], [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[CustomerMobileProduct].DeletedDate AS [Deleted Date], [dbo].[CustomerMobileProduct].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CustomerMobileProduct].SortOrder AS [Sort Order] FROM [dbo].[CustomerMobileProduct]  INNER JOIN dbo.[Customer] ON [dbo].[CustomerMobileProduct].[CustomerID] = dbo.[Customer].[CustomerID] INNER JOIN dbo.[Product] ON [dbo].[CustomerMobileProduct].[ProductId] = dbo.[Product].[ProductId]"
                sWhereAdditional = ""
                ' Inner joins drop links whose customer or product row is missing. Left joins keep
                ' products without a variety, grade, size or handling unit, with those columns
                ' null.
                sSql = "SELECT [dbo].[CustomerMobileProduct].CustomerMobileProductId AS [ID], dbo.Customer.CustomerID, dbo.Customer.CustomerDescription AS [Customer], dbo.Product.ProductId, dbo.Product.ProductCode + ' - ' + dbo.Product.ProductDescription AS [Product], dbo.Variety.VarietyId, dbo.Variety.VarietyDescription AS [Variety], dbo.Grade.GradeId, dbo.Grade.GradeDescription AS [Grade], dbo.ProductSize.ProductSizeId, dbo.ProductSize.ProductSizeDescription AS [Size], HandlingUnit.HandlingUnitId, dbo.HandlingUnit.HandlingUnitDescription AS [Handling Unit], [dbo].[CustomerMobileProduct].SortOrder AS [Sort Order], [dbo].[CustomerMobileProduct].DeletedDate AS [Deleted Date], [dbo].[CustomerMobileProduct].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CustomerMobileProduct]  INNER JOIN dbo.Customer ON [dbo].[CustomerMobileProduct].[CustomerID] = dbo.Customer.[CustomerID] INNER JOIN dbo.Product ON [dbo].[CustomerMobileProduct].[ProductId] = dbo.Product.[ProductId] LEFT OUTER JOIN dbo.Variety ON dbo.Product.VarietyId = Variety.VarietyId LEFT OUTER JOIN dbo.Grade ON dbo.Product.GradeId = Grade.GradeId LEFT OUTER JOIN dbo.ProductSize ON dbo.Product.ProductSizeId = ProductSize.ProductSizeId LEFT OUTER JOIN dbo.HandlingUnit ON dbo.Product.HandlingUnitId = HandlingUnit.HandlingUnitId"
                sWhereAdditional = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String
        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSql, sWhere, orderBySql, sWhereAdditional)

    End Function

    ''' <summary>
    ''' Locally, no fetch names are defined, so every name throws. Only the Web and WCF path can
    ''' return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Locally, every method name fails: errmsg is set and False is returned. Web and WCF clients
    ''' pass the call on to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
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
    ''' The DataSet overload works the same way: every name fails locally, and Web and WCF clients
    ''' delegate to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

#Region "List Fetch for CustomerMobileProduct"

    Public Function ListAsCustomerMobileProducts() As List(Of CustomerMobileProduct)
        ' Passes Nothing rather than a new FilterArguments, so unlike CustomerMobileProducts() no
        ' default deleted-date parameter is supplied.
        Return ListAsCustomerMobileProducts(Nothing)
    End Function

    ''' <summary>
    ''' Builds its objects the same way as CustomerMobileProducts but returns a List, so callers can
    ''' add or remove items.
    ''' </summary>
    Private Function ListAsCustomerMobileProducts(ByVal filterArgs As IFilterArguments) As List(Of CustomerMobileProduct)
        Dim theList As New List(Of CustomerMobileProduct)
        Dim dt As DataTable
        Dim sSql As String = "SELECT  CustomerMobileProductId, CustomerID, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder FROM [dbo].[CustomerMobileProduct]"
        Dim sWhere As String = String.Empty

        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim dbRow As DataRow
        Dim obj As CustomerMobileProduct
        For Each dbRow In dt.Rows
            obj = New CustomerMobileProduct(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dbRow)
            theList.Add(obj)
        Next
        Return theList
    End Function

#End Region
    ''' <summary>
    ''' The By methods all build a fresh filter with DeletedDate "&gt;=" the given date plus one key
    ''' match, then hand it to the matching list, table, combo or count method.
    ''' </summary>
    Public Function CustomerMobileProductsByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CustomerMobileProduct)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return CustomerMobileProducts(filterArgs)

    End Function

    Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsCustomerMobileProductsByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CustomerMobileProduct)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return Me.ListAsCustomerMobileProducts(filterArgs)

    End Function

    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

    Public Function CustomerMobileProductsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of CustomerMobileProduct)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return CustomerMobileProducts(filterArgs)

    End Function

    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsCustomerMobileProductsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CustomerMobileProduct)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return Me.ListAsCustomerMobileProducts(filterArgs)

    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

    Public Function CustomerMobileProductsByDeletedDate(ByVal value As Date) As IQueryable(Of CustomerMobileProduct)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CustomerMobileProducts(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsCustomerMobileProductsByDeletedDate(ByVal value As Date) As List(Of CustomerMobileProduct)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsCustomerMobileProducts(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function


    ''' <summary>
    ''' Counts rows through the base RecordCount using the same filters as the By list methods.
    ''' </summary>
    Public Function RecordCountByCustomerId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerId("=") = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "Constructors"
    ''' <summary>
    '''The constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' This constructor is used when the object is being intialised during a communication session with a client application.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' This constructor accepts a DataBase transaction object.
    ''' </summary>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' This constructor requires both Communication System arguments and a Database Transaction object  .
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the name used in messages and flags that this table
    ''' marks deletions with DeletedDate.
    ''' </summary>
    Protected Overloads Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True

    End Sub
#End Region

#Region "Encapsulated Properties - Do Not Modify"

    ''' <summary>
    ''' Its column order matches mDataTableInit and FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Moves the record to and from a dictionary form. The setter also restores OldId, mbIsNew and
    ''' RecordIsDeleted from the copied values.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)

        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get

        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            ' A row is created first if none exists, so RecordDataToDataRow always has a target.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)

            ' Perform Post Processing
            OldId = ID
            ' A key of 0 marks the record as new, so the next SaveRecord inserts. CInt throws if
            ' the copied key is DBNull.
            mbIsNew = (CInt(mDataRow(FieldNames.CustomerMobileProductId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set

    End Property

    ''' <summary>
    ''' Column defaults apply to each new row. Key 0 marks the row as unsaved, -1 tells the Customer
    ''' and Product properties to reset and fails validation, and SortOrder 0 also fails validation.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.CustomerMobileProductId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.ProductId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(FieldNames.SortOrder, GetType(Integer)) With {.DefaultValue = 0})
        End With

    End Sub

#End Region

#Region "Public Nested Classes"

    ''' <summary>
    ''' Each property reads or writes one filter condition, keyed by table and column, with the
    ''' operator given as the index argument. Getters return 0, Date.MinValue or Nothing when no
    ''' condition is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerMobileProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerMobileProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list, count and delete helpers set this with "&gt;=", so only rows whose DeletedDate
        ''' is on or after the given date match.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value() As Byte)
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SortOrder, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SortOrder, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the default deleted-date parameter. Key lookups call
        ''' ClearFilterParameters first to drop it.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Id and CustomerMobileProductId name the same column. CustomerId holds the same text as
    ''' DISPLAY_FIELDNAME, and the two must stay equal.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "CustomerMobileProductId"
        Public Const CustomerMobileProductId As String = "CustomerMobileProductId"
        Public Const CustomerId As String = "CustomerID"
        Public Const ProductId As String = "ProductId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const SortOrder As String = "SortOrder"

        Public Const OpenRecordSelect As String = "SELECT  CustomerMobileProductId, CustomerID, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder FROM [dbo].[CustomerMobileProduct]"

        ''' <summary>
        ''' The order matches the data table columns and OpenRecordSelect, and InitDataRow and
        ''' GetFieldNames use this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
                            CustomerMobileProductId, _
                            CustomerId, _
                            FieldNames.ProductId, _
                            FieldNames.DeletedDate, _
                            FieldNames.CreatedDateTime, _
                            FieldNames.ConcurTimeStamp, _
                            FieldNames.SortOrder _
                    }
        End Function

    End Class

#End Region

End Class
