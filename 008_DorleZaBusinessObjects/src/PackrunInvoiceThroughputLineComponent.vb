' Maps one row of the PackrunInvoiceThroughputLineComponent table, which pairs a packrun invoice
' throughput line with a throughput component and holds a charge rate and a cost rate, onto a
' business object whose values live in a single DataRow. Most operations first branch on
' mSysArgs.ClientType: application-server and direct-connection clients hand the work to
' mSysArgs.DalvaVanProvider, and other clients build SQL here and run it through Data inside
' mDbTransaction. A save validates the fields and the ConcurTimeStamp, then runs an INSERT or an
' UPDATE keyed on OldId and reads the new key and timestamp back into the row. The nested
' FilterArguments and FieldNames classes supply the filter and column names that every query and
' list method here is built from.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' Single-table record class. All property values are read from and written to mDataRow, whose
''' columns are created in mDataTableInit. OldId holds the key the row had when it was loaded or
''' last saved, and mbIsNew decides between INSERT and UPDATE. Together these two fields steer
''' SaveRecord, IsTimeStampCurrent and CreateUpdateDbCommand, so code that changes the key must keep
''' them in step.
''' </summary>
<DataContract()> Public Class PackrunInvoiceThroughputLineComponent
    Inherits BaseBusinessClass
    'Composite Table Versions of Class are used to access records when 2 columns make up the primary key

    'What column name should be displayed within the UIComboEdit Control when performing a FIND ?
    Public Const DISPLAY_FIELDNAME As String = FieldNames.PackrunInvoiceThroughputLineId
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, which puts this text into the class's user-facing
    ''' error messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Packrun Invoice Throughput Line Component"

