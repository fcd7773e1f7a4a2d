' Maps rows of the ChargeMethodToCharacteristicParent link table, which pairs a ChargeMethodId
' with a CharacteristicParentId, to a business object held in a single DataRow, mDataRow. A nested
' FilterArguments class builds typed filter parameters, which the open, exists, list, count and
' delete methods build and pass to the base class's SQL helpers. For the WCF_Client and WinRad
' client types, saving, deleting, listing, fetching and generic operations hand the object to
' mSysArgs.DalvaVanProvider; for the other client types the code runs SQL itself through mDb and
' mDbTransaction. Saves use the ConcurTimeStamp column for optimistic concurrency: the stamp held
' in the row goes back with each update and is refreshed from the command's output after every
' write. DeletedDate marks deletion: AddNew sets it to the empty date, and its value drives
' RecordIsDeleted.
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract()> _
Public Class ChargeMethodToCharacteristicParent
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Filter builder for this table. Each property setter records a table, column, DbType, value
    ''' and comparison operator through SetFilter, and each getter reads the stored value back with
    ''' GetFilterValue. A value assigned to a filter can therefore be read off it later, as
    ''' SaveCheckedListData does when it copies the filter's two ids into a new row.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            ' Each new filter starts with the base class's default DeletedDate parameter for this
            ' table. Key lookups such as RecordExists, OpenRecord, IsTimeStampCurrent,
            ' DeleteRecord and SaveCheckedListData call ClearFilterParameters before they set
            ' their key filters. The By... list helpers keep this setup and add an explicit
            ' DeletedDate comparison.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
        ''' <summary>
        ''' SundryCostTypeId, only available for use with FetchForComboControl
        ''' </summary>
        Public Property SundryCostTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' The optional arithOperator only matters when assigning. Reading passes Nothing
                ' and returns the stored value whatever operator was used to set it.
                Return MyBase.getFilterValue(Of Integer)("[dbo].[SundryCostType]", "SundryCostTypeId", Nothing)
            End Get
            Set(value As Integer)
                ' Registers the filter against [dbo].[SundryCostType] rather than this table. The
                ' resulting WHERE text only fits a query that joins SundryCostType, as the
                ' combo-list query in FetchListForComboControl does.
                MyBase.SetFilter("[dbo].[SundryCostType]", "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Used by FetchListForComboControl
        ''' </summary>
        Public Property IncludeFOBCosts() As Boolean
            Get
                Return (_IncludeFOBCosts)
            End Get
            Set(ByVal value As Boolean)
                _IncludeFOBCosts = value
            End Set
        End Property
        ''' <summary>
        ''' Held in a plain field and never passed to SetFilter, so CreateWhereFromArrayList does
        ''' not see it. FetchListForComboControl reads it directly. While it is False, which is the
        ''' default, that method appends its own exclusion on SundryCostType.ChargeMethodId and
        ''' CostAnalysisTypeId.
        ''' </summary>
        Private _IncludeFOBCosts As Boolean
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' Filters on the primary key column. RecordExists, OpenRecord, IsTimeStampCurrent
                ' and DeleteRecord all locate a single row through this property after clearing
                ' the other parameters.
                Return (MyBase.getFilterValue(Of Integer)(ChargeMethodToCharacteristicParent.TABLE_NAME, "ChargeMethodToCharacteristicParentId", Nothing))
            End Get
            Set(ByVal value As Integer)
                ' The setter passes arithOperator to SetFilter along with the column and value, so
                ' Id("<>") = 4 records a different comparison than the default "=".
                MyBase.SetFilter(ChargeMethodToCharacteristicParent.TABLE_NAME, "ChargeMethodToCharacteristicParentId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property CharacteristicParentId(Optional arithOperator As String = "=") As Integer
            Get
                ' DISPLAY_FIELDNAME holds "CharacteristicParentId". Renaming that constant also
                ' renames this filter column, the insert column, the parameter name and the data
                ' table column.
                Return MyBase.GetFilterValue(Of Integer)(ChargeMethodToCharacteristicParent.TABLE_NAME, ChargeMethodToCharacteristicParent.DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(ChargeMethodToCharacteristicParent.TABLE_NAME, ChargeMethodToCharacteristicParent.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ChargeMethodId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ChargeMethodToCharacteristicParent.TABLE_NAME, "ChargeMethodId", Nothing)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(ChargeMethodToCharacteristicParent.TABLE_NAME, "ChargeMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return (MyBase.getFilterValue(Of Date)(ChargeMethodToCharacteristicParent.TABLE_NAME, "DeletedDate", Nothing))
            End Get
            Set(ByVal value As Date)
                ' The By... helpers below assign this with ">=", which selects rows whose
                ' DeletedDate is on or after the given date.
                MyBase.SetFilter(ChargeMethodToCharacteristicParent.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            'Note that the case of field name MUST be identical to that specified
            'in the relevant Dal...ParameterGroups... Sub
            MyBase.SetDateRange(ChargeMethodToCharacteristicParent.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return (MyBase.getFilterValue(Of Date)(ChargeMethodToCharacteristicParent.TABLE_NAME, "CreatedDateTime", Nothing))
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(ChargeMethodToCharacteristicParent.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            'Note that the case of field name MUST be identical to that specified
            'in the relevant Dal...ParameterGroups... Sub
            MyBase.SetDateRange(ChargeMethodToCharacteristicParent.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(ChargeMethodToCharacteristicParent.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Binary filter on the row version. IsTimeStampCurrent pairs it with Id to test
                ' whether the stored row still carries the stamp this object holds.
                MyBase.SetFilter(ChargeMethodToCharacteristicParent.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Lets base-class code that only knows IFilterArguments obtain this table's filter type. The
    ''' new filter comes with the DeletedDate setup from its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function
    ''' <summary>
    ''' Maps a property name, as found by reflection, to the column it filters on. The ID property
    ''' maps to the key column, and the other persisted properties map to columns of the same name.
    ''' Any other name throws NotSupportedException, including the navigation properties
    ''' CharacteristicParent and ChargeMethod. Because the method is Shared Shadows, calls made
    ''' through the base type's name still reach the base version.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = "ChargeMethodToCharacteristicParentId"
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "ChargeMethodId"
                fieldName = "ChargeMethodId"
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function


    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim b As New System.Text.StringBuilder
            If b.Length > 0 Then
                b.Append(", ")
            End If
            ' Built from CharacteristicParentId alone. For example, a row linking characteristic
            ' parent 12 describes itself as "12", and ToString returns the same text.
            b.Append(Me.CharacteristicParentId.ToString())
            Return b.ToString()
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property


    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' PrimaryKeyFieldName and ValueMember both name the identity column, while
            ' DisplayMember names CharacteristicParentId. Bound lists therefore show the parent id
            ' and return the link row's key.
            Return ("ChargeMethodToCharacteristicParentId")
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return ("ChargeMethodToCharacteristicParentId")
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return (DISPLAY_FIELDNAME)
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return (TABLE_NAME)
        End Get
    End Property
    ''' <summary>
    ''' This column name is shared by the CharacteristicParentId property and its filter, the insert
    ''' SQL and its parameter, the data table column, validation, and DisplayMember. Changing it
    ''' changes all of them together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CharacteristicParentId"

#Region "Generated Table Members"
    ''' <summary>
    ''' Used by Find IDE Functions
    ''' </summary>
    '''<remarks>Generated Code can be inserted in Table Members Region</remarks>
    Public Const ClassNameToText As String = "Charge Method To Characteristic Parent"
    ''' <summary>
    ''' Database Table Name
    ''' </summary>
    '''<remarks>Generated Code can be inserted in Table Members Region</remarks>
    Public Const TABLE_NAME As String = "[dbo].[ChargeMethodToCharacteristicParent]"

#End Region
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Attached to the ConcurTimeStamp field when ValidateRecordUsingDatabase finds that the stored
    ''' row version no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' Return the uniquely identifying field for this object.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. A new row also gets 0 from the column default in
            ' mDataTableInit, so callers can test for 0 in both cases.
            If IsDBNull(mDataRow("ChargeMethodToCharacteristicParentId")) Then
                Return 0
            Else
                Return mDataRow("ChargeMethodToCharacteristicParentId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull. Any other value goes into the row as
            ' given, and the typed Int32 column converts it or rejects it.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ChargeMethodToCharacteristicParentId") = DBNull.Value
            Else
                mDataRow("ChargeMethodToCharacteristicParentId") = value
            End If
        End Set
    End Property
#Region "Primary Key"
    ''' <summary>
    ''' Cache behind the CharacteristicParent property. It is reloaded only when its ID no longer
    ''' matches CharacteristicParentId, and it is cleared when a reload fails.
    ''' </summary>
    Private _characteristicParent As CharacteristicParent
#End Region
#Region "Data Fields"
    ''' <summary>
    ''' Return or set the CharacteristicParentId field in the DataRow.
    ''' CharacteristicParentId: CharacteristicParent ID
    ''' </summary>
    <System.ComponentModel.DisplayName("Characteristic Parent"), _
     RadPropertyKey("[dbo].[ChargeMethodToCharacteristicParent]", "CharacteristicParentId"), _
     Required(ErrorMessage:="Characteristic Parent is required"), _
     UIHint("DDLCharacteristicParents"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property CharacteristicParentId() As Integer
        Get
            ' CInt throws if the column holds DBNull, so this relies on the row holding a value.
            ' mDataTableInit defaults the column to 0, which ValidateRecord reports as missing.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    Public ReadOnly Property CharacteristicParent() As CharacteristicParent
        'This Code Returns a Dependent Object set to the CharacteristicParent
        Get
            ' Created lazily with this object's system arguments and transaction, so reading the
            ' related record runs inside the same transaction.
            If _characteristicParent Is Nothing Then
                'Create the Dependent table object if not already instantiated
                _characteristicParent = New CharacteristicParent(mSysArgs, mDbTransaction)
                _characteristicParent.AddNew()
            End If
            With _characteristicParent
                ' The cache is re-synced with the current foreign key on every read. A key of -1
                ' gives a blank new record, and any other mismatching key opens that record. For
                ' example, if the cache holds parent 3 and CharacteristicParentId is now 7,
                ' OpenRecord(7) runs. If that open fails, the cache is cleared before the
                ' exception is thrown, so the next read starts over.
                If CInt(.ID) <> CharacteristicParentId Then
                    If CharacteristicParentId = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(CharacteristicParentId)
                        If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            _characteristicParent = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return (_characteristicParent)
        End Get
    End Property
#Region "Primary Key"
    ''' <summary>
    ''' Cache behind the ChargeMethod property, kept in step with ChargeMethodId the same way as the
    ''' CharacteristicParent cache.
    ''' </summary>
    Private _chargeMethod As ChargeMethod
#End Region
    ''' <summary>
    ''' Return or set the ChargeMethodId field in the DataRow.
    ''' ChargeMethodId: Charge Method ID
    ''' </summary>
    <System.ComponentModel.DisplayName("Charge Method"), _
     RadPropertyKey("[dbo].[ChargeMethodToCharacteristicParent]", "ChargeMethodId"), _
     Required(ErrorMessage:="Charge Method is required"), _
     UIHint("DDLChargeMethods"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property ChargeMethodId() As Integer
        Get
            ' CInt fails on DBNull here too. The column default is -1 rather than 0, and the
            ' ChargeMethod property treats -1 as a request for a blank new ChargeMethod.
            Return CInt(mDataRow("ChargeMethodId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ChargeMethodId") = Value
        End Set
    End Property
    Public ReadOnly Property ChargeMethod() As ChargeMethod
        'This Code Returns a Dependent Object set to the ChargeMethod
        Get
            If _chargeMethod Is Nothing Then
                'Create the Dependent table object if not already instantiated
                _chargeMethod = New ChargeMethod(mSysArgs, mDbTransaction)
                _chargeMethod.AddNew()
            End If
            With _chargeMethod
                ' A key of -1, the default for new rows, gives a blank ChargeMethod without
                ' reading the database. Any other mismatch opens that record. A failed open clears
                ' the cache and throws ApplicationException carrying the ChargeMethod's error
                ' text.
                If CInt(.ID) <> ChargeMethodId Then
                    If ChargeMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim oResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(ChargeMethodId)
                        If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            _chargeMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return (_chargeMethod)
        End Get
    End Property
    ''' <summary>
    ''' Return or set the DeletedDate field in the DataRow.
    ''' DeletedDate: Deleted Date
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date"), _
     RadPropertyKey("[dbo].[ChargeMethodToCharacteristicParent]", "DeletedDate"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' CDate throws on DBNull. AddNew and the column default both put EmptyDateValue here,
            ' so new rows always read back a date.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue, the value of an unset Date, is normalised to EmptyDateValue so that
            ' both mean not deleted. RecordIsDeleted is then recomputed from the normalised value.
            ' Any other date marks the object deleted, and assigning EmptyDateValue marks it
            ' active again, which ReActivateRecord relies on.
            If Value = DateTime.MinValue Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    ''' <summary>
    ''' Return the CreatedDateTime field in the DataRow.
    ''' CreatedDateTime: Created Date Time
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"), _
     RadPropertyKey("[dbo].[ChargeMethodToCharacteristicParent]", "CreatedDateTime"), _
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' AddNew writes DateTime.Now into the row, but the INSERT built in
            ' CreateInsertDbCommand does not list this column, so the insert does not send that
            ' value. A DBNull column reads as Date.MinValue instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Return or set the ConcurTimeStamp field in the DataRow.
    ''' ConcurTimeStamp: Concur Time Stamp
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp"), _
     RadPropertyKey("[dbo].[ChargeMethodToCharacteristicParent]", "ConcurTimeStamp"), _
     UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing. A new row holds Nothing here until its first save returns a
            ' stamp through the @ConcurTimeStamp output parameter.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            ' Stores the array as given. SaveRecord also writes this column directly from the
            ' command's output after each insert or update.
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region
#Region "Record Management"
    Public Overrides Sub AddNew()
        ' Resets the identity and deletion state before building a fresh row, so a later
        ' SaveRecord inserts rather than updates. The row must exist before the two field writes.
        ' CreatedDateTime has no column default and would otherwise stay DBNull, and DeletedDate
        ' is set explicitly to the empty date.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now()
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    Public Overrides Sub Clone()
        ' Keeps the row's field values but zeroes the key and OldId and marks the object new, so
        ' the next save inserts a copy. The insert declares @ConcurTimeStamp as output only, so
        ' the copied stamp is not sent.
        mbIsNew = True
        OldId = 0
        mDataRow("ChargeMethodToCharacteristicParentId") = 0
    End Sub
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no key, so the method reports False without running a query. Otherwise the
        ' value goes through CInt and is checked through a filter on the key alone.
        If IsDBNull(value) Then
            Return (False)
        Else
            Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
            With filterargs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return (Me.RecordExists(filterargs))
        End If
    End Function
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim blankDtr As DataRow
        ' A throwaway instance supplies an empty row from this class's data table, carrying the
        ' column defaults 0, 0, -1 and EmptyDateValue. That row is passed, together with the
        ' target row and FieldNames, to the base InitDataRow.
        blankDtr = New ChargeMethodToCharacteristicParent(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, blankDtr, FieldNames.ToArray())
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Typed wrapper over the generic base GetIdByCode that returns the key as an Integer.
        Return (MyBase.GetIdByCode(Of Integer)(value))
    End Function
    Public Overrides Function GetFieldNames() As String()
        ' Returns the six column names in FieldNames order, the same order as the data table and
        ' the select lists.
        Return (FieldNames.ToArray)
    End Function
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' A key of 0, which an unsaved row has, is rejected with BadArgs without touching the
        ' database. CInt converts Nothing to 0, so Nothing is rejected here as well, while a value
        ' that cannot convert throws.
        If CInt(value) = 0 Then
            Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadArgs, "Unable to open record where Id has not been specified."))
        Else
            Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
            With filterargs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return (Me.OpenRecordByFilterArguments(filterargs))
        End If
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Result for the server-side path. It is marked OK only after the write, audit, broadcast
        ' and state updates have all run without an exception.
        Dim rResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()
        Dim eEvent As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        Dim colErrors As List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' New objects report an Assign event and existing ones a Modify event. The event is used
        ' for the broadcast on both paths and for the audit on the server path.
        If mbIsNew Then
            eEvent = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Assign
        Else
            eEvent = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Modify
        End If
        Select Case mSysArgs.ClientType
            ' Remote client types do no local validation or SQL. The provider saves the whole
            ' object and fills ErrorMessage by reference, a False reply becomes FatalError, and a
            ' requested broadcast still happens on success.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinRad
                Dim saveResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(eEvent, Me.ID)
                    End If
                    saveResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    saveResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.FatalError
                End If
                Return saveResult
            Case Else
                ' Cleared first, so a flag left over from an earlier concurrency failure does not
                ' survive this attempt.
                ReOpenRequired = False
                ' Field checks run first, and the timestamp check appends to the same list, so the
                ' caller gets every problem at once. Any error stops the save before the
                ' HasChanges test, so a stale timestamp is reported even for an unchanged object.
                colErrors = Me.ValidateRecord
                Me.ValidateRecordUsingDatabase(colErrors)
                If colErrors.Count > 0 Then
                    Return (New Torvovia.Core.MethodResult(colErrors))
                End If
                If HasChanges = False Then
                    Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK))
                End If
                Try
                    Dim cmd As System.Data.Common.DbCommand
                    cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows affected is treated as a concurrency conflict. On update, the
                    ' WHERE clause also matches ConcurTimeStamp, so a row changed or removed since
                    ' it was read is not touched. ReOpenRequired is then left True, so callers can
                    ' see that the row needs reloading.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError))
                    Else
                        ' The identity comes from the ReturnId output parameter, which the insert
                        ' batch fills from SCOPE_IDENTITY. Without this copy ID would stay 0, and
                        ' the next save would insert again.
                        If mbIsNew Then
                            'Obtain value for Autokey ID Fields
                            mDataRow("ChargeMethodToCharacteristicParentId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            ' The row version returned by the batch replaces the one that was
                            ' sent, so the next update's WHERE clause matches what the database
                            ' now holds.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                    End If
                    ' The audit runs before AcceptChanges, while the row still holds its pending
                    ' changes. AcceptChanges then makes the saved values the baseline that
                    ' HasChanges compares against.
                    Me.SaveRecordAudit(eEvent)
                    mDataRow.AcceptChanges()
                    If broadCastEvents = True Then
                        Broadcast(eEvent, Me.ID)  'e.g. Send Message(s) that this object has changed
                    End If
                    ' OldId becomes the saved key, which CreateUpdateDbCommand uses as @WhereId
                    ' and IsTimeStampCurrent filters on. Only after that is the object marked as
                    ' no longer new, so its next save issues an UPDATE.
                    OldId = Me.ID
                    mbIsNew = False
                    rResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Catch ex As Exception
                    ' Exceptions from building or running the command, reading parameters,
                    ' auditing or broadcasting come back as a failed result rather than being
                    ' thrown. Values already written into the row before the failure, such as a
                    ' new key, stay there.
                    rResult = New Torvovia.Core.MethodResult("Error Saving Charge Method To Characteristic Parent", ex)
                End Try
                Return (rResult)
        End Select
    End Function
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            ' Remote client types send both value lists to the provider in one call, and any error
            ' comes back through ErrorMessage.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinRad
                Dim saveResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) = True Then
                    saveResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    saveResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.FatalError
                End If
                Return saveResult
            Case Else
                Dim findResult As Torvovia.Interfaces.IMethodResult
                Dim theParentId As Integer = CInt(parentId)
                ' The parent's type name decides which column the parent id fills. For
                ' "CharacteristicParent", each checked value is a ChargeMethodId; for any other
                ' name, parentId is taken as the ChargeMethodId and each value as a
                ' CharacteristicParentId. For example, parent CharacteristicParent 5 with checked
                ' values 2 and 9 ensures the rows (ChargeMethodId 2, CharacteristicParentId 5) and
                ' (9, 5) exist.
                Dim parentIsCharacteristicParent As Boolean = parentObjectTypeName = "CharacteristicParent"
                Dim filterargs As ChargeMethodToCharacteristicParent.FilterArguments
                filterargs = New ChargeMethodToCharacteristicParent.FilterArguments()
                With filterargs
                    'Insert required checked values
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = CInt(checkedValues(i))
                        ' Cleared for each value, so the filter carries only the current pair of
                        ' ids when existence is checked.
                        .ClearFilterParameters()
                        .ChargeMethodId = If(parentIsCharacteristicParent, checkedValue, theParentId)
                        .CharacteristicParentId = If(parentIsCharacteristicParent, theParentId, checkedValue)
                        'WORM Table - check if same record exists
                        If Me.RecordExists(filterargs) = False Then
                            ' This object is reused for every insert. AddNew replaces its row each
                            ' time, and the new row takes its two ids from the values just stored
                            ' in the filter. Saves run without broadcasting, and the first failure
                            ' is returned at once, leaving any rows already inserted in place.
                            Me.AddNew()
                            Me.ChargeMethodId = .ChargeMethodId
                            Me.CharacteristicParentId = .CharacteristicParentId
                            findResult = Me.SaveRecord(False)
                            If findResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                Return findResult
                            End If
                        End If
                    Next i
                    'Delete unchecked values
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .ChargeMethodId = If(parentIsCharacteristicParent, unCheckedValue, theParentId)
                        .CharacteristicParentId = If(parentIsCharacteristicParent, theParentId, unCheckedValue)
                        If Me.RecordExists(filterargs) = True Then
                            ' EnforceDelete is set on this object before the filter-based delete
                            ' and remains True after the loop. The delete call passes False for
                            ' broadcasting and True for ignoring warnings.
                            Me.EnforceDelete = True
                            findResult = Me.DeleteRecordsByFilterArguments(filterargs, False, True)
                            If findResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                Return findResult
                            End If
                        End If
                    Next i
                End With

                ' Reached only when every insert and delete succeeded. Pairs that already exist,
                ' and unchecked pairs that are already absent, are skipped without error.
                Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK))
        End Select
    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return (MyBase.HasChanges)
        End Get
    End Property
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        ' The SQL shape follows mbIsNew, while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, so they agree.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As New System.Text.StringBuilder()
        sSql.Append("INSERT INTO [dbo].[ChargeMethodToCharacteristicParent](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", ChargeMethodId")
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @CharacteristicParentId")
        sSql.Append(", @ChargeMethodId")
        sSql.Append(", @DeletedDate")
        ' Runs as one batch. After the insert, SCOPE_IDENTITY limits the lookup to the identity
        ' created in this scope, and the SELECT assigns that key and the new ConcurTimeStamp to
        ' the output parameters that SaveRecord reads back.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ChargeMethodToCharacteristicParent] WHERE ChargeMethodToCharacteristicParentId= SCOPE_IDENTITY()")
        Return (myDb.GetSqlStringCommand(sSql.ToString()))
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As New System.Text.StringBuilder()
        Dim dbUpdateCommand As System.Data.Common.DbCommand
        sSql.Append("UPDATE [dbo].[ChargeMethodToCharacteristicParent] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause pins both the
        ' key and the stamp the object last read, so a row changed by someone else updates zero
        ' rows.
        sSql.Append(Me.SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE ChargeMethodToCharacteristicParentId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reads the current stamp by key alone and returns it through
        ' @ConcurTimeStamp.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ChargeMethodToCharacteristicParent] WHERE ChargeMethodToCharacteristicParentId=@WhereId")
        dbUpdateCommand = myDb.GetSqlStringCommand(sSql.ToString())
        ' @WhereId takes OldId, the key as last opened or saved, rather than the current ID value,
        ' so changing ID in memory does not retarget the update.
        myDb.AddInParameter(dbUpdateCommand, "WhereId", DbType.Int32, OldId)
        Return (dbUpdateCommand)
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'Code to add Calling Arguments
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, CharacteristicParentId)
        myDb.AddInParameter(myDbCommand, "ChargeMethodId", DbType.Int32, ChargeMethodId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast requires a SqlClient command; a DbCommand from another provider raises
        ' InvalidCastException. On insert the stamp is output only. On update it carries the
        ' current value into the WHERE clause and brings the new one back.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                .Direction = ParameterDirection.Output
            Else
                .Direction = ParameterDirection.InputOutput
                .Value = Me.ConcurTimeStamp
            End If
        End With
        ' ReturnId is declared as output for both statements. The insert batch fills it from
        ' SCOPE_IDENTITY and the update batch from @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Perform database independent validation on DataRow data
    ''' </summary>
    ''' <returns>Collection of Broken Rule Objects</returns>
    ''' <remarks>Virtual Member that can be overriden by a child class
    ''' that needs to provide its own specific validation.
    ''' </remarks>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim brErrors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' A value of 0, the column default for CharacteristicParentId, counts as not specified.
        ' Each failing field adds its own entry, so both fields can be reported together.
        If CharacteristicParentId = 0 Then
            brErrors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Characteristic Parent must be specified."))
        End If
        If ChargeMethodId = 0 Then
            brErrors.Add(New Torvovia.Core.ValidateRecordResult("ChargeMethodId", "Charge Method must be specified."))
        End If
        Return (brErrors)
    End Function
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        ' Adds one error, keyed to ConcurTimeStamp, when the stored row no longer carries this
        ' object's stamp. On the server path, SaveRecord runs this after ValidateRecord.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .ClearFilterParameters()
            ' Looks up the row by OldId together with the in-memory stamp, and the base overload
            ' decides from that filter whether the stamp is current.
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterargs)
    End Function
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim rResult As Torvovia.Interfaces.IMethodResult
        ' Equals compares the boxed type as well as the value, so only an Integer 0 is caught
        ' here. A Long 0, for example, passes this check.
        If value.Equals(0) Then
            Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadArgs, "Unable to delete " & Me.ClassNameAsWords() & " & record where ChargeMethodToCharacteristicParentId has not been specified."))
        End If
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinRad
                rResult = New Torvovia.Core.MethodResult
                ' Remote client types hand the key, the warning flag and EnforceDelete to the
                ' provider. A failure is reported as FatalError with the provider's message.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, rResult.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    rResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    rResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.FatalError
                End If
                Return rResult
            Case Else
                Try

                    ' Opening first loads the row so that DeletedDate can be tested. It fails with
                    ' BadArgs for a key of 0, or with the open error when no row matches.
                    rResult = Me.OpenRecord(value)
                    If rResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return rResult
                    ' Compares against the server's date, read inside mDbTransaction, rather than
                    ' the local clock. For example, a row whose DeletedDate is yesterday returns
                    ' OK here with nothing written, unless EnforceDelete is set.
                    If Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        'Record has already been deleted.
                        Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK))
                    End If
                    ' The delete check is called with True for ignoreWarnings regardless of the
                    ' caller's flag. Child records are then deleted before this row's own delete
                    ' statement runs.
                    rResult = Me.DeleteRecordOK(value, True)
                    If rResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return rResult
                    rResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If rResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return rResult
                    Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
                    With filterargs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With
                    ' The statement comes from the base CreateDeleteDbCommand, built from an
                    ' Id-only filter. The affected row count is not inspected.
                    Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterargs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    ' Deleted state, audit and broadcast follow only after the statement has run,
                    ' so an exception from the delete leaves RecordIsDeleted as it was.
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK))
                Catch ex As Exception
                    ' Only a SqlException with this Number gets the foreign-key message. Every
                    ' other failure, SQL or not, gets the generic delete message. Both are
                    ' returned as results, not thrown.
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        'Check for FOREIGN KEY constraint violation
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return (New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex))
                        End If
                    End If
                    Return (New Torvovia.Core.MethodResult("Error Deleting 'Charge Method To Characteristic Parent' Record: " & ex.Message, ex))
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        'It is envisaged that there should be no programmatic deletion of key fields
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinRad
                ' Remote client types ask the provider, which fills ErrorMessage and
                ' WarningMessage by reference. A False answer gives BadArgs.
                Dim checkResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadArgs)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, checkResult.ErrorMessage, checkResult.WarningMessage, ignoreWarnings) = True Then
                    checkResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    checkResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadArgs
                End If
                Return checkResult
            Case Else
                ' The result starts as BadArgs, and its messages decide the outcome. An error
                ' message returns it unchanged; otherwise ignoreWarnings gives OK; otherwise a
                ' warning message returns it unchanged; otherwise its status is switched to OK.
                ' Nothing in this method sets either message before these tests.
                Dim checkResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadArgs)
                Dim sTemp As String = Me.ClassNameAsWords
                If Len(checkResult.ErrorMessage) > 0 Then
                    Return checkResult
                ElseIf ignoreWarnings Then
                    Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK))
                ElseIf Len(checkResult.WarningMessage) > 0 Then
                    Return checkResult
                Else
                    checkResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                    Return (checkResult)
                End If
        End Select
    End Function
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Delegates to the base overload with a fresh instance built from mSysArgs only, so that
        ' instance is not given this object's transaction.
        Return Me.DeleteRecordsByIds(New ChargeMethodToCharacteristicParent(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overloads Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterargs As ChargeMethodToCharacteristicParent.FilterArguments
        filterargs = New ChargeMethodToCharacteristicParent.FilterArguments()
        ' Uses a new filter that carries only the constructor's DeletedDate setup, and passes
        ' False for both broadcasting and ignoring warnings.
        Return (Me.DeleteRecordsByFilterArguments(filterargs, False, False))
    End Function
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            ' Returns OK with nothing to cascade. DeleteRecord still calls it between the delete
            ' check and the row's own delete.
            Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK))
        Catch ex As Exception
            Return (New Torvovia.Core.MethodResult("Error deleting child records for Charge Method To Characteristic Parent", ex))
        End Try
    End Function
    Private Function GetDeleteFilterArguments() As ChargeMethodToCharacteristicParent.FilterArguments
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        ' With EnforceDelete set, the filter parameters are cleared before the caller adds its id.
        ' Otherwise the constructor's DeletedDate setup stays in the filter.
        If EnforceDelete = True Then filterargs.ClearFilterParameters()
        Return (filterargs)
    End Function
    Public Function DeleteRecordsByCharacteristicParentId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterargs As ChargeMethodToCharacteristicParent.FilterArguments = GetDeleteFilterArguments()
        ' Deletes the link rows for one characteristic parent through the base filter delete. For
        ' example, value 5 targets rows with CharacteristicParentId 5 that the filter matches.
        filterargs.CharacteristicParentId = value
        Return (Me.DeleteRecordsByFilterArguments(filterargs, bBroadCastEvents, bIgnoreWarnings))
    End Function
    Public Function DeleteRecordsByChargeMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterargs As ChargeMethodToCharacteristicParent.FilterArguments = GetDeleteFilterArguments()
        ' Same as the method above, keyed on ChargeMethodId.
        filterargs.ChargeMethodId = value
        Return (Me.DeleteRecordsByFilterArguments(filterargs, bBroadCastEvents, bIgnoreWarnings))
    End Function
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        'Restore the UnDeletedRecord
        Dim myClassObject As New ChargeMethodToCharacteristicParent(mSysArgs, mDbTransaction)
        ' Works on a separate instance, so this object's own row and state are left untouched.
        Dim result As Torvovia.Interfaces.IMethodResult = myClassObject.OpenRecord(value)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            'This shouldnt happen
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ' The cutoff is one minute before the old deletion time and is passed to
        ' ReActivateChildRecords. For example, a row deleted at 10:30 gives 10:29.
        Dim sOldDeletedDate As Date = myClassObject.DeletedDate.AddMinutes(-1)
        ' Setting the empty date also clears RecordIsDeleted through the property setter. The
        ' parameterless SaveRecord then writes the change, and any failure becomes an
        ' InvalidOperationException.
        myClassObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = myClassObject.SaveRecord()
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            'This shouldnt happen
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        'Reactivate Children
        ReActivateChildRecords(value, sOldDeletedDate)
    End Sub
    ''' <summary>
    ''' The body is empty, so the cutoff date passed by ReActivateRecord has no effect for this
    ''' table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, ByVal originalDeletedDate As Date)
    End Sub
#End Region
#Region "Listing"

    Public Function ListByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of ChargeMethodToCharacteristicParent)
        Dim objList As New List(Of ChargeMethodToCharacteristicParent)
        Dim datTable As DataTable
        Dim dtr As DataRow
        Dim obj As ChargeMethodToCharacteristicParent
        Dim sOrderBy As String = String.Empty
        Dim sSql As String
        ' Selects all six persisted columns, in the order used by GetOpenRecordSelect, with no
        ' ORDER BY, and CreateCommand adds the filter. Each row is loaded into a new instance that
        ' shares this object's system arguments and transaction.
        sSql = "SELECT  ChargeMethodToCharacteristicParentId, CharacteristicParentId, ChargeMethodId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ChargeMethodToCharacteristicParent]"
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dtr In datTable.Rows
            obj = New ChargeMethodToCharacteristicParent(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dtr)
            objList.Add(obj)
        Next dtr
        Return (objList)
    End Function
    Public Function ChargeMethodToCharacteristicParents() As IQueryable(Of ChargeMethodToCharacteristicParent)
        ' Lists with a new filter, so only the constructor's DeletedDate setup applies.
        Return (ChargeMethodToCharacteristicParents(New ChargeMethodToCharacteristicParent.FilterArguments))
    End Function
    Private Function ChargeMethodToCharacteristicParents(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of ChargeMethodToCharacteristicParent)
        Dim objList As New List(Of ChargeMethodToCharacteristicParent)
        Dim datTable As DataTable
        Dim dtr As DataRow
        Dim obj As ChargeMethodToCharacteristicParent
        Dim sOrderBy As String = String.Empty
        Dim sSql As String
        sSql = "SELECT  ChargeMethodToCharacteristicParentId, CharacteristicParentId, ChargeMethodId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ChargeMethodToCharacteristicParent]"
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dtr In datTable.Rows
            obj = New ChargeMethodToCharacteristicParent(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dtr)
            objList.Add(obj)
        Next dtr
        ' The query has already run by this point. AsQueryable over the array makes later LINQ
        ' operators run in memory, not in SQL.
        Return (objList.ToArray().AsQueryable)
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return (Me.ListAsDataTable(New ChargeMethodToCharacteristicParent.FilterArguments))
    End Function
    ''' <summary>
    ''' The display column is aliased [Characteristic Parent], and the ORDER BY sorts by the raw
    ''' parent id rather than by a description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ChargeMethodToCharacteristicParentId, CharacteristicParentId As [Characteristic Parent] FROM [dbo].[ChargeMethodToCharacteristicParent]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CharacteristicParentId"
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim datTable As DataTable
        Dim sSelect As String
        Dim sOrderBy As String
        Dim sDistinct As String
        Dim sWhere As String
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinRad
                ' Remote client types get the table from the provider. The SQL below is built only
                ' for the other client types.
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                'Optional String argument to shape the colllection
                Select Case filterArgs.OptionalStringArgument
                    ' Only an empty OptionalStringArgument is supported. Any other value throws
                    ' NotImplementedException before a query runs.
                    Case ""
                        sSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sDistinct = ""
                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' Here the WHERE text is built up front and passed to CreateCommand separately
                ' from the select, the ORDER BY and the DISTINCT text.
                sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                'Get the result set
                Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sDistinct)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
        Return (datTable)
    End Function


    Public Overloads Overrides Function FetchListForComboControl() As DataTable
        Return (Me.FetchListForComboControl(New FilterArguments))
    End Function
    Public Overloads Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sWhere As String
        Dim sOrderBy As String
        Dim sFrom As String

        'Optional String argument to shape the colllection
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sFrom = ""
                sOrderBy = ""
                sSelect = "SELECT  [dbo].[ChargeMethodToCharacteristicParent].ChargeMethodToCharacteristicParentId As [ID], [dbo].[CharacteristicParent].CharacteristicParentDescription AS [Characteristic Parent] FROM [dbo].[ChargeMethodToCharacteristicParent]  LEFT OUTER JOIN [dbo].[CharacteristicParent] ON [dbo].[ChargeMethodToCharacteristicParent].CharacteristicParentId = [dbo].[CharacteristicParent].CharacteristicParentId"

                sOrderBy = " ORDER BY dbo.CharacteristicParent.CharacteristicParentDescription ASC"

                ' Returns sundry cost types (ID, Code, Description) reached through each link
                ' row's ChargeMethod, sorted by SundryCostTypeCode. Because the joins are INNER,
                ' link rows without a matching charge method or cost type add nothing, and a cost
                ' type appears once for every link row that leads to it.
                sSelect = "
                    SELECT
                        SundryCostType.SundryCostTypeId AS ID,
                        SundryCostType.SundryCostTypeCode AS Code,
                        SundryCostType.SundryCostTypeDescription AS Description
                    FROM
                        ChargeMethodToCharacteristicParent
                        INNER JOIN ChargeMethod ON ChargeMethodToCharacteristicParent.ChargeMethodId = ChargeMethod.ChargeMethodID
                        INNER JOIN SundryCostType ON ChargeMethod.ChargeMethodID = SundryCostType.ChargeMethodId
                "
                sOrderBy = " ORDER BY SundryCostType.SundryCostTypeCode ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Return the result set
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The cast needs this class's FilterArguments, because IncludeFOBCosts exists only there.
        ' Any other IFilterArguments type raises InvalidCastException.
        With CType(filterArgs, ChargeMethodToCharacteristicParent.FilterArguments)
            If .IncludeFOBCosts = False Then
                ' Starts a WHERE clause when the filter produced none, and otherwise joins with
                ' AND.
                If sWhere.Length = 0 Then
                    sWhere = "WHERE "
                Else
                    sWhere &= " AND "
                End If
                ' Keeps only sundry cost types whose ChargeMethodId is outside
                ' ChargeMethod.SaleRelatedChargeMethods and whose CostAnalysisTypeId is not 1. For
                ' example, if that list held 3 and 4, the appended text would be
                ' SundryCostType.ChargeMethodId NOT IN (3,4) AND SundryCostType.CostAnalysisTypeId
                ' <> 1.
                sWhere &= String.Format(" SundryCostType.ChargeMethodId NOT IN ({0}) AND SundryCostType.CostAnalysisTypeId <> {1}", String.Join(",", ChargeMethod.SaleRelatedChargeMethods), 1)
            End If
        End With
        Return (FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sFrom))
    End Function
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueColumns(-1) As String ' SHOULD BE THE COLUMNS THAT CONTAIN A UNIQUENESS'
        ' Starts from an empty column list, which GetMappedFieldNames maps before the base
        ' uniqueness test runs on the given row.
        uniqueColumns = GetMappedFieldNames(uniqueColumns)
        Return (Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueColumns))
    End Function
    Public Overloads Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim OrderBySql As String = String.Empty
        Return FetchList(filterArgs, OrderBySql)
    End Function
    Public Overloads Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        Dim sSelect As String
        Dim sFrom As String
        Dim sWhere As String
        ' A missing filter is replaced with a new one, so the constructor's DeletedDate setup
        ' still applies.
        If filterArgs Is Nothing Then
            filterArgs = New ChargeMethodToCharacteristicParent.FilterArguments()
        End If
        'Optional String argument to shape the colllection
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Because the joins are INNER, a link row whose characteristic parent or charge
                ' method is missing from its table is not listed. The result carries both ids and
                ' both descriptions, and ordering comes only from the caller's orderBySql, which
                ' is empty by default.
                sSelect = "SELECT " & _
                          "[dbo].[ChargeMethodToCharacteristicParent].ChargeMethodToCharacteristicParentId AS [ID], " & _
                          "dbo.CharacteristicParent.CharacteristicParentId, " & _
                          "dbo.CharacteristicParent.CharacteristicParentDescription AS [Characteristic Parent], " & _
                          "dbo.ChargeMethod.ChargeMethodID, " & _
                          "dbo.ChargeMethod.ChargeMethodDescription AS [Charge Method], " & _
                          "[dbo].[ChargeMethodToCharacteristicParent].DeletedDate AS [Deleted Date], " & _
                          "[dbo].[ChargeMethodToCharacteristicParent].ConcurTimeStamp AS [Concur Time Stamp] " & _
                          "FROM [dbo].[ChargeMethodToCharacteristicParent]  " & _
                          "INNER JOIN dbo.CharacteristicParent ON [dbo].[ChargeMethodToCharacteristicParent].[CharacteristicParentId] = dbo.CharacteristicParent.[CharacteristicParentId] " & _
                          "INNER JOIN dbo.ChargeMethod ON [dbo].[ChargeMethodToCharacteristicParent].[ChargeMethodId] = dbo.ChargeMethod.[ChargeMethodID]"
                sFrom = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Return the result set
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return (FetchList(filterArgs, sSelect, sWhere, orderBySql, sFrom))
    End Function
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinRad
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        ' Outside the remote client types no fetch names are defined, so every
                        ' call throws NotImplementedException naming the fetch and the type.
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinRad
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' No method names are handled locally, so the call returns False with
                        ' errmsg set instead of throwing.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF_Client, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinRad
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        ' Same as the string overload: no local fetch names, so the result is
                        ' False with errMsg set.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Function ListAsChargeMethodToCharacteristicParents() As List(Of ChargeMethodToCharacteristicParent)
        ' Passes Nothing as the filter, so CreateCommand receives no filter object for this list.
        Return (ListAsChargeMethodToCharacteristicParents(Nothing))
    End Function
    Private Function ListAsChargeMethodToCharacteristicParents(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of ChargeMethodToCharacteristicParent)
        Dim objList As New List(Of ChargeMethodToCharacteristicParent)
        Dim datTable As DataTable
        Dim dtr As DataRow
        Dim obj As ChargeMethodToCharacteristicParent
        Dim sOrderBy As String = String.Empty
        Dim sSql As String
        sSql = "SELECT  ChargeMethodToCharacteristicParentId, CharacteristicParentId, ChargeMethodId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ChargeMethodToCharacteristicParent]"
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each dtr In datTable.Rows
            obj = New ChargeMethodToCharacteristicParent(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dtr)
            objList.Add(obj)
        Next dtr
        Return (objList)
    End Function
    Public Function ListAsChargeMethodToCharacteristicParentsWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of ChargeMethodToCharacteristicParent)
        Dim objList As New List(Of ChargeMethodToCharacteristicParent)
        ' The base FetchListWithProperties decides which fields are fetched. Each resulting row is
        ' loaded into a new instance sharing this object's arguments and transaction.
        Dim datTable As DataTable = Me.FetchListWithProperties(filterArgs, propertyList)
        Dim obj As ChargeMethodToCharacteristicParent
        For Each dtr As DataRow In datTable.Rows
            obj = New ChargeMethodToCharacteristicParent(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dtr)
            objList.Add(obj)
        Next
        Return objList
    End Function
    Public Function ChargeMethodToCharacteristicParentsByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ChargeMethodToCharacteristicParent)
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            ' Each By... helper pairs a key filter with DeletedDate(">=") = deletedDate. For
            ' example, value 5 with a date D lists link rows for characteristic parent 5 whose
            ' DeletedDate is on or after D.
            .DeletedDate(">=") = deletedDate
            .CharacteristicParentId = value
        End With
        Return (Me.ChargeMethodToCharacteristicParents(filterargs))
    End Function
    Public Function ListAsDataTableByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .CharacteristicParentId = value
        End With
        Return (Me.ListAsDataTable(filterargs))
    End Function
    Public Function ListAsChargeMethodToCharacteristicParentsByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ChargeMethodToCharacteristicParent)
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .CharacteristicParentId = value
        End With
        Return (Me.ListAsChargeMethodToCharacteristicParents(filterargs))
    End Function
    Public Function FetchListForComboControlByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .CharacteristicParentId = value
        End With
        Return (Me.FetchListForComboControl(filterargs))
    End Function
    ''' <summary>
    ''' Same pattern as the CharacteristicParentId helpers, keyed on ChargeMethodId.
    ''' </summary>
    Public Function ChargeMethodToCharacteristicParentsByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ChargeMethodToCharacteristicParent)
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .ChargeMethodId = value
        End With
        Return (Me.ChargeMethodToCharacteristicParents(filterargs))
    End Function
    Public Function ListAsDataTableByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .ChargeMethodId = value
        End With
        Return (Me.ListAsDataTable(filterargs))
    End Function
    Public Function ListAsChargeMethodToCharacteristicParentsByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ChargeMethodToCharacteristicParent)
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .ChargeMethodId = value
        End With
        Return (Me.ListAsChargeMethodToCharacteristicParents(filterargs))
    End Function
    Public Function FetchListForComboControlByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .ChargeMethodId = value
        End With
        Return (Me.FetchListForComboControl(filterargs))
    End Function
    ''' <summary>
    ''' Only the date comparison applies here, with no key filter.
    ''' </summary>
    Public Function ChargeMethodToCharacteristicParentsByDeletedDate(ByVal value As Date) As IQueryable(Of ChargeMethodToCharacteristicParent)
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = value
        End With
        Return (Me.ChargeMethodToCharacteristicParents(filterargs))
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = value
        End With
        Return (Me.ListAsDataTable(filterargs))
    End Function
    Public Function ListAsChargeMethodToCharacteristicParentsByDeletedDate(ByVal value As Date) As List(Of ChargeMethodToCharacteristicParent)
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = value
        End With
        Return (Me.ListAsChargeMethodToCharacteristicParents(filterargs))
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = value
        End With
        Return (Me.FetchListForComboControl(filterargs))
    End Function
    ''' <summary>
    ''' Counts instead of listing, through the base RecordCount with the same key and date filters.
    ''' </summary>
    Public Function RecordCountByCharacteristicParentId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .CharacteristicParentId = value
        End With
        Return (Me.RecordCount(filterargs))
    End Function
    Public Function RecordCountByChargeMethodId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = deletedDate
            .ChargeMethodId = value
        End With
        Return (Me.RecordCount(filterargs))
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterargs As New ChargeMethodToCharacteristicParent.FilterArguments
        With filterargs
            .DeletedDate(">=") = value
        End With
        Return (Me.RecordCount(filterargs))
    End Function
