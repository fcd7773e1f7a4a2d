' Maps one row of the InwardsReceiptPallet table, which links an inwards receipt to a pallet, onto
' a business object whose state lives in the inherited DataRow mDataRow. The column properties
' read and write that row. AddNew, OpenRecord or RecordData fill it, SaveRecord validates it and
' writes it back with generated INSERT or UPDATE SQL guarded by a concurrency timestamp, and
' DeleteRecord removes it after deleting dependent pack rows. The nested FilterArguments class
' collects column conditions that the list, count, exists and delete methods pass to base helpers
' to build WHERE clauses. For offline and web client types, most data operations go to
' mSysArgs.DalvaVanProvider and no SQL runs here. A record must be created or opened before the
' column properties are read, because they all index into mDataRow.
Imports DorleZa.Interfaces
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract()> Partial Public Class InwardsReceiptPallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

#Region "Constants"
    ''' <summary>
    ''' The InwardsReceiptId column name, reused as the display member, as a filter column, as the
    ''' insert parameter name and as a lookup key for bulk transactions.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InwardsReceiptId"
    Public Const ClassNameToText As String = "Inwards Receipt Pallet"
    Public Const TABLE_NAME As String = "[dbo].[InwardsReceiptPallet]"
    ''' <summary>
    ''' Cached related objects. The InwardsReceipt and Pallet properties create them on first use
    ''' and reopen them when the stored foreign key changes.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt
    Private _pallet As Pallet

    ''' <summary>
    ''' Used by ListAsDataTable. InwardsReceiptId is aliased to a display caption, so callers of
    ''' that list see "Inwards Receipt" rather than the raw column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT InwardsReceiptPalletId, InwardsReceiptId As [Inwards Receipt] FROM [dbo].[InwardsReceiptPallet]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InwardsReceiptId"
    ''' <summary>
    ''' Used by ListFunction. It returns the raw column names, so the result can be matched against
    ''' the bulk-insert table from GetDataTableForBulkInsert.
    ''' </summary>
    Private Const LIST_SQL_BULK_INSERT As String = "SELECT InwardsReceiptPalletId, InwardsReceiptId, PalletId FROM [dbo].[InwardsReceiptPallet]"

#Region "RecordExists"
    Public SkipDbUniquesness As Boolean

#End Region
#End Region

#Region "FilterArguments Class"
    ''' <summary>
    ''' Collects filter conditions for this table. Each property setter registers a condition on one
    ''' column of TABLE_NAME with an optional comparison operator, and each getter reads back the
    ''' registered value or a fallback.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Constructor"
        Public Sub New()
            ' Every new instance starts with a DeletedDate condition added by the base class, so
            ' queries built from a fresh FilterArguments carry it unless the parameters are
            ' cleared.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
#End Region

#Region "Generated Properties"
        ''' <summary>
        ''' Write-only, because it registers a list of receipt ids against the InwardsReceiptId
        ''' column rather than a single value. The two extra name arguments are passed through to
        ''' SetFilter.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        ''' <summary>
        ''' The operator defaults to "=". For example, Id("&gt;") = 5 registers
        ''' InwardsReceiptPalletId &gt; 5 instead of an equality test.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback returned when no Id condition has been registered.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptPalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptPalletId", DbType.Int32, value, arithOperator)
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

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing (Date.MinValue) is the fallback when no DeletedDate condition is set.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Registers a from/to condition on DeletedDate through the base SetDateRange, instead of a
        ''' single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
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

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the binary row-version value. IsTimeStampCurrent uses this together with Id
        ''' to test whether the stored row still carries the timestamp this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region
    End Class
#End Region