#Region "Class Properties, Variables, Constructors"

    ''' <summary>
    ''' Cached related record for the PackrunInvoiceThroughputLine property. It is created on first
    ''' access and reused afterwards, and it is re-pointed whenever the foreign key in the row
    ''' changes.
    ''' </summary>
    Private _packrunInvoiceThroughputLine As PackrunInvoiceThroughputLine
    ''' <summary>
    ''' Cached related record for the ThroughputComponent property. Its lifecycle matches
    ''' _packrunInvoiceThroughputLine.
    ''' </summary>
    Private _throughputComponent As ThroughputComponent
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added as a validation error by ValidateRecordUsingDatabase when IsTimeStampCurrent reports
    ''' that the stored row has changed since it was read.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Default query used by ListAsDataTable on the local path. It returns only the key and the
    ''' line id, with the line id aliased to a display caption; the filter WHERE and
    ''' LIST_SQL_ORDER_BY are added to it when the command is built.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunInvoiceThroughputLineComponentId, PackrunInvoiceThroughputLineId As [Packrun Invoice Throughput Line] FROM [dbo].[PackrunInvoiceThroughputLineComponent]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunInvoiceThroughputLineId"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Translates a property name taken from reflection into the column name used in filter
    ''' expressions. DISPLAY_FIELDNAME equals the property name PackrunInvoiceThroughputLineId, so
    ''' that case matches it. Any other member, such as the PackrunInvoiceThroughputLine navigation
    ''' property, throws NotSupportedException rather than producing an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.PackrunInvoiceThroughputLineComponentId
            Case DISPLAY_FIELDNAME : Return FieldNames.PackrunInvoiceThroughputLineId
            Case "ThroughputComponentId" : Return FieldNames.ThroughputComponentId
            Case "ChargeRate" : Return FieldNames.ChargeRate
            Case "CostRate" : Return FieldNames.CostRate
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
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
    ''' Builds the description from PackrunInvoiceThroughputLineId alone. A record with line id 42
    ''' therefore describes itself as "42", and ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim str As New System.Text.StringBuilder
            If str.Length > 0 Then str.Append(", ")
            str.Append(PackrunInvoiceThroughputLineId.ToString)
            Return str.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property
    'Primary Key Field for the Table is actually an INTEGER
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackrunInvoiceThroughputLineComponentId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackrunInvoiceThroughputLineComponentId"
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
    ''' <summary>
    ''' A DBNull key reads as 0, which is the value that OpenRecord, DeleteRecord and the RecordData
    ''' setter treat as "no record". Setting Nothing or DBNull stores DBNull in the column.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PackrunInvoiceThroughputLineComponentId")) Then
                Return 0
            Else
                Return mDataRow("PackrunInvoiceThroughputLineComponentId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PackrunInvoiceThroughputLineComponentId") = DBNull.Value
            Else
                mDataRow("PackrunInvoiceThroughputLineComponentId") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Foreign key to the throughput line. The getter uses CType to Integer, so a DBNull in this
    ''' column would raise an exception rather than return 0. ValidateRecord rejects 0.
    ''' </summary>
    <DisplayName("Packrun Invoice Throughput Line"), RadPropertyKey("[dbo].[PackrunInvoiceThroughputLineComponent]", "PackrunInvoiceThroughputLineId"), Required(ErrorMessage:="Packrun Invoice Throughput Line is required"), UIHint("DDLPackrunInvoiceThroughputLines"), RadListFilter(True)> Public Property PackrunInvoiceThroughputLineId() As Integer
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazily loads the related throughput line using the same mSysArgs and mDbTransaction, so
    ''' reads take part in the current transaction. It re-opens the line only when its ID no longer
    ''' matches the foreign key. For example, if the foreign key is 42 and the cached ID is 0, the
    ''' line opens record 42; a second read while the key is still 42 returns the cache without a
    ''' database call.
    ''' </summary>
    Public ReadOnly Property PackrunInvoiceThroughputLine() As PackrunInvoiceThroughputLine
        Get
            If _packrunInvoiceThroughputLine Is Nothing Then
                _packrunInvoiceThroughputLine = New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
                _packrunInvoiceThroughputLine.AddNew()
            End If
            With _packrunInvoiceThroughputLine
                ' An ID mismatch is the only trigger for a reload, so changing
                ' PackrunInvoiceThroughputLineId is enough to make the next read follow the new
                ' key.
                If CInt(.ID) <> PackrunInvoiceThroughputLineId Then
                    ' A foreign key of -1 is answered with a blank new related record instead of a
                    ' lookup.
                    If PackrunInvoiceThroughputLineId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult

                        myResult = .OpenRecord(PackrunInvoiceThroughputLineId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the throw, so the next access starts
                            ' again with a fresh instance instead of reusing one whose open
                            ' failed.
                            _packrunInvoiceThroughputLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunInvoiceThroughputLine
        End Get
    End Property
    <DisplayName("Throughput Component"), RadPropertyKey("[dbo].[PackrunInvoiceThroughputLineComponent]", "ThroughputComponentId"), Required(ErrorMessage:="Throughput Component is required"), UIHint("DDLThroughputComponents"), RadListFilter(True)> Public Property ThroughputComponentId() As Integer
        Get
            ' Relies on an implicit conversion from the stored column value to Integer. The column
            ' defaults to 0 on new rows, and ValidateRecord rejects 0.
            Return mDataRow("ThroughputComponentId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ThroughputComponentId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same lazy-load and reload rules as PackrunInvoiceThroughputLine, keyed on
    ''' ThroughputComponentId, including the -1 blank-record case and clearing the cache when the
    ''' open fails.
    ''' </summary>
    Public ReadOnly Property ThroughputComponent() As ThroughputComponent
        Get
            If _throughputComponent Is Nothing Then
                _throughputComponent = New ThroughputComponent(mSysArgs, mDbTransaction)
                _throughputComponent.AddNew()
            End If
            With _throughputComponent
                If CInt(.ID) <> ThroughputComponentId Then
                    If ThroughputComponentId = -1 Then
                        .AddNew()
                    Else
                        Dim myResult As IMethodResult

                        myResult = .OpenRecord(ThroughputComponentId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _throughputComponent = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _throughputComponent
        End Get
    End Property
    ''' <summary>
    ''' Charge rate. Besides the Required attribute, ValidateRecord refuses a value of exactly 0, so
    ''' a new row, which defaults to 0, cannot be saved until a rate is set.
    ''' </summary>
    <DisplayName("Charge Rate"), RadPropertyKey("[dbo].[PackrunInvoiceThroughputLineComponent]", "ChargeRate"), StringLength(12), Required(ErrorMessage:="Charge Rate is required")> Public Property ChargeRate() As Decimal
        Get
            Return mDataRow("ChargeRate")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("ChargeRate") = Value
        End Set
    End Property
    ''' <summary>
    ''' Cost rate. Nothing in ValidateRecord checks it, so 0 is a savable value.
    ''' </summary>
    <DisplayName("Cost Rate"), RadPropertyKey("[dbo].[PackrunInvoiceThroughputLineComponent]", "CostRate"), StringLength(12)> Public Property CostRate() As Decimal
        Get
            Return mDataRow("CostRate")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("CostRate") = Value
        End Set
    End Property
    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[PackrunInvoiceThroughputLineComponent]", "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' Date.MinValue is normalised to EmptyDateValue before it is stored. Setting MinValue
            ' therefore clears the deletion and leaves RecordIsDeleted False, and any other date
            ' marks the record deleted.
            If value = DateTime.MinValue Then value = EmptyDateValue
            RecordIsDeleted = value <> EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[PackrunInvoiceThroughputLineComponent]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A DBNull column returns Nothing, which Visual Basic converts to DateTime.MinValue
            ' for this return type.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property
    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[PackrunInvoiceThroughputLineComponent]", "ConcurTimeStamp"), UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    ''' <summary>
    ''' Starts a blank record. The row gets its column defaults from mDataTableInit. CreatedDateTime
    ''' is stamped with the local clock here and nowhere else, and DeletedDate is set to
    ''' EmptyDateValue so the new record counts as not deleted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every value except the key and marks the row as new. With OldId and the key both set
    ''' to 0, the next save takes the INSERT path and receives a fresh identity instead of
    ''' overwriting the source record.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PackrunInvoiceThroughputLineComponentId) = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value becomes an Id filter on top of
    ''' the default DeletedDate parameter that the FilterArguments constructor adds.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim objFilterArguments As FilterArguments

            objFilterArguments = New FilterArguments()
            With objFilterArguments
                .ClearFilterParameters()
                .Id() = value
            End With
            Return RecordExists(objFilterArguments)
        End If
    End Function
    ''' <summary>
    ''' A fresh instance's DataTable supplies a row that carries every column default. The overload
    ''' then uses that row together with FieldNames.ToArray to fill the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim blankRow As DataRow = New PackrunInvoiceThroughputLineComponent(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, blankRow, FieldNames.ToArray)
    End Sub
    'Default Get ID Of Record to a corresponding code field value, Override if code is not contained within a code field.
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the generic base lookup and types the resulting key as Integer to match the
        ' identity column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function
    ''' <summary>
    ''' Rejects 0 before any query runs, with BadParameter. Any other key becomes an Id filter, so
    ''' the default DeletedDate parameter from the FilterArguments constructor also applies to the
    ''' open. A value that cannot convert to Integer throws at the CType.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.BadParameter, "Unable to open record where Id has not been specified.")
        End If

        Dim objFilterArguments As FilterArguments

        objFilterArguments = New FilterArguments()
        With objFilterArguments
            .ClearFilterParameters()
            .Id() = value
        End With
        Return OpenRecordByFilterArguments(objFilterArguments)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Provider clients delegate the whole save to DalvaVanProvider. Local clients run four steps
    ''' in order: field validation, the concurrency check, a short-circuit when nothing has changed,
    ''' and the INSERT or UPDATE. After a successful write the new key and timestamp are copied into
    ''' the row before AcceptChanges, so the object matches the stored row.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myResult As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before the save, while mbIsNew still describes the pre-save state.
        ' Both the audit entry and the broadcast then report Insert or Update correctly, even
        ' though mbIsNew is cleared later.
        If mbIsNew Then zalbeRexAction = IObjectEvents.zalbeRexAction.Insert Else zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationServerClientType, ISystemArguments.ClientTypeIndex.DirectConnectionType
                Dim myServerResult As New MethodResult
                ' On the provider path the save and its error text are left to
                ' DalvaVanProvider. A broadcast is only sent when the provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myServerResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                    myServerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myServerResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return myServerResult
            Case Else
                Dim ReasonsWhyNotSavable As List(Of IValidateRecordResult)

                ' Cleared first so that only a concurrency conflict from this save, and not one
                ' left over from an earlier call, leaves ReOpenRequired set.
                ReOpenRequired = False
                ReasonsWhyNotSavable = ValidateRecord()
                ' Appends a concurrency error when the stored timestamp no longer matches, so
                ' field errors and the conflict come back together in one result.
                ValidateRecordUsingDatabase(ReasonsWhyNotSavable)
                If ReasonsWhyNotSavable.Count > 0 Then
                    Return New MethodResult(ReasonsWhyNotSavable)
                Else
                    ' An unchanged record reports Success without opening a command, so nothing is
                    ' audited or broadcast.
                    If HasChanges = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else

                        Dim oDbCommand As DbCommand

                        Try
                            ' mbIsNew is passed both to choose the statement and to set the
                            ' timestamp parameter's direction, so INSERT gets an output-only
                            ' timestamp and UPDATE gets an input-output one.
                            oDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' A result of 0 is treated as a concurrency conflict: the UPDATE's
                            ' WHERE needs both OldId and the held ConcurTimeStamp to match. The
                            ' caller gets Conflict, and ReOpenRequired tells it to reload before
                            ' trying again.
                            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand) = 0 Then
                                ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.Conflict)
                            Else
                                ' An insert only learns its identity key here, from the ReturnId
                                ' output that the INSERT batch fills from SCOPE_IDENTITY.
                                If mbIsNew Then mDataRow(FieldNames.PackrunInvoiceThroughputLineComponentId) = CType(mDb.GetParameterValue(oDbCommand, "ReturnId"), Integer)
                                'Capture ConcurTimeStamp of LATEST CHANGE via parameter supplied in SQL
                                If FieldNames.ConcurTimeStamp.Length > 0 Then
                                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the
                                    ' refreshed timestamp is always copied back. Without it the
                                    ' next UPDATE would carry a stale value and match no row.
                                    mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(oDbCommand, FieldNames.ConcurTimeStamp)
                                End If
                                ' The audit is written before AcceptChanges, while the row still
                                ' carries its pending changes.
                                SaveRecordAudit(zalbeRexAction)
                                mDataRow.AcceptChanges()
                                If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                                ' OldId now holds the saved key, so a later UPDATE's WhereId and
                                ' IsTimeStampCurrent both target this row. Clearing mbIsNew
                                ' switches the next save to UPDATE.
                                OldId = ID
                                mbIsNew = False
                                myResult.Result = IMethodResult.MethodResultStatus.Success
                            End If
                        Catch myException As Exception
                            ' Any exception from building or running the command is turned into a
                            ' failed MethodResult carrying that exception. The row, OldId and
                            ' mbIsNew stay as they were.
                            myResult = New MethodResult("Error Saving Packrun Invoice Throughput Line Component", myException)
                        End Try

                        Return myResult
                    End If
                End If
        End Select
    End Function
    ''' <summary>
    ''' Provider clients delegate this to DalvaVanProvider. Locally, the checked values are walked
    ''' first and then the unchecked ones. Each step returns the first non-success result right
    ''' away, so changes made by earlier iterations are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationServerClientType, ISystemArguments.ClientTypeIndex.DirectConnectionType
                Dim myServerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myServerResult.ErrorMessage) Then
                    myServerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myServerResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return myServerResult
            Case Else
                Dim intParentId, intCheckedValue, intUnCheckedValue As Integer
                Dim myFilterArgs As FilterArguments
                Dim myResult As IMethodResult

                ' CInt throws if parentId cannot be converted, and it does so before either loop
                ' starts.
                intParentId = CInt(parentId)
                myFilterArgs = New FilterArguments
                With myFilterArgs

                    'loop thru list of CHECKED values creating item's WHERE parentId = parent AND CheckedField = Checked FROM List of CHECKED items,  FALSE ? Then INSERT to create the new record against the given parent
                    For intIndex As Integer = 0 To checkedValues.Length - 1
                        ' Each checked value goes through CInt, so a non-numeric entry throws.
                        ' When SaveRecord fails, the loop stops and returns that result.
                        intCheckedValue = CInt(checkedValues(intIndex))
                        .ClearFilterParameters()

                        If RecordExists(myFilterArgs) = False Then
                            AddNew()
                            myResult = SaveRecord(False)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                        End If
                    Next

                    'loop thru list of UNCHECKED values creating item's WHERE parent= parent AND UnCheckedField = UnChecked FROM List of UNCHECKED items,  is TRUE Then DELETEC to Delete the record against the given parent
                    For intIndex As Integer = 0 To unCheckedValues.Length - 1
                        intUnCheckedValue = CInt(unCheckedValues(intIndex))
                        .ClearFilterParameters()
                        ' The filter is rebuilt for every value as parent line plus unchecked
                        ' component, so at most the matching pair rows are targeted each time.
                        .PackrunInvoiceThroughputLineId() = intParentId
                        .ThroughputComponentId() = intUnCheckedValue

                        If RecordExists(myFilterArgs) Then
                            ' EnforceDelete is set on this instance and left set after the loop,
                            ' so later deletes made through the same object also run in enforced
                            ' mode.
                            EnforceDelete = True
                            ' The delete runs with no broadcast and with warnings ignored, so
                            ' warnings reported for one unchecked pair do not block the rest.
                            myResult = DeleteRecordsByFilterArguments(myFilterArgs, False, True)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function


