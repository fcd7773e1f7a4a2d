' Persists one row of the [dbo].[PackrunGroupProductRate] table, which ties a packrun group, a
' payment run and a product to a decimal rate, as a business object whose whole state lives in a
' single DataRow (mDataRow) shaped by mDataTableInit. Local clients validate, insert, update and
' hard-delete through SQL built in this class, with an optimistic concurrency check on
' ConcurTimeStamp. Web and API clients send the same calls to mSysArgs.DalvaVanProvider instead.
' DeletedDate acts as a soft-delete marker. The nested FilterArguments class supplies the typed
' conditions that every fetch, count and delete helper passes to the shared Torvovia.Core.Data
' command builders, and the related PackrunGroup, PaymentRun and Product objects are loaded lazily
' from the foreign-key columns and cached.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' Most members read or write mDataRow. OldId and mbIsNew are set by AddNew, Clone, RecordData and
''' a successful save, and together they decide whether the next save inserts or updates and which
''' key the update's WHERE clause targets.
''' </summary>
<DataContract()>
Public Class PackrunGroupProductRate
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "PackrunGroupID"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, where it feeds the captions of error messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Packrun Group Product Rate"
    ''' <summary>
    ''' Every FilterArguments condition is keyed by this bracketed table name together with a column
    ''' name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackrunGroupProductRate]"

