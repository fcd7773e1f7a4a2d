' Maps one row of the [dbo].[PalletMarket] link table, which pairs a PalletId with a MarketId,
' onto a BaseBusinessClass object. The object keeps its values in the inherited mDataRow and
' tracks whether it is new or existing through mbIsNew and OldId. Reads come from OpenRecord,
' RecordData or the list helpers, which build a nested FilterArguments and hand it to the
' Torvovia.Core Data routines. SaveRecord, DeleteRecord and the list methods check
' mSysArgs.ClientType first: web form and web service clients pass the work to DalvaVanProvider,
' while other clients validate, build parameterised SQL here and run it under the shared
' mDbTransaction, using ConcurTimeStamp for optimistic concurrency. AddAvailableMarkets joins
' these rows with the full market list to label each pallet with the markets it is not yet linked
' to.
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.Data.Common
<DataContract()> _
Public Class PalletMarket
    Inherits BaseBusinessClass
    ''' <summary>
    ''' PalletId doubles as the display, find and filter column name. UniqueDescription, FindMember,
    ''' DisplayMember, the PalletId property, the insert SQL and the PalletId filter all use this
    ''' constant, so changing it changes the column they read and write.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PalletId"
    Public Const ClassNameToText As String = "Pallet Market"
    Public Const TABLE_NAME As String = "[dbo].[PalletMarket]"

    ''' <summary>
    ''' Cached related objects behind the Pallet and Market properties. Each is created on first use
    ''' and reloaded whenever its ID no longer matches the link's foreign key.
    ''' </summary>
    Private _pallet As Pallet
    Private _market As Market
    Public SkipDbUniquesness As Boolean

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletId"
    ''' <summary>
    ''' The aliases [Pallet] and [Market] matter: AddAvailableMarkets reads the ListAsDataTable
    ''' result through those column names, not through PalletId and MarketId.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletMarketId, PalletId As [Pallet], MarketId as [Market], UserDefined FROM [dbo].[PalletMarket]"

    ''' <summary>
    ''' Lets the base class create this type's own filter class, so any filter it builds starts with
    ''' the default DeletedDate parameter the nested constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function


    ''' <summary>
    ''' Maps a property used in a filter expression to its column, with ID mapping to the
    ''' PalletMarketId key. Any name not listed, including the Pallet and Market object properties,
    ''' raises NotSupportedException instead of being passed through.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "PalletMarketId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "MarketId" : Return "MarketId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "UserDefined" : Return "UserDefined"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The text is just the PalletId, so a link to pallet 42 prints as "42" whatever its
            ' market is, and two links on the same pallet print alike.
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PalletId.ToString())
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Lookup and binding use PalletId as the text member and PalletMarketId as the value member.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PalletMarketId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PalletMarketId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
        Get
            Return "[dbo].[PalletMarket]"
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    Public Overrides Property ID As Object
        Get
            ' A DBNull key reads as 0, the same value OpenRecord and the delete path treat as "no
            ' record specified".
            If IsDBNull(mDataRow.Item("PalletMarketId")) Then
                Return 0
            Else
                Return mDataRow.Item("PalletMarketId")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, so either clears the key.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("PalletMarketId") = DBNull.Value
            Else
                mDataRow.Item("PalletMarketId") = value
            End If
        End Set
    End Property
    <System.ComponentModel.DisplayName("Pallet")>
    <RadPropertyKey("[dbo].[PalletMarket]", "PalletId")>
    <Required(ErrorMessage:="Pallet is required")>
    <UIHint("DDLPallets")>
    <RadListFilter(True, 0)>
    Public Property PalletId As Integer
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Lazy accessor that keeps _pallet in step with PalletId. On first use a blank Pallet is
    ''' created on the same mSysArgs and transaction. If the cached ID differs, a PalletId of -1
    ''' (the column default for an unset link) resets the cache with AddNew, and any other value
    ''' opens that pallet. For example, PalletId 42 against a cached ID of 0 calls OpenRecord(42). A
    ''' failed open clears the cache and throws, so the next read tries again.
    ''' </summary>
    Public ReadOnly Property Pallet As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                If CInt(.ID) <> PalletId Then
                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(PalletId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The With block already holds the Pallet reference, so
                            ' .ClassNameAsWords in the message below still reads from it after the
                            ' field is cleared.
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property
    <System.ComponentModel.DisplayName("Market")>
    <RadPropertyKey("[dbo].[PalletMarket]", "MarketId")>
    <Required(ErrorMessage:="Market is required")>
    <UIHint("DDLMarkets")>
    <RadListFilter(True, 0)>
    Public Property MarketId As Integer
        Get
            Return mDataRow.Item("MarketId")
        End Get
        Set(value As Integer)
            mDataRow.Item("MarketId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy, self-resynchronising pattern as Pallet, keyed on MarketId: -1 gives a blank
    ''' Market, any other mismatch reopens, and a failed open clears _market and throws.
    ''' </summary>
    Public ReadOnly Property Market As Market
        Get
            If _market Is Nothing Then
                _market = New Market(mSysArgs, mDbTransaction)
                _market.AddNew()
            End If
            With _market
                If CInt(.ID) <> MarketId Then
                    If MarketId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(MarketId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _market = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _market
        End Get
    End Property
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PalletMarket]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(value As Date)
            ' Date.MinValue is taken as "not deleted" and normalised to EmptyDateValue. Any other
            ' value marks the record deleted, so setting this property is how callers soft-delete
            ' or restore a link, as ReActivateRecord does.
            If value = Date.MinValue Then : value = Constants.EmptyDateValue : End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PalletMarket]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' A row that has not yet been given a creation time reads as Date.MinValue instead of
            ' failing on DBNull.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PalletMarket]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A null timestamp, as on a row never saved, reads as Nothing.
            ' SaveRecordDbCommandCreateAddParameters sends this value as the input half of the
            ' update's concurrency parameter.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("User Defined")>
    <RadPropertyKey("[dbo].[PalletMarket]", "UserDefined")>
    <Required(ErrorMessage:="User Defined is required")>
    Public Property UserDefined As Integer
        Get
            Return mDataRow.Item("UserDefined")
        End Get
        Set(value As Integer)
            mDataRow.Item("UserDefined") = value
        End Set
    End Property

    ''' <summary>
    ''' Resets this instance to an unsaved row. mbIsNew and an OldId of 0 make the next SaveRecord
    ''' insert, and the row gets a fresh creation time plus the EmptyDateValue that means not
    ''' deleted. When the row is built from the table set up in mDataTableInit, the other columns
    ''' take its defaults, so PalletId and MarketId start at -1.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True : OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = System.DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into a copy in place. Every field except the key is kept, the key
    ''' becomes 0 and mbIsNew is set, so the next SaveRecord inserts a new row. The old
    ''' ConcurTimeStamp stays in the row, but the insert path only reads that parameter back and
    ''' does not send it.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True : OldId = 0
        mDataRow("PalletMarketId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key returns False without a query. Any other value becomes an Id filter on
        ' PalletMarketId and goes to the filter-argument overload.
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway PalletMarket supplies a blank row with this table's schema. The base
        ' InitDataRow then fills dataRow using the FieldNames column list.
        Dim tempDataRow As System.Data.DataRow = New PalletMarket(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, tempDataRow, PalletMarket.FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return PalletMarket.FieldNames.ToArray()
    End Function
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim bOk As IMethodResult
        ' A key that converts to 0 fails at once without touching the database; under CInt this
        ' includes Nothing. Any other key is opened through an Id filter, so the default
        ' parameters of a new FilterArguments apply as in other queries.
        If CInt(value) = 0 Then
            bOk = New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            bOk = OpenRecordByFilterArguments(filterArgs)
        End If
        Return bOk
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As IMethodResult = New MethodResult
        ' The action is fixed before saving because mbIsNew is cleared at the end of a successful
        ' local save, and the broadcast and audit still need to know whether this was an add.
        Dim objAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            objAction = IObjectEvents.zalbeRexAction.Add
        Else
            objAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Web form and web service clients hand the whole save to DalvaVanProvider and return.
        ' Local validation, the concurrency check and auditing below run only for other client
        ' types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebService
                Dim methodResult2 As New MethodResult
                ' methodResult2.ErrorMessage is handed to the provider for its failure text. On
                ' success, the action chosen above is broadcast with the current ID only when
                ' broadCastEvents is set.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult2.ErrorMessage) Then
                    If broadCastEvents Then
                        MyBase.Broadcast(objAction, Me.ID)
                    End If
                    methodResult2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult2.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return methodResult2
        End Select
        ' Local path. Validation and the timestamp check run before the HasChanges test, so an
        ' unchanged but stale record still reports a concurrency error instead of a silent
        ' success.
        ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If
        ' If nothing was edited since the last load or save, success is reported without writing,
        ' which leaves the timestamp, audit and events untouched.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
        Try
            Dim myCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim recsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
            ' The update's WHERE clause includes the expected ConcurTimeStamp, so zero affected
            ' rows means the row changed or disappeared since it was read. ReOpenRequired tells
            ' the caller to reload before retrying.
            If recsAffected = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedByAnotherUser)
            End If
            If mbIsNew Then
                ' An insert learns its identity from the ReturnId output parameter, which
                ' CreateInsertDbCommand fills from SCOPE_IDENTITY().
                mDataRow.Item("PalletMarketId") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
            End If
            ' The literal is never empty, so the new server timestamp is always copied back.
            ' Without it the next update would send the old stamp and match no rows.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
            ' SaveRecordAudit runs before AcceptChanges, while the row still carries its Original
            ' version alongside the edited values. AcceptChanges then makes the saved values the
            ' new Original.
            SaveRecordAudit(objAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                MyBase.Broadcast(objAction, Me.ID)
            End If
            ' OldId is the key CreateUpdateDbCommand uses for @WhereId, so it is refreshed only
            ' after the row is committed. On an exception mbIsNew keeps its old value, and a retry
            ' repeats the same insert or update.
            OldId = Me.ID
            mbIsNew = False
            methodResult.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As System.Exception
            ' Any exception becomes a failed MethodResult, so callers check Result instead of
            ' catching.
            methodResult = New MethodResult("Error Saving Pallet Market", ex)
        End Try

        Return methodResult

    End Function
    ''' <summary>
    ''' Web clients hand the whole checked-list save to DalvaVanProvider. Otherwise each checked
    ''' value may insert a row and each unchecked value may force-delete, and processing stops at
    ''' the first failed result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
      ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebService
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues,
                    unCheckedValues, optionalArgument, methodResult.ErrorMessage) = True Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return methodResult
        End Select
        ' parentId is the PalletId shared by every row, and each checked or unchecked value is a
        ' MarketId. Example: parent 5 with checked {1, 2} and unchecked {3} inserts (5,1) and
        ' (5,2) if they are absent and deletes (5,3) if it is present.
        Dim intParent As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments
        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim val As Integer = CInt(checkedValues(i))
                ' Clearing before each pass stops the previous iteration's MarketId filter from
                ' carrying over into the next existence test.
                .ClearFilterParameters()
                .PalletId("=") = intParent
                .MarketId("=") = val
                If RecordExists(filterArgs) = False Then
                    ' Each insert reuses this instance through AddNew, so afterwards it holds the
                    ' last inserted link. Events are not broadcast for these per-row saves.
                    AddNew()
                    PalletId = intParent
                    MarketId = val
                    Dim val1 As IMethodResult = SaveRecord(False)
                    If val1.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return val1
                    End If
                End If
            Next
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim val As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .PalletId("=") = intParent
                .MarketId("=") = val
                If RecordExists(filterArgs) Then
                    ' EnforceDelete stays True on this instance after the method returns, which
                    ' also changes later DeleteRecord and GetDeleteFilterArguments calls made on
                    ' it.
                    EnforceDelete = True
                    Dim val1 As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If val1.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return val1
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCmd As DbCommand
        ' The choice between insert and update follows mbIsNew, while the parameter directions
        ' follow bIsInsert. SaveRecord passes mbIsNew for both, so they agree.
        If mbIsNew = True Then
            myDbCmd = CreateInsertDbCommand(myDb)
        Else
            myDbCmd = CreateUpdateDbCommand(myDb)
        End If

        'Add The DBCommand Parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCmd, bIsInsert)
        Return myDbCmd
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSql As New StringBuilder


        ' Only the four editable columns are inserted; the key and ConcurTimeStamp come from the
        ' server. The trailing SELECT reads them back into @ReturnId and @ConcurTimeStamp using
        ' SCOPE_IDENTITY(), which refers to this batch's own insert.
        strSql.Append("INSERT INTO [dbo].[PalletMarket](")
        strSql.Append(DISPLAY_FIELDNAME)
        strSql.Append(", MarketId")
        strSql.Append(", DeletedDate")
        strSql.Append(", UserDefined")
        strSql.Append(") VALUES(")
        strSql.Append(" @PalletId")
        strSql.Append(", @MarketId")
        strSql.Append(", @DeletedDate")
        strSql.Append(", @UserDefined")
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletMarket] WHERE PalletMarketId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSql As New StringBuilder
        strSql.Append("UPDATE [dbo].[PalletMarket] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. Matching on both the old key
        ' and the expected ConcurTimeStamp makes the update affect zero rows when another writer
        ' got there first, and the following SELECT returns the stamp the server just wrote.
        strSql.Append(SaveRecordUpdateSQLGet())
        strSql.Append(" WHERE PalletMarketId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletMarket] WHERE PalletMarketId=@WhereId")

        Dim myDbCmd As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' OldId, not the current ID, identifies the row, so the update targets the record as it
        ' was loaded.
        myDb.AddInParameter(myDbCmd, "WhereId", DbType.Int32, OldId)

        Return myDbCmd
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "MarketId", DbType.Int32, MarketId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "UserDefined", DbType.Int32, UserDefined)

        ' The cast to SqlCommand ties this path to the SQL Server client. The timestamp is
        ' output-only on insert, where the server creates it, and input/output on update, where
        ' the current stamp is both compared and replaced. ReturnId is an output in both cases.
        Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)()
        ' Only checks that both foreign keys are non-zero, adding one error for each missing key;
        ' no other field rule is checked here.
        If PalletId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Pallet must be specified."))
        If MarketId = 0 Then errors.Add(New ValidateRecordResult("MarketId", "Market must be specified."))

        Return errors
    End Function

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Adds a concurrency error when the stored timestamp no longer matches. SaveRecord calls
        ' this right after ValidateRecord and before writing, so both kinds of error come back
        ' together.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal check always takes the Else branch. The query looks for the row under OldId
        ' with the timestamp held in memory, and the base overload decides from that filter
        ' whether the stamp is still current.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
                Return IsTimeStampCurrent(filterArgs)
            End With
        End If
    End Function
    ''' <summary>
    ''' Deletes one record by id. Web clients delegate to DalvaVanProvider. Others open the record,
    ''' run DeleteRecordOK and DeleteChildren, then issue the delete and audit it.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim bRes As IMethodResult
        ' Only a boxed Integer zero matches here. A zero of another numeric type, such as a Long,
        ' gets past this check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where PalletMarketId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebService
                bRes = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, bRes.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    bRes.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    bRes.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return bRes
        End Select
        Try
            bRes = OpenRecord(value)
            ' This check runs only after the open succeeded. A row whose DeletedDate is earlier
            ' than the server date is reported as deleted successfully without a delete command,
            ' unless EnforceDelete is set.
            If bRes.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (EnforceDelete = False) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            ' A failed open is returned as it is, so the caller sees OpenRecord's own message.
            If bRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return bRes
            End If
            ' True is passed for ignoreWarnings here, whatever this method's own argument says, so
            ' only an error result from DeleteRecordOK stops the delete.
            bRes = DeleteRecordOK(value, True)
            If bRes.Result <> IMethodResult.MethodResultStatus.Successful Then Return bRes
            ' DeleteChildren in this class always succeeds, but the call keeps the order of
            ' children before parent.
            bRes = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If bRes.Result <> IMethodResult.MethodResultStatus.Successful Then Return bRes
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                ' The base CreateDeleteDbCommand builds the statement from the Id filter, and the
                ' command is disposed as soon as it has run.
                Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As System.Exception
            ' SQL Server error 547 is a constraint conflict, such as a foreign key still
            ' referencing this row. It is turned into the shared foreign-key message instead of
            ' the raw text.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Pallet Market' Record: " & ex.Message, ex)
            End If
        End Try
    End Function
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim bRes As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, bRes.ErrorMessage, bRes.WarningMessage, ignoreWarnings) = True Then
                    bRes.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    bRes.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return bRes
        End Select
        ' The local path adds no checks of its own. When neither message is set, an ignoreWarnings
        ' call gets a new Successful result, and otherwise the Failed starting result is switched
        ' to Successful at the end.
        Dim strObjName As String = Me.ClassNameAsWords
        If Len(bRes.ErrorMessage) > 0 Then
            Return bRes
        End If

        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        If Len(bRes.WarningMessage) > 0 Then
            Return bRes
        End If

        bRes.Result = IMethodResult.MethodResultStatus.Successful
        Return bRes
    End Function
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built from mSysArgs only, without this object's mDbTransaction.
        Return Me.DeleteRecordsByIds(New PalletMarket(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Only the constructor's default DeletedDate parameter is set, so the rows removed are
        ' those that default filter matches. Events are not broadcast, and warnings are not
        ' ignored.
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As System.Exception
            Return New MethodResult("Error deleting child records for Pallet Market", ex)
        End Try
    End Function
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArguments As New FilterArguments
        ' When EnforceDelete is set, ClearFilterParameters discards the default DeletedDate
        ' parameter the FilterArguments constructor added, so the caller's own filter alone picks
        ' the rows. Otherwise that default stays in force.
        If Me.EnforceDelete Then filterArguments.ClearFilterParameters()
        Return filterArguments
    End Function
    ''' <summary>
    ''' Deletes every link for one pallet through GetDeleteFilterArguments, so EnforceDelete decides
    ''' whether the default DeletedDate filter also applies. The result is returned by assigning to
    ''' the function name.
    ''' </summary>
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PalletId("=") = value
            DeleteRecordsByPalletId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function
    ''' <summary>
    ''' MarketId counterpart of DeleteRecordsByPalletId, with the same dependence on EnforceDelete.
    ''' </summary>
    Public Function DeleteRecordsByMarketId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .MarketId("=") = value
            DeleteRecordsByMarketId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal check never exits.
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        ' The work happens on a separate instance, so this object's own row is neither reloaded
        ' nor changed. Setting DeletedDate back to EmptyDateValue also clears RecordIsDeleted
        ' through the property setter.
        Dim obj As New PalletMarket(mSysArgs, mDbTransaction)
        Dim res As IMethodResult = obj.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(res.ErrorMessage)
        End If
        ' The date handed to ReActivateChildRecords is one minute before the old deletion; for
        ' example, 10:15 becomes 10:14. This class's ReActivateChildRecords does nothing with it.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        res = obj.SaveRecord()
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(res.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
    End Sub
    Public Function PalletMarkets() As System.Linq.IQueryable(Of PalletMarket)
        ' Uses a default FilterArguments, so only the constructor's DeletedDate parameter limits
        ' the rows.
        Return PalletMarkets(New FilterArguments)
    End Function
    Private Function PalletMarkets(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PalletMarket)
        Dim objectList As New System.Collections.Generic.List(Of PalletMarket)()
        ' The column list repeats FieldNames.OpenRecordSelect. Each row is wrapped in its own
        ' PalletMarket on the shared mSysArgs and transaction, and no ORDER BY is applied.
        Dim sSql As String = "SELECT  PalletMarketId, PalletId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp, UserDefined FROM [dbo].[PalletMarket]"
        Dim sOrderBySql As String = String.Empty
        Dim dataTable As System.Data.DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim dataRow As System.Data.DataRow,
        dataObject As PalletMarket
        For Each dataRow In dataTable.Rows
            dataObject = New PalletMarket(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(dataRow)
            objectList.Add(dataObject)
        Next dataRow
        ' The result is an array-backed IQueryable, so any further LINQ runs in memory, not in
        ' SQL.
        Return objectList.ToArray().AsQueryable()
    End Function


    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim datTable As System.Data.DataTable
        ' Web clients get the provider's table. Locally only an empty OptionalStringArgument is
        ' accepted and any other value throws; the WHERE clause comes from the filter list, and
        ' rows are ordered by PalletId.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebService
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim strSQL As String, strOrderBy As String, strGroupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strSQL = LIST_SQL : strOrderBy = LIST_SQL_ORDER_BY
                        strGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere, strOrderBy, strGroupBy)
                    datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sOrderBy As String, sGroupBy As String, sSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                ' The LEFT OUTER JOIN keeps links whose pallet row is missing, with a null
                ' [Pallet] text.
                sSql = "SELECT  [dbo].[PalletMarket].PalletMarketId As [ID], [dbo].[Pallet].PalletNumber AS [Pallet] FROM [dbo].[PalletMarket] " & " LEFT OUTER JOIN [dbo].[Pallet] ON [dbo].[PalletMarket].PalletId = [dbo].[Pallet].PalletId"
                ' This replaces the empty order set above, so the combo list sorts by
                ' PalletNumber.
                sOrderBy = " ORDER BY dbo.Pallet.PalletNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, strWhere, sOrderBy, sGroupBy)
    End Function
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' An empty key array goes to GetMappedFieldNames, and the row is tested for uniqueness in
        ' datTable over whatever key fields that call returns.
        Dim keyFields(-1) As String
        keyFields = GetMappedFieldNames(keyFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, keyFields)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter becomes a default FilterArguments. Both joins are INNER, so links whose
        ' pallet or market row is missing are left out. The caller's orderBySql is passed through,
        ' and FetchList(filterArgs) passes an empty one.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim sGroupBy As String
        Dim sSql As String = ""
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = "SELECT [dbo].[PalletMarket].PalletMarketId AS [ID], [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[Market].MarketId, [dbo].[Market].MarketDescription AS [Market], [dbo].[PalletMarket].DeletedDate AS [Deleted Date], [dbo].[PalletMarket].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PalletMarket].UserDefined AS [User Defined] " &
                    "FROM [dbo].[PalletMarket] " &
                    " INNER JOIN dbo.[Pallet] ON [dbo].[PalletMarket].[PalletId] = dbo.[Pallet].[PalletId] " &
                    "INNER JOIN dbo.[Market] ON [dbo].[PalletMarket].[MarketId] = dbo.[Market].[MarketId]"
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSql, strWhere, orderBySql, sGroupBy)
    End Function
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' Non-web clients have no named fetches here, so every name throws.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' Locally no method name is handled: errmsg is set and False is returned for any
                ' name.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
                Return True
        End Select

    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebForm, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                ' As above, no local fetch name is handled, so errMsg is set and False is
                ' returned.
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
                Return True
        End Select

    End Function
    Public Function ListAsPalletMarkets() As Generic.List(Of PalletMarket)
        ' Nothing is passed straight to Data.CreateCommand, whereas PalletMarkets() passes a
        ' default FilterArguments.
        Return ListAsPalletMarkets(Nothing)
    End Function
    ''' <summary>
    ''' Same load as the private PalletMarkets but returns the List itself, which the caller may
    ''' change.
    ''' </summary>
    Public Function ListAsPalletMarkets(filterArgs As IFilterArguments) As Generic.List(Of PalletMarket)
        Dim objectList As New System.Collections.Generic.List(Of PalletMarket)()
        Dim sSql As String = "SELECT  PalletMarketId, PalletId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp, UserDefined FROM [dbo].[PalletMarket]"
        Dim sOrderBySql As String = String.Empty
        Dim dataTable As System.Data.DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim dataRow As System.Data.DataRow, dataObject As PalletMarket
        For Each dataRow In dataTable.Rows
            dataObject = New PalletMarket(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(dataRow)
            objectList.Add(dataObject)
        Next dataRow
        Return objectList
    End Function


    ''' <summary>
    ''' Each By helper combines an equality filter with DeletedDate on or after the given date.
    ''' Example: PalletId 7 with 1 March returns pallet 7's links whose DeletedDate is 1 March or
    ''' later, in the shape of the method it calls.
    ''' </summary>
    Public Function PalletMarketsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PalletMarket)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return PalletMarkets(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPalletMarketsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PalletMarket)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return ListAsPalletMarkets(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The MarketId helpers mirror the PalletId ones, swapping only the equality filter.
    ''' </summary>
    Public Function PalletMarketsByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PalletMarket)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return PalletMarkets(filterArgs)
    End Function

    Public Function ListAsDataTableByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPalletMarketsByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PalletMarket)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return ListAsPalletMarkets(filterArgs)
    End Function

    Public Function FetchListForComboControlByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The DeletedDate helpers apply only the lower bound on DeletedDate.
    ''' </summary>
    Public Function PalletMarketsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of PalletMarket)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return PalletMarkets(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPalletMarketsByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of PalletMarket)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPalletMarkets(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Counts use the same filters as the list helpers, so a count and a list built with the same
    ''' arguments describe the same rows.
    ''' </summary>
    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.MarketId("=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function

    Public Sub New()
    End Sub
    ''' <summary>
    ''' These constructors hand system arguments and/or a transaction to the base class, and
    ''' mSysArgs and mDbTransaction are then passed on to every related object and query this class
    ''' creates.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    'Filter code
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' List-valued filters on MarketId and PalletId, used by ListAsDatatableByMarketIds and
        ''' AddAvailableMarkets to filter on several ids in one query.
        ''' </summary>
        Public WriteOnly Property MarketIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(value As Generic.List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "MarketId", System.Data.DbType.Int32, value, arithOperator, "MarketIds", "MarketIds")
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(value As Generic.List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        ''' <summary>
        ''' The getters return 0, Date.MinValue or Nothing when the filter holds no value for that
        ''' column; Id maps to the PalletMarketId key.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletMarketId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PalletMarketId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "MarketId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "MarketId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property UserDefined(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "UserDefined", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "UserDefined", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Every new FilterArguments starts with a default DeletedDate parameter. Code here that
        ''' needs only its own filters calls ClearFilterParameters first.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
    Public Class FieldNames
        Public Const Id As String = "PalletMarketId"
        Public Const PalletMarketId As String = "PalletMarketId"
        Public Const PalletId As String = "PalletId"
        Public Const MarketId As String = "MarketId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const UserDefined As String = "UserDefined"
        Public Const OpenRecordSelect As String = "SELECT  PalletMarketId, PalletId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp, UserDefined FROM [dbo].[PalletMarket]"
        ''' <summary>
        ''' The order matches the columns mDataTableInit creates, and InitDataRow and GetFieldNames
        ''' use this list. OpenRecordSelect repeats the column list used by PalletMarkets and
        ''' ListAsPalletMarkets, so a new column must be added in all of these places.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PalletMarketId, PalletId, MarketId, DeletedDate, CreatedDateTime, ConcurTimeStamp, UserDefined}
        End Function
    End Class
#Region "OpenRecordFrom"
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' The assertion runs only in debug builds. ClassNameAsWords feeds the error messages of
        ' opens and deletes, and UsesDeletedDate tells the base class this table keeps a
        ' DeletedDate column.
        System.Diagnostics.Debug.Assert(String.IsNullOrEmpty(PalletMarket.TABLE_NAME) = False, "PalletMarket.TABLE_NAME has not been assigned a value for PalletMarket")
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = PalletMarket.ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return PalletMarket.FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' The setter creates a row if none exists, loads the dictionary into it and rebuilds
            ' state from the data: the loaded key becomes OldId, a key of 0 marks the record new,
            ' and a DeletedDate other than EmptyDateValue marks it deleted. Example: a dictionary
            ' with PalletMarketId 17 makes the next save update row 17.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            mbIsNew = (CInt(mDataRow.Item("PalletMarketId")) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region
    Public Enum UserDefinedValue
        NonUserDefined
        UserDefinedNegative
        UserDefinedPositive
    End Enum
    Protected Overrides Sub mDataTableInit()
        Me.mDataTable = New System.Data.DataTable
        With Me.mDataTable
            Dim c As DataColumn
            ' Column defaults: a key of 0 means unsaved, and -1 for PalletId and MarketId means
            ' unset, which the Pallet and Market properties answer with a blank object.
            ' EmptyDateValue means not deleted, and UserDefined starts at 0. CreatedDateTime has
            ' no default and is filled by AddNew.
            c = New DataColumn("PalletMarketId", GetType(Integer)) : c.DefaultValue = 0 : .Columns.Add(c)
            c = New DataColumn("PalletId", GetType(Integer)) : c.DefaultValue = -1 : .Columns.Add(c)
            c = New DataColumn("MarketId", GetType(Integer)) : c.DefaultValue = -1 : .Columns.Add(c)
            c = New DataColumn("DeletedDate", GetType(Date)) : c.DefaultValue = Constants.EmptyDateValue : .Columns.Add(c)
            c = New DataColumn("CreatedDateTime", GetType(Date)) : .Columns.Add(c)
            c = New DataColumn("ConcurTimeStamp", GetType(Byte())) : c.DefaultValue = Nothing : .Columns.Add(c)
            c = New DataColumn("UserDefined", GetType(Integer)) : c.DefaultValue = 0 : .Columns.Add(c)
        End With
    End Sub

    Public Function GetMarketsForPallet(palletId As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .PalletId("=") = palletId
            ' Lists a pallet's links joined only to Market, adding MarketCode and
            ' MarketDescription. The INNER JOIN drops links whose market row is missing, and no
            ' ORDER BY is given.
            Dim strSql As String = "SELECT [dbo].[PalletMarket].PalletMarketId AS [ID], [dbo].[PalletMarket].PalletId, [dbo].[Market].MarketId, [dbo].[Market].MarketCode, [dbo].[Market].MarketDescription, [dbo].[PalletMarket].DeletedDate AS [Deleted Date], [dbo].[PalletMarket].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PalletMarket].UserDefined " &
                "FROM [dbo].[PalletMarket] " &
                "INNER JOIN dbo.[Market] ON [dbo].[PalletMarket].[MarketId] = dbo.[Market].[MarketId]"
            Dim sGroupBy As String = ""
            Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            Return FetchList(filterArgs, strSql, strWhere, String.Empty, sGroupBy)
        End With
    End Function

    Public Function ListAsDatatableByMarketIds(marketIds As List(Of Integer), deletedDate As Date) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        ' Passes the id list through the MarketIds filter together with the DeletedDate lower
        ' bound; the overload below also restricts by PalletIds.
        filter.MarketIds("=") = marketIds
        Return ListAsDataTable(filter)
    End Function
    Public Function ListAsDatatableByMarketIds(marketIds As List(Of Integer), palletIds As List(Of Integer), deletedDate As Date) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.MarketIds("=") = marketIds
        filter.PalletIds("=") = palletIds
        Return ListAsDataTable(filter)
    End Function
    ''' <summary>
    ''' Adds or refreshes an AvailableMarkets text column on dt, which must have a PalletId column.
    ''' For each pallet it takes every market from Market.ListAsDataTable, removes those already
    ''' linked in PalletMarket, and writes the remaining Market Code values, separated by commas,
    ''' onto every dt row of that pallet. The same dt instance is changed and returned.
    ''' </summary>
    Public Function AddAvailableMarkets(dt As DataTable) As DataTable
        'First load all markets:
        Dim allMarkets As DataTable = New Market(mSysArgs).ListAsDataTable()
        'For Each pallet in dt get available markets:

        Dim allMarketIDs As New List(Of Integer)
        For Each row As DataRow In allMarkets.Rows
            allMarketIDs.Add(row.Item("MarketId"))
        Next
        'Get pallet Ids list:
        Dim palletIds As New List(Of Integer)
        For Each row As DataRow In dt.Rows
            ' Each distinct pallet is collected once, so a single query fetches all of their
            ' links.
            If palletIds.Contains(row.Item(DISPLAY_FIELDNAME)) = False Then palletIds.Add(CInt(row.Item(DISPLAY_FIELDNAME)))
        Next
        'Load markets for pallets where palletId in [my list]
        Dim filterArgs2 As New FilterArguments()
        filterArgs2.PalletIds("=") = palletIds
        ' A new instance without this object's transaction runs the query. Its rows carry the
        ' LIST_SQL aliases, so the pallet and market ids are read from the [Pallet] and [Market]
        ' columns below.
        Dim palletMarkets As DataTable = New PalletMarket(mSysArgs).ListAsDataTable(filterArgs2)


        If dt.Columns.Contains("AvailableMarkets") = False Then
            Dim column = New DataColumn("AvailableMarkets", GetType(String))
            dt.Columns.Add(column)
        End If
        ' Grouping by PalletId computes the market string once per pallet and copies it to all of
        ' that pallet's rows.
        For Each gPallet In dt.AsEnumerable.GroupBy(Function(x) x.Item(DISPLAY_FIELDNAME))
            'gPallet now holds the dataRows on dt relating to one pallet.
            Dim marketsOnPallet As EnumerableRowCollection(Of DataRow) = palletMarkets.AsEnumerable.Where(Function(x) CInt(x.Item("Pallet")) = CInt(gPallet.ElementAtOrDefault(0).Item(DISPLAY_FIELDNAME)))
            Dim marketIds As New List(Of Integer)
            For Each row In marketsOnPallet
                If marketIds.Contains(CInt(row.Item("Market"))) = False Then marketIds.Add(CInt(row.Item("Market")))
            Next
            ' Except yields the distinct market ids with no link to this pallet. Example: with all
            ' markets {1, 2, 3} and pallet 7 linked to {2}, the result is {1, 3}, written as the
            ' codes of markets 1 and 3 joined by a comma.
            Dim unavailableMarkets As IEnumerable(Of Integer) = allMarketIDs.AsEnumerable.Except(marketIds.AsEnumerable)
            'Now loop through unavailable markets for pallet and get code:
            Dim availableMarkets As String = ""
            For Each unavailableMarketId In unavailableMarkets
                ' A market id of -1 is not written into the string.
                If unavailableMarketId = -1 Then
                    'Skip
                Else
                    ' Convert UnavailableId to Markets.Id = Code
                    If availableMarkets <> "" Then availableMarkets &= ","
                    ' The id came from allMarkets, so this lookup always finds its row. The code
                    ' is read from the Market Code column of Market's list.
                    Dim code As String = allMarkets.AsEnumerable.Where(Function(x) CInt(x.Item("MarketId")) = unavailableMarketId).ElementAtOrDefault(0)("Market Code")
                    availableMarkets &= code
                End If
            Next
            For Each row As DataRow In gPallet
                row.Item("AvailableMarkets") = availableMarkets
            Next
        Next
        Return dt
    End Function
End Class
