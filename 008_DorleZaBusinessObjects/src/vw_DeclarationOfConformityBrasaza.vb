' Reads the rows of one database view and describes its 47 columns in several parallel forms: a
' switch from member name to column name, an enum of column positions, string constants with an
' ordered array, and a nested filter class. A caller creates an instance with system arguments and
' a transaction, fills a FilterArguments by setting its properties, and passes it to
' ListAsDataTable. That method turns the filter into a WHERE clause, builds a command over a fixed
' column list and runs it inside the stored transaction. Each form spells the column names
' separately and none of them reads from another, so they only agree because each was written to
' agree. When a column changes, the switch, the enum, FieldNames, ToArray, both SELECT strings and
' the matching filter property all need the same edit.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Data.Common
''' <summary>
''' Data access for the vw_DeclarationOfConformityBrasaza view. It holds the property-to-column
''' mapping, column positions and names, a filter-argument class, and ListAsDataTable, which returns
''' the filtered rows as a DataTable.
''' </summary>
<DataContract()>
Public Class vw_DeclarationOfConformityBrasaza
    ''' <summary>
    ''' The bare view name with no schema. Every filter property passes it as the table key, and
    ''' TableName returns it. Both SQL strings instead write dbo.vw_DeclarationOfConformityBrasaza,
    ''' so renaming the view means editing this constant and those strings separately.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DeclarationOfConformityBrasaza"

    ''' <summary>
    ''' Set only by the constructor and passed to both CreateCommand and ExecuteDataTable on every
    ''' query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Also set only by the constructor. ListAsDataTable hands the same transaction to command
    ''' creation and to execution, so every query from one instance runs in the caller's
    ''' transaction. No code here commits, rolls back or disposes it.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Maps a member to its column by looking only at m.Name, so the member's declaring type plays
    ''' no part. Most names map to themselves. The exceptions change case: DespatchId gives
    ''' DespatchID and SmutCertNumber gives SMUTCertNumber, while PalletId stays PalletId. Any name
    ''' not listed raises NotSupportedException instead of returning a value.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name

            ' An Id suffix becomes ID in the column name. OrderId and OrderTypeId below follow the
            ' same rule.
            Case "DespatchId"
                Return "DespatchID"

            ' Names already equal to their column are still listed one by one. Removing a Case
            ' makes that property throw rather than pass through unchanged.
            Case "DespatchRef"
                Return "DespatchRef"

            Case "DespatchDate"
                Return "DespatchDate"

            Case "ContainerNumber"
                Return "ContainerNumber"

            Case "SealNumber"
                Return "SealNumber"

            Case "EstDepartureDate"
                Return "EstDepartureDate"

            Case "EstimatedArrivalDate"
                Return "EstimatedArrivalDate"

            Case "DaysToDestination"
                Return "DaysToDestination"

            Case "Instructions"
                Return "Instructions"

            Case "ContainerGrossWeight"
                Return "ContainerGrossWeight"

            Case "ContainerTareWeight"
                Return "ContainerTareWeight"

            ' Same Id-to-ID change as DespatchId: OrderId reads the OrderID column.
            Case "OrderId"
                Return "OrderID"

            ' OrderTypeId likewise maps to OrderTypeID.
            Case "OrderTypeId"
                Return "OrderTypeID"

            Case "OrderNumber"
                Return "OrderNumber"

            Case "InspectionDate"
                Return "InspectionDate"

            Case "BookingRefNo"
                Return "BookingRefNo"

            Case "Voyage"
                Return "Voyage"

            Case "DeliveryDocketNumber"
                Return "DeliveryDocketNumber"

            Case "VesselCode"
                Return "VesselCode"

            Case "VesselDescription"
                Return "VesselDescription"

            Case "LoadPortCode"
                Return "LoadPortCode"

            Case "LoadPortDescription"
                Return "LoadPortDescription"

            Case "DestinationPortCode"
                Return "DestinationPortCode"

            Case "DestinationPortDescription"
                Return "DestinationPortDescription"

            ' Unlike DespatchId, OrderId and OrderTypeId, this identifier keeps a lower-case d,
            ' because the column itself is spelled PalletId in both SELECT strings.
            Case "PalletId"
                Return "PalletId"

            Case "PalletNumber"
                Return "PalletNumber"

            Case "ProductCode"
                Return "ProductCode"

            Case "ProductDescription"
                Return "ProductDescription"

            Case "NettWeight"
                Return "NettWeight"

            Case "PayeLoadWeight"
                Return "PayeLoadWeight"

            Case "ProductWeight"
                Return "ProductWeight"

            Case "PackedOnDate"
                Return "PackedOnDate"

            Case "Quantity"
                Return "Quantity"

            Case "Kgs"
                Return "Kgs"

            Case "Weight"
                Return "Weight"

            Case "PlantingCode"
                Return "PlantingCode"

            ' The only mapping that upper-cases a leading word: SmutCertNumber becomes
            ' SMUTCertNumber, the spelling used in the SELECT lists and in FieldNames.
            Case "SmutCertNumber"
                Return "SMUTCertNumber"

            Case "TareWeight"
                Return "TareWeight"

            Case "MarketerCode"
                Return "MarketerCode"

            Case "MarketerDescription"
                Return "MarketerDescription"

            Case "SupplierCode"
                Return "SupplierCode"

            Case "SupplierDescription"
                Return "SupplierDescription"

            Case "MarketCode"
                Return "MarketCode"

            Case "MarketDescription"
                Return "MarketDescription"

            Case "ProduceCode"
                Return "ProduceCode"

            Case "ProduceDescription"
                Return "ProduceDescription"

            Case "ExportPermitNumber"
                Return "ExportPermitNumber"

            ' Reached for any name outside the 47 listed, including members of this class such as
            ' TableName.
            Case Else
            ' The message includes the member name, so a failing filter expression shows which
            ' property caused it.
            Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Zero-based positions of the columns returned by ListAsDataTable, following the order of its
    ''' SELECT list. DespatchId is 0 and ExportPermitNumber is 46, giving 47 columns. Inserting a
    ''' column into the SQL without renumbering here shifts every later position.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Each value is assigned explicitly rather than counted, so reordering the member lines
        ''' does not change any number. Only the literal values need to match the SQL.
        ''' </summary>
        DespatchId = 0
        DespatchRef = 1
        DespatchDate = 2
        ContainerNumber = 3
        SealNumber = 4
        EstDepartureDate = 5
        EstimatedArrivalDate = 6
        DaysToDestination = 7
        Instructions = 8
        ContainerGrossWeight = 9
        ContainerTareWeight = 10
        OrderId = 11
        OrderTypeId = 12
        OrderNumber = 13
        InspectionDate = 14
        BookingRefNo = 15
        Voyage = 16
        DeliveryDocketNumber = 17
        VesselCode = 18
        VesselDescription = 19
        LoadPortCode = 20
        LoadPortDescription = 21
        DestinationPortCode = 22
        DestinationPortDescription = 23
        ''' <summary>
        ''' PalletId is 24 because it is the 25th column in both SELECT strings and in
        ''' FieldNames.ToArray.
        ''' </summary>
        PalletId = 24
        PalletNumber = 25
        ProductCode = 26
        ProductDescription = 27
        NettWeight = 28
        PayeLoadWeight = 29
        ProductWeight = 30
        PackedOnDate = 31
        Quantity = 32
        Kgs = 33
        Weight = 34
        PlantingCode = 35
        ''' <summary>
        ''' This position holds the column spelled SMUTCertNumber.
        ''' </summary>
        SmutCertNumber = 36
        TareWeight = 37
        MarketerCode = 38
        MarketerDescription = 39
        SupplierCode = 40
        SupplierDescription = 41
        MarketCode = 42
        MarketDescription = 43
        ProduceCode = 44
        ProduceDescription = 45
        ''' <summary>
        ''' The highest value, 46, equals the upper bound used in FieldNames.ToArray.
        ''' </summary>
        ExportPermitNumber = 46
    End Enum
    ''' <summary>
    ''' Returns only the type name, so two instances bound to different transactions print the same
    ''' text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function
    ''' <summary>
    ''' Exposes the shared TABLE_NAME through an instance, for code that holds an object rather than
    ''' the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Holds per-column criteria for ListAsDataTable, storing them through base-class calls keyed
    ''' by this view's name and a column string. Each getter asks GetFilterValue for the stored
    ''' value and passes a typed default: 0, 0D, an empty string or Date.MinValue. Each setter hands
    ''' SetFilter the value, its DbType and a comparison operator. The column strings must match
    ''' FieldNames, so OrderId, for example, reads and writes under OrderID.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' This is the only filter property that carries attributes. RadPropertyKey names this view
        ''' and the DespatchID column, the same pair the getter and setter pass.
        ''' </summary>
        <System.Runtime.CompilerServices.IndexerName("DespatchId")>
        <DisplayName("False")>
        <RadPropertyKey(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator, so DespatchId(">") returns the same stored
                ' value as DespatchId("="). 0 is the default handed to the base class.
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                ' arithOperator defaults to "=". Writing DespatchId(">=") = 100, for example,
                ' passes ">=" and 100 for the DespatchID column as DbType.Int32.
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only, taking a list of ids for the same DespatchID column, and there is no getter
        ''' to read the list back. Its two extra arguments both carry the plural name DespatchIds.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
        ''' <summary>
        ''' String criteria read back with an empty string as the default and are set as
        ''' DbType.String.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DespatchRef", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date criteria use Date.MinValue as the default when read.
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Dates are passed as DbType.DateTime rather than DbType.Date.
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on DespatchDate in one call through SetDateRange, instead of a
        ''' single value with an operator. fromDate and toDate are passed in the order given. Each
        ''' of the five date columns has one of these helpers.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub
        Public Property ContainerNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ContainerNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ContainerNumber", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SealNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "SealNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "SealNumber", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property EstDepartureDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "EstDepartureDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "EstDepartureDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper, applied to EstDepartureDate.
        ''' </summary>
        Public Sub EstDepartureDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "EstDepartureDate", fromDate, toDate)
        End Sub
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "EstimatedArrivalDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper, applied to EstimatedArrivalDate.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' An Integer criterion typed DbType.Int32. Unlike the id columns, it has no list variant.
        ''' </summary>
        Public Property DaysToDestination(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DaysToDestination", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DaysToDestination", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Instructions(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "Instructions", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "Instructions", DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Weight criteria are Decimal, default to 0D and are set as DbType.Decimal.
        ''' </summary>
        Public Property ContainerGrossWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ContainerGrossWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ContainerGrossWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ContainerTareWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ContainerTareWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ContainerTareWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' OrderId reads and writes under the OrderID column, matching GetPropertysFieldName and
        ''' FieldNames.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of OrderId for the same OrderID column. It is write-only, like DespatchIds.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property
        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "OrderTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of OrderTypeId for the OrderTypeID column, passing OrderTypeIds twice as the
        ''' extra names.
        ''' </summary>
        Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
            End Set
        End Property
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "OrderNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property InspectionDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "InspectionDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "InspectionDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper, applied to InspectionDate.
        ''' </summary>
        Public Sub InspectionDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "InspectionDate", fromDate, toDate)
        End Sub
        Public Property BookingRefNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "BookingRefNo", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "BookingRefNo", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property Voyage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "Voyage", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "Voyage", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DeliveryDocketNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DeliveryDocketNumber", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property VesselCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "VesselCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "VesselCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property VesselDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "VesselDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "VesselDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property LoadPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "LoadPortCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "LoadPortCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property LoadPortDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "LoadPortDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "LoadPortDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DestinationPortCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DestinationPortCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DestinationPortDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DestinationPortDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "DestinationPortDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Uses the column string PalletId with a lower-case d, unlike the other id properties.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for the PalletId column, passing PalletIds twice as the extra names.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property NettWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "NettWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "NettWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PayeLoadWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PayeLoadWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PayeLoadWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ProductWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ProductWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ProductWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PackedOnDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper, applied to PackedOnDate, the fifth and last date column.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Quantity is Integer (DbType.Int32), whereas Kgs and Weight below are Decimal.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Kgs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "Kgs", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "Kgs", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "Weight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "PlantingCode", DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The property name differs in case from the column: values are stored under
        ''' SMUTCertNumber.
        ''' </summary>
        Public Property SmutCertNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "SMUTCertNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "SMUTCertNumber", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property TareWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "TareWeight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "TareWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "MarketerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "MarketerCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "MarketerDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "MarketerDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "SupplierDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property MarketCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "MarketCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "MarketCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "MarketDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "MarketDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ProduceCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ProduceCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ProduceDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Last filter property, for column 46 in the enum and in ToArray.
        ''' </summary>
        Public Property ExportPermitNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ExportPermitNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_DeclarationOfConformityBrasaza.TABLE_NAME, "ExportPermitNumber", DbType.String, value, arithOperator)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Column names as the database spells them, plus a full SELECT string and an ordered array.
    ''' Constant names follow the property names while their values follow the columns, so the
    ''' constant SmutCertNumber holds SMUTCertNumber.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Holds DespatchID with upper-case ID, unlike the constant's own name.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const ContainerNumber As String = "ContainerNumber"
        Public Const SealNumber As String = "SealNumber"
        Public Const EstDepartureDate As String = "EstDepartureDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const DaysToDestination As String = "DaysToDestination"
        Public Const Instructions As String = "Instructions"
        Public Const ContainerGrossWeight As String = "ContainerGrossWeight"
        Public Const ContainerTareWeight As String = "ContainerTareWeight"
        ''' <summary>
        ''' Holds OrderID, the same spelling the OrderId filter property uses.
        ''' </summary>
        Public Const OrderId As String = "OrderID"
        Public Const OrderTypeId As String = "OrderTypeID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const InspectionDate As String = "InspectionDate"
        Public Const BookingRefNo As String = "BookingRefNo"
        Public Const Voyage As String = "Voyage"
        Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
        Public Const VesselCode As String = "VesselCode"
        Public Const VesselDescription As String = "VesselDescription"
        Public Const LoadPortCode As String = "LoadPortCode"
        Public Const LoadPortDescription As String = "LoadPortDescription"
        Public Const DestinationPortCode As String = "DestinationPortCode"
        Public Const DestinationPortDescription As String = "DestinationPortDescription"
        ''' <summary>
        ''' Holds PalletId with a lower-case d.
        ''' </summary>
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const NettWeight As String = "NettWeight"
        Public Const PayeLoadWeight As String = "PayeLoadWeight"
        Public Const ProductWeight As String = "ProductWeight"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const Quantity As String = "Quantity"
        Public Const Kgs As String = "Kgs"
        Public Const Weight As String = "Weight"
        Public Const PlantingCode As String = "PlantingCode"
        ''' <summary>
        ''' Holds SMUTCertNumber, the spelling both SELECT strings use.
        ''' </summary>
        Public Const SmutCertNumber As String = "SMUTCertNumber"
        Public Const TareWeight As String = "TareWeight"
        Public Const MarketerCode As String = "MarketerCode"
        Public Const MarketerDescription As String = "MarketerDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const MarketCode As String = "MarketCode"
        Public Const MarketDescription As String = "MarketDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const ExportPermitNumber As String = "ExportPermitNumber"
        ''' <summary>
        ''' Selects the same 47 columns in the same order as ListAsDataTable, but with bare column
        ''' names and no WHERE clause. The view keeps its dbo prefix in the FROM part.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, DespatchDate, ContainerNumber, SealNumber, EstDepartureDate, EstimatedArrivalDate, DaysToDestination, Instructions, ContainerGrossWeight, ContainerTareWeight, OrderID, OrderTypeID, OrderNumber, InspectionDate, BookingRefNo, Voyage, DeliveryDocketNumber, VesselCode, VesselDescription, LoadPortCode, LoadPortDescription, DestinationPortCode, DestinationPortDescription, PalletId, PalletNumber, ProductCode, ProductDescription, NettWeight, PayeLoadWeight, ProductWeight, PackedOnDate, Quantity, Kgs, Weight, PlantingCode, SMUTCertNumber, TareWeight, MarketerCode, MarketerDescription, SupplierCode, SupplierDescription, MarketCode, MarketDescription, ProduceCode, ProduceDescription, ExportPermitNumber FROM dbo.vw_DeclarationOfConformityBrasaza"
        ''' <summary>
        ''' Builds a new array on every call and fills it with the constants above. Each index
        ''' equals the matching ListAsDataTableColumnIndex value, so the array can name a column
        ''' found by position.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' In Visual Basic, 46 is the upper bound, not the length, so the array has 47 slots,
            ' indices 0 to 46. Adding a column needs a higher bound as well as a new assignment,
            ' or the new index is out of range.
            Dim a(46) As String

            ' Slot 0 is DespatchID, matching ListAsDataTableColumnIndex.DespatchId = 0.
            a(0) = DespatchId

            a(1) = DespatchRef

            a(2) = DespatchDate

            a(3) = ContainerNumber

            a(4) = SealNumber

            a(5) = EstDepartureDate

            a(6) = EstimatedArrivalDate

            a(7) = DaysToDestination

            a(8) = Instructions

            a(9) = ContainerGrossWeight

            a(10) = ContainerTareWeight

            a(11) = OrderId

            a(12) = OrderTypeId

            a(13) = OrderNumber

            a(14) = InspectionDate

            a(15) = BookingRefNo

            a(16) = Voyage

            a(17) = DeliveryDocketNumber

            a(18) = VesselCode

            a(19) = VesselDescription

            a(20) = LoadPortCode

            a(21) = LoadPortDescription

            a(22) = DestinationPortCode

            a(23) = DestinationPortDescription

            ' Slot 24 is PalletId, matching the enum value 24 and its 25th place in the SELECT
            ' lists.
            a(24) = PalletId

            a(25) = PalletNumber

            a(26) = ProductCode

            a(27) = ProductDescription

            a(28) = NettWeight

            a(29) = PayeLoadWeight

            a(30) = ProductWeight

            a(31) = PackedOnDate

            a(32) = Quantity

            a(33) = Kgs

            a(34) = Weight

            a(35) = PlantingCode

            ' Slot 36 holds SMUTCertNumber, matching ListAsDataTableColumnIndex.SmutCertNumber =
            ' 36.
            a(36) = SmutCertNumber

            a(37) = TareWeight

            a(38) = MarketerCode

            a(39) = MarketerDescription

            a(40) = SupplierCode

            a(41) = SupplierDescription

            a(42) = MarketCode

            a(43) = MarketDescription

            a(44) = ProduceCode

            a(45) = ProduceDescription

            ' The last slot, 46, matches the enum's highest value and fills the array with no
            ' empty entries.
            a(46) = ExportPermitNumber

            Return a
        End Function
    End Class
    ''' <summary>
    ''' Builds SQL from a fixed column list plus a WHERE clause derived from filterArgs. It runs the
    ''' SQL through the core data helpers with this instance's system arguments and transaction and
    ''' returns one DataTable. Its columns arrive in the order that ListAsDataTableColumnIndex
    ''' numbers.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' SortExpression and SortDirection stay empty throughout, so this method passes no sort
        ' expression to CreateCommand.
        Dim SortExpression As String = String.Empty
        Dim SortDirection As String = String.Empty
        ' Every column is qualified with dbo.vw_DeclarationOfConformityBrasaza. This order fixes
        ' the column positions: DespatchID is 0, PalletId is 24 and ExportPermitNumber is 46.
        Dim SqlList As String = "SELECT  dbo.vw_DeclarationOfConformityBrasaza.DespatchID, dbo.vw_DeclarationOfConformityBrasaza.DespatchRef, dbo.vw_DeclarationOfConformityBrasaza.DespatchDate, dbo.vw_DeclarationOfConformityBrasaza.ContainerNumber, dbo.vw_DeclarationOfConformityBrasaza.SealNumber, dbo.vw_DeclarationOfConformityBrasaza.EstDepartureDate, dbo.vw_DeclarationOfConformityBrasaza.EstimatedArrivalDate, dbo.vw_DeclarationOfConformityBrasaza.DaysToDestination, dbo.vw_DeclarationOfConformityBrasaza.Instructions, dbo.vw_DeclarationOfConformityBrasaza.ContainerGrossWeight, dbo.vw_DeclarationOfConformityBrasaza.ContainerTareWeight, dbo.vw_DeclarationOfConformityBrasaza.OrderID, dbo.vw_DeclarationOfConformityBrasaza.OrderTypeID, dbo.vw_DeclarationOfConformityBrasaza.OrderNumber, dbo.vw_DeclarationOfConformityBrasaza.InspectionDate, dbo.vw_DeclarationOfConformityBrasaza.BookingRefNo, dbo.vw_DeclarationOfConformityBrasaza.Voyage, dbo.vw_DeclarationOfConformityBrasaza.DeliveryDocketNumber, dbo.vw_DeclarationOfConformityBrasaza.VesselCode, dbo.vw_DeclarationOfConformityBrasaza.VesselDescription, dbo.vw_DeclarationOfConformityBrasaza.LoadPortCode, dbo.vw_DeclarationOfConformityBrasaza.LoadPortDescription, dbo.vw_DeclarationOfConformityBrasaza.DestinationPortCode, dbo.vw_DeclarationOfConformityBrasaza.DestinationPortDescription, dbo.vw_DeclarationOfConformityBrasaza.PalletId, dbo.vw_DeclarationOfConformityBrasaza.PalletNumber, dbo.vw_DeclarationOfConformityBrasaza.ProductCode, dbo.vw_DeclarationOfConformityBrasaza.ProductDescription, dbo.vw_DeclarationOfConformityBrasaza.NettWeight, dbo.vw_DeclarationOfConformityBrasaza.PayeLoadWeight, dbo.vw_DeclarationOfConformityBrasaza.ProductWeight, dbo.vw_DeclarationOfConformityBrasaza.PackedOnDate, dbo.vw_DeclarationOfConformityBrasaza.Quantity, dbo.vw_DeclarationOfConformityBrasaza.Kgs, dbo.vw_DeclarationOfConformityBrasaza.Weight, dbo.vw_DeclarationOfConformityBrasaza.PlantingCode, dbo.vw_DeclarationOfConformityBrasaza.SMUTCertNumber, dbo.vw_DeclarationOfConformityBrasaza.TareWeight, dbo.vw_DeclarationOfConformityBrasaza.MarketerCode, dbo.vw_DeclarationOfConformityBrasaza.MarketerDescription, dbo.vw_DeclarationOfConformityBrasaza.SupplierCode, dbo.vw_DeclarationOfConformityBrasaza.SupplierDescription, dbo.vw_DeclarationOfConformityBrasaza.MarketCode, dbo.vw_DeclarationOfConformityBrasaza.MarketDescription, dbo.vw_DeclarationOfConformityBrasaza.ProduceCode, dbo.vw_DeclarationOfConformityBrasaza.ProduceDescription, dbo.vw_DeclarationOfConformityBrasaza.ExportPermitNumber FROM dbo.vw_DeclarationOfConformityBrasaza"
        Dim WhereClause As String = String.Empty
        ' filterArgs is used twice: here to produce the WHERE text, and again below when the
        ' command is created. Both steps need the same filter object.
        WhereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command once ExecuteDataTable returns or throws. The
            ' DataTable goes back to the caller and is not disposed here.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SqlList, WhereClause, SortExpression, SortDirection)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Whatever fails while building or running the command, the caller receives a new
            ' System.Exception that carries only the original message text. Handlers above see
            ' that type, not the original exception's type.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores both arguments as given, with no checks. Every ListAsDataTable call on this instance
    ''' reuses them, so one instance is tied to one transaction for its lifetime.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