#Region "FieldNames Class"
    ''' <summary>
    ''' Column-name constants. Id and InwardsReceiptPalletId both name the primary key column, so
    ''' either can be used when building queries.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "InwardsReceiptPalletId"
        Public Const InwardsReceiptPalletId As String = "InwardsReceiptPalletId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const PalletId As String = "PalletId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' The same select text that GetOpenRecordSelect returns, listing the columns in the order
        ''' mDataTableInit defines them.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptPalletId, InwardsReceiptId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptPallet]"

        ''' <summary>
        ''' Gives each column once, without the Id alias. BulkUpdate uses it to validate keys,
        ''' GetFieldNames returns it and InitDataRow uses it to choose the columns to fill.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {InwardsReceiptPalletId, InwardsReceiptId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region "Methods"

    ''' <summary>
    ''' The base class calls this when it needs an empty filter of this class's own type.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a member used in a filter expression into its column. "ID" maps to the key column
    ''' and the other supported members map to a column of the same name. For example, a member
    ''' named "PalletId" returns "PalletId", while "Pallet" falls to Case Else and throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Overloads Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propName As String
        propName = m.Name
        Select Case propName
            Case "ID"
                Return "InwardsReceiptPalletId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PalletId"
                Return "PalletId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & propName & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Generated Properties"

    Public Overrides Property OldId() As Object
        Get
            Return MyBase.OldId
        End Get
        Set(ByVal value As Object)
            MyBase.OldId = value
        End Set
    End Property

    Public Overloads Function GetPropertyValue(ByVal propertyName As String, ByVal defaultValue As Object) As Object
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

    Public Property LookupField As String Implements IBulkTransactionClass.LookupField

    ''' <summary>
    ''' Always True for this class, as reported to the bulk-transaction interface.
    ''' </summary>
    Public ReadOnly Property BroadcastClass() As Boolean Implements IBulkTransactionClass.BroadcastClass
        Get
            Return True
        End Get
    End Property

    Public Overrides Property ClassNameAsWords() As String
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(ByVal value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property

#Region " LookupFields Property"
    ''' <summary>
    ''' The pair of columns, with their database types, that identifies a link row for bulk
    ''' transactions. A new dictionary is built on every call, so callers may change it freely.
    ''' </summary>
    Public Function LookupFields() As Dictionary(Of String, System.Data.DbType) Implements IBulkTransactionClass.LookupFields
        Return New Dictionary(Of String, System.Data.DbType) From {{DISPLAY_FIELDNAME, DbType.Int32}, {"PalletId", DbType.Int32}}
    End Function

#End Region

    ''' <summary>
    ''' Clone copies only the column structure of the table behind a new data row, not its rows.
    ''' Dropping the two columns leaves InwardsReceiptPalletId, InwardsReceiptId, PalletId and
    ''' DeletedDate as the bulk-insert shape.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        Dim DatTable As DataTable
        DatTable = CreateDataRow.Table.Clone
        DatTable.Columns.Remove("ConcurTimeStamp")
        DatTable.Columns.Remove("CreatedDateTime")
        Return DatTable
    End Function

    Public Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate
        Try
            Dim updateClause As String
            Dim strSQL As String
            updateClause = String.Empty
            Dim fieldValues As New List(Of String)
            Dim parameterValues As New List(Of Object)
            For Each x As KeyValuePair(Of String, Object) In updateParameters
                Dim key As String = x.Key
                ' The key is matched case-insensitively, but the canonical spelling from
                ' FieldNames is written into the SQL. Array.Find returns Nothing when no column
                ' matches.
                Dim fieldName As String = Array.Find(FieldNames.ToArray, Function(f) String.Equals(f, key, StringComparison.OrdinalIgnoreCase))
                If fieldName Is Nothing Then
                    Throw New ArgumentException("Field '" & key & "' is not a field of " & ClassNameToText & ".")
                End If
                ' The index is read before the value is added, so the parameter names are numbered
                ' 0, 1, 2 and line up with their positions in parameterValues.
                fieldValues.Add(String.Format("[{0}]=@UpdateValue{1}", fieldName, parameterValues.Count))
                ' A Nothing value is stored as DBNull.Value so that the column is set to NULL.
                parameterValues.Add(If(x.Value, DBNull.Value))
            Next
            updateClause = Join(fieldValues.ToArray, ",")
            strSQL = String.Format("UPDATE InwardsReceiptPallet SET {0}", updateClause)
            ' The WHERE text comes from the conditions in args, so the rows affected are exactly
            ' those the filter selects.
            Dim whereClause As String = CreateWhereFromArrayList(args)
            Dim textQualifyer As String = String.Empty
            Dim fieldDelimited As String
            fieldDelimited = String.Empty
            Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, args, strSQL, whereClause, textQualifyer, fieldDelimited)
                For i As Integer = 0 To parameterValues.Count - 1
                    ' The cast to SqlCommand means this method works only with a SQL Server
                    ' command. Any other provider raises an exception, which the Catch turns into
                    ' a failed result.
                    CType(dbCmd, SqlCommand).Parameters.AddWithValue("@UpdateValue" & i.ToString, parameterValues(i))
                Next
                ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

#End Region

#End Region

#Region "Generic UI Methods"

    ''' <summary>
    ''' This class reports that it takes no part in the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Properties"

