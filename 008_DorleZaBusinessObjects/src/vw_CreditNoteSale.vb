Option Strict On
Option Explicit On

Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces


<DataContract()>
Public Class vw_CreditNoteSale

    'DO NOT EDIT THIS CLASS AS IT IS CODE GENERATED
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_CreditNoteSale"

'''<summary>Returns the actual database field relating to the property passed</summary>
Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "CreditNoteId" : Return "CreditNoteID"
            Case "CreditRef" : Return "CreditRef"
            Case "CreditDate" : Return "CreditDate"
            Case "PalletSpaces" : Return "PalletSpaces"
            Case "TransportCost" : Return "TransportCost"
            Case "OrderId" : Return "OrderID"
            Case "OrderNumber" : Return "OrderNumber"
            Case "PoNumber" : Return "PONumber"
            Case "OrderTypeId" : Return "OrderTypeID"
            Case "PackQuantity" : Return "PackQuantity"
            Case "CreditRate" : Return "CreditRate"
            Case "Quantity" : Return "Quantity"
            Case "Total" : Return "Total"
            Case "SourceCode" : Return "SourceCode"
            Case "SourceDescription" : Return "SourceDescription"
            Case "SourceStreetNo" : Return "SourceStreetNo"
            Case "SourceRoad" : Return "SourceRoad"
            Case "SourceSuburb" : Return "SourceSuburb"
            Case "SourceCity" : Return "SourceCity"
            Case "SourceCountry" : Return "SourceCountry"
            Case "SourcePostCode" : Return "SourcePostCode"
            Case "SourceRegion" : Return "SourceRegion"
            Case "DestinationCode" : Return "DestinationCode"
            Case "DestinationDescription" : Return "DestinationDescription"
            Case "DestinationStreetNo" : Return "DestinationStreetNo"
            Case "DestinationRoad" : Return "DestinationRoad"
            Case "DestinationSuburb" : Return "DestinationSuburb"
            Case "DestinationCity" : Return "DestinationCity"
            Case "DestinationCountry" : Return "DestinationCountry"
            Case "DestinationPostCode" : Return "DestinationPostCode"
            Case "DestinationRegion" : Return "DestinationRegion"
            Case "TransportCompanyCode" : Return "TransportCompanyCode"
            Case "TransportCompanyDescription" : Return "TransportCompanyDescription"
            Case "ProductNumber" : Return "ProductNumber"
            Case "ProductDescription" : Return "ProductDescription"
            Case "GstRegistrationNo" : Return "GstRegistrationNo"
            Case "VendorNumber" : Return "VendorNumber"
            Case "GstApplicable" : Return "GSTApplicable"
            Case "GstApplicableProduct" : Return "GSTApplicableProduct"
            Case "Exported" : Return "Exported"
            Case "Emailed" : Return "Emailed"
            Case "VarietyCode" : Return "VarietyCode"
            Case "VarietyDescription" : Return "VarietyDescription"
            Case "ProductCode" : Return "ProductCode"
            Case "InternalProductDescription" : Return "InternalProductDescription"
            Case "CurrencyCode" : Return "CurrencyCode"
            Case "FairTradeQuantity" : Return "FairTradeQuantity"
            Case "FairTradeRatePerPack" : Return "FairTradeRatePerPack"
            Case "CustomerProductDescription" : Return "CustomerProductDescription"
            Case "PaymentTerms" : Return "PaymentTerms"
            Case "DeliveryDocketNumber" : Return "DeliveryDocketNumber"
            Case "OrderDate" : Return "OrderDate"
            Case "PaymentMethodCode" : Return "PaymentMethodCode"
            Case "TraderCode" : Return "TraderCode"
            Case "CustomerCode" : Return "CustomerCode"
            Case "CustomerStreetNo" : Return "CustomerStreetNo"
            Case "CustomerRoad" : Return "CustomerRoad"
            Case "CustomerSuburb" : Return "CustomerSuburb"
            Case "CustomerCity" : Return "CustomerCity"
            Case "CustomerRegion" : Return "CustomerRegion"
            Case "CustomerPostCode" : Return "CustomerPostCode"
            Case "CustomerCountry" : Return "CustomerCountry"
            Case "CountUnitsAtPalletLevel" : Return "CountUnitsAtPalletLevel"
            Case "PackWeight" : Return "PackWeight"
            Case "CountOfFruit" : Return "CountOfFruit"
            Case "OrderUnitTypeId" : Return "OrderUnitTypeID"
            Case "PalletQuantity" : Return "PalletQuantity"
            Case "OrderLineId" : Return "OrderLineID"
            Case "ExternalProductCode" : Return "ExternalProductCode"
            Case "PaymentTermsId" : Return "PaymentTermsId"
            Case "PaymentTermsText" : Return "PaymentTermsText"
            Case "PaymentTermsNumberOfDays" : Return "PaymentTermsNumberOfDays"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

'''<summary>Returns the table name</summary>
    Public Overrides Function ToString() As String

        Return Me.GetType.Name

    End Function

