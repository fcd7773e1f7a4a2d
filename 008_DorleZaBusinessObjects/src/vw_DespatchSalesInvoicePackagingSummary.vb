Option Explicit On
Option Strict On

Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Data access for the view named in TABLE_NAME. It holds the system arguments and transaction it
''' is given and reads filtered rows as a DataTable. It never writes to the view.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class vw_DespatchSalesInvoicePackagingSummary

#Region " Constants "

    '---------------------
    ' CONSTANTS
    '---------------------
    Public Const TABLE_NAME As String = "vw_DespatchSalesInvoicePackagingSummary"

    ''' <summary>
    ''' Exact column names in the view. Several differ from the property names only in case:
    ''' DespatchID, OrderID, OrderTypeID, PONumber, GSTApplicable and GSTApplicableProduct. Keep
    ''' these constants, the Case labels in GetPropertysFieldName and the column strings in
    ''' FilterArguments spelled the same. A mismatch means a filter names a column the view does not
    ''' have.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const PalletSpaces As String = "PalletSpaces"
        Public Const OrderId As String = "OrderID"
        Public Const OrderTypeId As String = "OrderTypeID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const SourceFacilityCode As String = "SourceFacilityCode"
        Public Const SourceFacilityDestination As String = "SourceFacilityDestination"
        Public Const SourceStreetNo As String = "SourceStreetNo"
        Public Const SourceRoad As String = "SourceRoad"
        Public Const SourceSuburb As String = "SourceSuburb"
        Public Const SourceCity As String = "SourceCity"
        Public Const SourceCountry As String = "SourceCountry"
        Public Const SourcePostCode As String = "SourcePostCode"
        Public Const DestinationCode As String = "DestinationCode"
        Public Const DestinationDescription As String = "DestinationDescription"
        Public Const DestinationStreetNo As String = "DestinationStreetNo"
        Public Const DestinationRoad As String = "DestinationRoad"
        Public Const DestinationSuburb As String = "DestinationSuburb"
        Public Const DestinationCity As String = "DestinationCity"
        Public Const DestinationCountry As String = "DestinationCountry"
        Public Const DestinationPostCode As String = "DestinationPostCode"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const PackQuantity As String = "PackQuantity"
        Public Const Quantity As String = "Quantity"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const TotalPrice As String = "TotalPrice"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const GstRegistrationNo As String = "GstRegistrationNo"
        Public Const CustomerGroupCode As String = "CustomerGroupCode"
        Public Const PalletCount As String = "PalletCount"
        Public Const ChepDocketNumber As String = "ChepDocketNumber"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const GstApplicableProduct As String = "GSTApplicableProduct"
        Public Const Exported As String = "Exported"
        Public Const SalesInvioceId As String = "SalesInvioceId"
        Public Const SalesInvoiceDate As String = "SalesInvoiceDate"
        Public Const InvoiceEmailed As String = "InvoiceEmailed"
        Public Const PrimaryDespatch As String = "PrimaryDespatch"

        ''' <summary>
        ''' Unqualified SELECT over the same 46 columns, in the same order as ToArray and
        ''' ListAsDataTableColumnIndex. It has no WHERE clause of its own.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, OrderID, OrderTypeID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDestination, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, CustomerProductNumber, CustomerProductDescription, PackQuantity, Quantity, UnitPrice, TotalPrice, VendorNumber, TransportCompanyCode, TransportCompanyDescription, GstRegistrationNo, CustomerGroupCode, PalletCount, ChepDocketNumber, GSTApplicable, FruitPerPack, GSTApplicableProduct, Exported, SalesInvioceId, SalesInvoiceDate, InvoiceEmailed, PrimaryDespatch FROM dbo.vw_DespatchSalesInvoicePackagingSummary"

        ''' <summary>
        ''' Builds a new array on every call, so a caller can change or sort the result without
        ''' affecting other callers. The order must stay aligned with ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
            {
                DespatchId,
                DespatchRef,
                DespatchDate,
                EstimatedArrivalDate,
                PalletSpaces,
                OrderId,
                OrderTypeId,
                OrderNumber,
                PoNumber,
                SourceFacilityCode,
                SourceFacilityDestination,
                SourceStreetNo,
                SourceRoad,
                SourceSuburb,
                SourceCity,
                SourceCountry,
                SourcePostCode,
                DestinationCode,
                DestinationDescription,
                DestinationStreetNo,
                DestinationRoad,
                DestinationSuburb,
                DestinationCity,
                DestinationCountry,
                DestinationPostCode,
                CustomerProductNumber,
                CustomerProductDescription,
                PackQuantity,
                Quantity,
                UnitPrice,
                TotalPrice,
                VendorNumber,
                TransportCompanyCode,
                TransportCompanyDescription,
                GstRegistrationNo,
                CustomerGroupCode,
                PalletCount,
                ChepDocketNumber,
                GstApplicable,
                FruitPerPack,
                GstApplicableProduct,
                Exported,
                SalesInvioceId,
                SalesInvoiceDate,
                InvoiceEmailed,
                PrimaryDespatch
            }
        End Function
    End Class

    ''' <summary>
    ''' Maps a property's member name to the view column used in filter expressions. Most names map
    ''' to themselves. Only the casing differences listed in FieldNames need a different return
    ''' value. A member that is Nothing fails on m.Name before any matching takes place.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "DespatchId"
                ' Property DespatchId maps to column DespatchID. Returning the property name here
                ' would give a column name that differs in case from the view.
                Return "DespatchID"
            Case "DespatchRef"
                Return "DespatchRef"
            Case "DespatchDate"
                Return "DespatchDate"
            Case "EstimatedArrivalDate"
                Return "EstimatedArrivalDate"
            Case "PalletSpaces"
                Return "PalletSpaces"
            Case "OrderId"
                Return "OrderID"
            Case "OrderTypeId"
                Return "OrderTypeID"
            Case "OrderNumber"
                Return "OrderNumber"
            Case "PoNumber"
                ' Property PoNumber maps to column PONumber, with both leading letters upper case.
                Return "PONumber"
            Case "SourceFacilityCode"
                Return "SourceFacilityCode"
            Case "SourceFacilityDestination"
                Return "SourceFacilityDestination"
            Case "SourceStreetNo"
                Return "SourceStreetNo"
            Case "SourceRoad"
                Return "SourceRoad"
            Case "SourceSuburb"
                Return "SourceSuburb"
            Case "SourceCity"
                Return "SourceCity"
            Case "SourceCountry"
                Return "SourceCountry"
            Case "SourcePostCode"
                Return "SourcePostCode"
            Case "DestinationCode"
                Return "DestinationCode"
            Case "DestinationDescription"
                Return "DestinationDescription"
            Case "DestinationStreetNo"
                Return "DestinationStreetNo"
            Case "DestinationRoad"
                Return "DestinationRoad"
            Case "DestinationSuburb"
                Return "DestinationSuburb"
            Case "DestinationCity"
                Return "DestinationCity"
            Case "DestinationCountry"
                Return "DestinationCountry"
            Case "DestinationPostCode"
                Return "DestinationPostCode"
            Case "CustomerProductNumber"
                Return "CustomerProductNumber"
            Case "CustomerProductDescription"
                Return "CustomerProductDescription"
            Case "PackQuantity"
                Return "PackQuantity"
            Case "Quantity"
                Return "Quantity"
            Case "UnitPrice"
                Return "UnitPrice"
            Case "TotalPrice"
                Return "TotalPrice"
            Case "VendorNumber"
                Return "VendorNumber"
            Case "TransportCompanyCode"
                Return "TransportCompanyCode"
            Case "TransportCompanyDescription"
                Return "TransportCompanyDescription"
            Case "GstRegistrationNo"
                Return "GstRegistrationNo"
            Case "CustomerGroupCode"
                Return "CustomerGroupCode"
            Case "PalletCount"
                Return "PalletCount"
            Case "ChepDocketNumber"
                Return "ChepDocketNumber"
            Case "GstApplicable"
                ' Property GstApplicable maps to column GSTApplicable. The same casing rule
                ' applies to GstApplicableProduct below.
                Return "GSTApplicable"
            Case "FruitPerPack"
                Return "FruitPerPack"
            Case "GstApplicableProduct"
                Return "GSTApplicableProduct"
            Case "Exported"
                Return "Exported"
            ' SalesInvioceId keeps the same spelling in the property, the constant, this label and
            ' the view column. Renaming any one of them on its own breaks the mapping.
            Case "SalesInvioceId"
                Return "SalesInvioceId"
            Case "SalesInvoiceDate"
                Return "SalesInvoiceDate"
            Case "InvoiceEmailed"
                Return "InvoiceEmailed"
            Case "PrimaryDespatch"
                Return "PrimaryDespatch"
            Case Else
                ' Any member without a Case label cannot be used in a filter expression, and the
                ' caller gets NotSupportedException with the property name in the message. A
                ' property added to the view stays unusable in filter expressions until it gets a
                ' Case here.
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Typed filter arguments for this view. Each property stores its filter under TABLE_NAME and
    ''' the view's column name. It also passes a DbType that matches the property's .NET type, so a
    ''' filter value and its parameter type always agree. Any new column needs its property to use
    ''' the same column spelling as FieldNames.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_DespatchSalesInvoicePackagingSummary", "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Only this getter passes an explicit third argument of 0 to GetFilterValue. The
                ' other getters use the two-argument form.
                Return GetFilterValue(Of Integer)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DespatchID", 0)
            End Get
            Set(value As Integer)
                ' The value is sent as DbType.Int32 with the operator given, which is "=" when the
                ' caller omits it.
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the DespatchID filter. It targets the same column as DespatchId but passes
        ''' its own property name twice as the last two arguments. It is write-only, so a list
        ''' filter cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' An empty or Nothing list is passed to SetFilter unchanged. Nothing here checks
                ' it.
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")

            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DespatchRef")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DespatchDate")
            End Get
            Set(value As Date)
                ' Date values are sent as DbType.DateTime, so the time part of the Date goes with
                ' the filter value. An equality filter with a date that carries a time only
                ' matches that exact moment.
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from and to range on DespatchDate through SetDateRange. The arguments pass
        ''' through in this order, and nothing here checks that fromDate is not after toDate.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "EstimatedArrivalDate")
            End Get
            Set(value As Date)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range rule as DespatchDateRangeSet, applied to EstimatedArrivalDate.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "PalletSpaces")
            End Get
            Set(value As Decimal)
                ' Decimal columns are sent as DbType.Decimal. The same pairing applies to
                ' Quantity, UnitPrice and TotalPrice below.
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "PalletSpaces", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "OrderID")
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the OrderID filter. It follows the same pattern as DespatchIds: same
        ''' column, own property name as the last two arguments, write-only.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")

            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "OrderTypeID")
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the OrderTypeID filter, following the same pattern as DespatchIds.
        ''' </summary>
        Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")

            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "OrderNumber")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "PONumber")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "PONumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceFacilityCode")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceFacilityCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property SourceFacilityDestination(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceFacilityDestination")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceFacilityDestination", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceStreetNo")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceStreetNo", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceRoad")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceRoad", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceSuburb")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceSuburb", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceCity")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceCity", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceCountry")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourceCountry", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourcePostCode")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SourcePostCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property DestinationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationCode")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property DestinationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationDescription")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationStreetNo")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationStreetNo", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationRoad")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationRoad", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationSuburb")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationSuburb", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationCity")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationCity", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationCountry")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationCountry", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationPostCode")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "DestinationPostCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "CustomerProductNumber")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "CustomerProductNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "CustomerProductDescription")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "CustomerProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "PackQuantity")
            End Get
            Set(value As Integer)
                ' PackQuantity is an Integer filter sent as DbType.Int32. Quantity below is
                ' Decimal, so the two are not interchangeable as filter values.
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "PackQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "Quantity")
            End Get
            Set(value As Decimal)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "UnitPrice")
            End Get
            Set(value As Decimal)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "UnitPrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property TotalPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "TotalPrice")
            End Get
            Set(value As Decimal)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "TotalPrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "VendorNumber")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "VendorNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "TransportCompanyCode")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "TransportCompanyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "TransportCompanyDescription")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "TransportCompanyDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "GstRegistrationNo")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "GstRegistrationNo", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "CustomerGroupCode")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "CustomerGroupCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property PalletCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "PalletCount")
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "PalletCount", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property ChepDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "ChepDocketNumber")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "ChepDocketNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "GSTApplicable")
            End Get
            Set(value As Boolean)
                ' Boolean filters are sent as DbType.Boolean. The getter returns a Boolean, so it
                ' gives no separate signal for a filter that was never set. The same holds for
                ' GSTApplicableProduct, Exported, InvoiceEmailed and PrimaryDespatch.
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "FruitPerPack")
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property GstApplicableProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "GSTApplicableProduct")
            End Get
            Set(value As Boolean)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "GSTApplicableProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "Exported")
            End Get
            Set(value As Boolean)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property SalesInvioceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SalesInvioceId")
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SalesInvioceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the SalesInvioceId filter, following the same pattern as DespatchIds. The
        ''' spelling must match the view column.
        ''' </summary>
        Public WriteOnly Property SalesInvioceIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SalesInvioceId", DbType.Int32, value, arithOperator, "SalesInvioceIds", "SalesInvioceIds")

            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property SalesInvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SalesInvoiceDate")
            End Get
            Set(value As Date)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SalesInvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range rule as DespatchDateRangeSet, applied to SalesInvoiceDate.
        ''' </summary>
        Public Sub SalesInvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "SalesInvoiceDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property InvoiceEmailed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "InvoiceEmailed")
            End Get
            Set(value As Boolean)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "InvoiceEmailed", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set or Get an equal to filter value
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that you wish to use. These can be found in the ArithmeticOperator</param>
        Public Property PrimaryDespatch(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "PrimaryDespatch")
            End Get
            Set(value As Boolean)
                SetFilter(vw_DespatchSalesInvoicePackagingSummary.TABLE_NAME, "PrimaryDespatch", DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region " Members "

    ''' <summary>
    ''' Passed unchanged to CreateCommand and ExecuteDataTable on every query. It is set only by the
    ''' constructor, and nothing here checks it for Nothing.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed with every command so that queries run inside the caller's transaction when one is
    ''' given. This class never commits, rolls back or disposes it, so ownership stays with the
    ''' caller.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction


#End Region

#Region " Properties "

    ''' <summary>
    ''' Get the table name
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' Same value as the constant TABLE_NAME. Every filter in FilterArguments uses it as
            ' its table key.
            Return TABLE_NAME
        End Get
    End Property


#End Region

#Region " columns "
    ''' <summary>
    ''' Zero-based column positions in the DataTable from ListAsDataTable. They follow the SELECT
    ''' order in that method, which also matches OpenRecordSelect and FieldNames.ToArray. There are
    ''' 46 columns, 0 to 45. For example, SalesInvioceId = 42 is the 43rd column. Inserting a column
    ''' in the SELECT shifts every later index, so this enum must be renumbered in step.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId = 0
        DespatchRef = 1
        DespatchDate = 2
        EstimatedArrivalDate = 3
        PalletSpaces = 4
        OrderId = 5
        OrderTypeId = 6
        OrderNumber = 7
        PoNumber = 8
        SourceFacilityCode = 9
        SourceFacilityDestination = 10
        SourceStreetNo = 11
        SourceRoad = 12
        SourceSuburb = 13
        SourceCity = 14
        SourceCountry = 15
        SourcePostCode = 16
        DestinationCode = 17
        DestinationDescription = 18
        DestinationStreetNo = 19
        DestinationRoad = 20
        DestinationSuburb = 21
        DestinationCity = 22
        DestinationCountry = 23
        DestinationPostCode = 24
        CustomerProductNumber = 25
        CustomerProductDescription = 26
        PackQuantity = 27
        Quantity = 28
        UnitPrice = 29
        TotalPrice = 30
        VendorNumber = 31
        TransportCompanyCode = 32
        TransportCompanyDescription = 33
        GstRegistrationNo = 34
        CustomerGroupCode = 35
        PalletCount = 36
        ChepDocketNumber = 37
        GstApplicable = 38
        FruitPerPack = 39
        GstApplicableProduct = 40
        Exported = 41
        SalesInvioceId = 42
        SalesInvoiceDate = 43
        InvoiceEmailed = 44
        PrimaryDespatch = 45
    End Enum
#End Region

#Region "data table methods"
    ''' <summary>
    ''' List the records in a datatable 
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' Each call builds the statement again, so nothing carries over between calls apart from
        ' what filterArgs holds.
        Dim sql As String
        Dim where As String
        ' Both orderby and groupby stay empty, so this method asks for no ordering or grouping.
        ' Callers that need a row order must sort the returned table themselves.
        Dim orderby As String = String.Empty
        Dim groupby As String = String.Empty

        ' build SELECT statement
        sql = "SELECT  dbo.vw_DespatchSalesInvoicePackagingSummary.DespatchID, dbo.vw_DespatchSalesInvoicePackagingSummary.DespatchRef, dbo.vw_DespatchSalesInvoicePackagingSummary.DespatchDate, dbo.vw_DespatchSalesInvoicePackagingSummary.EstimatedArrivalDate, dbo.vw_DespatchSalesInvoicePackagingSummary.PalletSpaces, dbo.vw_DespatchSalesInvoicePackagingSummary.OrderID, dbo.vw_DespatchSalesInvoicePackagingSummary.OrderTypeID, dbo.vw_DespatchSalesInvoicePackagingSummary.OrderNumber, dbo.vw_DespatchSalesInvoicePackagingSummary.PONumber, dbo.vw_DespatchSalesInvoicePackagingSummary.SourceFacilityCode, dbo.vw_DespatchSalesInvoicePackagingSummary.SourceFacilityDestination, dbo.vw_DespatchSalesInvoicePackagingSummary.SourceStreetNo, dbo.vw_DespatchSalesInvoicePackagingSummary.SourceRoad, dbo.vw_DespatchSalesInvoicePackagingSummary.SourceSuburb, dbo.vw_DespatchSalesInvoicePackagingSummary.SourceCity, dbo.vw_DespatchSalesInvoicePackagingSummary.SourceCountry, dbo.vw_DespatchSalesInvoicePackagingSummary.SourcePostCode, dbo.vw_DespatchSalesInvoicePackagingSummary.DestinationCode, dbo.vw_DespatchSalesInvoicePackagingSummary.DestinationDescription, dbo.vw_DespatchSalesInvoicePackagingSummary.DestinationStreetNo, dbo.vw_DespatchSalesInvoicePackagingSummary.DestinationRoad, dbo.vw_DespatchSalesInvoicePackagingSummary.DestinationSuburb, dbo.vw_DespatchSalesInvoicePackagingSummary.DestinationCity, dbo.vw_DespatchSalesInvoicePackagingSummary.DestinationCountry, dbo.vw_DespatchSalesInvoicePackagingSummary.DestinationPostCode, dbo.vw_DespatchSalesInvoicePackagingSummary.CustomerProductNumber, dbo.vw_DespatchSalesInvoicePackagingSummary.CustomerProductDescription, dbo.vw_DespatchSalesInvoicePackagingSummary.PackQuantity, dbo.vw_DespatchSalesInvoicePackagingSummary.Quantity, dbo.vw_DespatchSalesInvoicePackagingSummary.UnitPrice, dbo.vw_DespatchSalesInvoicePackagingSummary.TotalPrice, dbo.vw_DespatchSalesInvoicePackagingSummary.VendorNumber, dbo.vw_DespatchSalesInvoicePackagingSummary.TransportCompanyCode, dbo.vw_DespatchSalesInvoicePackagingSummary.TransportCompanyDescription, dbo.vw_DespatchSalesInvoicePackagingSummary.GstRegistrationNo, dbo.vw_DespatchSalesInvoicePackagingSummary.CustomerGroupCode, dbo.vw_DespatchSalesInvoicePackagingSummary.PalletCount, dbo.vw_DespatchSalesInvoicePackagingSummary.ChepDocketNumber, dbo.vw_DespatchSalesInvoicePackagingSummary.GSTApplicable, dbo.vw_DespatchSalesInvoicePackagingSummary.FruitPerPack, dbo.vw_DespatchSalesInvoicePackagingSummary.GSTApplicableProduct, dbo.vw_DespatchSalesInvoicePackagingSummary.Exported, dbo.vw_DespatchSalesInvoicePackagingSummary.SalesInvioceId, dbo.vw_DespatchSalesInvoicePackagingSummary.SalesInvoiceDate, dbo.vw_DespatchSalesInvoicePackagingSummary.InvoiceEmailed, dbo.vw_DespatchSalesInvoicePackagingSummary.PrimaryDespatch FROM dbo.vw_DespatchSalesInvoicePackagingSummary"

        ' The WHERE text is built from every filter set on filterArgs before the command exists. A
        ' filterArgs with no filters set gives the text CreateWhereFromArrayList returns for that
        ' case, and the rows are limited only by it.
        where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The SQL text, WHERE fragment and filter arguments all go to CreateCommand together.
            ' The WHERE text and the parameters it refers to both come from the same filterArgs,
            ' so pass the same instance to both calls. The Using block disposes the command even
            ' when Return runs inside it. The returned DataTable is still usable afterwards.
            Using cmmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, orderby, groupby)
                ' The same system arguments and transaction go to execution as to command
                ' creation, so the command runs in the context it was built for.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmmd)
            End Using

        Catch ex As Exception
            ' Any failure, including one from building the WHERE text, reaches the caller as a
            ' plain System.Exception that carries only the message. The original exception type,
            ' inner exception and stack are not attached, so callers cannot catch a specific data
            ' exception type from this method.
            Throw New Exception(ex.Message)
        End Try

    End Function


#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns the type name, vw_DespatchSalesInvoicePackagingSummary, and no row or filter data.
    ''' It is the same text as TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Stores both arguments as given. The transaction belongs to the caller and must stay open for
    ''' as long as this object runs queries in it.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

End Class