#Region "Generated Properties"

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Yields the receipt id as text, so a row with InwardsReceiptId 42 is described, and returned
    ''' by ToString, as "42".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim bFirst As New StringBuilder
            If bFirst.Length > 0 Then
                bFirst.Append(", ")
            End If
            bFirst.Append(InwardsReceiptId.ToString)
            Return bFirst.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The key column serves as both primary key and value member, while DisplayMember points to
    ''' InwardsReceiptId. These names feed the base class's list and combo handling.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "InwardsReceiptPalletId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "InwardsReceiptPalletId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, the same value that marks a new record. Assigning Nothing or DBNull
    ''' stores DBNull in the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("InwardsReceiptPalletId")) Then Return 0
            Return mDataRow("InwardsReceiptPalletId")
        End Get
        Set(ByVal value As Object)
            If (value Is Nothing) OrElse IsDBNull(value) Then
                mDataRow("InwardsReceiptPalletId") = DBNull.Value
            Else
                mDataRow("InwardsReceiptPalletId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes supply the UI caption, the filter key, the required-field message and the
    ''' drop-down editor. The default column value -1, like 0, means no receipt has been chosen, and
    ''' ValidateRecord rejects both.
    ''' </summary>
    <DisplayName("Inwards Receipt")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Inwards Receipt is required")>
    <UIHint("DDLInwardsReceipts")>
    <RadListFilter(True, 0)>
    Public Property InwardsReceiptId As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the related receipt lazily with the same system arguments and transaction. On the
    ''' first call a blank record is created. After that, the database is read only when the cached
    ''' record's ID differs from InwardsReceiptId. For example, if InwardsReceiptId changes from 5
    ''' to 8, the cached ID 5 no longer matches, so record 8 is opened. When the id is -1, a blank
    ''' record is returned instead.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt As InwardsReceipt
        Get
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If
            With _inwardsReceipt
                If CInt(.ID) <> InwardsReceiptId Then
                    If InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(InwardsReceiptId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' Dropping the cache makes the next call start with a new object. The
                            ' message can still use .ClassNameAsWords because the With block keeps
                            ' its own reference to the object.
                            _inwardsReceipt = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property

    Public Function GetIdByInwardsReceiptNumber(ByVal value As Integer) As Integer
        Dim args As New FilterArguments
        Dim retVal As Integer
        With args
            .ClearFilterParameters()
            .InwardsReceiptId = value
        End With
        ' The id comes from the base class's code lookup, called with value.
        retVal = MyBase.GetIdByCode(Of Integer)(value)
        Return retVal
    End Function

    <DisplayName("Pallet")>
    <RadPropertyKey(TABLE_NAME, "PalletId")>
    <Required(ErrorMessage:="Pallet is required")>
    <UIHint("DDLPallets")>
    <RadListFilter(True, 0)>
    Public Property PalletId As Integer
        Get
            Return mDataRow("PalletId")
        End Get
        Set(value As Integer)
            mDataRow("PalletId") = value
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as InwardsReceipt: a blank Pallet on first use, a reopen only when
    ''' PalletId differs from the cached ID, a blank record for -1, and a cleared cache plus an
    ''' ApplicationException when the open fails.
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
                        Dim result As IMethodResult = .OpenRecord(PalletId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property

    ''' <summary>
    ''' DeletedDate doubles as the soft-delete marker. The dd/MM/yy format shows only the date part.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' Nothing (Date.MinValue) is normalised to EmptyDateValue. Any other date marks the
            ' record as deleted, so setting Date.Now sets RecordIsDeleted to True, and setting
            ' Nothing sets it back to False.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, and a DBNull value reads as Nothing. The column is not part of the INSERT, so the
    ''' value AddNew puts in the row is not written by SaveRecord.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' The row version used for optimistic concurrency. It is sent as InputOutput on update,
    ''' refreshed from the output parameter after every save, and a DBNull value reads as Nothing.
    ''' </summary>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value() As Byte)
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#End Region

#Region " AddNew "

    ''' <summary>
    ''' Replaces the current row with a blank one, so any unsaved edits to the previous record are
    ''' discarded. Through the column defaults, the key starts at 0 and both foreign keys at -1.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0 'It is important to give OldId an initial value. It should NOT be Nothing as this indicates that record has not been updated
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        ' Starting at EmptyDateValue keeps DeletedDate consistent with RecordIsDeleted = False,
        ' which is set above.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

#End Region

#Region "Clone"

    ''' <summary>
    ''' Keeps every value in the current row but resets the key and the new-record flag, so the next
    ''' SaveRecord inserts a copy under a new identity.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0  'It is important to give OldId an initial value. It should NOT be Nothing as this indicates that record has not been updated
        mDataRow("InwardsReceiptPalletId") = 0
    End Sub

#End Region

#Region "RecordExists"

    '''''The naming and order of parameters should accord to the correspondin indexes

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without touching the database. Any other value is matched
    ''' against the primary key.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id() = value
        End With
        Return RecordExists(args)
    End Function
#End Region

#Region "InitDataRow"

    ''' <summary>
    ''' A new instance's table row serves as the reference for default values. The base overload
    ''' then fills dataRow across the columns listed in FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim defaultRow As DataRow
        defaultRow = New InwardsReceiptPallet(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, defaultRow, FieldNames.ToArray)
    End Sub

#End Region

#Region "OpenRecord"

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Refuses 0 with RequiredFieldsNotEntered before any query is run. Other values go through
    ''' CInt, so a value that cannot be converted raises an exception to the caller. For example,
    ''' OpenRecord("12") opens the row with key 12.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldsNotEntered, "Unable to open record where Id has not been specified.")
        End If
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id() = value
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region "SaveRecord"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action recorded for the audit and for broadcasts is Insert for a new record and Update
    ''' otherwise, decided before anything is written.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If
        ' Offline and web clients hand the whole save to DalvaVanProvider. On that path,
        ' validation, the change check, the audit and the timestamp copy-back below do not run.
        ' Events are broadcast only when the save succeeds and broadCastEvents is set.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OffLine, ISystemArguments.ClientTypeIndex.Web
                Dim methodResult As New MethodResult
                Dim success As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage)
                If success Then
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select

        Dim errors As List(Of IValidateRecordResult)

        ' Cleared at the start of every save, so only a concurrency failure in this save leaves it
        ' set.
        ReOpenRequired = False

        ' Field checks run first and the database timestamp check adds to the same list. All
        ' errors are returned together, and no SQL runs if there are any.
        errors = ValidateRecord()

        ValidateRecordUsingDatabase(errors)
        Dim dbCmd As DbCommand
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' An unchanged record reports success without writing, auditing or broadcasting.
        If Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            dbCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
            'Check result in case CheckRecordTimeStamp parameter was used
            If rowsAffected = 0 Then
                ' The UPDATE matches the stored ConcurTimeStamp in its WHERE clause, so a row
                ' changed elsewhere since it was loaded affects zero rows. ReOpenRequired tells
                ' the caller to reload before trying again.
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            If mbIsNew Then
                ' A new record takes the identity value that the INSERT batch placed in the
                ' ReturnId output parameter.
                mDataRow("InwardsReceiptPalletId") = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
            End If


            If "ConcurTimeStamp".Length > 0 Then
                ' The new row version from the database replaces the local one, so the next
                ' update's WHERE clause matches.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
            End If

            SaveRecordAudit(action)

            ' Marks the row Unchanged after the audit has been written.
            Me.mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(action, Me.ID)
            End If

            ' From this point the record counts as existing: later saves take the UPDATE path and
            ' bind this key as @WhereId.
            OldId = Me.ID

            mbIsNew = False

            result.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            ' Errors are returned, not thrown. mbIsNew and OldId are left as they were, so a
            ' failed insert is attempted again as an insert.
            result = New MethodResult("Error Saving Inwards Receipt Pallet", ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Brings the link rows for one parent receipt into line with a checked list. Each checked
    ''' pallet gets a row if none exists, and each unchecked pallet has its rows deleted. For
    ''' example, with parent 10, checked {3, 4} and unchecked {5}, the pairs (10,3) and (10,4) are
    ''' inserted if missing and (10,5) is deleted. The first failure is returned at once, and work
    ''' already done is not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            ' Offline and web clients pass the whole checked list to DalvaVanProvider.
            Case ISystemArguments.ClientTypeIndex.OffLine, ISystemArguments.ClientTypeIndex.Web
                Dim methodResult As New MethodResult
                Dim success As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage)
                If success Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select

        Dim i As Integer
        Dim value As Integer
        Dim args As FilterArguments
        value = CInt(parentId)
        args = New FilterArguments()
        For i = 0 To checkedValues.Length - 1
            value = CInt(checkedValues(i))
            'Check if record already exists in the database. If not then do an insert
            args.ClearFilterParameters()
            ' Conditions are cleared on each pass, so every existence test uses only this parent
            ' and pallet pair.
            args.InwardsReceiptId() = CInt(parentId)
            args.PalletId() = value

            If Not Me.RecordExists(args) Then
                ' The insert reuses this object's own row, so whatever record it held before the
                ' call is replaced.
                Me.AddNew()
                InwardsReceiptId = CInt(parentId)
                PalletId = value
                ' Rows are saved without broadcasting events.
                result = SaveRecord(False)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return result
                End If
            End If
        Next

        For i = 0 To unCheckedValues.Length - 1
            value = CInt(unCheckedValues(i))
            args.ClearFilterParameters()
            args.InwardsReceiptId() = CInt(parentId)
            args.PalletId() = value

            'Check if there is a record to delete
            If Me.RecordExists(args) Then
                ' Set before the filtered delete and left set on this object once the loop ends.
                EnforceDelete = True
                ' Deletes every row matching the pair, without broadcasting and ignoring warnings.
                result = Me.DeleteRecordsByFilterArguments(args, False, True)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return result
                End If
            End If
        Next
        args = Nothing
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

#Region "Transaction Fields"


    Public Overloads Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The SQL is chosen by mbIsNew, while the parameters follow bIsInsert. SaveRecord passes
    ''' mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbCmd As DbCommand

        If mbIsNew Then
            dbCmd = CreateInsertDbCommand(myDb)
        Else
            dbCmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)

        Return dbCmd

    End Function


    ''' <summary>
    ''' Inserts the three writable columns. In the same batch it reads back the new identity and the
    ''' row version into output parameters, which SaveRecord copies into the row.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder


        strSQL.Append("INSERT INTO [dbo].[InwardsReceiptPallet](")
        strSQL.Append(DISPLAY_FIELDNAME)
        strSQL.Append(", PalletId")
        strSQL.Append(", DeletedDate")

        strSQL.Append(") VALUES(")
        strSQL.Append(" @InwardsReceiptId")
        strSQL.Append(", @PalletId")
        strSQL.Append(", @DeletedDate")

        ' SCOPE_IDENTITY returns the identity created in this scope, so identities created by
        ' triggers on other tables do not leak in.
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptPallet] WHERE InwardsReceiptPalletId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSQL.ToString)

    End Function


    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder


        strSQL.Append("UPDATE [dbo].[InwardsReceiptPallet] SET ")
        strSQL.Append(SaveRecordUpdateSQLGet)

        strSQL.Append(" WHERE InwardsReceiptPalletId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptPallet] WHERE InwardsReceiptPalletId=@WhereId")
        Dim myDbCommand As DbCommand

        myDbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' Binding OldId rather than ID means the update targets the row the record was loaded
        ' from, even if the key value in memory has changed.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Parameter names match the @ placeholders in both SQL texts. On insert the row version is
    ''' output only. On update it also carries the loaded value for the WHERE comparison.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "PalletId", System.Data.DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        Dim concurTimeStmp As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurTimeStmp.Direction = ParameterDirection.Output
        Else
            concurTimeStmp.Direction = ParameterDirection.InputOutput
            concurTimeStmp.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "ValidateRecord"

    ''' <summary>
    ''' For example, a record created by AddNew with neither id set has -1 in both columns and
    ''' yields two errors, keyed InwardsReceiptId and PalletId.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' 0 or -1 means no receipt was chosen. Errors are keyed by column name so they can be tied to
        ' the field.
        If InwardsReceiptId = 0 OrElse InwardsReceiptId = -1 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, String.Format("{0} must be specified.", "Inwards Receipt")))
        End If

        If PalletId = 0 OrElse PalletId = -1 Then
            errors.Add(New ValidateRecordResult("PalletId", String.Format("{0} must be specified.", "Pallet")))
        End If


        Return errors
    End Function

    ''' <summary>
    ''' Adds a concurrency error, keyed to the timestamp column, when the stored row no longer
    ''' carries the loaded timestamp. Being Overridable, a subclass can add further database checks.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