'''<summary>Returns the actual database table name</summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim orderBy As String
        Dim groupBy As String = String.Empty
        Dim sql As String = String.Empty

        Dim selectSql As String
        Dim dt As DataTable

        selectSql = "SELECT  dbo.vw_CreditNoteSale.CreditNoteID, dbo.vw_CreditNoteSale.CreditRef, dbo.vw_CreditNoteSale.CreditDate, dbo.vw_CreditNoteSale.PalletSpaces, dbo.vw_CreditNoteSale.TransportCost, dbo.vw_CreditNoteSale.OrderID, dbo.vw_CreditNoteSale.OrderNumber, dbo.vw_CreditNoteSale.PONumber, dbo.vw_CreditNoteSale.OrderTypeID, dbo.vw_CreditNoteSale.PackQuantity, dbo.vw_CreditNoteSale.CreditRate, dbo.vw_CreditNoteSale.Quantity, dbo.vw_CreditNoteSale.Total, dbo.vw_CreditNoteSale.SourceCode, dbo.vw_CreditNoteSale.SourceDescription, dbo.vw_CreditNoteSale.SourceStreetNo, dbo.vw_CreditNoteSale.SourceRoad, dbo.vw_CreditNoteSale.SourceSuburb, dbo.vw_CreditNoteSale.SourceCity, dbo.vw_CreditNoteSale.SourceCountry, dbo.vw_CreditNoteSale.SourcePostCode, dbo.vw_CreditNoteSale.SourceRegion, dbo.vw_CreditNoteSale.DestinationCode, dbo.vw_CreditNoteSale.DestinationDescription, dbo.vw_CreditNoteSale.DestinationStreetNo, dbo.vw_CreditNoteSale.DestinationRoad, dbo.vw_CreditNoteSale.DestinationSuburb, dbo.vw_CreditNoteSale.DestinationCity, dbo.vw_CreditNoteSale.DestinationCountry, dbo.vw_CreditNoteSale.DestinationPostCode, dbo.vw_CreditNoteSale.DestinationRegion, dbo.vw_CreditNoteSale.TransportCompanyCode, dbo.vw_CreditNoteSale.TransportCompanyDescription, dbo.vw_CreditNoteSale.ProductNumber, dbo.vw_CreditNoteSale.ProductDescription, dbo.vw_CreditNoteSale.GstRegistrationNo, dbo.vw_CreditNoteSale.VendorNumber, dbo.vw_CreditNoteSale.GSTApplicable, dbo.vw_CreditNoteSale.GSTApplicableProduct, dbo.vw_CreditNoteSale.Exported, dbo.vw_CreditNoteSale.Emailed, dbo.vw_CreditNoteSale.VarietyCode, dbo.vw_CreditNoteSale.VarietyDescription, dbo.vw_CreditNoteSale.ProductCode, dbo.vw_CreditNoteSale.InternalProductDescription, dbo.vw_CreditNoteSale.CurrencyCode, dbo.vw_CreditNoteSale.FairTradeQuantity, dbo.vw_CreditNoteSale.FairTradeRatePerPack, dbo.vw_CreditNoteSale.CustomerProductDescription, dbo.vw_CreditNoteSale.PaymentTerms, dbo.vw_CreditNoteSale.DeliveryDocketNumber, dbo.vw_CreditNoteSale.OrderDate, dbo.vw_CreditNoteSale.PaymentMethodCode, dbo.vw_CreditNoteSale.TraderCode, dbo.vw_CreditNoteSale.CustomerCode, dbo.vw_CreditNoteSale.CustomerStreetNo, dbo.vw_CreditNoteSale.CustomerRoad, dbo.vw_CreditNoteSale.CustomerSuburb, dbo.vw_CreditNoteSale.CustomerCity, dbo.vw_CreditNoteSale.CustomerRegion, dbo.vw_CreditNoteSale.CustomerPostCode, dbo.vw_CreditNoteSale.CustomerCountry, dbo.vw_CreditNoteSale.CountUnitsAtPalletLevel, dbo.vw_CreditNoteSale.PackWeight, dbo.vw_CreditNoteSale.CountOfFruit, dbo.vw_CreditNoteSale.OrderUnitTypeID, dbo.vw_CreditNoteSale.PalletQuantity, dbo.vw_CreditNoteSale.OrderLineID, dbo.vw_CreditNoteSale.ExternalProductCode, dbo.vw_CreditNoteSale.PaymentTermsId, dbo.vw_CreditNoteSale.PaymentTermsText, dbo.vw_CreditNoteSale.PaymentTermsNumberOfDays FROM dbo.vw_CreditNoteSale"
        orderBy = Data.CreateWhereFromArrayList(filterArgs)
        Try
            Using dbCommand As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSql, orderBy, groupBy, sql)
                dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
            Return dt

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    <System.Reflection.DefaultMember("CreditNoteId")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "CreditNoteID")>
        Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CreditNoteID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property CreditNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
            End Set
        End Property
        Public Property CreditRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CreditRef", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CreditRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CreditDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreditDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreditDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreditDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreditDate", fromDate, toDate)
        End Sub
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletSpaces", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletSpaces", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TransportCost", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TransportCost", DbType.Currency, value, arithOperator)
            End Set
        End Property
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderTypeID", DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
            End Set
        End Property
        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackQuantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property CreditRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "CreditRate", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "CreditRate", DbType.Currency, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Total", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property SourceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SourceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceStreetNo", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceStreetNo", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceRoad", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceRoad", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceSuburb", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceSuburb", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceCity", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceCity", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceCountry", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceCountry", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourcePostCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourcePostCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SourceRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceRegion", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceRegion", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DestinationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DestinationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationStreetNo", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationStreetNo", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationRoad", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationRoad", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationSuburb", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationSuburb", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCity", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationCity", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCountry", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationCountry", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationPostCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationPostCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DestinationRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationRegion", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationRegion", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GstRegistrationNo", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GstRegistrationNo", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VendorNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VendorNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GSTApplicable", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GSTApplicable", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property GstApplicableProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicableProduct", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "GSTApplicableProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property Emailed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Emailed", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Emailed", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property InternalProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InternalProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InternalProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CurrencyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CurrencyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FairTradeQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "FairTradeQuantity", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "FairTradeQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property FairTradeRatePerPack(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "FairTradeRatePerPack", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "FairTradeRatePerPack", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentTerms", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PaymentTerms", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryDocketNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DeliveryDocketNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "OrderDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
        End Sub
        Public Property PaymentMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentMethodCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PaymentMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property TraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TraderCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TraderCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerStreetNo", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerStreetNo", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerRoad", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerRoad", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerSuburb", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerSuburb", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCity", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerCity", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerRegion", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerRegion", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerPostCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerPostCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomerCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCountry", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerCountry", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "CountUnitsAtPalletLevel", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "CountUnitsAtPalletLevel", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackWeight", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PackWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property CountOfFruit(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CountOfFruit", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CountOfFruit", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderUnitTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property
        Public Property PalletQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletQuantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderLineID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExternalProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ExternalProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PaymentTermsId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentTermsId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentTermsId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PaymentTermsIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentTermsId", DbType.Int32, value, arithOperator, "PaymentTermsIds", "PaymentTermsIds")
            End Set
        End Property
        Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentTermsText", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PaymentTermsText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PaymentTermsNumberOfDays(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentTermsNumberOfDays", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentTermsNumberOfDays", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.new()
        End Sub

    End Class

'''<summary>Table and Field Names</summary>
Public Class FieldNames

    Public Const CreditNoteId As String = "CreditNoteID"
    Public Const CreditRef As String = "CreditRef"
    Public Const CreditDate As String = "CreditDate"
    Public Const PalletSpaces As String = "PalletSpaces"
    Public Const TransportCost As String = "TransportCost"
    Public Const OrderId As String = "OrderID"
    Public Const OrderNumber As String = "OrderNumber"
    Public Const PoNumber As String = "PONumber"
    Public Const OrderTypeId As String = "OrderTypeID"
    Public Const PackQuantity As String = "PackQuantity"
    Public Const CreditRate As String = "CreditRate"
    Public Const Quantity As String = "Quantity"
    Public Const Total As String = "Total"
    Public Const SourceCode As String = "SourceCode"
    Public Const SourceDescription As String = "SourceDescription"
    Public Const SourceStreetNo As String = "SourceStreetNo"
    Public Const SourceRoad As String = "SourceRoad"
    Public Const SourceSuburb As String = "SourceSuburb"
    Public Const SourceCity As String = "SourceCity"
    Public Const SourceCountry As String = "SourceCountry"
    Public Const SourcePostCode As String = "SourcePostCode"
    Public Const SourceRegion As String = "SourceRegion"
    Public Const DestinationCode As String = "DestinationCode"
    Public Const DestinationDescription As String = "DestinationDescription"
    Public Const DestinationStreetNo As String = "DestinationStreetNo"
    Public Const DestinationRoad As String = "DestinationRoad"
    Public Const DestinationSuburb As String = "DestinationSuburb"
    Public Const DestinationCity As String = "DestinationCity"
    Public Const DestinationCountry As String = "DestinationCountry"
    Public Const DestinationPostCode As String = "DestinationPostCode"
    Public Const DestinationRegion As String = "DestinationRegion"
    Public Const TransportCompanyCode As String = "TransportCompanyCode"
    Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
    Public Const ProductNumber As String = "ProductNumber"
    Public Const ProductDescription As String = "ProductDescription"
    Public Const GstRegistrationNo As String = "GstRegistrationNo"
    Public Const VendorNumber As String = "VendorNumber"
    Public Const GstApplicable As String = "GSTApplicable"
    Public Const GstApplicableProduct As String = "GSTApplicableProduct"
    Public Const Exported As String = "Exported"
    Public Const Emailed As String = "Emailed"
    Public Const VarietyCode As String = "VarietyCode"
    Public Const VarietyDescription As String = "VarietyDescription"
    Public Const ProductCode As String = "ProductCode"
    Public Const InternalProductDescription As String = "InternalProductDescription"
    Public Const CurrencyCode As String = "CurrencyCode"
    Public Const FairTradeQuantity As String = "FairTradeQuantity"
    Public Const FairTradeRatePerPack As String = "FairTradeRatePerPack"
    Public Const CustomerProductDescription As String = "CustomerProductDescription"
    Public Const PaymentTerms As String = "PaymentTerms"
    Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
    Public Const OrderDate As String = "OrderDate"
    Public Const PaymentMethodCode As String = "PaymentMethodCode"
    Public Const TraderCode As String = "TraderCode"
    Public Const CustomerCode As String = "CustomerCode"
    Public Const CustomerStreetNo As String = "CustomerStreetNo"
    Public Const CustomerRoad As String = "CustomerRoad"
    Public Const CustomerSuburb As String = "CustomerSuburb"
    Public Const CustomerCity As String = "CustomerCity"
    Public Const CustomerRegion As String = "CustomerRegion"
    Public Const CustomerPostCode As String = "CustomerPostCode"
    Public Const CustomerCountry As String = "CustomerCountry"
    Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
    Public Const PackWeight As String = "PackWeight"
    Public Const CountOfFruit As String = "CountOfFruit"
    Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
    Public Const PalletQuantity As String = "PalletQuantity"
    Public Const OrderLineId As String = "OrderLineID"
    Public Const ExternalProductCode As String = "ExternalProductCode"
    Public Const PaymentTermsId As String = "PaymentTermsId"
    Public Const PaymentTermsText As String = "PaymentTermsText"
    Public Const PaymentTermsNumberOfDays As String = "PaymentTermsNumberOfDays"
    Public Const OpenRecordSelect As String = "SELECT  CreditNoteID, CreditRef, CreditDate, PalletSpaces, TransportCost, OrderID, OrderNumber, PONumber, OrderTypeID, PackQuantity, CreditRate, Quantity, Total, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, SourceRegion, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, DestinationRegion, TransportCompanyCode, TransportCompanyDescription, ProductNumber, ProductDescription, GstRegistrationNo, VendorNumber, GSTApplicable, GSTApplicableProduct, Exported, Emailed, VarietyCode, VarietyDescription, ProductCode, InternalProductDescription, CurrencyCode, FairTradeQuantity, FairTradeRatePerPack, CustomerProductDescription, PaymentTerms, DeliveryDocketNumber, OrderDate, PaymentMethodCode, TraderCode, CustomerCode, CustomerStreetNo, CustomerRoad, CustomerSuburb, CustomerCity, CustomerRegion, CustomerPostCode, CustomerCountry, CountUnitsAtPalletLevel, PackWeight, CountOfFruit, OrderUnitTypeID, PalletQuantity, OrderLineID, ExternalProductCode, PaymentTermsId, PaymentTermsText, PaymentTermsNumberOfDays FROM dbo.vw_CreditNoteSale"

    Public Shared Function ToArray() As String()

        Return New String() {CreditNoteId, CreditRef, CreditDate, PalletSpaces, TransportCost, OrderId, OrderNumber, PoNumber, OrderTypeId, PackQuantity, CreditRate, Quantity, Total, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, SourceRegion, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, DestinationRegion, TransportCompanyCode, TransportCompanyDescription, ProductNumber, ProductDescription, GstRegistrationNo, VendorNumber, GstApplicable, GstApplicableProduct, Exported, Emailed, VarietyCode, VarietyDescription, ProductCode, InternalProductDescription, CurrencyCode, FairTradeQuantity, FairTradeRatePerPack, CustomerProductDescription, PaymentTerms, DeliveryDocketNumber, OrderDate, PaymentMethodCode, TraderCode, CustomerCode, CustomerStreetNo, CustomerRoad, CustomerSuburb, CustomerCity, CustomerRegion, CustomerPostCode, CustomerCountry, CountUnitsAtPalletLevel, PackWeight, CountOfFruit, OrderUnitTypeId, PalletQuantity, OrderLineId, ExternalProductCode, PaymentTermsId, PaymentTermsText, PaymentTermsNumberOfDays}

    End Function

