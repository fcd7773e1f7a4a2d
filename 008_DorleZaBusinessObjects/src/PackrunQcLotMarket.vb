''' <summary>
''' One row links a packrun QC lot to a market. Deletion is soft, through DeletedDate, and saves use
''' optimistic concurrency through ConcurTimeStamp. For remote HTML and WCF clients, most operations
''' are handed to DalvaVanProvider instead of running SQL here.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class PackrunQcLotMarket
    Inherits Torvovia.Core.BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "PackrunQCLotId" ' Column name that holds the description
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, and DeleteRecord puts it into its BadData
    ''' message.
    ''' </summary>
    Public Const ClassNameToText As String = "Packrun Qc Lot Market" ' Holds Friendly name
    ''' <summary>
    ''' Every FilterArguments entry is keyed by this table name together with a column from
    ''' FieldNames.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackrunQCLotMarket]" ' Name of the SQL table

    ''' <summary>
    ''' Cache behind the PackrunQcLot property. It is reopened only when its ID no longer matches
    ''' PackrunQcLotId, and it is cleared when an open fails.
    ''' </summary>
    Private _packrunQcLot As PackrunQcLot
    ''' <summary>
    ''' Cache behind the Market property, kept in the same way as _packrunQcLot.
    ''' </summary>
    Private _market As Market

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Text of the single validation error that ValidateRecordUsingDatabase adds when the stored
    ''' ConcurTimeStamp no longer matches the one held on this row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = _
    "This record has been modified by another user."

    Private Const LIST_SQL_ORDER_BY As String = _
    " ORDER BY PackrunQCLotId"

    ''' <summary>
    ''' Local ListAsDataTable uses this when OptionalStringArgument is empty. It returns only the
    ''' id, the lot id (captioned [Packrun QCLot]) and MarketId. Any filter still applies through
    ''' the WHERE built from the filter arguments.
    ''' </summary>
    Private Const LIST_SQL As String = _
    "SELECT PackrunQCLotMarketId, PackrunQCLotId As [Packrun QCLot], MarketId " & _
    "FROM [dbo].[PackrunQCLotMarket]"

    ''' <summary>
    ''' Base-class code that needs a filter gets this type, whose constructor adds the default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New PackrunQcLotMarket.FilterArguments
    End Function

    ''' <summary>
    ''' Returns the market selection table from Market.FetchListPlantingMarketSelection, marked
    ''' against the markets already linked to the given lot. Example: with links to markets 3 and 7
    ''' and selection rows 3, 5 and 7, rows 3 and 7 get Selected = False and row 5 keeps whatever
    ''' Selected the fetch gave. A lot with no live links changes no row.
    ''' </summary>
    Public Function LoadPackrunQcLotMarkets(PackrunQcLotId As Integer) As DataTable
        Dim markets As New Market(mSysArgs)
        Dim datCombo As New DataTable

        ' Market filter: any id other than -1, and only markets whose DeletedDate equals
        ' EmptyDateValue.
        Dim mfa As New Market.FilterArguments
        mfa.Id("<>") = -1
        mfa.DeletedDate("=") = Torvovia.Interfaces.Constants.EmptyDateValue
        datCombo = markets.FetchListPlantingMarketSelection(mfa)
        Dim marketIds As New List(Of Integer)
        Dim fa As New PackrunQcLotMarket.FilterArguments

        ' Only links of this lot whose DeletedDate equals EmptyDateValue count toward the marking
        ' below.
        fa.PackrunQcLotId("=") = PackrunQcLotId
        fa.DeletedDate("=") = Torvovia.Interfaces.Constants.EmptyDateValue
        Dim sSql As String = _
        "SELECT PackrunQcLotMarketId, PackrunQcLotId, MarketId " & _
        "FROM [dbo].[PackrunQcLotMarket]"
        Dim sWhere As String = ""
        Dim sOrderBy As String = ""
        ' The WHERE comes from fa alone. sWhere and sOrderBy stay empty, so no extra condition or
        ' ordering is added.
        Dim sFilterWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(fa)
        Using objCmd As Common.DbCommand = _
        Torvovia.Core.Data.CreateCommand(mDb, _
        mDbTransaction, fa, sSql, sFilterWhere, sWhere, sOrderBy)
            ' Each link row is reduced to its MarketId through NzInt. A repeated MarketId appears
            ' twice in the list but still marks each matching selection row only once.
            marketIds = (From row As DataRow In Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCmd) _
                Select (Torvovia.Core.RadExtensions.NzInt(row, "MarketId"))).ToList
            For Each dr As DataRow In datCombo.Rows
                If marketIds.Contains(Torvovia.Core.RadExtensions.NzInt(dr, "MarketId")) Then
                    ' This indexer throws if the selection table has no Selected column, so the
                    ' fetched table must carry one along with MarketId.
                    dr("Selected") = False
                End If
            Next
        End Using

        Return datCombo
    End Function

    ''' <summary>
    ''' Maps a property named in a filter expression to its column. Example: MarketId gives
    ''' "MarketId" and PackrunQcLotId gives DISPLAY_FIELDNAME. Any name outside the six cases, such
    ''' as PackrunQcLot or Market, throws NotSupportedException, so only the scalar column
    ''' properties can be filtered on. The first label is "ID" to match the ID property's own name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Dim fieldName As String
        Select Case propertyName
            Case "ID"
                fieldName = FieldNames.Id
            Case "PackrunQcLotId"
                fieldName = DISPLAY_FIELDNAME
            Case "MarketId"
                fieldName = FieldNames.MarketId
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so the separator branch is not taken and the text is just the lot
    ''' id: lot id 42 gives "42". ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As System.Text.StringBuilder = New System.Text.StringBuilder()
            If s.Length > 0 Then
                s.Append(", ")
            End If
            s.Append(PackrunQcLotId.ToString())
            Return s.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Primary key and combo value both use the id column. The display member is the lot id column,
    ''' not a text description.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PackrunQcLotMarketId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PackrunQcLotMarketId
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
    ''' A Nothing or DBNull assignment is stored as DBNull and read back as 0. OpenRecord and
    ''' DeleteRecord treat 0 as no id specified. The column default is 0, so a fresh row also reads
    ''' 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("PackrunQCLotMarketId") = DBNull.Value
                Exit Property
            End If
            mDataRow.Item("PackrunQCLotMarketId") = value
        End Set
        Get
            If IsDBNull(mDataRow.Item("PackrunQCLotMarketId")) Then
                Return 0
            End If
            Return mDataRow.Item("PackrunQCLotMarketId")
        End Get
    End Property

    <System.ComponentModel.DisplayName("Packrun QCLot"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[PackrunQCLotMarket]", "PackrunQCLotId"), _
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packrun QCLot is required"), _
    System.ComponentModel.DataAnnotations.UIHint("DDLPackrunQcLots"), _
    Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
    Public Property PackrunQcLotId() As Integer
        Set(ByVal value As Integer)
            ' No check happens on set; a 0 is caught later by ValidateRecord. The getter's CInt
            ' throws if the column holds DBNull.
            mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
        Get
            Return CInt(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
    End Property

    ''' <summary>
    ''' Lazily builds a PackrunQcLot on this object's transaction and keeps it in step with
    ''' PackrunQcLotId. A matching ID is returned as is, -1 resets it with AddNew, and any other
    ''' value opens that record. Example: after PackrunQcLotId changes from 5 to 9, the next read
    ''' opens record 9.
    ''' </summary>
    Public ReadOnly Property PackrunQcLot() As PackrunQcLot
        Get
            If _packrunQcLot Is Nothing Then
                _packrunQcLot = New PackrunQcLot(mSysArgs, mDbTransaction)
                _packrunQcLot.AddNew()
            End If
            With _packrunQcLot
                If CInt(.ID) <> PackrunQcLotId Then
                    If PackrunQcLotId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(PackrunQcLotId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The With block still holds the object after the field is cleared, so
                            ' .ClassNameAsWords in the message reads the failed instance. The next
                            ' read of the property then starts over with a new one.
                            _packrunQcLot = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunQcLot
        End Get
    End Property

    <System.ComponentModel.DisplayName("Market"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[PackrunQCLotMarket]", "MarketId"), _
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Market is required"), _
    System.ComponentModel.DataAnnotations.UIHint("DDLMarkets"), _
    Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
    Public Property MarketId() As Integer
        Set(ByVal value As Integer)
            mDataRow.Item("MarketId") = value
        End Set
        Get
            Return CInt(mDataRow.Item("MarketId"))
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as PackrunQcLot. The MarketId column defaults to -1, so on a fresh row this
    ''' takes the AddNew branch rather than opening a record, unless the cached Market's ID already
    ''' equals -1.
    ''' </summary>
    Public ReadOnly Property Market() As Market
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
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(MarketId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _market = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _market
        End Get
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[PackrunQCLotMarket]", "DeletedDate"), _
    System.ComponentModel.DataAnnotations.DisplayFormat( _
    DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Set(ByVal value As DateTime)
            ' Assigning Nothing (Date.MinValue for a VB Date) becomes EmptyDateValue, so "not
            ' deleted" has one stored form. RecordIsDeleted is computed from that form:
            ' EmptyDateValue gives False and any other date gives True.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = value
        End Set
        Get
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[PackrunQCLotMarket]", "CreatedDateTime"), _
    System.ComponentModel.DataAnnotations.DisplayFormat( _
    DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so rows not started by AddNew can hold
            ' DBNull. That is returned here as Nothing, which is Date.MinValue for a Date.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            End If
            Return CDate(mDataRow.Item("CreatedDateTime"))
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[PackrunQCLotMarket]", "ConcurTimeStamp"), _
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for a row that has not yet been saved or loaded with a stamp. The
            ' update parameter and IsTimeStampCurrent send whatever this returns.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return DirectCast(mDataRow.Item("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

#Region "Methods"
    ''' <summary>
    ''' Starts a fresh row from mDataTableInit's defaults (id 0, lot 0, MarketId -1) and marks it
    ''' new with OldId 0, so the next SaveRecord inserts. CreatedDateTime comes from the local
    ''' clock, and the INSERT does not send this column.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column of the current row but zeroes the id and OldId, so the next SaveRecord
    ''' inserts a copy. The held ConcurTimeStamp stays on the row, but the insert parameter is
    ''' output only, so it is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True 'Flag as a new record so it will insert when saved
        OldId = 0
        mDataRow.Item("PackrunQCLotMarketId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull gives False without a query. Other values go through CInt, so Nothing becomes 0 and a
    ''' non-numeric string throws InvalidCastException. The lookup is by id only, on top of whatever
    ''' ClearFilterParameters leaves of the constructor's default parameter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If

        Dim fa As New PackrunQcLotMarket.FilterArguments

        With fa
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(fa)
    End Function

    ''' <summary>
    ''' Builds a blank row from a fresh instance's mDataTable, so it has this class's columns and
    ''' defaults. It hands that row to the base InitDataRow with every column name from FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim bo As New PackrunQcLotMarket(mSysArgs, mDbTransaction)
        Dim dr As DataRow = bo.mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Id 0, and Nothing (which CInt turns into 0), return BadData before any query. Other ids are
    ''' opened through a filter set to the id after ClearFilterParameters. CInt throws on DBNull or
    ''' on text that is not a number.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            result = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData, "Unable to open record where Id has not been specified.")
            Return result
        End If

        Dim fa As New PackrunQcLotMarket.FilterArguments

        With fa
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(fa)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return SaveRecord(True)
    End Function

    ''' <summary>
    ''' Local save sequence: validate fields and timestamp, stop early when nothing changed, run the
    ''' INSERT or UPDATE, copy back the new id and stamp, audit, accept changes, broadcast, then
    ''' make OldId the saved id and clear mbIsNew.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim Result As New Torvovia.Core.MethodResult
        ' The insert or update action is fixed from mbIsNew here, before either branch. It is what
        ' Broadcast and SaveRecordAudit receive.
        Dim rAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            rAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert
        Else
            rAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If
        ' For remote HTML and WCF clients, the save goes to DalvaVanProvider. The local validation,
        ' SQL, audit, and OldId and mbIsNew updates below never run in that case, and Broadcast
        ' follows only a successful remote save.
        Select Case mSysArgs.ClientType()
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteHTMLClient, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServerObjectClient
                Dim r As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, r.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(rAction, ID)
                    End If
                    r.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnexpectedError
                End If
                Return r
        End Select
        ' Cleared on every local save attempt. Only the zero-rows branch below sets it again.
        ReOpenRequired = False

        ' Validation runs before the HasChanges check, so an unchanged record with a zero lot or
        ' market id still fails with the validation list instead of succeeding.
        Dim arrValidationResults As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(arrValidationResults)
        If arrValidationResults.Count() > 0 Then
            Return New Torvovia.Core.MethodResult(arrValidationResults)
        End If

        ' If the record is not in an editing state, then return success
        If HasChanges() = False Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If
        Try

            ' Insert or update is chosen from mbIsNew, which is why Clone and AddNew only need to
            ' set that flag.
            Dim objCmd As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows means the UPDATE's WHERE found no row with OldId and the held
            ' ConcurTimeStamp. ReOpenRequired tells the caller to reload. mbIsNew and OldId stay
            ' as they were.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, objCmd) = 0 Then
                ReOpenRequired = True
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            ' Only an insert needs the identity back; ReturnId comes from SCOPE_IDENTITY in the
            ' insert batch. An update leaves the id column as it is.
            If mbIsNew Then
                mDataRow.Item("PackrunQCLotMarketId") = CInt(mDb.GetParameterValue(objCmd, "ReturnId"))
            End If

            ' The constant is non-empty, so the new stamp is always copied back. Without it, the
            ' next update would send the old stamp and fall into the concurrency branch.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(objCmd, "ConcurTimeStamp")
            End If

            ' The audit runs while the row still carries its pending changes. AcceptChanges then
            ' sets its RowState to Unchanged.
            SaveRecordAudit(rAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(rAction, ID)
            End If
            ' From here the next UPDATE targets this id through @WhereId, and with mbIsNew False a
            ' second save updates instead of inserting again. Example: a first insert that returns
            ' id 57 leaves OldId at 57.
            OldId = ID
            mbIsNew = False
            Result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Any exception in the try, even one raised after the SQL ran, becomes a failed result
            ' and skips the OldId and mbIsNew updates.
            Result = New Torvovia.Core.MethodResult("Error Saving Packrun Qc Lot Market", ex)
        End Try
        Return Result

    End Function

    ''' <summary>
    ''' Makes the links of one lot match a checklist: each checked market id gets a link if none
    ''' exists, and each unchecked id loses its link. Example: parent 12, checked {3, 5}, unchecked
    ''' {7}, existing links 3 and 7 gives an insert for 5 only and a delete of the 12/7 link. Empty
    ''' arrays change nothing and return Success; a Nothing array throws on Length.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String,
                                     ByVal parentId As Object, ByVal checkedValues() As Object,
                                     ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) _
                                     As Torvovia.Interfaces.IMethodResult
        ' Remote clients save the checked list through DalvaVanProvider, and nothing below runs for
        ' them.
        Select Case mSysArgs.ClientType()
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteHTMLClient, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServerObjectClient
                Dim r As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName,
                                                           parentId, checkedValues, unCheckedValues,
                                                           optionalArgument, r.ErrorMessage) Then
                    r.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnexpectedError
                End If
                Return r
        End Select

        ' parentId is taken as the lot id, and CInt throws if it is not numeric.
        Dim PId As Integer = CInt(parentId)
        Dim fa As New PackrunQcLotMarket.FilterArguments

        With fa
            For x As Integer = 0 To checkedValues.Length - 1
                Dim FamilyID As Integer = CInt(checkedValues(x))

                .ClearFilterParameters()
                .PackrunQcLotId("=") = PId
                .MarketId("=") = FamilyID
                ' RecordExists with this pair filter decides whether the link already has a row,
                ' so an already linked checked id is not inserted twice.
                If Not RecordExists(fa) Then
                    ' AddNew reuses this object's own row, so after the loop the object holds the
                    ' last link inserted rather than the record it held before the call.
                    AddNew()
                    PackrunQcLotId = PId
                    MarketId = FamilyID

                    ' Each insert is saved without broadcasting. The first failure is returned at
                    ' once, and the ids after it, checked or unchecked, are not processed. Links
                    ' saved before it are not removed by this method.
                    Dim result As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then

                        Return result
                    End If
                End If
            Next x
            For x As Integer = 0 To unCheckedValues.Length - 1
                Dim FamilyID As Integer = CInt(unCheckedValues(x))
                .ClearFilterParameters()
                .PackrunQcLotId("=") = PId
                .MarketId("=") = FamilyID
                If RecordExists(fa) Then
                    ' EnforceDelete is set on this object and stays True after the method returns.
                    ' Later DeleteRecord calls on it then skip the already-deleted shortcut, and
                    ' GetDeleteFilterArguments calls ClearFilterParameters.
                    EnforceDelete = True
                    ' These deletes ignore warnings and broadcast no events.
                    Dim result As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(fa, False, True)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next x
        End With
        Return New Torvovia.Core.MethodResult(
                Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ' Override to deal with other fields and tables
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                          ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The statement type follows mbIsNew, while the parameter direction follows bIsInsert.
        ' SaveRecord passes mbIsNew for both, so they agree on that path.
        Dim myDbCommand As Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSQL As System.Text.StringBuilder = New System.Text.StringBuilder()

        ' CreatedDateTime and the id are not in the column list. The id comes from the identity
        ' column, and the trailing SELECT reads it and the new stamp back into @ReturnId and
        ' @ConcurTimeStamp.
        sSQL.Append("INSERT INTO [dbo].[PackrunQCLotMarket](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", MarketId")
        sSQL.Append(", DeletedDate")
        ' No ConcurTimeStamp as it's set on the database
        sSQL.Append(") VALUES(")
        sSQL.Append(" @PackrunQCLotId")
        sSQL.Append(", @MarketId")
        sSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity produced in this scope, so the read-back finds the
        ' row just inserted and not one added by another session.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunQCLotMarket] WHERE PackrunQCLotMarketId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString())

    End Function

    ' Override to deal with other fields and tables
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSQL As System.Text.StringBuilder = New System.Text.StringBuilder()

        sSQL.Append("UPDATE [dbo].[PackrunQCLotMarket] SET ")
        ' The SET list comes from SaveRecordUpdateSQLGet in the base class.
        sSQL.Append(SaveRecordUpdateSQLGet)
        ' The row matches only if its stamp still equals the one loaded. If another user saved in
        ' between, the stamp differs, no row is updated, and SaveRecord reports ConcurrencyError.
        ' The second SELECT reads the fresh stamp into the InputOutput parameter.
        sSQL.Append(" WHERE PackrunQCLotMarketId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunQCLotMarket] WHERE PackrunQCLotMarketId=@WhereId")

        Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString())

        ' The WHERE uses OldId, the id the row was loaded or last saved with, not the current ID
        ' value. AddNew, Clone, RecordData and SaveRecord set OldId.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ' Ovveride to add additional parameters to the myDbCommand
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters( _
      ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
      ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names must match the @ placeholders of the INSERT text; the lot-id parameter
        ' is named from DISPLAY_FIELDNAME.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackrunQcLotId)
        myDb.AddInParameter(myDbCommand, "MarketId", DbType.Int32, MarketId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        Dim parameterTimeStamp As System.Data.SqlClient.SqlParameter

        ' The parameter is added through SqlCommand directly, so the command must be a SqlCommand
        ' or DirectCast throws InvalidCastException.
        parameterTimeStamp = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' On insert the stamp only comes back. On update the held stamp goes in for the WHERE, and
        ' the new one returns through the same parameter.
        If bIsInsert Then
            parameterTimeStamp.Direction = ParameterDirection.Output
        Else
            parameterTimeStamp.Direction = ParameterDirection.InputOutput
            parameterTimeStamp.Value = ConcurTimeStamp
        End If

        ' Both statements fill ReturnId: with the new identity on insert and with @WhereId on
        ' update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ' Performs data entry validation
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Checks only that the lot and market ids are not 0, and each failure adds one result
        ' naming its column. Example: a fresh AddNew row has lot 0 and MarketId -1, so only the
        ' lot error is added.
        Dim myArray As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        If PackrunQcLotId = 0 Then
            myArray.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun QCLot must be specified."))
        End If

        If MarketId = 0 Then
            myArray.Add(New Torvovia.Core.ValidateRecordResult("MarketId", "Market must be specified."))
        End If

        Return myArray

    End Function

    ''' <summary>
    ''' Adds to the caller's list instead of returning one, so SaveRecord gets field and concurrency
    ''' errors in a single result. The errors list must not be Nothing.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this early True is not reached
        ' for this class.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim fa As New PackrunQcLotMarket.FilterArguments

        With fa
            .ClearFilterParameters()
            ' Looks up OldId together with the stamp held on this row, and the base overload
            ' decides from that filter. For a new record OldId is 0.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(fa)

    End Function

    ''' <summary>
    ''' Local delete sequence: open the record, skip it if already deleted before now, ask
    ''' DeleteRecordOK, delete children, run the delete command, then audit and broadcast. Any
    ''' failing step returns its result and stops the rest.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim Result As Torvovia.Interfaces.IMethodResult
        ' Equals compares type as well as value, so a boxed Integer 0 is rejected here. A Long 0
        ' or the string "0" passes on to OpenRecord, whose own zero check returns BadData. A
        ' Nothing value throws NullReferenceException.
        If value.Equals(0) Then
            Result = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData, "Unable to delete " & ClassNameAsWords & " & record where PackrunQCLotMarketId has not been specified.")
            Return Result
        End If

        ' Remote clients delete through DalvaVanProvider and pass EnforceDelete along. Nothing
        ' below runs for them.
        Select Case mSysArgs.ClientType()
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteHTMLClient, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServerObjectClient
                Dim r As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, r.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    r.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnexpectedError
                End If
                Return r
        End Select

        Try
            ' Opening loads the row into this object, replacing what it held, so the DeletedDate
            ' tested next is the stored one.
            Result = OpenRecord(value)
            ' A record whose stored DeletedDate is earlier than the server date counts as deleted
            ' already, and success is returned without running anything more, unless EnforceDelete
            ' is set. The comparison uses the server date, not the local clock.
            If Result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
            End If

            If Result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return Result
            End If

            ' Warnings are passed as ignored here whatever the caller's ignoreWarnings was, so
            ' only an error from DeleteRecordOK stops the delete.
            Result = DeleteRecordOK(value, True)
            If Result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return Result
            End If

            Result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            If Result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return Result
            End If

            Dim fa As New PackrunQcLotMarket.FilterArguments
            With fa
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                ' The filter holds only this id. What the delete command does with it comes from
                ' CreateDeleteDbCommand in the base class.
                Using objCmd As Common.DbCommand = CreateDeleteDbCommand(fa)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, objCmd)
                End Using

                ' Audit and broadcast follow the command, so listeners hear of the delete only
                ' after it ran without an exception.
                RecordIsDeleted = True
                DeleteRecordAudit()
                If broadCastEvents Then
                    Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                End If
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
            End With
        Catch ex As Exception
            If (TypeOf (ex) Is SqlClient.SqlException) AndAlso
                    CType(ex, SqlClient.SqlException).Number = 547 Then
                ' Number = 547  Foreign key clash
                Result = New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Result = New Torvovia.Core.MethodResult("Error Deleting 'Packrun Qc Lot Market' Record: " & ex.Message, ex)
            End If
        End Try
        Return Result

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Starts as BadData. The remote branch fills its messages from DalvaVanProvider; the local
        ' path adds none before the checks below.
        Dim methodResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteHTMLClient, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServerObjectClient
                'Remote Usage with Http
                Dim isOK As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, _
                    methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings)
                If isOK Then
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData
                End If
                Return methodResult
        End Select

        'A business rule not to allow delete might be something such as:
        'If there are any invoices, then we cannot delete the customer.
        Dim className As String = ClassNameAsWords

        ' The order of checks matters: an error message blocks deletion even when ignoreWarnings
        ' is True, while a warning blocks it only when ignoreWarnings is False.
        If Len(methodResult.ErrorMessage) > 0 Then
            Return methodResult
        End If
        If ignoreWarnings Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If
        If Len(methodResult.WarningMessage) > 0 Then
            Return methodResult
        End If

        methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Return methodResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, _
                                                 ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The base overload receives a new instance built from mSysArgs alone, without this
        ' object's transaction.
        Return DeleteRecordsByIds(New PackrunQcLotMarket(mSysArgs), ids, broadCastEvents, ignoreWarnings,
                                  allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        ' The filter holds only the constructor's default DeletedDate parameter. No events are
        ' broadcast and warnings are not ignored.
        Dim fa As New PackrunQcLotMarket.FilterArguments
        Return DeleteRecordsByFilterArguments(fa, False, False)
    End Function

    ''' <summary>
    ''' There are no child tables to cascade. The method returns Success, and DeleteRecord moves
    ''' straight on to its own delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Packrun Qc Lot Market", ex)
        End Try
    End Function

    ' Added 1/12/13 To allow a row to be deleted without checking the DeletedDate column
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' Both DeleteRecordsBy methods start from this, so EnforceDelete governs them in the same
        ' way. When it is off, the constructor's default DeletedDate parameter stays in the
        ' filter.
        Dim fa As New PackrunQcLotMarket.FilterArguments

        If EnforceDelete Then fa.ClearFilterParameters()
        Return fa
    End Function

    Public Function DeleteRecordsByPackrunQcLotId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Deletes every link of one lot through the base filter delete; DeleteRecordsByMarketId
        ' does the same for one market.
        Dim fa As PackrunQcLotMarket.FilterArguments = GetDeleteFilterArguments()

        fa.PackrunQcLotId("=") = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByMarketId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim fa As PackrunQcLotMarket.FilterArguments = GetDeleteFilterArguments()

        fa.MarketId("=") = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ' Recovers a soft deleted record
    ' and child records
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub 'This table has no DeletedDate column

        Dim deletedDate As DateTime
        ' The record is loaded into a separate instance, so this object's own row is not changed.
        Dim obj As New PackrunQcLotMarket(mSysArgs, mDbTransaction)

        Dim Result As Torvovia.Interfaces.IMethodResult = obj.OpenRecord(value)
        If Result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(Result.ErrorMessage)
        End If

        ' Example: a record whose DeletedDate is 10:15:30 passes 10:14:30 on to
        ' ReActivateChildRecords.
        deletedDate = obj.DeletedDate.AddMinutes(-1)   'Set back to the previous minute that was set when deleted.
        ' Setting EmptyDateValue also sets RecordIsDeleted to False through the DeletedDate
        ' setter. SaveRecord then writes it with broadcasting. Any failure, including a
        ' concurrency one, is thrown as ApplicationException.
        obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        Result = obj.SaveRecord()

        If Result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(Result.ErrorMessage)
        End If

        ReActivateChildRecords(value, deletedDate)

    End Sub

    ''' <summary>
    ''' This class has no child records, so reactivation stops at the record itself.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Return
    End Sub

#End Region

#Region "Queries"

    Public Function PackrunQcLotMarkets() As System.Linq.IQueryable(Of PackrunQcLotMarket)
        ' Uses a new FilterArguments, so the constructor's default DeletedDate parameter applies.
        Return PackrunQcLotMarkets(New PackrunQcLotMarket.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the query once and builds one business object per row through OpenRecordByDataRow, each
    ''' on this object's transaction. The IQueryable wraps an in-memory array, so further LINQ
    ''' operators run in memory, not as SQL.
    ''' </summary>
    Private Function PackrunQcLotMarkets(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of PackrunQcLotMarket)
        Dim items As New List(Of PackrunQcLotMarket)
        Dim sSql As String = _
        "SELECT " & _
            " " & FieldNames.PackrunQcLotMarketId & ", " & _
            FieldNames.PackrunQcLotId & ", " & _
            FieldNames.MarketId & ", " & _
            FieldNames.DeletedDate & ", " & _
            FieldNames.CreatedDateTime & ", " & _
            FieldNames.ConcurTimeStamp & " " & _
        "FROM [dbo].[PackrunQCLotMarket]"
        Dim sOrderBy As String = String.Empty
        Dim datTable As DataTable
        Dim obj As PackrunQcLotMarket

        Using objCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCmd)
        End Using
        For Each dr As DataRow In datTable.Rows
            obj = New PackrunQcLotMarket(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            items.Add(obj)
        Next
        Return (items.ToArray.AsQueryable)
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New PackrunQcLotMarket.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' Remote clients get their table from DalvaVanProvider; the SQL below runs only for local
        ' clients.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteHTMLClient, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServerObjectClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim SQLSelect As String
        Dim SQLOrderBy As String
        Dim SQLGroupBy As String

        ' VB treats a Nothing string as equal to "", so a Nothing OptionalStringArgument also
        ' takes the first case. Any other value throws.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SQLSelect = LIST_SQL
                SQLOrderBy = LIST_SQL_ORDER_BY
                SQLGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' The WHERE is built from filterArgs, which for a new FilterArguments includes the default
        ' DeletedDate parameter.
        Dim sSqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using objCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs,
            SQLSelect, sSqlWhere, SQLOrderBy, SQLGroupBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCmd)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New PackrunQcLotMarket.FilterArguments)
    End Function

    ''' <summary>
    ''' Combo rows hold the id and the lot's LotNumber, ordered by LotNumber. The LEFT OUTER JOIN
    ''' keeps links whose lot row is missing, with a null caption. Unlike ListAsDataTable, this has
    ''' no remote branch.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim SQLSelect As String
        Dim SQLOrderBy As String
        Dim SQLGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                SQLGroupBy = ""
                SQLOrderBy = ""

                SQLSelect = "SELECT " &
                    " [dbo].[PackrunQCLotMarket].PackrunQCLotMarketId As [ID]," &
                    " [dbo].[PackrunQcLot].LotNumber AS [Packrun QCLot] " &
                    "FROM [dbo].[PackrunQCLotMarket] " &
                    " LEFT OUTER JOIN [dbo].[PackrunQcLot] ON [dbo].[PackrunQCLotMarket].PackrunQCLotId = [dbo].[PackrunQcLot].PackrunQCLotId"
                SQLOrderBy = " ORDER BY dbo.PackrunQcLot.LotNumber ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim sSqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, SQLSelect, sSqlWhere, SQLOrderBy, SQLGroupBy)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Starts with no columns. GetMappedFieldNames in the base class supplies the list on which
        ' IsRecordUniqueInDataTable compares row against datTable.
        Dim UniqueColumns(-1) As String

        UniqueColumns = GetMappedFieldNames(UniqueColumns)


        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, UniqueColumns)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced by a new FilterArguments, so the default DeletedDate
        ' parameter applies.
        If filterArgs Is Nothing Then
            filterArgs = New PackrunQcLotMarket.FilterArguments
        End If
        Dim SQLSelect As String
        Dim SQLGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any link whose lot or market row is missing. orderBySql is
                ' passed straight through, and the one-argument overload sends an empty string.
                SQLSelect = "SELECT [dbo].[PackrunQCLotMarket].PackrunQCLotMarketId AS [ID], " &
                    "[dbo].[PackrunQcLot].PackrunQCLotId, " &
                    "[dbo].[PackrunQcLot].LotNumber AS [Packrun QCLot], " &
                    "[dbo].[Market].MarketId, " &
                    "[dbo].[Market].MarketDescription AS [Market], " &
                    "[dbo].[PackrunQCLotMarket].DeletedDate AS [Deleted Date], " &
                    "[dbo].[PackrunQCLotMarket].ConcurTimeStamp AS [Concur Time Stamp] " &
                    "FROM [dbo].[PackrunQCLotMarket] " &
                    " INNER JOIN dbo.[PackrunQcLot] ON [dbo].[PackrunQCLotMarket].[PackrunQCLotId] = dbo.[PackrunQcLot].[PackrunQCLotId]" &
                    " INNER JOIN dbo.[Market] ON [dbo].[PackrunQCLotMarket].[MarketId] = dbo.[Market].[MarketId]"
                SQLGroupBy = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim sSqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, SQLSelect, sSqlWhere, orderBySql, SQLGroupBy)
    End Function

    ''' <summary>
    ''' Remote clients are served by DalvaVanProvider. Locally no fetch name is supported, and every
    ''' call throws SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteHTMLClient, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServerObjectClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' Locally every method name is unsupported: errmsg is set and False is returned. The DataSet
    ''' overload below behaves the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteHTMLClient, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServerObjectClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RemoteHTMLClient, _
                Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFServerObjectClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    Public Function ListAsPackrunQcLotMarkets() As List(Of PackrunQcLotMarket)
        ' Passes Nothing rather than a new FilterArguments, so unlike PackrunQcLotMarkets() no
        ' default DeletedDate parameter is built here. The rows returned depend on how
        ' CreateCommand treats a Nothing filter.
        Return ListAsPackrunQcLotMarkets(Nothing)
    End Function

    ''' <summary>
    ''' Same query and per-row objects as the private PackrunQcLotMarkets, returned as a List
    ''' instead of an IQueryable.
    ''' </summary>
    Private Function ListAsPackrunQcLotMarkets(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PackrunQcLotMarket)
        Dim items As New List(Of PackrunQcLotMarket)
        Dim sSql As String = _
        "SELECT " & _
            " " & FieldNames.PackrunQcLotMarketId & ", " & _
            FieldNames.PackrunQcLotId & ", " & _
            FieldNames.MarketId & ", " & _
            FieldNames.DeletedDate & ", " & _
            FieldNames.CreatedDateTime & ", " & _
            FieldNames.ConcurTimeStamp & " " & _
        "FROM [dbo].[PackrunQCLotMarket]"
        Dim sOrderBy As String = String.Empty
        Dim datTable As DataTable
        Dim obj As PackrunQcLotMarket

        Using objCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCmd)
        End Using
        For Each dr As DataRow In datTable.Rows
            obj = New PackrunQcLotMarket(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            items.Add(obj)
        Next
        Return items
    End Function

    ''' <summary>
    ''' This and the other By helpers below pair their key with DeletedDate("&gt;=") set to the
    ''' given date. Example: a date of 10:14 keeps rows whose DeletedDate is 10:14 or later and
    ''' drops rows deleted at 10:13.
    ''' </summary>
    Public Function PackrunQcLotMarketsByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PackrunQcLotMarket)
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PackrunQcLotId("=") = value
        Return PackrunQcLotMarkets(fa)
    End Function

    Public Function ListAsDataTableByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PackrunQcLotId("=") = value
        Return ListAsDataTable(fa)
    End Function

    Public Function ListAsPackrunQcLotMarketsByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunQcLotMarket)
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PackrunQcLotId("=") = value
        Return ListAsPackrunQcLotMarkets(fa)
    End Function

    Public Function FetchListForComboControlByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PackrunQcLotId("=") = value
        Return FetchListForComboControl(fa)
    End Function

    Public Function PackrunQcLotMarketsByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PackrunQcLotMarket)
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.MarketId("=") = value
        Return PackrunQcLotMarkets(fa)
    End Function

    Public Function ListAsDataTableByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.MarketId("=") = value
        Return ListAsDataTable(fa)
    End Function

    Public Function ListAsPackrunQcLotMarketsByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunQcLotMarket)
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.MarketId("=") = value
        Return ListAsPackrunQcLotMarkets(fa)
    End Function

    Public Function FetchListForComboControlByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.MarketId("=") = value
        Return FetchListForComboControl(fa)
    End Function

    Public Function PackrunQcLotMarketsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of PackrunQcLotMarket)
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = value
        Return PackrunQcLotMarkets(fa)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = value
        Return ListAsDataTable(fa)
    End Function

    Public Function ListAsPackrunQcLotMarketsByDeletedDate(ByVal value As Date) As List(Of PackrunQcLotMarket)
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = value
        Return ListAsPackrunQcLotMarkets(fa)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = value
        Return FetchListForComboControl(fa)
    End Function

    ''' <summary>
    ''' The count helpers use the same filters as the list helpers above, through the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PackrunQcLotId("=") = value
        Return RecordCount(fa)
    End Function

    Public Function RecordCountByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.MarketId("=") = value
        Return RecordCount(fa)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim fa As New PackrunQcLotMarket.FilterArguments
        fa.DeletedDate(">=") = value
        Return RecordCount(fa)
    End Function

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Each property stores one condition keyed by TABLE_NAME and a column. The operator argument
    ''' applies only on set. The getter reads through GetFilterValue with 0 or Nothing as the
    ''' fallback.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Example: fa.Id("&lt;&gt;") = -1 sets a "&lt;&gt;" condition on PackrunQCLotMarketId.
        ''' Reading fa.Id returns the stored value whatever operator is passed to the getter.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunQcLotMarketId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunQcLotMarketId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunQcLotId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.MarketId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to condition on DeletedDate through SetDateRange; CreatedDateTimeRangeSet
        ''' does the same for CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance carries the default DeletedDate parameter. Code in this class that
        ''' wants different conditions calls ClearFilterParameters after construction.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class ' end of Public Class FilterArguments

    ''' <summary>
    ''' Id and PackrunQcLotMarketId name the same column. PackrunQcLotId is DISPLAY_FIELDNAME, so
    ''' the lot column is named in one place.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PackrunQCLotMarketId"
        Public Const PackrunQcLotMarketId As String = "PackrunQCLotMarketId"
        Public Const PackrunQcLotId As String = DISPLAY_FIELDNAME
        Public Const MarketId As String = "MarketId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Unfiltered select of all six columns, handed to the base class by GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
 "SELECT " & _
            " " & FieldNames.PackrunQcLotMarketId & ", " & _
            FieldNames.PackrunQcLotId & ", " & _
            FieldNames.MarketId & ", " & _
            FieldNames.DeletedDate & ", " & _
            FieldNames.CreatedDateTime & ", " & _
            FieldNames.ConcurTimeStamp & " " & _
        "FROM [dbo].[PackrunQCLotMarket]"

        ''' <summary>
        ''' Same order as the columns added in mDataTableInit. InitDataRow and GetFieldNames use
        ''' this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PackrunQcLotMarketId, FieldNames.PackrunQcLotId, FieldNames.MarketId, FieldNames.DeletedDate,
                FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class ' end of FieldNames Class

#End Region ' end Filter Arguments

#Region "Business Object Members"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' Runs base setup first, then sets the caption and UsesDeletedDate to True.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect

    End Function
    ''' <summary>
    ''' The getter flattens the row into a dictionary. The setter copies a dictionary into the row,
    ''' first creating a row with NewData if there is none.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' The incoming id becomes OldId, so the next update's WHERE targets it. Example:
            ' PackrunQCLotMarketId 12 gives OldId 12 and mbIsNew False, so SaveRecord updates row
            ' 12; 0 gives mbIsNew True and an insert. A DBNull id makes the CInt on the next line
            ' throw.
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item("PackrunQCLotMarketId")) = 0)
            ' RecordIsDeleted is recomputed from the copied DeletedDate, in the same way as the
            ' DeletedDate setter does it.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' Defines the in-memory row layout. AddNew, Clone and InitDataRow rely on these column
    ''' defaults.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim myDataColumn As DataColumn = _
            New DataColumn(FieldNames.PackrunQcLotMarketId, GetType(System.Int32))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = _
            New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = _
            New DataColumn(FieldNames.MarketId, GetType(System.Int32))
            ' MarketId defaults to -1 while the id and lot columns default to 0. On a fresh row,
            ' ValidateRecord's zero check therefore flags the lot but not the market, and the
            ' Market property takes its -1 branch.
            myDataColumn.DefaultValue = -1
            .Columns.Add(myDataColumn)

            myDataColumn = _
            New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            myDataColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(myDataColumn)

            ' No default is set, so CreatedDateTime stays DBNull until AddNew or loaded data sets
            ' it.
            myDataColumn = _
            New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(myDataColumn)

            myDataColumn = _
            New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            myDataColumn.DefaultValue = Nothing
            .Columns.Add(myDataColumn)

        End With

    End Sub

#End Region
End Class