#End Region

#Region "ConcurrencyErrorMessage"

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Builds a filter on OldId and the loaded row version and leaves the decision to the base
    ''' overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function
#End Region

#Region "DeleteRecord"

    ''' <summary>
    ''' Value.Equals(0) compares as Object, so only an Integer 0 is refused here. A boxed Long 0 or
    ''' the string "0" passes this check and reaches OpenRecord.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldsNotEntered, "Unable to delete " & ClassNameAsWords & " & record where InwardsReceiptPalletId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OffLine, ISystemArguments.ClientTypeIndex.Web
                Dim methodResult As New MethodResult
                Dim success As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage)
                If success Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select

        Try
            result = Me.OpenRecord(value)

            ' When the record's DeletedDate is earlier than the server's current date and
            ' EnforceDelete is off, the method reports success without deleting anything.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not Me.EnforceDelete Then
                'Checks that only records which are being deleted for the first time is being done. Any previously deleted records cannot be deleted again
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            'Check with descendant method if it is ok to delete parent record. Return a warning or error if not
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            'Deleting all children is seperated into several separate methods so that the logic can be checked when implementing code which uses, but does not delete children
            'Delete children
            result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            'Delete Parent Object

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = value
            End With

            ' The delete statement comes from the base CreateDeleteDbCommand, using a filter on
            ' this key only.
            Using dbCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
            End Using

            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict. It is turned into the shared
            ' foreign-key message instead of the raw text.
            If TypeOf ex Is SqlException AndAlso (CType(ex, SqlException).Number = 547) Then
                'Trying to delete a parent record a record that has record in a child table which forbids a delete
                'The delete is attempted to trap this exception

                Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Inwards Receipt Pallet' Record: " & ex.Message, ex)
        End Try

    End Function