End Class

'''<summary>ListAsDataTable Columns Index</summary>
Public Enum ListAsDataTableColumnIndex
    CreditNoteId
    CreditRef
    CreditDate
    PalletSpaces
    TransportCost
    OrderId
    OrderNumber
    PoNumber
    OrderTypeId
    PackQuantity
    CreditRate
    Quantity
    Total
    SourceCode
    SourceDescription
    SourceStreetNo
    SourceRoad
    SourceSuburb
    SourceCity
    SourceCountry
    SourcePostCode
    SourceRegion
    DestinationCode
    DestinationDescription
    DestinationStreetNo
    DestinationRoad
    DestinationSuburb
    DestinationCity
    DestinationCountry
    DestinationPostCode
    DestinationRegion
    TransportCompanyCode
    TransportCompanyDescription
    ProductNumber
    ProductDescription
    GstRegistrationNo
    VendorNumber
    GstApplicable
    GstApplicableProduct
    Exported
    Emailed
    VarietyCode
    VarietyDescription
    ProductCode
    InternalProductDescription
    CurrencyCode
    FairTradeQuantity
    FairTradeRatePerPack
    CustomerProductDescription
    PaymentTerms
    DeliveryDocketNumber
    OrderDate
    PaymentMethodCode
    TraderCode
    CustomerCode
    CustomerStreetNo
    CustomerRoad
    CustomerSuburb
    CustomerCity
    CustomerRegion
    CustomerPostCode
    CustomerCountry
    CountUnitsAtPalletLevel
    PackWeight
    CountOfFruit
    OrderUnitTypeId
    PalletQuantity
    OrderLineId
    ExternalProductCode
    PaymentTermsId
    PaymentTermsText
    PaymentTermsNumberOfDays
End Enum

End Class
