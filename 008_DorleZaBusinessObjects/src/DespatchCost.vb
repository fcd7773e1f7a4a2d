' Maps one row of the DespatchCost table, a decimal cost linked to a Despatch and to a
' ProductFreightCode pack type, onto a business object whose state lives in a single DataRow
' (mDataRow) built by mDataTableInit. Most reads, saves, deletes and generic operations first
' check the client type: Web and MultiTier clients hand the call to DalvaVanProvider, and other
' clients build SQL here and run it through the base class helpers. A local save runs
' ValidateRecord, then database checks for a stale concurrency timestamp and a duplicate
' Despatch/pack-type pair, then an INSERT or a timestamp-guarded UPDATE whose output parameters
' are copied back into the row. The nested FilterArguments class holds the conditions that the
' open, list, count and delete methods turn into WHERE clauses, and FieldNames lists the columns
' in the same order as the data table.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Data.Common
''' <summary>
''' Serialisable as a data contract. mDataRow, mbIsNew, OldId, mDb, mSysArgs and mDbTransaction are
''' not declared here, so they come from BaseBusinessClass, and every member below reads or writes
''' that shared state.
''' </summary>
<DataContract()> Public Class DespatchCost
    Inherits Torvovia.Core.BaseBusinessClass
    Public Const DISPLAY_FIELDNAME As String = "Cost"
    Public Const ClassNameToText As String = "Despatch Cost"
    ''' <summary>
    ''' Bracketed, schema-qualified name that every FilterArguments condition is tagged with and
    ''' that TableName returns.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DespatchCost]"

#Region " Class Member Declarations "
    'declare local variables for the optional lookup table row object
    'to be used if constraint based fields are required
    Dim _despatch As Despatch
    Dim _packType As ProductFreightCode

    ' This gives external functions the ability to enable/disable the 'uniquness' validation
    ' for this object during savetobase.
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by ListAsDataTable. It returns just the key and Cost columns, and
    ''' LIST_SQL_ORDER_BY sorts them by cost.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchCostId, Cost As [Cost] FROM [dbo].[DespatchCost]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Cost"
#End Region
    ''' <summary>
    ''' Returns the nested FilterArguments, so base-class code that filters generically gets this
    ''' table's columns and the DeletedDate condition its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New DespatchCost.FilterArguments
    End Function
    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. "ID" maps to
    ''' the key column DespatchCostId, and the other listed names map to themselves. Any other
    ''' member, including the lookup objects Despatch and PackType, raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "DespatchCostId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DespatchId" : Return "DespatchId"
            Case "PackTypeId" : Return "PackTypeId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region " Overriddable Properties "
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returns False, turning off the base class's generic UI for this type.
            Return False
        End Get
    End Property

    'this property overrides the default ToString function for the class
    Overloads Overrides Function ToString() As String
        ' Delegates to UniqueDescription, so the text is the cost alone. For example, a Cost of
        ' 12.50 gives "12.50", or "12,50" under a culture that uses a decimal comma, because
        ' Decimal keeps its scale when formatted.
        Return Me.UniqueDescription
    End Function

#Region " Unique Description "
    'this property returns a unique description for the object
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is new and empty, so the separator branch is skipped and only the cost
            ' is appended.
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Cost.ToString)
            Return sb.ToString
        End Get
    End Property
