' Reads rows from the database view dbo.vw_B2beEdiExport. A constructed instance holds the system
' arguments and the transaction. Its ListAsDataTable method builds a WHERE clause from a
' filter-argument object, creates a command for a fixed SELECT of the view's 46 columns, and
' returns the rows as a DataTable. Callers build those filters with the nested FilterArguments
' class, which has one property per column whose setter records the column name, DbType, value and
' comparison operator through its base class. FieldNames holds the view's column names,
' ListAsDataTableColumnIndex gives each column's position in the returned table, and the SELECT
' texts, the constants, the enum and ToArray must be kept in the same column order.
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data
Imports Torvovia.Core

''' <summary>
''' The only instance members are the two private fields set by the constructor and the computed
''' TableName, and none of them carries a DataMember attribute.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class vw_B2beEdiExport
 
  ''' <summary>
  ''' Matches the view name in both SELECT texts, and is passed by every FilterArguments getter and
  ''' setter as the table part of each filter entry.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_B2beEdiExport"

  ''' <summary>Gets the database table field name corresponding to the property name</summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    ' String Select Case matching in VB depends on the file's Option Compare setting. No such
    ' option is declared here, so the project-level setting applies, and under the default binary
    ' compare "gtin" would not match "Gtin".
    Select Case m.Name
      Case "DespatchId" : Return "DespatchID"
      Case "InvoiceNumber" : Return "InvoiceNumber"
      Case "InvoiceVersion" : Return "InvoiceVersion"
      Case "PoNumber" : Return "PONumber"
      Case "PoVersion" : Return "POVersion"
      Case "OrderDate" : Return "OrderDate"
      Case "DispatchDate" : Return "DispatchDate"
      Case "InvoiceDate" : Return "InvoiceDate"
      Case "VendorCode" : Return "VendorCode"
      Case "VendorTaxCode" : Return "VendorTaxCode"
      Case "VendorAddressCode" : Return "VendorAddressCode"
      Case "VendorStreetNumber" : Return "VendorStreetNumber"
      Case "VendorStreet" : Return "VendorStreet"
      Case "VendorSuburb" : Return "VendorSuburb"
      Case "VendorCity" : Return "VendorCity"
      Case "VendorState" : Return "VendorState"
      Case "VendorPostCode" : Return "VendorPostCode"
      Case "VendorCountry" : Return "VendorCountry"
      Case "VendorPhone" : Return "VendorPhone"
      Case "CustomerCode" : Return "CustomerCode"
      Case "CustomerAddressCode" : Return "CustomerAddressCode"
      Case "CustomerStreetNumber" : Return "CustomerStreetNumber"
      Case "CustomerStreet" : Return "CustomerStreet"
      Case "CustomerSuburb" : Return "CustomerSuburb"
      Case "CustomerCity" : Return "CustomerCity"
      Case "CustomerState" : Return "CustomerState"
      Case "CustomerPostCode" : Return "CustomerPostCode"
      Case "CustomerCountry" : Return "CustomerCountry"
      Case "CurrencyCode" : Return "CurrencyCode"
      ' Property names use mixed case while some columns are upper-case acronyms (FXRate, GSTRate,
      ' GTIN, UOM, PONumber, DespatchID). These cases are why the mapping is not simply an
      ' identity.
      Case "FxRate" : Return "FXRate"
      Case "GstRate" : Return "GSTRate"
      Case "Comment" : Return "Comment"
      Case "ProductCode" : Return "ProductCode"
      Case "InternalProductCode" : Return "InternalProductCode"
      Case "Gtin" : Return "GTIN"
      Case "Uom" : Return "UOM"
      Case "Quantity" : Return "Quantity"
      Case "UnitPrice" : Return "UnitPrice"
      Case "ProductGstApplicable" : Return "ProductGSTApplicable"
      Case "TransportCost" : Return "TransportCost"
      Case "TransportGstApplicable" : Return "TransportGSTApplicable"
      ' VendorAddressTypeId and EntityAddressId keep a lower-case "Id" in the column name, unlike
      ' DespatchID, OrderID and OrderLineID, so the mapping is not uniform about Id casing.
      Case "VendorAddressTypeId" : Return "VendorAddressTypeId"
      Case "OrderId" : Return "OrderID"
      Case "OrderNumber" : Return "OrderNumber"
      Case "EntityAddressId" : Return "EntityAddressId"
      Case "OrderLineId" : Return "OrderLineID"
      ' Any other name lands here. That includes the list filters such as "DespatchIds",
      ' "TableName", and the date-range methods, so a filter expression that refers to them fails
      ' instead of producing an unknown column.
      Case Else
        ' The message names the offending member, e.g. "Using the property 'DespatchIds' in filter
        ' expressions is not supported."
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  ''' <summary>
  ''' Uses the runtime type, so an instance of a derived class reports that class's name rather than
  ''' "vw_B2beEdiExport".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType().Name
  End Function

  ''' <summary>
  ''' An instance-level view of the shared TABLE_NAME constant, for callers that hold an object
  ''' rather than the type.
  ''' </summary>
  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <returns>A DataTable</returns>
  ''' <remarks>This Function should be used as an alternative to List when not all columns are required. 
  ''' It supports explicitly setting columns required in the SELECT statement.</remarks>
  ''' <param name="filterArgs">Contains the columns to be included in the SELECT statement.
  ''' List must be used if all columns are appropriate.</param>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    ' Both stay empty, so this method never adds sorting or grouping of its own. Row order is
    ' whatever the database returns for the view.
    Dim orderBy As String = String.Empty
    Dim groupBy As String = String.Empty
    'We don't need a whole object, just retrieve the required fields into a data table
    Const CMD_TEXT As String = "SELECT  dbo.vw_B2beEdiExport.DespatchID, dbo.vw_B2beEdiExport.InvoiceNumber, dbo.vw_B2beEdiExport.InvoiceVersion, dbo.vw_B2beEdiExport.PONumber, dbo.vw_B2beEdiExport.POVersion, dbo.vw_B2beEdiExport.OrderDate, dbo.vw_B2beEdiExport.DispatchDate, dbo.vw_B2beEdiExport.InvoiceDate, dbo.vw_B2beEdiExport.VendorCode, dbo.vw_B2beEdiExport.VendorTaxCode, dbo.vw_B2beEdiExport.VendorAddressCode, dbo.vw_B2beEdiExport.VendorStreetNumber, dbo.vw_B2beEdiExport.VendorStreet, dbo.vw_B2beEdiExport.VendorSuburb, dbo.vw_B2beEdiExport.VendorCity, dbo.vw_B2beEdiExport.VendorState, dbo.vw_B2beEdiExport.VendorPostCode, dbo.vw_B2beEdiExport.VendorCountry, dbo.vw_B2beEdiExport.VendorPhone, dbo.vw_B2beEdiExport.CustomerCode, dbo.vw_B2beEdiExport.CustomerAddressCode, dbo.vw_B2beEdiExport.CustomerStreetNumber, dbo.vw_B2beEdiExport.CustomerStreet, dbo.vw_B2beEdiExport.CustomerSuburb, dbo.vw_B2beEdiExport.CustomerCity, dbo.vw_B2beEdiExport.CustomerState, dbo.vw_B2beEdiExport.CustomerPostCode, dbo.vw_B2beEdiExport.CustomerCountry, dbo.vw_B2beEdiExport.CurrencyCode, dbo.vw_B2beEdiExport.FXRate, dbo.vw_B2beEdiExport.GSTRate, dbo.vw_B2beEdiExport.Comment, dbo.vw_B2beEdiExport.ProductCode, dbo.vw_B2beEdiExport.InternalProductCode, dbo.vw_B2beEdiExport.GTIN, dbo.vw_B2beEdiExport.UOM, dbo.vw_B2beEdiExport.Quantity, dbo.vw_B2beEdiExport.UnitPrice, dbo.vw_B2beEdiExport.ProductGSTApplicable, dbo.vw_B2beEdiExport.TransportCost, dbo.vw_B2beEdiExport.TransportGSTApplicable, dbo.vw_B2beEdiExport.VendorAddressTypeId, dbo.vw_B2beEdiExport.OrderID, dbo.vw_B2beEdiExport.OrderNumber, dbo.vw_B2beEdiExport.EntityAddressId, dbo.vw_B2beEdiExport.OrderLineID FROM dbo.vw_B2beEdiExport"
    
    ' Built before the Try, so an error thrown while turning filterArgs into a WHERE clause
    ' reaches the caller unchanged rather than through the rewrap below. The same filterArgs is
    ' passed again to CreateCommand.
    Dim sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      
    ' Wraps only command creation and execution.
    Try
      ' The command is built with the instance's system arguments and transaction, so the query
      ' runs inside whatever transaction the caller passed to the constructor. The Using block
      ' disposes the command whether the call returns normally or throws.
      Using Command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, CMD_TEXT, sqlWhere, orderBy, groupBy)
        ' The DataTable is the return value. Returning from inside Using still disposes the
        ' command before control leaves the method.
        Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, Command)
      End Using
    Catch ex As Exception
      ' Callers get a plain System.Exception carrying only the original message. The original
      ' exception type, inner exception and stack trace are not attached, so code that catches a
      ' specific data-provider exception type will not see one from here.
      Throw New Exception(ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Both arguments are stored as given and used by every ListAsDataTable call on this instance. An
  ''' instance is therefore tied to one transaction for its lifetime.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  ''' <summary>
  ''' Set only by the constructor and passed to CreateCommand and ExecuteDataTable on each query.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Shared by command creation and execution so that both use the same transaction.
  ''' </summary>
  Private mdbTransaction As System.Data.Common.DbTransaction

  ''' <summary>
  ''' Names DespatchId as the class's default member, the one a language or reflection-based tool
  ''' falls back to when no member is named.
  ''' </summary>
  <System.Reflection.DefaultMember("DespatchId")> _
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Only this property carries the DisplayName and RadPropertyKey attributes. RadPropertyKey
    ''' pairs the view name with the DespatchID column, and DisplayName is the literal string
    ''' "False".
    ''' </summary>
    <System.ComponentModel.DisplayName("False"), RadPropertyKey("vw_B2beEdiExport", "DespatchID")> _
    Public Property DespatchId(Optional ByVal arithOperator As String = "=") As System.Int32
      Get
        ' Every scalar getter follows this pattern: it asks the base class for the stored value
        ' under TABLE_NAME and the column constant, passing a type-matched default (0 here, "" for
        ' strings, DateTime.MinValue for dates, False for the Boolean). The getter's arithOperator
        ' argument is accepted but never used.
        Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.DespatchId, 0)
      End Get
      Set(ByVal value As System.Int32)
        ' Every scalar setter follows this pattern. It records the column, its DbType, the value
        ' and the operator, e.g. filter.DespatchId(">=") = 100 passes ">=" with 100, while
        ' filter.DespatchId = 100 uses the default "=". The column name always comes from
        ' FieldNames, so the property name itself never reaches the SQL.
        SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' The list variants are write-only and pass the whole List to SetFilter, along with a filter
    ''' name that the caller may override and a fixed key equal to the property name. Only the Int32
    ''' id columns have a list form: DespatchId, VendorAddressTypeId, OrderId, EntityAddressId and
    ''' OrderLineId.
    ''' </summary>
    Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=", Optional filterName As String = "DespatchIds") As List(Of System.Int32)
      Set(ByVal value As List(Of System.Int32))
        ' The same column and DbType as the scalar DespatchId, but a separate overload that also
        ' receives filterName and the fixed "DespatchIds" key.
        SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator, filterName, "DespatchIds")
      End Set
    End Property
    ''' <summary>
    ''' Text columns are sent as DbType.AnsiString, apart from Comment, which uses DbType.String.
    ''' </summary>
    Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.InvoiceNumber, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property InvoiceVersion(Optional ByVal arithOperator As String = "=") As System.Int32
      Get
        Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.InvoiceVersion, 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, FieldNames.InvoiceVersion, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PoNumber(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.PoNumber, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.PoNumber, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property PoVersion(Optional ByVal arithOperator As String = "=") As System.Int32
      Get
        Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.PoVersion, 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, FieldNames.PoVersion, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' The three date columns accept a single comparison through this property, or a from/to pair
    ''' through the matching RangeSet method.
    ''' </summary>
    Public Property OrderDate(Optional ByVal arithOperator As String = "=") As System.DateTime
      Get
        ' DateTime.MinValue is the default passed for date columns, in line with 0 and "" for the
        ' other types.
        Return GetFilterValue(Of System.DateTime)(TABLE_NAME, FieldNames.OrderDate, System.DateTime.MinValue)
      End Get
      Set(ByVal value As System.DateTime)
        SetFilter(TABLE_NAME, FieldNames.OrderDate, System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Hands both bounds to the base class SetDateRange under the OrderDate column, rather than
    ''' calling the scalar setter twice with two operators.
    ''' </summary>
    Public Sub OrderDateRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
      ' The arguments are passed in from/to order. Any swap or inclusivity handling belongs to
      ' SetDateRange, not to this class.
      SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
    End Sub
    Public Property DispatchDate(Optional ByVal arithOperator As String = "=") As System.DateTime
      Get
        Return GetFilterValue(Of System.DateTime)(TABLE_NAME, FieldNames.DispatchDate, System.DateTime.MinValue)
      End Get
      Set(ByVal value As System.DateTime)
        SetFilter(TABLE_NAME, FieldNames.DispatchDate, System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Same shape as OrderDateRangeSet, keyed on the DispatchDate column.
    ''' </summary>
    Public Sub DispatchDateRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
      SetDateRange(TABLE_NAME, FieldNames.DispatchDate, fromDate, toDate)
    End Sub
    Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As System.DateTime
      Get
        Return GetFilterValue(Of System.DateTime)(TABLE_NAME, FieldNames.InvoiceDate, System.DateTime.MinValue)
      End Get
      Set(ByVal value As System.DateTime)
        SetFilter(TABLE_NAME, FieldNames.InvoiceDate, System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Same shape as OrderDateRangeSet, keyed on the InvoiceDate column.
    ''' </summary>
    Public Sub InvoiceDateRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
      SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
    End Sub
    Public Property VendorCode(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorCode, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorCode, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorTaxCode(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorTaxCode, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorTaxCode, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorAddressCode(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorAddressCode, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorAddressCode, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorStreetNumber(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorStreetNumber, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorStreetNumber, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorStreet(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorStreet, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorStreet, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorSuburb(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorSuburb, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorSuburb, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorCity(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorCity, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorCity, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorState(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorState, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorState, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorPostCode(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorPostCode, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorPostCode, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorCountry(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorCountry, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorCountry, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorPhone(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorPhone, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.VendorPhone, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerCode, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.CustomerCode, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerAddressCode(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerAddressCode, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.CustomerAddressCode, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerStreetNumber(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerStreetNumber, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.CustomerStreetNumber, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerStreet(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerStreet, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.CustomerStreet, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerSuburb(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerSuburb, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.CustomerSuburb, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerCity(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerCity, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.CustomerCity, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerState(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerState, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.CustomerState, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerPostCode(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerPostCode, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.CustomerPostCode, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerCountry(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerCountry, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.CustomerCountry, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CurrencyCode, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.CurrencyCode, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' FxRate, GstRate, UnitPrice and TransportCost are all Decimal, sent with DbType.Decimal.
    ''' </summary>
    Public Property FxRate(Optional ByVal arithOperator As String = "=") As System.Decimal
      Get
        Return GetFilterValue(Of System.Decimal)(TABLE_NAME, FieldNames.FxRate, 0)
      End Get
      Set(ByVal value As System.Decimal)
        SetFilter(TABLE_NAME, FieldNames.FxRate, System.Data.DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property GstRate(Optional ByVal arithOperator As String = "=") As System.Decimal
      Get
        Return GetFilterValue(Of System.Decimal)(TABLE_NAME, FieldNames.GstRate, 0)
      End Get
      Set(ByVal value As System.Decimal)
        SetFilter(TABLE_NAME, FieldNames.GstRate, System.Data.DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property Comment(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.Comment, "")
      End Get
      Set(ByVal value As System.String)
        ' Comment is the one text column sent as DbType.String rather than AnsiString. A new text
        ' column should copy whichever DbType matches its database type.
        SetFilter(TABLE_NAME, FieldNames.Comment, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property ProductCode(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.ProductCode, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.ProductCode, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property InternalProductCode(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.InternalProductCode, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.InternalProductCode, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property Gtin(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.Gtin, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.Gtin, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property Uom(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.Uom, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.Uom, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Quantity is typed Int32 here, so a filter value with a fractional part cannot be set through
    ''' this property.
    ''' </summary>
    Public Property Quantity(Optional ByVal arithOperator As String = "=") As System.Int32
      Get
        Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.Quantity, 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, FieldNames.Quantity, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As System.Decimal
      Get
        Return GetFilterValue(Of System.Decimal)(TABLE_NAME, FieldNames.UnitPrice, 0)
      End Get
      Set(ByVal value As System.Decimal)
        SetFilter(TABLE_NAME, FieldNames.UnitPrice, System.Data.DbType.Decimal, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' The only Boolean filter, sent as DbType.Boolean with False as the getter default.
    ''' </summary>
    Public Property ProductGstApplicable(Optional ByVal arithOperator As String = "=") As System.Boolean
      Get
        Return GetFilterValue(Of System.Boolean)(TABLE_NAME, FieldNames.ProductGstApplicable, False)
      End Get
      Set(ByVal value As System.Boolean)
        SetFilter(TABLE_NAME, FieldNames.ProductGstApplicable, System.Data.DbType.Boolean, value, arithOperator)
      End Set
    End Property
    Public Property TransportCost(Optional ByVal arithOperator As String = "=") As System.Decimal
      Get
        Return GetFilterValue(Of System.Decimal)(TABLE_NAME, FieldNames.TransportCost, 0)
      End Get
      Set(ByVal value As System.Decimal)
        SetFilter(TABLE_NAME, FieldNames.TransportCost, System.Data.DbType.Decimal, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Unlike ProductGstApplicable, this one is typed String and sent as AnsiString, so callers
    ''' filter it with text rather than a Boolean.
    ''' </summary>
    Public Property TransportGstApplicable(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.TransportGstApplicable, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.TransportGstApplicable, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorAddressTypeId(Optional ByVal arithOperator As String = "=") As System.Int32
      Get
        Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.VendorAddressTypeId, 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, FieldNames.VendorAddressTypeId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' A list form of VendorAddressTypeId, keyed "VendorAddressTypeIds" and otherwise identical to
    ''' DespatchIds.
    ''' </summary>
    Public WriteOnly Property VendorAddressTypeIds(Optional ByVal arithOperator As String = "=", Optional filterName As String = "VendorAddressTypeIds") As List(Of System.Int32)
      Set(ByVal value As List(Of System.Int32))
        SetFilter(TABLE_NAME, FieldNames.VendorAddressTypeId, System.Data.DbType.Int32, value, arithOperator, filterName, "VendorAddressTypeIds")
      End Set
    End Property
    Public Property OrderId(Optional ByVal arithOperator As String = "=") As System.Int32
      Get
        Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.OrderId, 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, FieldNames.OrderId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' A list form of OrderId, keyed "OrderIds". A caller can filter on several orders in one
    ''' query.
    ''' </summary>
    Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=", Optional filterName As String = "OrderIds") As List(Of System.Int32)
      Set(ByVal value As List(Of System.Int32))
        SetFilter(TABLE_NAME, FieldNames.OrderId, System.Data.DbType.Int32, value, arithOperator, filterName, "OrderIds")
      End Set
    End Property
    Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As System.String
      Get
        Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.OrderNumber, "")
      End Get
      Set(ByVal value As System.String)
        SetFilter(TABLE_NAME, FieldNames.OrderNumber, System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property EntityAddressId(Optional ByVal arithOperator As String = "=") As System.Int32
      Get
        Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.EntityAddressId, 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, FieldNames.EntityAddressId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' A list form of EntityAddressId, keyed "EntityAddressIds".
    ''' </summary>
    Public WriteOnly Property EntityAddressIds(Optional ByVal arithOperator As String = "=", Optional filterName As String = "EntityAddressIds") As List(Of System.Int32)
      Set(ByVal value As List(Of System.Int32))
        SetFilter(TABLE_NAME, FieldNames.EntityAddressId, System.Data.DbType.Int32, value, arithOperator, filterName, "EntityAddressIds")
      End Set
    End Property
    Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As System.Int32
      Get
        Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.OrderLineId, 0)
      End Get
      Set(ByVal value As System.Int32)
        SetFilter(TABLE_NAME, FieldNames.OrderLineId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' A list form of OrderLineId, keyed "OrderLineIds", the last list filter in the class.
    ''' </summary>
    Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=", Optional filterName As String = "OrderLineIds") As List(Of System.Int32)
      Set(ByVal value As List(Of System.Int32))
        SetFilter(TABLE_NAME, FieldNames.OrderLineId, System.Data.DbType.Int32, value, arithOperator, filterName, "OrderLineIds")
      End Set
    End Property

    ''' <summary>
    ''' A parameterless constructor, so a filter object can be created empty and then filled
    ''' property by property before it is passed to ListAsDataTable.
    ''' </summary>
    Public Sub New()
    End Sub
  End Class

  ''' <summary>
  ''' Holds the view's column names as compile-time constants. The filter getters and setters use
  ''' these constants, GetPropertysFieldName returns the same strings, and ToArray lists them in
  ''' SELECT order.
  ''' </summary>
  Public Class FieldNames
  ''' <summary>
  ''' Values keep the database casing, e.g. "DespatchID", while the constant names follow the
  ''' property casing.
  ''' </summary>
  Public Const DespatchId As String = "DespatchID"
  Public Const InvoiceNumber As String = "InvoiceNumber"
  Public Const InvoiceVersion As String = "InvoiceVersion"
  Public Const PoNumber As String = "PONumber"
  Public Const PoVersion As String = "POVersion"
  Public Const OrderDate As String = "OrderDate"
  Public Const DispatchDate As String = "DispatchDate"
  Public Const InvoiceDate As String = "InvoiceDate"
  Public Const VendorCode As String = "VendorCode"
  Public Const VendorTaxCode As String = "VendorTaxCode"
  Public Const VendorAddressCode As String = "VendorAddressCode"
  Public Const VendorStreetNumber As String = "VendorStreetNumber"
  Public Const VendorStreet As String = "VendorStreet"
  Public Const VendorSuburb As String = "VendorSuburb"
  Public Const VendorCity As String = "VendorCity"
  Public Const VendorState As String = "VendorState"
  Public Const VendorPostCode As String = "VendorPostCode"
  Public Const VendorCountry As String = "VendorCountry"
  Public Const VendorPhone As String = "VendorPhone"
  Public Const CustomerCode As String = "CustomerCode"
  Public Const CustomerAddressCode As String = "CustomerAddressCode"
  Public Const CustomerStreetNumber As String = "CustomerStreetNumber"
  Public Const CustomerStreet As String = "CustomerStreet"
  Public Const CustomerSuburb As String = "CustomerSuburb"
  Public Const CustomerCity As String = "CustomerCity"
  Public Const CustomerState As String = "CustomerState"
  Public Const CustomerPostCode As String = "CustomerPostCode"
  Public Const CustomerCountry As String = "CustomerCountry"
  Public Const CurrencyCode As String = "CurrencyCode"
  ''' <summary>
  ''' The value "FXRate" differs from the constant name FxRate only in case. That is the same
  ''' pairing GetPropertysFieldName performs.
  ''' </summary>
  Public Const FxRate As String = "FXRate"
  Public Const GstRate As String = "GSTRate"
  Public Const Comment As String = "Comment"
  Public Const ProductCode As String = "ProductCode"
  Public Const InternalProductCode As String = "InternalProductCode"
  Public Const Gtin As String = "GTIN"
  Public Const Uom As String = "UOM"
  Public Const Quantity As String = "Quantity"
  Public Const UnitPrice As String = "UnitPrice"
  Public Const ProductGstApplicable As String = "ProductGSTApplicable"
  Public Const TransportCost As String = "TransportCost"
  Public Const TransportGstApplicable As String = "TransportGSTApplicable"
  Public Const VendorAddressTypeId As String = "VendorAddressTypeId"
  Public Const OrderId As String = "OrderID"
  Public Const OrderNumber As String = "OrderNumber"
  Public Const EntityAddressId As String = "EntityAddressId"
  Public Const OrderLineId As String = "OrderLineID"
  ''' <summary>
  ''' The same 46 columns in the same order as the SELECT in ListAsDataTable, but unqualified by the
  ''' view name. ListAsDataTableColumnIndex positions apply to it as well.
  ''' </summary>
  Public Const OpenRecordSelect As String = "SELECT  DespatchID, InvoiceNumber, InvoiceVersion, PONumber, POVersion, OrderDate, DispatchDate, InvoiceDate, VendorCode, VendorTaxCode, VendorAddressCode, VendorStreetNumber, VendorStreet, VendorSuburb, VendorCity, VendorState, VendorPostCode, VendorCountry, VendorPhone, CustomerCode, CustomerAddressCode, CustomerStreetNumber, CustomerStreet, CustomerSuburb, CustomerCity, CustomerState, CustomerPostCode, CustomerCountry, CurrencyCode, FXRate, GSTRate, Comment, ProductCode, InternalProductCode, GTIN, UOM, Quantity, UnitPrice, ProductGSTApplicable, TransportCost, TransportGSTApplicable, VendorAddressTypeId, OrderID, OrderNumber, EntityAddressId, OrderLineID FROM dbo.vw_B2beEdiExport"
  ''' <summary>
  ''' Builds a new array on each call, so a caller can modify the result without affecting later
  ''' calls. Element i is the column at position i of both SELECT texts, e.g. element 29 is
  ''' "FXRate".
  ''' </summary>
  Public Shared Function ToArray() As String()
    Return New String() {DespatchId, InvoiceNumber, InvoiceVersion, PoNumber, PoVersion, OrderDate, DispatchDate, InvoiceDate, VendorCode, VendorTaxCode, VendorAddressCode, VendorStreetNumber, VendorStreet, VendorSuburb, VendorCity, VendorState, VendorPostCode, VendorCountry, VendorPhone, CustomerCode, CustomerAddressCode, CustomerStreetNumber, CustomerStreet, CustomerSuburb, CustomerCity, CustomerState, CustomerPostCode, CustomerCountry, CurrencyCode, FxRate, GstRate, Comment, ProductCode, InternalProductCode, Gtin, Uom, Quantity, UnitPrice, ProductGstApplicable, TransportCost, TransportGstApplicable, VendorAddressTypeId, OrderId, OrderNumber, EntityAddressId, OrderLineId}
  End Function
  End Class

  ''' <summary>
  ''' Zero-based positions of the columns in the table returned by ListAsDataTable, e.g.
  ''' row(ListAsDataTableColumnIndex.FxRate) reads position 29, which is FXRate in CMD_TEXT. If a
  ''' column is inserted or reordered in the SELECT, every index after it shifts, and these values,
  ''' ToArray and OpenRecordSelect must be renumbered to match.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Integer
    ''' <summary>
    ''' DespatchID is the first column selected, hence 0.
    ''' </summary>
    DespatchId = 0
    InvoiceNumber = 1
    InvoiceVersion = 2
    PoNumber = 3
    PoVersion = 4
    OrderDate = 5
    DispatchDate = 6
    InvoiceDate = 7
    VendorCode = 8
    VendorTaxCode = 9
    VendorAddressCode = 10
    VendorStreetNumber = 11
    VendorStreet = 12
    VendorSuburb = 13
    VendorCity = 14
    VendorState = 15
    VendorPostCode = 16
    VendorCountry = 17
    VendorPhone = 18
    CustomerCode = 19
    CustomerAddressCode = 20
    CustomerStreetNumber = 21
    CustomerStreet = 22
    CustomerSuburb = 23
    CustomerCity = 24
    CustomerState = 25
    CustomerPostCode = 26
    CustomerCountry = 27
    CurrencyCode = 28
    FxRate = 29
    GstRate = 30
    Comment = 31
    ProductCode = 32
    InternalProductCode = 33
    Gtin = 34
    Uom = 35
    Quantity = 36
    UnitPrice = 37
    ProductGstApplicable = 38
    TransportCost = 39
    TransportGstApplicable = 40
    VendorAddressTypeId = 41
    OrderId = 42
    OrderNumber = 43
    EntityAddressId = 44
    ''' <summary>
    ''' OrderLineID is the last of the 46 selected columns, hence 45.
    ''' </summary>
    OrderLineId = 45
  End Enum

End Class