#End Region
#Region "New"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    ''' <summary>
    ''' Related objects, list results and throwaway instances in this class are all built with this
    ''' overload, so they share this object's transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Runs the base setup first, then sets the name used in messages such as the delete error
        ' text, and sets UsesDeletedDate to True.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
    Public Overrides Function GetOpenRecordSelect() As String
        ' Must stay in step with FieldNames.OpenRecordSelect and the list queries, which select
        ' the same six columns in the same order.
        Return "SELECT  ChargeMethodToCharacteristicParentId, CharacteristicParentId, ChargeMethodId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ChargeMethodToCharacteristicParent]"
    End Function
#End Region
#Region "RecordData"
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Exposes the row as a dictionary through the base DataRowToRecordData helper. The
            ' setter does the reverse and rebuilds the object's state.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates an empty row through NewData when none exists, so the dictionary always has
            ' a row to copy into.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            'Finally ...
            OldId = Me.ID()
            ' After the copy, OldId takes the incoming key so that updates target it, the object
            ' counts as new only when that key is 0, and RecordIsDeleted follows DeletedDate. For
            ' example, a dictionary with key 12 and the empty deleted date gives an existing,
            ' active object.
            mbIsNew = (CInt(mDataRow("ChargeMethodToCharacteristicParentId")) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property
#End Region
    Protected Overrides Sub mDataTableInit()
        Dim col As DataColumn
        ' These column defaults are what new rows start with: key 0, CharacteristicParentId 0,
        ' ChargeMethodId -1 and DeletedDate EmptyDateValue. CreatedDateTime has no default and
        ' stays DBNull until AddNew sets it.
        mDataTable = New DataTable
        With mDataTable
            col = New DataColumn("ChargeMethodToCharacteristicParentId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(ChargeMethodToCharacteristicParent.DISPLAY_FIELDNAME, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("ChargeMethodId", GetType(System.Int32))
            ' The default is -1 rather than 0. The ChargeMethod property reads -1 as no charge
            ' method yet and returns a blank one, while ValidateRecord tests only for 0.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub
    ''' <summary>
    ''' Column names for the six persisted fields. Id and ChargeMethodToCharacteristicParentId are
    ''' two names for the same key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ChargeMethodToCharacteristicParentId"
        Public Const ChargeMethodToCharacteristicParentId As String = "ChargeMethodToCharacteristicParentId"
        Public Const CharacteristicParentId As String = "CharacteristicParentId"
        Public Const ChargeMethodId As String = "ChargeMethodId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  ChargeMethodToCharacteristicParentId, CharacteristicParentId, ChargeMethodId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ChargeMethodToCharacteristicParent]"
        Public Shared Function ToArray() As String()
            ' The order matches the data table columns and the select lists. InitDataRow and
            ' GetFieldNames both use this array.
            Return {ChargeMethodToCharacteristicParent.FieldNames.ChargeMethodToCharacteristicParentId, ChargeMethodToCharacteristicParent.FieldNames.CharacteristicParentId, ChargeMethodToCharacteristicParent.FieldNames.ChargeMethodId, ChargeMethodToCharacteristicParent.FieldNames.DeletedDate, ChargeMethodToCharacteristicParent.FieldNames.CreatedDateTime, ChargeMethodToCharacteristicParent.FieldNames.ConcurTimeStamp}
        End Function
    End Class
End Class
