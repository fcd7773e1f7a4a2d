' Reads rows from the database view vw_DeliveryDocketStockReturn and returns them as a DataTable
' whose columns cover credit note, order, source and destination address, product, quantity,
' pallet and transport details. A caller fills a FilterArguments instance, whose setters record
' column conditions, builds this class with system arguments and a transaction, and then calls
' ListAsDataTable. ListAsDataTable turns the recorded filters into WHERE text and runs a fixed
' SELECT through the shared helpers CreateCommand and ExecuteDataTable. FieldNames holds the
' column spellings that the filters and the SQL share, ListAsDataTableColumnIndex gives each
' column's position in the result, and GetPropertysFieldName maps a member name to its column. The
' only instance state is the pair of constructor arguments, which every query reuses.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

<DataContract()> _
Public Class vw_DeliveryDocketStockReturn

    ''' <summary>
    ''' System arguments passed to every CreateCommand and ExecuteDataTable call. Only the
    ''' constructor sets them, so every query from one instance uses the same settings.
    ''' </summary>
    Dim mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed with mSysArgs to command creation and execution, so queries from this
    ''' instance run inside whatever transaction the caller supplied. No code in this class commits
    ''' it or rolls it back.
    ''' </summary>
    Dim mdbTransaction As DbTransaction

    ''' <summary>
    ''' View name used as the table key for every filter in FilterArguments and returned by
    ''' TableName. The SQL text spells the view out separately as dbo.vw_DeliveryDocketStockReturn,
    ''' so a rename must change both places.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DeliveryDocketStockReturn"

    ''' <summary>
    ''' Typed builder of filter conditions for this view. Each setter records a condition keyed by
    ''' TABLE_NAME and a FieldNames column, with a DbType that matches the property's type and an
    ''' operator that defaults to "=". Each getter reads the recorded value back, or a type default
    ''' when none was set. ListAsDataTable later hands the whole object to CreateWhereFromArrayList
    ''' to produce the WHERE text.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Parameterless constructor. Every condition is added afterwards through the property
        ''' setters.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' CreditNoteId is the only filter property that carries these attributes. They pass the
        ''' view name and the column spelling "CreditNoteID" to whatever reads them.
        ''' </summary>
        <DisplayName("False"), RadPropertyKey("vw_DeliveryDocketStockReturn", "CreditNoteID")> _
        Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no CreditNoteId filter has been set, so through this getter an
                ' unset filter looks the same as a filter on 0.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CreditNoteId, 0)
            End Get
            Set(ByVal Value As Integer)
                ' The operator argument travels with the value. For example, CreditNoteId(">") =
                ' 100 passes ">" and 100 to SetFilter for the CreditNoteID column, so the
                ' comparison is no longer equality.
                SetFilter(TABLE_NAME, FieldNames.CreditNoteId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form that filters several credit notes at once. It uses the same column
        ''' and DbType as CreditNoteId, and the two extra "CreditNoteIds" arguments select the list
        ''' form of SetFilter.
        ''' </summary>
        Public WriteOnly Property CreditNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CreditNoteId, DbType.Int32, Value, arithOperator, "CreditNoteIds", "CreditNoteIds")
            End Set
        End Property

        Public Property CreditRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String filters read back as an empty string when unset, so this getter cannot
                ' tell an empty CreditRef filter apart from no filter.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CreditRef, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.CreditRef, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property CreditDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is what this getter returns when no CreditDate filter exists.
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreditDate, DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreditDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to condition on CreditDate in one call through SetDateRange, instead of two
        ''' CreditDate setters with different operators.
        ''' </summary>
        Public Sub CreditDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreditDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Like the other Integer filters, PalletSpaces is recorded as DbType.Int32 and reads back
        ''' as 0 when unset.
        ''' </summary>
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletSpaces, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletSpaces, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value filter on the order column. OrderIds below supplies a list for the same
        ''' column.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Multi-value counterpart of OrderId, built the same way as CreditNoteIds but passing
        ''' "OrderIds" to SetFilter.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, Value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        ''' <summary>
        ''' The Destination* filters cover the destination code, description and address columns.
        ''' Each is a plain DbType.String filter on the column of the same name.
        ''' </summary>
        Public Property DestinationFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationFacilityCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationFacilityCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DestinationFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationFacilityDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationFacilityDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationStreetNo, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationStreetNo, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationRoad, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationRoad, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationSuburb, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationSuburb, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DestinationTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationTown, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationTown, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationCountry, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationCountry, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationPostCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationPostCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The Source* filters mirror the Destination* group column for column, all as
        ''' DbType.String.
        ''' </summary>
        Public Property SourceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property SourceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceStreetNo, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceStreetNo, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceRoad, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceRoad, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceSuburb, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceSuburb, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property SourceTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceTown, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceTown, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceCountry, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceCountry, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourcePostCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SourcePostCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Quantity, like PalletCount below, is recorded as DbType.Int32, so an operator such as
        ''' "&gt;=" is paired with an integer value rather than text.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PalletCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletCount, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletCount, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The transport company code and description follow the same string pattern as the source
        ''' and destination groups.
        ''' </summary>
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.TransportCompanyCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportCompanyDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.TransportCompanyDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' VendorNumber is typed String here and recorded as DbType.String, so its value is passed
        ''' as text.
        ''' </summary>
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorNumber, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.VendorNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property Truck(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Truck, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.Truck, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Driver is the last filter and matches the final column of both SELECT statements.
        ''' </summary>
        Public Property Driver(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Driver, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.Driver, DbType.String, Value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable returned by ListAsDataTable, in the
    ''' same order as its SELECT list. CreditNoteId is 0, Quantity is 23 and Driver is 29, giving 30
    ''' columns. Reordering the SELECT without this enum, or the reverse, makes index-based reads
    ''' pick the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex

        CreditNoteId
        CreditRef
        CreditDate
        PalletSpaces
        OrderId
        DestinationFacilityCode
        DestinationFacilityDescription
        DestinationStreetNo
        DestinationRoad
        DestinationSuburb
        DestinationTown
        DestinationCountry
        DestinationPostCode
        SourceCode
        SourceDescription
        SourceStreetNo
        SourceRoad
        SourceSuburb
        SourceTown
        SourceCountry
        SourcePostCode
        ProductCode
        ProductDescription
        Quantity
        PalletCount
        TransportCompanyCode
        TransportCompanyDescription
        VendorNumber
        Truck
        Driver
    End Enum

    ''' <summary>
    ''' Column spellings as the SQL uses them. FilterArguments, GetPropertysFieldName and ToArray
    ''' all draw on these constants, so each name is defined in one place.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Spelled with a capital D to match the view column, unlike the CreditNoteId property and
        ''' enum member. Code that needs the column from a property name must therefore map it
        ''' through this class rather than reuse the name.
        ''' </summary>
        Public Const CreditNoteId As String = "CreditNoteID"
        Public Const CreditRef As String = "CreditRef"
        Public Const CreditDate As String = "CreditDate"
        Public Const PalletSpaces As String = "PalletSpaces"
        Public Const OrderId As String = "OrderId"
        Public Const DestinationFacilityCode As String = "DestinationFacilityCode"
        Public Const DestinationFacilityDescription As String = "DestinationFacilityDescription"
        Public Const DestinationStreetNo As String = "DestinationStreetNo"
        Public Const DestinationRoad As String = "DestinationRoad"
        Public Const DestinationSuburb As String = "DestinationSuburb"
        Public Const DestinationTown As String = "DestinationTown"
        Public Const DestinationCountry As String = "DestinationCountry"
        Public Const DestinationPostCode As String = "DestinationPostCode"
        Public Const SourceCode As String = "SourceCode"
        Public Const SourceDescription As String = "SourceDescription"
        Public Const SourceStreetNo As String = "SourceStreetNo"
        Public Const SourceRoad As String = "SourceRoad"
        Public Const SourceSuburb As String = "SourceSuburb"
        Public Const SourceTown As String = "SourceTown"
        Public Const SourceCountry As String = "SourceCountry"
        Public Const SourcePostCode As String = "SourcePostCode"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const Quantity As String = "Quantity"
        Public Const PalletCount As String = "PalletCount"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const Truck As String = "Truck"
        Public Const Driver As String = "Driver"
        ''' <summary>
        ''' Same 30 columns in the same order as ListAsDataTable's query, but unqualified and
        ''' without a WHERE clause. No code in this class reads it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CreditNoteID, CreditRef, CreditDate, PalletSpaces, OrderId, DestinationFacilityCode, DestinationFacilityDescription, " &
                                                  "DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationTown, DestinationCountry, DestinationPostCode, " &
                                                  "SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceTown, SourceCountry, " &
                                                  "SourcePostCode, ProductCode, ProductDescription, Quantity, PalletCount, TransportCompanyCode, " &
                                                  "TransportCompanyDescription, VendorNumber, " &
                                                  "Truck, Driver " &
                                                  "FROM dbo.vw_DeliveryDocketStockReturn"

        ''' <summary>
        ''' Builds a new array on each call holding the 30 column names in
        ''' ListAsDataTableColumnIndex order, so ToArray()(23) is "Quantity". Changing the returned
        ''' array does not affect the constants.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {
                    CreditNoteId,
                    CreditRef,
                    CreditDate,
                    PalletSpaces,
                    OrderId,
                    DestinationFacilityCode,
                    DestinationFacilityDescription,
                    DestinationStreetNo,
                    DestinationRoad,
                    DestinationSuburb,
                    DestinationTown,
                    DestinationCountry,
                    DestinationPostCode,
                    SourceCode,
                    SourceDescription,
                    SourceStreetNo,
                    SourceRoad,
                    SourceSuburb,
                    SourceTown,
                    SourceCountry,
                    SourcePostCode,
                    ProductCode,
                    ProductDescription,
                    Quantity,
                    PalletCount,
                    TransportCompanyCode,
                    TransportCompanyDescription,
                    VendorNumber,
                    Truck,
                    Driver
                   }
        End Function

    End Class

    ''' <summary>
    ''' Maps a reflected member's name to its view column, so a member named CreditNoteId yields
    ''' "CreditNoteID"; every other supported name maps to an identical column name. Only the 30
    ''' single-column names are listed, so names such as CreditNoteIds, OrderIds or TableName reach
    ''' the Else branch.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "CreditNoteId"
                Return FieldNames.CreditNoteId
            Case "CreditRef"
                Return FieldNames.CreditRef
            Case "CreditDate"
                Return FieldNames.CreditDate
            Case "PalletSpaces"
                Return FieldNames.PalletSpaces
            Case "OrderId"
                Return FieldNames.OrderId
            Case "DestinationFacilityCode"
                Return FieldNames.DestinationFacilityCode
            Case "DestinationFacilityDescription"
                Return FieldNames.DestinationFacilityDescription
            Case "DestinationStreetNo"
                Return FieldNames.DestinationStreetNo
            Case "DestinationRoad"
                Return FieldNames.DestinationRoad
            Case "DestinationSuburb"
                Return FieldNames.DestinationSuburb
            Case "DestinationTown"
                Return FieldNames.DestinationTown
            Case "DestinationCountry"
                Return FieldNames.DestinationCountry
            Case "DestinationPostCode"
                Return FieldNames.DestinationPostCode
            Case "SourceCode"
                Return FieldNames.SourceCode
            Case "SourceDescription"
                Return FieldNames.SourceDescription
            Case "SourceStreetNo"
                Return FieldNames.SourceStreetNo
            Case "SourceRoad"
                Return FieldNames.SourceRoad
            Case "SourceSuburb"
                Return FieldNames.SourceSuburb
            Case "SourceTown"
                Return FieldNames.SourceTown
            Case "SourceCountry"
                Return FieldNames.SourceCountry
            Case "SourcePostCode"
                Return FieldNames.SourcePostCode
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "Quantity"
                Return FieldNames.Quantity
            Case "PalletCount"
                Return FieldNames.PalletCount
            Case "TransportCompanyCode"
                Return FieldNames.TransportCompanyCode
            Case "TransportCompanyDescription"
                Return FieldNames.TransportCompanyDescription
            Case "VendorNumber"
                Return FieldNames.VendorNumber
            Case "Truck"
                Return FieldNames.Truck
            Case "Driver"
                Return FieldNames.Driver
            Case Else
                ' An unknown member name fails with an exception that names the member, rather
                ' than producing a guessed column.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the type name, "vw_DeliveryDocketStockReturn", which here equals TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
         Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance-level access to the TABLE_NAME constant.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the view's SELECT with WHERE text built from filterArgs and returns the matching rows.
    ''' No ORDER BY or GROUP BY text is supplied, so row order is whatever the database returns.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Both stay empty, so CreateCommand receives no ordering or grouping text.
        Dim sqlOrderBy As String = String.Empty
        Dim sqlGroupBy As String = String.Empty
        ' Columns are qualified with the view name and listed in ListAsDataTableColumnIndex order.
        ' Adding, removing or moving a column here needs matching changes to the enum,
        ' FieldNames.ToArray and GetPropertysFieldName.
        Dim sqlQuery As String = "SELECT  dbo.vw_DeliveryDocketStockReturn.CreditNoteID, dbo.vw_DeliveryDocketStockReturn.CreditRef, dbo.vw_DeliveryDocketStockReturn.CreditDate, " &
                                 "dbo.vw_DeliveryDocketStockReturn.PalletSpaces, dbo.vw_DeliveryDocketStockReturn.OrderId, dbo.vw_DeliveryDocketStockReturn.DestinationFacilityCode, " &
                                 "dbo.vw_DeliveryDocketStockReturn.DestinationFacilityDescription, dbo.vw_DeliveryDocketStockReturn.DestinationStreetNo, dbo.vw_DeliveryDocketStockReturn.DestinationRoad, " &
                                 "dbo.vw_DeliveryDocketStockReturn.DestinationSuburb, dbo.vw_DeliveryDocketStockReturn.DestinationTown, dbo.vw_DeliveryDocketStockReturn.DestinationCountry, " &
                                 "dbo.vw_DeliveryDocketStockReturn.DestinationPostCode, dbo.vw_DeliveryDocketStockReturn.SourceCode, dbo.vw_DeliveryDocketStockReturn.SourceDescription, " &
                                 "dbo.vw_DeliveryDocketStockReturn.SourceStreetNo, dbo.vw_DeliveryDocketStockReturn.SourceRoad, dbo.vw_DeliveryDocketStockReturn.SourceSuburb, " &
                                 "dbo.vw_DeliveryDocketStockReturn.SourceTown, dbo.vw_DeliveryDocketStockReturn.SourceCountry, dbo.vw_DeliveryDocketStockReturn.SourcePostCode, " &
                                 "dbo.vw_DeliveryDocketStockReturn.ProductCode, dbo.vw_DeliveryDocketStockReturn.ProductDescription, dbo.vw_DeliveryDocketStockReturn.Quantity, " &
                                 "dbo.vw_DeliveryDocketStockReturn.PalletCount, dbo.vw_DeliveryDocketStockReturn.TransportCompanyCode, dbo.vw_DeliveryDocketStockReturn.TransportCompanyDescription, " &
                                 "dbo.vw_DeliveryDocketStockReturn.VendorNumber, dbo.vw_DeliveryDocketStockReturn.Truck, dbo.vw_DeliveryDocketStockReturn.Driver " &
                                 "FROM dbo.vw_DeliveryDocketStockReturn"
        Dim sqlWhere As String = String.Empty
        ' The WHERE text is built before the Try. A failure while building it therefore reaches
        ' the caller as its original exception, not wrapped like the failures below.
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Try
            ' filterArgs is passed here as well as through sqlWhere. The command uses this
            ' instance's system arguments and transaction, and Using disposes it once
            ' ExecuteDataTable has returned.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlQuery, sqlWhere, sqlOrderBy, sqlGroupBy)
                ' The DataTable is returned from inside the Using block, so the command is
                ' disposed after the table has been produced.
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure from creating or running the command is rethrown as a plain Exception
            ' carrying only the original message. Callers therefore cannot catch it by its
            ' original type or reach it as an inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction that every later ListAsDataTable call uses; this
    ''' constructor does not check either value.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
