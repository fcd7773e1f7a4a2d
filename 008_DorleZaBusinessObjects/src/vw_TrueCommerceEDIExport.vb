' Reads rows of the database view dbo.vw_TrueCommerceEDIExport into a DataTable, optionally
' filtered on any of its 42 columns. A caller constructs the class with system arguments and a
' transaction, sets conditions on a nested FilterArguments object, and passes that object to
' ListAsDataTable. ListAsDataTable turns the conditions into a WHERE clause and runs a fixed
' SELECT through the shared data helpers. FieldNames holds the column names, GetPropertysFieldName
' maps member names onto them, and ListAsDataTableColumnIndex gives each column's position. The
' select list, FieldNames.ToArray, OpenRecordSelect and the enum share one column order and must
' change together.
Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports DorleZa.DapperObjects


''' <summary>
''' Marks the class for data-contract serialization, which writes only members that are themselves
''' opted in.
''' </summary>
<Runtime.Serialization.DataContractAttribute()>
Public Class vw_TrueCommerceEDIExport

  ''' <summary>
  ''' System arguments handed to the constructor and passed unchanged to both CreateCommand and
  ''' ExecuteDataTable on every ListAsDataTable call; nothing else in the class reassigns it.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Transaction given to the constructor and passed on to command creation and execution. This
  ''' class never commits, rolls back or disposes it, so its lifetime belongs to the caller.
  ''' </summary>
  Private mdbTransaction As System.Data.Common.DbTransaction

  ''' <summary>
  ''' View name used as the TableName value and as the table key in every FilterArguments call to
  ''' GetFilterValue, SetFilter and SetDateRange. The SELECT strings spell the view name out
  ''' literally, so renaming the view means editing them as well as this constant.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_TrueCommerceEDIExport"

  ''' <summary>
  ''' Translates a member's name into the view column it filters on, for use when filter expressions
  ''' are turned into SQL. Every returned string equals the FieldNames constant of the same name,
  ''' and most pass through unchanged; only casing differs for a few. For example, a member named
  ''' PoNumber yields "PONumber" and ShipFromGln yields "ShipFromGLN". Any name without a case,
  ''' including the plural list properties such as OrderIds, throws NotSupportedException rather
  ''' than returning a guess.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      ' The Id suffix is upper-cased for OrderID, CustomerID, DespatchID and AccountingID, while
      ' ProductId and EntityId keep mixed case, matching how the view's columns are spelled in the
      ' SELECT text.
      Case "OrderId"
        Return "OrderID"
      Case "CustomerId"
        Return "CustomerID"
      Case "DespatchId"
        Return "DespatchID"
      Case "ProductId"
        Return "ProductId"
      Case "DespatchRef"
        Return "DespatchRef"
      Case "DespatchDate"
        Return "DespatchDate"
      Case "PoNumber"
        Return "PONumber"
      Case "OrderDate"
        Return "OrderDate"
      Case "CustomerCode"
        Return "CustomerCode"
      Case "CustomerDescription"
        Return "CustomerDescription"
      Case "ExternalCustomerCode"
        Return "ExternalCustomerCode"
      Case "Scac"
        Return "SCAC"
      Case "EntityId"
        Return "EntityId"
      Case "EntityCode"
        Return "EntityCode"
      Case "EntityName"
        Return "EntityName"
      Case "PaymentTermsText"
        Return "PaymentTermsText"
      Case "PaymentTerms"
        Return "PaymentTerms"
      Case "OrderComment"
        Return "OrderComment"
      Case "LineNumber"
        Return "LineNumber"
      Case "ExternalProductCode"
        Return "ExternalProductCode"
      Case "ProductDescription"
        Return "ProductDescription"
      Case "OrderedQuantity"
        Return "OrderedQuantity"
      Case "DispatchedQuantity"
        Return "DispatchedQuantity"
      Case "PricePerUnit"
        Return "PricePerUnit"
      Case "OrderUnitTypeCode"
        Return "OrderUnitTypeCode"
      Case "StreetNumber"
        Return "StreetNumber"
      Case "StreetRoad"
        Return "StreetRoad"
      Case "Suburb"
        Return "Suburb"
      Case "CityTown"
        Return "CityTown"
      Case "Country"
        Return "Country"
      Case "PostalCode"
        Return "PostalCode"
      Case "TermsDueDate"
        Return "TermsDueDate"
      Case "VendorName"
        Return "VendorName"
      Case "VendorNumber"
        Return "VendorNumber"
      Case "NumberOfDays"
        Return "NumberOfDays"
      Case "OrderedProductOrderLineId"
        Return "OrderedProductOrderLineId"
      Case "AccountingId"
        Return "AccountingID"
      Case "ShippedUom"
        Return "ShippedUOM"
      Case "ShippingPaymentMethod"
        Return "ShippingPaymentMethod"
      Case "ShipFromGln"
        Return "ShipFromGLN"
      Case "Region"
        Return "Region"
      Case "RequiredDate"
        Return "RequiredDate"
      ' Each column added to the view and to FieldNames also needs a case here, or filter
      ' expressions that use it will end at this throw.
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

