' Defines how a TransPallet record is held, checked and listed. mDataTableInit builds the
' in-memory row schema with a default value per column. The typed properties read and write that
' row by column name, and SourcePallet lazily loads a related Pallet through the same system
' arguments and database transaction. ValidateRecord collects every missing required value without
' saving anything. ListAsDataTable either hands listing to the RAD API provider or builds SQL from
' the nested FilterArguments, whose properties turn column conditions into filters for the
' generated WHERE clause.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces

Partial Public Class TransPallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Plain auto-property held only on the object; it has no column in mDataTable, so it is never
    ''' part of the data row or the listing.
    ''' </summary>
    Public Property RemoveFromDespatch As Boolean



    ''' <summary>
    ''' Rebuilds mDataTable from scratch, so any earlier table and its rows are dropped. Every
    ''' property below indexes mDataRow by these column names, so renaming a column here without
    ''' changing its property breaks that property at run time.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            ' One DataColumn variable is reused; each New replaces it after the previous column
            ' has been added to the table.
            Dim WorkColumn As DataColumn

            ' The key defaults to 0, the same value the ID getter returns for DBNull, so a new
            ' unsaved row reads as ID 0.
            WorkColumn = New DataColumn("TransPalletID", GetType(Integer))
            WorkColumn.DefaultValue = 0
            .Columns.Add(WorkColumn)

            ' Unlike most integer references here, TransHeaderID defaults to DBNull rather than
            ' -1.
            WorkColumn = New DataColumn("TransHeaderID", GetType(Integer))
            WorkColumn.DefaultValue = DBNull.Value
            .Columns.Add(WorkColumn)

            ' Most integer reference columns default to -1. That default lets getters that use
            ' CInt, such as SourcePalletId, convert a new row without meeting DBNull.
            WorkColumn = New DataColumn("PalletID", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            ' The pallet number column is named by DISPLAY_FIELDNAME; LookupField and the
            ' PalletNumber filter both use the same constant.
            WorkColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            WorkColumn.DefaultValue = ""
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("PalletStatusID", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("PalletTypeID", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            ' No default is set, so a new row holds DBNull here until a value is assigned.
            WorkColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(WorkColumn)

            ' Holds the concurrency stamp as a byte array; the ConcurTimeStamp property maps
            ' DBNull in this column to Nothing.
            WorkColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            WorkColumn.DefaultValue = Nothing
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("DespatchID", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("SortOrder", GetType(Integer))
            WorkColumn.DefaultValue = 0
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("InwardsReceiptId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("FacilityId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("TippedPackrunId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("FullPalletNumber", GetType(String))
            WorkColumn.DefaultValue = ""
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("AllowMixedMaterial", GetType(Boolean))
            WorkColumn.DefaultValue = False
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("MixedMaterial", GetType(Boolean))
            WorkColumn.DefaultValue = False
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("LocationRoomId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("LocationRowId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            ' LocationColumn is a plain integer defaulting to 0, separate from LocationColumnId
            ' further down, which defaults to -1.
            WorkColumn = New DataColumn("LocationColumn", GetType(Integer))
            WorkColumn.DefaultValue = 0
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("CreditNoteId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("TruckLoadId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            ' New rows get Constants.EmptyDateValue rather than DBNull, so LoadedDate always holds
            ' a DateTime.
            WorkColumn = New DataColumn("LoadedDate", GetType(DateTime))
            WorkColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("TruckLoadPosition", GetType(Integer))
            WorkColumn.DefaultValue = 0
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("CustomerId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("OrderId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("PartialReturn", GetType(Boolean))
            WorkColumn.DefaultValue = False
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("MarketId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("SkipReceiptValidation", GetType(Boolean))
            WorkColumn.DefaultValue = False
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("Weight", GetType(Decimal))
            WorkColumn.DefaultValue = 0
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("TemperatureTypeId", GetType(Integer))
            WorkColumn.DefaultValue = 0
            .Columns.Add(WorkColumn)

            ' The temperature value is stored as text and starts as DBNull, so readers must allow
            ' for a null.
            WorkColumn = New DataColumn("PalletTemperatureValue", GetType(String))
            WorkColumn.DefaultValue = DBNull.Value
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("PalletIndicatorId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("PalletTreatmentId", GetType(Integer))
            WorkColumn.DefaultValue = 0
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("HarvestEventId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("StorageTypeId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("PickTypeId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            ' DespatchDate starts as DBNull, unlike LoadedDate, which starts at an empty-date
            ' constant.
            WorkColumn = New DataColumn("DespatchDate", GetType(DateTime))
            WorkColumn.DefaultValue = DBNull.Value
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("SourcePalletId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("AlternatePalletNumber", GetType(String))
            WorkColumn.DefaultValue = ""
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("DebitNoteId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("LocationColumnId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("LocationHeightId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("LocationRoomAreaId", GetType(Integer))
            WorkColumn.DefaultValue = -1
            .Columns.Add(WorkColumn)

            WorkColumn = New DataColumn("ProductIssueId", GetType(Integer))
            WorkColumn.DefaultValue = Nothing
            .Columns.Add(WorkColumn)

            ' Added last; its position matters only to code that reads columns by ordinal.
            WorkColumn = New DataColumn("ExternalPalletNumber", GetType(String))
            WorkColumn.DefaultValue = ""
            .Columns.Add(WorkColumn)

        End With
    End Sub

#Region "Property routines"
    ''' <summary>
    ''' SourcePalletId property
    ''' </summary>
    <DisplayName("Source Pallet"), RadPropertyKey("[dbo].[TransPallet]", "SourcePalletId")>
    <UIHint("DDLPallets")>
    Public Property SourcePalletId As Integer
        Get
            ' CInt throws on DBNull, so this getter relies on the column holding an integer, which
            ' the -1 default gives a new row.
            Return CInt(mDataRow("SourcePalletId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SourcePalletId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns a Pallet object cached across calls and kept in step with SourcePalletId. The record
    ''' is reopened only when the cached pallet's ID differs from the current SourcePalletId.
    ''' </summary>
    Public ReadOnly Property SourcePallet As Pallet
        Get
            ' First access creates the Pallet with this object's system arguments and transaction,
            ' so reads join the same transaction. AddNew leaves it as a blank record.
            If _sourcePallet Is Nothing Then
                _sourcePallet = New Pallet(mSysArgs, mDbTransaction)
                _sourcePallet.AddNew()
            End If
            With _sourcePallet
                ' Reloads only when the IDs differ. For example, cached ID 12 with SourcePalletId
                ' 12 returns the cached object, while a change to 15 triggers OpenRecord(15).
                If .ID = Nothing OrElse CInt(.ID) <> SourcePalletId Then
                    ' An Integer compared with Nothing is compared with 0, so a SourcePalletId of
                    ' 0 resets the pallet to a blank new record instead of opening one.
                    If SourcePalletId = Nothing Then
                        .AddNew()
                    Else
                        ' The open result is checked explicitly rather than left to raise an
                        ' exception, so a failed open is turned into the exception below.
                        Dim WorkMethodResult As IMethodResult = .OpenRecord(SourcePalletId)
                        If WorkMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache means the next access starts again with a fresh
                            ' Pallet rather than a half-loaded one. The With block still refers to
                            ' the old object, so .ClassNameAsWords on the next line still works.
                            _sourcePallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & WorkMethodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' The caller gets the cached instance itself, so changes made through it stay visible
            ' on later reads until SourcePalletId changes.
            Return _sourcePallet
        End Get
    End Property

    ''' <summary>
    ''' Names the key column the base class uses for this record; it must match the first column
    ''' defined in mDataTableInit.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "TransPalletID"
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Exposes the key as Object. A DBNull key is read back as 0, and setting Nothing or DBNull
    ''' stores DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("TransPalletID")) Then
                Return 0
            Else
                Return mDataRow("TransPalletID")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are normalised to DBNull so the row never holds a .NET null
            ' in the key column.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("TransPalletID") = DBNull.Value
            Else
                mDataRow("TransPalletID") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PalletNumber property.
    ''' <para>This is the LookupField property
    ''' </para>
    ''' </summary>
    <DisplayName("Pallet Number"), RadPropertyKey("[dbo].[TransPallet]", "PalletNumber")>
    <StringLength(8)>
    <Required(ErrorMessage:="Pallet Number is required")>
    Public Property LookupField As String Implements IBulkTransactionClass.LookupField
        Get
            ' Reads the pallet number column directly. CStr of a DBNull value would throw, but the
            ' column defaults to an empty string.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Trim removes leading and trailing spaces before storing, so "  AB12 " is saved as
            ' "AB12". The StringLength(8) attribute therefore applies to the trimmed value.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull is mapped to Nothing so callers can test the stamp with Is Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            ' Assigns the array as given; a Nothing value is not converted to DBNull here, unlike
            ' the ID setter.
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


    ''' <summary>
    ''' Overridden only to pass through to the base class result.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

#End Region

#Region "Record validation"

    ''' <summary>
    ''' Validate record data.. but does not save it.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Every failing check is added to this list, so one call reports all problems at once; an
        ' empty list means no check failed.
        Dim returnResults As New List(Of IValidateRecordResult)

        ' Each check here treats only 0 as missing. Each result carries the column name so a
        ' caller can attach the message to the matching field.
        If Me.PalletId = 0 Then
            returnResults.Add(New ValidateRecordResult("PalletID", "Pallet must be specified."))
        End If

        ' IsNullOrEmpty does not catch whitespace. The LookupField setter trims input, though, so
        ' a value of only spaces is stored as an empty string and fails here.
        If String.IsNullOrEmpty(Me.LookupField) Then
            returnResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Pallet Number must be specified."))
        End If
        If PalletStatusId = 0 Then
            returnResults.Add(New ValidateRecordResult("PalletStatusID", "Pallet Status must be specified."))
        End If

        If Me.PalletTypeId = 0 Then
            returnResults.Add(New ValidateRecordResult("PalletTypeID", "Pallet Type must be specified."))
        End If


        If Me.FacilityId = 0 Then
            returnResults.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        End If

        ' FullPalletNumber has no trimming setter in this file, so a value of only spaces passes
        ' this check.
        If String.IsNullOrEmpty(Me.FullPalletNumber) Then
            returnResults.Add(New ValidateRecordResult("FullPalletNumber", "Full Pallet Number must be specified."))
        End If
        If Me.MarketId = 0 Then
            returnResults.Add(New ValidateRecordResult("MarketId", "Market must be specified."))
        End If

        If Me.HarvestEventId = 0 Then
            returnResults.Add(New ValidateRecordResult("HarvestEventId", "Harvest Event must be specified."))
        End If

        If Me.StorageTypeId = 0 Then
            returnResults.Add(New ValidateRecordResult("StorageTypeId", "Storage Type must be specified."))
        End If

        ' Nothing is written or saved; persisting the record is left to the caller after it
        ' inspects these results.
        Return returnResults
    End Function
#End Region

#Region "Record listing"

    ''' <summary>
    ''' Returns listing rows for the given filters. The path depends on the client type in the
    ''' system arguments.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim returnTable As DataTable
        Select Case mSysArgs.ClientType
            'N.B. ClientTypeIndex.WinForm, ClientTypeIndex.WebForm not included in CASE statements above, so 
            '   i.e. execute use default code below
            Case ISystemArguments.ClientTypeIndex.RadApiDesktop, ISystemArguments.ClientTypeIndex.RadApiPrint
                ' For the RAD API desktop and print clients, the whole listing is handed to the
                ' DalvaVanProvider with this object and the filters, and none of the SQL-building
                ' code below runs.
                returnTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim WorkSelectStatement As String
                Dim WorkOrderBy As String
                Dim WorkGroupBy As String
                Dim WorkWhereConditions As String

                '         return cols suitable for user display only
                Select Case filterArgs.OptionalStringArgument
                    ' Only an empty OptionalStringArgument is supported. VB string comparison
                    ' treats Nothing as equal to "", so a Nothing argument also takes this case.
                    Case ""
                        ' Uses the standard list SELECT and ORDER BY with no GROUP BY.
                        WorkSelectStatement = LIST_SQL
                        WorkOrderBy = LIST_SQL_ORDER_BY
                        WorkGroupBy = ""
                    Case Else
                        ' Any other option value fails immediately, before a command is built or
                        ' the database is touched.
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                '   Create where data suitable for the client/DB interface used
                WorkWhereConditions = CreateWhereFromArrayList(filterArgs)
                ' CreateCommand combines the SELECT, the WHERE text built from filterArgs, the
                ' ORDER BY and the GROUP BY into one command on the current transaction. Using
                ' disposes the command once the table has been filled.
                Using cmd As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, WorkSelectStatement,
                                                                          WorkWhereConditions, WorkOrderBy, WorkGroupBy)
                    'Get listing DataTable
                    returnTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select

        ' Both paths set returnTable, so the result is whatever the provider or ExecuteDataTable
        ' returned.
        Return returnTable
    End Function

#End Region

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "FilterArguments Property routines"
        ''' <summary>
        ''' Each filter property follows one pattern: setting it records a condition on a column of
        ''' TABLE_NAME, with a DbType and a comparison operator defaulting to "=". For example,
        ''' Id("&gt;") = 100 asks for TransPalletID &gt; 100.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' The operator argument plays no part in reading; the getter returns the stored
                ' filter value for the column, or the default given, 0 here.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TransPalletID", 0)
            End Get
            Set(value As Integer)
                ' DbType.Int32 sets the parameter type used when the WHERE clause is built from
                ' this filter.
                SetFilter(TABLE_NAME, "TransPalletID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TransHeaderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TransHeaderID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "TransHeaderID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PalletID", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The filter for the pallet number targets the DISPLAY_FIELDNAME column, the same column
        ''' LookupField reads and writes.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                ' AnsiString is used for text filters here, as for FullPalletNumber below.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletStatusID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a single-date comparison, such as CreatedDateTime("&gt;=") = someDate. Use
        ''' CreatedDateTimeRangeSet for a from-to range.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' CDate(Nothing) is the default Date value, returned when no CreatedDateTime
                ' filter has been set.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", CDate(Nothing))
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds to SetDateRange on the CreatedDateTime column, so a single call sets
        ''' a range over created dates.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the concurrency stamp as binary; the getter's default is Nothing when no
        ''' filter exists.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SortOrder", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "SortOrder", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        Public Property TippedPackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TippedPackrunId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "TippedPackrunId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Filters on FullPalletNumber, the column that ValidateRecord also requires.
        ''' </summary>
        Public Property FullPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FullPalletNumber", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "FullPalletNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property AllowMixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "AllowMixedMaterial", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "AllowMixedMaterial", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "MixedMaterial", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "MixedMaterial", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "LocationRoomId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "LocationRoomId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property LocationRowId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "LocationRowId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "LocationRowId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the plain LocationColumn value, not on LocationColumnId.
        ''' </summary>
        Public Property LocationColumn(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "LocationColumn", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "LocationColumn", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "CreditNoteId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "CreditNoteId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property TruckLoadId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TruckLoadId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "TruckLoadId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A single-date condition on LoadedDate; its getter default is the default Date value, not
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Public Property LoadedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "LoadedDate", CDate(Nothing))
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "LoadedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range counterpart for LoadedDate, built through SetDateRange in the same way as
        ''' CreatedDateTimeRangeSet.
        ''' </summary>
        Public Sub LoadedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "LoadedDate", fromDate, toDate)
        End Sub

        Public Property TruckLoadPosition(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TruckLoadPosition", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "TruckLoadPosition", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "CustomerId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "CustomerId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "OrderId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "OrderId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PartialReturn(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "PartialReturn", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "PartialReturn", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "MarketId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "MarketId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property SkipReceiptValidation(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "SkipReceiptValidation", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "SkipReceiptValidation", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The only decimal filter here, sent as DbType.Decimal. Its getter default of 0 cannot
        ''' tell "no filter" apart from a filter on a weight of 0.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

#End Region

#Region "Custom Function routines"
#End Region

    End Class

End Class