#Region " Class Data "

    ''' <summary>
    ''' Cache behind the PackrunGroup property; it is reloaded whenever its ID stops matching
    ''' PackrunGroupId and set back to Nothing when a load fails.
    ''' </summary>
    Private _packrunGroup As PackrunGroup

    ''' <summary>
    ''' Cache behind the PaymentRun property, managed the same way against PaymentRunId.
    ''' </summary>
    Private _paymentRun As PaymentRun

    ''' <summary>
    ''' Cache behind the Product property, managed the same way against ProductId.
    ''' </summary>
    Private _product As Product

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported under the ConcurTimeStamp field by ValidateRecordUsingDatabase when the held
    ''' timestamp no longer matches the stored row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


#End Region

#Region " Object Creation / Init "

    ''' <summary>
    ''' Returns this class's own FilterArguments, so base code that builds filters gets the typed
    ''' properties and the default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name, for example
    ''' PackrunGroupId becomes PackrunGroupID. Any name outside the eight listed raises
    ''' NotSupportedException, and that includes the PackrunGroup, PaymentRun and Product object
    ''' properties.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Dim field As String
        Select Case m.Name
            Case "ID"
                field = "PackrunGroupProductRateID"
            Case "PackrunGroupId"
                field = "PackrunGroupID"
            Case "PaymentRunId"
                field = "PaymentRunID"
            Case "ProductId"
                field = "ProductID"
            Case "Rate"
                field = "Rate"
            Case "DeletedDate"
                field = "DeletedDate"
            Case "CreatedDateTime"
                field = "CreatedDateTime"
            Case "ConcurTimeStamp"
                field = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return field

    End Function

    ''' <summary>
    ''' Returns False, so this class is not offered to the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Shows the packrun group ID; for example, a row with PackrunGroupId 7 prints as "7".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
#End Region

#Region " Object Properties "

    ''' <summary>
    ''' Built only from PackrunGroupId, so two rates for the same group but different products or
    ''' payment runs give the same description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim description As New StringBuilder
            If description.Length > 0 Then
                description.Append(", ")
            End If
            description.Append(PackrunGroupId.ToString)
            Return description.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find and display both point at the PackrunGroupID column, while PrimaryKeyFieldName and
    ''' ValueMember below use PackrunGroupProductRateID.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PackrunGroupProductRateID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PackrunGroupProductRateID"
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
    ''' A DBNull key reads as 0, which is also the column default and the value Clone writes for an
    ''' unsaved row. Setting the key to Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PackrunGroupProductRateID")) Then
                Return 0
            Else
                Return mDataRow("PackrunGroupProductRateID")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackrunGroupProductRateID") = DBNull.Value
            Else
                mDataRow("PackrunGroupProductRateID") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The row default for this column is -1, and ValidateRecord treats -1 and 0 as unset.
    ''' </summary>
    <DisplayName("Packrun Group")>
    <RadPropertyKey("[dbo].[PackrunGroupProductRate]", "PackrunGroupID")>
    <Required(ErrorMessage:="Packrun Group is required")>
    <UIHint("DDLPackrunGroups")>
    <RadListFilter(True, 0)>
    Public Property PackrunGroupId As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loaded group for PackrunGroupId. The first call creates an instance that shares this
    ''' object's arguments and transaction, then blanks it with AddNew. Later calls reuse that
    ''' instance unless its ID differs from the foreign key. A key of -1, the column default, blanks
    ''' it again; any other key is opened. For example, with PackrunGroupId 7 and a cached group of
    ''' ID 3, record 7 is opened.
    ''' </summary>
    Public ReadOnly Property PackrunGroup As PackrunGroup
        Get
            If _packrunGroup Is Nothing Then
                _packrunGroup = New PackrunGroup(mSysArgs, mDbTransaction)
                _packrunGroup.AddNew()
            End If
            With _packrunGroup
                If CInt(.ID) <> PackrunGroupId Then
                    If PackrunGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackrunGroupId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the throw, so the next call starts with
                            ' a new instance rather than the one whose open failed.
                            _packrunGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunGroup
        End Get
    End Property

    ''' <summary>
    ''' The row default for this column is 0 rather than -1.
    ''' </summary>
    <DisplayName("Payment Run")>
    <RadPropertyKey("[dbo].[PackrunGroupProductRate]", "PaymentRunID")>
    <Required(ErrorMessage:="Payment Run is required")>
    <UIHint("DDLPaymentRuns")>
    <RadListFilter(True, 0)>
    Public Property PaymentRunId As Integer
        Get
            Return mDataRow("PaymentRunID")
        End Get
        Set(value As Integer)
            mDataRow("PaymentRunID") = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy pattern as PackrunGroup, keyed on PaymentRunId. Because this column
    ''' defaults to 0, an unset payment run goes down the OpenRecord path whenever the cached ID is
    ''' not 0.
    ''' </summary>
    Public ReadOnly Property PaymentRun As PaymentRun
        Get
            If _paymentRun Is Nothing Then
                _paymentRun = New PaymentRun(mSysArgs, mDbTransaction)
                _paymentRun.AddNew()
            End If
            With _paymentRun
                If CInt(.ID) <> PaymentRunId Then
                    If PaymentRunId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PaymentRunId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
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
    <RadPropertyKey("[dbo].[PackrunGroupProductRate]", "ProductID")>
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilter(True, 0)>
    Public Property ProductId As Integer
        Get
            Return mDataRow("ProductID")
        End Get
        Set(value As Integer)
            mDataRow("ProductID") = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same lazy pattern, keyed on ProductId, whose unset value -1 blanks the cached
    ''' product.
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
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' Stored as a Decimal. ValidateRecord rejects 0, so a zero rate cannot be saved on the local
    ''' path.
    ''' </summary>
    <DisplayName("Rate")>
    <RadPropertyKey("[dbo].[PackrunGroupProductRate]", "Rate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Rate is required")>
    Public Property Rate As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(value As Decimal)
            mDataRow("Rate") = value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete marker, where Constants.EmptyDateValue means not deleted. The format shows day,
    ''' month and a two-digit year.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PackrunGroupProductRate]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return (mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is its minimum value. It is changed to EmptyDateValue so that
            ' both ways of saying "not deleted" end up as the same stored value.
            If value = Nothing Then value = Constants.EmptyDateValue
            ' RecordIsDeleted follows the stored value: Nothing or EmptyDateValue leaves it False,
            ' and any other date sets it True.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. AddNew stamps it from the local clock, but the insert column list leaves it out,
    ''' so a reopened row shows whatever the database holds. A DBNull column reads as Nothing, the
    ''' minimum Date.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PackrunGroupProductRate]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return (Nothing)
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version for optimistic concurrency. Its value is sent into the UPDATE's WHERE clause and
    ''' is replaced from the output parameter after each successful insert or update; DBNull reads
    ''' as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PackrunGroupProductRate]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value() As Byte)
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


#End Region

#Region " Object Methods "

    ''' <summary>
    ''' Replaces mDataRow with a new row that carries the column defaults from mDataTableInit, so
    ''' all earlier values are dropped. Setting OldId to 0 and mbIsNew to True makes the next
    ''' SaveRecord insert.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' CreatedDateTime has no column default, so it is set here; DeletedDate is written
        ' explicitly as the not-deleted marker.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but zeroes the key and OldId and marks the object new,
    ''' so the next save inserts a copy. The held ConcurTimeStamp stays in the row, but an insert
    ''' only reads the timestamp back as output.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PackrunGroupProductRateID") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks existence by primary key alone. A DBNull value returns False immediately.
    ''' ClearFilterParameters discards what the FilterArguments constructor registered before the ID
    ''' condition is added.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Fills the caller's row for exactly the eight FieldNames columns, using a blank row from a
    ''' throwaway instance as the source of default values.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dataRowEmptyBO As DataRow = New PackrunGroupProductRate(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dataRowEmptyBO, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Shadows the base name to fix the key type to Integer.
    ''' </summary>
    Public Shadows Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same list, in the same order, as FieldNames.ToArray, which matches the columns
    ''' created in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Refuses an ID of 0 before touching the database. CInt also turns Nothing into 0 and throws
    ''' for values it cannot convert. Any other ID is opened through an ID-only filter, built the
    ''' same way as in RecordExists.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overloads Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the current row. Web and API clients hand the whole object to the provider and skip
    ''' the local validation. Every other client validates, writes with an optimistic concurrency
    ''' check, and then refreshes the key and timestamp from output parameters. addRec or editRec is
    ''' chosen from mbIsNew up front, because mbIsNew is cleared once an insert succeeds.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim saveMethodResult As IMethodResult = New MethodResult
        Dim zalbeRex As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            zalbeRex = IObjectEvents.zalbeRexAction.addRec
        Else
            zalbeRex = IObjectEvents.zalbeRexAction.editRec
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.xWeb, ISystemArguments.ClientTypeIndex.xAPI
                Dim result As New MethodResult
                ' ErrorMessage is passed in so the provider can fill it on failure; events are
                ' broadcast only after the provider reports a successful save.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(zalbeRex, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                ' Reset on every local attempt and set again only when the write matches no row.
                ReOpenRequired = False

                ' Field checks run first and the database timestamp check appends to the same
                ' list, so the caller sees every problem in one result.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' Validation has already run by this point, so an unchanged row with invalid
                ' fields still fails. An unchanged valid row returns Success without a database
                ' round trip.
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' mbIsNew chooses between the insert and update SQL, and the same value sets
                    ' the direction of the timestamp parameter.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    Dim rowsFound As Integer
                    rowsFound = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    ' Zero rows means the UPDATE found no row with both OldId and the held
                    ' ConcurTimeStamp: either the row is gone or its timestamp has changed.
                    ' ReOpenRequired tells the caller to reload before trying again.
                    If rowsFound = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    Else
                        If mbIsNew Then
                            ' Only inserts read ReturnId here. On an update it just echoes
                            ' WhereId, and the key is already in the row.
                            mDataRow("PackrunGroupProductRateID") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If
                        Dim concurParamName As String = "ConcurTimeStamp"
                        If concurParamName.Length > 0 Then
                            ' The refreshed timestamp has to be stored, or the next update would
                            ' send the old value and match no row.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, concurParamName)
                        End If

                        ' The audit runs before AcceptChanges, while the row still holds its
                        ' pending changes.
                        SaveRecordAudit(zalbeRex)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(zalbeRex, ID)
                        End If
                        ' OldId now holds the saved key, so a later update's WHERE clause targets
                        ' this row.
                        OldId = ID
                        mbIsNew = False
                        saveMethodResult.Result = IMethodResult.MethodResultStatus.Success
                    End If

                Catch ex As Exception
                    ' Any exception, database errors included, comes back as a failed result
                    ' instead of being rethrown.
                    saveMethodResult = New MethodResult("Error Saving Packrun Group Product Rate", ex)
                End Try

                Return saveMethodResult

        End Select

    End Function

    ''' <summary>
    ''' Reconciles checked and unchecked values against this table's primary keys. On the local
    ''' path, each checked value with no row of that ID gets a new row, saved without broadcasting.
    ''' Each unchecked value that still has a row is deleted through a filter, with EnforceDelete
    ''' set. The first failing save or delete is returned at once and ends the loop. Elements are
    ''' converted to Integer, so a non-numeric value throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.xWeb, ISystemArguments.ClientTypeIndex.xAPI
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Dim parentIdValue As Integer = parentId
                Dim filterArgs As New FilterArguments()

                With filterArgs
                    For n As Integer = 0 To checkedValues.Length - 1
                        Dim idToAdd As Integer = checkedValues(n)
                        ' The filter is cleared on each pass, so the lookup tests only the current
                        ' ID.
                        .ClearFilterParameters()
                        .Id("=") = idToAdd

                        If Not RecordExists(filterArgs) Then
                            AddNew()

                            ' broadCastEvents is False, so no per-row events are raised during the
                            ' reconcile.
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    'Delete the un-checked values
                    For n As Integer = 0 To unCheckedValues.Length - 1
                        Dim idToRemove As Integer = unCheckedValues(n)
                        .ClearFilterParameters()
                        .Id("=") = idToRemove

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is the flag that GetDeleteFilterArguments and
                            ' DeleteRecord read in this class.
                            EnforceDelete = True

                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The insert-or-update choice follows mbIsNew, while the parameter directions follow
    ''' bIsInsert; SaveRecord passes mbIsNew for both, so the two always agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' Then add the parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSQL As New StringBuilder
        sSQL.Append("INSERT INTO [dbo].[PackrunGroupProductRate](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", PaymentRunID")
        sSQL.Append(", ProductID")
        sSQL.Append(", Rate")
        sSQL.Append(", DeletedDate")

        sSQL.Append(") VALUES(")
        ' Placeholder names have to match the parameter names added in
        ' SaveRecordDbCommandCreateAddParameters, or the command fails at execution.
        sSQL.Append(" @PackrunGroupID")
        sSQL.Append(", @PaymentRunID")
        sSQL.Append(", @ProductID")
        sSQL.Append(", @Rate")
        sSQL.Append(", @DeletedDate")
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunGroupProductRate] WHERE PackrunGroupProductRateID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSQL.ToString())
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause needs both the original key
    ''' and the held timestamp, so a stale timestamp updates nothing. The trailing SELECT returns
    ''' the key and the new timestamp through the same parameters the insert uses, so SaveRecord
    ''' reads both kinds of save the same way.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sSQL As New StringBuilder
        sSQL.Append("UPDATE [dbo].[PackrunGroupProductRate] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE PackrunGroupProductRateID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunGroupProductRate] WHERE PackrunGroupProductRateID=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)

        ' Next add the where clause parameters
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds the five column values under the names the SQL uses, then the timestamp and ReturnId
    ''' parameters. The command is cast to SqlCommand to add a fixed-size binary parameter, so a
    ''' command from another provider would throw InvalidCastException here.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackrunGroupId)
        myDb.AddInParameter(myDbCommand, "PaymentRunID", DbType.Int32, PaymentRunId)
        myDb.AddInParameter(myDbCommand, "ProductID", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        Dim pConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no old timestamp to send, so the parameter only carries the new one back.
        ' An update sends the held value into the WHERE clause and receives the new value.
        If bIsInsert Then
            pConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            pConcurTimeStamp.Direction = ParameterDirection.InputOutput
            pConcurTimeStamp.Value = ConcurTimeStamp
        End If

        ' Filled by the trailing SELECT of either statement and read by SaveRecord only after an
        ' insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks only for missing values and never queries the database; each result is keyed by its
    ''' column name.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Nothing compares as 0 for an Integer, and -1 is the unset column default, so both
        ' fail this check.
        If PackrunGroupId = Nothing OrElse PackrunGroupId = -1 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun Group must be specified."))
        End If

        ' PaymentRunID defaults to 0, and this Nothing check catches that default.
        If PaymentRunId = Nothing Then
            errors.Add(New ValidateRecordResult("PaymentRunID", "Payment Run must be specified."))
        End If

        If ProductId = Nothing OrElse ProductId = -1 Then
            errors.Add(New ValidateRecordResult("ProductID", "Product must be specified."))
        End If

        ' Decimal Nothing is 0, so a rate of 0.00 fails with the same message as an unset rate.
        If Rate = Nothing Then
            errors.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Overridable, so a subclass can add other database-backed checks to the same error list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId plus the held ConcurTimeStamp and hands the comparison to the
    ''' filter-argument overload. OldId is used because it is the key the UPDATE will target.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Hard-deletes one row by key. The up-front test is Equals against an Integer 0, so a boxed 0
    ''' of another numeric type gets past it and is then refused by OpenRecord instead.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " record where PackrunGroupProductRateID has not been specified.")
        End If

        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.xWeb, ISystemArguments.ClientTypeIndex.xAPI
                result = New MethodResult
                ' EnforceDelete and ignoreWarnings are both passed on; events are broadcast only
                ' after the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delRec, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Try
                    ' Opening first loads DeletedDate and leaves this object holding the row that
                    ' is about to be deleted.
                    result = OpenRecord(value)
                    ' A row whose DeletedDate is before the server date counts as already gone.
                    ' With EnforceDelete off, Success is returned and no DELETE is issued. For
                    ' example, a row soft-deleted before the server date with EnforceDelete False
                    ' stays in the table.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Passes True for ignoreWarnings, so only an error from DeleteRecordOK stops
                    ' the delete.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Children are removed before the row itself; this class's DeleteChildren has
                    ' none and returns Success.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    ' The DELETE uses an ID-only filter built the same way as in OpenRecord.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    ' RecordIsDeleted and the audit entry are set only after the DELETE returns
                    ' without an exception.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delRec, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, such as a row elsewhere still
                    ' referring to this one. It is turned into the message from
                    ' CreateForeignKeyConstraintErrorMessage, and all other errors get the generic
                    ' text.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Packrun Group Product Rate' Record: " & ex.Message, ex)
                End Try

        End Select
    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. The provider path fills ErrorMessage and
    ''' WarningMessage. The local path starts from a Fail result and returns it early if it carries
    ''' an error. It returns Success at once when warnings are ignored, returns the result if it
    ''' carries a warning, and otherwise switches it to Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.xWeb, ISystemArguments.ClientTypeIndex.xAPI
                Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

            Case Else
                Dim sOtherTables As String
                Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)
                sOtherTables = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    'if Error Message has been set then return it
                    Return result
                End If

                If ignoreWarnings Then
                    'Only pick up the Error Message, as the Warning message can be ignored.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                'If this point has been reached then the DeleteRecord can proceed
                result.Result = IMethodResult.MethodResultStatus.Success
                Return result

        End Select
    End Function

    ''' <summary>
    ''' Delegates to the base implementation and hands it a new instance built from mSysArgs.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New PackrunGroupProductRate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes through a new FilterArguments that has no condition beyond what its constructor
    ''' registers; events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This class has no child tables, so the method returns Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packrun Group Product Rate", ex)
        End Try

    End Function

    ''' <summary>
    ''' Starting point for each foreign-key delete. With EnforceDelete set, the parameters
    ''' registered by the constructor are cleared, so the delete is not narrowed by deleted date;
    ''' otherwise they stay in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every rate for one packrun group through the base filter delete.
    ''' </summary>
    Public Function DeleteRecordsByPackrunGroupId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackrunGroupId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every rate for one payment run, starting from the same arguments as the group
    ''' delete.
    ''' </summary>
    Public Function DeleteRecordsByPaymentRunId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentRunId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every rate for one product, starting from the same arguments as the group delete.
    ''' </summary>
    Public Function DeleteRecordsByProductId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Restores a soft-deleted row through a separate instance, so this object's own row is left as
    ''' it was. The old DeletedDate minus one minute is passed to ReActivateChildRecords; for
    ''' example, a row deleted at 10:30 passes 10:29. Failures to open or save the row come out as
    ''' ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            'No deleted date so can not Re-activate.
            Exit Sub
        End If

        'Get the record to be re-activated.
        Dim recordToReActivate As New PackrunGroupProductRate(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = recordToReActivate.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        Dim originalDeletedDate As Date = recordToReActivate.DeletedDate.AddMinutes(-1)

        'Re-activate the record.
        recordToReActivate.DeletedDate = Constants.EmptyDateValue
        result = recordToReActivate.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' This class has no child tables, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region " Fetching Function - optionally Overloaded "

    ''' <summary>
    ''' Fetches every row that matches a new FilterArguments, including the default deleted-date
    ''' parameter.
    ''' </summary>
    Public Function PackrunGroupProductRates() As IQueryable(Of PackrunGroupProductRate)
        Return PackrunGroupProductRates(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-row SELECT with no ORDER BY and wraps each returned row in its own instance
    ''' that shares this object's transaction. The IQueryable sits over an in-memory array, so any
    ''' further LINQ runs in memory, not as SQL.
    ''' </summary>
    Private Function PackrunGroupProductRates(filterArgs As IFilterArguments) As IQueryable(Of PackrunGroupProductRate)
        Dim records As New List(Of PackrunGroupProductRate)
        Dim sSelect As String = "SELECT  PackrunGroupProductRateID, PackrunGroupID, PaymentRunID, ProductID, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunGroupProductRate]"
        Dim sOrderBy As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim record As PackrunGroupProductRate
        For Each row As DataRow In datTable.Rows
            record = New PackrunGroupProductRate(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next
        Return records.ToArray.AsQueryable
    End Function
#End Region

#Region " Fetching Function - optionally Overloaded "

    ''' <summary>
    ''' The list shows the key and the raw PackrunGroupID under the caption Packrun Group, not the
    ''' group's description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunGroupProductRateID, PackrunGroupID As [Packrun Group] FROM [dbo].[PackrunGroupProductRate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunGroupID"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported locally; any other value throws before the
    ''' SQL is built. The WHERE text comes from the filter arguments.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.xWeb, ISystemArguments.ClientTypeIndex.xAPI
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sSelect, sOrderBy, sGroupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Dim dat As DataTable
                Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
                    dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
                Return dat

        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps rates whose packrun group row is missing, showing a null
    ''' description, and the list is sorted by that description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sSelect, sOrderBy, sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSelect = "SELECT  [dbo].[PackrunGroupProductRate].PackrunGroupProductRateID As [ID], [dbo].[PackrunGroup].PackrunGroupDescription AS [Packrun Group] FROM [dbo].[PackrunGroupProductRate] " _
                       & " LEFT OUTER JOIN [dbo].[PackrunGroup] ON [dbo].[PackrunGroupProductRate].PackrunGroupID = [dbo].[PackrunGroup].PackrunGroupID"

                sOrderBy = " ORDER BY dbo.PackrunGroup.PackrunGroupDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)

    End Function

    ''' <summary>
    ''' Compares the row against datTable on the names returned by GetMappedFieldNames, starting
    ''' from an empty array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim sMappedFieldNames() As String = {}
        sMappedFieldNames = GetMappedFieldNames(sMappedFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, sMappedFieldNames)
    End Function

    ''' <summary>
    ''' Requests no ordering of its own.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBy As String = String.Empty
        Return FetchList(filterArgs, sOrderBy)
    End Function

    ''' <summary>
    ''' Nothing becomes a new FilterArguments. The INNER JOINs drop any rate whose packrun group or
    ''' product row is missing, and the payment run appears only as its ID. orderBySql is passed
    ''' through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sSelect, sWhere, sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sSelect = "SELECT [dbo].[PackrunGroupProductRate].PackrunGroupProductRateID AS [ID], [dbo].[PackrunGroup].PackrunGroupID, [dbo].[PackrunGroup].PackrunGroupDescription AS [Packrun Group], [dbo].[PackrunGroupProductRate].PaymentRunID AS [Payment Run], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[PackrunGroupProductRate].Rate AS [Rate], [dbo].[PackrunGroupProductRate].DeletedDate AS [Deleted Date], [dbo].[PackrunGroupProductRate].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunGroupProductRate] " _
                       & " INNER JOIN dbo.[PackrunGroup] ON [dbo].[PackrunGroupProductRate].[PackrunGroupID] = dbo.[PackrunGroup].[PackrunGroupID]" _
                       & " INNER JOIN dbo.[Product] ON [dbo].[PackrunGroupProductRate].[ProductID] = dbo.[Product].[ProductId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sGroupBy)
    End Function

    ''' <summary>
    ''' Locally, no fetch name is recognised, so every call throws; only the provider path can
    ''' return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.xWeb, ISystemArguments.ClientTypeIndex.xAPI
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Locally, every method name is unknown: errmsg is filled and False is returned without
    ''' throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.xWeb, ISystemArguments.ClientTypeIndex.xAPI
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
    ''' Same behaviour as the string overload, for DataSet payloads.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.xWeb, ISystemArguments.ClientTypeIndex.xAPI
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
    ''' Passes Nothing instead of a new FilterArguments, so this call never gets the constructor's
    ''' default deleted-date parameter.
    ''' </summary>
    Public Function ListAsPackrunGroupProductRates() As List(Of PackrunGroupProductRate)
        Return ListAsPackrunGroupProductRates(Nothing)
    End Function

    ''' <summary>
    ''' Uses the same query and row wrapping as PackrunGroupProductRates but returns a List.
    ''' </summary>
    Private Function ListAsPackrunGroupProductRates(filterArgs As IFilterArguments) As List(Of PackrunGroupProductRate)
        Dim records As New List(Of PackrunGroupProductRate)
        Dim sSelect As String = "SELECT  PackrunGroupProductRateID, PackrunGroupID, PaymentRunID, ProductID, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunGroupProductRate]"
        Dim sOrderBy As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim record As PackrunGroupProductRate
        For Each row As DataRow In datTable.Rows
            record = New PackrunGroupProductRate(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next
        Return records
    End Function
    ''' <summary>
    ''' Combines a DeletedDate &gt;= deletedDate condition with the group key, so only rows whose
    ''' DeletedDate is on or after the given date and whose group matches are returned.
    ''' </summary>
    Public Function PackrunGroupProductRatesByPackrunGroupId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunGroupProductRate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunGroupId("=") = value
        Return PackrunGroupProductRates(filterArgs)
    End Function

    ''' <summary>
    ''' Same conditions as the group query, run through ListAsDataTable, so web and API clients
    ''' still go through the provider.
    ''' </summary>
    Public Function ListAsDataTableByPackrunGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunGroupId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same conditions as the group query, returned as a List.
    ''' </summary>
    Public Function ListAsPackrunGroupProductRatesByPackrunGroupId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunGroupProductRate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunGroupId("=") = value
        Return ListAsPackrunGroupProductRates(filterArgs)
    End Function

    ''' <summary>
    ''' Same conditions as the group query, producing the description-sorted combo list.
    ''' </summary>
    Public Function FetchListForComboControlByPackrunGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunGroupId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Combines the DeletedDate &gt;= condition with the payment run key.
    ''' </summary>
    Public Function PackrunGroupProductRatesByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunGroupProductRate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId("=") = value
        Return PackrunGroupProductRates(filterArgs)
    End Function

    ''' <summary>
    ''' Payment run conditions, run through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Payment run conditions, returned as a List.
    ''' </summary>
    Public Function ListAsPackrunGroupProductRatesByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunGroupProductRate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId("=") = value
        Return ListAsPackrunGroupProductRates(filterArgs)
    End Function

    ''' <summary>
    ''' Payment run conditions, producing the combo list.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Combines the DeletedDate &gt;= condition with the product key.
    ''' </summary>
    Public Function PackrunGroupProductRatesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunGroupProductRate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return PackrunGroupProductRates(filterArgs)
    End Function

    ''' <summary>
    ''' Product conditions, run through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Product conditions, returned as a List.
    ''' </summary>
    Public Function ListAsPackrunGroupProductRatesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunGroupProductRate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsPackrunGroupProductRates(filterArgs)
    End Function

    ''' <summary>
    ''' Product conditions, producing the combo list.
    ''' </summary>
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Filters on deletion date alone, keeping rows whose DeletedDate is on or after value.
    ''' </summary>
    Public Function PackrunGroupProductRatesByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunGroupProductRate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PackrunGroupProductRates(filterArgs)
    End Function

    ''' <summary>
    ''' Deletion-date condition, run through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Deletion-date condition, returned as a List.
    ''' </summary>
    Public Function ListAsPackrunGroupProductRatesByDeletedDate(ByVal value As Date) As List(Of PackrunGroupProductRate)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackrunGroupProductRates(filterArgs)
    End Function

    ''' <summary>
    ''' Deletion-date condition, producing the combo list.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts the rows the group query would return, using the same two conditions.
    ''' </summary>
    Public Function RecordCountByPackrunGroupId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunGroupId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts by payment run, using the same two conditions.
    ''' </summary>
    Public Function RecordCountByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentRunId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts by product, using the same two conditions.
    ''' </summary>
    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts by deletion date alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Performance Optimized FilterArguments for Fetches. "
    ''' <summary>
    ''' Typed filter builder. Each property stores a condition keyed by TABLE_NAME and a column,
    ''' with the optional arithOperator choosing the comparison. CreateWhereFromArrayList and
    ''' CreateCommand turn the stored set into SQL.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The getter ignores arithOperator and reads back through GetFilterValue with 0 as its
        ''' default argument.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunGroupProductRateID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunGroupProductRateID", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as its column, so it follows any change to that constant.
        ''' </summary>
        Public Property PackrunGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentRunID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentRunID", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Rate conditions use DbType.Decimal, the same type as the insert and update parameter.
        ''' </summary>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every By helper in this class sets this property with the &gt;= operator.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on CreatedDateTime the same way.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary condition that IsTimeStampCurrent uses to match the held row version.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new instance starts with the default deleted-date parameter, which is why the ID
        ''' lookups call ClearFilterParameters first.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
    ''' <summary>
    ''' Column-name constants; Id and PackrunGroupProductRateId both name the key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PackrunGroupProductRateID"
        Public Const PackrunGroupProductRateId As String = "PackrunGroupProductRateID"
        Public Const PackrunGroupId As String = "PackrunGroupID"
        Public Const PaymentRunId As String = "PaymentRunID"
        Public Const ProductId As String = "ProductID"
        Public Const Rate As String = "Rate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same SELECT text as GetOpenRecordSelect and the two row-fetch helpers; all of them list
        ''' the same eight columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunGroupProductRateID, PackrunGroupID, PaymentRunID, ProductID, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunGroupProductRate]"

        ''' <summary>
        ''' Returns the eight columns in the order mDataTableInit creates them; the key appears
        ''' once, as PackrunGroupProductRateId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PackrunGroupProductRateId, PackrunGroupId, PaymentRunId, ProductId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
#End Region

#Region " Overridden Class Methods "


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Related instances in this class are created through this overload so they share the caller's
    ''' transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup, then sets the caption used in messages and marks the class as
    ''' soft-deleting through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PackrunGroupProductRateID, PackrunGroupID, PaymentRunID, ProductID, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunGroupProductRate]"
    End Function

    ''' <summary>
    ''' Dictionary view of the row. The setter creates a row first if there is none and copies the
    ''' values in. It then sets OldId from ID so the next update targets that key, sets mbIsNew when
    ''' the key is 0, and sets RecordIsDeleted from DeletedDate. For example, a dictionary with key
    ''' 42 makes the next save an update of row 42.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("PackrunGroupProductRateID")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns and the defaults that AddNew rows start from: key 0,
    ''' PackrunGroupID and ProductID -1, PaymentRunID and Rate 0. Each required field therefore
    ''' fails ValidateRecord until it is set. CreatedDateTime has no default and stays DBNull until
    ''' AddNew or a load fills it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("PackrunGroupProductRateID", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("PackrunGroupID", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("PaymentRunID", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("ProductID", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("Rate", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            ' A new row holds no timestamp, which the ConcurTimeStamp getter reports as Nothing,
            ' until an insert returns one.
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

End Class
