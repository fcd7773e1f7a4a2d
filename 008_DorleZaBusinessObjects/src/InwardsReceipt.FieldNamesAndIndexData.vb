' Defines the InwardsReceipt filter arguments, column-name constants and a product-selection
' settings structure, plus a separate model for a paged index page. Each FilterArguments property
' reads its value with GetFilterValue, passing a typed fallback (0, "", False or Date.MinValue),
' and writes it with SetFilter, passing the matching DbType and a comparison operator. FieldNames
' keeps the column names in three places that must agree: the constants, the literal
' OpenRecordSelect query and the ToArray list. InwardsReceiptIndexData needs SetData to be called
' before PaginatedList is read, because the list wraps whatever query was stored last.
Imports System.ServiceModel
Imports DorleZa.BusinessObjects.PicksConsignmentFile
Imports Torvovia.Core
Imports Torvovia.Core.Helpers
Imports DorleZa.Interfaces
Imports Torvovia.CoolstoreMap
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class InwardsReceipt
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only the setter uses arithOperator; the getter ignores it. So
        ''' args.TransportCompanyId("&gt;") = 5 stores "TransportCompanyId &gt; 5", and a plain
        ''' assignment stores "= 5".
        ''' </summary>
        Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TransportCompanyId, 0)
            End Get
            Set(ByVal value As Integer)
                ' The DbType passed here sets the parameter type, so it must match the column's
                ' SQL type.
                SetFilter(TABLE_NAME, FieldNames.TransportCompanyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PickGangId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickGangId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickGangId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passing DbType.Decimal keeps the full precision of the cost instead of converting it to
        ''' a floating-point value.
        ''' </summary>
        Public Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TransportCost, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TransportCost, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The "" fallback means the getter returns an empty string, never Nothing, when no Comment
        ''' filter has been read back.
        ''' </summary>
        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, "")
            End Get
            Set(ByVal value As String)
                ' AnsiString sends the value as a non-Unicode string parameter; the same choice is
                ' made for LotNumber.
                SetFilter(TABLE_NAME, FieldNames.Comment, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property InwardsReceiptStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ShipmentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ShipmentId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ShipmentId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' When no value is stored, the Date.MinValue fallback comes back, so callers should treat
        ''' MinValue as "no harvest-date filter".
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Use this instead of the HarvestDate property when both a lower and an upper bound are
        ''' needed; SetDateRange gets both dates in one call, so no single operator has to be
        ''' chosen.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property LotNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.LotNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LotNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The column constant is spelled "MasterPurchaseOrderID". The filter is keyed by that
        ''' constant, not by the property name.
        ''' </summary>
        Public Property MasterPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MasterPurchaseOrderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.MasterPurchaseOrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The fallback is False, so a False result can come either from a stored False filter or
        ''' from the fallback.
        ''' </summary>
        Public Property Liquidated(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Liquidated, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Liquidated, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property LiquidatedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.LiquidatedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.LiquidatedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This works the same way as HarvestDateRangeSet, but on the LiquidatedDate column.
        ''' </summary>
        Public Sub LiquidatedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.LiquidatedDate, fromDate, toDate)
        End Sub

        Public Property IntendedRunTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.IntendedRunTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.IntendedRunTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PickTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments registers the default DeletedDate parameter before the caller
        ''' sets any property, so each instance starts with that condition already present.
        ''' </summary>
        Sub New()
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Adding or renaming a column means updating the constant, the OpenRecordSelect text and
    ''' ToArray together, because nothing here derives one from another.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id is an alias for InwardsReceiptId, so code can refer to the key as FieldNames.Id. It
        ''' is left out of ToArray so that the key appears there only once.
        ''' </summary>
        Public Const Id As String = FieldNames.InwardsReceiptId
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const SupplierId As String = "SupplierId"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const DestinationFacilityId As String = "DestinationFacilityId"
        Public Const Truck As String = "Truck"
        Public Const InwardsReceiptTypeId As String = "InwardsReceiptTypeId"
        Public Const Driver As String = "Driver"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const ImportedFromFile As String = "ImportedFromFile"
        Public Const ImportFileName As String = "ImportFileName"
        Public Const ChargeableFreight As String = "ChargeableFreight"
        Public Const EdiExported As String = "EdiExported"
        Public Const DestinationPort As String = "DestinationPort"
        ''' <summary>
        ''' The property is named Eta, but the column text is upper-case "ETA", matching the select
        ''' list.
        ''' </summary>
        Public Const Eta As String = "ETA"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const PickGangId As String = "PickGangId"
        Public Const TransportCost As String = "TransportCost"
        Public Const Comment As String = "Comment"
        Public Const InwardsReceiptStatusId As String = "InwardsReceiptStatusId"
        Public Const ShipmentId As String = "ShipmentId"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const LotNumber As String = "LotNumber"
        Public Const MasterPurchaseOrderId As String = "MasterPurchaseOrderID"
        Public Const Liquidated As String = "Liquidated"
        Public Const LiquidatedDate As String = "LiquidatedDate"
        Public Const IntendedRunTypeId As String = "IntendedRunTypeId"
        Public Const PickTypeId As String = "PickTypeId"

        ''' <summary>
        ''' Every fragment starts with a space and every column but the last ends with a comma, so
        ''' the joined text reads "... IntendedRunTypeId,  PickTypeId  FROM [dbo].[InwardsReceipt]".
        ''' The query has no WHERE clause, so any filtering has to be added elsewhere. Its 33
        ''' columns appear in the same order as in ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
                                                  " InwardsReceiptId, " & _
                                                  " SupplierId, " & _
                                                  " SourceFacilityId, " & _
                                                  " InwardsReceiptNumber, " & _
                                                  " DestinationFacilityId, " & _
                                                  " Truck, " & _
                                                  " InwardsReceiptTypeId, " & _
                                                  " Driver, " & _
                                                  " ReceiptedDate, " & _
                                                  " DeletedDate, " & _
                                                  " CreatedDateTime, " & _
                                                  " ConcurTimeStamp, " & _
                                                  " ExternalLoadNumber, " & _
                                                  " ExternalLoadRef, " & _
                                                  " ImportedFromFile, " & _
                                                  " ImportFileName, " & _
                                                  " ChargeableFreight, " & _
                                                  " EdiExported, " & _
                                                  " DestinationPort, " & _
                                                  " ETA, " & _
                                                  " TransportCompanyId, " & _
                                                  " PickGangId, " & _
                                                  " TransportCost, " & _
                                                  " Comment, " & _
                                                  " InwardsReceiptStatusId, " & _
                                                  " ShipmentId, " & _
                                                  " HarvestDate, " & _
                                                  " LotNumber, " & _
                                                  " MasterPurchaseOrderID, " & _
                                                  " Liquidated, " & _
                                                  " LiquidatedDate, " & _
                                                  " IntendedRunTypeId, " & _
                                                  " PickTypeId " & _
                                                  " FROM [dbo].[InwardsReceipt]"

        ''' <summary>
        ''' The array literal builds a new array on each call, so a caller can change the result
        ''' without affecting later callers. The 33 entries follow the OpenRecordSelect order.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {InwardsReceiptId, SupplierId, SourceFacilityId, InwardsReceiptNumber _
                    , DestinationFacilityId, Truck, InwardsReceiptTypeId, Driver, ReceiptedDate _
                    , DeletedDate, CreatedDateTime, ConcurTimeStamp, ExternalLoadNumber _
                    , ExternalLoadRef, ImportedFromFile, ImportFileName, ChargeableFreight _
                    , EdiExported, DestinationPort, Eta _
                    , TransportCompanyId, PickGangId, TransportCost _
                    , Comment, InwardsReceiptStatusId, ShipmentId, HarvestDate, LotNumber, MasterPurchaseOrderId, Liquidated, LiquidatedDate, IntendedRunTypeId, PickTypeId}
        End Function
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Because this is a Structure, assigning it copies every field. The InwardsReceipt field is a
    ''' class reference, though, so the copies still share one receipt object.
    ''' </summary>
    Public Structure ProductSelectConfig
        Public ClearOnCreate As Boolean
        Public PrintPalletCards As Boolean
        Public PrintLabels As Boolean
        Public PalletCardFormatId As Integer
        Public CustomerGroupId As Integer
        Public LabelTypeId As Integer
        ''' <summary>
        ''' The receipt that the selected products belong to. A default-initialized structure holds
        ''' Nothing here.
        ''' </summary>
        Public InwardsReceipt As InwardsReceipt
        Public PackDate As Date
        Public DeviceName As String
    End Structure
End Class

''' <summary>
''' Holds the query and page settings for an index page of receipts, along with filter values that
''' carry display attributes for form binding.
''' </summary>
Public Class InwardsReceiptIndexData
    Private _queryableItems As IQueryable(Of InwardsReceipt)

    ''' <summary>
    ''' Only the reference is stored; the query is neither copied nor run here.
    ''' </summary>
    Public Sub SetData(ByVal queryableItems As IQueryable(Of InwardsReceipt))
        _queryableItems = queryableItems
    End Sub

    ''' <summary>
    ''' A new PaginatedList is built on every read. For example, Page = Nothing and PageSize = 20
    ''' gives PaginatedList(items, 0, 20). If SetData was never called, Nothing is passed as the
    ''' source.
    ''' </summary>
    Public ReadOnly Property PaginatedList As PaginatedList(Of InwardsReceipt)
        Get
            Return New PaginatedList(Of InwardsReceipt)(_queryableItems, Page.GetValueOrDefault, PageSize)
        End Get
    End Property

    ''' <summary>
    ''' Page is nullable so that a missing page value can be told apart from an explicit one;
    ''' PaginatedList reduces Nothing to 0.
    ''' </summary>
    Public Property Page As Integer?
    ''' <summary>
    ''' This is a plain Integer, so it is 0 until something assigns it.
    ''' </summary>
    Public Property PageSize As Integer

    ''' <summary>
    ''' UIHint "CheckBox" asks the view framework to use its CheckBox template for this flag.
    ''' </summary>
    <DisplayName("Hide Deleted")>
    <UIHint("CheckBox")>
    Public Property HideDeleted As Boolean

    ''' <summary>
    ''' The Id filters are plain Integers, so 0 here means that no supplier has been chosen.
    ''' </summary>
    <DisplayName("Supplier")>
    Public Property SupplierId As Integer

    <DisplayName("Source Facility")>
    Public Property SourceFacilityId As Integer

    <DisplayName("Destination Facility")>
    Public Property DestinationFacilityId As Integer

    <DisplayName("Type")>
    Public Property InwardsReceiptTypeId As Integer

    ''' <summary>
    ''' A Date that was never assigned stays at Date.MinValue, the same "unset" value that the
    ''' FilterArguments date getters return.
    ''' </summary>
    <DisplayName("Receipted Date")>
    Public Property ReceiptedDate As Date

    <DisplayName("Transport Company")>
    Public Property TransportCompanyId As Integer

    <DisplayName("Status")>
    Public Property InwardsReceiptStatusId As Integer

    <DisplayName("Shipment")>
    Public Property ShipmentId As Integer

    <DisplayName("Master Purchase Order")>
    Public Property MasterPurchaseOrderId As Integer

    <DisplayName("Intended Run Type")>
    Public Property IntendedRunTypeId As Integer

    <DisplayName("Pick Type")>
    Public Property PickTypeId As Integer
End Class