#Region "Public Methods & Properties"

  ''' <summary>
  ''' Returns the class name, which here is the same text as TABLE_NAME; it says nothing about any
  ''' row or filter state.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType().Name
  End Function

  '------------------------------------------------------------------------------
  ' Gets Schema.Table Name
  '------------------------------------------------------------------------------
  Public ReadOnly Property TableName() As String
    Get
      ' Same value as the shared TABLE_NAME constant, exposed per instance.
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Runs the fixed 42-column SELECT against the view and returns the matching rows. The WHERE text
  ''' comes from CreateWhereFromArrayList applied to the filter arguments. The arguments themselves
  ''' are also handed to CreateCommand, which receives the select, where, sort and extra-where
  ''' pieces separately. The result's column order is the select-list order, which
  ''' ListAsDataTableColumnIndex mirrors, so row(ListAsDataTableColumnIndex.Scac) reads the same
  ''' cell as row(11) or row("SCAC").
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    ' Sort and Filter
    Dim sortExpression As String = String.Empty
    ' Both the sort expression and the extra condition stay empty, so this method adds no ordering
    ' or condition of its own; any restriction on the rows arrives through filterArgs.
    Dim extraWhere As String = String.Empty

    ' Compile List
    Dim selectSQL As String = "SELECT  dbo.vw_TrueCommerceEDIExport.OrderID, dbo.vw_TrueCommerceEDIExport.CustomerID, dbo.vw_TrueCommerceEDIExport.DespatchID, dbo.vw_TrueCommerceEDIExport.ProductId, dbo.vw_TrueCommerceEDIExport.DespatchRef, dbo.vw_TrueCommerceEDIExport.DespatchDate, dbo.vw_TrueCommerceEDIExport.PONumber, dbo.vw_TrueCommerceEDIExport.OrderDate, dbo.vw_TrueCommerceEDIExport.CustomerCode, dbo.vw_TrueCommerceEDIExport.CustomerDescription, dbo.vw_TrueCommerceEDIExport.ExternalCustomerCode, dbo.vw_TrueCommerceEDIExport.SCAC, dbo.vw_TrueCommerceEDIExport.EntityId, dbo.vw_TrueCommerceEDIExport.EntityCode, dbo.vw_TrueCommerceEDIExport.EntityName, dbo.vw_TrueCommerceEDIExport.PaymentTermsText, dbo.vw_TrueCommerceEDIExport.PaymentTerms, dbo.vw_TrueCommerceEDIExport.OrderComment, dbo.vw_TrueCommerceEDIExport.LineNumber, dbo.vw_TrueCommerceEDIExport.ExternalProductCode, dbo.vw_TrueCommerceEDIExport.ProductDescription, dbo.vw_TrueCommerceEDIExport.OrderedQuantity, dbo.vw_TrueCommerceEDIExport.DispatchedQuantity, dbo.vw_TrueCommerceEDIExport.PricePerUnit, dbo.vw_TrueCommerceEDIExport.OrderUnitTypeCode, dbo.vw_TrueCommerceEDIExport.StreetNumber, dbo.vw_TrueCommerceEDIExport.StreetRoad, dbo.vw_TrueCommerceEDIExport.Suburb, dbo.vw_TrueCommerceEDIExport.CityTown, dbo.vw_TrueCommerceEDIExport.Country, dbo.vw_TrueCommerceEDIExport.PostalCode, dbo.vw_TrueCommerceEDIExport.TermsDueDate, dbo.vw_TrueCommerceEDIExport.VendorName, dbo.vw_TrueCommerceEDIExport.VendorNumber, dbo.vw_TrueCommerceEDIExport.NumberOfDays, dbo.vw_TrueCommerceEDIExport.OrderedProductOrderLineId, dbo.vw_TrueCommerceEDIExport.AccountingID, dbo.vw_TrueCommerceEDIExport.ShippedUOM, dbo.vw_TrueCommerceEDIExport.ShippingPaymentMethod, dbo.vw_TrueCommerceEDIExport.ShipFromGLN, dbo.vw_TrueCommerceEDIExport.Region, dbo.vw_TrueCommerceEDIExport.RequiredDate FROM dbo.vw_TrueCommerceEDIExport"

    ' Built before the Try block, so an exception raised while turning the filters into SQL
    ' reaches the caller as thrown, without the rewrapping below.
    Dim whereSQL As String = CreateWhereFromArrayList(filterArgs)

    ' The Using block disposes the command once the table has been returned, and also when
    ' creation of the table throws.
    Try
      ' get the command object
      Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, _
                                                                                   mdbTransaction, _
                                                                                   filterArgs, _
                                                                                   selectSQL, _
                                                                                   whereSQL, _
                                                                                   sortExpression, _
                                                                                   extraWhere)

        ' Execute it as a data table
        Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)

      End Using

    Catch ex As Exception
      ' Any failure in command creation or execution surfaces as a plain System.Exception carrying
      ' only the original message. The original exception type, inner exception and stack trace
      ' are not passed on, so callers cannot catch a specific data-access exception type from this
      ' method.
      Throw New Exception(ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' Stores the arguments used by every later ListAsDataTable call; nothing is queried here.
  ''' Neither argument is checked, so whatever is given here is exactly what command creation later
  ''' receives.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

#End Region

#Region "FilterArguments Class"

  ''' <summary>
  ''' Typed builder for the filters that ListAsDataTable consumes. Each scalar setter records a
  ''' condition on one view column through the inherited SetFilter, with a DbType chosen per column
  ''' and a comparison operator that defaults to "=". Each getter reads the stored value back
  ''' through GetFilterValue. The operator is passed as a property argument, e.g.
  ''' args.OrderDate("&gt;=") = someDate. List setters take several ids for one column, and the
  ''' RangeSet methods take a from and a to date.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Only OrderId carries these two attributes: a DisplayName of "False" and a RadPropertyKey
    ''' pairing the view name with the OrderID column. No other property here has attributes.
    ''' </summary>
    <ComponentModel.DisplayName("False")>
    <RadPropertyKey("vw_TrueCommerceEDIExport", "OrderID")>
    Public Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' The getter does not pass arithOperator on, so OrderId(">") and OrderId() read the same
        ' stored value; the operator matters only when setting. TABLE_NAME here is the outer
        ' class's constant, the same value the setters name in full.
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderId, 0)
      End Get
      Set(ByVal Value As Int32)
        ' Integer columns are registered with DbType.Int32, and the operator string reaches
        ' SetFilter exactly as given.
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderId, DbType.Int32, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Write-only list form of the OrderId filter. It targets the same OrderID column as the scalar
    ''' property and passes its own property name twice as the last two SetFilter arguments. How a
    ''' list and a scalar set on one column combine is decided by SetFilter. The same pattern is
    ''' repeated for CustomerIds, DespatchIds, ProductIds, EntityIds and OrderedProductOrderLineIds,
    ''' six list properties in all.
    ''' </summary>
    Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
      End Set
    End Property
    Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.CustomerId, 0)
      End Get
      Set(ByVal Value As Int32)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.CustomerId, DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
      End Set
    End Property
    Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.DespatchId, 0)
      End Get
      Set(ByVal Value As Int32)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.DespatchId, DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
      End Set
    End Property
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ProductId, 0)
      End Get
      Set(ByVal Value As Int32)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ProductId, DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
      End Set
    End Property
    Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.DespatchRef, String.Empty)
      End Get
      Set(ByVal Value As String)
        ' Text columns are all registered as DbType.AnsiString, a non-Unicode parameter type, and
        ' their getters pass String.Empty where the integer getters pass 0.
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.DespatchRef, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Date columns use DbType.DateTime and their getters pass Date.MinValue. The four date
    ''' properties (DespatchDate, OrderDate, TermsDueDate and RequiredDate) are also the only
    ''' columns with a RangeSet method.
    ''' </summary>
    Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.DespatchDate, Date.MinValue)
      End Get
      Set(ByVal Value As Date)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.DespatchDate, DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets both ends of a DespatchDate range in one call through the inherited SetDateRange, from
    ''' date first; unlike the property setters, it takes no operator argument.
    ''' </summary>
    Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.DespatchDate, fromDate, toDate)
    End Sub
    Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.PoNumber, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.PoNumber, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderDate, Date.MinValue)
      End Get
      Set(ByVal Value As Date)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderDate, DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderDate, fromDate, toDate)
    End Sub
    Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.CustomerCode, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.CustomerCode, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.CustomerDescription, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.CustomerDescription, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property ExternalCustomerCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ExternalCustomerCode, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ExternalCustomerCode, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property Scac(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.Scac, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.Scac, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property EntityId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.EntityId, 0)
      End Get
      Set(ByVal Value As Int32)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.EntityId, DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property EntityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.EntityId, DbType.Int32, value, arithOperator, "EntityIds", "EntityIds")
      End Set
    End Property
    Public Property EntityCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.EntityCode, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.EntityCode, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.EntityName, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.EntityName, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.PaymentTermsText, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.PaymentTermsText, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.PaymentTerms, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.PaymentTerms, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property OrderComment(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderComment, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderComment, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' LineNumber is filtered as text (DbType.AnsiString), so comparisons such as "&lt;" follow
    ''' string ordering, not numeric order. Under ordinary string ordering, "10" comes before "9".
    ''' </summary>
    Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.LineNumber, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.LineNumber, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ExternalProductCode, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ExternalProductCode, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ProductDescription, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ProductDescription, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Decimal columns use DbType.Decimal with 0D in the getter; OrderedQuantity and PricePerUnit
    ''' are the only decimal filters.
    ''' </summary>
    Public Property OrderedQuantity(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderedQuantity, 0D)
      End Get
      Set(ByVal Value As Decimal)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderedQuantity, DbType.Decimal, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' DispatchedQuantity is filtered as Int32 while OrderedQuantity is Decimal, so a fractional
    ''' dispatched amount cannot be given as a filter value here.
    ''' </summary>
    Public Property DispatchedQuantity(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.DispatchedQuantity, 0)
      End Get
      Set(ByVal Value As Int32)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.DispatchedQuantity, DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.PricePerUnit, 0D)
      End Get
      Set(ByVal Value As Decimal)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.PricePerUnit, DbType.Decimal, Value, arithOperator)
      End Set
    End Property
    Public Property OrderUnitTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderUnitTypeCode, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderUnitTypeCode, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property StreetNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.StreetNumber, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.StreetNumber, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property StreetRoad(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.StreetRoad, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.StreetRoad, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property Suburb(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.Suburb, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.Suburb, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property CityTown(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.CityTown, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.CityTown, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property Country(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.Country, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.Country, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property PostalCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.PostalCode, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.PostalCode, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property TermsDueDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.TermsDueDate, Date.MinValue)
      End Get
      Set(ByVal Value As Date)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.TermsDueDate, DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Range setter for TermsDueDate, delegating to SetDateRange with the from date first and the
    ''' to date second.
    ''' </summary>
    Public Sub TermsDueDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.TermsDueDate, fromDate, toDate)
    End Sub
    Public Property VendorName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.VendorName, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.VendorName, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.VendorNumber, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.VendorNumber, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Integer filter with only the scalar setter; it has no list form and no range helper.
    ''' </summary>
    Public Property NumberOfDays(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.NumberOfDays, 0)
      End Get
      Set(ByVal Value As Int32)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.NumberOfDays, DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public Property OrderedProductOrderLineId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderedProductOrderLineId, 0)
      End Get
      Set(ByVal Value As Int32)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderedProductOrderLineId, DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property OrderedProductOrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.OrderedProductOrderLineId, DbType.Int32, value, arithOperator, "OrderedProductOrderLineIds", "OrderedProductOrderLineIds")
      End Set
    End Property
    ''' <summary>
    ''' AccountingId is typed String and filtered as AnsiString, unlike the integer Id properties,
    ''' so it has no list form; the key it uses is "AccountingID".
    ''' </summary>
    Public Property AccountingId(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.AccountingId, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.AccountingId, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' The property is named ShippedUom, but its key FieldNames.ShippedUom holds "ShippedUOM", the
    ''' view's spelling; ShipFromGln maps to "ShipFromGLN" the same way.
    ''' </summary>
    Public Property ShippedUom(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ShippedUom, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ShippedUom, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property ShippingPaymentMethod(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ShippingPaymentMethod, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ShippingPaymentMethod, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property ShipFromGln(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ShipFromGln, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.ShipFromGln, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    Public Property Region(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.Region, String.Empty)
      End Get
      Set(ByVal Value As String)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.Region, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' RequiredDate is the view's last column. If columns are appended, its property, its range
    ''' method and the matching final entries in FieldNames, GetPropertysFieldName and the column
    ''' enum mark where the new entries go.
    ''' </summary>
    Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.RequiredDate, Date.MinValue)
      End Get
      Set(ByVal Value As Date)
        SetFilter(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.RequiredDate, DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Range setter for RequiredDate; like the other three range methods, it has no operator
    ''' parameter.
    ''' </summary>
    Public Sub RequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(vw_TrueCommerceEDIExport.TABLE_NAME, vw_TrueCommerceEDIExport.FieldNames.RequiredDate, fromDate, toDate)
    End Sub

  End Class

#End Region

#Region "FieldNames Class"

  ''' <summary>
  ''' Column-name constants shared by the filter properties, GetPropertysFieldName and any code that
  ''' reads the result by name. Each value is the view column as the SELECT text spells it, which
  ''' can differ from the constant's own name in casing; for example, Scac is "SCAC".
  ''' </summary>
  Public Class FieldNames

    Public Const OrderId As String = "OrderID"
    Public Const CustomerId As String = "CustomerID"
    Public Const DespatchId As String = "DespatchID"
    ''' <summary>
    ''' ProductId keeps mixed case while the neighbouring OrderID, CustomerID and DespatchID use an
    ''' upper-case suffix, so code matching by exact string should use these constants rather than
    ''' retyped names.
    ''' </summary>
    Public Const ProductId As String = "ProductId"
    Public Const DespatchRef As String = "DespatchRef"
    Public Const DespatchDate As String = "DespatchDate"
    Public Const PoNumber As String = "PONumber"
    Public Const OrderDate As String = "OrderDate"
    Public Const CustomerCode As String = "CustomerCode"
    Public Const CustomerDescription As String = "CustomerDescription"
    Public Const ExternalCustomerCode As String = "ExternalCustomerCode"
    Public Const Scac As String = "SCAC"
    Public Const EntityId As String = "EntityId"
    Public Const EntityCode As String = "EntityCode"
    Public Const EntityName As String = "EntityName"
    Public Const PaymentTermsText As String = "PaymentTermsText"
    Public Const PaymentTerms As String = "PaymentTerms"
    Public Const OrderComment As String = "OrderComment"
    Public Const LineNumber As String = "LineNumber"
    Public Const ExternalProductCode As String = "ExternalProductCode"
    Public Const ProductDescription As String = "ProductDescription"
    Public Const OrderedQuantity As String = "OrderedQuantity"
    Public Const DispatchedQuantity As String = "DispatchedQuantity"
    Public Const PricePerUnit As String = "PricePerUnit"
    Public Const OrderUnitTypeCode As String = "OrderUnitTypeCode"
    Public Const StreetNumber As String = "StreetNumber"
    Public Const StreetRoad As String = "StreetRoad"
    Public Const Suburb As String = "Suburb"
    Public Const CityTown As String = "CityTown"
    Public Const Country As String = "Country"
    Public Const PostalCode As String = "PostalCode"
    Public Const TermsDueDate As String = "TermsDueDate"
    Public Const VendorName As String = "VendorName"
    Public Const VendorNumber As String = "VendorNumber"
    Public Const NumberOfDays As String = "NumberOfDays"
    Public Const OrderedProductOrderLineId As String = "OrderedProductOrderLineId"
    Public Const AccountingId As String = "AccountingID"
    Public Const ShippedUom As String = "ShippedUOM"
    Public Const ShippingPaymentMethod As String = "ShippingPaymentMethod"
    Public Const ShipFromGln As String = "ShipFromGLN"
    Public Const Region As String = "Region"
    Public Const RequiredDate As String = "RequiredDate"

    Public Const OpenRecordSelect As String = "SELECT  OrderID, CustomerID, DespatchID, ProductId, DespatchRef, DespatchDate, PONumber, OrderDate, CustomerCode, CustomerDescription, ExternalCustomerCode, SCAC, EntityId, EntityCode, EntityName, PaymentTermsText, PaymentTerms, OrderComment, LineNumber, ExternalProductCode, ProductDescription, OrderedQuantity, DispatchedQuantity, PricePerUnit, OrderUnitTypeCode, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, TermsDueDate, VendorName, VendorNumber, NumberOfDays, OrderedProductOrderLineId, AccountingID, ShippedUOM, ShippingPaymentMethod, ShipFromGLN, Region, RequiredDate FROM dbo.vw_TrueCommerceEDIExport"

    ''' <summary>
    ''' Returns the column names in select-list order, so index i of the array names the column at
    ''' ListAsDataTableColumnIndex value i; for example, ToArray()(11) is "SCAC". A new array is
    ''' built on each call, so a caller that changes its copy affects no other caller.
    ''' </summary>
    Public Shared Function ToArray() As String()
      ' PaymentTerms and Region are written with the full outer-class prefix and the rest with
      ' short names; both forms refer to the same constants.
      Return New String() {OrderId, CustomerId, DespatchId, ProductId, DespatchRef, DespatchDate, PoNumber, OrderDate, CustomerCode, CustomerDescription, ExternalCustomerCode, Scac, EntityId, EntityCode, EntityName, PaymentTermsText, vw_TrueCommerceEDIExport.FieldNames.PaymentTerms, OrderComment, LineNumber, ExternalProductCode, ProductDescription, OrderedQuantity, DispatchedQuantity, PricePerUnit, OrderUnitTypeCode, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, TermsDueDate, VendorName, VendorNumber, NumberOfDays, OrderedProductOrderLineId, AccountingId, ShippedUom, ShippingPaymentMethod, ShipFromGln, vw_TrueCommerceEDIExport.FieldNames.Region, RequiredDate}
    End Function

  End Class

#End Region

  ''' <summary>
  ''' Zero-based positions of the columns in the DataTable from ListAsDataTable, in the same order
  ''' as the select list. An index stays valid only while the SELECT text, FieldNames.ToArray and
  ''' this enum list the columns identically.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    OrderId = 0
    CustomerId = 1
    DespatchId = 2
    ProductId = 3
    DespatchRef = 4
    DespatchDate = 5
    PoNumber = 6
    OrderDate = 7
    CustomerCode = 8
    CustomerDescription = 9
    ExternalCustomerCode = 10
    ''' <summary>
    ''' Scac = 11 is the SCAC column, matching ToArray()(11) and the twelfth entry of the select
    ''' list.
    ''' </summary>
    Scac = 11
    EntityId = 12
    EntityCode = 13
    EntityName = 14
    PaymentTermsText = 15
    PaymentTerms = 16
    OrderComment = 17
    LineNumber = 18
    ExternalProductCode = 19
    ProductDescription = 20
    OrderedQuantity = 21
    DispatchedQuantity = 22
    PricePerUnit = 23
    OrderUnitTypeCode = 24
    StreetNumber = 25
    StreetRoad = 26
    Suburb = 27
    CityTown = 28
    Country = 29
    PostalCode = 30
    TermsDueDate = 31
    VendorName = 32
    VendorNumber = 33
    NumberOfDays = 34
    OrderedProductOrderLineId = 35
    AccountingId = 36
    ShippedUom = 37
    ShippingPaymentMethod = 38
    ShipFromGln = 39
    Region = 40
    ''' <summary>
    ''' RequiredDate = 41 is the last index, so a result table from ListAsDataTable has 42 columns,
    ''' numbered 0 through 41.
    ''' </summary>
    RequiredDate = 41

  End Enum
End Class
