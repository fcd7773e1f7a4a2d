' Reads rows of the database view vw_InwardsReceiptPalletOriginals into a DataTable, narrowed by a
' typed filter object. A caller fills a FilterArguments, where each property setter records the
' table name, a column name from FieldNames, a DbType, the value and a comparison operator through
' the base class. ListAsDataTable turns those filters into a WHERE clause, then builds and runs a
' command using the system arguments and transaction fixed at construction. The SELECT list,
' FieldNames.OpenRecordSelect, FieldNames.ToArray and ListAsDataTableColumnIndex all name the same
' 33 columns in the same order, so adding, removing or moving a column means changing all four
' together.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

#Region " Imports "

Imports System.Runtime.Serialization

#End Region

''' <summary>
''' The class is marked as a data contract, but its state lives only in the two private fields and
''' the shared constants below.
''' </summary>
<DataContract()> _
Public Class vw_InwardsReceiptPalletOriginals


#Region " Table "

    ''' <summary>
    ''' System arguments handed to both the command factory and the executor in ListAsDataTable;
    ''' they are set once in the constructor and never replaced.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction the query runs under; every call to ListAsDataTable on this instance uses the
    ''' same one, so the caller decides whether reads share a unit of work with other writes.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction


    ''' <summary>
    ''' Shared by TableName and by every filter property, which pairs it with a column name to key
    ''' each filter; renaming it changes the key used for every filter.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InwardsReceiptPalletOriginals"

    ''' <summary>
    ''' Maps a member's name, typically a property of FilterArguments, to the real column name in
    ''' the view. Names are compared exactly and are case sensitive under the default Option Compare
    ''' Binary. For example, a member named ReceiptedDate yields "Receipted Date", with the space,
    ''' because that is how the view spells the column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Only the member's Name is read, so members of different types that share a name map to
        ' the same column.
        Select Case m.Name
            Case "InwardsReceiptId" : Return FieldNames.InwardsReceiptId
            Case "Number" : Return FieldNames.Number
            Case "ReceiptedDate" : Return FieldNames.ReceiptedDate
            Case "SupplierId" : Return FieldNames.SupplierId
            ' Returns the view's "Supplier" column for the Supplier member; this case, together
            ' with Driver, Truck, TransportCompany and PickGang, maps text columns rather than ids
            ' or codes.
            Case "Supplier" : Return FieldNames.Supplier
            Case "SupplierCode" : Return FieldNames.SupplierCode
            Case "PalletId" : Return FieldNames.PalletId
            Case "PalletNumber" : Return FieldNames.PalletNumber
            Case "PalletStatusId" : Return FieldNames.PalletStatusId
            Case "PalletTypeCode" : Return FieldNames.PalletTypeCode
            Case "ProductDescription" : Return FieldNames.ProductDescription
            Case "FacilityId" : Return FieldNames.FacilityId
            ' The property name has no space, but the column returned is "Destination Facility",
            ' the bracketed name in the SELECT.
            Case "DestinationFacility" : Return FieldNames.DestinationFacility
            Case "Truck" : Return FieldNames.Truck
            Case "Driver" : Return FieldNames.Driver
            Case "ExternalLoadNumber" : Return FieldNames.ExternalLoadNumber
            Case "VarietyDescription" : Return FieldNames.VarietyDescription
            Case "UnitWeight" : Return FieldNames.UnitWeight
            Case "SourceFacilityId" : Return FieldNames.SourceFacilityId
            Case "SourceFacilityDescription" : Return FieldNames.SourceFacilityDescription
            Case "TransportCompanyId" : Return FieldNames.TransportCompanyId
            ' Returns "Transport Company", a column name containing a space.
            Case "TransportCompany" : Return FieldNames.TransportCompany
            ' Returns "Pick Gang", also spelled with a space in the view.
            Case "PickGang" : Return FieldNames.PickGang
            Case "ProductId" : Return FieldNames.ProductId
            Case "ProductCode" : Return FieldNames.ProductCode
            Case "BrandCode" : Return FieldNames.BrandCode
            Case "BrandDescription" : Return FieldNames.BrandDescription
            Case "VarietyCode" : Return FieldNames.VarietyCode
            Case "ProductSizeCode" : Return FieldNames.ProductSizeCode
            Case "HandlingUnitCode" : Return FieldNames.HandlingUnitCode
            Case "GradeCode" : Return FieldNames.GradeCode
            Case "ProduceColour" : Return FieldNames.ProduceColour
            ' OriginalPacks is the last of the 33 mapped members, and the same column ends the
            ' SELECT list and the column index enum.
            Case "OriginalPacks" : Return FieldNames.OriginalPacks


            ' Any other name, including the helper list properties such as SupplierIds, reaches
            ' this branch.
            Case Else
                ' Fails loudly instead of returning a guessed column, so an expression over an
                ' unmapped property stops before any SQL is built.
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select


    End Function

    ''' <summary>
    ''' Returns the runtime type name instead of the default fully qualified name, so a subclass
    ''' would report its own name.
    ''' </summary>
    Public Overrides Function toString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to the view name, for callers holding an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Runs one SELECT over every column of the view, with a WHERE clause taken from filterArgs and
    ''' no ORDER BY or HAVING, and returns the rows as a disconnected DataTable. The rows come back
    ''' in whatever order the database produces, because orderSql stays empty.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim whereSql As String
        ' Left empty here; CreateCommand still receives it, so any ordering has to come from the
        ' command factory or from sorting the returned table.
        Dim orderSql As String = String.Empty
        ' Also left empty and passed through unchanged.
        Dim havingSql As String = String.Empty

        ' Every column is qualified with dbo.vw_InwardsReceiptPalletOriginals, and names with
        ' spaces are bracketed. Their order sets the column positions the enum below relies on:
        ' position 0 is InwardsReceiptId, position 2 is [Receipted Date] and position 32 is
        ' OriginalPacks.
        Dim sqlSelect As String = "SELECT  dbo.vw_InwardsReceiptPalletOriginals.InwardsReceiptId, dbo.vw_InwardsReceiptPalletOriginals.Number, dbo.vw_InwardsReceiptPalletOriginals.[Receipted Date], dbo.vw_InwardsReceiptPalletOriginals.SupplierId, dbo.vw_InwardsReceiptPalletOriginals.Supplier, dbo.vw_InwardsReceiptPalletOriginals.SupplierCode, dbo.vw_InwardsReceiptPalletOriginals.PalletId, dbo.vw_InwardsReceiptPalletOriginals.PalletNumber, dbo.vw_InwardsReceiptPalletOriginals.PalletStatusId, dbo.vw_InwardsReceiptPalletOriginals.PalletTypeCode, dbo.vw_InwardsReceiptPalletOriginals.ProductDescription, dbo.vw_InwardsReceiptPalletOriginals.FacilityId, dbo.vw_InwardsReceiptPalletOriginals.[Destination Facility], dbo.vw_InwardsReceiptPalletOriginals.Truck, dbo.vw_InwardsReceiptPalletOriginals.Driver, dbo.vw_InwardsReceiptPalletOriginals.ExternalLoadNumber, dbo.vw_InwardsReceiptPalletOriginals.VarietyDescription, dbo.vw_InwardsReceiptPalletOriginals.UnitWeight, dbo.vw_InwardsReceiptPalletOriginals.SourceFacilityId, dbo.vw_InwardsReceiptPalletOriginals.SourceFacilityDescription, dbo.vw_InwardsReceiptPalletOriginals.TransportCompanyId, dbo.vw_InwardsReceiptPalletOriginals.[Transport Company], dbo.vw_InwardsReceiptPalletOriginals.[Pick Gang], dbo.vw_InwardsReceiptPalletOriginals.ProductId, dbo.vw_InwardsReceiptPalletOriginals.ProductCode, dbo.vw_InwardsReceiptPalletOriginals.BrandCode, dbo.vw_InwardsReceiptPalletOriginals.BrandDescription, dbo.vw_InwardsReceiptPalletOriginals.VarietyCode, dbo.vw_InwardsReceiptPalletOriginals.ProductSizeCode, dbo.vw_InwardsReceiptPalletOriginals.HandlingUnitCode, dbo.vw_InwardsReceiptPalletOriginals.GradeCode, dbo.vw_InwardsReceiptPalletOriginals.ProduceColour, dbo.vw_InwardsReceiptPalletOriginals.OriginalPacks FROM dbo.vw_InwardsReceiptPalletOriginals"

        ' The filter clause is built from the same filterArgs object that goes to CreateCommand
        ' next, so the WHERE text and the filter values both come from a single source.
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            Dim dt As System.Data.DataTable

            ' The transaction is passed to both command creation and execution, and the Using
            ' block disposes the command once the table is filled.
            Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, sqlSelect, whereSql, orderSql, havingSql)
                ' The table is filled while the command is still open; a DataTable holds its rows
                ' in memory, so it stays usable after the Using block ends.
                dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, dbCmd)
            End Using

            ' Reached only when execution succeeded; any failure leaves through the Catch below.
            Return dt

        Catch ex As Exception
            ' Rewraps every failure as a plain System.Exception carrying only the message. Callers
            ' therefore cannot catch a database-specific exception type or read the original stack
            ' from this exception.
            Throw New System.Exception(ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Both arguments are stored as given, with no checks, and are used by every later call to
    ''' ListAsDataTable.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

#Region " Filter/Sort Arguments "
    ''' <summary>
    ''' Typed filter set for this view; each property writes or reads one filter entry in the base
    ''' class, keyed by TABLE_NAME and a FieldNames column.
    ''' </summary>
    Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Parameterised property: writing f.InwardsReceiptId("&gt;") = 100 records a filter on
        ''' column InwardsReceiptId with DbType.Int32, value 100 and operator "&gt;"; without an
        ''' argument the operator is "=". This property alone carries the RadPropertyKey and
        ''' DisplayName attributes.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey("vw_InwardsReceiptPalletOriginals", "InwardsReceiptId"), System.ComponentModel.DisplayName("False")> Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the stored filter value for this column as an Integer, passing 0 as
                ' the default value; the operator argument plays no part in the read.
                Return Me.GetFilterValue(Of Integer)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Int32 DbType matches the Integer property, so the value reaches the command as a
                ' 32-bit integer parameter.
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Write-only list form of the same column, for matching several ids at once; there is no
        ''' getter, so a list cannot be read back through this property.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Uses the same column key as InwardsReceiptId but the list overload of SetFilter;
                ' both trailing arguments repeat the property's own name.
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property



        ''' <summary>
        ''' Text filter on the Number column; the value is sent as AnsiString, a non-Unicode string
        ''' type.
        ''' </summary>
        Public Property Number(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An empty string is the default passed for text columns.
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.Number, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.Number, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Single-date filter on the "Receipted Date" column; the default passed for reading is
        ''' Date.MinValue.
        ''' </summary>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ReceiptedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Uses DbType.DateTime, so the time part of the value is sent along with the date.
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ReceiptedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form of the date filter; the two dates are handed to SetDateRange without any
        ''' check on their order here.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, toDate As Date)
            ' Targets the same column key as the ReceiptedDate property.
            Me.SetDateRange(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The id and id-list properties that follow share the SupplierId column key, in the same
        ''' way as InwardsReceiptId and InwardsReceiptIds.
        ''' </summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Because this list form and SupplierId write to the same column key, any interaction
        ''' between the two is handled by the base class.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property



        ''' <summary>
        ''' Filters on the supplier's text column, separate from the SupplierId and SupplierCode
        ''' filters.
        ''' </summary>
        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.Supplier, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.Supplier, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.SupplierCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Pallet id filter; PalletIds below covers the multi-value case.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property



        ''' <summary>
        ''' The pallet number is filtered as text (AnsiString), unlike PalletId.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PalletNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Status id filter, typed Int32, with PalletStatusIds below as its list form.
        ''' </summary>
        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PalletStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PalletStatusId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PalletStatusId, System.Data.DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property


        ''' <summary>
        ''' Like the other code filters, this one compares text; the operator string is passed to
        ''' SetFilter as written.
        ''' </summary>
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PalletTypeCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PalletTypeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the product description as the view exposes it.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProductDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' FacilityId has a list companion, FacilityIds, below.
        ''' </summary>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.FacilityId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.FacilityId, System.Data.DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property



        ''' <summary>
        ''' Filters on the "Destination Facility" column, whose key contains a space, as set in
        ''' FieldNames.
        ''' </summary>
        Public Property DestinationFacility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.DestinationFacility, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.DestinationFacility, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the Truck column.
        ''' </summary>
        Public Property Truck(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.Truck, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.Truck, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the Driver column.
        ''' </summary>
        Public Property Driver(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.Driver, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.Driver, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The load number is filtered as text, not as a number.
        ''' </summary>
        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ExternalLoadNumber, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ExternalLoadNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the variety description.
        ''' </summary>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.VarietyDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The one Decimal filter: f.UnitWeight("&gt;=") = 12.5D records value 12.5 with operator
        ''' "&gt;=" and DbType.Decimal.
        ''' </summary>
        Public Property UnitWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The Integer literal 0 widens to Decimal for the default value.
                Return Me.GetFilterValue(Of Decimal)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.UnitWeight, 0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.UnitWeight, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Source facility id filter, separate from FacilityId above; the two columns are keyed
        ''' independently.
        ''' </summary>
        Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.SourceFacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.SourceFacilityId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' List form for the source facility ids.
        ''' </summary>
        Public WriteOnly Property SourceFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.SourceFacilityId, System.Data.DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
            End Set
        End Property



        ''' <summary>
        ''' Text filter on the source facility's description.
        ''' </summary>
        Public Property SourceFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.SourceFacilityDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.SourceFacilityDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Transport company id filter, with the TransportCompanyIds list form below.
        ''' </summary>
        Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.TransportCompanyId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.TransportCompanyId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public WriteOnly Property TransportCompanyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.TransportCompanyId, System.Data.DbType.Int32, value, arithOperator, "TransportCompanyIds", "TransportCompanyIds")
            End Set
        End Property



        ''' <summary>
        ''' Filters on the "Transport Company" column, whose name contains a space.
        ''' </summary>
        Public Property TransportCompany(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.TransportCompany, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.TransportCompany, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Filters on the "Pick Gang" column, whose name contains a space.
        ''' </summary>
        Public Property PickGang(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PickGang, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.PickGang, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Product id filter, with the ProductIds list form below.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property



        ''' <summary>
        ''' Text filter on the product code.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProductCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the brand code.
        ''' </summary>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.BrandCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.BrandCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the brand description.
        ''' </summary>
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.BrandDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.BrandDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the variety code, separate from VarietyDescription.
        ''' </summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.VarietyCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the product size code.
        ''' </summary>
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProductSizeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the handling unit code.
        ''' </summary>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.HandlingUnitCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the grade code.
        ''' </summary>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.GradeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Despite the name, this column is filtered as an Int32, not as text.
        ''' </summary>
        Public Property ProduceColour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProduceColour, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.ProduceColour, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Integer filter on OriginalPacks; a comparison such as f.OriginalPacks("&lt;") = 10 is
        ''' passed as value 10 with operator "&lt;".
        ''' </summary>
        Public Property OriginalPacks(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.OriginalPacks, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_InwardsReceiptPalletOriginals.TABLE_NAME, vw_InwardsReceiptPalletOriginals.FieldNames.OriginalPacks, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Adds no state of its own; every filter is stored by the base class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

    End Class
#End Region
#Region " Field Names "
    ''' <summary>
    ''' Column names as spelled in the view. These are the strings GetPropertysFieldName returns and
    ''' the filter properties use as keys, so changing one changes both lookups and filtering.
    ''' </summary>
    Public Class FieldNames

        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const Number As String = "Number"
        ''' <summary>
        ''' The space is part of the column name; SQL text has to bracket it as [Receipted Date].
        ''' </summary>
        Public Const ReceiptedDate As String = "Receipted Date"
        Public Const SupplierId As String = "SupplierId"
        Public Const Supplier As String = "Supplier"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletStatusId As String = "PalletStatusId"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const FacilityId As String = "FacilityId"
        ''' <summary>
        ''' Contains a space and appears bracketed in both SELECT statements.
        ''' </summary>
        Public Const DestinationFacility As String = "Destination Facility"
        Public Const Truck As String = "Truck"
        Public Const Driver As String = "Driver"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const UnitWeight As String = "UnitWeight"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        ''' <summary>
        ''' Contains a space and appears bracketed in both SELECT statements.
        ''' </summary>
        Public Const TransportCompany As String = "Transport Company"
        ''' <summary>
        ''' Contains a space and appears bracketed in both SELECT statements.
        ''' </summary>
        Public Const PickGang As String = "Pick Gang"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const GradeCode As String = "GradeCode"
        Public Const ProduceColour As String = "ProduceColour"
        Public Const OriginalPacks As String = "OriginalPacks"
        ''' <summary>
        ''' The same 33 columns and order as the SELECT in ListAsDataTable, but with unqualified
        ''' names.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, Number, [Receipted Date], SupplierId, Supplier, SupplierCode, PalletId, PalletNumber, PalletStatusId, PalletTypeCode, ProductDescription, FacilityId, [Destination Facility], Truck, Driver, ExternalLoadNumber, VarietyDescription, UnitWeight, SourceFacilityId, SourceFacilityDescription, TransportCompanyId, [Transport Company], [Pick Gang], ProductId, ProductCode, BrandCode, BrandDescription, VarietyCode, ProductSizeCode, HandlingUnitCode, GradeCode, ProduceColour, OriginalPacks FROM dbo.vw_InwardsReceiptPalletOriginals"

        ''' <summary>
        ''' Returns a new array on each call, in the same order as the SELECT and the enum, so
        ''' callers may change it freely. For example, ToArray()(2) is "Receipted Date". Some
        ''' entries are written as FieldNames.X, but they refer to the same constants as the bare
        ''' names.
        ''' </summary>
        Public Shared Function ToArray() As String()
            'This one for export field list.
            Return New String() {InwardsReceiptId, Number, ReceiptedDate, SupplierId, FieldNames.Supplier, SupplierCode, PalletId, PalletNumber, PalletStatusId, PalletTypeCode, ProductDescription, FacilityId, DestinationFacility, Truck, FieldNames.Driver, ExternalLoadNumber, VarietyDescription, UnitWeight, SourceFacilityId, SourceFacilityDescription, TransportCompanyId, FieldNames.TransportCompany, FieldNames.PickGang, ProductId, ProductCode, BrandCode, BrandDescription, VarietyCode, ProductSizeCode, HandlingUnitCode, GradeCode, ProduceColour, OriginalPacks}
        End Function
    End Class


#End Region
    ''' <summary>
    ''' Zero-based positions of the columns in the table returned by ListAsDataTable; each value is
    ''' valid only while the SELECT keeps this order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Value 0, the first selected column.
        ''' </summary>
        InwardsReceiptId
        Number
        ''' <summary>
        ''' Value 2, which reads the column named "Receipted Date".
        ''' </summary>
        ReceiptedDate
        SupplierId
        Supplier
        SupplierCode
        PalletId
        PalletNumber
        PalletStatusId
        PalletTypeCode
        ProductDescription
        FacilityId
        ''' <summary>
        ''' Value 12, which reads the "Destination Facility" column.
        ''' </summary>
        DestinationFacility
        Truck
        Driver
        ExternalLoadNumber
        VarietyDescription
        UnitWeight
        SourceFacilityId
        SourceFacilityDescription
        TransportCompanyId
        ''' <summary>
        ''' Value 21, which reads the "Transport Company" column.
        ''' </summary>
        TransportCompany
        ''' <summary>
        ''' Value 22, which reads the "Pick Gang" column.
        ''' </summary>
        PickGang
        ProductId
        ProductCode
        BrandCode
        BrandDescription
        VarietyCode
        ProductSizeCode
        HandlingUnitCode
        GradeCode
        ProduceColour
        ''' <summary>
        ''' Value 32, the last of the 33 columns.
        ''' </summary>
        OriginalPacks
    End Enum


End Class