#Region "DeleteRecordOk"

    ''' <summary>
    ''' In the direct path this method checks no condition of its own. It returns early only when
    ''' ErrorMessage or WarningMessage already holds text, returns Successful at once when
    ''' ignoreWarnings is True, and otherwise ends Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldsNotEntered)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OffLine, ISystemArguments.ClientTypeIndex.Web
                ' Offline and web clients decide through DalvaVanProvider, which fills the
                ' messages. A refusal is reported as RequiredFieldsNotEntered.
                Dim bDeleteOK As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)
                If bDeleteOK Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.RequiredFieldsNotEntered
                End If
                Return result
        End Select

        Dim strClassName As String = ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result
        End If

        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        If Len(result.WarningMessage) > 0 Then
            Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result

    End Function
#End Region

#End Region

#Region "DeleteRecordsByIds"

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Passes the ids to the base helper together with a new instance of this class.
        Return DeleteRecordsByIds(New InwardsReceiptPallet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region


#Region "  Overloaded Delete Methods "
#Region "DeleteAllRecords"

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        ' Uses a fresh filter, which holds only the default DeletedDate condition, and deletes
        ' without broadcasting and without ignoring warnings.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region "Delete Children"

    ''' <summary>
    ''' Deletes the InwardsReceiptPack rows selected by the PalletId of the currently loaded row.
    ''' DeleteRecord opens that row just before calling here. The EnforceDelete setting is passed on
    ''' to the child object.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Dim childResult As Torvovia.Interfaces.IMethodResult
            Dim inwardsReceiptPackData As New InwardsReceiptPack(mSysArgs, mDbTransaction)
            inwardsReceiptPackData.EnforceDelete = Me.EnforceDelete
            childResult = inwardsReceiptPackData.DeleteRecordsByPalletId(PalletId(), broadCastEvents, ignoreWarnings)
            If childResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return childResult
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Inwards Receipt Pallet", ex)
        End Try

    End Function

#End Region

#Region "GetDeleteFilterArguments"
    ''' <summary>
    ''' ClearFilterParameters is called only when EnforceDelete is set. Otherwise the DeletedDate
    ''' condition added by the constructor stays in the delete filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
#End Region

#Region "DeleteRecordsByInwardsReceiptId"

    ''' <summary>
    ''' Deletes every link row for one receipt, using the delete filter from
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.InwardsReceiptId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "DeleteRecordsByPalletId"

    ''' <summary>
    ''' Deletes every link row for one pallet, using the delete filter from
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.PalletId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#End Region

#Region "ReActivateRecord"

    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            'No point in ressurecting a record without a DeletedDate
            Return
        End If

        ' A separate instance does the work, so this object's own row is not changed.
        Dim dat As New InwardsReceiptPallet(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = dat.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' One minute before the recorded deletion time, so a row deleted at 10:30 gives 10:29.
        ' This is the cutoff passed to ReActivateChildRecords.
        Dim OriginalDeletedDate As Date = dat.DeletedDate.AddMinutes(-1)
        dat.DeletedDate = Constants.EmptyDateValue
        ' Restoring goes through the normal save, including validation and the timestamp check. A
        ' failure is thrown as an ApplicationException.
        result = dat.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, OriginalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
        'Restore Child Records
    End Sub

#End Region

#Region "ListAsXXXXXXXXs "

    ''' <summary>
    ''' Uses a new FilterArguments, so its default DeletedDate condition applies.
    ''' </summary>
    Public Function InwardsReceiptPallets() As IQueryable(Of InwardsReceiptPallet)
        Return InwardsReceiptPallets(New FilterArguments)
    End Function

    ''' <summary>
    ''' Each result row becomes its own object, opened from that row and sharing this object's
    ''' system arguments and transaction. The array is returned AsQueryable, so LINQ over it runs in
    ''' memory.
    ''' </summary>
    Private Function InwardsReceiptPallets(ByVal filterArgs As IFilterArguments) As IQueryable(Of InwardsReceiptPallet)
        Dim datas As New List(Of InwardsReceiptPallet)
        Dim dat As InwardsReceiptPallet
        Dim datTable As DataTable
        Dim strSQL As String

        strSQL = "SELECT  InwardsReceiptPalletId, InwardsReceiptId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptPallet]"
        Dim whereClause As String = String.Empty

        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, whereClause)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dataRow As DataRow In datTable.Rows
            dat = New InwardsReceiptPallet(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(dataRow)
            datas.Add(dat)
        Next
        Return datas.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported in the direct path. Any other value throws
    ''' before a query is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OffLine, ISystemArguments.ClientTypeIndex.Web
                ' Offline and web clients get the list from DalvaVanProvider; only the direct path
                ' checks OptionalStringArgument.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectFields As String
        Dim orderByClause As String
        Dim fieldDelimited As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectFields = LIST_SQL
                orderByClause = LIST_SQL_ORDER_BY
                fieldDelimited = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim datTable As DataTable
        Dim whereClause As String
        whereClause = CreateWhereFromArrayList(filterArgs)
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectFields, whereClause, orderByClause, fieldDelimited)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using


        Return datTable
    End Function

    ''' <summary>
    ''' Follows the same path as ListAsDataTable but selects the raw columns from
    ''' LIST_SQL_BULK_INSERT.
    ''' </summary>
    Public Function ListFunction(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OffLine, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectFields As String
        Dim orderByClause As String
        Dim fieldDelimited As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectFields = LIST_SQL_BULK_INSERT
                orderByClause = LIST_SQL_ORDER_BY
                fieldDelimited = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim datTable As DataTable
        Dim whereClause As String
        whereClause = CreateWhereFromArrayList(filterArgs)
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectFields, whereClause, orderByClause, fieldDelimited)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using


        Return datTable
    End Function