#End Region

    ''' <summary>
    ''' FindMember and DisplayMember name the Cost column, while ValueMember and PrimaryKeyFieldName
    ''' name the key column. FetchListForComboControl aliases that key as [ID].
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "DespatchCostId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "DespatchCostId"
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

#End Region

#Region " Table Properties "
    'wrap the standard ID datarow reference to make it work with the new 'ID' property
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, which OpenRecord and RecordData treat as "no saved record".
            ' The setter stores DBNull when given Nothing or DBNull.
            If IsDBNull(mDataRow("DespatchCostId")) Then
                Return 0
            Else
                Return mDataRow("DespatchCostId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("DespatchCostId") = DBNull.Value
            Else
                mDataRow("DespatchCostId") = value
            End If
        End Set
    End Property

#Region "Cost"
    <DisplayName("Cost"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchCost]", "Cost"), _
     StringLength(12), _
     Required(ErrorMessage:="Cost is required")> _
    Public Property Cost() As Decimal
        Get
            ' The implicit Decimal conversion depends on the column's default of 0 from
            ' mDataTableInit. A DBNull left in this column would fail to convert.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Decimal)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

#End Region

#Region "DespatchId"

#Region " Lookup Select Property for Despatch "
    <DisplayName("Despatch"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchCost]", "DespatchId"), _
     Required(ErrorMessage:="Despatch is required"), _
     UIHint("DDLDespatchs"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property DespatchId() As Integer
        Get
            ' The column defaults to -1, meaning "not chosen". ValidateRecord rejects any value of
            ' 0 or less, and the Despatch lookup turns -1 into a blank record instead of running a
            ' query.
            Return mDataRow("DespatchId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("DespatchId") = value
        End Set
    End Property
#End Region
#Region " Optional Lookup Property Record Object for Despatch "
    Public ReadOnly Property Despatch() As Despatch
        Get
            ' only instantiate this propertys object if someone actually requires access to something
            ' about the property (either the valuemember (defined by predicate "FreighCodeValueMember") or
            ' its to perform something on the display member (either the valuemember (defined by
            ' predicate "FreighCodeDisplayMember").
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                ' The lookup is reopened only when its ID differs from DespatchId, so repeated
                ' reads for the same id reuse the loaded Despatch without another query.
                If .ID <> Me.DespatchId Then
                    If Me.DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim meth As IMethodResult = .OpenRecord(Me.DespatchId)
                        If meth.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The field is cleared before throwing so the next read starts again
                            ' with a fresh object. The With block still holds the failed object,
                            ' so .ClassNameAsWords in the message reads from it.
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & meth.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property
#End Region
#End Region

#Region "PackTypeId"

#Region " Lookup Select Property for PackType "
    <DisplayName("Pack Type"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchCost]", "PackTypeId"), _
     Required(ErrorMessage:="Pack Type is required"), _
     UIHint("DDLProductFreightCodes"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property PackTypeId() As Integer
        Get
            ' Defaults to -1 like DespatchId. ValidateRecord rejects 0 and negative values through
            ' two separate checks that share one message.
            Return mDataRow("PackTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackTypeId") = value
        End Set
    End Property
#End Region
#Region " Optional Lookup Property Record Object for PackType "
    Public ReadOnly Property PackType() As ProductFreightCode
        Get
            ' only instantiate this propertys object if someone actually requires access to something
            ' about the property (either the valuemember (defined by predicate "FreighCodeValueMember") or
            ' its to perform something on the display member (either the valuemember (defined by
            ' predicate "FreighCodeDisplayMember").
            If _packType Is Nothing Then
                _packType = New ProductFreightCode(mSysArgs, mDbTransaction)
                _packType.AddNew()
            End If
            With _packType
                ' Follows the same steps as Despatch, keyed on PackTypeId and loading a
                ' ProductFreightCode instead. -1 gives a blank, another id opens that record, and
                ' a failed open clears _packType and throws.
                If .ID <> Me.PackTypeId Then
                    If Me.PackTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim meth As IMethodResult = .OpenRecord(Me.PackTypeId)
                        If meth.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _packType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & meth.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packType
        End Get
    End Property
#End Region
#End Region

#Region "DeletedDate"
    <DisplayName("Deleted Date"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchCost]", "DeletedDate"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            ' The DeletedDate column is the soft-delete marker, and this getter returns whatever
            ' the row holds. AddNew and the column default set it to EmptyDateValue.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' An unassigned DateTime (MinValue) is normalised to EmptyDateValue, so it counts as
            ' not deleted. RecordIsDeleted comes from the same comparison: any other date marks
            ' the record deleted, and setting EmptyDateValue back, as ReActivateRecord does,
            ' clears the flag.
            If value = DateTime.MinValue Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
#End Region
#Region "CreatedDateTime"
    <DisplayName("Created Date Time"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchCost]", "CreatedDateTime"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so a row that never received a value reads as
            ' DateTime.MinValue. Only AddNew writes it, and the insert SQL does not send it to the
            ' database.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
#End Region
#Region " ConcurTimeStamp "
    <DisplayName("Concur Time Stamp"), _
     Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchCost]", "ConcurTimeStamp"), _
     UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing. A new row has no timestamp until the insert's output
            ' parameter fills it during SaveRecord.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region
#End Region

#Region " Additional Class Overrides "
    Public Overrides Sub AddNew()
        ' Starts a new, undeleted record. CreateDataRow gives a row with the column defaults (key
        ' 0, cost 0, lookup ids -1), then CreatedDateTime is set from the local clock and
        ' DeletedDate is set to EmptyDateValue. The cached lookup objects are left as they are and
        ' reload when the ids differ.
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now()
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps the current column values but marks the object new with key 0, so the next save
        ' inserts a copy. The insert's output parameter then replaces the copied timestamp.
        mbIsNew = True
        Me.OldId = 0
        'assign a new ID
        mDataRow("DespatchCostId") = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id returns False without a query. Otherwise the filter is keyed on the id;
        ' .ID() binds to the Id property because Visual Basic names are not case-sensitive.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New DespatchCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID() = value
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Builds a blank row from a fresh DespatchCost's table so the mDataTableInit defaults
        ' apply. It passes the column names in FieldNames order to the base InitDataRow.
        Dim dr As DataRow = New DespatchCost(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' Resolves a code to an Integer key through the generic base helper. This class adds
        ' nothing of its own.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return DespatchCost.FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' Rejects the unset key before any query. The comparison is late-bound on Object, so
        ' Nothing and the string "0" both equal 0 here and return InvalidParameters.
        If value = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters, "Unable to open record where Id has not been specified.")

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ID() = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The function name acts as the result variable and starts as a fresh MethodResult, so the
        ' success path at the end only sets Result. rAction is fixed from mbIsNew before anything
        ' changes and is used later for the broadcast and the audit.
        SaveRecord = New MethodResult
        Dim rAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            rAction = IObjectEvents.zalbeRexAction.AddRecord
        Else
            rAction = IObjectEvents.zalbeRexAction.UpdateRecord
        End If
        Dim errList As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Web and MultiTier clients save through DalvaVanProvider and return here. The local
            ' validation, concurrency check, audit and id read-back below never run for them.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MultiTier
                ' On Web and MultiTier clients, only the provider call's outcome and an optional
                ' broadcast happen here. The provider fills meth.ErrorMessage by reference on
                ' failure.
                Dim meth As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, meth.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(rAction, Me.ID)
                    End If
                    meth.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    meth.Result = IMethodResult.MethodResultStatus.UnknownError
                End If
                Return meth
        End Select

        ' This control what happens in the inheritors save record code if the record has been modified
        ' elsewhere by the user.
        Me.ReOpenRequired = False
        'run validation including checks on the database for duplicates etc.
        errList = Me.ValidateRecord()
        ' ValidateRecordUsingDatabase adds to the same list, so field errors, a stale timestamp
        ' and a duplicate pair are all returned together. Any error stops the save before
        ' HasChanges is checked.
        Me.ValidateRecordUsingDatabase(errList)
        If errList.Count > 0 Then
            Return New MethodResult(errList)
        End If
        'make sure that the db row has changes
        If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        'the following code will call SaveRecordDbCommandCreate to get the save command to 
        'use, add the parameters for the command and execute
        Try
            Dim saveCommand As DbCommand
            ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and adds every
            ' parameter. The UPDATE matches on both OldId and the timestamp held in the row.
            saveCommand = SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
            'execute the command
            If ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, saveCommand) = 0 Then
                ' Zero affected rows means the UPDATE's key-and-timestamp condition matched
                ' nothing, for example because another user saved first and the stored timestamp
                ' moved on. ReOpenRequired marks that the row must be reloaded before another
                ' attempt.
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.UnclassifiedNonFatalError)
            End If
            ' if it's an insert we need to get the ID of the new record, if an update we need to refresh the ID
            If mbIsNew Then
                ' For an insert, ReturnId holds the SCOPE_IDENTITY value of the new row. On an
                ' update it only echoes WhereId, so it is read back for inserts alone.
                mDataRow("DespatchCostId") = CInt(mDb.GetParameterValue(saveCommand, "ReturnId"))
            End If
            ' if we have just added or edited a record with rowstamp, then make sure we record the
            ' new rowstamp in the datarow.
            If "ConcurTimeStamp".Length > 0 Then
                ' The literal is not empty, so the new timestamp is always copied back. This keeps
                ' the next UPDATE's WHERE clause in step with the database.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
            End If
            ' Create Audit Trail
            Me.SaveRecordAudit(rAction)
            ' accept the changes
            mDataRow.AcceptChanges()
            'broad cast the update or add event
            If broadCastEvents Then
                ' By now the audit has run before AcceptChanges, while the row still held its
                ' pending changes. The broadcast sends the id after it was read back, so listeners
                ' see the new key of an inserted row.
                Me.Broadcast(rAction, Me.ID)
            End If
            ' set the OldId to the newly updated ID
            Me.OldId = Me.ID
            ' OldId follows ID so that the next UPDATE's WhereId targets this row, and clearing
            ' mbIsNew makes the next save an update.
            mbIsNew = False
            ' set the result to successful
            SaveRecord.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            ' Any exception becomes a failed MethodResult instead of propagating. OldId and
            ' mbIsNew keep their earlier values, so the same save can be tried again.
            SaveRecord = New MethodResult("Error Saving Despatch Cost", ex)
        End Try
    End Function

    ''' <summary>
    ''' Brings the link rows for one Despatch (parentId) in line with a checked list of pack-type
    ''' ids. Example: parent 5, checked {2,3}, unchecked {4}. An existing (5,2) is skipped, a
    ''' missing (5,3) is inserted, and (5,4) is deleted if it is found. The first failure returns at
    ''' once, and earlier inserts or deletes stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MultiTier
                Dim meth As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, meth.ErrorMessage) Then
                    meth.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    meth.Result = IMethodResult.MethodResultStatus.UnknownError
                End If
                Return meth
        End Select

        ' parentId is an Object converted implicitly to Integer, so a value that cannot convert
        ' throws here before any row is touched.
        Dim OrgParentId As Integer = parentId
        Dim filterArgs As New FilterArguments
        'first add checked items
        With filterArgs
            Dim oChildValue As Integer
            ' Each element is converted to Integer by the typed loop variable.
            For Each oChildValue In checkedValues
                Dim childId As Integer = oChildValue
                .ClearFilterParameters()
                .DespatchId() = OrgParentId
                .PackTypeId() = childId
                If Not RecordExists(filterArgs) Then
                    ' AddNew replaces this object's own row, so afterwards the object holds the
                    ' last pair it inserted. SaveRecord(False) skips the broadcast for each
                    ' insert.
                    AddNew()
                    Me.DespatchId = OrgParentId
                    Me.PackTypeId = childId
                    Dim meth As IMethodResult = SaveRecord(False)
                    If meth.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return meth
                    End If
                End If
            Next

            'now delete the unchecked ones
            For Each oChildValue In unCheckedValues
                Dim childId As Integer = oChildValue
                .ClearFilterParameters()
                .DespatchId() = OrgParentId
                .PackTypeId() = childId
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is set on this object before the delete and is not reset here.
                    ' The matching rows are deleted with broadcasts off and warnings ignored.
                    Me.EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while the timestamp parameter's direction follows
    ''' bIsInsert. SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        'create a command based on whether we are intending to insert a new record, or updating an old one.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' add parameters to command
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Writes only four columns; the key and timestamp come from the database, and CreatedDateTime
    ''' is not sent. The SELECT in the same batch reads SCOPE_IDENTITY, the identity created by this
    ''' statement's scope, and that row's new timestamp into the output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        Dim SQL As New StringBuilder
        SQL.Append("INSERT INTO [dbo].[DespatchCost](")
        SQL.Append(DISPLAY_FIELDNAME)
        SQL.Append(", DespatchId")
        SQL.Append(", PackTypeId")
        SQL.Append(", DeletedDate")
        SQL.Append(
            ") VALUES(")
        SQL.Append(" @Cost")
        SQL.Append(", @DespatchId")
        SQL.Append(", @PackTypeId")
        SQL.Append(", @DeletedDate")
        SQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchCost] WHERE DespatchCostId= SCOPE_IDENTITY()")
        'create the actual command object and add parameters
        myDbCommand = myDb.GetSqlStringCommand(SQL.ToString)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Combines the SET list from SaveRecordUpdateSQLGet with a WHERE that needs both the OldId key
    ''' and an unchanged timestamp, so a concurrent edit leaves zero rows affected. The SELECT that
    ''' follows sets ReturnId to WhereId and reads the new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        Dim SQL As New StringBuilder
        SQL.Append("UPDATE [dbo].[DespatchCost] SET ")
        SQL.Append(Me.SaveRecordUpdateSQLGet())
        SQL.Append(" WHERE DespatchCostId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        SQL.Append(
            "; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchCost] WHERE DespatchCostId=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(SQL.ToString)
        ' WhereId takes OldId rather than ID, so the row matched is the one last loaded or saved,
        ' even if ID was changed in memory since then.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'add parameters to the command object
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Decimal, Cost)
        myDb.AddInParameter(myDbCommand, "DespatchId", DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, "PackTypeId", DbType.Int32, PackTypeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The timestamp parameter is added directly to the SqlCommand, so this needs the Database
        ' object to produce SqlClient commands; the cast fails for any other provider.
        Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no earlier timestamp, so the parameter is output only. An update sends the
        ' current value for its WHERE test and receives the new one back.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            ' if we are updateing the row then we need to supply the ConcurTimeStamps current value
            ' in order to ensure that the record is not updated/changed by another user while it
            ' is being updated.
            p.Value = Me.ConcurTimeStamp()
        End If
        'add output parameters for the current identity col and if TimeStamps are being used on this table
        ' also for the current TabeConcurTimeStamp
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Checks only in-memory values. Example: a row straight from AddNew has Cost 0, DespatchId -1
    ''' and PackTypeId -1, which gives three errors. The negative pack type triggers only the second
    ''' PackTypeId check, so it appears once, not twice.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errorList As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        'check for zero values
        If Cost = 0 Then
            errorList.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Cost must be specified."))
        End If
        If DespatchId <= 0 Then
            errorList.Add(New ValidateRecordResult("DespatchId", "Despatch must be specified."))
        End If
        If PackTypeId = 0 Then
            errorList.Add(New ValidateRecordResult("PackTypeId", "Pack Type must be specified."))
        End If
        If PackTypeId < 0 Then
            errorList.Add(New ValidateRecordResult("PackTypeId", "Pack Type must be specified."))
        End If

        Return errorList
    End Function
    'the following function just routes to the radpagetools version
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is not empty, so the early return is never taken. The filter pairs OldId
        ' with the timestamp in memory, and the base reports whether that pair is still current.
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New DespatchCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID() = Me.OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals compares against a boxed Integer, so only an Integer 0 is rejected here. A Long 0
        ' or "0" moves on to OpenRecord, whose late-bound comparison then rejects it.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters, "Unable to delete " & Me.ClassNameAsWords & " & record where DespatchCostId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MultiTier
                Dim meth As New MethodResult
                ' The remote path passes EnforceDelete and ignoreWarnings through to the provider.
                ' A broadcast follows only when the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, meth.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If
                    meth.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    meth.Result = IMethodResult.MethodResultStatus.UnknownError
                End If
                Return meth
        End Select

        Try
            DeleteRecord = OpenRecord(value)
            ' A record that opens with a DeletedDate earlier than the server's current date is
            ' treated as already deleted: success is returned and no SQL runs, unless
            ' EnforceDelete is set. The date comes from the server through the transaction, not
            ' from the local clock.
            If DeleteRecord.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            ' A failed open reaches this line because the check above needs a successful open.
            If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Successful Then Return DeleteRecord

            ' DeleteRecordOK is always called with ignoreWarnings True here, whatever the caller
            ' passed.
            DeleteRecord = DeleteRecordOK(value, True)
            If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Successful Then Return DeleteRecord

            'delete any child records now
            DeleteRecord = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            ' DeleteChildren is passed the id converted to Integer; in this class it always
            ' reports success.
            If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Successful Then Return DeleteRecord

            Dim f As New DespatchCost.FilterArguments
            With f
                .ClearFilterParameters()
                .ID() = value
                ' The delete command is built by the base class from a filter keyed on the id.
                ' Once it runs, the object is flagged deleted, audited and broadcast.
                Using cmd As DbCommand = CreateDeleteDbCommand(f)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using
            End With
            Me.RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict, such as another table's foreign key
            ' still pointing at this row. It is turned into a friendlier message and the exception
            ' is kept.
            If TypeOf (ex) Is SqlClient.SqlException AndAlso (CType(ex, SqlClient.SqlException).Number = 547) Then
                ' Foreign constraint error.. return a more friendly meaningfull response
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Despatch Cost' Record: " & ex.Message, ex)
            End If
        End Try
    End Function
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The result starts as InvalidParameters, and the remote path overwrites Result from the
        ' provider's answer. Locally, a present error message returns it unchanged, ignoreWarnings
        ' returns a new success, a present warning returns it still InvalidParameters, and
        ' otherwise Result becomes Successful.
        DeleteRecordOK = New MethodResult(IMethodResult.MethodResultStatus.InvalidParameters)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MultiTier
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, DeleteRecordOK.ErrorMessage, DeleteRecordOK.WarningMessage, ignoreWarnings) Then
                    DeleteRecordOK.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    DeleteRecordOK.Result = IMethodResult.MethodResultStatus.InvalidParameters
                End If
                Return DeleteRecordOK
        End Select

        Dim msg As String = Me.ClassNameAsWords
        'if already has an error message then return with that.
        If Len(DeleteRecordOK.ErrorMessage) > 0 Then Return DeleteRecordOK
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        If Len(DeleteRecordOK.WarningMessage) > 0 Then Return DeleteRecordOK
        DeleteRecordOK.Result = IMethodResult.MethodResultStatus.Successful

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands a new instance built from mSysArgs alone, without the current transaction, to the
        ' base DeleteRecordsByIds.
        Return DeleteRecordsByIds(New DespatchCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim f As New FilterArguments

        ' Uses a new FilterArguments with only its constructor's condition. Broadcasts are off and
        ' warnings are not ignored.
        Return DeleteRecordsByFilterArguments(f, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' There are no child tables to delete, so success is always returned.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Despatch Cost", ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' When EnforceDelete is set, ClearFilterParameters runs on the new object before the
        ' caller adds its id filter. Otherwise the object keeps what its constructor added,
        ' including the DeletedDate condition.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    'manual functions - deletes a set of records based on the parent table key value
    Public Function DeleteRecordsByDespatchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DespatchId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackTypeId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'since we use the delete date as a soft delete flag
        ' we will check for the existance of this field in the object before
        ' performing the reactivate routines.
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        ' Works on a separate instance so this object's row is left untouched. An open or save
        ' failure throws ApplicationException with the result's message.
        Dim obj As New DespatchCost(mSysArgs, mDbTransaction)
        Dim meth As IMethodResult = obj.OpenRecord(value)

        If meth.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(meth.ErrorMessage)
        ' Example: a record deleted at 14:30:00 passes 14:29:00 to ReActivateChildRecords. The
        ' value is captured before DeletedDate is cleared.
        Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue through the property also clears RecordIsDeleted on that instance
        ' before it is saved.
        obj.DeletedDate() = Torvovia.Interfaces.Constants.EmptyDateValue
        meth = obj.SaveRecord()
        If meth.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(meth.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' There are no child tables, so this has nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub
#End Region
    Public Function DespatchCosts() As IQueryable(Of DespatchCost)
        ' A new FilterArguments carries its constructor's DeletedDate condition into the query.
        Return DespatchCosts(New DespatchCost.FilterArguments)
    End Function
    Private Function DespatchCosts(filterArgs As IFilterArguments) As IQueryable(Of DespatchCost)
        Dim aList As New List(Of DespatchCost)
        Dim datTable As DataTable
        Dim SQL As String
        Dim SQLOrderBy As String
        ' The column list and its order match FieldNames.ToArray and GetOpenRecordSelect.
        SQL = "SELECT  DespatchCostId, Cost, DespatchId, PackTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & " FROM [dbo].[DespatchCost]"
        SQLOrderBy = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, SQLOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        ' Each row becomes its own DespatchCost that shares this object's transaction. The list
        ' ends as an array wrapped by AsQueryable, so any further LINQ runs in memory, not as SQL.
        For Each row As DataRow In datTable.Rows
            Dim obj As New DespatchCost(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            aList.Add(obj)
        Next
        Return aList.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            ' Web and MultiTier clients hand the call to DalvaVanProvider and skip the SQL below.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MultiTier
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' SystemException. A new list variant needs its own Case here.
        Select Case filterArgs.OptionalStringArgument
            Case "" : sql = LIST_SQL : sqlOrderBy = LIST_SQL_ORDER_BY : sqlGroupBy = ""
            Case Else : Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' Turns the filter's conditions into the WHERE text that CreateCommand combines with the
        ' select, order and group clauses.
        Dim filterStr As String = CreateWhereFromArrayList(filterArgs)
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, filterStr, sqlOrderBy, sqlGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
    End Function

    'the following function returns summarised records for a combo control
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim SQL As String
        Dim SQLOrderBy As String
        Dim SQLGroupBy As String
        Dim whereClause As String
        ' Same rule as ListAsDataTable: only the empty variant exists. It returns the key aliased
        ' as [ID] and the cost, sorted by cost in ascending order, and has no Web or MultiTier
        ' branch of its own.
        Select Case filterArgs.OptionalStringArgument
            Case "" 'return the value and display member 
                SQLGroupBy = ""
                SQLOrderBy = ""
                SQL = "SELECT  [dbo].[DespatchCost].DespatchCostId As [ID], [dbo].[DespatchCost].Cost AS [Cost] FROM [dbo].[DespatchCost]"
                SQLOrderBy = " ORDER BY [dbo].[DespatchCost].Cost ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereClause = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, SQL, whereClause, SQLOrderBy, SQLGroupBy)
    End Function
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' The unique-field list starts empty and is passed through GetMappedFieldNames before the
        ' row is compared with the table. The method is overridable, so a subclass can supply the
        ' fields to check.
        Dim unqFields() As String = New String() {}
        unqFields = GetMappedFieldNames(unqFields)
        Return IsRecordUniqueInDataTable(datTable, row, unqFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim sortOrderBy As String = String.Empty
        Return FetchList(filterArgs, sortOrderBy)
    End Function
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        ' A missing filter is replaced by a new one, which brings the constructor's DeletedDate
        ' condition.
        If filterArgs Is Nothing Then filterArgs = New DespatchCost.FilterArguments
        Dim sql As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""     'normal summarised grid data
                ' Inner joins leave out any cost row whose DespatchId or PackTypeId has no
                ' matching Despatch or ProductFreightCode row. The [Despatch] and [Pack Type]
                ' aliases supply display text, and orderBySql comes from the caller; the
                ' one-argument overload passes an empty string.
                sql = "SELECT [dbo].[DespatchCost].DespatchCostId AS [ID]" & _
                     ", [dbo].[DespatchCost].Cost AS [Cost]" & _
                     ", [dbo].[Despatch].DespatchID" & _
                     ", [dbo].[Despatch].DespatchRef AS [Despatch]" & _
                     ", [dbo].[ProductFreightCode].ProductFreightCodeId" & _
                     ", [dbo].[ProductFreightCode].ProductFreightCodeDescription AS [Pack Type]" & _
                     ", [dbo].[DespatchCost].DeletedDate AS [Deleted Date]" & _
                     ", [dbo].[DespatchCost].ConcurTimeStamp AS [Concur Time Stamp]" & _
                " FROM [dbo].[DespatchCost] " & _
                " INNER JOIN dbo.[Despatch] ON [dbo].[DespatchCost].[DespatchId] = dbo.[Despatch].[DespatchID]" & _
                " INNER JOIN dbo.[ProductFreightCode] ON [dbo].[DespatchCost].[PackTypeId] = dbo.[ProductFreightCode].[ProductFreightCodeId]"
                sqlGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim filterClause As String
        filterClause = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, filterClause, orderBySql, sqlGroupBy)
    End Function
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MultiTier
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' No fetch names are handled locally, so every name throws SystemException naming this
        ' type.
        Select Case fetchName
            ' implement arguments here in a Select Case statement on the BuisnessName string value passed in
            ' as the fetchName parameter
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MultiTier
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' No method names are handled locally. Unlike FetchDataSet, this returns False and sets
        ' errmsg instead of throwing.
        Select Case methodName
            ' implement arguments here in a Select Case statement on the BuisnessName string value passed in
            ' as the fetchName parameter
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.MultiTier
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        ' Same as the string overload: every name returns False with errMsg set.
        Select Case fetchName
            ' implement arguments here in a Select Case statement on the BuisnessName string value passed in
            ' as the fetchName parameter
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsDespatchCosts() As List(Of DespatchCost)
        ' Passes Nothing as the filter, unlike DespatchCosts(), which passes a new FilterArguments
        ' with its constructor condition. It returns a List rather than a query.
        Return ListAsDespatchCosts(Nothing)
    End Function
    Private Function ListAsDespatchCosts(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of DespatchCost)
        Dim aList As New List(Of DespatchCost)
        Dim datTable As DataTable
        Dim SQL As String
        Dim SQLOrderBy As String
        SQL = "SELECT  DespatchCostId, Cost, DespatchId, PackTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & " FROM [dbo].[DespatchCost]"
        SQLOrderBy = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, SQLOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            Dim obj As New DespatchCost(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            aList.Add(obj)
        Next
        Return aList
    End Function

    ''' <summary>
    ''' Each By method keeps rows whose DeletedDate is on or after the given date and adds an
    ''' equality on one column. Example: DespatchCostsByDespatchId(8, Now) keeps Despatch 8's costs
    ''' whose DeletedDate is not before now. This matches DeleteRecord, which treats an earlier date
    ''' as deleted.
    ''' </summary>
    Public Function DespatchCostsByDespatchId(value As Integer, deletedDate As DateTime) As IQueryable(Of DespatchCost)
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId() = value
        Return DespatchCosts(filterArgs)
    End Function
    ''' <summary>
    ''' Goes through ListAsDataTable, so on Web and MultiTier clients the provider receives the same
    ''' filter.
    ''' </summary>
    Public Function ListAsDataTableByDespatchId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId() = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a List built row by row, like ListAsDespatchCosts, using the same two conditions.
    ''' </summary>
    Public Function ListAsDespatchCostsByDespatchId(value As Integer, deletedDate As DateTime) As List(Of DespatchCost)
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId() = value
        Return ListAsDespatchCosts(filterArgs)
    End Function
    ''' <summary>
    ''' Gives the [ID] and Cost combo columns for one Despatch, with the same DeletedDate condition.
    ''' </summary>
    Public Function FetchListForComboControlByDespatchId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId() = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Same pattern as the DespatchId methods, keyed on PackTypeId; the remaining forms below
    ''' follow it as well.
    ''' </summary>
    Public Function DespatchCostsByPackTypeId(value As Integer, deletedDate As DateTime) As IQueryable(Of DespatchCost)
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackTypeId() = value
        Return DespatchCosts(filterArgs)
    End Function
    Public Function ListAsDataTableByPackTypeId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackTypeId() = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDespatchCostsByPackTypeId(value As Integer, deletedDate As DateTime) As List(Of DespatchCost)
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackTypeId() = value
        Return ListAsDespatchCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlByPackTypeId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackTypeId() = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Filters on the DeletedDate condition alone, with no lookup id.
    ''' </summary>
    Public Function DespatchCostsByDeletedDate(value As DateTime) As IQueryable(Of DespatchCost)
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return DespatchCosts(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsDespatchCostsByDeletedDate(value As DateTime) As List(Of DespatchCost)
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDespatchCosts(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Passes the same filter to the base RecordCount, so the count matches the rows the matching
    ''' list method would return.
    ''' </summary>
    Public Function RecordCountByDespatchId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId() = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPackTypeId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackTypeId() = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New DespatchCost.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#Region "FilterArgs"
    ''' <summary>
    ''' Each property records one condition on TABLE_NAME and a column, with a DbType and an
    ''' operator that defaults to "=". The getter reads the stored value back or the type's default
    ''' (0, MinValue or Nothing). Example: f.DeletedDate("&gt;=") = d records DeletedDate &gt;= d.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchCost.TABLE_NAME, "DespatchCostId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(DespatchCost.TABLE_NAME, "DespatchCostId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Cost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(DespatchCost.TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(DespatchCost.TABLE_NAME, DISPLAY_FIELDNAME, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchCost.TABLE_NAME, "DespatchId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(DespatchCost.TABLE_NAME, "DespatchId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchCost.TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(DespatchCost.TABLE_NAME, "PackTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(DespatchCost.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(DespatchCost.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Records a from-to range on DeletedDate through the base SetDateRange.
            SetDateRange(DespatchCost.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(DespatchCost.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(DespatchCost.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Records the same kind of from-to range on CreatedDateTime.
            SetDateRange(DespatchCost.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(DespatchCost.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                ' Used by IsTimeStampCurrent to pair the key with the timestamp held in memory.
                SetFilter(DespatchCost.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Every new instance starts with this DeletedDate condition, so each method built on a
            ' new FilterArguments carries it unless the parameters are cleared.
            Me.AddDefaultDeletedDateParameter(DespatchCost.TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Id and DespatchCostId name the same column. OpenRecordSelect repeats GetOpenRecordSelect's
    ''' text and must change with it.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DespatchCostId"
        Public Const DespatchCostId As String = "DespatchCostId"
        Public Const Cost As String = "Cost"
        Public Const DespatchId As String = "DespatchId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  DespatchCostId, Cost, DespatchId, PackTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchCost]"
        Public Shared Function ToArray() As String()

            ' Returns seven names in the same order as mDataTableInit's columns. InitDataRow and
            ' GetFieldNames depend on that order.
            Return New String() {"DespatchCostId", "Cost", DespatchId, PackTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}

        End Function
    End Class
#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Runs the base setup first, then sets ClassNameAsWords, which the error messages use, and
        ' turns on UsesDeletedDate for the base class.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region
    Public Overrides Function GetOpenRecordSelect() As String
        ' Uses the same column list and order as FieldNames.OpenRecordSelect and the list queries.
        Return "SELECT  DespatchCostId, Cost, DespatchId, PackTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & " FROM [dbo].[DespatchCost]"
    End Function
    'Return or set the current object data from the datarow
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates a row if none exists, copies the values in, then rebuilds the state.
            ' Example: a dictionary with DespatchCostId 17 sets OldId to 17 and mbIsNew to False,
            ' so the next save updates row 17. A DeletedDate other than EmptyDateValue marks the
            ' record deleted.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = (mDataRow("DespatchCostId") = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            ' Key 0 marks a new row and Cost 0 fails validation. The lookup ids start at -1 for
            ' "not chosen", and DeletedDate starts at EmptyDateValue. CreatedDateTime has no
            ' default, so it reads as MinValue until AddNew sets it.
            col = New DataColumn("DespatchCostId", GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Decimal)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn("DespatchId", GetType(Integer)) : col.DefaultValue = -1 : .Columns.Add(col)
            col = New DataColumn("PackTypeId", GetType(Integer)) : col.DefaultValue = -1 : .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime)) : col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
        End With

    End Sub
    Public Function LoadCostsByDespatch(despatchId As Integer) As DataTable
        Dim filterParams As List(Of IFilterParameter) = New List(Of IFilterParameter)
        ' "Not deleted" is judged against the local clock, unlike DeleteRecord, which uses the
        ' server date. The conditions are built as a FilterParameter list, so no FilterArguments
        ' constructor condition is involved.
        filterParams.Add(New FilterParameter(Me.TableName, "DeletedDate", DbType.DateTime, Now(), ">="))
        filterParams.Add(New FilterParameter(Me.TableName, "DespatchId", DbType.Int32, despatchId, "="))


        ' Joins to ProductFreightCode for the pack-type description and sorts by it. Costs whose
        ' pack type has no matching row are left out.
        Dim sql = "SELECT dbo.DespatchCost.DespatchCostId, dbo.DespatchCost.Cost, dbo.ProductFreightCode.ProductFreightCodeDescription AS [Pack Type] FROM dbo.DespatchCost INNER JOIN dbo.ProductFreightCode ON dbo.DespatchCost.PackTypeId = dbo.ProductFreightCode.ProductFreightCodeId"
        Dim filterStr As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterParams)
        Dim sqlOrderBy As String = " ORDER BY dbo.ProductFreightCode.ProductFreightCodeDescription"

        Using dbCmd As DbCommand = CreateCommand(mSysArgs, mDbTransaction, filterParams, sql, filterStr, sqlOrderBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

    End Function

    Public Function OpenRecordByDispatchAndPackType(despatchId As Integer, packTypeId As Integer, ByRef errMsg As String) As Boolean
        Dim filterParams As List(Of IFilterParameter) = New List(Of IFilterParameter)

        ' The filter holds only the two ids, with no DeletedDate condition, so a soft-deleted row
        ' can be opened. It returns True or False, with errMsg set on failure.
        filterParams.Add(New FilterParameter("DespatchId", DbType.String, despatchId))
        filterParams.Add(New FilterParameter("PackTypeId", DbType.String, packTypeId))
        Dim filterStr As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterParams)

        Dim SQL = "SELECT  DespatchCostId, Cost, DespatchId, PackTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp" & " FROM [dbo].[DespatchCost]"


        Dim meth As IMethodResult
        Using dbCmd As DbCommand = CreateCommand(mSysArgs, mDbTransaction, filterParams, SQL)
            meth = OpenRecordByCommand(dbCmd)
        End Using
        If meth.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = meth.ErrorMessage
            Return False
        Else
            Return True
        End If
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Errors are appended to the caller's list. The duplicate error has an empty field name
        ' because it concerns two fields together.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

        ' Me.ID reads 0 rather than Nothing for an unsaved row, so the exclusion clause is always
        ' added.
        If (RecordExistsForDespatch(Me.DespatchId, Me.PackTypeId, Me.ID)) Then
            errors.Add(New ValidateRecordResult("", "A Despatch Cost record already exist for the Despatch and Pack Type.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        End If
    End Sub
    ''' <summary>
    ''' Counts rows with the same Despatch and pack type but a different key. There is no
    ''' DeletedDate condition, so soft-deleted rows count, as the duplicate message says. Example:
    ''' when editing row 12 as (5,3), row 12 is ignored, and any other (5,3) row makes the count 1,
    ''' which is a duplicate.
    ''' </summary>
    Private Function RecordExistsForDespatch(despatchId As Integer, packTypeId As Integer, excludeKeyValue As Object) As Boolean
        Dim sqlCmd As SqlClient.SqlCommand = Nothing
        Dim filterClause As String
        filterClause = "SELECT COUNT(*) FROM [dbo].[DespatchCost] WHERE" & " (DespatchId = @DespatchId AND PackTypeId = @PackTypeId)"

        If Not excludeKeyValue Is Nothing Then
            filterClause = filterClause & " AND (DespatchCostId <> @ExcludeKey)"
        End If
        sqlCmd = New SqlClient.SqlCommand(filterClause)
        Try
        sqlCmd.Parameters.Add("@DespatchId", SqlDbType.VarChar).Value = despatchId
        sqlCmd.Parameters.Add("@PackTypeId", SqlDbType.VarChar).Value = packTypeId

        If Not excludeKeyValue Is Nothing Then
            sqlCmd.Parameters.Add(New SqlClient.SqlParameter("@ExcludeKey", excludeKeyValue))
        End If


        ' Inside a transaction the count runs on it, so rows written earlier in the same
        ' transaction are counted too.
        If mDbTransaction Is Nothing Then
            Return CInt(mDb.ExecuteScalar(sqlCmd)) > 0
        Else
            Return CInt(mDb.ExecuteScalar(sqlCmd, mDbTransaction)) > 0
        End If
        Finally
            ' The Finally disposes the command on both return paths and when an exception is
            ' thrown.
            sqlCmd.Dispose()
        End Try


    End Function
End Class
