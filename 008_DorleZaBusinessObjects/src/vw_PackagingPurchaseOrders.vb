' Runs filtered, read-only queries against the vw_PackagingPurchaseOrders database view and
' returns the rows as a DataTable. A caller builds a FilterArguments object and sets only the
' column filters it needs, then passes that object to ListAsDataTable. ListAsDataTable turns the
' stored filters into a WHERE clause and runs one SELECT, using the system arguments and
' transaction given to the constructor. Column names are defined once in FieldNames and reused by
' the filter properties, the reflection-based name lookup and GetFieldNames. The two SQL select
' lists, FieldNames.ToArray and ListAsDataTableColumnIndex all keep the same 52-column order, so
' an index read from the enum lines up with the returned table.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data

Imports System.Data.Common
<Runtime.Serialization.DataContract()>
Public Class vw_PackagingPurchaseOrders
    Inherits BaseViewObject

    ''' <summary>
    ''' Set only by the constructor. ListAsDataTable passes it to both CreateCommand and
    ''' ExecuteDataTable, and the base class receives the same reference.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only by the constructor. ListAsDataTable hands it to both CreateCommand and
    ''' ExecuteDataTable, so the query goes out with whatever transaction the caller supplied when
    ''' constructing the object.
    ''' </summary>
    Private mdbTransaction As DbTransaction

