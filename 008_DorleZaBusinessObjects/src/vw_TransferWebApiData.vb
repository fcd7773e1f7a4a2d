' Reads rows from the SQL view dbo.vw_TransferWebApiData into a DataTable, optionally filtered. A
' caller fills a FilterArguments object through its typed properties, each of which takes a
' comparison operator, and passes it to ListAsDataTable on an instance built with system arguments
' and a transaction. That method builds a WHERE clause from the filters, runs a fixed 39-column
' SELECT, and hands the filled table to PalletMarket before returning it. FieldNames holds the
' column names that FilterArguments and GetPropertysFieldName use as keys, and
' ListAsDataTableColumnIndex numbers the same columns in SELECT order. The column list appears in
' the SELECT text, OpenRecordSelect, ToArray, the Select Case and the enum, so adding, removing or
' reordering a column means editing all of them together.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Torvovia.Core.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel

<DataContract()>
Public Class vw_TransferWebApiData


    ''' <summary>
    ''' System arguments from the constructor. ListAsDataTable passes them to CreateCommand,
    ''' ExecuteDataTable and PalletMarket, and nothing reassigns them after construction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction from the constructor, passed to both CreateCommand and ExecuteDataTable, so the
    ''' query runs under whatever transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Key under which every FilterArguments property stores its filter, and the value TableName
    ''' returns. It names the view without the dbo schema prefix used in the SQL text.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_TransferWebApiData"


#Region "Public Methods"

    ''' <summary>
    ''' Maps a reflected member to its column name, so a property reference can be turned into a
    ''' column for filtering. Each of the 39 listed names maps to the FieldNames constant with
    ''' identical text; for example, a member named Weight yields "Weight". The Select Case
    ''' therefore acts as an allow-list rather than a rename. A new column needs its own Case here,
    ''' or filtering on it will throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "PackNumber"
                Return FieldNames.PackNumber
            Case "Weight"
                Return FieldNames.Weight
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "PalletTypeCode"
                Return FieldNames.PalletTypeCode
            Case "MixedMaterial"
                Return FieldNames.MixedMaterial
            Case "PartPallet"
                Return FieldNames.PartPallet
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "PackedOnDate"
                Return FieldNames.PackedOnDate
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "ProduceCode"
                Return FieldNames.ProduceCode
            Case "BestBeforeDate"
                Return FieldNames.BestBeforeDate
            Case "AvailableMarkets"
                Return FieldNames.AvailableMarkets
            Case "DisplayUntilDate"
                Return FieldNames.DisplayUntilDate
            Case "PackerCode"
                Return FieldNames.PackerCode
            Case "PackerDescription"
                Return FieldNames.PackerDescription
            Case "PackerPackingCode"
                Return FieldNames.PackerPackingCode
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "EntityCode"
                Return FieldNames.EntityCode
            Case "EntityName"
                Return FieldNames.EntityName
            Case "GstRegistrationNo"
                Return FieldNames.GstRegistrationNo
            Case "Email"
                Return FieldNames.Email
            Case "GrowingRegionCode"
                Return FieldNames.GrowingRegionCode
            Case "MarketerCode"
                Return FieldNames.MarketerCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "Longitude"
                Return FieldNames.Longitude
            Case "Latitude"
                Return FieldNames.Latitude
            Case "PhysicalAddressCode"
                Return FieldNames.PhysicalAddressCode
            Case "PhysicalAddress"
                Return FieldNames.PhysicalAddress
            Case "MailingAddressCode"
                Return FieldNames.MailingAddressCode
            Case "MailingAddress"
                Return FieldNames.MailingAddress
            Case "DestinationFacilityCode"
                Return FieldNames.DestinationFacilityCode
            Case "PalletId"
                Return FieldNames.PalletId
            Case "SeasonCode"
                Return FieldNames.SeasonCode
            Case "BatchId"
                Return FieldNames.BatchId
            ' Any other member name falls through to here and throws NotSupportedException naming
            ' the member. This includes the list-valued filter names DespatchIds, PalletIds and
            ' BatchIds, which have no Case of their own.
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the bare type name "vw_TransferWebApiData" instead of the namespace-qualified name
    ''' that Object.ToString gives.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance-level access to the TABLE_NAME constant, so every instance returns the same string.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the fixed SELECT against the view with the WHERE clause built from filterArgs and
    ''' returns the rows as a DataTable, after PalletMarket has processed the table. No ORDER BY or
    ''' GROUP BY is ever applied, so row order is whatever the database returns. Any failure reaches
    ''' the caller as a plain Exception that carries only the original message.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim whereStmt, fieldList, orderBy, groupBy As String

        ' Columns are listed explicitly, each qualified with schema and view, in the same order as
        ' ListAsDataTableColumnIndex. In that order, index 2 of a returned row is Weight and index
        ' 38 is BatchId. Changing this list without changing the enum makes index-based reads
        ' return the wrong column.
        fieldList = "SELECT  dbo.vw_TransferWebApiData.PalletNumber, dbo.vw_TransferWebApiData.PackNumber, dbo.vw_TransferWebApiData.Weight, dbo.vw_TransferWebApiData.ProductCode, dbo.vw_TransferWebApiData.PlantingCode, dbo.vw_TransferWebApiData.HarvestDate, dbo.vw_TransferWebApiData.SupplierCode, dbo.vw_TransferWebApiData.PalletTypeCode, dbo.vw_TransferWebApiData.MixedMaterial, dbo.vw_TransferWebApiData.PartPallet, dbo.vw_TransferWebApiData.FacilityCode, dbo.vw_TransferWebApiData.PackedOnDate, dbo.vw_TransferWebApiData.VarietyCode, dbo.vw_TransferWebApiData.VarietyDescription, dbo.vw_TransferWebApiData.ProduceCode, dbo.vw_TransferWebApiData.BestBeforeDate, dbo.vw_TransferWebApiData.AvailableMarkets, dbo.vw_TransferWebApiData.DisplayUntilDate, dbo.vw_TransferWebApiData.PackerCode, dbo.vw_TransferWebApiData.PackerDescription, dbo.vw_TransferWebApiData.PackerPackingCode, dbo.vw_TransferWebApiData.DespatchId, dbo.vw_TransferWebApiData.EntityCode, dbo.vw_TransferWebApiData.EntityName, dbo.vw_TransferWebApiData.GstRegistrationNo, dbo.vw_TransferWebApiData.Email, dbo.vw_TransferWebApiData.GrowingRegionCode, dbo.vw_TransferWebApiData.MarketerCode, dbo.vw_TransferWebApiData.SupplierDescription, dbo.vw_TransferWebApiData.Longitude, dbo.vw_TransferWebApiData.Latitude, dbo.vw_TransferWebApiData.PhysicalAddressCode, dbo.vw_TransferWebApiData.PhysicalAddress, dbo.vw_TransferWebApiData.MailingAddressCode, dbo.vw_TransferWebApiData.MailingAddress, dbo.vw_TransferWebApiData.DestinationFacilityCode, dbo.vw_TransferWebApiData.PalletId, dbo.vw_TransferWebApiData.SeasonCode, dbo.vw_TransferWebApiData.BatchId FROM dbo.vw_TransferWebApiData"
        ' The same filterArgs is also passed to CreateCommand below, so the WHERE text and the
        ' command come from one set of filters.
        whereStmt = CreateWhereFromArrayList(filterArgs)
        ' Both stay empty on every call; this method never sorts or groups the result.
        orderBy = String.Empty
        groupBy = String.Empty

        ' Assigned only inside the Using block. If the query fails, the Catch throws, so the
        ' method never returns this variable unassigned.
        Dim mysteadTable As DataTable

        Try
            ' The Using block disposes the command as soon as the table is filled, before the
            ' market step runs. The DataTable itself is not tied to the command and is what gets
            ' returned.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, fieldList, whereStmt, orderBy, groupBy)
                mysteadTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' PalletMarket receives the already-filled table, so anything AddAvailableMarkets does
            ' to it happens after the query and before the caller sees the result. An exception
            ' from that call is also caught by the Catch below.
            Dim market = New PalletMarket(mSysArgs)
            market.AddAvailableMarkets(mysteadTable)

            Return mysteadTable
        Catch ex As Exception
            ' Only ex.Message is copied into a new Exception with no inner exception. Callers
            ' therefore see neither the original exception type nor its stack trace, and can only
            ' catch Exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Only stores the two values. Nothing is checked here; both are first used when
    ''' ListAsDataTable runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region


