Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Product Recall
''' </summary>
''' <remarks>
''' </remarks>
<DataContract()>
Public Class ProductRecall
    Inherits BaseBusinessClass
    ' Constants to reference key  information about this class
    Public Const DISPLAY_FIELDNAME As String = "ProductIssueLineId"
    ''' <summary>
    ''' Also used as ClassNameAsWords in messages, which NewCommon sets.
    ''' </summary>
    Public Const ClassNameToText As String = "Product Recall"
    Public Const TABLE_NAME As String = "[dbo].[ProductRecall]"
    ' Used when saving or deleting records using business rules
    Public SkipDbUniquesness As Boolean
    ' Defined centrally here in case we decide to change the default message.
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT ProductRecallId, ProductIssueLineId As [Product Issue Line] FROM [dbo].[ProductRecall]"
    ''' <summary>
    ''' Sorts by the numeric issue line id, not by any description.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductIssueLineId"
    ' Methods & Properties
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments

    End Function

    ''' <summary>
    ''' This gets the 'true' fieldname to use in an order by clause for queries.
    ''' You can use this to ensure the property does actually exist, e.g. PrimaryKey.ID or ClassName.NameProperty.
    ''' If this fails then your refactoring has failed to update a dependancy in the .aspx
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns>This becomes the order by field name</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Maps a property name to its column for use in order by and filter expressions. Any
        ' property not listed, including a newly added one, throws NotSupportedException until
        ' it gets a case here. The DISPLAY_FIELDNAME case works because the constant equals
        ' the property name ProductIssueLineId.
        Select Case m.Name
            Case "ID"
                Return "ProductRecallId"
            Case ProductRecall.DISPLAY_FIELDNAME
                Return ProductRecall.DISPLAY_FIELDNAME
            Case "InwardsReceiptId"
                Return "InwardsReceiptId"
            Case "FinalRecall"
                Return "FinalRecall"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ProductId"
                Return "ProductId"
            Case "PalletTypeId"
                Return "PalletTypeId"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get

            ' Set to True to enable using a Generic UI to access this class

            Return False

        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription

    End Function
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder

            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            ' The description is only the issue line id, which is -1 on a record with no link
            ' set.
            sb.Append(ProductIssueLineId.ToString)


            Return sb.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ProductRecallId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get

            Return "ProductRecallId"

        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get

            Return ProductRecall.DISPLAY_FIELDNAME

        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
        Get

            Return ProductRecall.TABLE_NAME

        End Get
    End Property
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    Public Overrides Property ID() As Object
        Get
            ' An unsaved or cleared key reads as 0, never as DBNull.
            If IsDBNull(mDataRow("ProductRecallId")) Then
                Return 0
            End If
            Return mDataRow("ProductRecallId")
        End Get
        Set(ByVal value As Object)

            ' Nothing and DBNull both store DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ProductRecallId") = System.DBNull.Value
            Else
                mDataRow("ProductRecallId") = value
            End If

        End Set
    End Property
    <DisplayName("Product Issue Line")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Product Issue Line is required")>
    <UIHint("DDLProductIssueLines")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProductIssueLineId As Integer
        Get
            Return mDataRow(ProductRecall.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(ProductRecall.DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Private _productIssueLine As ProductIssueLine
    Public ReadOnly Property ProductIssueLine As ProductIssueLine
        Get
            ' One cached instance per recall. It is created with this object's transaction.
            If _productIssueLine Is Nothing Then
                _productIssueLine = New ProductIssueLine(mSysArgs, mDbTransaction)
                _productIssueLine.AddNew()  ' Set defaults
            End If
            With _productIssueLine
                ' The cache is reloaded only when the stored id no longer matches the cached
                ' record's ID, so repeated reads of the same link cost one lookup.
                If CInt(.ID) <> ProductIssueLineId Then
                    If ProductIssueLineId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductIssueLineId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next read starts
                            ' from a fresh instance instead of one whose open failed.
                            _productIssueLine = Nothing
                            Throw New ApplicationException( _
                                "Unable to open " & .ClassNameAsWords & " record. " _
                                & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productIssueLine
        End Get
    End Property
    <DisplayName("Inwards Receipt")>
    <RadPropertyKey(TABLE_NAME, "InwardsReceiptId")>
    <Required(ErrorMessage:="Inwards Receipt is required")>
    <UIHint("DDLInwardsReceipts")>
    <RadListFilterAttribute(True, 0)>
    Public Property InwardsReceiptId As Integer
        Get
            Return mDataRow("InwardsReceiptId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("InwardsReceiptId") = value
        End Set
    End Property

    Private _inwardsReceipt As InwardsReceipt
    Public ReadOnly Property InwardsReceipt As InwardsReceipt
        Get
            ' Same caching and reload rules as ProductIssueLine, keyed on InwardsReceiptId.
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()  ' Set defaults
            End If
            With _inwardsReceipt
                If CInt(.ID) <> InwardsReceiptId Then
                    If InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(InwardsReceiptId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _inwardsReceipt = Nothing
                            Throw New ApplicationException( _
                                "Unable to open " & .ClassNameAsWords & " record. " _
                                & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property
    <DisplayName("Final Recall")>
    <RadPropertyKey(TABLE_NAME, "FinalRecall")>
    <UIHint("CheckBox")>
    Public Property FinalRecall As Boolean
        Get
            Return mDataRow("FinalRecall")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("FinalRecall") = value
        End Set
    End Property
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Nothing becomes EmptyDateValue, the value that marks a record as active.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted follows the date. Any date other than EmptyDateValue marks the
            ' record deleted, and setting EmptyDateValue marks it active again, which
            ' ReActivateRecord relies on.
            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            End If
            Return mDataRow("CreatedDateTime")
        End Get
    End Property
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull reads as Nothing. A new record has no stamp until its first save.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    <DisplayName("Product")>
    <RadPropertyKey(TABLE_NAME, "ProductId")>
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProductId As Integer
        Get
            Return mDataRow("ProductId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductId") = value
        End Set
    End Property

    Private _product As Product
    Public ReadOnly Property Product As Product
        Get
            ' Same caching and reload rules as ProductIssueLine, keyed on ProductId.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()  ' Set defaults
            End If
            With _product
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New ApplicationException( _
                                "Unable to open " & .ClassNameAsWords & " record. " _
                                & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property
    <DisplayName("Pallet Type")>
    <RadPropertyKey(TABLE_NAME, "PalletTypeId")>
    <Required(ErrorMessage:="Pallet Type is required")>
    <UIHint("DDLPalletTypes")>
    <RadListFilterAttribute(True, 0)>
    Public Property PalletTypeId As Integer
        Get
            Return mDataRow("PalletTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletTypeId") = value
        End Set
    End Property

    Private _palletType As PalletType
    Public ReadOnly Property PalletType As PalletType
        Get
            ' Same caching and reload rules as ProductIssueLine, keyed on PalletTypeId.
            If _palletType Is Nothing Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()  ' Set defaults
            End If
            With _palletType
                If CInt(.ID) <> PalletTypeId Then
                    If PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PalletTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletType = Nothing
                            Throw New ApplicationException( _
                                "Unable to open " & .ClassNameAsWords & " record. " _
                                & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletType
        End Get
    End Property
    Public Overrides Sub AddNew()

        ' OldId 0 together with mbIsNew True makes the next save an INSERT.
        mbIsNew = True
        OldId = 0
        ' Reset base property
        RecordIsDeleted = False
        ' Add blank line of data
        mDataRow = CreateDataRow()

        ' Set locally for display only. The INSERT column list leaves CreatedDateTime out, so
        ' the insert never writes this local time.
        mDataRow("CreatedDateTime") = Date.Now

        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    Public Overrides Sub Clone()

        ' Keeps every field value but drops the key, so the next save inserts a copy. The old
        ' stamp is not sent, because an insert makes the stamp parameter output only.
        mbIsNew = True
        OldId = 0
        mDataRow("ProductRecallId") = 0

    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' A DBNull key returns False without querying.
        If IsDBNull(value) Then
            Return False
        End If

        RecordExists = False
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Clearing first removes the default DeletedDate parameter, so the lookup matches
            ' the key whether or not the row is deleted.
            .ClearFilterParameters()
            .Id("=") = value
            RecordExists = Me.RecordExists(filterArgs)
        End With

    End Function
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim temp As DataRow
        ' NewRow on a fresh instance's table fills each column with its DefaultValue, so the
        ' template carries the defaults set in mDataTableInit.
        temp = New ProductRecall(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, temp, FieldNames.ToArray)
    End Sub
    Public Shadows Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function
    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt throws on a value that cannot convert. A zero key returns Failure instead of
        ' querying.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
            OpenRecord = Me.OpenRecordByFilterArguments(filterArgs)
        End With

    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function
    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim errors As List(Of IValidateRecordResult)
        Dim methodResult As IMethodResult = New MethodResult

        ' Decided before the save because mbIsNew is cleared once the insert succeeds. The
        ' audit entry and the broadcast both need the action as it was before the save.
        Dim softAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.Insert
        Else
            softAction = IObjectEvents.zalbeRexAction.Updated
        End If

        Select Case mSysArgs.ClientType
            ' Windows and web clients hand the whole save to the data provider. No local
            ' validation, audit or stamp handling happens on this branch, and events go out
            ' only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient

                ' Do this so that we can insert business logic processing here.

                Dim result2 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result2.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(softAction, ID)
                    End If
                    result2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result2.Result = IMethodResult.MethodResultStatus.UnknownError
                End If
                ' A provider failure comes back as UnknownError with the provider's message.
                ' It is not reported separately as a concurrency error.
                Return result2

            Case Else ' In process

                ' Cleared first so that a flag left by an earlier concurrency failure does not
                ' survive a later success or validation failure.
                ReOpenRequired = False

                ' Additional validation
                errors = ValidateRecord()
                ' Database checks add to the same list as the field checks, so one result
                ' carries every problem. The stamp check runs before HasChanges is tested, so
                ' an unchanged but stale record still fails here.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns success with no SQL, no audit entry and no
                ' broadcast.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try

                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows means the key or the stamp no longer matched. ReOpenRequired
                    ' tells the caller to reload before trying again. The row, OldId and
                    ' mbIsNew are left as they were.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    ' Get the automatically assigned record ID
                    If mbIsNew Then
                        ' Only an insert gets a key assigned by the database. An update keeps
                        ' its existing key.
                        mDataRow("ProductRecallId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' Get the ConcurTimeStamp (This is automatically assigned by SQL server)
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Runs on both insert and update. The row must hold the new stamp, or
                        ' the next update's WHERE clause would match nothing and report a
                        ' concurrency error.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' WE MUST DO THIS MANUALLY - FOR NOW
                    SaveRecordAudit(softAction)

                    ' This is required to commit the record locally.
                    mDataRow.AcceptChanges()

                    ' Send Event
                    If broadCastEvents Then
                        Broadcast(softAction, ID)
                    End If

                    ' The next save's UPDATE and stamp check both filter on OldId, so OldId
                    ' must follow the key just assigned.
                    OldId = ID
                    ' Reset the flag to ensure we only ever insert once - refer Save method
                    mbIsNew = False

                    methodResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception

                    ' On an exception, mbIsNew and OldId keep their old values and the row
                    ' keeps its pending changes. A retry after a failed insert therefore
                    ' inserts again.
                    methodResult = New MethodResult("Error Saving Product Recall", ex)

                End Try

                Return methodResult

        End Select

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
                                                  ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient

                ' Do this so that we can insert business logic processing here.

                Dim result As New MethodResult
                ' On this branch the provider applies both the checked and the unchecked
                ' values in a single call.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues,
                                                                unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnknownError
                End If
                Return result

            Case Else

                Dim result As IMethodResult
                ' CInt throws if parentId cannot be converted, before any record is touched.
                Dim parentIdAsInt As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments

                With filterArgs

                    For Each checkId As Integer In checkedValues
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next checkId

                    For Each unCheckId As Integer In unCheckedValues
                        .ClearFilterParameters()
                        .Id("=") = unCheckId
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next unCheckId

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        ' The SQL is chosen by mbIsNew, while the stamp parameter's direction is chosen by
        ' bIsInsert. SaveRecord passes mbIsNew for both. If the two ever differed, an insert
        ' would send the stamp as input, or an update would have no stamp to compare.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSql As New StringBuilder
        sSql.Append("INSERT INTO [dbo].[ProductRecall](")
        sSql.Append(ProductRecall.DISPLAY_FIELDNAME)
        sSql.Append(", InwardsReceiptId")
        sSql.Append(", FinalRecall")
        sSql.Append(", DeletedDate")
        sSql.Append(", ProductId")
        sSql.Append(", PalletTypeId")
        sSql.Append(") VALUES(")
        sSql.Append(" @ProductIssueLineId")
        sSql.Append(", @InwardsReceiptId")
        sSql.Append(", @FinalRecall")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @ProductId")
        sSql.Append(", @PalletTypeId")

        ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope, so an
        ' identity generated elsewhere, such as by a trigger, does not end up in ReturnId. The
        ' same SELECT reads back the stamp SQL Server gave the new row. Both values come back
        ' through the output parameters added in SaveRecordDbCommandCreateAddParameters.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductRecall]" _
                    & " WHERE ProductRecallId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sSql As New StringBuilder
        sSql.Append("UPDATE [dbo].[ProductRecall] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        ' The stamp in the WHERE clause makes the UPDATE match no row when another user has
        ' saved since this record was loaded, and SaveRecord reads that zero count as a
        ' concurrency error. WhereId is OldId, the key as loaded, not the current ID.
        sSql.Append(" WHERE ProductRecallId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' Reads back the new stamp so the next save compares against it. This SELECT also runs
        ' when the UPDATE matched nothing, but SaveRecord returns a concurrency error in that
        ' case before it copies the value.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductRecall]" _
                    & " WHERE ProductRecallId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return myDbCommand

    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names must match the @ names in CreateInsertDbCommand and in the SET list
        ' from SaveRecordUpdateSQLGet. The Enterprise Library SQL database adds the @ prefix
        ' when it is missing.
        myDb.AddInParameter(myDbCommand, ProductRecall.DISPLAY_FIELDNAME, System.Data.DbType.Int32, ProductIssueLineId)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", System.Data.DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "FinalRecall", System.Data.DbType.Boolean, FinalRecall)
        ' Sent as DbType.DateTime, whose SQL Server range starts in year 1753. A Date left as
        ' Nothing is year 1, so the DeletedDate setter swaps Nothing for EmptyDateValue before
        ' the value reaches the row.
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ProductId", System.Data.DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "PalletTypeId", System.Data.DbType.Int32, PalletTypeId)
        Dim concurTimeParameter As System.Data.SqlClient.SqlParameter
        ' Added straight onto the SqlCommand, so the Database object must return SqlClient
        ' commands or this cast throws InvalidCastException. On insert the value only comes
        ' out. On update it carries the loaded stamp into the WHERE clause and brings the new
        ' one back.
        concurTimeParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add _
                                ("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            concurTimeParameter.Direction = System.Data.ParameterDirection.Output
        Else
            concurTimeParameter.Direction = System.Data.ParameterDirection.InputOutput
            ' *** We need to add a kludge here to force values to be saved.
            ' Normally sending the record without any changes does not update the database.
            concurTimeParameter.Value = ConcurTimeStamp
        End If
        ' The Int32 output that carries back the key the batch selects into @ReturnId, for
        ' both insert and update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Ensure that the record values entered by the user are consistent.
    ''' </summary>
    ''' <remarks>
    ''' Called by rSave before validation using database is performed.
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If Me.ProductIssueLineId <= 0 Then
            errors.Add(New ValidateRecordResult(ProductRecall.DISPLAY_FIELDNAME, "Product Issue Line must be specified."))
        End If
        If Me.InwardsReceiptId <= 0 Then
            errors.Add(New ValidateRecordResult("InwardsReceiptId", "Inwards Receipt must be specified."))
        End If
        If Me.ProductId <= 0 Then
            errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        End If
        If Me.PalletTypeId <= 0 Then
            errors.Add(New ValidateRecordResult("PalletTypeId", "Pallet Type must be specified."))
        End If

        Return errors

    End Function


    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' Selecting no rows means that there has been no change, so as 
        ' this is the case we don't need to update anyway.

        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Filters on OldId, the key as loaded, the same key the UPDATE uses.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return Me.IsTimeStampCurrent(filterArgs)
        End With

    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Add Delete Constraints
        ' value is the value of the primarykey in the deleterecord
        ' value Is not the proterty ID

        If value.Equals(0) Then
            ' value.Equals(0) matches only a boxed Integer zero. A Long or String zero is a
            ' different value and passes this check.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure,
                                    "Unable to delete " & Me.ClassNameAsWords & " & record where ProductRecallId has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient

                ' Do this so that we can insert business logic processing here.

                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnknownError
                End If
                Return result

            Case Else

                Try

                    ' Open record to check it has not been already deleted
                    result = OpenRecord(value)
                    ' A record whose DeletedDate is already earlier than the server's date
                    ' counts as deleted, and success returns without touching the database
                    ' unless EnforceDelete is set. The comparison uses the server's date, not
                    ' the local clock.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Check if OK to delete record
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    RecordIsDeleted = True ' Set Base class property
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        ' This branch broadcasts the key passed in, as does the provider branch above.
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    ' Good completion return code
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL errors carrying this error code are turned into the shared
                    ' foreign-key message. Every other exception returns its own text.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Product Recall' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Failure, so returning this object unchanged on the error or warning paths
        ' reports failure.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient

                ' Do this so that we can insert business logic processing here.

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else


                Dim className As String = ClassNameAsWords

                ' Precedence: an error always blocks the delete. Otherwise ignoreWarnings lets
                ' it through whatever the warnings say. Otherwise any warning blocks it.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If
                ' A clear result from checking child records
                result.Result = IMethodResult.MethodResultStatus.Success
                Return result

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New ProductRecall(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' EnforceDelete - By default IsDeletable returns true if you pass a filterargs without any filterParameters.
        Dim filterArgs As New FilterArguments()
        ' This filter still holds the default DeletedDate parameter from its constructor.
        ' Events are not broadcast and warnings are not ignored.
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            ' No child records are deleted for this class, so this always reports success.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Product Recall", ex)

        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' With EnforceDelete set, the filter is cleared before the caller adds its key. The
        ' default DeletedDate parameter added by the FilterArguments constructor then does not
        ' narrow the match.
        If EnforceDelete Then
            ' *** Refer notes here - EnforceDelete and IsDeletable
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function
    ''' <summary>
    ''' Delete all records where ProductIssueLineId = the value parameter
    ''' </summary>
    ''' <param name="value">Id of record to delete</param>
    ''' <param name="bBroadCastEvents">You only want to broad cast events when actually deleteing a record.
    ''' The intent here is to delete a group of child records as a result of a parent record being deleted.
    ''' When the parent record type is broadcast then any affected record controls can then take appropriate action.
    ''' Best case is that you recreate the entire master-detail set of records from the database.</param>
    ''' <returns>IMethodResult.ErrorMessage</returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByProductIssueLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductIssueLineId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Delete all records where InwardsReceiptId = the value parameter
    ''' </summary>
    ''' <param name="value">Id of record to delete</param>
    ''' <param name="bBroadCastEvents">You only want to broad cast events when actually deleteing a record.
    ''' The intent here is to delete a group of child records as a result of a parent record being deleted.
    ''' When the parent record type is broadcast then any affected record controls can then take appropriate action.
    ''' Best case is that you recreate the entire master-detail set of records from the database.</param>
    ''' <returns>IMethodResult.ErrorMessage</returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.InwardsReceiptId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Delete all records where ProductId = the value parameter
    ''' </summary>
    ''' <param name="value">Id of record to delete</param>
    ''' <param name="bBroadCastEvents">You only want to broad cast events when actually deleteing a record.
    ''' The intent here is to delete a group of child records as a result of a parent record being deleted.
    ''' When the parent record type is broadcast then any affected record controls can then take appropriate action.
    ''' Best case is that you recreate the entire master-detail set of records from the database.</param>
    ''' <returns>IMethodResult.ErrorMessage</returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Delete all records where PalletTypeId = the value parameter
    ''' </summary>
    ''' <param name="value">Id of record to delete</param>
    ''' <param name="bBroadCastEvents">You only want to broad cast events when actually deleteing a record.
    ''' The intent here is to delete a group of child records as a result of a parent record being deleted.
    ''' When the parent record type is broadcast then any affected record controls can then take appropriate action.
    ''' Best case is that you recreate the entire master-detail set of records from the database.</param>
    ''' <returns>IMethodResult.ErrorMessage</returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPalletTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletTypeId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' Check if we need to do this
        If "DeletedDate".Length = 0 Then
            Return
        End If

        ' Open the record we want to reactivate
        ' Note if called in the context of a form, we need to do this via the DataProvider
        ' so that the user account is associated with the activity

        ' FIRST OPEN THE RECORD DETAIL.

        Dim record As New ProductRecall(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = record.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            ' Failures here are thrown as ApplicationException rather than returned as a
            ' result.
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Save when it was deleted so we can reactivate any child records.

        Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue through the property also clears RecordIsDeleted.
        record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue   ' Flag record as active
        result = record.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' NOW REACTIVATE ANY CHILD RECORDS.

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

    Public Function ProductRecalls() As System.Linq.IQueryable(Of ProductRecall)

        Return ProductRecalls(New FilterArguments)

    End Function
    Private Function ProductRecalls(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of ProductRecall)

        Dim recalls As New List(Of ProductRecall)

        Dim dt As DataTable
        Dim o As ProductRecall

        Dim sqlSelect As String = _
            "SELECT  " _
            & "ProductRecallId, " _
            & "ProductIssueLineId, " _
            & "InwardsReceiptId, " _
            & "FinalRecall, " _
            & "DeletedDate, " _
            & "CreatedDateTime, " _
            & "ConcurTimeStamp, " _
            & "ProductId, " _
            & "PalletTypeId " _
            & "FROM [dbo].[ProductRecall]"

        Dim sqlWhere As String = String.Empty

        ' sqlWhere stays empty. The filter arguments are passed to CreateCommand separately.
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dt.Rows
            ' Each row becomes its own instance sharing this object's transaction.
            o = New ProductRecall(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(row)
            recalls.Add(o)
        Next row

        ' The result is an array already in memory, so LINQ applied to it runs on the client,
        ' not in SQL.
        Return recalls.ToArray.AsQueryable()

    End Function
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim sSqlSelect As String
        Dim sSqlOrderBy As String
        Dim sSqlGroupBy As String
        Dim sSqlWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' in-process
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSqlSelect = LIST_SQL
                        sSqlOrderBy = LIST_SQL_ORDER_BY
                        sSqlGroupBy = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sSqlWhere = CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect,
                                    sSqlWhere, sSqlOrderBy, sSqlGroupBy)

                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sSqlSelect As String
        Dim sSqlOrderBy As String
        Dim sSql_GroupBy As String
        Dim sSqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                sSql_GroupBy = ""
                sSqlOrderBy = ""
                sSqlSelect = "SELECT  [dbo].[ProductRecall].ProductRecallId As [ID], [dbo].[ProductIssueLine].ProductIssueLineId AS [Product Issue Line] " _
                    & "FROM [dbo].[ProductRecall] " _
                    & " LEFT OUTER JOIN [dbo].[ProductIssueLine] ON [dbo].[ProductRecall].ProductIssueLineId = [dbo].[ProductIssueLine].ProductIssueLineId"

                sSqlOrderBy = " ORDER BY dbo.ProductIssueLine.ProductIssueLineId ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sSqlWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSqlSelect, sSqlWhere, sSqlOrderBy, sSql_GroupBy)

    End Function
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim uniqueFields() As String = New String() {}
        uniqueFields = GetMappedFieldNames(uniqueFields)

        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim sSqlOrderBy As String = String.Empty
        Return Me.FetchList(filterArgs, sSqlOrderBy)

    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        Dim sSqlSelect As String
        Dim sSqlGroupBy As String
        Dim sSqlWhere As String


        ' Nothing is replaced by a new filter, which brings the default DeletedDate parameter
        ' with it.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""

                ' The INNER JOINs leave out any recall whose receipt, product or pallet type
                ' has no matching row.
                sSqlSelect = _
                    "SELECT [dbo].[ProductRecall].ProductRecallId AS [ID], " _
                        & "[dbo].[ProductRecall].ProductIssueLineId AS [Product Issue Line], " _
                        & "[dbo].[InwardsReceipt].InwardsReceiptId, " _
                        & "[dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt], " _
                        & "[dbo].[ProductRecall].FinalRecall AS [Final Recall], " _
                        & "[dbo].[ProductRecall].DeletedDate AS [Deleted Date], " _
                        & "[dbo].[ProductRecall].ConcurTimeStamp AS [Concur Time Stamp], " _
                        & "[dbo].[Product].ProductId, " _
                        & "[dbo].[Product].ProductDescription AS [Product], " _
                        & "[dbo].[PalletType].PalletTypeID, " _
                        & "[dbo].[PalletType].PalletTypeDescription AS [Pallet Type] " _
                    & "FROM [dbo].[ProductRecall] " _
                    & " INNER JOIN dbo.[InwardsReceipt] " _
                    & "ON [dbo].[ProductRecall].[InwardsReceiptId] = " _
                        & "dbo.[InwardsReceipt].[InwardsReceiptId] " _
                    & "INNER JOIN dbo.[Product] " _
                    & "ON [dbo].[ProductRecall].[ProductId] = " _
                        & "dbo.[Product].[ProductId] " _
                    & "INNER JOIN dbo.[PalletType] " _
                    & "ON [dbo].[ProductRecall].[PalletTypeId] = " _
                        & "dbo.[PalletType].[PalletTypeID]"

                sSqlGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sSqlWhere = CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, sSqlSelect, sSqlWhere, orderBySql, sSqlGroupBy)

    End Function
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' in-process
                ' Create your own dataset class on the fly
                Select Case fetchName
                    ' No named fetches exist in process, so every name throws.
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName _
                            & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' in-process
                Select Case methodName
                    ' An unknown name returns False with errmsg set instead of throwing,
                    ' unlike FetchDataSet.
                    Case Else
                        errmsg = "MethodName = " & methodName _
                            & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' in-process
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function
    Public Function ListAsProductRecalls() As List(Of ProductRecall)

        Return ListAsProductRecalls(Nothing)

    End Function
    Private Function ListAsProductRecalls(ByVal filterArgs As IFilterArguments) As List(Of ProductRecall)

        ListAsProductRecalls = New List(Of ProductRecall)

        Dim dt As DataTable
        Dim o As ProductRecall

        Dim sqlSelect As String = _
            "SELECT  " _
            & "ProductRecallId, " _
            & "ProductIssueLineId, " _
            & "InwardsReceiptId, " _
            & "FinalRecall, " _
            & "DeletedDate, " _
            & "CreatedDateTime, " _
            & "ConcurTimeStamp, " _
            & "ProductId, " _
            & "PalletTypeId " _
            & "FROM [dbo].[ProductRecall]"

        Dim sqlWhere As String = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dt.Rows
            o = New ProductRecall(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(row)
            ListAsProductRecalls.Add(o)
        Next row

    End Function

    ''' <summary>
    ''' Fetch all records where ProductIssueLine = the filterValue parameter. Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ProductRecallsByProductIssueLineId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of ProductRecall)

        ' Each of these helpers combines two filters: DeletedDate at or after the given date,
        ' and an exact match on the key. The caller chooses the cutoff date.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueLineId("=") = value
        Return ProductRecalls(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where ProductIssueLine = the filterValue parameter.  Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByProductIssueLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueLineId("=") = value
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where ProductIssueLine = the filterValue parameter. Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductRecallsByProductIssueLineId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductRecall)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueLineId("=") = value
        Return ListAsProductRecalls(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where ProductIssueLine = the filterValue parameter.   Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByProductIssueLineId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueLineId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where InwardsReceipt = the filterValue parameter. Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ProductRecallsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of ProductRecall)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ProductRecalls(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where InwardsReceipt = the filterValue parameter.  Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where InwardsReceipt = the filterValue parameter. Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductRecallsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductRecall)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ListAsProductRecalls(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where InwardsReceipt = the filterValue parameter.   Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where DeletedDate = the filterValue parameter. Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ProductRecallsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of ProductRecall)

        Dim filterArgs As New FilterArguments
        ' Whatever the summary says, this is a >= filter on DeletedDate, not an equality
        ' match.
        filterArgs.DeletedDate(">=") = value
        Return ProductRecalls(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where DeletedDate = the filterValue parameter.  Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where DeletedDate = the filterValue parameter. Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductRecallsByDeletedDate(ByVal value As Date) As List(Of ProductRecall)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsProductRecalls(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where DeletedDate = the filterValue parameter.   Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where Product = the filterValue parameter. Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ProductRecallsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of ProductRecall)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ProductRecalls(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where Product = the filterValue parameter.  Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where Product = the filterValue parameter. Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductRecallsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductRecall)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsProductRecalls(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where Product = the filterValue parameter.   Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where PalletType = the filterValue parameter. Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ProductRecallsByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of ProductRecall)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return ProductRecalls(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where PalletType = the filterValue parameter.  Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return ListAsDataTable(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where PalletType = the filterValue parameter. Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductRecallsByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductRecall)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return ListAsProductRecalls(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where PalletType = the filterValue parameter.   Alternative where ProductRecallId = 0
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>A generic list of ProductRecall's</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where ProductIssueLine = the value parameter
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByProductIssueLineId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductIssueLineId("=") = value
        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where InwardsReceipt = the value parameter
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where DeletedDate = the value parameter
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where Product = the value parameter
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)

    End Function
    ''' <summary>
    ''' Fetch all records where PalletType = the value parameter
    ''' </summary>
    ''' <param name="value">Value to filter records by</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId("=") = value
        Return RecordCount(filterArgs)

    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor that accepts references to all global objects. Plus to indicate if this class is inprocess (not process seperated)
    ''' Client Process can be windows or mobile. Windows process can be inprocess or service manager.
    ''' </summary>
    ''' <param name="sysArgs">This should be my system arguments clss</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    ''' <summary>
    ''' Constructor that accepts references to all global objects. Plus to indicate if this class is inprocess (not process seperated)
    ''' Client Process can be windows or mobile. Windows process can be inprocess or service manager.
    ''' </summary>
    ''' <param name="sysArgs">This should be my system arguments class</param>
    ''' <param name="transaction">A database transaction (shared between objects)</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText  ' added Dec 2016
        ' Marks this class's records as carrying a DeletedDate column.
        UsesDeletedDate = True

    End Sub
    Public Overrides Function GetOpenRecordSelect() As String

        Const SELECT_OPEN_RECORD As String = _
            "SELECT  " _
        & "ProductRecallId, " _
        & "ProductIssueLineId, " _
        & "InwardsReceiptId, " _
        & "FinalRecall, " _
        & "DeletedDate, " _
        & "CreatedDateTime, " _
        & "ConcurTimeStamp, " _
        & "ProductId, " _
        & "PalletTypeId " _
        & "FROM [dbo].[ProductRecall]"

        Return SELECT_OPEN_RECORD

    End Function

    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            ' A record assigned to an instance that has no row first gets one from NewData.
            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(value, mDataRow)
            ' Derived state must follow the data just copied. OldId keys the next update and
            ' stamp check, a key of 0 means not yet saved, and RecordIsDeleted follows
            ' DeletedDate.
            OldId = ID
            mbIsNew = (CInt(Me.mDataRow("ProductRecallId")) = 0)
            RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set
    End Property

    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn
            column = New DataColumn("ProductRecallId", GetType(Integer))
            ' A key of 0 marks an unsaved record. ID, OpenRecord and RecordData all treat 0
            ' that way.
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(ProductRecall.DISPLAY_FIELDNAME, GetType(Integer))
            ' Foreign keys default to -1. The ProductIssueLine, InwardsReceipt, Product and
            ' PalletType getters treat -1 as no link and return a blank record instead of
            ' opening one.
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("InwardsReceiptId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("FinalRecall", GetType(Boolean))
            column.DefaultValue = False
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(Date))
            ' New rows start active.
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(Date))
            ' Has no default, so the column stays DBNull until AddNew or a load fills it. The
            ' getter returns Nothing in that case.
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing ' Refer to stored procedure that clears value - also can test not accepting changes on table deserialization.
            .Columns.Add(column)
            column = New DataColumn("ProductId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("PalletTypeId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
        End With

    End Sub
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Default property, so filterArgs("=") = value sets the key filter. The getter ignores
        ''' the operator and returns 0 when no key filter is set.
        ''' </summary>
        Default Public Overloads Property Id(ByVal arithOperator As String) As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductRecall.TABLE_NAME, "ProductRecallId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductRecall.TABLE_NAME, "ProductRecallId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProductIssueLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductRecall.TABLE_NAME, ProductRecall.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductRecall.TABLE_NAME, ProductRecall.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductRecall.TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductRecall.TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property FinalRecall(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(ProductRecall.TABLE_NAME, "FinalRecall", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(ProductRecall.TABLE_NAME, "FinalRecall", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Date.MinValue when no DeletedDate filter is set.
                Return GetFilterValue(Of Date)(ProductRecall.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ProductRecall.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(ProductRecall.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ProductRecall.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ProductRecall.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(ProductRecall.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ProductRecall.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(ProductRecall.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductRecall.TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductRecall.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductRecall.TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductRecall.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Sub New()

            MyBase.New()
            ' We need to set default filter parameters so that the base class can set automatically a check for DeletedDate
            ' when searching
            AddDefaultDeletedDateParameter(ProductRecall.TABLE_NAME, "DeletedDate")

        End Sub

    End Class

    Public Class FieldNames

        Public Const Id As String = "ProductRecallId"
        Public Const ProductRecallId As String = "ProductRecallId"
        Public Const ProductIssueLineId As String = "ProductIssueLineId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const FinalRecall As String = "FinalRecall"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ProductId As String = "ProductId"
        Public Const PalletTypeId As String = "PalletTypeId"

        Public Const OpenRecordSelect As String = _
            "SELECT  " _
            & "ProductRecallId, " _
            & "ProductIssueLineId, " _
            & "InwardsReceiptId, " _
            & "FinalRecall, " _
            & "DeletedDate, " _
            & "CreatedDateTime, " _
            & "ConcurTimeStamp, " _
            & "ProductId, " _
            & "PalletTypeId " _
            & "FROM [dbo].[ProductRecall]"

        Public Shared Function ToArray() As String()

            ' This order sets the column order returned by GetFieldNames and used by
            ' InitDataRow.
            Return New String() {"ProductRecallId", "ProductIssueLineId", InwardsReceiptId, FinalRecall, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId, PalletTypeId}

        End Function

    End Class

End Class
