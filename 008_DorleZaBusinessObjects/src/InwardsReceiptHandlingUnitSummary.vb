' Stores and maintains the running quantity of one handling unit on one inwards receipt, as a
' single row of the InwardsReceiptHandlingUnitSummary table held in mDataRow. Typed properties
' read and write that row. The save path is SaveRecord: validation, then a concurrency check, then
' parameterised INSERT or UPDATE SQL; the server-set id and row version are written back into the
' row. Record operations branch on the client type: CAB and WCF clients hand the whole call to the
' DalvaVanProvider, while other clients run the SQL locally. The nested FilterArguments class
' builds the WHERE conditions used by the open, exists, list, count and delete methods. The shared
' UpdateHandlingUnitSummary adds a pack quantity to the row and then adjusts packaging inventory,
' inside one transaction.
Imports System.Text
Imports System.Reflection

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
<System.Runtime.Serialization.DataContract()>
Public Class InwardsReceiptHandlingUnitSummary
    Inherits Torvovia.Core.BaseBusinessClass
    ''' <summary>
    ''' Column used as the display and list-order field; it also stands in for the InwardsReceiptId
    ''' column name in SQL, parameters and filters.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InwardsReceiptId"
    Public Const ClassNameToText As String = "Inwards Receipt Handling Unit Summary"
    Public Const TABLE_NAME As String = "[dbo].[InwardsReceiptHandlingUnitSummary]"

    ''' <summary>
    ''' Cached related receipt, created lazily by the InwardsReceipt property and re-synced whenever
    ''' InwardsReceiptId changes.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt
    Private _handlingUnit As HandlingUnit
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Private Const LIST_SQL As String = "SELECT InwardsReceiptHandlingUnitSummaryId, InwardsReceiptId As [Inwards Receipt] FROM [dbo].[InwardsReceiptHandlingUnitSummary]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InwardsReceiptId"

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New InwardsReceiptHandlingUnitSummary.FilterArguments
    End Function
    ''' <summary>
    ''' Maps a member named in a filter expression to its column name; "ID" maps to the primary key
    ''' column. Any other member, for example the InwardsReceipt navigation property, throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim memberName As String = (m.Name)
        Select Case memberName
            Case "ID"
                Return "InwardsReceiptHandlingUnitSummaryId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "HandlingUnitId"
                Return "HandlingUnitId"
            Case "Quantity"
                Return "Quantity"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & memberName & "' in filter expressions is not supported.")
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

    ''' <summary>
    ''' Built only from InwardsReceiptId, so a row for receipt 42 describes itself as "42", and
    ''' ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.InwardsReceiptId.ToString)
            Return sb.ToString()
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "InwardsReceiptHandlingUnitSummaryId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "InwardsReceiptHandlingUnitSummaryId"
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

  
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, the same value the column default uses for an unsaved row. Setting
    ''' Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("InwardsReceiptHandlingUnitSummaryId")) Then
                Return 0
            Else
                Return mDataRow("InwardsReceiptHandlingUnitSummaryId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("InwardsReceiptHandlingUnitSummaryId") = System.DBNull.Value
            Else
                mDataRow("InwardsReceiptHandlingUnitSummaryId") = Value
            End If
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[InwardsReceiptHandlingUnitSummary]", DISPLAY_FIELDNAME)> _
<Required(ErrorMessage:="Inwards Receipt is required")> _
    <UIHint("DDLInwardsReceipts")> _
    <Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
    <DisplayName("Inwards Receipt")> _
    Public Property InwardsReceiptId() As Integer
        Get
            ' CInt throws if the column holds DBNull; the column default of -1 means a new row
            ' reads -1 until a receipt is assigned.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazily creates a receipt object that shares this object's system arguments and transaction,
    ''' then keeps it matched to InwardsReceiptId. For example, if the cache holds receipt 7 and
    ''' InwardsReceiptId is now 9, receipt 9 is opened. A value of -1 (the column default) gives a
    ''' blank new receipt instead. A failed open clears the cache before throwing, so the next read
    ''' retries.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt() As InwardsReceipt
        Get
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If
            With _inwardsReceipt
                ' Single-line If with a nested If/Else: the whole chain runs only when the cached
                ' ID differs from InwardsReceiptId, and the error check belongs to the Else
                ' branch.
                If CInt(.ID) <> InwardsReceiptId Then If InwardsReceiptId = -1 Then .AddNew() Else Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(InwardsReceiptId) : If result.Result <> IMethodResult.MethodResultStatus.OK Then _inwardsReceipt = Nothing : Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End With
            Return _inwardsReceipt

        End Get
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[InwardsReceiptHandlingUnitSummary]", "HandlingUnitId")> _
<Required(ErrorMessage:="Handling Unit is required")> _
    <UIHint("DDLHandlingUnits")> _
<Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
    <DisplayName("Handling Unit")> _
    Public Property HandlingUnitId() As Integer
        Get
            Return CInt(mDataRow("HandlingUnitId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("HandlingUnitId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy, self-resyncing cache as InwardsReceipt, keyed on HandlingUnitId; -1 yields a
    ''' blank new handling unit and a failed open throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property HandlingUnit() As HandlingUnit
        Get
            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                If CInt(.ID) <> HandlingUnitId Then If HandlingUnitId = -1 Then .AddNew() Else Dim result As Torvovia.Interfaces.IMethodResult = .OpenRecord(HandlingUnitId) : If result.Result <> IMethodResult.MethodResultStatus.OK Then _handlingUnit = Nothing : Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End With
            Return _handlingUnit

        End Get
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[InwardsReceiptHandlingUnitSummary]", "Quantity")> _
    <DisplayName("Quantity")> _
    Public Property Quantity() As Integer
        Get
            ' Quantity defaults to 0 in the column, so new rows read 0 rather than DBNull.
            Return CInt(mDataRow("Quantity"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("Quantity") = Value
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[InwardsReceiptHandlingUnitSummary]", "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <DisplayName("Deleted Date")>  _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' A Nothing date (Date.MinValue) is stored as the framework's empty-date constant, so
            ' "not deleted" has one representation. RecordIsDeleted is derived from the stored
            ' value.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[InwardsReceiptHandlingUnitSummary]", "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <DisplayName("Created Date Time")>  _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Reads back as Nothing when the column is DBNull, for example on a row loaded without
            ' this column filled.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[InwardsReceiptHandlingUnitSummary]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    <DisplayName("Concur Time Stamp")>  _
    Public Overrides Property ConcurTimeStamp() As Byte()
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
    ''' Replaces the row with a fresh one using the column defaults (id 0, foreign keys -1, quantity
    ''' 0). It stamps the creation time locally and clears the deleted date, so the next SaveRecord
    ''' inserts.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every field value but zeroes the key and marks the object new, so the next save
    ''' inserts a copy. The copied row version is not sent on insert, because the insert parameter
    ''' is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("InwardsReceiptHandlingUnitSummaryId") = 0

    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A DBNull id reports False without querying; any other value is converted with CInt and
    ''' looked up by primary key equality.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)

            Return RecordExists(args)
        End With
    End Function

    ''' <summary>
    ''' Builds a throwaway row from a new instance's table so that it carries this type's column
    ''' defaults. The base InitDataRow then works with the FieldNames column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dRow As DataRow = New InwardsReceiptHandlingUnitSummary(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, dRow, FieldNames.ToArray())
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' Id 0 is the unsaved-row key, so it is refused up front with RecordHasNotIndentified
		' instead of querying.
		If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasNotIndentified, "Unable to open record where Id has not been specified.")
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments
		With args
			.ClearFilterParameters()
			.Id("=") = CInt(value)

			Return OpenRecordByFilterArguments(args)
		End With
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' The local branch validates first; both field checks and the timestamp check add to one error
    ''' list. A row with no changes returns OK without touching the database. After a successful
    ''' write it copies back the new id and row version, audits, accepts changes, optionally
    ''' broadcasts, and sets OldId so the next UPDATE targets this key.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim resultObject As IMethodResult = New MethodResult
        ' Despite the variable name, this holds the INSERT or UPDATE action passed to both the
        ' audit call and the broadcast.
        Dim bNewRecord As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            bNewRecord = IObjectEvents.zalbeRexAction.INSERT
        Else
            bNewRecord = IObjectEvents.zalbeRexAction.UPDATE
        End If

        ' CAB and WCF clients send the whole operation to DalvaVanProvider. The local validation,
        ' SQL and audit below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CAB, ISystemArguments.ClientTypeIndex.WCF
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(bNewRecord, Me.ID)
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.EventError
                End If
                Return result
            Case Else

                ' Cleared at the start of each local save; set again only when the UPDATE matches
                ' no row.
                ReOpenRequired = False


                Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)


                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else
                    If Not HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If
                    Try

                        Dim cmd As System.Data.Common.DbCommand
                        cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        Dim rowCount As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

                        ' Zero rows means the UPDATE's WHERE on id and row version matched
                        ' nothing, because another save changed the version after the earlier
                        ' check. The caller gets RecordHasBeenModified and ReOpenRequired is set
                        ' so the record can be reloaded.
                        If rowCount = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordHasBeenModified)
                        End If


                        ' For inserts, the id comes from the ReturnId output parameter, which the
                        ' SQL fills from SCOPE_IDENTITY().
                        If mbIsNew Then mDataRow("InwardsReceiptHandlingUnitSummaryId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))

                        ' Stores the row version the server assigned during this save, so a second
                        ' save from the same object passes the concurrency check.
                        If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")


                        SaveRecordAudit(bNewRecord)

                        ' Accepted only after the audit succeeds; if anything above throws, the
                        ' row keeps its pending changes and the caller gets an error result.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(bNewRecord, Me.ID)
                        OldId = ID
                        mbIsNew = False
                        resultObject.Result = IMethodResult.MethodResultStatus.OK
                    Catch ex As Exception
                        resultObject = New MethodResult("Error Saving Inwards Receipt Handling Unit Summary", ex)

                    End Try

                    Return resultObject
                End If
        End Select
    End Function

    ''' <summary>
    ''' Makes the link rows for one parent receipt match a checklist. Each checked handling unit id
    ''' gets a row if none exists, and each unchecked id that has a row is deleted with
    ''' EnforceDelete. For example, parent 12 with checked {3,5} and unchecked {4} ensures rows
    ''' (12,3) and (12,5) and removes (12,4). This object itself is reused as the record for every
    ''' insert, and processing stops at the first failed save or delete.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CAB, ISystemArguments.ClientTypeIndex.WCF
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.EventError
                End If
                Return result
            Case Else


                ' parentId must convert to Integer; each id in the arrays is also converted per
                ' item.
                Dim parentIdValue As Integer = CInt(parentId)
                Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments
                Dim recordIsNew As Boolean
                Dim valueId As Integer
                With args
                    For i As Integer = 0 To checkedValues.Length - 1
                        valueId = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .InwardsReceiptId("=") = parentIdValue
                        .HandlingUnitId("=") = valueId

                        recordIsNew = Not RecordExists(args)
                        If recordIsNew Then
                            'New record required
                            Me.AddNew()
                            ' Only the two keys are set; Quantity keeps the column default of 0
                            ' for rows created from a checklist.
                            Me.InwardsReceiptId = parentIdValue
                            Me.HandlingUnitId = valueId

                            ' Broadcasting is suppressed for each inserted row.
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If

                        End If
                    Next i
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        valueId = unCheckedValues(i)
                        .ClearFilterParameters()
                        .InwardsReceiptId("=") = parentIdValue
                        .HandlingUnitId("=") = valueId

                        recordIsNew = Not RecordExists(args)
                        If Not recordIsNew Then
                            ' Set before deleting so the delete also covers rows the normal
                            ' deleted-date handling would otherwise affect differently; it stays
                            ' set on this object afterwards.
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If

                        End If
                    Next i
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            'has been marked as changed
            Return MyBase.HasChanges
        End Get
    End Property


    ''' <summary>
    ''' Picks the SQL text from mbIsNew but the timestamp parameter direction from bIsInsert.
    ''' SaveRecord passes mbIsNew for both, keeping the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As System.Data.Common.DbCommand

        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function
    ''' <summary>
    ''' Inserts the four writable columns and then selects the new identity and the server-generated
    ''' row version into output parameters, all in the same batch. Because both values come from
    ''' SCOPE_IDENTITY(), they belong to the row this command created.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[InwardsReceiptHandlingUnitSummary](")

        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", HandlingUnitId")
        sb.Append(", Quantity")
        sb.Append(", DeletedDate")

        sb.Append(") VALUES(")
        sb.Append(" @InwardsReceiptId")
        sb.Append(", @HandlingUnitId")
        sb.Append(", @Quantity")
        sb.Append(", @DeletedDate")

        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptHandlingUnitSummary] WHERE InwardsReceiptHandlingUnitSummaryId= SCOPE_IDENTITY()")


        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function
    ''' <summary>
    ''' The column list comes from the base SaveRecordUpdateSQLGet. The WHERE clause needs both the
    ''' original key and the row version the record was loaded with. The trailing SELECT returns the
    ''' key and the new row version.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[InwardsReceiptHandlingUnitSummary] SET ")
        sb.Append(SaveRecordUpdateSQLGet)
        sb.Append(" WHERE InwardsReceiptHandlingUnitSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")


        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptHandlingUnitSummary] WHERE InwardsReceiptHandlingUnitSummaryId=@WhereId")
        Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId uses OldId, the key as loaded, so an update still targets the stored row even if
        ' ID was changed on the object.
        myDb.AddInParameter(cmd, "WhereId", System.Data.DbType.Int32, OldId)


        Return cmd
    End Function


    ''' <summary>
    ''' Parameters shared by insert and update; names must match the @ placeholders in both SQL
    ''' texts. The cast to SqlCommand means this only works with a SQL Server command.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, Me.InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitId", System.Data.DbType.Int32, Me.HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "Quantity", System.Data.DbType.Int32, Me.Quantity)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)

        ' Binary parameter for the row version; it is output-only on insert and input/output on
        ' update, where it carries the loaded version into the WHERE clause.
        Dim bt As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            bt.Direction = ParameterDirection.Output
        Else
            bt.Direction = ParameterDirection.InputOutput
            bt.Value = Me.ConcurTimeStamp
        End If


        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Only the value 0 counts as missing for either foreign key; the result list is empty when
    ''' both keys are non-zero.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If InwardsReceiptId = 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Inwards Receipt must be specified."))
        If HandlingUnitId = 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult("HandlingUnitId", "Handling Unit must be specified."))
        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        ' Adds a ConcurTimeStamp error when the stored row version no longer matches, so
        ' SaveRecord returns validation errors instead of running the UPDATE.
        If Not IsTimeStampCurrent() Then errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Matches the row by OldId and the current ConcurTimeStamp; the base overload decides from
    ''' that filter whether the stored version is unchanged.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ("ConcurTimeStamp").Length = 0 Then Return True

        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments

        With args
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp

            Return IsTimeStampCurrent(args)

        End With
    End Function

    ''' <summary>
    ''' A value equal to boxed Integer 0 is refused without a lookup. The local branch opens the
    ''' record, runs the delete checks and child deletion, executes the delete command, marks the
    ''' object deleted, audits, and optionally broadcasts. A SQL Server error 547 (constraint
    ''' conflict) is turned into the framework's foreign-key message; other errors are wrapped with
    ''' the exception text.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasNotIndentified, "Unable to delete " & Me.ClassNameAsWords & " & record where InwardsReceiptHandlingUnitSummaryId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CAB, ISystemArguments.ClientTypeIndex.WCF
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.EventError
                End If
                Return result

            Case Else
                Try
                    Dim result As IMethodResult = OpenRecord(value)

                    ' And binds tighter than AndAlso here: when the open succeeded, the stored
                    ' DeletedDate is before the server date and EnforceDelete is off, it returns
                    ' OK without running the delete command.
                    If result.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
                    'Unique checks
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

                    'Delete child records
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result


                    Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id("=") = value




                        ' The delete command is built from the id-only filter; the base
                        ' CreateDeleteDbCommand decides the form of the delete.
                        Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(args)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                        End If
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End With
                Catch ex As Exception
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Inwards Receipt Handling Unit Summary' Record: " & ex.Message, ex)
                End Try

        End Select
    End Function
    ''' <summary>
    ''' For CAB and WCF clients the provider fills the error and warning text. Locally, any error
    ''' text returns the failure result; with ignoreWarnings it returns OK; otherwise warning text
    ''' returns the failure result. When none of these apply, the result is set to OK.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim rslt As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordHasNotIndentified)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CAB, ISystemArguments.ClientTypeIndex.WCF
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rslt.ErrorMessage, rslt.WarningMessage, ignoreWarnings) Then
                    rslt.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    rslt.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordHasNotIndentified
                End If
                Return rslt
            Case Else
                Dim className As String = Me.ClassNameAsWords

                If Len(rslt.ErrorMessage) > 0 Then
                    Return rslt
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                ElseIf Len(rslt.WarningMessage) > 0 Then
                    Return rslt
                End If

                rslt.Result = IMethodResult.MethodResultStatus.OK
                Return rslt
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Hands the base routine a new instance built from the system arguments only, so that work
        ' is not tied to this object's transaction.
        Return DeleteRecordsByIds(New InwardsReceiptHandlingUnitSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A fresh FilterArguments carries only what its constructor adds (the default DeletedDate
    ''' parameter), so the delete covers the records that filter matches, without broadcasting or
    ''' ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New InwardsReceiptHandlingUnitSummary.FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are deleted for this type; it reports OK so DeleteRecord continues.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Inwards Receipt Handling Unit Summary", ex)

        End Try
    End Function
    ''' <summary>
    ''' Starts from a fresh filter; when EnforceDelete is on, the parameters seeded by the
    ''' constructor are cleared before the caller adds its key condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As InwardsReceiptHandlingUnitSummary.FilterArguments
        Dim filterArgs As New InwardsReceiptHandlingUnitSummary.FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As InwardsReceiptHandlingUnitSummary.FilterArguments = GetDeleteFilterArguments()
        filterArgs.InwardsReceiptId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByHandlingUnitId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As InwardsReceiptHandlingUnitSummary.FilterArguments = GetDeleteFilterArguments()
        filterArgs.HandlingUnitId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Works on a separate instance, leaving this object's row untouched. It records the deleted
    ''' date minus one minute (deleted at 10:30 gives 10:29), clears DeletedDate, and saves. It then
    ''' passes that earlier date to ReActivateChildRecords. Either a failed open or a failed save
    ''' throws ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Return
        Dim ISC As New InwardsReceiptHandlingUnitSummary(mSysArgs, mDbTransaction)
        Dim res As IMethodResult = ISC.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(res.ErrorMessage)
        Dim priorDeletedDate As Date = ISC.DeletedDate.AddMinutes(-1)
        ISC.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        res = ISC.SaveRecord
        If res.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(res.ErrorMessage)
        ReActivateChildRecords(value, priorDeletedDate)
    End Sub

    ''' <summary>
    ''' Has no body, so the last step of ReActivateRecord does nothing for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub


    Public Overloads Function InwardsReceiptHandlingUnitSummarys() As IQueryable(Of InwardsReceiptHandlingUnitSummary)
        Return InwardsReceiptHandlingUnitSummarys(New InwardsReceiptHandlingUnitSummary.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the SELECT with the filter, loads each row into its own instance sharing this
    ''' transaction, and returns an array wrapped as IQueryable. Further LINQ on the result runs in
    ''' memory over objects already loaded.
    ''' </summary>
    Private Overloads Function InwardsReceiptHandlingUnitSummarys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of InwardsReceiptHandlingUnitSummary)
        Dim aList As New List(Of InwardsReceiptHandlingUnitSummary)
        Const SELECT_SQL As String = "SELECT  InwardsReceiptHandlingUnitSummaryId, InwardsReceiptId, HandlingUnitId, Quantity, DeletedDate, " & _
             "CreatedDateTime, ConcurTimeStamp " & _
            "FROM [dbo].[InwardsReceiptHandlingUnitSummary]"
        Const ORDER_BY_SQL As String = ""
        Dim dt As DataTable
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SELECT_SQL, ORDER_BY_SQL)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim D As InwardsReceiptHandlingUnitSummary
        For Each dRow As DataRow In dt.Rows
            D = New InwardsReceiptHandlingUnitSummary(mSysArgs, mDbTransaction)
            D.OpenRecordByDataRow(dRow)
            aList.Add(D)
        Next dRow
        Return aList.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New InwardsReceiptHandlingUnitSummary.FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported locally; any other value throws
    ''' SystemException. The list returns the key and the receipt id, ordered by receipt id.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CAB, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim selectSql As String
                Dim orderBySql As String
                Dim groupBy As String
                Dim filterSql As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                filterSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Dim dt As DataTable
                Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, filterSql, orderBySql, groupBy)
                    dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                    Return dt
                End Using
        End Select
    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New InwardsReceiptHandlingUnitSummary.FilterArguments)

    End Function
    ''' <summary>
    ''' The combo list left-joins the receipt table, so a summary row whose receipt is missing still
    ''' appears, with a null receipt number. It is ordered by that number and an empty
    ''' OptionalStringArgument is required.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBy As String
        Dim filterSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT  [dbo].[InwardsReceiptHandlingUnitSummary].InwardsReceiptHandlingUnitSummaryId As [ID], [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt] FROM [dbo].[InwardsReceiptHandlingUnitSummary]  LEFT OUTER JOIN [dbo].[InwardsReceipt] ON [dbo].[InwardsReceiptHandlingUnitSummary].InwardsReceiptId = [dbo].[InwardsReceipt].InwardsReceiptId"
                groupBy = ""
                orderBySql = " ORDER BY dbo.InwardsReceipt.InwardsReceiptNumber ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        filterSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, filterSql, orderBySql, groupBy)
    End Function
    ''' <summary>
    ''' Builds the unique-field list from an empty array mapped through GetMappedFieldNames, then
    ''' checks the row against the table using those fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueFields As String() = New String() {}
        uniqueFields = GetMappedFieldNames(uniqueFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' Although named selectSql, this empty string is passed as the order-by text of the
        ' two-argument FetchList.
        Dim selectSql As String = String.Empty
        Return FetchList(filterArgs, selectSql)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        ' Nothing is accepted and replaced by a default filter, which carries the constructor's
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New InwardsReceiptHandlingUnitSummary.FilterArguments


        Select Case filterArgs.OptionalStringArgument
            Case ""
                Dim selectSql As String
                Dim groupBy As String
                Dim whereSql As String

                ' Both joins are INNER, so rows whose receipt or handling unit is absent from its
                ' table are left out; the receipt number and handling unit description are
                ' returned under display headings.
                selectSql = "SELECT [dbo].[InwardsReceiptHandlingUnitSummary].InwardsReceiptHandlingUnitSummaryId AS [ID], [dbo].[InwardsReceipt].InwardsReceiptId, [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt], [dbo].[HandlingUnit].HandlingUnitId, [dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], [dbo].[InwardsReceiptHandlingUnitSummary].Quantity AS [Quantity], [dbo].[InwardsReceiptHandlingUnitSummary].DeletedDate AS [Deleted Date], [dbo].[InwardsReceiptHandlingUnitSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InwardsReceiptHandlingUnitSummary]  INNER JOIN dbo.[InwardsReceipt] ON [dbo].[InwardsReceiptHandlingUnitSummary].[InwardsReceiptId] = dbo.[InwardsReceipt].[InwardsReceiptId] INNER JOIN dbo.[HandlingUnit] ON [dbo].[InwardsReceiptHandlingUnitSummary].[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId]"

                groupBy = ""

                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBy)

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Locally every fetchName reaches Case Else and throws SystemException; only CAB and WCF
    ''' clients can get a data set, through the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CAB, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select

    End Function
    ''' <summary>
    ''' Locally every methodName is rejected: errmsg names the method and type, and the result is
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CAB, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else

                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: outside CAB and WCF, every fetchName sets errMsg and returns
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CAB, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    Public Overloads Function ListAsInwardsReceiptHandlingUnitSummarys() As List(Of InwardsReceiptHandlingUnitSummary)
        Return ListAsInwardsReceiptHandlingUnitSummarys(Nothing)
    End Function
    ''' <summary>
    ''' Same load loop as InwardsReceiptHandlingUnitSummarys, but returns the List itself.
    ''' </summary>
    Private Overloads Function ListAsInwardsReceiptHandlingUnitSummarys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of InwardsReceiptHandlingUnitSummary)
        Dim aList As New List(Of InwardsReceiptHandlingUnitSummary)
        Const SELECT_SQL As String = "SELECT  InwardsReceiptHandlingUnitSummaryId, InwardsReceiptId, HandlingUnitId, Quantity, DeletedDate, " & _
             "CreatedDateTime, ConcurTimeStamp " & _
            "FROM [dbo].[InwardsReceiptHandlingUnitSummary]"
        Const ORDER_BY_SQL As String = ""
        Dim dt As DataTable
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SELECT_SQL, ORDER_BY_SQL)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim D As InwardsReceiptHandlingUnitSummary
        For Each dRow As DataRow In dt.Rows
            D = New InwardsReceiptHandlingUnitSummary(mSysArgs, mDbTransaction)
            D.OpenRecordByDataRow(dRow)
            aList.Add(D)
        Next dRow
        Return aList
    End Function


    ''' <summary>
    ''' Combines equality on the receipt id with DeletedDate on or after the given date; the sibling
    ''' By... methods below use the same two conditions and differ only in the result shape.
    ''' </summary>
    Public Overloads Function InwardsReceiptHandlingUnitSummarysByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of InwardsReceiptHandlingUnitSummary)
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptId("=") = value
        Return InwardsReceiptHandlingUnitSummarys(args)
    End Function

    Public Overloads Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptId("=") = value
        Return ListAsDataTable(args)
    End Function
    Public Overloads Function ListAsInwardsReceiptHandlingUnitSummarysByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of InwardsReceiptHandlingUnitSummary)
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptId("=") = value
        Return ListAsInwardsReceiptHandlingUnitSummarys(args)
    End Function

    Public Overloads Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Handling-unit counterpart of the receipt-keyed lookups: equality on HandlingUnitId plus
    ''' DeletedDate on or after the given date.
    ''' </summary>
    Public Overloads Function InwardsReceiptHandlingUnitSummarysByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of InwardsReceiptHandlingUnitSummary)
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.HandlingUnitId("=") = value
        Return InwardsReceiptHandlingUnitSummarys(args)
    End Function

    Public Overloads Function ListAsDataTableByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.HandlingUnitId("=") = value
        Return ListAsDataTable(args)
    End Function
    Public Overloads Function ListAsInwardsReceiptHandlingUnitSummarysByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of InwardsReceiptHandlingUnitSummary)
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.HandlingUnitId("=") = value
        Return ListAsInwardsReceiptHandlingUnitSummarys(args)
    End Function

    Public Overloads Function FetchListForComboControlByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.HandlingUnitId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate alone, on or after the given value, with no key condition.
    ''' </summary>
    Public Overloads Function InwardsReceiptHandlingUnitSummarysByDeletedDate(ByVal value As Date) As IQueryable(Of InwardsReceiptHandlingUnitSummary)
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = value
        Return InwardsReceiptHandlingUnitSummarys(args)
    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function
    Public Overloads Function ListAsInwardsReceiptHandlingUnitSummarysByDeletedDate(ByVal value As Date) As List(Of InwardsReceiptHandlingUnitSummary)
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = value
        Return ListAsInwardsReceiptHandlingUnitSummarys(args)
    End Function

    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function


    ''' <summary>
    ''' Counts through the base RecordCount with the same receipt id and deleted-date conditions
    ''' used by the receipt lookups.
    ''' </summary>
    Public Overloads Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.InwardsReceiptId("=") = value
        Return RecordCount(args)
    End Function

    Public Overloads Function RecordCountByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.HandlingUnitId("=") = value
        Return RecordCount(args)
    End Function

    Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New InwardsReceiptHandlingUnitSummary.FilterArguments()
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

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
    ''' Runs from the base constructors. The class text set here appears in error messages such as
    ''' "Unable to open ... record". UsesDeletedDate marks this table as using the DeletedDate
    ''' column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  InwardsReceiptHandlingUnitSummaryId, InwardsReceiptId, HandlingUnitId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
"FROM [dbo].[InwardsReceiptHandlingUnitSummary]"
    End Function


    ''' <summary>
    ''' The setter creates a row if none exists and copies the values in. It then sets OldId to the
    ''' loaded key so updates target it, treats key 0 as new, and derives RecordIsDeleted from
    ''' DeletedDate.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID


            mbIsNew = (CInt(Me.mDataRow("InwardsReceiptHandlingUnitSummaryId")) = 0)

            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)


        End Set
    End Property


    ''' <summary>
    ''' Column defaults define a new record: key 0 (unsaved, as checked by OpenRecord and
    ''' RecordData), foreign keys -1 (read by the lazy navigation properties as "no record"),
    ''' quantity 0 and the empty-date constant for DeletedDate. CreatedDateTime has no default;
    ''' AddNew fills it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()

        With mDataTable

            Dim dc As DataColumn
            dc = New DataColumn("InwardsReceiptHandlingUnitSummaryId", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("HandlingUnitId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn("Quantity", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("DeletedDate", GetType(Date))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(dc)
            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

        End With

    End Sub

#Region "Methods used Internally with LINQ Expressions"

    ''' <summary>
    ''' Typed filter builder for this table: each property setter registers a condition on its
    ''' column with the given operator (default "="), and each getter reads back the stored value or
    ''' a default. The constructor adds the framework's default DeletedDate parameter. The date
    ''' range helpers set a from/to condition on their column, and every open, exists, list and
    ''' delete method here builds its WHERE clause from one of these objects.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptHandlingUnitSummaryId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptHandlingUnitSummaryId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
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
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region
    ''' <summary>
    ''' Column-name constants; ToArray gives the seven table columns in SELECT order, which
    ''' InitDataRow and GetFieldNames use.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "InwardsReceiptHandlingUnitSummaryId"

        Public Const InwardsReceiptHandlingUnitSummaryId As String = "InwardsReceiptHandlingUnitSummaryId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const Quantity As String = "Quantity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptHandlingUnitSummaryId, InwardsReceiptId, HandlingUnitId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
"FROM [dbo].[InwardsReceiptHandlingUnitSummary]"
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.InwardsReceiptHandlingUnitSummaryId, FieldNames.InwardsReceiptId, FieldNames.HandlingUnitId, FieldNames.Quantity, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#Region "user-defined code"
    ''' <summary>
    ''' Adds packQty to the summary for one handling unit on one receipt, creating the row with
    ''' quantity 0 if none exists. Any save or delete failure throws and turns into an EventError
    ''' result, as does an inventory failure. When trans is Nothing, this method owns a new
    ''' connection and transaction plus an object-event cache, and commits or rolls back all of
    ''' them. A caller-supplied transaction is left for the caller to finish.
    ''' </summary>
    Public Shared Function UpdateHandlingUnitSummary(sysArgs As Torvovia.Interfaces.ISystemArguments, handlingUnitId As Integer, receiptId As Integer, packQty As Integer, facilityId As Integer, Optional trans As System.Data.Common.DbTransaction = Nothing) As Torvovia.Interfaces.IMethodResult
        Dim openTransLocal As Boolean = (trans Is Nothing)
        Dim conn As System.Data.Common.DbConnection = Nothing
        Try
            If openTransLocal Then
                conn = sysArgs.Db.CreateConnection
                conn.Open()
                trans = conn.BeginTransaction
                ' Event caching starts only with a locally owned transaction, so broadcasts are
                ' committed or dropped together with the data.
                sysArgs.ObjectEvents.CacheStart()
            End If
            Dim summary As New InwardsReceiptHandlingUnitSummary(sysArgs, trans)
            Dim filterArgs As New InwardsReceiptHandlingUnitSummary.FilterArguments
            filterArgs.HandlingUnitId("=") = handlingUnitId
            filterArgs.InwardsReceiptId("=") = receiptId
            ' Any result other than OK, including no matching row, is treated as "no summary yet"
            ' and a new row is started.
            Dim result As IMethodResult = summary.OpenRecordByFilterArguments(filterArgs)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                summary.AddNew()
                summary.HandlingUnitId = handlingUnitId
                summary.InwardsReceiptId = receiptId
                summary.Quantity = 0
            End If

            ' packQty may be negative: existing 5 with packQty -5 gives 0, which is saved and then
            ' deleted below.
            summary.Quantity += packQty

            result = summary.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New Exception(result.ErrorMessage)
            End If

            ' Read after the save and before any delete; the lazy property opens the receipt using
            ' the same transaction.
            Dim ReceiptNumber As String = summary.InwardsReceipt.InwardsReceiptNumber

            ' A quantity of zero or less removes the row with EnforceDelete. When quantity stays
            ' positive, result still holds the successful save result for the check below.
            If summary.Quantity <= 0 Then
                summary.EnforceDelete = True
                result = summary.DeleteRecord(summary.ID)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New Exception(result.ErrorMessage)
            End If


            ' Inventory moves by the same packQty, increment or decrement, for the handling unit's
            ' packaging material. It runs in the same transaction, referenced by the receipt
            ' number.
            result = PackagingInventoryAdjustmentHelper.AdjustPackagingMaterialInventory(sysArgs, PackagingInventoryAdjustmentHelper.AdjustmentType.InputIncrement, packQty, facilityId, DorleZa.Interfaces.DorleZaConstants.TransTypeIndex.IncreaseHandlingUnitSummary, False, trans, ReceiptNumber, summary.HandlingUnit.PackagingMaterialId, Nothing, -1, "", -1)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New Exception(result.ErrorMessage)
            End If


            If openTransLocal Then
                trans.Commit()
                sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            ' Rollback and cache drop happen only for a transaction this method opened; a caller's
            ' transaction is left open for the caller to roll back.
            If Not trans Is Nothing Then
                If openTransLocal Then
                    trans.Rollback()
                    sysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.EventError, ex.Message)
        Finally
            ' Closes only the connection opened here; a caller's connection is untouched.
            If Not conn Is Nothing Then
                If openTransLocal Then
                    conn.Close()

                End If
            End If
        End Try


    End Function
#End Region
End Class