#End Region

#Region "FetchListForComboControl"
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps link rows whose receipt has no match, showing a NULL number. Rows
    ''' are ordered by receipt number, and the conditions from filterArgs are passed to the base
    ''' overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim strSQL As String
        Dim strOderBy As String
        Dim strGroupBy As String
        Dim orderByClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOderBy = ""
                strSQL = "SELECT  [dbo].[InwardsReceiptPallet].InwardsReceiptPalletId As [ID], [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt] FROM [dbo].[InwardsReceiptPallet] " & _
                        " LEFT OUTER JOIN [dbo].[InwardsReceipt] ON [dbo].[InwardsReceiptPallet].InwardsReceiptId = [dbo].[InwardsReceipt].InwardsReceiptId"
                strOderBy = " ORDER BY dbo.InwardsReceipt.InwardsReceiptNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        orderByClause = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSQL, orderByClause, strOderBy, strGroupBy)
    End Function

    ''' <summary>
    ''' Compares the row against the table on the mapped field names supplied by the base class.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim names(-1) As String
        names = GetMappedFieldNames(names)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, names)
    End Function
#End Region

#Region "Generated FetchList Methods"
#Region "FetchList"


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim strOrderBy As String = String.Empty
        Return FetchList(filterArgs, strOrderBy)
    End Function
    ''' <summary>
    ''' Both joins are INNER, so only link rows whose receipt and pallet both exist are returned.
    ''' The columns are aliased as display captions and the caller supplies the ordering. A Nothing
    ''' filter is replaced by a fresh one.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim strSQL As String
        Dim strGroupBy As String
        Dim orderByClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = "SELECT [dbo].[InwardsReceiptPallet].InwardsReceiptPalletId AS [ID], [dbo].[InwardsReceipt].InwardsReceiptId, [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt], [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[InwardsReceiptPallet].DeletedDate AS [Deleted Date], [dbo].[InwardsReceiptPallet].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InwardsReceiptPallet] " & _
                        " INNER JOIN dbo.[InwardsReceipt] ON [dbo].[InwardsReceiptPallet].[InwardsReceiptId] = dbo.[InwardsReceipt].[InwardsReceiptId]" & _
                        " INNER JOIN dbo.[Pallet] ON [dbo].[InwardsReceiptPallet].[PalletId] = dbo.[Pallet].[PalletId]"
                strGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        orderByClause = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSQL, orderByClause, orderBySql, strGroupBy)
    End Function
    ''' <summary>
    ''' In the direct path no fetch names are supported, so every name throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OffLine, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function
    ''' <summary>
    ''' In the direct path no method names are supported, so the result is False with a message in
    ''' errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OffLine, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OffLine, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
#End Region
#End Region

#Region "ListAsXXXXXXXXs "

    Public Function ListAsInwardsReceiptPallets() As List(Of InwardsReceiptPallet)
        ' Passes Nothing rather than a new FilterArguments, so no default DeletedDate condition is
        ' created here. How CreateCommand handles Nothing is decided by that method.
        Return ListAsInwardsReceiptPallets(Nothing)
    End Function

    Private Function ListAsInwardsReceiptPallets(ByVal filterArgs As IFilterArguments) As List(Of InwardsReceiptPallet)
        Dim datas As New List(Of InwardsReceiptPallet)
        Dim dat As InwardsReceiptPallet
        Dim datTable As DataTable
        Dim strSQL As String

        strSQL = "SELECT  InwardsReceiptPalletId, InwardsReceiptId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptPallet]"
        Dim whereClause As String = String.Empty

        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, whereClause)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each dataRow As DataRow In datTable.Rows
            dat = New InwardsReceiptPallet(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(dataRow)
            datas.Add(dat)
        Next
        Return datas
    End Function

#Region "ListAs for InwardsReceiptId"

    ''' <summary>
    ''' Combines DeletedDate &gt;= deletedDate with equality on the receipt id, and returns
    ''' queryable objects.
    ''' </summary>
    Public Function InwardsReceiptPalletsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of InwardsReceiptPallet)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId() = value
        Return InwardsReceiptPallets(filterArgs)
    End Function

    Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId() = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPalletsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of InwardsReceiptPallet)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId() = value
        Return ListAsInwardsReceiptPallets(filterArgs)
    End Function

    Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId() = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "ListAs for PalletId"

    ''' <summary>
    ''' Follows the same pattern keyed on PalletId: DeletedDate &gt;= deletedDate plus equality on
    ''' the pallet id.
    ''' </summary>
    Public Function InwardsReceiptPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of InwardsReceiptPallet)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId() = value
        Return InwardsReceiptPallets(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId() = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of InwardsReceiptPallet)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId() = value
        Return ListAsInwardsReceiptPallets(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId() = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "ListAs for DeletedDate"

    ''' <summary>
    ''' Filters only on DeletedDate &gt;= value, and adds no key condition.
    ''' </summary>
    Public Function InwardsReceiptPalletsByDeletedDate(ByVal value As Date) As IQueryable(Of InwardsReceiptPallet)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return InwardsReceiptPallets(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPalletsByDeletedDate(ByVal value As Date) As List(Of InwardsReceiptPallet)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsInwardsReceiptPallets(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region
#End Region

#Region "RecordCountByXXXXXX "

#Region "RecordCount By InwardsReceiptId"

    ''' <summary>
    ''' Counts with the same two conditions as the receipt-based list helpers, through the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId() = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "RecordCount By PalletId"

    ''' <summary>
    ''' Counts rows for one pallet, using the same DeletedDate lower bound.
    ''' </summary>
    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId() = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "RecordCount By DeletedDate"

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the caption used in messages and turns on the base class's DeletedDate handling for
    ''' this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Generated Structure Methods"

#Region "GetOpenRecordSelect"
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  InwardsReceiptPalletId, InwardsReceiptId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptPallet]"
    End Function
#End Region

#Region "RecordData"

    ''' <summary>
    ''' The getter converts the current row into a dictionary. The setter creates a row if there is
    ''' none, copies the values in, then derives the state flags. For example, a dictionary holding
    ''' key 15 gives OldId 15 and marks the record as not new, so the next save updates row 15.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(value, mDataRow)

            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow("InwardsReceiptPalletId")) = 0
            Me.RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "MmDatTableInit"

    ''' <summary>
    ''' The defaults carry meaning. Key 0 marks a new record, -1 marks an unchosen receipt or
    ''' pallet, and EmptyDateValue marks a row that is not deleted. CreatedDateTime has no default.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("InwardsReceiptPalletId", GetType(Integer))
            With col
                .DefaultValue = 0
            End With
            .Columns.Add(col)


            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            With col
                .DefaultValue = -1
            End With
            .Columns.Add(col)


            col = New DataColumn("PalletId", GetType(Integer))
            With col
                .DefaultValue = -1
            End With
            .Columns.Add(col)


            col = New DataColumn("DeletedDate", GetType(Date))
            With col
                .DefaultValue = Constants.EmptyDateValue
            End With
            .Columns.Add(col)


            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)


            ' Holds the database row version as a byte array. It starts empty until a save or load
            ' fills it.
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            With col
                .DefaultValue = Nothing
            End With
            .Columns.Add(col)


        End With
    End Sub

#End Region

#End Region

#Region "Generated OtherMethods"

#End Region

End Class