#Region "Public Classes"


#Region "FilterArguments Class"

    ''' <summary>
    ''' Typed filter builder for ListAsDataTable. Each property takes a comparison operator that
    ''' defaults to "=", so args.Weight("&gt;") = 10D filters for Weight above 10, while args.Weight
    ''' = 10D filters for equality. A setter records TABLE_NAME, the FieldNames column, a DbType,
    ''' the value and the operator through SetFilter. A getter reads the stored value back through
    ''' GetFilterValue, passing a fallback default.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Only PalletNumber carries these two attributes. The DisplayName is the literal text
        ''' "False", not a Boolean.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletNumber)>
        <DisplayName("False")>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The fallback "" passed here is used by every String filter property in this
                ' class.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                ' Text filters are sent as DbType.AnsiString, the non-Unicode string type; every
                ' String property in this class does the same.
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Decimal filter sent as DbType.Decimal with a fallback of 0. The other value-type
                ' filters follow the same pattern: Integer ones use 0, Boolean ones use False.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Nothing converted to DateTime is the default value, midnight on 1 January of
                ' year 1. This is the fallback passed by all four DateTime filters.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on HarvestDate through SetDateRange instead of a single operator
        ''' and value. Each of the four DateTime filters (HarvestDate, PackedOnDate, BestBeforeDate,
        ''' DisplayUntilDate) has such a method, and no other property does.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filter sent as DbType.Boolean with a fallback of False; PartPallet below follows
        ''' the same pattern.
        ''' </summary>
        Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.MixedMaterial, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.MixedMaterial, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PartPallet(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.PartPallet, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.PartPallet, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackedOnDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.BestBeforeDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.BestBeforeDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub BestBeforeDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the AvailableMarkets column as the view stores it. The condition applies in
        ''' SQL, before ListAsDataTable hands the table to PalletMarket.
        ''' </summary>
        Public Property AvailableMarkets(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AvailableMarkets, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AvailableMarkets, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DisplayUntilDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DisplayUntilDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DisplayUntilDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DisplayUntilDate, fromDate, toDate)
        End Sub

        Public Property PackerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackerDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackerPackingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackerPackingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackerPackingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value integer filter on DespatchId. DespatchIds below targets the same column
        ''' with a whole list of values.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only. It passes the list, boxed as Object, to the SetFilter overload that takes
        ''' two extra name arguments, both "DespatchIds". It shares FieldNames.DespatchId and
        ''' DbType.Int32 with the single-value property. With no getter, the list cannot be read
        ''' back through this class.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, CType(value, Object), arithOperator,
                          "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property EntityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.EntityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.EntityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.EntityName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.EntityName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GstRegistrationNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GstRegistrationNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Email(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Email, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Email, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingRegionCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Longitude and Latitude are filtered as AnsiString text rather than as numbers, so the
        ''' comparison value goes in as a string with whatever operator is given.
        ''' </summary>
        Public Property Longitude(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Longitude, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Longitude, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Latitude(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Latitude, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Latitude, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PhysicalAddressCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PhysicalAddressCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PhysicalAddressCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PhysicalAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PhysicalAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PhysicalAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MailingAddressCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MailingAddressCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MailingAddressCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MailingAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MailingAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MailingAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DestinationFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationFacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationFacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern as DespatchIds, applied to the PalletId column with the name arguments
        ''' "PalletIds".
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, CType(value, Object), arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SeasonCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SeasonCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern again, on the BatchId column with the name arguments "BatchIds".
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, CType(value, Object), arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property
    End Class

#End Region


#End Region

#Region "Private Fields Class"

    ''' <summary>
    ''' Column-name constants, each equal to its column's name in the view. FilterArguments uses
    ''' them as filter keys and GetPropertysFieldName returns them. Because they are Const, their
    ''' values are compiled into any code that uses them, so renaming a column means rebuilding that
    ''' code too.
    ''' </summary>
    Public Class FieldNames
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PackNumber As String = "PackNumber"
        Public Const Weight As String = "Weight"
        Public Const ProductCode As String = "ProductCode"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const MixedMaterial As String = "MixedMaterial"
        Public Const PartPallet As String = "PartPallet"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const AvailableMarkets As String = "AvailableMarkets"
        Public Const DisplayUntilDate As String = "DisplayUntilDate"
        Public Const PackerCode As String = "PackerCode"
        Public Const PackerDescription As String = "PackerDescription"
        Public Const PackerPackingCode As String = "PackerPackingCode"
        Public Const DespatchId As String = "DespatchId"
        Public Const EntityCode As String = "EntityCode"
        Public Const EntityName As String = "EntityName"
        Public Const GstRegistrationNo As String = "GstRegistrationNo"
        Public Const Email As String = "Email"
        Public Const GrowingRegionCode As String = "GrowingRegionCode"
        Public Const MarketerCode As String = "MarketerCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const Longitude As String = "Longitude"
        Public Const Latitude As String = "Latitude"
        Public Const PhysicalAddressCode As String = "PhysicalAddressCode"
        Public Const PhysicalAddress As String = "PhysicalAddress"
        Public Const MailingAddressCode As String = "MailingAddressCode"
        Public Const MailingAddress As String = "MailingAddress"
        Public Const DestinationFacilityCode As String = "DestinationFacilityCode"
        Public Const PalletId As String = "PalletId"
        Public Const SeasonCode As String = "SeasonCode"
        Public Const BatchId As String = "BatchId"


        ''' <summary>
        ''' The same 39 columns in the same order as the query in ListAsDataTable, but without the
        ''' schema and view prefix on each column and with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletNumber, PackNumber, Weight, ProductCode, PlantingCode, HarvestDate, SupplierCode, PalletTypeCode, MixedMaterial, PartPallet, FacilityCode, PackedOnDate, VarietyCode, VarietyDescription, ProduceCode, BestBeforeDate, AvailableMarkets, DisplayUntilDate, PackerCode, PackerDescription, PackerPackingCode, DespatchId, EntityCode, EntityName, GstRegistrationNo, Email, GrowingRegionCode, MarketerCode, SupplierDescription, Longitude, Latitude, PhysicalAddressCode, PhysicalAddress, MailingAddressCode, MailingAddress, DestinationFacilityCode, PalletId, SeasonCode, BatchId FROM dbo.vw_TransferWebApiData"


        ''' <summary>
        ''' Returns the 39 column names in SELECT order, as a new array on each call, so a caller
        ''' can change it without affecting later calls. Position i matches
        ''' ListAsDataTableColumnIndex value i; for example, element 21 is DespatchId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PalletNumber, PackNumber, Weight, ProductCode, PlantingCode, HarvestDate, SupplierCode,
        PalletTypeCode, MixedMaterial, PartPallet, FacilityCode, PackedOnDate, VarietyCode, VarietyDescription,
        ProduceCode, BestBeforeDate, AvailableMarkets, DisplayUntilDate, PackerCode, PackerDescription,
        PackerPackingCode, DespatchId, EntityCode, EntityName, GstRegistrationNo, Email, GrowingRegionCode,
        MarketerCode, SupplierDescription, Longitude, Latitude, PhysicalAddressCode, PhysicalAddress,
        MailingAddressCode, MailingAddress, DestinationFacilityCode, PalletId, SeasonCode, BatchId}
        End Function
    End Class

#End Region


    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's SELECT, from PalletNumber = 0 to
    ''' BatchId = 38, since no member has an explicit value. A field can be read as
    ''' row(CInt(ListAsDataTableColumnIndex.Weight)), which is index 2. Inserting a member anywhere
    ''' but the end shifts every later value and breaks reads that depend on it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PalletNumber
        PackNumber
        Weight
        ProductCode
        PlantingCode
        HarvestDate
        SupplierCode
        PalletTypeCode
        MixedMaterial
        PartPallet
        FacilityCode
        PackedOnDate
        VarietyCode
        VarietyDescription
        ProduceCode
        BestBeforeDate
        AvailableMarkets
        DisplayUntilDate
        PackerCode
        PackerDescription
        PackerPackingCode
        DespatchId
        EntityCode
        EntityName
        GstRegistrationNo
        Email
        GrowingRegionCode
        MarketerCode
        SupplierDescription
        Longitude
        Latitude
        PhysicalAddressCode
        PhysicalAddress
        MailingAddressCode
        MailingAddress
        DestinationFacilityCode
        PalletId
        SeasonCode
        BatchId
    End Enum
End Class
