' Reads rows from the vw_b2beAsnExport database view as a DataTable and supplies the column-name
' and filter helpers that this query uses. A caller creates the class with system arguments and a
' transaction, sets properties on a nested FilterArguments object, and passes that object to
' ListAsDataTable. ListAsDataTable turns the filter into a WHERE clause, wraps it with a fixed
' SELECT of all 39 view columns, and runs the command under the stored arguments and transaction.
' FieldNames holds the column-name constants, GetPropertysFieldName maps filter property names
' onto them, and ListAsDataTableColumnIndex gives each column's position in the SELECT. All of
' these must keep the same names and order when the view changes.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data
Imports System.Reflection
Imports Torvovia.Core.Data
Imports DorleZa.Models

''' <summary>
''' Wraps one database view for listing only. It holds no row data, only the system arguments and
''' transaction that every query from the instance reuses.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_b2beAsnExport
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable,
    ''' so every listing from this instance uses the same system arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Also passed to both CreateCommand and ExecuteDataTable, so the listing runs under the
    ''' transaction the caller gave the constructor rather than one created here.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Used as the table key in every SetFilter, GetFilterValue and SetDateRange call, and returned
    ''' by TableName. The two SELECT strings spell the view name out separately, so renaming the
    ''' view means editing those strings as well.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_b2beAsnExport"

    ''' <summary>
    ''' Maps a filter member to the view's column name using only its Name. For example, a member
    ''' named "AsnNumber" yields "ASNNumber" and "ShipToId" yields "ShipToID", because the view's
    ''' casing differs from the property names. Only the 39 single-value names are matched. The
    ''' list-valued DespatchIds, PalletTypeIds and OrderLineIds, and any other member, fall through
    ''' to Case Else and throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "SenderId"
                Return FieldNames.SenderId
            Case "ReceiverId"
                Return FieldNames.ReceiverId
            Case "AsnNumber"
                Return FieldNames.AsnNumber
            Case "DocumentVersion"
                Return FieldNames.DocumentVersion
            Case "DeliveryDate"
                Return FieldNames.DeliveryDate
            Case "DeliveryTime"
                Return FieldNames.DeliveryTime
            Case "DocumentDate"
                Return FieldNames.DocumentDate
            Case "DocumentTime"
                Return FieldNames.DocumentTime
            Case "DespatchDate"
                Return FieldNames.DespatchDate
            Case "DespatchTime"
                Return FieldNames.DespatchTime
            Case "PackType"
                Return FieldNames.PackType
            Case "SplitShipment"
                Return FieldNames.SplitShipment
            Case "TransportReference"
                Return FieldNames.TransportReference
            Case "PurchaseOrderNumber"
                Return FieldNames.PurchaseOrderNumber
            Case "PurchaseOrderDate"
                Return FieldNames.PurchaseOrderDate
            Case "DeliveryScheduleNumber"
                Return FieldNames.DeliveryScheduleNumber
            Case "ShipToId"
                Return FieldNames.ShipToId
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "PalletUnitCount"
                Return FieldNames.PalletUnitCount
            Case "ProductUnitCount"
                Return FieldNames.ProductUnitCount
            Case "NetWeight"
                Return FieldNames.NetWeight
            Case "GrossWeight"
                Return FieldNames.GrossWeight
            Case "SsccNumber"
                Return FieldNames.SsccNumber
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "LineNumber"
                Return FieldNames.LineNumber
            Case "ItemIdentifier"
                Return FieldNames.ItemIdentifier
            Case "BuyerItemNumber"
                Return FieldNames.BuyerItemNumber
            Case "QuantityDespatched"
                Return FieldNames.QuantityDespatched
            Case "ExpiryDate"
                Return FieldNames.ExpiryDate
            Case "BestBeforeDate"
                Return FieldNames.BestBeforeDate
            Case "BatchNumber"
                Return FieldNames.BatchNumber
            Case "SerialNumber"
                Return FieldNames.SerialNumber
            Case "PackSsccNumber"
                Return FieldNames.PackSsccNumber
            Case "HazardousGoodsRiskClassCode"
                Return FieldNames.HazardousGoodsRiskClassCode
            Case "UnadrClassificationCode"
                Return FieldNames.UnadrClassificationCode
            Case "PackingGroupRisk"
                Return FieldNames.PackingGroupRisk
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "PalletTypeId"
                Return FieldNames.PalletTypeId
            Case "OrderLineId"
                Return FieldNames.OrderLineId
            ' An unmapped member raises NotSupportedException with its name in the message, so
            ' callers never get back an empty or missing column name.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type's name. For this class that text equals TABLE_NAME, but for a
    ''' derived class it would be the derived class's name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Gives code that holds an instance the same constant the filter calls use.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Lists every view row that matches filterArgs. The WHERE text comes from
    ''' CreateWhereFromArrayList. The fixed column list and that clause go to CreateCommand together
    ''' with the column and dir strings, which stay empty here, so no caller-chosen column or
    ''' direction is passed from this method. The command then runs through ExecuteDataTable with
    ''' the stored system arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim whereClause As String
        Dim column As String = String.Empty
        Dim dir As String = String.Empty
        ' Columns are qualified with the view name and listed in the same order as
        ' FieldNames.ToArray and ListAsDataTableColumnIndex. A column added, removed or moved here
        ' must be changed in both of those, or the enum positions stop matching the SELECT.
        Dim selectSql As String = "SELECT  dbo.vw_b2beAsnExport.SenderID, dbo.vw_b2beAsnExport.ReceiverID, dbo.vw_b2beAsnExport.ASNNumber, " _
        & "dbo.vw_b2beAsnExport.DocumentVersion, dbo.vw_b2beAsnExport.DeliveryDate, dbo.vw_b2beAsnExport.DeliveryTime, " _
        & "dbo.vw_b2beAsnExport.DocumentDate, dbo.vw_b2beAsnExport.DocumentTime, dbo.vw_b2beAsnExport.DespatchDate, " _
        & "dbo.vw_b2beAsnExport.DespatchTime, dbo.vw_b2beAsnExport.PackType, dbo.vw_b2beAsnExport.SplitShipment, " _
        & "dbo.vw_b2beAsnExport.TransportReference, dbo.vw_b2beAsnExport.PurchaseOrderNumber, dbo.vw_b2beAsnExport.PurchaseOrderDate, " _
        & "dbo.vw_b2beAsnExport.DeliveryScheduleNumber, dbo.vw_b2beAsnExport.ShipToID, dbo.vw_b2beAsnExport.SupplierID, " _
        & "dbo.vw_b2beAsnExport.PalletUnitCount, dbo.vw_b2beAsnExport.ProductUnitCount, dbo.vw_b2beAsnExport.NetWeight, " _
        & "dbo.vw_b2beAsnExport.GrossWeight, dbo.vw_b2beAsnExport.SSCCNumber, dbo.vw_b2beAsnExport.PalletNumber, " _
        & "dbo.vw_b2beAsnExport.LineNumber, dbo.vw_b2beAsnExport.ItemIdentifier, dbo.vw_b2beAsnExport.BuyerItemNumber, " _
        & "dbo.vw_b2beAsnExport.QuantityDespatched, dbo.vw_b2beAsnExport.ExpiryDate, dbo.vw_b2beAsnExport.BestBeforeDate, " _
        & "dbo.vw_b2beAsnExport.BatchNumber, dbo.vw_b2beAsnExport.SerialNumber, dbo.vw_b2beAsnExport.PackSSCCNumber, " _
        & "dbo.vw_b2beAsnExport.HazardousGoodsRiskClassCode, dbo.vw_b2beAsnExport.UNADRClassificationCode, dbo.vw_b2beAsnExport.PackingGroupRisk, " _
        & "dbo.vw_b2beAsnExport.DespatchID, dbo.vw_b2beAsnExport.PalletTypeId, dbo.vw_b2beAsnExport.OrderLineID FROM dbo.vw_b2beAsnExport"
        ' The clause is built before the Try block, so an exception while composing it reaches the
        ' caller directly rather than passing through the handler below.
        whereClause = CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command as soon as ExecuteDataTable returns or throws,
            ' so the returned DataTable must not rely on the command staying alive.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSql, whereClause, column, dir)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores both values as given. ListAsDataTable is the only member that later reads them.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Typed filter builder for the view. Each setter records one condition through SetFilter with
    ''' the view name, the column, a DbType and a comparison operator. Each getter reads the value
    ''' back through GetFilterValue, passing a type-appropriate default: "" for text, 0 for Int32,
    ''' Decimal.Zero, 0.0, or Date.MinValue. The optional arithOperator defaults to "=", so plain
    ''' assignment sets an equality condition, while f.DespatchId("&gt;=") = 100 passes "&gt;="
    ''' instead. Which operators are accepted is up to SetFilter.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only SenderId carries the DisplayName and RadPropertyKey attributes. The key repeats the
        ''' view name and the column "SenderID" that the getter and setter use.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "SenderID")>
        Property SenderId(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SenderID", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SenderID", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property ReceiverId(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiverID", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ReceiverID", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is AsnNumber, but the column string is "ASNNumber". The casing must match
        ''' FieldNames.AsnNumber and the SELECT.
        ''' </summary>
        Property AsnNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ASNNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ASNNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DocumentVersion is sent as Int32, unlike the text fields around it, so its value reaches
        ''' SetFilter as a number rather than as a string.
        ''' </summary>
        Property DocumentVersion(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DocumentVersion", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DocumentVersion", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeliveryDate, DeliveryTime, DocumentDate, DocumentTime, DespatchDate and DespatchTime
        ''' are all typed String with DbType.AnsiString. Their values are therefore passed as
        ''' non-Unicode text, not as dates.
        ''' </summary>
        Property DeliveryDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryDate", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DeliveryDate", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property DeliveryTime(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryTime", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DeliveryTime", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property DocumentDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DocumentDate", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DocumentDate", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property DocumentTime(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DocumentTime", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DocumentTime", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property DespatchDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchDate", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchDate", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property DespatchTime(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchTime", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchTime", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackType and SplitShipment are Int32 filters with 0 as the default handed to
        ''' GetFilterValue.
        ''' </summary>
        Property PackType(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackType", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackType", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property SplitShipment(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SplitShipment", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SplitShipment", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property TransportReference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportReference", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TransportReference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property PurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PurchaseOrderNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PurchaseOrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PurchaseOrderDate is the only filter typed as Date and sent as DbType.DateTime.
        ''' Date.MinValue is the default its getter supplies.
        ''' </summary>
        Property PurchaseOrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "PurchaseOrderDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "PurchaseOrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range counterpart to the PurchaseOrderDate property. It hands both bounds to
        ''' SetDateRange for the same column. No other column in this class has a range setter.
        ''' </summary>
        Public Sub PurchaseOrderDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "PurchaseOrderDate", fromDate, toDate)
        End Sub

        Property DeliveryScheduleNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryScheduleNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DeliveryScheduleNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column string is "ShipToID", with an upper-case ID, as in FieldNames.ShipToId.
        ''' SupplierId below follows the same pattern.
        ''' </summary>
        Property ShipToId(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ShipToID", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ShipToID", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property SupplierId(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierID", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierID", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletUnitCount and ProductUnitCount are Int32 filters, so fractional counts cannot be
        ''' expressed through these properties.
        ''' </summary>
        Property PalletUnitCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletUnitCount", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletUnitCount", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property ProductUnitCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductUnitCount", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductUnitCount", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' NetWeight uses Decimal and DbType.Decimal, while GrossWeight below uses Double and
        ''' DbType.Double. When editing either weight, keep its DbType matched to its own property
        ''' type.
        ''' </summary>
        Property NetWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "NetWeight", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "NetWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property GrossWeight(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(TABLE_NAME, "GrossWeight", 0.0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, "GrossWeight", DbType.Double, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SsccNumber and PackSsccNumber address different columns, "SSCCNumber" and
        ''' "PackSSCCNumber". Setting one adds no condition on the other.
        ''' </summary>
        Property SsccNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SSCCNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SSCCNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' LineNumber is an Int32 filter, while PalletNumber above is text, even though both names
        ''' end in Number.
        ''' </summary>
        Property LineNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "LineNumber", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "LineNumber", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property ItemIdentifier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ItemIdentifier", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ItemIdentifier", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property BuyerItemNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BuyerItemNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BuyerItemNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' QuantityDespatched is Decimal with DbType.Decimal, matching NetWeight rather than
        ''' GrossWeight.
        ''' </summary>
        Property QuantityDespatched(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "QuantityDespatched", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "QuantityDespatched", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ExpiryDate and BestBeforeDate are text filters sent as AnsiString, not as Date like
        ''' PurchaseOrderDate.
        ''' </summary>
        Property ExpiryDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExpiryDate", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExpiryDate", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BestBeforeDate", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BestBeforeDate", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property BatchNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BatchNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BatchNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property SerialNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SerialNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SerialNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property PackSsccNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackSSCCNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackSSCCNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property HazardousGoodsRiskClassCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HazardousGoodsRiskClassCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HazardousGoodsRiskClassCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is UnadrClassificationCode, but the column string is
        ''' "UNADRClassificationCode". The same casing appears in FieldNames and the SELECT.
        ''' </summary>
        Property UnadrClassificationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "UNADRClassificationCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "UNADRClassificationCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property PackingGroupRisk(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackingGroupRisk", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackingGroupRisk", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value form of the DespatchID condition, read back with 0 as the default.
        ''' </summary>
        Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form that targets the same "DespatchID" column as DespatchId. It passes the whole
        ''' list to SetFilter, plus "DespatchIds" in both trailing arguments. It is WriteOnly, so
        ''' the list cannot be read back, and GetPropertysFieldName does not map this name.
        ''' </summary>
        WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' The column string is "PalletTypeId", with a lower-case d, unlike "DespatchID" and
        ''' "OrderLineID". Every string naming this column repeats that spelling.
        ''' </summary>
        Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form that targets the same "PalletTypeId" column as PalletTypeId, tagged
        ''' "PalletTypeIds" in both trailing SetFilter arguments. It is WriteOnly, like DespatchIds.
        ''' </summary>
        WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value form of the OrderLineID condition, read back with 0 as the default.
        ''' </summary>
        Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderLineID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form that targets the same "OrderLineID" column as OrderLineId, tagged
        ''' "OrderLineIds" in both trailing SetFilter arguments. It is WriteOnly and is not mapped
        ''' by GetPropertysFieldName.
        ''' </summary>
        WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names exactly as the view spells them, which can differ in casing from the property
    ''' names; for example, ShipToId holds "ShipToID". GetPropertysFieldName returns these
    ''' constants, and ToArray lists them.
    ''' </summary>
    Public Class FieldNames
        Public Const SenderId As String = "SenderID"
        Public Const ReceiverId As String = "ReceiverID"
        ''' <summary>
        ''' The upper-case "ASN" here must match the getter and setter strings in
        ''' FilterArguments.AsnNumber.
        ''' </summary>
        Public Const AsnNumber As String = "ASNNumber"
        Public Const DocumentVersion As String = "DocumentVersion"
        Public Const DeliveryDate As String = "DeliveryDate"
        Public Const DeliveryTime As String = "DeliveryTime"
        Public Const DocumentDate As String = "DocumentDate"
        Public Const DocumentTime As String = "DocumentTime"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const DespatchTime As String = "DespatchTime"
        Public Const PackType As String = "PackType"
        Public Const SplitShipment As String = "SplitShipment"
        Public Const TransportReference As String = "TransportReference"
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        Public Const PurchaseOrderDate As String = "PurchaseOrderDate"
        Public Const DeliveryScheduleNumber As String = "DeliveryScheduleNumber"
        Public Const ShipToId As String = "ShipToID"
        Public Const SupplierId As String = "SupplierID"
        Public Const PalletUnitCount As String = "PalletUnitCount"
        Public Const ProductUnitCount As String = "ProductUnitCount"
        Public Const NetWeight As String = "NetWeight"
        Public Const GrossWeight As String = "GrossWeight"
        ''' <summary>
        ''' Paired with PackSsccNumber below; the two constants name different columns.
        ''' </summary>
        Public Const SsccNumber As String = "SSCCNumber"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const LineNumber As String = "LineNumber"
        Public Const ItemIdentifier As String = "ItemIdentifier"
        Public Const BuyerItemNumber As String = "BuyerItemNumber"
        Public Const QuantityDespatched As String = "QuantityDespatched"
        Public Const ExpiryDate As String = "ExpiryDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const BatchNumber As String = "BatchNumber"
        Public Const SerialNumber As String = "SerialNumber"
        Public Const PackSsccNumber As String = "PackSSCCNumber"
        Public Const HazardousGoodsRiskClassCode As String = "HazardousGoodsRiskClassCode"
        ''' <summary>
        ''' Keeps the upper-case "UNADR" spelling used by the filter property and the SELECT.
        ''' </summary>
        Public Const UnadrClassificationCode As String = "UNADRClassificationCode"
        Public Const PackingGroupRisk As String = "PackingGroupRisk"
        Public Const DespatchId As String = "DespatchID"
        ''' <summary>
        ''' The lower-case d is deliberate to match the view column. Changing it here alone would
        ''' break the mapping from GetPropertysFieldName.
        ''' </summary>
        Public Const PalletTypeId As String = "PalletTypeId"
        ''' <summary>
        ''' Last of the 39 column constants, matching the final column of both SELECT strings and
        ''' index 38 of ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OrderLineId As String = "OrderLineID"
        '## Custom Code Start: Defaults
        '## Custom Code End: Defaults
        Public Const OpenRecordSelect As String = "SELECT  SenderID, ReceiverID, ASNNumber, DocumentVersion, " _
        & "DeliveryDate, DeliveryTime, DocumentDate, DocumentTime, DespatchDate, DespatchTime, PackType, SplitShipment, " _
        & "TransportReference, PurchaseOrderNumber, PurchaseOrderDate, DeliveryScheduleNumber, ShipToID, " _
        & "SupplierID, PalletUnitCount, ProductUnitCount, NetWeight, GrossWeight, SSCCNumber, PalletNumber, " _
        & "LineNumber, ItemIdentifier, BuyerItemNumber, QuantityDespatched, ExpiryDate, BestBeforeDate, BatchNumber, " _
        & "SerialNumber, PackSSCCNumber, HazardousGoodsRiskClassCode, UNADRClassificationCode, PackingGroupRisk, " _
        & "DespatchID, PalletTypeId, OrderLineID FROM dbo.vw_b2beAsnExport"
        ''' <summary>
        ''' Returns the 39 column names in the same order as both SELECT strings and
        ''' ListAsDataTableColumnIndex, so element i names the i-th selected column. A new array is
        ''' built on every call, so a caller may change its copy without affecting later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {SenderId, ReceiverId, AsnNumber, DocumentVersion, DeliveryDate, DeliveryTime, DocumentDate, DocumentTime, DespatchDate, DespatchTime, vw_b2beAsnExport.FieldNames.PackType, SplitShipment, TransportReference, PurchaseOrderNumber, PurchaseOrderDate, DeliveryScheduleNumber, ShipToId, SupplierId, PalletUnitCount, ProductUnitCount, NetWeight, GrossWeight, SsccNumber, PalletNumber, LineNumber, ItemIdentifier, BuyerItemNumber, QuantityDespatched, ExpiryDate, BestBeforeDate, BatchNumber, SerialNumber, PackSsccNumber, HazardousGoodsRiskClassCode, UnadrClassificationCode, PackingGroupRisk, DespatchId, PalletTypeId, OrderLineId}
            '## Custom Code Start: ToArray
            '## Custom Code End: ToArray
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the ListAsDataTable SELECT. For example, GrossWeight
    ''' is the 22nd column listed, so its value is 21, and OrderLineId, the last of 39, is 38.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Starts at 0 to match the first selected column, SenderID.
        ''' </summary>
        SenderId = 0
        ReceiverId = 1
        AsnNumber = 2
        DocumentVersion = 3
        DeliveryDate = 4
        DeliveryTime = 5
        DocumentDate = 6
        DocumentTime = 7
        DespatchDate = 8
        DespatchTime = 9
        PackType = 10
        SplitShipment = 11
        TransportReference = 12
        PurchaseOrderNumber = 13
        ''' <summary>
        ''' PurchaseOrderDate sits at 14, between PurchaseOrderNumber and DeliveryScheduleNumber,
        ''' exactly as in the SELECT and ToArray.
        ''' </summary>
        PurchaseOrderDate = 14
        DeliveryScheduleNumber = 15
        ShipToId = 16
        SupplierId = 17
        PalletUnitCount = 18
        ProductUnitCount = 19
        ''' <summary>
        ''' NetWeight at 20 and GrossWeight at 21 follow the SELECT order, even though the two
        ''' columns differ in .NET type.
        ''' </summary>
        NetWeight = 20
        GrossWeight = 21
        SsccNumber = 22
        PalletNumber = 23
        LineNumber = 24
        ItemIdentifier = 25
        BuyerItemNumber = 26
        QuantityDespatched = 27
        ExpiryDate = 28
        BestBeforeDate = 29
        BatchNumber = 30
        SerialNumber = 31
        ''' <summary>
        ''' PackSsccNumber at 32 is a separate position from SsccNumber at 22; the two columns are
        ''' not adjacent.
        ''' </summary>
        PackSsccNumber = 32
        HazardousGoodsRiskClassCode = 33
        UnadrClassificationCode = 34
        PackingGroupRisk = 35
        ''' <summary>
        ''' The three ID columns that also have list filters end the list at 36, 37 and 38. A column
        ''' appended after OrderLineID would take 39 here and must also be appended to the SELECT
        ''' strings and ToArray.
        ''' </summary>
        DespatchId = 36
        PalletTypeId = 37
        OrderLineId = 38
    End Enum
End Class