#End Region

#Region "Save Methods"

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    '***** 3 save routines - but Delete Ok Call requires an OBJECT rather than DBCOMMAND to check Has Changes (prevent transaction error)
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' The statement is chosen from mbIsNew, while the parameter directions follow bIsInsert.
        ' Callers must pass matching values, as SaveRecord does by passing mbIsNew.
        Dim oDbCommand As DbCommand

        If mbIsNew Then
            oDbCommand = CreateInsertDbCommand(myDb)
        Else
            oDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, oDbCommand, bIsInsert)
        Return oDbCommand
    End Function
    ''' <summary>
    ''' Inserts the four data columns plus DeletedDate. The key, CreatedDateTime and ConcurTimeStamp
    ''' are not listed, so the database supplies them.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSQL As System.Text.StringBuilder

        strSQL = New System.Text.StringBuilder
        strSQL.Append("INSERT INTO " & TABLE_NAME & "(")
        strSQL.Append(DISPLAY_FIELDNAME)
        strSQL.Append(", ThroughputComponentId")
        strSQL.Append(", ChargeRate")
        strSQL.Append(", CostRate")
        strSQL.Append(", DeletedDate")
        strSQL.Append(") VALUES(")
        strSQL.Append(" @PackrunInvoiceThroughputLineId")
        strSQL.Append(", @ThroughputComponentId")
        strSQL.Append(", @ChargeRate")
        strSQL.Append(", @CostRate")
        strSQL.Append(", @DeletedDate")
        ' The same batch returns the new identity through @ReturnId and the new row version
        ' through @ConcurTimeStamp, so SaveRecord needs no second query to learn them.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE PackrunInvoiceThroughputLineComponentId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function
    ''' <summary>
    ''' SaveRecordUpdateSQLGet supplies the SET list. The row is found by OldId rather than the
    ''' current ID, so the WHERE still points at the stored row even if the key in mDataRow has been
    ''' changed.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim strSQL As System.Text.StringBuilder

        strSQL = New System.Text.StringBuilder
        strSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        strSQL.Append(SaveRecordUpdateSQLGet())
        ' Matching on the held timestamp is what makes an update fail, with 0 rows affected, once
        ' another writer has changed the row.
        strSQL.Append(" WHERE PackrunInvoiceThroughputLineComponentId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads the post-update row version into @ConcurTimeStamp and echoes the key into
        ' @ReturnId, so both statements fill the same output parameters.
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE PackrunInvoiceThroughputLineComponentId=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' Parameter used within the WHERE Clause to uniquely identify the record.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function
    ''' <summary>
    ''' The command is cast to SqlClient.SqlCommand to add the timestamp parameter with an explicit
    ''' binary type and size. The cast fails for any other provider's command.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        Dim myParameter As SqlClient.SqlParameter
        ' Pass parameter value to SQL (NOTE: SQL server will name the parameters for you UNLESS you specify an explicit name and datatype, however, this could potentially differ from the Actual Database datatype)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackrunInvoiceThroughputLineId)
        myDb.AddInParameter(myDbCommand, "ThroughputComponentId", DbType.Int32, ThroughputComponentId)
        myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, ChargeRate)
        myDb.AddInParameter(myDbCommand, "CostRate", DbType.Decimal, CostRate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        'Set a NEW concurrency key - Concur Time Stamp is set for you by SQL - to force MATCH LATER
        myParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An INSERT has no prior version, so the parameter is output-only. An UPDATE sends the
        ' held ConcurTimeStamp into the WHERE and receives the new one back through the same
        ' parameter.
        If bIsInsert Then
            myParameter.Direction = ParameterDirection.Output
        Else
            myParameter.Direction = ParameterDirection.InputOutput
            myParameter.Value = ConcurTimeStamp
        End If
        ' Added for both statements, because both SQL batches assign @ReturnId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Returns one error per missing value, so a blank new row yields three errors: line, component
    ''' and charge rate. An empty list means the fields are acceptable.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim myResult As New List(Of IValidateRecordResult)

        If PackrunInvoiceThroughputLineId = 0 Then myResult.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun Invoice Throughput Line must be specified."))
        If ThroughputComponentId = 0 Then myResult.Add(New ValidateRecordResult(FieldNames.ThroughputComponentId, "Throughput Component must be specified."))
        ' Only exactly 0 is rejected; negative rates pass. For example, ChargeRate 0 gives an
        ' error, while -1.5 and 2.25 do not.
        If ChargeRate = 0 Then myResult.Add(New ValidateRecordResult(FieldNames.ChargeRate, "Charge Rate must be specified."))
        Return myResult
    End Function
    ''' <summary>
    ''' Overridable hook for checks that need the database. Here it adds only the concurrency error,
    ''' appending to the caller's list instead of returning a new one.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Unique Index test performed in Stored Procedure but returned as ConcurTimeStamp error
        If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub
    ''' <summary>
    ''' FieldNames.ConcurTimeStamp is a non-empty constant, so the first branch never runs here and
    ''' every call compares the stored row version with the held one.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' When performing a Delete, need to check that the timestamp hasn't been changed since the record was read.
        ' Only time this can't be done is when the ConcurTimeStamp field is not specified in the Table's STORED PROC
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim objFilterArguments As FilterArguments

            objFilterArguments = New FilterArguments()
            With objFilterArguments
                .ClearFilterParameters()
                ' The check keys on OldId, the key as loaded or last saved, paired with the held
                ' timestamp, so it stays in line with the UPDATE's WHERE clause.
                .Id() = OldId
                .ConcurTimeStamp() = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(objFilterArguments)
        End If
    End Function
#End Region

#Region "Delete Record methods (Overriden)"

    ' Architecture: DeleteRecord calls DeleteChildren, then DeleteRecordOK() which then calls IObject.DeleteRecordOK within DataProvider.
    '                      If ALL ok ? then actually perform the DATA STORAGE DELETE AFTER an Actual DB Table DELETE.
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Composite Table Version requires Primary Key to be passed in.

        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.BadParameter, "Unable to delete " & ClassNameAsWords & " & record where PackrunInvoiceThroughputLineComponentId has not been specified.")

        ' Provider clients delegate the delete and broadcast only on success. Local clients open
        ' the record, run DeleteRecordOK and DeleteChildren, then execute the delete command,
        ' audit it and broadcast, returning at the first step that fails.
        Dim myResult As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ApplicationServerClientType, ISystemArguments.ClientTypeIndex.DirectConnectionType
                myResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return myResult

            Case Else
                Try
                    'get details required for audit file before start of transaction within underlying executes
                    myResult = OpenRecord(value)
                    ' When the opened record's DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, the call reports Success without running the delete
                    ' command, and it writes no audit entry and sends no broadcast.
                    If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                    ' The ignoreWarnings argument is not passed on here; True is used, so
                    ' warning-level checks do not stop this delete.
                    myResult = DeleteRecordOK(value, True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                    ' Child records are handled before this row's delete command runs. A failure
                    ' there returns before anything in this table changes.
                    myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                    ' The command is built from an Id filter on the key that was passed in,
                    ' together with the default DeletedDate parameter that the FilterArguments
                    ' constructor adds.
                    Dim objFilterArguments As New FilterArguments
                    With objFilterArguments
                        .ClearFilterParameters()
                        .Id() = value

                        ' Only concerned about any errors in Deleting a record, otherwise ? Success..
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(CType(objFilterArguments, IFilterArguments))
                            ' The affected-row count is ignored, so deleting a key that matches no
                            ' row is not treated as an error.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    'success - so enter audit record
                    RecordIsDeleted = True
                    ' Runs only after the delete command has completed without an exception.
                    ' RecordIsDeleted is set just before it, so the audit sees the record as
                    ' deleted.
                    DeleteRecordAudit()
                    ' The local path broadcasts the key that was passed in, as does the provider path.
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch myException As Exception
                    ' An SqlException with this Number is given the foreign-key message
                    ' from CreateForeignKeyConstraintErrorMessage. Every other exception gets
                    ' the generic delete message.
                    If TypeOf myException Is SqlClient.SqlException AndAlso CType(myException, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(myException.Message), myException)
                    End If

                    Return New MethodResult("Error Deleting 'Packrun Invoice Throughput Line Component' Record: " & myException.Message, myException)
                End Try
        End Select

    End Function
    ''' <summary>
    ''' Provider clients ask DalvaVanProvider, which fills the error and warning text. Its False
    ''' result is reported as BadParameter instead of Failure. The local path never queries the
    ''' database and judges only the messages already on the new result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myResult As New MethodResult(IMethodResult.MethodResultStatus.BadParameter)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationServerClientType, ISystemArguments.ClientTypeIndex.DirectConnectionType
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.BadParameter
                End If
                Return myResult
            Case Else
                Dim strClassName As String

                strClassName = ClassNameAsWords
                If Len(myResult.ErrorMessage) > 0 Then Return myResult
                ' With ignoreWarnings set, Success is returned before warning text is looked at;
                ' error text is still checked first, so errors are never ignored.
                If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If Len(myResult.WarningMessage) > 0 Then Return myResult

                myResult.Result = IMethodResult.MethodResultStatus.Success
                Return myResult
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a new instance built from mSysArgs only, so the batch delete does not run inside
        ' this object's mDbTransaction.
        Return DeleteRecordsByIds(New PackrunInvoiceThroughputLineComponent(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' A new FilterArguments holds only the default DeletedDate parameter from its constructor,
        ' so that parameter alone scopes which rows this "all records" delete removes.
        Dim objFilterArguments As New FilterArguments()
        Return DeleteRecordsByFilterArguments(objFilterArguments, False, False)

    End Function

    ''' <summary>
    ''' DeleteRecord runs this before deleting the row. This class defines no child deletes, so it
    ''' returns Success. The Try keeps the usual shape in which an exception comes back as a failed
    ''' result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch myException As Exception
            Return New MethodResult("Error deleting child records for Packrun Invoice Throughput Line Component", myException)
        End Try
    End Function
#End Region

#Region "Dual Key Delete methods/functions"

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim objFilterArguments As New FilterArguments
        ' The new arguments carry the default DeletedDate parameter added by the FilterArguments
        ' constructor. ClearFilterParameters is called only when EnforceDelete is on, before the
        ' caller adds its key filter.
        If EnforceDelete Then objFilterArguments.ClearFilterParameters()
        Return objFilterArguments

    End Function

    ''' <summary>
    ''' Deletes every row for one throughput line. The EnforceDelete setting decides, through
    ''' GetDeleteFilterArguments, whether the default DeletedDate parameter stays in the filter.
    ''' </summary>
    Public Function DeleteRecordsByPackrunInvoiceThroughputLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim objFilterArguments As FilterArguments = GetDeleteFilterArguments()
        objFilterArguments.PackrunInvoiceThroughputLineId() = value
        Return DeleteRecordsByFilterArguments(objFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Same pattern as DeleteRecordsByPackrunInvoiceThroughputLineId, keyed on the throughput
    ''' component instead.
    ''' </summary>
    Public Function DeleteRecordsByThroughputComponentId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim objFilterArguments As FilterArguments = GetDeleteFilterArguments()
        objFilterArguments.ThroughputComponentId() = value
        Return DeleteRecordsByFilterArguments(objFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region


#Region "ReActivate Methods"
    'Must set both DeletedDate and CreatedDate to an older date
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so this guard never exits here.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' A separate instance inside the same transaction does the reopen and save, so this
        ' object's own row and OldId are left untouched.
        Dim obj As PackrunInvoiceThroughputLineComponent = New PackrunInvoiceThroughputLineComponent(mSysArgs, mDbTransaction)
        Dim myResult As IMethodResult

        myResult = obj.OpenRecord(value)
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(myResult.ErrorMessage)

        ' Takes the deletion time minus one minute. A record deleted at 10:30 passes 10:29, so
        ' child records whose DeletedDate is at or after 10:29 are the ones picked for
        ' reactivation.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = Constants.EmptyDateValue
        myResult = obj.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(myResult.ErrorMessage)

        ' Runs only after the parent row has been saved back with an empty DeletedDate. A failed
        ' open or save has already thrown by this point.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub
    'Handles reactivating child records based on condition where the current DeletedDate is greater than or equal the supplied date
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub
#End Region

    ''' <summary>
    ''' Public entry point that loads every row matching only the default DeletedDate parameter of a
    ''' new FilterArguments.
    ''' </summary>
    Public Function PackrunInvoiceThroughputLineComponents() As IQueryable(Of PackrunInvoiceThroughputLineComponent)
        Return PackrunInvoiceThroughputLineComponents(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs FieldNames.OpenRecordSelect with the filter's WHERE and builds one instance per
    ''' returned row. Each instance shares mSysArgs and mDbTransaction and is loaded with
    ''' OpenRecordByDataRow rather than by a second query per row.
    ''' </summary>
    Private Function PackrunInvoiceThroughputLineComponents(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunInvoiceThroughputLineComponent)
        Dim myList As List(Of PackrunInvoiceThroughputLineComponent)
        Dim datTable As DataTable
        Dim strSQL As String
        Dim strDynamicSQLWhere As String

        myList = New List(Of PackrunInvoiceThroughputLineComponent)
        strSQL = FieldNames.OpenRecordSelect
        strDynamicSQLWhere = String.Empty
        ' The command is disposed as soon as the table is filled. The rows live on in datTable and
        ' in the objects built from them.
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strDynamicSQLWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows()
            Dim o As New PackrunInvoiceThroughputLineComponent(mSysArgs, mDbTransaction)

            o.OpenRecordByDataRow(datRow)
            myList.Add(o)
        Next
        ' The list is copied to an array before AsQueryable, so later queries run in memory over
        ' rows already loaded, not against the database.
        Return myList.ToArray.AsQueryable()
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Provider clients get the table from DalvaVanProvider. Local clients accept only an empty
    ''' OptionalStringArgument, which selects LIST_SQL and its ORDER BY; any other value throws
    ''' SystemException before SQL is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim myList As DataTable
        Dim strSQL As String
        Dim strOrderBySQL As String
        Dim strJoinCommand As String
        Dim strDynamicSQLWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationServerClientType, ISystemArguments.ClientTypeIndex.DirectConnectionType
                myList = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case "" 'Default List of Values (DataSource)
                        strSQL = LIST_SQL
                        strOrderBySQL = LIST_SQL_ORDER_BY
                        strJoinCommand = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text comes from the filter arguments, including the default
                ' DeletedDate parameter unless the caller cleared it.
                strDynamicSQLWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, _
                                                                    strSQL, strDynamicSQLWhere, strOrderBySQL, strJoinCommand)
                    myList = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
        Return myList
    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Has no ClientType branch, so every client builds this SQL here and passes it to the base
    ''' overload. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strJoinTable As String
        Dim strJoinCommand1 As String
        Dim strTableAndFieldName As String
        Dim strDynamicSQLWhere As String


        Select Case filterArgs.OptionalStringArgument
            Case "" 'Default List of Values (DataSource)
                strJoinTable = ""
                strJoinCommand1 = ""
                ' The LEFT OUTER JOIN keeps component rows whose line id has no match in
                ' PackrunInvoiceThroughputLine. For those rows the display column comes back NULL.
                strTableAndFieldName = "SELECT  [dbo].[PackrunInvoiceThroughputLineComponent].PackrunInvoiceThroughputLineComponentId As [ID], " +
                                "[dbo].[PackrunInvoiceThroughputLine].PackrunInvoiceThroughputLineId AS [Packrun Invoice Throughput Line] " +
                                "FROM [dbo].[PackrunInvoiceThroughputLineComponent] " +
                                " LEFT OUTER JOIN [dbo].[PackrunInvoiceThroughputLine]" + _
                                " ON [dbo].[PackrunInvoiceThroughputLineComponent].PackrunInvoiceThroughputLineId = [dbo].[PackrunInvoiceThroughputLine].PackrunInvoiceThroughputLineId"
                ' The ORDER BY clause travels in strJoinCommand1, replacing the empty value
                ' assigned above, and is handed to the base overload in that argument position.
                strJoinCommand1 = " ORDER BY dbo.PackrunInvoiceThroughputLine.PackrunInvoiceThroughputLineId ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strDynamicSQLWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strTableAndFieldName, strDynamicSQLWhere, strJoinCommand1, strJoinTable)
    End Function
    ''' <summary>
    ''' Asks the base class for the mapped field names, starting from an empty array, and then
    ''' checks through Data whether row is unique in datTable across those fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim strFieldsArray As String() = {}

        strFieldsArray = GetMappedFieldNames(strFieldsArray)
        Return Data.IsRecordUniqueInDataTable(datTable, row, strFieldsArray)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim strOrderBySQL As String = String.Empty
        Return FetchList(filterArgs, strOrderBySQL)
    End Function
    ''' <summary>
    ''' A null filterArgs is replaced with a new FilterArguments, so the default DeletedDate
    ''' parameter still applies. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim strSQL As String
        Dim strJoinCommand2 As String
        Dim strDynamicSQLWhere As String
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case "" 'Default List of Values (DataSource)
                ' Joins ThroughputComponent to add its description as a display column. Because
                ' this is an INNER JOIN, rows whose ThroughputComponentId has no matching
                ' ThroughputComponent are left out of the result.
                strSQL = "SELECT [dbo].[PackrunInvoiceThroughputLineComponent].PackrunInvoiceThroughputLineComponentId AS [ID]" +
                                                      ", [dbo].[PackrunInvoiceThroughputLineComponent].PackrunInvoiceThroughputLineId AS [Packrun Invoice Throughput Line]" +
                                                      ", [dbo].[ThroughputComponent].ThroughputComponentId" +
                                        ", [dbo].[ThroughputComponent].ThroughputComponentDescription AS [Throughput Component]" +
                                                      ", [dbo].[PackrunInvoiceThroughputLineComponent].ChargeRate AS [Charge Rate]" +
                                                      ", [dbo].[PackrunInvoiceThroughputLineComponent].CostRate AS [Cost Rate]" +
                                                      ", [dbo].[PackrunInvoiceThroughputLineComponent].DeletedDate AS [Deleted Date]" +
                                                      ", [dbo].[PackrunInvoiceThroughputLineComponent].ConcurTimeStamp AS [Concur Time Stamp]" +
                                        " FROM [dbo].[PackrunInvoiceThroughputLineComponent] " +
                                                     " INNER JOIN dbo.[ThroughputComponent] ON [dbo].[PackrunInvoiceThroughputLineComponent].[ThroughputComponentId] = dbo.[ThroughputComponent].[ThroughputComponentId]"
                strJoinCommand2 = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strDynamicSQLWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSQL, strDynamicSQLWhere, orderBySql, strJoinCommand2)
    End Function
    ''' <summary>
    ''' Only provider clients can fetch a named DataSet. On the local path every fetchName, empty
    ''' included, reaches Case Else and throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Dim myDataSet As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationServerClientType, ISystemArguments.ClientTypeIndex.DirectConnectionType
                myDataSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
        Return myDataSet
    End Function
    ''' <summary>
    ''' Provider clients forward the named operation. Locally, no methodName is recognised, so
    ''' errmsg is filled and False is returned without throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationServerClientType, ISystemArguments.ClientTypeIndex.DirectConnectionType
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name : Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' DataSet variant with the same rule: forwarded for provider clients, and on the local path
    ''' every fetchName returns False with errMsg filled.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ApplicationServerClientType, ISystemArguments.ClientTypeIndex.DirectConnectionType
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name : Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so unlike the IQueryable entry point no default DeletedDate
    ''' parameter is built here; what Data.CreateCommand does with Nothing decides the rows
    ''' returned.
    ''' </summary>
    Public Function ListAsPackrunInvoiceThroughputLineComponents() As List(Of PackrunInvoiceThroughputLineComponent)
        Return ListAsPackrunInvoiceThroughputLineComponents(Nothing)
    End Function

    ''' <summary>
    ''' Same loading loop as the private IQueryable overload, but it returns the List itself, so
    ''' callers can add or remove items.
    ''' </summary>
    Private Function ListAsPackrunInvoiceThroughputLineComponents(ByVal filterArgs As IFilterArguments) As List(Of PackrunInvoiceThroughputLineComponent)
        Dim myList As List(Of PackrunInvoiceThroughputLineComponent)
        Dim datTable As DataTable
        Dim strSQL As String
        Dim strDynamicSQLWhere As String

        myList = New List(Of PackrunInvoiceThroughputLineComponent)
        strSQL = FieldNames.OpenRecordSelect
        strDynamicSQLWhere = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strDynamicSQLWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows()
            Dim o As New PackrunInvoiceThroughputLineComponent(mSysArgs, mDbTransaction)

            o.OpenRecordByDataRow(datRow)
            myList.Add(o)
        Next
        Return myList
    End Function

#Region "Foreign Key List Methods"
    'PackrunInvoiceThroughputLineComponent IQueryable, ListAsDataTable, FetchListForComboControl By PackrunInvoiceThroughputLineId
    Public Function PackrunInvoiceThroughputLineComponentsByPackrunInvoiceThroughputLineId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunInvoiceThroughputLineComponent)
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = deletedDate
        objFilterArguments.PackrunInvoiceThroughputLineId() = value
        Return PackrunInvoiceThroughputLineComponents(objFilterArguments)
    End Function
    ''' <summary>
    ''' Same two filters as above, returned as the DataTable built by ListAsDataTable, so provider
    ''' clients are served by DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableByPackrunInvoiceThroughputLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = deletedDate
        objFilterArguments.PackrunInvoiceThroughputLineId() = value
        Return ListAsDataTable(objFilterArguments)
    End Function
    ''' <summary>
    ''' Same two filters as above, returned as a List of loaded instances.
    ''' </summary>
    Public Function ListAsPackrunInvoiceThroughputLineComponentsByPackrunInvoiceThroughputLineId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunInvoiceThroughputLineComponent)
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = deletedDate
        objFilterArguments.PackrunInvoiceThroughputLineId() = value
        Return ListAsPackrunInvoiceThroughputLineComponents(objFilterArguments)
    End Function
    ''' <summary>
    ''' Same two filters as above, passed to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByPackrunInvoiceThroughputLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = deletedDate
        objFilterArguments.PackrunInvoiceThroughputLineId() = value
        Return FetchListForComboControl(objFilterArguments)
    End Function
    'PackrunInvoiceThroughputLineComponent IQueryable, ListAsDataTable, FetchListForComboControl By ThroughputComponentId
    Public Function PackrunInvoiceThroughputLineComponentsByThroughputComponentId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackrunInvoiceThroughputLineComponent)
        ' Mirrors the line-id group, filtering on ThroughputComponentId together with the same
        ' DeletedDate ">=" cut-off.
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = deletedDate
        objFilterArguments.ThroughputComponentId() = value
        Return PackrunInvoiceThroughputLineComponents(objFilterArguments)
    End Function
    Public Function ListAsDataTableByThroughputComponentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = deletedDate
        objFilterArguments.ThroughputComponentId() = value
        Return ListAsDataTable(objFilterArguments)
    End Function
    Public Function ListAsPackrunInvoiceThroughputLineComponentsByThroughputComponentId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackrunInvoiceThroughputLineComponent)
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = deletedDate
        objFilterArguments.ThroughputComponentId() = value
        Return ListAsPackrunInvoiceThroughputLineComponents(objFilterArguments)
    End Function
    Public Function FetchListForComboControlByThroughputComponentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = deletedDate
        objFilterArguments.ThroughputComponentId() = value
        Return FetchListForComboControl(objFilterArguments)
    End Function
#End Region

#Region "Generic Readonly List Methods"
    'PackrunInvoiceThroughputLineComponent IQueryable, ListAsDataTable, FetchListForComboControl By DeletedDate
    Public Function PackrunInvoiceThroughputLineComponentsByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunInvoiceThroughputLineComponent)
        ' Applies only the DeletedDate ">=" cut-off, on top of whatever the FilterArguments
        ' constructor adds. The other ByDeletedDate methods use the same filter for other result
        ' shapes.
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = value
        Return PackrunInvoiceThroughputLineComponents(objFilterArguments)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = value
        Return ListAsDataTable(objFilterArguments)
    End Function
    Public Function ListAsPackrunInvoiceThroughputLineComponentsByDeletedDate(ByVal value As Date) As List(Of PackrunInvoiceThroughputLineComponent)
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = value
        Return ListAsPackrunInvoiceThroughputLineComponents(objFilterArguments)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = value
        Return FetchListForComboControl(objFilterArguments)
    End Function
#End Region

#Region "Record Count Methods"
    'PackrunInvoiceThroughputLineComponent Record Count By PackrunInvoiceThroughputLineId
    Public Function RecordCountByPackrunInvoiceThroughputLineId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts with the same filters the list methods use: the line id plus the DeletedDate ">="
        ' cut-off, so counts and lists agree for equal arguments.
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = deletedDate
        objFilterArguments.PackrunInvoiceThroughputLineId() = value
        Return RecordCount(objFilterArguments)
    End Function
    'PackrunInvoiceThroughputLineComponent Record Count By ThroughputComponentId
    Public Function RecordCountByThroughputComponentId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = deletedDate
        objFilterArguments.ThroughputComponentId() = value
        Return RecordCount(objFilterArguments)
    End Function
    'PackrunInvoiceThroughputLineComponent Record Count By DeletedDate
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Counts rows by the DeletedDate ">=" cut-off alone.
        Dim objFilterArguments As New FilterArguments
        objFilterArguments.DeletedDate(">=") = value
        Return RecordCount(objFilterArguments)
    End Function
#End Region

#Region "Class Properties, Variables, Constructors"

    ''' <summary>
    ''' The four constructors differ only in which of mSysArgs and the transaction they supply. All
    ''' of them pass through to the base class, which is expected to call NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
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
    ''' Runs the base setup first and then sets ClassNameAsWords, which the lazy-load and delete
    ''' messages use. UsesDeletedDate marks the class as using the DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
    ''' <summary>
    ''' The getter turns the row into a dictionary through Data. The setter copies a dictionary into
    ''' the row and then re-derives OldId, mbIsNew and RecordIsDeleted from the copied values, so
    ''' the object behaves as if it had just been loaded.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, because RecordDataToDataRow writes into an
            ' existing row.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID()
            ' A key of 0 marks the data as unsaved, so the next SaveRecord inserts; any other key
            ' leads to an update against OldId.
            mbIsNew = CInt(mDataRow("PackrunInvoiceThroughputLineComponentId")) = 0
            ' Deleted state follows the copied DeletedDate: any value other than EmptyDateValue
            ' marks the record deleted.
            RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set
    End Property
    ''' <summary>
    ''' Builds the schema that every row of this object uses. The defaults set here are what AddNew
    ''' and InitDataRow rely on, with 0 for keys and rates and EmptyDateValue for DeletedDate.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        'Create name of datatable variable 
        mDataTable = New DataTable()

        With mDataTable

            Dim myDataColumn As DataColumn

            ' Key column defaults to 0, which OpenRecord, DeleteRecord and the RecordData setter
            ' treat as "no record yet".
            myDataColumn = New DataColumn(FieldNames.PackrunInvoiceThroughputLineComponentId, GetType(Integer))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.PackrunInvoiceThroughputLineId, GetType(Integer))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.ThroughputComponentId, GetType(Integer))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.ChargeRate, GetType(Decimal))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.CostRate, GetType(Decimal))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            ' A new row starts as not deleted, which matches the rule in the DeletedDate setter.
            myDataColumn.DefaultValue = EmptyDateValue
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            ' Default Value Set in AddNew Method ONLY:
            .Columns.Add(myDataColumn)

            ' Dont update the Genuine ConcurTimeStamp !
            myDataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A null default leaves a new row with no timestamp, so the ConcurTimeStamp getter
            ' returns Nothing until a save reads one back.
            myDataColumn.DefaultValue = Nothing
            .Columns.Add(myDataColumn)

        End With
    End Sub
#End Region

#Region "Pseudo Constants"

    ' Used in SQL statements as the TableName.
    Public Const TABLE_NAME As String = "[dbo].[PackrunInvoiceThroughputLineComponent]"

    ''' <summary>
    ''' Typed filter builder. Each property reads or sets a single condition on this table's column,
    ''' and the optional arithOperator argument chooses the comparison; with the default "=",
    ''' Id("&gt;=") = 5 becomes a greater-or-equal condition on the key.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' The getter returns 0 when no Id condition is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.PackrunInvoiceThroughputLineComponentId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.PackrunInvoiceThroughputLineComponentId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PackrunInvoiceThroughputLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.PackrunInvoiceThroughputLineId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.PackrunInvoiceThroughputLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ThroughputComponentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.ThroughputComponentId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.ThroughputComponentId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.ChargeRate, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.ChargeRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property CostRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.CostRate, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.CostRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The getter returns Date.MinValue when no DeletedDate condition is set. The list and
        ''' count methods set it with "&gt;=" as a cut-off date.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base class instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Used by IsTimeStampCurrent to match the stored row version. The getter returns Nothing
        ''' when no condition is set.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal value() As Byte)
                SetFilter(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new FilterArguments starts with the base class's default DeletedDate
            ' parameter, so every query built from one includes it unless ClearFilterParameters
            ' removes it.
            MyBase.AddDefaultDeletedDateParameter(PackrunInvoiceThroughputLineComponent.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Column names shared by the SQL, the DataTable schema and the filters. Renaming a column
    ''' means changing it here and in the SQL text that spells it out directly.
    ''' </summary>
    Public Class FieldNames
        Public Const Id = "PackrunInvoiceThroughputLineComponentId"
        Public Const PackrunInvoiceThroughputLineComponentId = "PackrunInvoiceThroughputLineComponentId"
        Public Const PackrunInvoiceThroughputLineId = "PackrunInvoiceThroughputLineId"
        Public Const ThroughputComponentId = "ThroughputComponentId"
        Public Const ChargeRate = "ChargeRate"
        Public Const CostRate = "CostRate"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        ''' <summary>
        ''' Column list used by OpenRecordSelect-based loads. It holds the same eight columns as
        ''' ToArray, in the same order as mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PackrunInvoiceThroughputLineComponentId, PackrunInvoiceThroughputLineId, ThroughputComponentId, ChargeRate, CostRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & PackrunInvoiceThroughputLineComponent.TABLE_NAME
        ''' <summary>
        ''' Returns a new array on each call, so callers may change it without affecting other
        ''' users.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PackrunInvoiceThroughputLineComponentId, FieldNames.PackrunInvoiceThroughputLineId, FieldNames.ThroughputComponentId, FieldNames.ChargeRate, FieldNames.CostRate, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class
#End Region

End Class