#Region "Public Shared"
    ''' <summary>
    ''' Every filter call in FilterArguments passes this as its first argument, and TableName
    ''' returns it. It holds the view name without the schema; the SQL strings below add the dbo
    ''' prefix themselves.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackagingPurchaseOrders"


    ''' <summary>
    ''' Translates a reflected property name into the database column name used in filter
    ''' expressions. Matching looks only at m.Name, not at the declaring type, so a property of any
    ''' class with a listed name maps the same way. Most names map to themselves. Three differ only
    ''' in letter case: GstApplicable gives "GSTApplicable", GstRateId gives "GSTRateID" and Pobox
    ''' gives "POBOX". For example, a MemberInfo for Quantity returns "Quantity".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
           Case "PackagingPurchaseOrderId"
                    Return FieldNames.PackagingPurchaseOrderId
            Case "InvoiceNumber"
                    Return FieldNames.InvoiceNumber
            Case "PackagingMaterialCode"
                    Return FieldNames.PackagingMaterialCode
            Case "PackagingMaterialDescription"
                    Return FieldNames.PackagingMaterialDescription
            Case "Quantity"
                    Return FieldNames.Quantity
            Case "Rate"
                    Return FieldNames.Rate
            Case "GstApplicable"
                    Return FieldNames.GstApplicable
            Case "Amount"
                    Return FieldNames.Amount
            Case "PackagingPurchaseOrderCode"
                    Return FieldNames.PackagingPurchaseOrderCode
            Case "CurrencyId"
                    Return FieldNames.CurrencyId
            Case "CurrencyCode"
                    Return FieldNames.CurrencyCode
            Case "PackagingMaterialSupplierId"
                    Return FieldNames.PackagingMaterialSupplierId
            Case "PackagingMaterialSupplierCode"
                    Return FieldNames.PackagingMaterialSupplierCode
            Case "PackagingMaterialSupplierDescription"
                    Return FieldNames.PackagingMaterialSupplierDescription
            Case "Exported"
                    Return FieldNames.Exported
            Case "InvoiceDate"
                    Return FieldNames.InvoiceDate
            Case "DeletedDate"
                    Return FieldNames.DeletedDate
            Case "ExchangeRate"
                    Return FieldNames.ExchangeRate
            Case "PurchaseOrderNumber"
                    Return FieldNames.PurchaseOrderNumber
            Case "PackagingPurchaseOrderDescription"
                    Return FieldNames.PackagingPurchaseOrderDescription
            Case "Remaining"
                    Return FieldNames.Remaining
            Case "GstAccountingCode"
                    Return FieldNames.GstAccountingCode
            Case "GstAccountingDescription"
                    Return FieldNames.GstAccountingDescription
            Case "GstTaxType"
                    Return FieldNames.GstTaxType
            Case "GstRate"
                    Return FieldNames.GstRate
            Case "TotalGst"
                    Return FieldNames.TotalGst
            Case "CurrencyDescription"
                    Return FieldNames.CurrencyDescription
            Case "Expr1"
                    Return FieldNames.Expr1
            Case "GstRateId"
                    Return FieldNames.GstRateId
            Case "StartDate"
                    Return FieldNames.StartDate
            Case "EndDate"
                    Return FieldNames.EndDate
            Case "PackagingMaterialId"
                    Return FieldNames.PackagingMaterialId
            Case "PackagingMaterialTypeId"
                    Return FieldNames.PackagingMaterialTypeId
            Case "PackagingMaterialTypeCode"
                    Return FieldNames.PackagingMaterialTypeCode
            Case "PackagingMaterialTypeDescription"
                    Return FieldNames.PackagingMaterialTypeDescription
            Case "PoNumber"
                    Return FieldNames.PoNumber
            Case "ReceiptNumber"
                    Return FieldNames.ReceiptNumber
            Case "EntityName"
                    Return FieldNames.EntityName
            Case "Email"
                    Return FieldNames.Email
            Case "FacilityCode"
                    Return FieldNames.FacilityCode
            Case "FacilityDescription"
                    Return FieldNames.FacilityDescription
            Case "FacilityId"
                    Return FieldNames.FacilityId
            Case "StreetNumber"
                    Return FieldNames.StreetNumber
            Case "StreetRoad"
                    Return FieldNames.StreetRoad
            Case "Suburb"
                    Return FieldNames.Suburb
            Case "CityTown"
                    Return FieldNames.CityTown
            Case "Country"
                    Return FieldNames.Country
            Case "PostalCode"
                    Return FieldNames.PostalCode
            Case "Pobox"
                    Return FieldNames.Pobox
            Case "Region"
                    Return FieldNames.Region
            Case "AccountingCode"
                    Return FieldNames.AccountingCode
            Case "TaxType"
                    Return FieldNames.TaxType
            ' Any name not listed raises NotSupportedException with the property name in the
            ' message; this includes FieldNames members such as OpenRecordSelect. A new view
            ' column therefore needs its own Case here, not just a FieldNames constant.
            Case Else
               Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Uses the runtime type rather than TABLE_NAME, so this class prints
    ''' "vw_PackagingPurchaseOrders" and a derived class would print its own name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' The trailing remark on each constant records the column's data type and marks it read-only
    ''' ("ro"). The filter properties, GetPropertysFieldName and ToArray all read these constants.
    ''' Renaming a view column means changing its string value here and in both SQL texts, while the
    ''' constant's own name, which callers use, can stay as it is.
    ''' </summary>
    Public Class FieldNames
        Public Const PackagingPurchaseOrderId As String = "PackagingPurchaseOrderId"   'int, ro
        Public Const InvoiceNumber As String = "InvoiceNumber"   'string, ro
        Public Const PackagingMaterialCode As String = "PackagingMaterialCode"   'string, ro
        Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"   'string, ro
        Public Const Quantity As String = "Quantity"   'int, ro
        Public Const Rate As String = "Rate"   'decimal, ro
        ''' <summary>
        ''' The constant is named GstApplicable, but its value "GSTApplicable" matches the spelling
        ''' in the SQL select lists. That value, not the name, is what reaches the filter and lookup
        ''' code.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"   'bool, ro
        Public Const Amount As String = "Amount"   'decimal, ro
        Public Const PackagingPurchaseOrderCode As String = "PackagingPurchaseOrderCode"   'string, ro
        Public Const CurrencyId As String = "CurrencyId"   'int, ro
        Public Const CurrencyCode As String = "CurrencyCode"   'string, ro
        Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"   'int, ro
        Public Const PackagingMaterialSupplierCode As String = "PackagingMaterialSupplierCode"   'string, ro
        Public Const PackagingMaterialSupplierDescription As String = "PackagingMaterialSupplierDescription"   'string, ro
        Public Const Exported As String = "Exported"   'bool, ro
        Public Const InvoiceDate As String = "InvoiceDate"   'date, ro
        Public Const DeletedDate As String = "DeletedDate"   'date, ro
        Public Const ExchangeRate As String = "ExchangeRate"   'decimal, ro
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"   'string, ro
        Public Const PackagingPurchaseOrderDescription As String = "PackagingPurchaseOrderDescription"   'string, ro
        Public Const Remaining As String = "Remaining"   'int, ro
        Public Const GstAccountingCode As String = "GstAccountingCode"   'string, ro
        Public Const GstAccountingDescription As String = "GstAccountingDescription"   'string, ro
        Public Const GstTaxType As String = "GstTaxType"   'string, ro
        Public Const GstRate As String = "GstRate"   'decimal, ro
        Public Const TotalGst As String = "TotalGst"   'decimal, ro
        Public Const CurrencyDescription As String = "CurrencyDescription"   'string, ro
        ''' <summary>
        ''' An int column that is treated like every other: it sits at position 27 in ToArray and in
        ''' the enum, and it has a case in GetPropertysFieldName and a FilterArguments property.
        ''' </summary>
        Public Const Expr1 As String = "Expr1"   'int, ro
        ''' <summary>
        ''' The value "GSTRateID" differs in case from the constant name GstRateId, and it matches
        ''' the spelling in both select lists.
        ''' </summary>
        Public Const GstRateId As String = "GSTRateID"   'int, ro
        Public Const StartDate As String = "StartDate"   'date, ro
        Public Const EndDate As String = "EndDate"   'date, ro
        Public Const PackagingMaterialId As String = "PackagingMaterialId"   'int, ro
        Public Const PackagingMaterialTypeId As String = "PackagingMaterialTypeId"   'int, ro
        Public Const PackagingMaterialTypeCode As String = "PackagingMaterialTypeCode"   'string, ro
        Public Const PackagingMaterialTypeDescription As String = "PackagingMaterialTypeDescription"   'string, ro
        Public Const PoNumber As String = "PoNumber"   'string, ro
        Public Const ReceiptNumber As String = "ReceiptNumber"   'string, ro
        Public Const EntityName As String = "EntityName"   'string, ro
        Public Const Email As String = "Email"   'string, ro
        Public Const FacilityCode As String = "FacilityCode"   'string, ro
        Public Const FacilityDescription As String = "FacilityDescription"   'string, ro
        Public Const FacilityId As String = "FacilityId"   'int, ro
        Public Const StreetNumber As String = "StreetNumber"   'string, ro
        Public Const StreetRoad As String = "StreetRoad"   'string, ro
        Public Const Suburb As String = "Suburb"   'string, ro
        Public Const CityTown As String = "CityTown"   'string, ro
        Public Const Country As String = "Country"   'string, ro
        Public Const PostalCode As String = "PostalCode"   'string, ro
        ''' <summary>
        ''' The value is upper-case "POBOX" to match the select lists, while the constant, the
        ''' filter property and the enum member are all spelled Pobox.
        ''' </summary>
        Public Const Pobox As String = "POBOX"   'string, ro
        Public Const Region As String = "Region"   'string, ro
        Public Const AccountingCode As String = "AccountingCode"   'string, ro
        Public Const TaxType As String = "TaxType"   'string, ro
        ''' <summary>
        ''' Selects all 52 columns by unqualified name, in ToArray order, and has no WHERE or ORDER
        ''' BY. It differs from the select text built in ListAsDataTable only in that
        ''' ListAsDataTable prefixes each column with dbo.vw_PackagingPurchaseOrders.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingPurchaseOrderId, InvoiceNumber, PackagingMaterialCode, PackagingMaterialDescription, Quantity, Rate, GSTApplicable, Amount, PackagingPurchaseOrderCode, CurrencyId, CurrencyCode, PackagingMaterialSupplierId, PackagingMaterialSupplierCode, PackagingMaterialSupplierDescription, Exported, InvoiceDate, DeletedDate, ExchangeRate, PurchaseOrderNumber, PackagingPurchaseOrderDescription, Remaining, GstAccountingCode, GstAccountingDescription, GstTaxType, GstRate, TotalGst, CurrencyDescription, Expr1, GSTRateID, StartDate, EndDate, PackagingMaterialId, PackagingMaterialTypeId, PackagingMaterialTypeCode, PackagingMaterialTypeDescription, PoNumber, ReceiptNumber, EntityName, Email, FacilityCode, FacilityDescription, FacilityId, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, POBOX, Region, AccountingCode, TaxType FROM dbo.vw_PackagingPurchaseOrders"

        ''' <summary>
        ''' Returns a new array on each call, with the constants in the view's column order. Element
        ''' n matches ListAsDataTableColumnIndex value n. For example, element 5 is "Rate", and the
        ''' enum member Rate is 5.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackagingPurchaseOrderId, InvoiceNumber, PackagingMaterialCode, PackagingMaterialDescription, Quantity, Rate, GstApplicable, Amount, PackagingPurchaseOrderCode, CurrencyId, CurrencyCode, PackagingMaterialSupplierId, PackagingMaterialSupplierCode, PackagingMaterialSupplierDescription, Exported, InvoiceDate, DeletedDate, ExchangeRate, PurchaseOrderNumber, PackagingPurchaseOrderDescription, Remaining, GstAccountingCode, GstAccountingDescription, GstTaxType, GstRate, TotalGst, CurrencyDescription, Expr1, GstRateId, StartDate, EndDate, PackagingMaterialId, PackagingMaterialTypeId, PackagingMaterialTypeCode, PackagingMaterialTypeDescription, PoNumber, ReceiptNumber, EntityName, Email, FacilityCode, FacilityDescription, FacilityId, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, Pobox, Region, AccountingCode, TaxType}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable returned by ListAsDataTable. These
    ''' values hold only because ListAsDataTable's select list names the columns in exactly this
    ''' order. For example, row(ListAsDataTableColumnIndex.GstRate) reads column 24, the 25th name
    ''' in that list, which is GstRate. Inserting a column anywhere except the end shifts every
    ''' later index.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackagingPurchaseOrderId = 0
        InvoiceNumber = 1
        PackagingMaterialCode = 2
        PackagingMaterialDescription = 3
        Quantity = 4
        Rate = 5
        GstApplicable = 6
        Amount = 7
        PackagingPurchaseOrderCode = 8
        CurrencyId = 9
        CurrencyCode = 10
        PackagingMaterialSupplierId = 11
        PackagingMaterialSupplierCode = 12
        PackagingMaterialSupplierDescription = 13
        Exported = 14
        InvoiceDate = 15
        DeletedDate = 16
        ExchangeRate = 17
        PurchaseOrderNumber = 18
        PackagingPurchaseOrderDescription = 19
        Remaining = 20
        GstAccountingCode = 21
        GstAccountingDescription = 22
        GstTaxType = 23
        GstRate = 24
        TotalGst = 25
        CurrencyDescription = 26
        Expr1 = 27
        GstRateId = 28
        StartDate = 29
        EndDate = 30
        PackagingMaterialId = 31
        PackagingMaterialTypeId = 32
        PackagingMaterialTypeCode = 33
        PackagingMaterialTypeDescription = 34
        PoNumber = 35
        ReceiptNumber = 36
        EntityName = 37
        Email = 38
        FacilityCode = 39
        FacilityDescription = 40
        FacilityId = 41
        StreetNumber = 42
        StreetRoad = 43
        Suburb = 44
        CityTown = 45
        Country = 46
        PostalCode = 47
        Pobox = 48
        Region = 49
        AccountingCode = 50
        ''' <summary>
        ''' TaxType at 51 is the last member, so the result has 52 columns. A column appended at the
        ''' end would take index 52 here and in ToArray.
        ''' </summary>
        TaxType = 51
    End Enum

    ''' <summary>
    ''' The filter object that ListAsDataTable receives as IFilterArguments. Each property writes
    ''' one column's condition through the base class's SetFilter and reads it back through
    ''' GetFilterValue, always keyed by TABLE_NAME and the column's FieldNames constant. The
    ''' optional arithOperator argument defaults to "=" and is passed along with the value. For
    ''' example, filterArgs.Quantity("&gt;=") = 10 sends "&gt;=" and 10 for the Quantity column to
    ''' SetFilter. The operator text is passed on unchanged; nothing in this class checks it.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' This is the only property that carries DisplayName and RadPropertyKey. RadPropertyKey
        ''' names TABLE_NAME and the PackagingPurchaseOrderId column as its arguments.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackagingPurchaseOrderId)>
        Public Property PackagingPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator. It passes only the table, the column and a
                ' default of 0 to GetFilterValue.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingPurchaseOrderId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Integer columns are sent as DbType.Int32. Elsewhere in this class, string
                ' columns use AnsiString, money and rate columns use Decimal, flags use Boolean
                ' and dates use DateTime, following the type noted beside each FieldNames
                ' constant.
                SetFilter(TABLE_NAME, FieldNames.PackagingPurchaseOrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A write-only list form for the same column. The whole List(Of Integer) goes to a
        ''' separate SetFilter overload, with "PackagingPurchaseOrderIds" passed as both extra name
        ''' arguments. Because there is no getter, a list set here cannot be read back through this
        ''' class.
        ''' </summary>
        Public WriteOnly Property PackagingPurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PackagingPurchaseOrderId, DbType.Int32, value, arithOperator, "PackagingPurchaseOrderIds", "PackagingPurchaseOrderIds")
            End Set
        End Property


        ''' <summary>
        ''' String filters pass "" as the default to GetFilterValue and DbType.AnsiString to
        ''' SetFilter. AnsiString sends the value as a non-Unicode string parameter.
        ''' </summary>
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property PackagingMaterialCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property PackagingMaterialDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Quantity is an int column, so a comparison such as Quantity("&lt;") = 5 passes "&lt;"
        ''' and 5 with DbType.Int32.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Decimal columns pass 0D as the default. The D suffix makes the literal a Decimal rather
        ''' than a Double, so it matches GetFilterValue(Of Decimal).
        ''' </summary>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The flag filter passes False as the default and DbType.Boolean to SetFilter.
        ''' </summary>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Amount, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Amount, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Public Property PackagingPurchaseOrderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingPurchaseOrderCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingPurchaseOrderCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' A single-value filter on CurrencyId. The list form CurrencyIds below targets the same
        ''' column.
        ''' </summary>
        Public Property CurrencyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CurrencyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CurrencyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Follows the same list pattern as PackagingPurchaseOrderIds, but for the CurrencyId
        ''' column, with "CurrencyIds" passed as both extra name arguments.
        ''' </summary>
        Public WriteOnly Property CurrencyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.CurrencyId, DbType.Int32, value, arithOperator, "CurrencyIds", "CurrencyIds")
            End Set
        End Property


        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CurrencyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CurrencyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property PackagingMaterialSupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialSupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter on the supplier identifier column, with "PackagingMaterialSupplierIds"
        ''' passed as both extra name arguments.
        ''' </summary>
        Public WriteOnly Property PackagingMaterialSupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSupplierId, DbType.Int32, value, arithOperator, "PackagingMaterialSupplierIds", "PackagingMaterialSupplierIds")
            End Set
        End Property


        Public Property PackagingMaterialSupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialSupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property PackagingMaterialSupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialSupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Assigning False here still calls SetFilter with a real False value. That is not the same
        ''' as never setting the property, even though both read back as False.
        ''' </summary>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Date filters pass Date.MinValue as the default and DbType.DateTime to SetFilter. A
        ''' single value with an operator such as "&gt;=" gives a one-sided bound.
        ''' </summary>
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.InvoiceDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both ends of a range for InvoiceDate to SetDateRange in one call, in the order
        ''' given. This is separate from the single-value InvoiceDate property above.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
        End Sub


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range call as InvoiceDateRangeSet, but keyed on the DeletedDate column, so it
        ''' touches only that column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Decimal filter on ExchangeRate, using the same 0D default and DbType.Decimal as Rate.
        ''' </summary>
        Public Property ExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ExchangeRate, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.ExchangeRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Public Property PurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PurchaseOrderNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PurchaseOrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property PackagingPurchaseOrderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingPurchaseOrderDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingPurchaseOrderDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Remaining is an int column, filtered the same way as Quantity.
        ''' </summary>
        Public Property Remaining(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Remaining, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Remaining, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property GstAccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GstAccountingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GstAccountingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property GstAccountingDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GstAccountingDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GstAccountingDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property GstTaxType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GstTaxType, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GstTaxType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' GstRate is a decimal column, distinct from the integer column GstRateId further down.
        ''' </summary>
        Public Property GstRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.GstRate, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.GstRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' TotalGst is another decimal column. A filter here is independent of any filter set on
        ''' Amount.
        ''' </summary>
        Public Property TotalGst(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TotalGst, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TotalGst, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Public Property CurrencyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CurrencyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CurrencyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Int filter on the Expr1 column, keyed by FieldNames.Expr1 like every other property.
        ''' </summary>
        Public Property Expr1(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Expr1, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Expr1, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Uses FieldNames.GstRateId, whose value "GSTRateID" differs in case from this property's
        ''' name. The list form below targets the same column.
        ''' </summary>
        Public Property GstRateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GstRateId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GstRateId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter for GSTRateID, with "GstRateIds" passed as both extra name arguments.
        ''' </summary>
        Public WriteOnly Property GstRateIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.GstRateId, DbType.Int32, value, arithOperator, "GstRateIds", "GstRateIds")
            End Set
        End Property


        Public Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.StartDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.StartDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes a from/to pair for the StartDate column to SetDateRange.
        ''' </summary>
        Public Sub StartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.StartDate, fromDate, toDate)
        End Sub


        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.EndDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.EndDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes FieldNames.EndDate, so this range goes only to the EndDate column. A range for
        ''' StartDate needs its own call to StartDateRangeSet.
        ''' </summary>
        Public Sub EndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.EndDate, fromDate, toDate)
        End Sub


        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter on PackagingMaterialId, with "PackagingMaterialIds" passed as both extra
        ''' name arguments.
        ''' </summary>
        Public WriteOnly Property PackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
            End Set
        End Property


        Public Property PackagingMaterialTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter on PackagingMaterialTypeId, with "PackagingMaterialTypeIds" passed as both
        ''' extra name arguments.
        ''' </summary>
        Public WriteOnly Property PackagingMaterialTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PackagingMaterialTypeId, DbType.Int32, value, arithOperator, "PackagingMaterialTypeIds", "PackagingMaterialTypeIds")
            End Set
        End Property


        Public Property PackagingMaterialTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property PackagingMaterialTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' PoNumber and PurchaseOrderNumber are separate columns with separate filters, and setting
        ''' one leaves the other unchanged.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReceiptNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ReceiptNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.EntityName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.EntityName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Email is sent as an AnsiString parameter like the other text columns.
        ''' </summary>
        Public Property Email(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Email, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Email, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Int filter on FacilityId. FacilityIds below targets the same column with a list.
        ''' </summary>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter on FacilityId. It is the last of the seven list properties, all of which
        ''' are on integer identifier columns.
        ''' </summary>
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property


        Public Property StreetNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.StreetNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.StreetNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property StreetRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.StreetRoad, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.StreetRoad, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property Suburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Suburb, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Suburb, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property CityTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CityTown, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CityTown, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property Country(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Country, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Country, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property PostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PostalCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PostalCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Keyed by FieldNames.Pobox, so the column name passed on is the upper-case "POBOX".
        ''' </summary>
        Public Property Pobox(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Pobox, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Pobox, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property Region(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Region, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Region, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' TaxType and GstTaxType are separate columns, each with its own filter.
        ''' </summary>
        Public Property TaxType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TaxType, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TaxType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


    End Class

#End Region

    '<Summary>
    'Use ListAsDataTable() to execute a 'get' command for vw_PackagingPurchaseOrders.  See ListAsDataTableColumnIndex in this class for the order of columns.
    '</Summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' select1Statement and orderBy stay empty and are passed to CreateCommand as they are, so
        ' no ORDER BY text is supplied from here.
        Dim select1Statement As String = String.Empty
        Dim whereStatement As String = String.Empty
        Dim orderBy As String = String.Empty

        ' Every column is qualified with the view name and listed in ListAsDataTableColumnIndex
        ' order, and the enum's indexes rely on that order. A column added here must be added at
        ' the same position in ToArray, OpenRecordSelect and the enum.
        Dim selectStatement As String = "SELECT  dbo.vw_PackagingPurchaseOrders.PackagingPurchaseOrderId, dbo.vw_PackagingPurchaseOrders.InvoiceNumber, dbo.vw_PackagingPurchaseOrders.PackagingMaterialCode, dbo.vw_PackagingPurchaseOrders.PackagingMaterialDescription, dbo.vw_PackagingPurchaseOrders.Quantity, dbo.vw_PackagingPurchaseOrders.Rate, dbo.vw_PackagingPurchaseOrders.GSTApplicable, dbo.vw_PackagingPurchaseOrders.Amount, dbo.vw_PackagingPurchaseOrders.PackagingPurchaseOrderCode, dbo.vw_PackagingPurchaseOrders.CurrencyId, dbo.vw_PackagingPurchaseOrders.CurrencyCode, dbo.vw_PackagingPurchaseOrders.PackagingMaterialSupplierId, dbo.vw_PackagingPurchaseOrders.PackagingMaterialSupplierCode, dbo.vw_PackagingPurchaseOrders.PackagingMaterialSupplierDescription, dbo.vw_PackagingPurchaseOrders.Exported, dbo.vw_PackagingPurchaseOrders.InvoiceDate, dbo.vw_PackagingPurchaseOrders.DeletedDate, dbo.vw_PackagingPurchaseOrders.ExchangeRate, dbo.vw_PackagingPurchaseOrders.PurchaseOrderNumber, dbo.vw_PackagingPurchaseOrders.PackagingPurchaseOrderDescription, dbo.vw_PackagingPurchaseOrders.Remaining, dbo.vw_PackagingPurchaseOrders.GstAccountingCode, dbo.vw_PackagingPurchaseOrders.GstAccountingDescription, dbo.vw_PackagingPurchaseOrders.GstTaxType, dbo.vw_PackagingPurchaseOrders.GstRate, dbo.vw_PackagingPurchaseOrders.TotalGst, dbo.vw_PackagingPurchaseOrders.CurrencyDescription, dbo.vw_PackagingPurchaseOrders.Expr1, dbo.vw_PackagingPurchaseOrders.GSTRateID, dbo.vw_PackagingPurchaseOrders.StartDate, dbo.vw_PackagingPurchaseOrders.EndDate, dbo.vw_PackagingPurchaseOrders.PackagingMaterialId, dbo.vw_PackagingPurchaseOrders.PackagingMaterialTypeId, dbo.vw_PackagingPurchaseOrders.PackagingMaterialTypeCode, dbo.vw_PackagingPurchaseOrders.PackagingMaterialTypeDescription, dbo.vw_PackagingPurchaseOrders.PoNumber, dbo.vw_PackagingPurchaseOrders.ReceiptNumber, dbo.vw_PackagingPurchaseOrders.EntityName, dbo.vw_PackagingPurchaseOrders.Email, dbo.vw_PackagingPurchaseOrders.FacilityCode, dbo.vw_PackagingPurchaseOrders.FacilityDescription, dbo.vw_PackagingPurchaseOrders.FacilityId, dbo.vw_PackagingPurchaseOrders.StreetNumber, dbo.vw_PackagingPurchaseOrders.StreetRoad, dbo.vw_PackagingPurchaseOrders.Suburb, dbo.vw_PackagingPurchaseOrders.CityTown, dbo.vw_PackagingPurchaseOrders.Country, dbo.vw_PackagingPurchaseOrders.PostalCode, dbo.vw_PackagingPurchaseOrders.POBOX, dbo.vw_PackagingPurchaseOrders.Region, dbo.vw_PackagingPurchaseOrders.AccountingCode, dbo.vw_PackagingPurchaseOrders.TaxType FROM dbo.vw_PackagingPurchaseOrders" 'a valid select, or SP name

        'NOTE: the where statement should contain the words 'WHERE' eg "WHERE EmployeeId = @EmployeeId"

        whereStatement = CreateWhereFromArrayList(filterArgs)

        ' Building and running the command both happen inside this block, so a failure in either
        ' reaches the single Catch below.
        Try

            Dim returnData As DataTable
            ' Passes the stored system arguments and transaction, together with the filter object
            ' and the SQL pieces, to CreateCommand. The Using block disposes the command once
            ' ExecuteDataTable returns or throws.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereStatement, select1Statement, orderBy)
                ' Runs the command with the same system arguments and transaction used to build
                ' it.
                returnData = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' The table is returned after the Using block ends, so the command has already been
            ' disposed. The DataTable holds its rows and no longer depends on the command.
            Return returnData

        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception, built from the caught
            ' exception's message text alone.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Returns the view name without the schema. It is the same string every FilterArguments call
    ''' uses as its table key.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Passes both arguments to BaseViewObject and also keeps its own copies for ListAsDataTable.
    ''' Nothing else in this class changes them after construction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Gives the base class the same 52 names, in the same order, as the select lists. ToArray
    ''' builds a new array on each call, so changing the returned array does not affect later calls.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

End Class
