' Reads rows from the database view vw_ContainerLoadoutSheet into a DataTable, filtered by
' conditions the caller sets beforehand. A caller builds a FilterArguments, sets properties on it
' (each setter records a column, a DbType, a value and an operator), then passes it to
' ListAsDataTable on an instance built with system arguments and a transaction. ListAsDataTable
' turns those conditions into a WHERE clause and runs the query through Torvovia.Core.Data, always
' with the instance's stored arguments and transaction. FieldNames holds the column spellings that
' the filters, GetPropertysFieldName and the SELECT strings share, and ListAsDataTableColumnIndex
' gives the position of each of those columns in the returned table.
Imports Torvovia.Interfaces
Imports Torvovia.Core

<Runtime.Serialization.DataContract()> _
Public Class vw_ContainerLoadoutSheet


  ''' <summary>
  ''' Set only by the constructor and handed unchanged to every Torvovia.Core.Data call in
  ''' ListAsDataTable.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Passed with each command so that a query run from this instance takes part in whatever
  ''' transaction the caller supplied at construction.
  ''' </summary>
  Private mdbTransaction As System.Data.Common.DbTransaction

  ''' <summary>
  ''' Uses the runtime type, so a derived class reports its own name rather than
  ''' vw_ContainerLoadoutSheet.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function


  ''' <summary>
  ''' Equals the view name in the FROM clauses, and is the table key that every FilterArguments
  ''' property passes to GetFilterValue, SetFilter and SetDateRange.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_ContainerLoadoutSheet"

  Public ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Translates a member's name into the database column it stands for, by matching the name
  ''' against the property names of FilterArguments; for example a member named DespatchId gives
  ''' "DespatchID" and one named CutOff gives "CutOff". This lookup is needed because two column
  ''' spellings (OrderID, DespatchID) differ from the member names, so the member name cannot be
  ''' used directly. Any name not listed, including Comment and ContainerDepot, throws
  ''' NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As [String]
    Select Case m.Name

      Case "OrderId" : Return FieldNames.OrderId
      Case "OrderNumber" : Return FieldNames.OrderNumber
      Case "ContainerReleaseNo" : Return FieldNames.ContainerReleaseNo
      Case "ShippingCompanyName" : Return FieldNames.ShippingCompanyName
      Case "ContainerTypeDescription" : Return FieldNames.ContainerTypeDescription
      Case "VentSetting" : Return FieldNames.VentSetting
      Case "DocumentCutOff" : Return FieldNames.DocumentCutOff
      Case "CustomerDescription" : Return FieldNames.CustomerDescription
      Case "BookingRefNo" : Return FieldNames.BookingRefNo
      Case "VesselVoyage" : Return FieldNames.VesselVoyage
      Case "MarketDescription" : Return FieldNames.MarketDescription
      Case "TemperatureSetting" : Return FieldNames.TemperatureSetting
      Case "HumiditySetting" : Return FieldNames.HumiditySetting
      Case "CutOff" : Return FieldNames.CutOff
      Case "DespatchId" : Return FieldNames.DespatchId
      Case "ContainerNumber" : Return FieldNames.ContainerNumber
      Case "SealNumber" : Return FieldNames.SealNumber
      Case "TempRecorder1" : Return FieldNames.TempRecorder1
      Case "TempRecorder2" : Return FieldNames.TempRecorder2
      Case "BrandCode" : Return FieldNames.BrandCode
      Case "ProductSizeCode" : Return FieldNames.ProductSizeCode
      Case "HandlingUnitCode" : Return FieldNames.HandlingUnitCode
      Case "PalletQuantity" : Return FieldNames.PalletQuantity
      Case "MarketerDescription" : Return FieldNames.MarketerDescription
      Case "DestinationPort" : Return FieldNames.DestinationPort
      Case "FeederShipmentBookingRefNo" : Return FieldNames.FeederShipmentBookingRefNo
      Case "FeederShipmentShippingCompany" : Return FieldNames.FeederShipmentShippingCompany
      Case "FeederShipmentVesselName" : Return FieldNames.FeederShipmentVesselName
      Case "FeederShipmentVoyage" : Return FieldNames.FeederShipmentVoyage
      Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

  End Function


  ''' <summary>
  ''' Each property here stores one condition in the base class under TABLE_NAME and a FieldNames
  ''' column. The optional arithOperator picks the comparison: args.PalletQuantity = 10 records "=",
  ''' while args.PalletQuantity("&gt;") = 10 records "&gt;". Getters read back the stored value and
  ''' return a type default (0, "" or DateTime.MinValue) when nothing was set; the operator argument
  ''' plays no part in a read.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    <System.ComponentModel.DisplayName("False")> _
    <RadPropertyKey(TABLE_NAME, "OrderID")> _
    Public Property OrderId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no OrderID condition has been stored, so a stored value of 0 and no
        ' filter read back the same.
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Targets the same OrderID column and Int32 type as OrderId but takes a whole list of ids;
    ''' being write-only, the list cannot be read back through this class.
    ''' </summary>
    Public WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
      End Set
    End Property

    Public Property OrderNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ContainerReleaseNo(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ContainerReleaseNo, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ContainerReleaseNo, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ShippingCompanyName(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShippingCompanyName, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ShippingCompanyName, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ContainerTypeDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ContainerTypeDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ContainerTypeDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property VentSetting(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VentSetting, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.VentSetting, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property DocumentCutOff(Optional arithOperator As String = "=") As DateTime
      Get
        ' Nothing for a DateTime is DateTime.MinValue, which is what a caller gets when no
        ' DocumentCutOff condition exists.
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DocumentCutOff, Nothing)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.DocumentCutOff, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Records a from/to pair for DocumentCutOff through SetDateRange instead of a single value
    ''' with an operator; how the bounds are compared is decided by the base class.
    ''' </summary>
    Public Sub DocumentCutOffRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.DocumentCutOff, fromDate, toDate)
    End Sub

    Public Property CustomerDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property BookingRefNo(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BookingRefNo, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.BookingRefNo, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property VesselVoyage(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VesselVoyage, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.VesselVoyage, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property MarketDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.MarketDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Decimal columns use the 0D default and DbType.Decimal, so the parameter keeps its fractional
    ''' part instead of being sent as an integer.
    ''' </summary>
    Public Property TemperatureSetting(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TemperatureSetting, 0D)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.TemperatureSetting, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property HumiditySetting(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.HumiditySetting, 0D)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.HumiditySetting, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property CutOff(Optional arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CutOff, Nothing)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.CutOff, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Works like DocumentCutOffRangeSet but against the CutOff column.
    ''' </summary>
    Public Sub CutOffRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.CutOff, fromDate, toDate)
    End Sub

    <RadPropertyKey(TABLE_NAME, "DespatchID")> _
    <System.ComponentModel.DisplayName("False")> _
    Public Property DespatchId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
      End Get
      Set(value As Integer)
        ' Stored as Int32 under the column spelling "DespatchID", matching the RadPropertyKey
        ' attribute above.
        SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' List form of DespatchId, writing to the same DespatchID column; like OrderIds it has no
    ''' getter.
    ''' </summary>
    Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
      End Set
    End Property

    Public Property ContainerNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ContainerNumber, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ContainerNumber, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SealNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SealNumber, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SealNumber, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property TempRecorder1(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TempRecorder1, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.TempRecorder1, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property TempRecorder2(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TempRecorder2, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.TempRecorder2, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property BrandCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.BrandCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Integer column, so the default read back is 0 and the parameter is sent as Int32.
    ''' </summary>
    Public Property PalletQuantity(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletQuantity, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PalletQuantity, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property MarketerDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.MarketerDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DestinationPort(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationPort, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.DestinationPort, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The four FeederShipment properties each filter their own column as plain strings with an
    ''' empty-string default.
    ''' </summary>
    Public Property FeederShipmentBookingRefNo(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FeederShipmentBookingRefNo, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.FeederShipmentBookingRefNo, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property FeederShipmentShippingCompany(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FeederShipmentShippingCompany, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.FeederShipmentShippingCompany, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property FeederShipmentVesselName(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FeederShipmentVesselName, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.FeederShipmentVesselName, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property FeederShipmentVoyage(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FeederShipmentVoyage, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.FeederShipmentVoyage, DbType.String, value, arithOperator)
      End Set
    End Property

  End Class


  ''' <summary>
  ''' Column names as the view spells them; filters, GetPropertysFieldName and ToArray all read from
  ''' these constants, so renaming a column means changing it here and in both SELECT strings.
  ''' </summary>
  Public Class FieldNames
    Public Const OrderId As String = "OrderID"
    Public Const OrderNumber As String = "OrderNumber"
    Public Const ContainerReleaseNo As String = "ContainerReleaseNo"
    Public Const ShippingCompanyName As String = "ShippingCompanyName"
    Public Const ContainerTypeDescription As String = "ContainerTypeDescription"
    Public Const VentSetting As String = "VentSetting"
    Public Const DocumentCutOff As String = "DocumentCutOff"
    Public Const CustomerDescription As String = "CustomerDescription"
    Public Const BookingRefNo As String = "BookingRefNo"
    Public Const VesselVoyage As String = "VesselVoyage"
    Public Const MarketDescription As String = "MarketDescription"
    Public Const TemperatureSetting As String = "TemperatureSetting"
    Public Const HumiditySetting As String = "HumiditySetting"
    Public Const CutOff As String = "CutOff"
    Public Const DespatchId As String = "DespatchID"
    Public Const ContainerNumber As String = "ContainerNumber"
    Public Const SealNumber As String = "SealNumber"
    Public Const TempRecorder1 As String = "TempRecorder1"
    Public Const TempRecorder2 As String = "TempRecorder2"
    Public Const BrandCode As String = "BrandCode"
    Public Const ProductSizeCode As String = "ProductSizeCode"
    Public Const HandlingUnitCode As String = "HandlingUnitCode"
    Public Const PalletQuantity As String = "PalletQuantity"
    Public Const MarketerDescription As String = "MarketerDescription"
    Public Const DestinationPort As String = "DestinationPort"
    Public Const FeederShipmentBookingRefNo As String = "FeederShipmentBookingRefNo"
    Public Const FeederShipmentShippingCompany As String = "FeederShipmentShippingCompany"
    Public Const FeederShipmentVesselName As String = "FeederShipmentVesselName"
    Public Const FeederShipmentVoyage As String = "FeederShipmentVoyage"

    ''' <summary>
    ''' Lists the same 29 columns in the same order as ToArray and ListAsDataTableColumnIndex,
    ''' unqualified and without Comment or ContainerDepot.
    ''' </summary>
    Public Const OpenRecordSelect As String = _
        "SELECT  OrderID, OrderNumber, ContainerReleaseNo, ShippingCompanyName, ContainerTypeDescription, " _
      & "VentSetting, DocumentCutOff, CustomerDescription, BookingRefNo, VesselVoyage, MarketDescription, " _
      & "TemperatureSetting, HumiditySetting, CutOff, DespatchID, ContainerNumber, SealNumber, TempRecorder1, " _
      & "TempRecorder2, BrandCode, ProductSizeCode, HandlingUnitCode, PalletQuantity, MarketerDescription, " _
      & "DestinationPort, FeederShipmentBookingRefNo, FeederShipmentShippingCompany, FeederShipmentVesselName, " _
      & "FeederShipmentVoyage " _
      & "FROM dbo.vw_ContainerLoadoutSheet"

    ''' <summary>
    ''' Return an array of all the fields in this table
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function ToArray() As String()
      ' The order here matches ListAsDataTableColumnIndex, so
      ' ToArray()(ListAsDataTableColumnIndex.CutOff) is ToArray()(13), which is "CutOff"; adding a
      ' column means inserting it at the same position in both.
      Return New String() {OrderId, OrderNumber, ContainerReleaseNo, ShippingCompanyName, ContainerTypeDescription, _
                          VentSetting, DocumentCutOff, CustomerDescription, BookingRefNo, VesselVoyage, MarketDescription, _
                          TemperatureSetting, HumiditySetting, CutOff, DespatchId, ContainerNumber, SealNumber, TempRecorder1, _
                          TempRecorder2, BrandCode, ProductSizeCode, HandlingUnitCode, PalletQuantity, MarketerDescription, _
                          DestinationPort, FeederShipmentBookingRefNo, FeederShipmentShippingCompany, FeederShipmentVesselName, _
                          FeederShipmentVoyage}
    End Function

  End Class

  ''' <summary>
  ''' Members take the implicit values 0 to 28 in declaration order, matching the first 29 columns
  ''' of the SELECT in ListAsDataTable, so row(ListAsDataTableColumnIndex.DespatchId) reads column
  ''' 14, DespatchID. Comment and ContainerDepot come after these at positions 29 and 30 and have no
  ''' member here.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Integer
    OrderId
    OrderNumber
    ContainerReleaseNo
    ShippingCompanyName
    ContainerTypeDescription
    VentSetting
    DocumentCutOff
    CustomerDescription
    BookingRefNo
    VesselVoyage
    MarketDescription
    TemperatureSetting
    HumiditySetting
    CutOff
    DespatchId
    ContainerNumber
    SealNumber
    TempRecorder1
    TempRecorder2
    BrandCode
    ProductSizeCode
    HandlingUnitCode
    PalletQuantity
    MarketerDescription
    DestinationPort
    FeederShipmentBookingRefNo
    FeederShipmentShippingCompany
    FeederShipmentVesselName
    FeederShipmentVoyage
  End Enum

  ''' <summary>
  ''' Returns a Datatable using the filterArguments provided. 
  ''' </summary>
  ''' <param name="filterArgs">Must be of type Torvovia.SystemArguments.TableFilterArguments</param>
  ''' <returns></returns>
  ''' <remarks>
  ''' </remarks>
  Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    ' These two constants are passed positionally to CreateCommand and are fixed for every call,
    ' so the caller cannot pick a sort order or row limit.
    Const orderBy As String = ""
    Const selectTopNPercent As String = ""

    ' Qualifies every column with the view name and adds Comment and ContainerDepot after the 29
    ' shared columns; those two have no FieldNames constant or filter property, so they are
    ' returned but cannot be filtered through FilterArguments.
    Dim selectField As String = _
        "SELECT  dbo.vw_ContainerLoadoutSheet.OrderID, dbo.vw_ContainerLoadoutSheet.OrderNumber, " _
      & "dbo.vw_ContainerLoadoutSheet.ContainerReleaseNo, dbo.vw_ContainerLoadoutSheet.ShippingCompanyName, " _
      & "dbo.vw_ContainerLoadoutSheet.ContainerTypeDescription, dbo.vw_ContainerLoadoutSheet.VentSetting, " _
      & "dbo.vw_ContainerLoadoutSheet.DocumentCutOff, dbo.vw_ContainerLoadoutSheet.CustomerDescription, " _
      & "dbo.vw_ContainerLoadoutSheet.BookingRefNo, dbo.vw_ContainerLoadoutSheet.VesselVoyage, " _
      & "dbo.vw_ContainerLoadoutSheet.MarketDescription, dbo.vw_ContainerLoadoutSheet.TemperatureSetting, " _
      & "dbo.vw_ContainerLoadoutSheet.HumiditySetting, dbo.vw_ContainerLoadoutSheet.CutOff, " _
      & "dbo.vw_ContainerLoadoutSheet.DespatchID, dbo.vw_ContainerLoadoutSheet.ContainerNumber, " _
      & "dbo.vw_ContainerLoadoutSheet.SealNumber, dbo.vw_ContainerLoadoutSheet.TempRecorder1, " _
      & "dbo.vw_ContainerLoadoutSheet.TempRecorder2, dbo.vw_ContainerLoadoutSheet.BrandCode, " _
      & "dbo.vw_ContainerLoadoutSheet.ProductSizeCode, dbo.vw_ContainerLoadoutSheet.HandlingUnitCode, " _
      & "dbo.vw_ContainerLoadoutSheet.PalletQuantity, dbo.vw_ContainerLoadoutSheet.MarketerDescription, " _
      & "dbo.vw_ContainerLoadoutSheet.DestinationPort, dbo.vw_ContainerLoadoutSheet.FeederShipmentBookingRefNo, " _
      & "dbo.vw_ContainerLoadoutSheet.FeederShipmentShippingCompany, dbo.vw_ContainerLoadoutSheet.FeederShipmentVesselName, " _
      & "dbo.vw_ContainerLoadoutSheet.FeederShipmentVoyage, dbo.vw_ContainerLoadoutSheet.Comment, " _
      & "dbo.vw_ContainerLoadoutSheet.ContainerDepot " _
      & "FROM dbo.vw_ContainerLoadoutSheet"
    ' Built before the command from the conditions stored in filterArgs; filterArgs itself also
    ' goes to CreateCommand along with this text.
    Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Try
      Dim dtData As DataTable
      ' The Using block disposes the command once the DataTable has been filled, and the filled
      ' table stays usable after the command is gone.
      Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, _
              mdbTransaction, filterArgs, selectField, sWhere, orderBy, selectTopNPercent)
        ' Executes with the same system arguments and transaction that built the command, so the
        ' read runs inside the caller's transaction when one was supplied.
        dtData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
      End Using

      Return dtData

    Catch ex As Exception
      ' Callers receive a plain Exception holding only the original message; the original
      ' exception type and stack trace are not attached.
      Throw New Exception(ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' Both arguments are stored as given and used by every later ListAsDataTable call on this
  ''' instance; no check is made here on either of them.
  ''' </summary>
  Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

End Class
