' Holds one DespatchPack row, a set of foreign keys to Despatch, Pack, Pallet, OrderLine and
' Product records plus DeletedDate, CreatedDateTime and ConcurTimeStamp, in a single DataRow whose
' columns are laid out by mDataTableInit and named by the nested FieldNames class. Queries take
' their conditions from the nested FilterArguments class, and the list helpers either return
' DataTables or build a fresh DespatchPack per row through OpenRecordByDataRow. A save runs
' ValidateRecord, then a timestamp check, then an INSERT or an UPDATE guarded by ConcurTimeStamp,
' and reads the new key and timestamp back into the row. A row counts as deleted when its
' DeletedDate is set, and the read-only related-object properties load their records lazily.
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel

''' <summary>
''' Data object for one DespatchPack row. Desktop and Web clients hand saving, deleting, listing
''' and generic operations to DalvaVanProvider. Every other client type builds SQL here and runs
''' it on mDb inside mDbTransaction. Related objects share that transaction.
''' </summary>
<DataContract()> Public Class DespatchPack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass
    '
    Public Const DISPLAY_FIELDNAME As String = "DespatchId"
    '
    Private _despatch As Despatch
    ''' <summary>
    ''' Cached related objects, one per foreign key column, like _despatch above. Each is created by
    ''' its read-only property on first use and reloaded whenever its ID no longer matches the key
    ''' held in mDataRow, so callers always get the record that the current key points to.
    ''' </summary>
    Private _pack As Pack
    Private _pallet As Pallet
    Private _dispatchedOrderLine As OrderLine
    Private _product As Product
    Public SkipDbUniquesness As Boolean
    '
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' LIST_SQL and LIST_SQL_BULK_INSERT return the same three columns. LIST_SQL renames DespatchId
    ''' to [Despatch] for ListAsDataTable, while the bulk variant keeps the raw column names for
    ''' ListFunction. Both are sorted by this ORDER BY clause.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchId"
    Private Const LIST_SQL As String = "SELECT DespatchPackId, DespatchId As [Despatch], PackID FROM [dbo].[DespatchPack]"
    Private Const LIST_SQL_BULK_INSERT As String = "SELECT DespatchPackId, DespatchId, PackId FROM [dbo].[DespatchPack]"
    Public Const ClassNameToText As String = "Despatch Pack"
    ''' <summary>
    ''' Used both as the target of the SQL statements built here and as the table key of every
    ''' filter set through the nested FilterArguments class.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DespatchPack]"

    '##############################################################################
    '
    '  BaseBusinessClass inherited Methods/Functions
    '
    'Public Functions

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        '
        Return New FilterArguments()
        '
    End Function

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column name. Only "ID" is renamed,
    ''' to "DespatchPackId"; the other eight listed names map to themselves. Any other property,
    ''' including Despatch or Pack, throws NotSupportedException instead of producing a column that
    ''' does not exist.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        '
        Select Case m.Name
            '
            Case "ID" : Return "DespatchPackId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PackId" : Return "PackId"
            Case "PalletId" : Return "PalletId"
            Case "DispatchedOrderLineId" : Return "DispatchedOrderLineId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "ProductId" : Return "ProductId"
                '
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
                '
        End Select
        '
    End Function


    Public Property LookupField() As String Implements IBulkTransactionClass.LookupField
        '
        Get
            Throw New NotImplementedException
            '
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException
        End Set
        '
    End Property

    Public Overrides Property OldId() As Object
        '
        Get
            Return MyBase.OldId()
        End Get
        Set(ByVal value As Object)
            '
            MyBase.OldId() = value
        End Set
        '
    End Property

    Shadows Function GetPropertyValue(propertyName As String, defaultValue As Object) As Object
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

    Public Shadows ReadOnly Property BroadcastClass() As Boolean Implements IBulkTransactionClass.BroadcastClass
        '
        Get
            Return True
            '
        End Get
        '
    End Property

    Public Overrides Property ClassNameAsWords() As String
        Get
            Return MyBase.ClassNameAsWords()
        End Get
        Set(ByVal value As String)
            MyBase.ClassNameAsWords() = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new dictionary on every call, so a caller may change it freely. It lists three
    ''' columns, DespatchId, PackId and PalletId, each typed Int32, and leaves out
    ''' DispatchedOrderLineId and ProductId.
    ''' </summary>
    Public Shadows Function LookupFields() As Generic.Dictionary(Of String, System.Data.DbType) Implements IBulkTransactionClass.LookupFields
        '
        Dim mReturn As Generic.Dictionary(Of String, System.Data.DbType)
        '
        mReturn = New Generic.Dictionary(Of String, System.Data.DbType)
        mReturn.Add(DISPLAY_FIELDNAME, DbType.Int32)
        mReturn.Add("PackId", DbType.Int32)
        mReturn.Add("PalletId", DbType.Int32)
        '
        Return mReturn
        '
    End Function

    ''' <summary>
    ''' DataTable.Clone copies only the schema, so the result has no rows. Of the nine columns
    ''' created by mDataTableInit, the two that the server fills in on save, ConcurTimeStamp and
    ''' CreatedDateTime, are removed, which leaves seven columns for the caller to fill.
    ''' </summary>
    Public Shadows Function GetDataTableForBulkInsert() As System.Data.DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        '
        Dim oDat As System.Data.DataTable
        '
        oDat = CreateDataRow.Table.Clone
        oDat.Columns.Remove("ConcurTimeStamp")
        oDat.Columns.Remove("CreatedDateTime")
        Return oDat
        '
    End Function

    Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate
        '
        Try
            '
            Dim sql As String = String.Empty
            '
            Dim sqlArray As New List(Of String)
            Dim setValues As New List(Of Object)
            For Each x In updateParameters
                Dim key As String = x.Key
                ' Keys are matched against FieldNames.ToArray without regard to case, and the
                ' column's own spelling is written into the SQL, so "palletid" becomes [PalletId].
                ' A key that matches no column throws an exception, which the Catch below turns
                ' into the returned result before any SQL runs.
                Dim columnName As String = FieldNames.ToArray.FirstOrDefault(Function(f) String.Equals(f, key, StringComparison.OrdinalIgnoreCase))
                If columnName Is Nothing Then Throw New ArgumentException("Updating the field '" & key & "' is not supported.")
                ' The parameter index is the count of values collected so far, so the first key
                ' gets @BulkSet0 and the second @BulkSet1. This keeps each name paired with the
                ' value added on the next line.
                sqlArray.Add(String.Format("[{0}]=@BulkSet{1}", columnName, setValues.Count))
                ' A Nothing value is stored as DBNull.Value so that the column is set to NULL in
                ' the database.
                setValues.Add(If(x.Value, DBNull.Value))
            Next
            '
            Dim sqlmain As String = String.Join(",", sqlArray)

            ' An empty dictionary leaves nothing after "SET ", so the statement cannot execute,
            ' and the resulting exception is returned as the method's result.
            sql = String.Concat("UPDATE ", TABLE_NAME, " SET ", sqlmain)

            ' The filter conditions come from args alone. The SET values travel as separate
            ' @BulkSet parameters, which are added only after the command exists.
            Dim sqlWhere As String = Data.CreateWhereFromArrayList(args)
            Dim orderby = String.Empty
            Dim groupBy As String = String.Empty

            '
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, args, sql, sqlWhere, orderby, groupBy)
                For i As Integer = 0 To setValues.Count - 1
                    ' The command is cast to SqlClient.SqlCommand, so this path expects a SQL
                    ' Server command. The SET parameters are added next to whatever filter
                    ' parameters CreateCommand has already attached.
                    CType(cmd, SqlClient.SqlCommand).Parameters.AddWithValue("@BulkSet" & i.ToString, setValues(i))
                Next
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            '
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            '
        Catch ex As Exception
            ' Any failure, whether from an unknown key or from the database, comes back as a
            ' MethodResult that carries the exception instead of being thrown.
            Return New MethodResult(ex)
        End Try
        '
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean Implements IDataObject.GenericUIEnabled
        '
        Get
            Return False
            '
        End Get
        '
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription()
    End Function

    ''' <summary>
    ''' The text is DespatchId alone. A row with DespatchId 42 describes itself as "42", and
    ''' ToString above returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String Implements IDataObject.UniqueDescription
        '
        Get
            Dim oSB As New StringBuilder
            If oSB.Length > 0 Then oSB.Append(", ")
            oSB.Append(DespatchId.ToString)
            Return oSB.ToString
            '
        End Get
        '
    End Property

    Public Overrides ReadOnly Property FindMember() As String Implements IDataObject.FindMember
        '
        ' Set to return "" if it doesn't have a simple [Name] field
        ' If specified then this field will be used on the Find Control
        Get
            Return ""
        End Get
        '
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String Implements IDataObject.PrimaryKeyFieldName
        Get
            Return "DespatchPackId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String Implements IDataObject.ValueMember
        '
        Get
            Return "DespatchPackId"
            '
        End Get
        '
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String Implements IDataObject.DisplayMember
        '
        Get
            Return DISPLAY_FIELDNAME
            '
        End Get
        '
    End Property

    Public Overrides ReadOnly Property TableName() As String
        '
        Get
            Return TABLE_NAME
            '
        End Get
        '
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads back as 0, the same value that marks an unsaved row. Setting Nothing or
    ''' DBNull writes DBNull, and any other value is stored unchanged.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("DespatchPackId")) Then
                Return 0
            Else
                Return mDataRow.Item("DespatchPackId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("DespatchPackId") = DBNull.Value
            Else
                mDataRow.Item("DespatchPackId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value lives in the "DespatchId" column, named through DISPLAY_FIELDNAME. New rows
    ''' default it to 0, which ValidateRecord rejects, so it must be set before a save succeeds.
    ''' </summary>
    <DisplayName("Despatch")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <DataAnnotations.Required(ErrorMessage:="Despatch is required")>
    <ComponentModel.DataAnnotations.UIHint("DDLDespatchs")>
    <RadListFilterAttribute(True, 0)>
    Public Property DespatchId() As Integer
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the Despatch that DespatchId points to, using the same mSysArgs and mDbTransaction as
    ''' this object. On first access a blank Despatch is created with AddNew, and its ID is then
    ''' compared with DespatchId.
    ''' </summary>
    Public ReadOnly Property Despatch() As Despatch
        Get
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                ' The cached object is refreshed only when its ID differs from the key. Reading
                ' the property repeatedly with an unchanged key therefore costs no query. After
                ' the key changes, for example from 5 to 8, the next read opens record 8.
                If CInt(.ID) <> DespatchId Then
                    ' A key of -1 means no related record, so the cache is reset to a blank
                    ' Despatch instead of opening record -1.
                    If DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim oRet As IMethodResult = .OpenRecord(DespatchId)
                        If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before the throw, so the next read starts again
                            ' from a fresh object instead of keeping the one that failed to open.
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRet.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    <DisplayName("Pack")>
    <RadPropertyKey(TABLE_NAME, "PackId")>
    <DataAnnotations.Required(ErrorMessage:="Pack is required")>
    <ComponentModel.DataAnnotations.UIHint("DDLPacks")>
    <RadListFilterAttribute(True, 0)>
    Public Property PackId() As Integer
        Get
            Return mDataRow.Item("PackId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("PackId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like Despatch for PackId: a blank Pack on first use, AddNew when the key is -1,
    ''' OpenRecord otherwise, and a cleared cache plus ApplicationException when opening fails. New
    ''' rows default PackId to 0, not -1.
    ''' </summary>
    Public ReadOnly Property Pack() As Pack
        Get
            If _pack Is Nothing Then
                _pack = New Pack(mSysArgs, mDbTransaction)
                _pack.AddNew()
            End If
            With _pack
                If CInt(.ID) <> PackId Then
                    If PackId = -1 Then
                        .AddNew()
                    Else
                        Dim oRet As IMethodResult = .OpenRecord(PackId)
                        If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _pack = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRet.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pack
        End Get
    End Property

    <DisplayName("Pallet")>
    <RadPropertyKey(TABLE_NAME, "PalletId")>
    <DataAnnotations.Required(ErrorMessage:="Pallet is required")>
    <ComponentModel.DataAnnotations.UIHint("DDLPallets")>
    <RadListFilterAttribute(True, 0)>
    Public Property PalletId() As Integer
        Get
            Return mDataRow.Item("PalletId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("PalletId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like Despatch for PalletId. New rows default PalletId to -1, so on an unsaved row this
    ''' returns a blank Pallet without querying the database.
    ''' </summary>
    Public ReadOnly Property Pallet() As Pallet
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
                        Dim oRet As IMethodResult = .OpenRecord(PalletId)
                        If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRet.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property

    <DisplayName("Dispatched Order Line")>
    <RadPropertyKey(TABLE_NAME, "DispatchedOrderLineId")>
    <DataAnnotations.Required(ErrorMessage:="Dispatched Order Line is required")>
    <ComponentModel.DataAnnotations.UIHint("DDLOrderLines")>
    <RadListFilterAttribute(True, 0)>
    Public Property DispatchedOrderLineId() As Integer
        Get
            Return mDataRow.Item("DispatchedOrderLineId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("DispatchedOrderLineId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like Despatch for DispatchedOrderLineId but returns an OrderLine. This column also
    ''' defaults to -1, which yields a blank OrderLine on new rows.
    ''' </summary>
    Public ReadOnly Property DispatchedOrderLine() As OrderLine
        Get
            If _dispatchedOrderLine Is Nothing Then
                _dispatchedOrderLine = New OrderLine(mSysArgs, mDbTransaction)
                _dispatchedOrderLine.AddNew()
            End If
            With _dispatchedOrderLine
                If CInt(.ID) <> DispatchedOrderLineId Then
                    If DispatchedOrderLineId = -1 Then
                        .AddNew()
                    Else
                        Dim oRet As IMethodResult = .OpenRecord(DispatchedOrderLineId)
                        If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _dispatchedOrderLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRet.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _dispatchedOrderLine
        End Get
    End Property

    ''' <summary>
    ''' The DeletedDate setter also keeps RecordIsDeleted in step, so the soft-deleted state and the
    ''' date stored in the row cannot drift apart.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date

        Get
            Return mDataRow.Item("DeletedDate")
        End Get

        Set(ByVal Value As Date)
            ' The default Date value, midnight of the first day, is treated as "not set" and
            ' replaced by Constants.EmptyDateValue. Assigning Nothing therefore stores the empty
            ' marker and sets RecordIsDeleted to False, while any real date sets it to True.
            If Value = #12:00:00 AM# Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = Value
        End Set

    End Property

    ''' <summary>
    ''' The row stores DBNull here until a value is loaded from the database or set by AddNew,
    ''' because mDataTableInit gives this column no default. The property then returns Nothing, the
    ''' default Date.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then Return Nothing
            Return mDataRow.Item("CreatedDateTime")
        End Get
    End Property

    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            '
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then Return Nothing
            '
            Return mDataRow.Item("ConcurTimeStamp")
            '
        End Get
        Set(value As Byte())
            '
            mDataRow.Item("ConcurTimeStamp") = value
            '
        End Set
    End Property

    <DisplayName("Product")>
    <RadPropertyKey(TABLE_NAME, "ProductId")>
    <DataAnnotations.Required(ErrorMessage:="Product is required")>
    <ComponentModel.DataAnnotations.UIHint("DDLProducts")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProductId() As Integer
        Get
            Return mDataRow.Item("ProductId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("ProductId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like Despatch for ProductId and returns a Product. New rows default ProductId to -1,
    ''' which yields a blank Product.
    ''' </summary>
    Public ReadOnly Property Product() As Product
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
                        Dim oRet As IMethodResult = .OpenRecord(ProductId)
                        If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oRet.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' Replaces the current row with a fresh one from CreateDataRow and resets OldId to 0, so the
    ''' next SaveRecord issues an INSERT. The foreign keys take the defaults from mDataTableInit: 0
    ''' for DespatchId and PackId, -1 for PalletId, DispatchedOrderLineId and ProductId.
    ''' </summary>
    Public Overrides Sub AddNew()
        '
        MyBase.mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        '
        mDataRow = CreateDataRow()
        ' The creation time is set locally here. CreateInsertDbCommand does not list
        ' CreatedDateTime among its columns, so this value is not sent when the row is inserted.
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
        '
    End Sub

    ''' <summary>
    ''' Keeps every column value of the current row but zeroes the key and OldId and marks the
    ''' object as new. The next SaveRecord then inserts a copy of this row under a new identity.
    ''' </summary>
    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        OldId = 0
        mDataRow.Item("DespatchPackId") = 0
    End Sub

    Public Overrides Overloads Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        '
        Return MyBase.RecordExists(filterArgs)
        '
    End Function

    ''' <summary>
    ''' Returns true if a record exists
    ''' </summary>
    ''' <param name="value">Value to be found</param>
    ''' <returns>Boolean</returns>
    Public Overrides Overloads Function RecordExists(ByVal value As Object) As Boolean
        '
        If IsDBNull(value) Then
            Return False
        Else
            '
            Dim oFilter As FilterArguments
            '
            oFilter = New FilterArguments()
            ' A fresh FilterArguments is cleared and given only the key. The check then asks
            ' whether a row with that DespatchPackId exists, and a DBNull value returns False
            ' without querying.
            With oFilter
                .ClearFilterParameters()
                .Id = value
            End With
            RecordExists = RecordExists(oFilter)
            '
        End If
        '
    End Function

    ''' <summary>
    ''' Initialises the given DataRow from an empty DataRow
    ''' </summary>
    ''' <param name="dataRow">Reference to the valid current data row</param>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        '
        Dim oDR As DataRow = New DespatchPack(mSysArgs, mDbTransaction).mDataTable.NewRow
        '
        MyBase.InitDataRow(dataRow, oDR, FieldNames.ToArray)
        '
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        'Map the valueMember to a property of this class
        '
        Return MyBase.GetIdByCode(Of Integer)(value)
        '
    End Function

    Public Overrides Function GetFieldNames() As String()
        '
        Return FieldNames.ToArray
        '
    End Function

    ''' <summary>
    '''   Find a matching record Id based on the table primary key
    ''' </summary>
    ''' <param name="value">The Id of the record we want to open</param>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        '
        If CInt(value) = 0 Then
            ' CInt turns Nothing into 0 as well, so both 0 and Nothing fail here without touching
            ' the database. A DBNull value cannot be converted and throws.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            '
            Dim oFilter As FilterArguments
            '
            oFilter = New FilterArguments()
            With oFilter
                .ClearFilterParameters()
                .Id = value
            End With
            ' The key is the only condition left after ClearFilterParameters, so exactly the row
            ' with this DespatchPackId is looked up.
            Return OpenRecordByFilterArguments(oFilter)
            '
        End If
        '
    End Function

    Public Overrides Overloads Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        '
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
        '
    End Function

    ''' <summary>
    ''' The parameterless overload hands off to the base class. The broadCastEvents overload below
    ''' holds this class's own save steps.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        '
        Return MyBase.SaveRecord
        '
    End Function

    ''' <summary>
    ''' Saves a DespatchPack record.
    ''' </summary>
    ''' <returns>IMethodResult, which must be .Successful for success</returns>
    Public Overrides Overloads Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' On the SQL path the order matters: validate, check the timestamp, return early when
        ' there are errors or no changes, execute, read back the key and timestamp, audit,
        ' AcceptChanges, broadcast, and finally update OldId and mbIsNew. Each step depends on the
        ' state left by the previous one.
        Dim oRet As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        ' The action is fixed before saving, while mbIsNew still reflects whether this is an
        ' insert. It is passed to the audit and the broadcast after mbIsNew has been cleared.
        If MyBase.mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If
        '
        Select Case mSysArgs.ClientType
            ' Desktop and Web clients hand the whole save to DalvaVanProvider. The validation,
            ' concurrency check, audit and key read-back below run only for other client
            ' types. A provider failure is reported as ValidTodate, not Failed.
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                '
                Dim oSaveResult As New MethodResult
                With oSaveResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then Broadcast(action, ID)
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.ValidTodate
                    End If
                End With
                Return oSaveResult
                '
            Case Else
                '
                ReOpenRequired = False
                '
                '   Validate record before beginning/enlisting the transaction
                errors = ValidateRecord()
                '
                '   Now, if we are validating for unique indexed fields only, then we do that here
                ValidateRecordUsingDatabase(errors)
                '
                '   Return if there are any errors
                If errors.Count > 0 Then Return New MethodResult(errors)
                '
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                '
                Try
                    '
                    Dim nResult As Integer
                    ' mbIsNew is passed as bIsInsert, so the choice between INSERT and UPDATE and
                    ' the direction of the timestamp parameter always agree.
                    Dim oDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    '
                    nResult = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand)
                    ' A count of 0 means the UPDATE's WHERE clause, which includes
                    ' ConcurTimeStamp, matched no row, because the row was changed or removed
                    ' after it was read. ReOpenRequired tells the caller to reload before
                    ' retrying, and nothing is audited or broadcast.
                    If nResult = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.UpdateContention)
                    Else
                        ' Only inserts read back ReturnId, which the INSERT batch fills from
                        ' SCOPE_IDENTITY. Updates keep their key, and both paths take the new
                        ' server timestamp so that the next UPDATE's concurrency check matches.
                        If mbIsNew Then mDataRow.Item("DespatchPackId") = CInt(mDb.GetParameterValue(oDbCommand, "ReturnId"))
                        If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(oDbCommand, "ConcurTimeStamp")
                    End If
                    '
                    SaveRecordAudit(action)
                    ' AcceptChanges is called only after the key and timestamp have been written
                    ' back, so the row is marked unchanged with its final values.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(action, ID)
                    ' OldId must follow ID only after the key has been read back.
                    ' CreateUpdateDbCommand uses OldId as @WhereId, so the next save updates this
                    ' row, and clearing mbIsNew turns that next save into an UPDATE.
                    OldId = ID
                    mbIsNew = False
                    oRet.Result = IMethodResult.MethodResultStatus.Successful
                    '
                Catch oEx As Exception
                    '
                    oRet = New MethodResult("Error Saving Despatch Pack", oEx)
                    '
                End Try
                '
                Return oRet
                '
        End Select
        '
    End Function

    ''' <summary>
    ''' Multi-Select Method for objects with more than two key fields.
    ''' </summary>
    ''' <returns>IMethodResult, which must be .Successful for success</returns>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                              parentObjectTypeName As String,
                                              parentId As Object,
                                              checkedValues() As Object,
                                              unCheckedValues() As Object,
                                              optionalArgument As Object) As IMethodResult
        '
        '
        Select Case mSysArgs.ClientType
            ' Desktop and Web clients hand the whole check-list update to DalvaVanProvider; as in
            ' SaveRecord, a provider failure is reported as ValidTodate.
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Dim oResult As New MethodResult
                With oResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.ValidTodate
                    End If
                End With
                Return oResult
            Case Else

                Dim args As FilterArguments
                Dim v As Integer
                Dim x As Integer
                Dim nParentId As Integer

                ' Links the parent despatch to packs. Each checked id gets a row with DespatchId
                ' set to the parent and PackId set to that id, unless such a row already exists.
                ' Each unchecked id has its matching rows deleted. For example, parent 7 with
                ' checked {3, 5} and unchecked {9} inserts (7,3) and (7,5) if they are absent and
                ' deletes (7,9) if it is present.
                nParentId = parentId

                args = New FilterArguments()
                With args

                    ' The first failed save returns at once. Rows saved before it remain written
                    ' within mDbTransaction, and undoing them is up to whoever owns that
                    ' transaction.
                    For v = 0 To checkedValues.Length - 1
                        Dim nChecked As Integer = CInt(checkedValues(v))
                        '
                        .ClearFilterParameters()
                        .DespatchId = nParentId
                        .PackId = nChecked
                        '
                        If RecordExists(args) = False Then
                            ' AddNew replaces this object's current row, so any record it held
                            ' before is no longer loaded after this call. Only DespatchId and
                            ' PackId are set; the other foreign keys keep their defaults of -1.
                            AddNew()
                            DespatchId = nParentId
                            PackId = nChecked
                            ' Saved with broadCastEvents False, so no Add events are raised for
                            ' rows created from a check list.
                            Dim oRet As IMethodResult = SaveRecord(False)
                            If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return oRet
                            End If
                        End If
                    Next
                    '
                    For x = 0 To unCheckedValues.Length - 1
                        Dim nUnChecked As Integer = CInt(unCheckedValues(x))
                        '
                        .ClearFilterParameters()
                        .DespatchId = nParentId
                        .PackId = nUnChecked
                        '
                        If RecordExists(args) Then
                            ' EnforceDelete is set on this object and stays True after the method
                            ' returns, so it also applies to later DeleteRecord and
                            ' GetDeleteFilterArguments calls on the same instance.
                            EnforceDelete = True
                            Dim oRet As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                            If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then Return oRet
                        End If
                    Next
                    '
                End With
                '
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                '
        End Select
        '
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type is chosen from mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, so the two decisions match.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        '
        ' Create the Appropriate DbCommand
        If mbIsNew Then SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb) Else SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
        '
    End Function

    ''' <summary>
    ''' DespatchPackId, CreatedDateTime and ConcurTimeStamp are left out of the column list. The key
    ''' comes from the identity column, and the timestamp is read back after the insert.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        '
        Dim sb As New StringBuilder
        '
        sb.Append("INSERT INTO [dbo].[DespatchPack](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PackId")
        sb.Append(", PalletId")
        sb.Append(", DispatchedOrderLineId")
        sb.Append(", DeletedDate")
        sb.Append(", ProductId")
        sb.Append(") VALUES(")
        sb.Append(" @DespatchId")
        sb.Append(", @PackId")
        sb.Append(", @PalletId")
        sb.Append(", @DispatchedOrderLineId")
        sb.Append(", @DeletedDate")
        sb.Append(", @ProductId")
        ' The second statement in the batch fills the output parameters. SCOPE_IDENTITY() gives
        ' the identity created by this INSERT in this scope, and the same row's ConcurTimeStamp is
        ' copied out.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchPack] WHERE DespatchPackId= SCOPE_IDENTITY()")
        '
        Return myDb.GetSqlStringCommand(sb.ToString)
        '
    End Function


    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The row is addressed by OldId, the key it
    ''' was loaded with, rather than by ID.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        '
        Dim oDBCommand As DbCommand
        Dim sb As New StringBuilder
        '
        sb.Append("UPDATE [dbo].[DespatchPack] SET ")
        sb.Append(SaveRecordUpdateSQLGet)
        ' ConcurTimeStamp in the WHERE clause makes the UPDATE affect zero rows if another writer
        ' has changed the row since it was read. SaveRecord turns that zero count into
        ' UpdateContention.
        sb.Append(" WHERE DespatchPackId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchPack] WHERE DespatchPackId=@WhereId")

        oDBCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' @WhereId is added here, while every other parameter is added later in
        ' SaveRecordDbCommandCreateAddParameters. The trailing SELECT also uses @WhereId to return
        ' the key and the new timestamp.
        myDb.AddInParameter(oDBCommand, "WhereId", DbType.Int32, OldId)
        '
        Return oDBCommand
        '
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        '
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, "PackId", DbType.Int32, PackId)
        myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "DispatchedOrderLineId", DbType.Int32, DispatchedOrderLineId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        '
        With CType(myDbCommand, SqlClient.SqlCommand)
            With .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
                ' In a single-line If, both statements after Else run only for updates. Inserts
                ' get an output-only timestamp. Updates send the timestamp loaded with the row for
                ' the WHERE check and receive the new one in the same parameter.
                If bIsInsert Then .Direction = ParameterDirection.Output Else .Direction = ParameterDirection.InputOutput : .Value = Me.ConcurTimeStamp
            End With
        End With
        '
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
        '
    End Sub

    ''' <summary>
    ''' Each foreign key still at 0 adds one error naming its column. For example, DespatchId 0 and
    ''' ProductId 0 give two errors, and SaveRecord returns them without touching the database.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        '
        Dim errors As New List(Of IValidateRecordResult)
        '
        If DespatchId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch must be specified."))
        If PackId = 0 Then errors.Add(New ValidateRecordResult("PackId", "Pack must be specified."))
        If PalletId = 0 Then errors.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
        If DispatchedOrderLineId = 0 Then errors.Add(New ValidateRecordResult("DispatchedOrderLineId", "Dispatched Order Line must be specified."))
        If ProductId = 0 Then errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        Return errors
        '
    End Function

    ''' <summary>
    ''' Validates Record using information from the database
    ''' </summary>
    ''' <param name="errors">The list of validation errors to add to.</param>
    ''' <remarks>
    ''' Checks that the record has not been modified by another user since it was opened.
    ''' </remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        '
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        '
    End Sub

    ''' <summary>
    ''' Compares the stored row, addressed by OldId, against the timestamp held in this object. When
    ''' it reports a mismatch, ValidateRecordUsingDatabase adds the concurrency error, and
    ''' SaveRecord stops before building any command.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        '
        If "ConcurTimeStamp".Length = 0 Then Return True
        '
        Dim oFilter As FilterArguments
        '
        oFilter = New FilterArguments()
        With oFilter
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(oFilter)
        '
    End Function

    ''' <summary>
    ''' value.Equals(0) rejects a zero key before any work is done. Desktop and Web clients hand the
    ''' delete to DalvaVanProvider and get ValidTodate on failure, while other clients delete the
    ''' row with SQL inside mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        '
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where DespatchPackId has not been specified.")
        Else
            Dim oRet As IMethodResult
            '
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                    '
                    oRet = New MethodResult
                    With oRet
                        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                            .Result = IMethodResult.MethodResultStatus.Successful
                        Else
                            .Result = IMethodResult.MethodResultStatus.ValidTodate
                        End If
                    End With
                    Return oRet
                    '
                Case Else
                    ' The record is opened first so that its DeletedDate can be checked. When that
                    ' date is earlier than the server date and EnforceDelete is off, the row is
                    ' treated as already deleted and Successful is returned without running any
                    ' SQL. For example, a row deleted yesterday returns Successful, while with
                    ' EnforceDelete on it goes on to the DELETE.
                    Try
                        '
                        Dim oFilterArgs As FilterArguments
                        '
                        oRet = OpenRecord(value)
                        '
                        If oRet.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                        End If
                        '
                        If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then Return oRet
                        ' The delete passes ignoreWarnings as True, whatever the caller passed, so
                        ' only errors from DeleteRecordOK can stop it.
                        oRet = DeleteRecordOK(value, True)
                        If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then Return oRet
                        ' Child rows are handled before the row itself is removed; any
                        ' non-successful result stops the delete before the DELETE command runs.
                        oRet = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then Return oRet
                        '
                        oFilterArgs = New FilterArguments()
                        With oFilterArgs
                            .ClearFilterParameters()
                            .Id = value
                        End With
                        '
                        Using l_oDbCommand As DbCommand = CreateDeleteDbCommand(oFilterArgs)
                            ' The DELETE command is built from a filter holding only the key, so
                            ' it targets this one DespatchPackId. RecordIsDeleted, the audit and
                            ' the broadcast are set only after it has executed.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, l_oDbCommand)
                        End Using
                        '
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        '
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                        '
                    Catch oEx As Exception
                        ' A SqlException with this error Number (constraint conflict) is
                        ' reported through CreateForeignKeyConstraintErrorMessage. Any other
                        ' failure returns with a 'Despatch Pack' prefix on its message.
                        If TypeOf oEx Is System.Data.SqlClient.SqlException AndAlso DirectCast(oEx, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(oEx.Message), oEx)
                        Else
                            Return New MethodResult("Error Deleting 'Despatch Pack' Record: " & oEx.Message, oEx)
                        End If
                    End Try
                    '
            End Select
        End If
        '
    End Function

    ''' <summary>
    ''' The provider path maps a false return to Failed, not ValidTodate, and fills both
    ''' ErrorMessage and WarningMessage. On the SQL path no checks add messages. The result is
    ''' checked in a fixed order: an error message first, then ignoreWarnings, then a warning
    ''' message, and Successful otherwise.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        '
        Dim oRet As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        '
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                '
                With oRet
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failed
                    End If
                End With
                Return oRet
                '
            Case Else
                '
                Dim strClassName As String = ClassNameAsWords
                '
                If Len(oRet.ErrorMessage) > 0 Then Return oRet
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                If Len(oRet.WarningMessage) > 0 Then Return oRet
                '
                oRet.Result = IMethodResult.MethodResultStatus.Successful
                Return oRet
                '
        End Select
        '
    End Function

    ''' <summary>
    ''' Hands a new DespatchPack to the base overload together with the ids and flags.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        '
        Return DeleteRecordsByIds(New DespatchPack(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
        '
    End Function

    ''' <summary>
    ''' Only the conditions that the FilterArguments constructor sets up are applied, and the rows
    ''' are deleted with no broadcasts and with warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        '
        Dim oFilterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(oFilterArgs, False, False)
        '
    End Function

    ''' <summary>
    ''' Returns Successful. DeleteRecord calls it between DeleteRecordOK and the DELETE statement
    ''' and stops on any other result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        '
        Try
            '
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            '
        Catch oEx As Exception
            Return New MethodResult("Error deleting child records for Despatch Pack", oEx)
        End Try
        '
    End Function

    ''' <summary>
    ''' When EnforceDelete is on, ClearFilterParameters runs on the fresh arguments right after
    ''' their constructor has added the default DeletedDate parameter. Each DeleteRecordsBy method
    ''' starts from these arguments.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        '
        Dim oFilterArgs As New FilterArguments()
        If EnforceDelete Then oFilterArgs.ClearFilterParameters()
        Return oFilterArgs
        '
    End Function

    ''' <summary>
    ''' Each DeleteRecordsBy method adds one foreign-key condition to GetDeleteFilterArguments and
    ''' passes its flags to DeleteRecordsByFilterArguments. For example,
    ''' DeleteRecordsByDespatchId(7, ...) targets every row with DespatchId 7.
    ''' </summary>
    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        '
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.DespatchId = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
        '
    End Function

    Public Function DeleteRecordsByPackId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        '
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PackId = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
        '
    End Function

    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        '
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PalletId = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
        '
    End Function

    Public Function DeleteRecordsByDispatchedOrderLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        '
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.DispatchedOrderLineId = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
        '
    End Function

    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        '
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.ProductId = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
        '
    End Function

    ''' <summary>
    ''' A separate DespatchPack on the same transaction is opened, its DeletedDate cleared and the
    ''' record saved; this object's own row is not changed. Failure to open or to save throws
    ''' ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        '
        If "DeletedDate".Length <> 0 Then
            '
            Dim oDespatchPack As New DespatchPack(mSysArgs, mDbTransaction)
            Dim oRet As IMethodResult = oDespatchPack.OpenRecord(value)
            If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(oRet.ErrorMessage)
            '
            Dim originalDeletedDate As Date = oDespatchPack.DeletedDate.AddMinutes(-1)
            ' originalDeletedDate, captured just above, is the old deletion time minus one minute;
            ' a row deleted at 10:30 yields 10:29. It is passed to ReActivateChildRecords.
            oDespatchPack.DeletedDate = Constants.EmptyDateValue
            oRet = oDespatchPack.SaveRecord()
            If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(oRet.ErrorMessage)
            '
            ReActivateChildRecords(value, originalDeletedDate)
            '
        End If
        '
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Like ListAsDataTable but built from LIST_SQL_BULK_INSERT, so the column keeps the name
    ''' DespatchId instead of [Despatch]. Desktop and Web clients get the provider's ListAsDataTable
    ''' result instead.
    ''' </summary>
    Public Function ListFunction(ByVal filterArgs As IFilterArguments) As DataTable
        '
        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String
        Dim sqlWhere As String
        '
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is accepted; any other value throws
                ' SystemException before a command is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL_BULK_INSERT
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                '
                sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
                ' The WHERE text comes from CreateWhereFromArrayList, and CreateCommand joins it
                ' with the select, group and order parts on mDb inside mDbTransaction.
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, orderBy, groupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
        '
    End Function

    ''' <summary>
    ''' Starts from fresh FilterArguments, so only the constructor's default DeletedDate condition
    ''' is passed.
    ''' </summary>
    Public Function DespatchPacks() As IQueryable(Of DespatchPack)
        '
        Return DespatchPacks(New FilterArguments())
        '
    End Function

    ''' <summary>
    ''' Selects all nine columns in FieldNames order. It passes an empty WHERE string together with
    ''' filterArgs instead of calling CreateWhereFromArrayList, and it takes the SQL path for every
    ''' client type.
    ''' </summary>
    Private Function DespatchPacks(ByVal filterArgs As IFilterArguments) As IQueryable(Of DespatchPack)
        '
        Dim oList As New List(Of DespatchPack)
        Dim oDat As DataTable
        Dim oDespatchPack As DespatchPack
        Dim sql As String = "SELECT  DespatchPackId, DespatchId, PackId, PalletId, DispatchedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId FROM [dbo].[DespatchPack]"
        Dim sqlWhere As String = String.Empty
        '
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
            oDat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        '
        For Each oRow As DataRow In oDat.Rows
            ' Each row becomes its own DespatchPack on the same transaction, filled by
            ' OpenRecordByDataRow. The result is an in-memory array wrapped with AsQueryable, so
            ' further LINQ runs in memory, not in SQL.
            oDespatchPack = New DespatchPack(mSysArgs, mDbTransaction)
            oDespatchPack.OpenRecordByDataRow(oRow)
            oList.Add(oDespatchPack)
        Next
        '
        Return oList.ToArray.AsQueryable
        '
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        '
        Return ListAsDataTable(New FilterArguments())
        '
    End Function

    ''' <summary>
    ''' Desktop and Web clients get the provider's DataTable. Other clients run LIST_SQL, returning
    ''' only DespatchPackId, [Despatch] and PackID, filtered by filterArgs and ordered by
    ''' DespatchId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        '
        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String
        Dim sqlWhere As String
        '
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                '
                sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, orderBy, groupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
        '
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        '
        Return FetchListForComboControl(New FilterArguments())
        '
    End Function

    ''' <summary>
    ''' Builds a two-column list for drop-downs: [ID] as the value and the despatch's DespatchRef as
    ''' the display text, sorted by DespatchRef. The base overload that runs the query receives the
    ''' SQL parts built here.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        '
        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String
        Dim sqlWhere As String
        '
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                ' A LEFT OUTER JOIN keeps rows whose DespatchId has no matching Despatch; those
                ' rows show a NULL [Despatch] label instead of disappearing.
                sql = "SELECT  [dbo].[DespatchPack].DespatchPackId As [ID], [dbo].[Despatch].DespatchRef AS [Despatch] FROM [dbo].[DespatchPack]  LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[DespatchPack].DespatchId = [dbo].[Despatch].DespatchID"
                orderBy = " ORDER BY dbo.Despatch.DespatchRef ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        '
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, sqlWhere, orderBy, groupBy)
        '
    End Function

    ''' <summary>
    ''' The mapped field names come from GetMappedFieldNames, starting from an empty array, and
    ''' IsRecordUniqueInDataTable then checks row against datTable on those fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        '
        Dim mappedFieldNames As String() = New String() {}
        '
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
        '
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY clause, so rows come back in whatever order the database returns
    ''' them.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        '
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
        '
    End Function

    ''' <summary>
    ''' A Nothing filterArgs is replaced by fresh FilterArguments, so the default DeletedDate
    ''' condition still applies. The caller's orderBySql is passed on unchanged.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        '
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        '
        Dim sql As String
        Dim groupBy As String
        Dim sqlWhere As String
        '
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' All five joins are INNER JOINs, so a DespatchPack row appears only if its
                ' Despatch, Pack, Pallet, OrderLine and Product all exist. A row still holding -1
                ' in a key matches no related record and is left out.
                sql = "SELECT [dbo].[DespatchPack].DespatchPackId AS [ID], [dbo].[Despatch].DespatchID, [dbo].[Despatch].DespatchRef AS [Despatch], [dbo].[Pack].PackID, [dbo].[Pack].PackNumber AS [Pack], [dbo].[Pallet].PalletId, [dbo].[Pallet].FullPalletNumber AS [Pallet], [dbo].[OrderLine].OrderLineID, [dbo].[OrderLine].LineNumber AS [Dispatched Order Line], [dbo].[DespatchPack].DeletedDate AS [Deleted Date], [dbo].[DespatchPack].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product] FROM [dbo].[DespatchPack]  INNER JOIN dbo.[Despatch] ON [dbo].[DespatchPack].[DespatchId] = dbo.[Despatch].[DespatchID] INNER JOIN dbo.[Pack] ON [dbo].[DespatchPack].[PackId] = dbo.[Pack].[PackID] INNER JOIN dbo.[Pallet] ON [dbo].[DespatchPack].[PalletId] = dbo.[Pallet].[PalletId] INNER JOIN dbo.[OrderLine] ON [dbo].[DespatchPack].[DispatchedOrderLineId] = dbo.[OrderLine].[OrderLineID] INNER JOIN dbo.[Product] ON [dbo].[DespatchPack].[ProductId] = dbo.[Product].[ProductId]"
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        '
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, sqlWhere, orderBySql, groupBy)
        '
    End Function

    ''' <summary>
    ''' Only Desktop and Web clients reach a fetch; every other client type throws SystemException
    ''' for any fetchName, naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        '
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
        '
    End Function

    ''' <summary>
    ''' On non-provider clients every methodName is rejected: errmsg is set to a message naming the
    ''' method and the type, and False is returned without throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        '
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
        '
    End Function

    ''' <summary>
    ''' Same as the string overload but for DataSet input; non-provider clients always get False and
    ''' a message naming fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        '
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
        '
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter arguments to the private overload.
    ''' </summary>
    Public Function ListAsDespatchPacks() As List(Of DespatchPack)
        '
        Return ListAsDespatchPacks(Nothing)
        '
    End Function

    ''' <summary>
    ''' Matches the private DespatchPacks overload row for row but returns a List instead of an
    ''' IQueryable. Each item is a separate DespatchPack sharing mDbTransaction.
    ''' </summary>
    Private Function ListAsDespatchPacks(ByVal filterArgs As IFilterArguments) As List(Of DespatchPack)
        '
        Dim oList As New List(Of DespatchPack)
        Dim oDat As DataTable
        Dim oDespatchPack As DespatchPack
        Dim sql As String = "SELECT  DespatchPackId, DespatchId, PackId, PalletId, DispatchedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId FROM [dbo].[DespatchPack]"
        Dim sqlWhere As String = String.Empty
        '
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
            oDat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        '
        For Each oRow As DataRow In oDat.Rows
            oDespatchPack = New DespatchPack(mSysArgs, mDbTransaction)
            oDespatchPack.OpenRecordByDataRow(oRow)
            oList.Add(oDespatchPack)
        Next
        '
        Return oList
        '
    End Function

    ''' <summary>
    ''' Each By helper pairs one key with DeletedDate &gt;= deletedDate. Passing the current time
    ''' keeps rows whose DeletedDate has not yet passed; an earlier date also includes rows deleted
    ''' since then. The four DespatchId helpers differ only in the form of the result.
    ''' </summary>
    Public Function DespatchPacksByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.DespatchId = value
        Return DespatchPacks(oFilterArgs)
    End Function

    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.DespatchId = value
        Return ListAsDataTable(oFilterArgs)
    End Function

    Public Function ListAsDespatchPacksByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.DespatchId = value
        Return ListAsDespatchPacks(oFilterArgs)
    End Function

    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.DespatchId = value
        Return FetchListForComboControl(oFilterArgs)
    End Function

    ''' <summary>
    ''' Same pattern for PackId: DeletedDate &gt;= deletedDate and PackId = value, sent to the
    ''' matching list method.
    ''' </summary>
    Public Function DespatchPacksByPackId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PackId = value
        Return DespatchPacks(oFilterArgs)
    End Function

    Public Function ListAsDataTableByPackId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PackId = value
        Return ListAsDataTable(oFilterArgs)
    End Function

    Public Function ListAsDespatchPacksByPackId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PackId = value
        Return ListAsDespatchPacks(oFilterArgs)
    End Function

    Public Function FetchListForComboControlByPackId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PackId = value
        Return FetchListForComboControl(oFilterArgs)
    End Function

    ''' <summary>
    ''' Same pattern for PalletId, sent to the matching list method.
    ''' </summary>
    Public Function DespatchPacksByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PalletId = value
        Return DespatchPacks(oFilterArgs)
    End Function

    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PalletId = value
        Return ListAsDataTable(oFilterArgs)
    End Function

    Public Function ListAsDespatchPacksByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PalletId = value
        Return ListAsDespatchPacks(oFilterArgs)
    End Function

    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PalletId = value
        Return FetchListForComboControl(oFilterArgs)
    End Function

    ''' <summary>
    ''' Same pattern for DispatchedOrderLineId, sent to the matching list method.
    ''' </summary>
    Public Function DespatchPacksByDispatchedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.DispatchedOrderLineId = value
        Return DespatchPacks(oFilterArgs)
    End Function

    Public Function ListAsDataTableByDispatchedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.DispatchedOrderLineId = value
        Return ListAsDataTable(oFilterArgs)
    End Function

    Public Function ListAsDespatchPacksByDispatchedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.DispatchedOrderLineId = value
        Return ListAsDespatchPacks(oFilterArgs)
    End Function

    Public Function FetchListForComboControlByDispatchedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.DispatchedOrderLineId = value
        Return FetchListForComboControl(oFilterArgs)
    End Function

    ''' <summary>
    ''' These helpers filter on DeletedDate alone, using &gt;= value with no key condition.
    ''' </summary>
    Public Function DespatchPacksByDeletedDate(ByVal value As Date) As IQueryable(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = value
        Return DespatchPacks(oFilterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(oFilterArgs)
    End Function

    Public Function ListAsDespatchPacksByDeletedDate(ByVal value As Date) As List(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = value
        Return ListAsDespatchPacks(oFilterArgs)
    End Function

    ''' <summary>
    ''' Passes the caller's arguments straight through, so the caller decides every condition,
    ''' including the DeletedDate one.
    ''' </summary>
    Public Function ListAsDespatchPacksByFilterArguments(ByVal filterArgs As FilterArguments) As List(Of DespatchPack)
        Return ListAsDespatchPacks(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(oFilterArgs)
    End Function

    ''' <summary>
    ''' Same pattern for ProductId, sent to the matching list method.
    ''' </summary>
    Public Function DespatchPacksByProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.ProductId = value
        Return DespatchPacks(oFilterArgs)
    End Function

    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.ProductId = value
        Return ListAsDataTable(oFilterArgs)
    End Function

    Public Function ListAsDespatchPacksByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DespatchPack)
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.ProductId = value
        Return ListAsDespatchPacks(oFilterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.ProductId = value
        Return FetchListForComboControl(oFilterArgs)
    End Function

    ''' <summary>
    ''' Counts instead of listing, using the same pairing of one key with DeletedDate &gt;=
    ''' deletedDate through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.DespatchId = value
        Return RecordCount(oFilterArgs)
    End Function

    Public Function RecordCountByPackId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PackId = value
        Return RecordCount(oFilterArgs)
    End Function

    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.PalletId = value
        Return RecordCount(oFilterArgs)
    End Function

    Public Function RecordCountByDispatchedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.DispatchedOrderLineId = value
        Return RecordCount(oFilterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = value
        Return RecordCount(oFilterArgs)
    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DeletedDate(">=") = deletedDate
        oFilterArgs.ProductId = value
        Return RecordCount(oFilterArgs)
    End Function

    Public Sub New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' The constructors pass their arguments to the base constructors.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Besides the base setup, this sets the readable class name used in error messages and marks
    ''' the type as using DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        '
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
        '
    End Sub

    ''' <summary>
    ''' Returns the same column list, in the same order, as FieldNames.OpenRecordSelect and
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DespatchPackId, DespatchId, PackId, PalletId, DispatchedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId FROM [dbo].[DespatchPack]"
    End Function

    ''' <summary>
    ''' Reading converts the current row to a dictionary. Writing loads a dictionary into the row
    ''' and derives the object's state from it.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' With no row yet, NewData is called first so that RecordDataToDataRow has a row to
            ' fill.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' mbIsNew is true only for a 0 key. A dictionary with DespatchPackId 15 leaves OldId
            ' 15 and mbIsNew False, so the next save updates row 15; with key 0 it inserts.
            ' RecordIsDeleted follows DeletedDate, as in the property setter.
            mbIsNew = (CInt(mDataRow.Item("DespatchPackId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column order here matches FieldNames.ToArray, and InitDataRow and GetDataTableForBulkInsert
    ''' depend on these columns existing under these names.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        '
        Dim oCol As DataColumn
        '
        mDataTable = New DataTable
        With mDataTable
            oCol = New DataColumn("DespatchPackId", GetType(Integer))
            oCol.DefaultValue = 0
            .Columns.Add(oCol)
            oCol = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            oCol.DefaultValue = 0
            .Columns.Add(oCol)
            oCol = New DataColumn("PackId", GetType(Integer))
            oCol.DefaultValue = 0
            .Columns.Add(oCol)
            oCol = New DataColumn("PalletId", GetType(Integer))
            ' PalletId, DispatchedOrderLineId and ProductId default to -1, which the
            ' related-object properties treat as "no record", while DespatchId and PackId default
            ' to 0.
            oCol.DefaultValue = -1
            .Columns.Add(oCol)
            oCol = New DataColumn("DispatchedOrderLineId", GetType(Integer))
            oCol.DefaultValue = -1
            .Columns.Add(oCol)
            oCol = New DataColumn("DeletedDate", GetType(Date))
            oCol.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oCol)
            oCol = New DataColumn("CreatedDateTime", GetType(Date))
            ' No default is set, so CreatedDateTime stays DBNull until AddNew or a load fills it.
            .Columns.Add(oCol)
            oCol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            oCol.DefaultValue = Nothing
            .Columns.Add(oCol)
            oCol = New DataColumn("ProductId", GetType(Integer))
            oCol.DefaultValue = -1
            .Columns.Add(oCol)
        End With
        '
    End Sub

    ''' <summary>
    ''' Counts the order line's DespatchPack rows that match Constants.EmptyDateValue, optionally
    ''' only those within one despatch, and converts the count into the order's unit. If the
    ''' product, unit type or order line id is 0, nCurrentQuantity is returned unchanged without a
    ''' query.
    ''' </summary>
    Public Function GetQuantityDespatchedForOrderLine(ByVal nOrderLineID As Integer, ByVal nOrderUnitTypeID As Integer, ByVal nProductID As Integer, ByVal nCurrentQuantity As Decimal, Optional ByVal nDespatchID As Integer = 0) As Decimal
        '
        If nProductID = 0 Or nOrderUnitTypeID = 0 Or nOrderLineID = 0 Then Return nCurrentQuantity
        '
        Dim sqlWhere As String = String.Empty
        Dim oRet As IMethodResult
        Dim sql As String = " Select Count(DespatchPackID) From DespatchPack "
        Dim filterParams As New List(Of IFilterParameter)
        '
        filterParams.Add(New FilterParameter("DispatchedOrderLineId", DbType.Int32, nOrderLineID))
        ' Only rows whose DeletedDate equals the empty marker are counted, so rows with a deletion
        ' date are excluded.
        filterParams.Add(New FilterParameter("DeletedDate", DbType.Date, Constants.EmptyDateValue))
        If nDespatchID <> 0 Then filterParams.Add(New FilterParameter("DespatchID", DbType.Int32, nDespatchID))
        '
        sqlWhere = Data.CreateWhereFromArrayList(filterParams)
        '
        Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterParams, sql, sqlWhere, "")
                ' With a fallback of 0, nCount is the number of matching packs. The conversion
                ' below multiplies it by a value from the product.
                Dim nCount As Integer = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
                '
                Select Case CType(nOrderUnitTypeID, DorleZaConstants.OrderUnitTypeIndex)
                    Case DorleZaConstants.OrderUnitTypeIndex.Fruit
                        Dim oProduct As New Product(mSysArgs)
                        oRet = oProduct.OpenRecord(nProductID)
                        If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(oRet.ErrorMessage)
                        ' Fruit units multiply the pack count by the product's FruitPerPack: 3
                        ' packs at 20 per pack give 60. A failed product load throws, and the
                        ' Catch below returns nCurrentQuantity.
                        Return CDec(nCount) * CDec(oProduct.FruitPerPack)
                    Case DorleZaConstants.OrderUnitTypeIndex.Weight
                        Dim oProduct As New Product(mSysArgs)
                        oRet = oProduct.OpenRecord(nProductID)
                        If oRet.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(oRet.ErrorMessage)
                        ' Weight units multiply the pack count by the product's Weight: 3 packs at
                        ' 12.5 give 37.5.
                        Return CDec(nCount) * oProduct.Weight
                    Case DorleZaConstants.OrderUnitTypeIndex.Pack
                        ' Pack units are the count itself. A unit type not listed here leaves the
                        ' Select without returning and reaches the final Return 0.
                        Return CDec(nCount)
                End Select
            End Using
        Catch ex As Exception
            ' Any error is shown through mSysArgs.ShowErr, and the caller gets back
            ' nCurrentQuantity instead of an exception.
            mSysArgs.ShowErr(Me, ex)
            Return nCurrentQuantity
        End Try
        '
        Return 0
        '
    End Function

    ''' <summary>
    ''' Builds its own filter: DespatchId equals the argument and DeletedDate &gt;= Now. It then
    ''' joins to Product, Pallet and HandlingUnit to return one row per distinct combination of
    ''' pallet, variety, handling unit, pallet type and CountUnitsAtPalletLevel.
    ''' </summary>
    Public Function DespatchPackAttributesByDespatchID(ByVal despatchId As Integer) As DataTable
        '
        Dim oFilterArgs As New FilterArguments()
        oFilterArgs.DespatchId = despatchId
        oFilterArgs.DeletedDate(">=") = Now
        '
        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String
        Dim sqlWhere As String
        '
        Select Case oFilterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT DespatchPack.DespatchId, DespatchPack.PalletId, Product.VarietyId, Product.HandlingUnitId, Pallet.PalletTypeId, HandlingUnit.CountUnitsAtPalletLevel FROM DespatchPack INNER JOIN Product ON DespatchPack.ProductId = Product.ProductId INNER JOIN Pallet ON DespatchPack.PalletId = Pallet.PalletId INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId"
                orderBy = LIST_SQL_ORDER_BY
                ' The GROUP BY lists every selected column, so each pallet appears once per
                ' distinct combination no matter how many packs it holds.
                groupBy = " GROUP BY DespatchPack.PalletId, Product.VarietyId, Product.HandlingUnitId, DespatchPack.DespatchId, Pallet.PalletTypeId, HandlingUnit.CountUnitsAtPalletLevel"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        '
        sqlWhere = Data.CreateWhereFromArrayList(oFilterArgs)
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, oFilterArgs, sql, sqlWhere, orderBy, groupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        '
    End Function

    ''' <summary>
    ''' Counts the distinct pallets used by one order line, including rows of any DeletedDate. If no
    ''' row matches, the GROUP BY yields no rows and the fallback of 0 is returned. The integer
    ''' count is widened to Decimal.
    ''' </summary>
    Friend Function DistinctPalletsByOrderLineId(ByVal orderlineId As Integer) As Decimal
        '
        Dim sql As String = "SELECT COUNT(DISTINCT PalletId) AS PalletCount FROM DespatchPack WHERE DispatchedOrderLineId = @OrderLineId GROUP BY DispatchedOrderLineId"
        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        '
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            db.AddInParameter(cmd, "OrderLineId", DbType.Int32, orderlineId)
            Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
        Catch ex As Exception
            Throw ex
        End Try
        '
    End Function

    ''' <summary>
    ''' Each property reads or writes one filter entry keyed by TABLE_NAME and a column. When an
    ''' entry is unset, the getters return 0, Date.MinValue, Nothing or an empty list. The optional
    ''' arithOperator sets the comparison, for example "&gt;=" for DeletedDate.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Holds a list of Integer on the same DespatchId column that DespatchId below filters as a
        ''' single value.
        ''' </summary>
        Public Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(TABLE_NAME, DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "DespatchPackId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchPackId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DispatchedOrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "DispatchedOrderLineId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DispatchedOrderLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each By helper sets this with "&gt;=", keeping rows whose DeletedDate is on or after the
        ''' given date.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets DeletedDate to a fromDate–toDate range through SetDateRange instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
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
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with the default DeletedDate parameter, so each query
        ''' built from fresh arguments carries it unless ClearFilterParameters is called.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Column names as constants. Id and DespatchPackId name the same column, and OpenRecordSelect
    ''' repeats the select returned by GetOpenRecordSelect.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "DespatchPackId"
        Public Const DespatchPackId As String = "DespatchPackId"
        Public Const DespatchId As String = "DespatchId"
        Public Const PackId As String = "PackId"
        Public Const PalletId As String = "PalletId"
        Public Const DispatchedOrderLineId As String = "DispatchedOrderLineId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ProductId As String = "ProductId"
        Public Const OpenRecordSelect As String = "SELECT  DespatchPackId, DespatchId, PackId, PalletId, DispatchedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId FROM [dbo].[DespatchPack]"

        ''' <summary>
        ''' Lists the nine columns once each, in table order. BulkUpdate validates keys against it,
        ''' and InitDataRow and GetFieldNames pass it on.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchPackId, DespatchId, PackId, PalletId, DispatchedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProductId}
        End Function

    End Class

End Class
