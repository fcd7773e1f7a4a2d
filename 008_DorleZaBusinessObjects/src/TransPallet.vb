' Wraps one row of the TransPallet table (held in mDataRow) as a business object whose typed
' properties read and write that row's columns, turning DBNull into Nothing for the nullable ones
' and back again. Foreign-key properties have matching navigation properties that build the
' related object on first read, sharing this object's system arguments and transaction, and reopen
' it whenever the stored key no longer matches. GetPropertysFieldName maps property names onto
' column names for filter expressions. The IBulkTransactionClass members supply lookup columns, an
' empty table shaped for bulk inserts, and a parameterised UPDATE over every row matched by filter
' arguments.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Web.HttpUtility
Imports DorleZa.Models
Imports DorleZa.DapperObjects
Imports System.ComponentModel
Imports DorleZa.Interfaces
Imports Z.BulkOperations
Imports DorleZa.RegistryWrappers


<DataContract>
Partial Public Class TransPallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' The field in the underlying datatable that should be used when displaying 
    ''' an instance of this class. This is set automatically by the code generation
    ''' according to the Display property in the schema file.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PalletNumber"

    Public Const ClassNameToText As String = "Trans Pallet"
    Public Const TABLE_NAME As String = "[dbo].[TransPallet]"

    ''' <summary>
    ''' Hands the base class this entity's own FilterArguments type, which BulkUpdate later receives
    ''' and turns into a WHERE clause.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
#Region "Helper Methods"

    ''' <summary>
    ''' Most names map to themselves; the differences are the "Id" to "ID" casing on the key columns
    ''' and ID itself, which becomes "TransPalletID" (for example PalletId gives "PalletID", ID
    ''' gives "TransPalletID"). Any property not listed, such as ProductIssuePalletId or a
    ''' navigation property like Pallet, throws NotSupportedException, so a new filterable column
    ''' needs its own Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Dim info = m.Name
        Select Case info
            Case "ID"
                Return "TransPalletID"
            Case "TransHeaderId"
                Return "TransHeaderID"
            Case "PalletId"
                Return "PalletID"
            ' Matches "PalletNumber" through the display constant, so changing DISPLAY_FIELDNAME
            ' changes both the accepted property name and the returned column.
            Case TransPallet.DISPLAY_FIELDNAME
                Return TransPallet.DISPLAY_FIELDNAME
            Case "PalletStatusId"
                Return "PalletStatusID"
            Case "PalletTypeId"
                Return "PalletTypeID"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "DespatchId"
                Return "DespatchID"
            Case "SortOrder"
                Return "SortOrder"
            Case "InwardsReceiptId"
                Return "InwardsReceiptId"
            Case "FacilityId"
                Return "FacilityId"
            Case "TippedPackrunId"
                Return "TippedPackrunId"
            Case "FullPalletNumber"
                Return "FullPalletNumber"
            Case "AllowMixedMaterial"
                Return "AllowMixedMaterial"
            Case "MixedMaterial"
                Return "MixedMaterial"
            Case "LocationRoomId"
                Return "LocationRoomId"
            Case "LocationRowId"
                Return "LocationRowId"
            Case "LocationColumn"
                Return "LocationColumn"
            Case "CreditNoteId"
                Return "CreditNoteId"
            Case "TruckLoadId"
                Return "TruckLoadId"
            Case "LoadedDate"
                Return "LoadedDate"
            Case "TruckLoadPosition"
                Return "TruckLoadPosition"
            Case "CustomerId"
                Return "CustomerId"
            Case "OrderId"
                Return "OrderId"
            Case "PartialReturn"
                Return "PartialReturn"
            Case "MarketId"
                Return "MarketId"
            Case "SkipReceiptValidation"
                Return "SkipReceiptValidation"
            Case "Weight"
                Return "Weight"
            Case "TemperatureTypeId"
                Return "TemperatureTypeId"
            Case "PalletTemperatureValue"
                Return "PalletTemperatureValue"
            Case "PalletIndicatorId"
                Return "PalletIndicatorId"
            Case "PalletTreatmentId"
                Return "PalletTreatmentId"
            Case "HarvestEventId"
                Return "HarvestEventId"
            Case "StorageTypeId"
                Return "StorageTypeId"
            Case "PickTypeId"
                Return "PickTypeId"
            Case "DespatchDate"
                Return "DespatchDate"
            Case "SourcePalletId"
                Return "SourcePalletId"
            Case "AlternatePalletNumber"
                Return "AlternatePalletNumber"
            Case "DebitNoteId"
                Return "DebitNoteId"
            Case "LocationRoomAreaId"
                Return "LocationRoomAreaId"
            Case "LocationColumnId"
                Return "LocationColumnId"
            Case "LocationHeightId"
                Return "LocationHeightId"
            Case "ProductIssueId"
                Return "ProductIssueId"
            Case "ExternalPalletNumber"
                Return "ExternalPalletNumber"

            Case Else
                Throw New NotSupportedException("Using the property '" & info & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Pure pass-through to the base implementation; it adds no behaviour of its own.
    ''' </summary>
    Public Overrides Property OldId As Object
        Get
            Return MyBase.OldId
        End Get
        Set(value As Object)
            MyBase.OldId = value
        End Set
    End Property

    ''' <summary>
    ''' Always False for this class.
    ''' </summary>
    Public ReadOnly Property BroadcastClass() As Boolean Implements IBulkTransactionClass.BroadcastClass
        Get
            Return False
        End Get
    End Property

    Public Overrides Property ClassNameAsWords As String
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property

    ''' <summary>
    ''' Overloads the base method with the same signature and simply delegates to it.
    ''' </summary>
    Public Overloads Function GetPropertyValue(ByVal propertyName As String, ByVal defaultValue As Object) As Object
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function


#End Region

    ''' <summary>
    ''' Names the two columns, with their types, that the bulk transaction interface uses for
    ''' lookups: the pallet number as a string and TransHeaderID as a 32-bit integer.
    ''' </summary>
    Public Function LookupFields() As Dictionary(Of String, System.Data.DbType) Implements IBulkTransactionClass.LookupFields
        Return New Dictionary(Of String, DbType) From {
           {DISPLAY_FIELDNAME, System.Data.DbType.String},
           {"TransHeaderID", System.Data.DbType.Int32}
       }
    End Function

    ''' <summary>
    ''' Builds the bulk-insert table from the schema of a freshly created row: Clone copies the
    ''' columns and constraints but no rows.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        Dim dr = CreateDataRow()
        Dim dt As DataTable = dr.Table.Clone


        ' Drops the two columns so bulk-inserted rows carry no values for them; Columns.Remove
        ' throws ArgumentException if either name is absent from the schema.
        dt.Columns.Remove("ConcurTimeStamp")
        dt.Columns.Remove("CreatedDateTime")
        Return dt
    End Function


    ''' <summary>
    ''' Builds one SET assignment per dictionary entry, each bound to a numbered parameter, then
    ''' combines it with the WHERE clause derived from args and runs it on this object's connection
    ''' and transaction. Every row the filter matches is updated. Any exception, including an
    ''' unknown column, a null dictionary or a database error, is caught and returned as a failed
    ''' MethodResult rather than thrown.
    ''' </summary>
    Public Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate
        Try
            Dim columns As List(Of String) = New List(Of String)
            Dim columnValues As New List(Of KeyValuePair(Of String, Object))
            Dim columnSql = String.Empty
            updateParameters.ToList.ForEach(Sub(p)
                                                ' Column names are spliced into the SQL text, so
                                                ' each key is checked against the columns of this
                                                ' object's data table first; an unknown key throws,
                                                ' the loop stops, and the Catch returns the error
                                                ' before any SQL runs.
                                                If (Not mDataRow.Table.Columns.Contains(p.Key)) Then
                                                    Throw New ArgumentException("Unknown column '" & p.Key & "'.")
                                                End If
                                                ' The count is read before the Add below, so
                                                ' numbering starts at 0. Example: {"PalletStatusID":
                                                ' 3, "DespatchID": Nothing} gives "PalletStatusID =
                                                ' @bulkUpdateValue0,DespatchID = @bulkUpdateValue1"
                                                ' with values 3 and Nothing.
                                                Dim parameterName = "@bulkUpdateValue" & columnValues.Count.ToString
                                                columns.Add(p.Key + " = " + parameterName)
                                                columnValues.Add(New KeyValuePair(Of String, Object)(parameterName, p.Value))
                                            End Sub)
            ' With an empty dictionary this is an empty string and the statement has no
            ' assignments, so it fails when executed and the error comes back in the result.
            columnSql = String.Join(",", columns)
            Dim sqla = "UPDATE TransPallet " & " SET " & columnSql
            Dim sqlWhere = CreateWhereFromArrayList(args)
            Dim sqlOrderBy = String.Empty
            Dim groupBy = String.Empty

            ' No ORDER BY or GROUP BY is passed. The value parameters are added after the command
            ' is built, and their names must match the placeholders written above.
            Using cmd = CreateCommand(mDb, mDbTransaction, args, sqla, sqlWhere, sqlOrderBy, groupBy)
                For Each columnValue In columnValues
                    Dim parameter = cmd.CreateParameter()
                    parameter.ParameterName = columnValue.Key
                    ' Nothing becomes DBNull.Value because an ADO.NET parameter whose Value is
                    ' null is treated as not supplied, whereas DBNull sends SQL NULL.
                    parameter.Value = If(columnValue.Value, DBNull.Value)
                    cmd.Parameters.Add(parameter)
                Next
                ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Kept in a private field rather than in mDataRow, so it is not read from or written to the
    ''' row even though GetPropertysFieldName maps it to a column name.
    ''' </summary>
    Public Property ProductIssueId As Integer
        Get
            Return _productIssueId
        End Get
        Set(value As Integer)
            _productIssueId = value
        End Set
    End Property

    ''' <summary>
    ''' Also field-backed and absent from GetPropertysFieldName, so filtering on it throws
    ''' NotSupportedException.
    ''' </summary>
    Public Property ProductIssuePalletId As Integer
        Get
            Return _productIssuePalletId
        End Get
        Set(value As Integer)
            _productIssuePalletId = value
        End Set
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the same text as UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Needs TransHeaderId to have a value: calling .Value on an empty Nullable throws
    ''' InvalidOperationException. For a row with TransHeaderID 15 the description is "15".
    ''' </summary>
    Public Overloads Overrides ReadOnly Property UniqueDescription() As String
        Get

            Dim Sb As New StringBuilder
            If (Sb.Length > 0) Then
                Sb.Append(", ")
            End If
            Sb.Append((TransHeaderId.Value.ToString))

            Return Sb.ToString

        End Get
    End Property

    ''' <summary>
    ''' Empty string for this class.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The key column, as opposed to the property name ID that GetPropertysFieldName maps to it.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "TransPalletID"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    '''<summary>
    'This property represents the value of the unique ID for this TransHeader
    '''</summary>
    <DisplayName("Trans Header")>
    <RadPropertyKey("[dbo].[TransPallet]", "TransHeaderID")>
    <UIHint("DDLTransHeaders")>
    <RadListFilter(True, 0)>
    Public Property TransHeaderId() As System.Nullable(Of Integer)
        Get
            ' A NULL column reads back as Nothing, and the setter writes Nothing as DBNull, so the
            ' nullable round-trips through the row.
            If (IsDBNull(mDataRow("TransHeaderID"))) Then
                Return Nothing
            Else
                Return CInt(mDataRow("TransHeaderID"))
            End If
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Not (value.HasValue)) Then
                mDataRow("TransHeaderID") = DBNull.Value
            Else
                mDataRow("TransHeaderID") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The first read creates a TransHeader on this object's system arguments and transaction and
    ''' puts it in new-record state. Each later read compares the cached record's ID with
    ''' TransHeaderId and reloads only when they differ, so repeated reads with an unchanged key
    ''' reuse the same instance.
    ''' </summary>
    Public ReadOnly Property TransHeader() As TransHeader
        Get
            If (_transHeader Is Nothing) Then
                _transHeader = New TransHeader(mSysArgs, mDbTransaction)
                _transHeader.AddNew()
            End If
            With _transHeader
                If ((.ID Is Nothing) And (Not (IsDBNull(TransHeaderId.Value)))) OrElse (CInt(.ID) <> TransHeaderId.Value) Then
                    ' A key of -1 puts the cached object back into new-record state instead of
                    ' looking up a stored record.
                    If (TransHeaderId = -1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(TransHeaderId)
                        If (Not (result.Result = IMethodResult.MethodResultStatus.Success)) Then
                            ' The cache is cleared before throwing, so the next read starts again
                            ' from a new object instead of reusing one left half-loaded by the
                            ' failed open.
                            _transHeader = Nothing
                            Throw New System.ApplicationException(("Unable to open " _
                                            + (.ClassNameAsWords + (" record. " + result.ErrorMessage))))
                        End If
                    End If
                End If
            End With
            Return _transHeader
        End Get
    End Property

    '''<summary>
    'This property represents the value of the unique ID for this Pallet
    '''</summary>
    <DisplayName("Pallet")>
    <RadPropertyKey("[dbo].[TransPallet]", "PalletID")>
    <Required(ErrorMessage:="Pallet is required")>
    <UIHint("DDLPallets")>
    <RadListFilter(True, 0)>
    Public Property PalletId() As Integer
        Get
            ' CInt on a DBNull value throws InvalidCastException, so this column must hold a value
            ' before the property is read.
            Return CInt(mDataRow("PalletID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletID") = value
        End Set
    End Property

    ''' <summary>
    ''' Same caching pattern as TransHeader. Example: PalletId 42 with a cached pallet whose ID is
    ''' 17 triggers OpenRecord(42); reading again while PalletId stays 42 returns the cached object
    ''' without a database call.
    ''' </summary>
    Public ReadOnly Property Pallet() As Pallet
        Get
            If (_pallet Is Nothing) Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                ' A mismatch triggers either a reset to a new record (key -1) or a reload; a
                ' failed reload clears the cache and throws ApplicationException carrying the
                ' class name and the load error.
                If (CInt(.ID) <> PalletId) Then
                    If (PalletId = -1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PalletId)
                        If (Not (result.Result = IMethodResult.MethodResultStatus.Success)) Then
                            _pallet = Nothing
                            Throw New System.ApplicationException(("Unable to open " _
                                            + (.ClassNameAsWords + (" record. " + result.ErrorMessage))))
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property

    '''<summary>
    'This property represents the value of the unique ID for this PalletStatus
    '''</summary>
    <DisplayName("Pallet Status")>
    <RadPropertyKey("[dbo].[TransPallet]", "PalletStatusID")>
    <Required(ErrorMessage:="Pallet Status is required")>
    <UIHint("DDLPalletStatuss")>
    <RadListFilter(True, 0)>
    Public Property PalletStatusId() As Integer
        Get
            ' Like PalletId, this requires a non-null column; a DBNull value makes CInt throw.
            Return CInt(mDataRow("PalletStatusID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletStatusID") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads and caches the status row identified by PalletStatusId, following the same compare,
    ''' reset-on--1 and clear-on-failure rules as Pallet.
    ''' </summary>
    Public ReadOnly Property PalletStatus() As PalletStatus
        Get
            If (_palletStatus Is Nothing) Then
                _palletStatus = New PalletStatus(mSysArgs, mDbTransaction)
                _palletStatus.AddNew()
            End If
            With _palletStatus
                If (CInt(.ID) <> PalletStatusId) Then
                    If (PalletStatusId = -1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PalletStatusId)
                        If (Not (result.Result = IMethodResult.MethodResultStatus.Success)) Then
                            _palletStatus = Nothing
                            Throw New System.ApplicationException(("Unable to open " _
                                            + (.ClassNameAsWords + (" record. " + result.ErrorMessage))))
                        End If
                    End If
                End If
            End With
            Return _palletStatus
        End Get
    End Property

    '''<summary>
    'This property represents the value of the unique ID for this PalletType
    '''</summary>
    <DisplayName("Pallet Type")>
    <RadPropertyKey("[dbo].[TransPallet]", "PalletTypeID")>
    <Required(ErrorMessage:="Pallet Type is required")>
    <UIHint("DDLPalletTypes")>
    <RadListFilter(True, 0)>
    Public Property PalletTypeId() As Integer
        Get
            ' Non-nullable mapping; the row must already hold a value for this column before it is
            ' read.
            Return CInt(mDataRow("PalletTypeID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PalletTypeID") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads and caches the type row identified by PalletTypeId, with the same reload and error
    ''' rules as the other navigation properties.
    ''' </summary>
    Public ReadOnly Property PalletType() As PalletType
        Get
            If (_palletType Is Nothing) Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()
            End If
            With _palletType
                If (CInt(.ID) <> PalletTypeId) Then
                    If (PalletTypeId = -1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PalletTypeId)
                        If (Not (result.Result = IMethodResult.MethodResultStatus.Success)) Then
                            _palletType = Nothing
                            Throw New System.ApplicationException(("Unable to open " _
                                            + (.ClassNameAsWords + (" record. " + result.ErrorMessage))))
                        End If
                    End If
                End If
            End With
            Return _palletType
        End Get
    End Property

    ''' <summary>
    ''' Read-only here, so code in this class never sets the value. The display format shows only
    ''' day, month and two-digit year.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[TransPallet]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If (IsDBNull(mDataRow("CreatedDateTime"))) Then
                ' Returning Nothing from a Date property gives the default Date value, not a null,
                ' so callers cannot tell a NULL column from that default.
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    '''<summary>
    'This property represents the value of the unique ID for this Despatch
    '''</summary>
    <DisplayName("Despatch")>
    <RadPropertyKey("[dbo].[TransPallet]", "DespatchID")>
    <Required(ErrorMessage:="Despatch is required")>
    <UIHint("DDLDespatchs")>
    <RadListFilter(True, 0)>
    Public Property DespatchId() As Integer
        Get
            ' Non-nullable mapping; CInt throws if the column is DBNull.
            Return CInt(mDataRow("DespatchID"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("DespatchID") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads and caches the despatch identified by DespatchId, using the same pattern as the other
    ''' navigation properties.
    ''' </summary>
    Public ReadOnly Property Despatch() As Despatch
        Get
            If (_despatch Is Nothing) Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                If (CInt(.ID) <> DespatchId) Then
                    If (DespatchId = -1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(DespatchId)
                        If (Not (result.Result = IMethodResult.MethodResultStatus.Success)) Then
                            _despatch = Nothing
                            Throw New System.ApplicationException(("Unable to open " _
                                            + (.ClassNameAsWords + (" record. " + result.ErrorMessage))))
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    '''<summary>
    'Legacy POS Sort order field. No longer used.. 
    '''</summary>
    <DisplayName("Sort Order")>
    <RadPropertyKey("[dbo].[TransPallet]", "SortOrder")>
    Public Property SortOrder() As System.Nullable(Of Integer)
        Get
            ' Nullable mapping in both directions: NULL reads as Nothing, and Nothing is stored as
            ' DBNull.
            If (IsDBNull(mDataRow("SortOrder"))) Then
                Return Nothing
            Else
                Return CInt(mDataRow("SortOrder"))
            End If
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Not (value.HasValue)) Then
                mDataRow("SortOrder") = DBNull.Value
            Else
                mDataRow("SortOrder") = value
            End If
        End Set
    End Property

    '''<summary>
    'This property represents the value of the unique ID for this InwardsReceipt
    '''</summary>
    <DisplayName("Inwards Receipt")>
    <RadPropertyKey("[dbo].[TransPallet]", "InwardsReceiptId")>
    <Required(ErrorMessage:="Inwards Receipt is required")>
    <UIHint("DDLInwardsReceipts")>
    <RadListFilter(True, 0)>
    Public Property InwardsReceiptId() As Integer
        Get
            ' The column name keeps the lower-case "Id" exactly as written here, unlike the "ID"
            ' columns above, so this spelling must match the schema.
            Return CInt(mDataRow("InwardsReceiptId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("InwardsReceiptId") = value
        End Set
    End Property


    Private _productIssueId As Integer
    Private _productIssuePalletId As Integer
    ''' <summary>
    ''' Caches for related records. TransHeader, Pallet, PalletStatus, PalletType and Despatch fill
    ''' their fields on first read and reset them to Nothing when a reload fails.
    ''' </summary>
    Private _transHeader As TransHeader
    Private _pallet As Pallet
    Private _palletStatus As PalletStatus
    Private _palletType As PalletType
    Private _despatch As Despatch
    Private _inwardsReceipt As InwardsReceipt
    Private _facility As Facility
    Private _tippedPackrun As Packrun
    Private _locationRoom As LocationRoom
    Private _locationRow As LocationRow
    Private _creditNote As CreditNote
    Private _truckLoad As TruckLoad
    Private _customer As Customer
    Private _order As Order
    Private _market As Market
    Private _temperatureType As TemperatureType
    Private _palletIndicator As PalletIndicator
    Private _palletTreatment As PalletTreatment
    Private _harvestEvent As HarvestEvent
    Private _storageType As StorageType
    Private _pickType As PickType
    Private _debitNote As DebitNote
    Private _locationColumn As LocationColumn
    Private _locationHeight As LocationHeight
    Private _locationRoomArea As LocationRoomArea
    Public SkipDbUniquesness As Boolean

#Region "Concurrency Handling Constants"
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "List Constants"


    ''' <summary>
    ''' List query returning the key and the TransHeaderID aliased as "Trans Header"; the ORDER BY
    ''' below is kept separate so it can be appended after any WHERE clause.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TransPalletID, TransHeaderID As [Trans Header] FROM [dbo].[TransPallet]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TransHeaderID"
#End Region

    Private _sourcePallet As Pallet

End Class
