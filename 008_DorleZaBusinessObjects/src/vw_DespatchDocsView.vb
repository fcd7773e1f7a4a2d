' Reads rows from the database view dbo.vw_DespatchDocsView into a DataTable, narrowed by criteria
' collected in the nested FilterArguments class. A caller builds the outer class with system
' arguments and a transaction. It then fills a FilterArguments instance through its per-column
' properties, each taking an optional comparison operator, or through its date-range methods, and
' hands it to ListAsDataTable. ListAsDataTable turns the criteria into a where string and runs a
' fixed column list through the CreateCommand and ExecuteDataTable helpers. FieldNames holds the
' column names, ListAsDataTableColumnIndex gives their ordinal positions in the result, and
' GetPropertysFieldName maps property names back to column names for filter expressions. The
' column order in the SELECT, in FieldNames.ToArray, in OpenRecordSelect and in the enum is kept
' the same, so an index from one can be used against another.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization


Imports Torvovia.Interfaces
''' <summary>
''' DataContract serialization writes only members marked DataMember, and nothing in this class
''' carries that mark, so the two private fields below are not part of a serialized instance.
''' </summary>
<DataContract>
Public Class vw_DespatchDocsView


    ''' <summary>
    ''' Set once by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable
    ''' on every ListAsDataTable call, so every query made through one instance uses the same system
    ''' arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set once by the constructor and passed to both CreateCommand and ExecuteDataTable alongside
    ''' mSysArgs, so each query runs with whatever transaction the caller supplied when building
    ''' this object.
    ''' </summary>
    Private mdbTransaction As DbTransaction


    ''' <summary>
    ''' Translates a member's name into the matching column name of the view for use in filter
    ''' expressions. Most cases compare the name to a FieldNames constant and return that same
    ''' constant, because the property name and the column name are spelled identically; for example
    ''' a member named "ShipTown" returns "ShipTown". Only the 47 names listed here are accepted.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case FieldNames.ShipStreetNum
                Return FieldNames.ShipStreetNum
            Case FieldNames.ShipRoad
                Return FieldNames.ShipRoad
            Case FieldNames.ShipSuburb
                Return FieldNames.ShipSuburb
            Case FieldNames.ShipTown
                Return FieldNames.ShipTown
            Case FieldNames.ShipCountry
                Return FieldNames.ShipCountry
            Case FieldNames.ShipPostalCode
                Return FieldNames.ShipPostalCode
            Case FieldNames.OrderNumber
                Return FieldNames.OrderNumber
            Case FieldNames.ShipDate
                Return FieldNames.ShipDate
            ' The property is spelled PoNumber but the FieldNames constant's value is "PONumber",
            ' so this case matches on the literal property spelling and returns the column
            ' spelling: a member named "PoNumber" yields "PONumber".
            Case "PoNumber"
                Return FieldNames.PoNumber
            Case FieldNames.TraderCode
                Return FieldNames.TraderCode
            Case FieldNames.TraderDescription
                Return FieldNames.TraderDescription
            Case FieldNames.Quantity
                Return FieldNames.Quantity
            Case FieldNames.FullPalletQuantity
                Return FieldNames.FullPalletQuantity
            Case FieldNames.PackWeight
                Return FieldNames.PackWeight
            Case FieldNames.DeliveryDate
                Return FieldNames.DeliveryDate
            Case FieldNames.CarrierCode
                Return FieldNames.CarrierCode
            Case FieldNames.CarrierDescription
                Return FieldNames.CarrierDescription
            Case FieldNames.ShipperCode
                Return FieldNames.ShipperCode
            Case FieldNames.ShipperDescription
                Return FieldNames.ShipperDescription
            Case FieldNames.WhrseCode
                Return FieldNames.WhrseCode
            Case FieldNames.WhrseDescription
                Return FieldNames.WhrseDescription
            Case FieldNames.Phone
                Return FieldNames.Phone
            Case FieldNames.TransportTemp
                Return FieldNames.TransportTemp
            Case FieldNames.ProductDescription
                Return FieldNames.ProductDescription
            Case FieldNames.BrandCode
                Return FieldNames.BrandCode
            Case FieldNames.ProductOf
                Return FieldNames.ProductOf
            Case FieldNames.PalletCount
                Return FieldNames.PalletCount
            Case FieldNames.CarrierConfirmationComments
                Return FieldNames.CarrierConfirmationComments
            Case FieldNames.WhrseStreetNum
                Return FieldNames.WhrseStreetNum
            Case FieldNames.WhrseRoad
                Return FieldNames.WhrseRoad
            Case FieldNames.WhrseSuburb
                Return FieldNames.WhrseSuburb
            Case FieldNames.WhrseCity
                Return FieldNames.WhrseCity
            Case FieldNames.WhrseCountry
                Return FieldNames.WhrseCountry
            Case FieldNames.WhrsePostalCode
                Return FieldNames.WhrsePostalCode
            Case FieldNames.CustomerCode
                Return FieldNames.CustomerCode
            Case FieldNames.CustomerDescription
                Return FieldNames.CustomerDescription
            Case FieldNames.DespatchRef
                Return FieldNames.DespatchRef
            ' Same case difference as PoNumber: the property is DespatchId while
            ' FieldNames.DespatchId holds "DespatchID", so a member named "DespatchId" is matched
            ' literally and returns "DespatchID".
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case FieldNames.PricePerUnit
                Return FieldNames.PricePerUnit
            Case FieldNames.DeliveryDocketNumber
                Return FieldNames.DeliveryDocketNumber
            Case FieldNames.PaymentTerms
                Return FieldNames.PaymentTerms
            Case FieldNames.OrderQuantity
                Return FieldNames.OrderQuantity
            Case FieldNames.OrderDate
                Return FieldNames.OrderDate
            Case FieldNames.PickTicketComments
                Return FieldNames.PickTicketComments
            Case FieldNames.PaymentMethodDescription
                Return FieldNames.PaymentMethodDescription
            Case FieldNames.FairTradeQuantity
                Return FieldNames.FairTradeQuantity
            Case FieldNames.FairTradeRatePerPack
                Return FieldNames.FairTradeRatePerPack
            ' Any other name lands here, including the write-only DespatchIds property and the
            ' FreightChargeCode and FreightChargeDescription columns that ListAsDataTable selects,
            ' and raises NotSupportedException naming the member instead of returning a value.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name, "vw_DespatchDocsView" for this class, regardless of the
    ''' instance's system arguments or transaction.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' Passed as the table argument to every GetFilterValue, SetFilter and SetDateRange call in
    ''' FilterArguments, so each filter is keyed by this view name together with a FieldNames
    ''' column.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchDocsView"
    ''' <summary>
    ''' Instance-level access to TABLE_NAME; it has no setter and always returns the constant.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Runs the fixed SELECT against the view and returns the rows as a DataTable. The where string
    ''' is built from filterArgs first, then CreateCommand receives the system arguments, the
    ''' transaction, filterArgs itself, the SELECT text, the where string and the order-by and top
    ''' strings. ExecuteDataTable then runs that command with the same system arguments and
    ''' transaction. orderByStr and topStr are never assigned after their declarations, so they
    ''' reach CreateCommand exactly as initialised.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim filterStr As String
        Dim orderByStr As String = String.Empty
        Dim topStr As String = String.Empty

        ' Selects 49 columns, each qualified with the view name. Positions 0 to 46 match
        ' ListAsDataTableColumnIndex one for one; FreightChargeCode and FreightChargeDescription
        ' sit at positions 47 and 48 and have no enum member, FieldNames constant or filter
        ' property. Inserting a column anywhere before the end shifts every later index in the
        ' enum.
        Const cSqlSelect As String = "SELECT  dbo.vw_DespatchDocsView.ShipStreetNum, dbo.vw_DespatchDocsView.ShipRoad, dbo.vw_DespatchDocsView.ShipSuburb, dbo.vw_DespatchDocsView.ShipTown, dbo.vw_DespatchDocsView.ShipCountry, dbo.vw_DespatchDocsView.ShipPostalCode, dbo.vw_DespatchDocsView.OrderNumber, dbo.vw_DespatchDocsView.ShipDate, dbo.vw_DespatchDocsView.PONumber, dbo.vw_DespatchDocsView.TraderCode, dbo.vw_DespatchDocsView.TraderDescription, dbo.vw_DespatchDocsView.Quantity, dbo.vw_DespatchDocsView.FullPalletQuantity, dbo.vw_DespatchDocsView.PackWeight, dbo.vw_DespatchDocsView.DeliveryDate, dbo.vw_DespatchDocsView.CarrierCode, dbo.vw_DespatchDocsView.CarrierDescription, dbo.vw_DespatchDocsView.ShipperCode, dbo.vw_DespatchDocsView.ShipperDescription, dbo.vw_DespatchDocsView.WhrseCode, dbo.vw_DespatchDocsView.WhrseDescription, dbo.vw_DespatchDocsView.Phone, dbo.vw_DespatchDocsView.TransportTemp, dbo.vw_DespatchDocsView.ProductDescription, dbo.vw_DespatchDocsView.BrandCode, dbo.vw_DespatchDocsView.ProductOf, dbo.vw_DespatchDocsView.PalletCount, dbo.vw_DespatchDocsView.CarrierConfirmationComments, dbo.vw_DespatchDocsView.WhrseStreetNum, dbo.vw_DespatchDocsView.WhrseRoad, dbo.vw_DespatchDocsView.WhrseSuburb, dbo.vw_DespatchDocsView.WhrseCity, dbo.vw_DespatchDocsView.WhrseCountry, dbo.vw_DespatchDocsView.WhrsePostalCode, dbo.vw_DespatchDocsView.CustomerCode, dbo.vw_DespatchDocsView.CustomerDescription, dbo.vw_DespatchDocsView.DespatchRef, dbo.vw_DespatchDocsView.DespatchID, dbo.vw_DespatchDocsView.PricePerUnit, dbo.vw_DespatchDocsView.DeliveryDocketNumber, dbo.vw_DespatchDocsView.PaymentTerms, dbo.vw_DespatchDocsView.OrderQuantity, dbo.vw_DespatchDocsView.OrderDate, dbo.vw_DespatchDocsView.PickTicketComments, dbo.vw_DespatchDocsView.PaymentMethodDescription, dbo.vw_DespatchDocsView.FairTradeQuantity, dbo.vw_DespatchDocsView.FairTradeRatePerPack, dbo.vw_DespatchDocsView.FreightChargeCode, dbo.vw_DespatchDocsView.FreightChargeDescription FROM dbo.vw_DespatchDocsView"

        ' The where string is computed before the Try, so an exception raised while building it
        ' reaches the caller with its original type, unlike failures inside the Try below.
        filterStr = CreateWhereFromArrayList(filterArgs)

        Try
            Dim ret As DataTable
            ' The Using block disposes the command when it exits, whether ExecuteDataTable returns
            ' or throws, so the command is released before the table is returned or the exception
            ' is rethrown.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, cSqlSelect, filterStr, orderByStr, topStr)
                ret = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return ret
        Catch ex As Exception
            ' Any failure while creating or running the command is replaced by a plain Exception
            ' carrying only the original message. Callers therefore cannot catch by the original
            ' exception type, and the original exception is not attached as an inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Collects filter criteria for ListAsDataTable, storing them through the inherited
    ''' GetFilterValue, SetFilter and SetDateRange members. Each property takes an optional
    ''' arithOperator index argument that defaults to "=", so args.Quantity = 5 records Quantity
    ''' with "=", while args.Quantity(x) = 5 passes the text in x to SetFilter unchanged as the
    ''' operator.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every filter property carries the same two attributes. DisplayNameAttribute sets its
        ''' display name to the literal text "False", and RadPropertyKey pairs the view name with
        ''' the property's own spelling. The brackets around ShipStreetNum only escape the
        ''' identifier and do not change its name.
        ''' </summary>
        <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ShipStreetNum")>
        Public Property [ShipStreetNum](Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads back the stored value for this column, or "" when the getter's default
                ' applies. The getter does not pass arithOperator to GetFilterValue, so reading
                ' the property returns the same value whatever operator argument is supplied.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipStreetNum, "")
            End Get
            Set(ByVal value As String)
                ' String criteria are recorded as DbType.AnsiString, the ADO.NET type for
                ' non-Unicode character data. The arithOperator given on assignment is stored with
                ' the value, and the same pattern repeats for every string column below.
                SetFilter(TABLE_NAME, FieldNames.ShipStreetNum, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Like every other setter here, assigning ShipRoad makes a single SetFilter call, so it
        ''' only affects the criterion stored for this column.
        ''' </summary>
        <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ShipRoad")>
        Public Property ShipRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipRoad, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ShipRoad, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ShipSuburb")> 
        Public Property ShipSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipSuburb, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ShipSuburb, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ShipTown")> 
        Public Property ShipTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipTown, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ShipTown, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ShipCountry")> 
        Public Property ShipCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipCountry, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ShipCountry, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ShipPostalCode")> 
        Public Property ShipPostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipPostalCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ShipPostalCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         ''' <summary>
         ''' OrderNumber is filtered as a string (AnsiString), unlike DeliveryDocketNumber's
         ''' neighbours Quantity and PalletCount, which are Integer; the .NET type of each property
         ''' decides which DbType its setter passes.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "OrderNumber")> 
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         ''' <summary>
         ''' Date criteria use DbType.DateTime. A single assignment records one value with one
         ''' operator; the ShipDateRangeSet method below stores a from and to pair for the same
         ''' column.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ShipDate")> 
        Public Property ShipDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Nothing for a DateTime is its default value, DateTime.MinValue, so that is what
                ' the getter falls back to.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ShipDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.ShipDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Stores a from and to pair for ShipDate through SetDateRange rather than SetFilter, so no
        ''' operator argument is involved; the comparison applied to the two dates is decided by
        ''' SetDateRange.
        ''' </summary>
        Public Sub ShipDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.ShipDate, fromDate, toDate)
        End Sub
         ''' <summary>
         ''' The RadPropertyKey key here is "PoNumber", the property spelling, while the column
         ''' constant it filters on holds "PONumber"; GetPropertysFieldName bridges the same two
         ''' spellings.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "PoNumber")> 
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "TraderCode")> 
        Public Property TraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TraderCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TraderCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "TraderDescription")> 
        Public Property TraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TraderDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TraderDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         ''' <summary>
         ''' Integer columns map to DbType.Int32, and the getter falls back to 0 when its default
         ''' applies.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "Quantity")> 
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "FullPalletQuantity")> 
        Public Property FullPalletQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FullPalletQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FullPalletQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

         ''' <summary>
         ''' PackWeight is Decimal and maps to DbType.Decimal, with 0 as the getter's fallback, the
         ''' same pattern used by PricePerUnit, OrderQuantity and the two FairTrade columns.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "PackWeight")> 
        Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PackWeight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.PackWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

          ''' <summary>
          ''' DeliveryDate follows the ShipDate pattern exactly, a DateTime property with a
          ''' companion range method.
          ''' </summary>
          <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "DeliveryDate")> 
        Public Property DeliveryDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeliveryDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeliveryDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same as ShipDateRangeSet but keyed on the DeliveryDate column.
        ''' </summary>
        Public Sub DeliveryDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeliveryDate, fromDate, toDate)
        End Sub
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "CarrierCode")> 
        Public Property CarrierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CarrierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CarrierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "CarrierDescription")> 
        Public Property CarrierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CarrierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CarrierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ShipperCode")> 
        Public Property ShipperCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipperCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ShipperCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ShipperDescription")> 
        Public Property ShipperDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipperDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ShipperDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "WhrseCode")> 
        Public Property WhrseCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WhrseCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "WhrseDescription")> 
        Public Property WhrseDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WhrseDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         ''' <summary>
         ''' Phone is filtered as text, so a number stored with spaces or other characters is
         ''' compared as typed.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "Phone")> 
        Public Property Phone(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Phone, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Phone, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "TransportTemp")> 
        Public Property TransportTemp(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportTemp, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TransportTemp, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ProductDescription")> 
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "BrandCode")> 
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "ProductOf")> 
        Public Property ProductOf(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductOf, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductOf, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         ''' <summary>
         ''' PalletCount is an Integer filter like Quantity and FullPalletQuantity, passed as
         ''' DbType.Int32.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "PalletCount")> 
        Public Property PalletCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletCount, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletCount, DbType.Int32, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "CarrierConfirmationComments")> 
        Public Property CarrierConfirmationComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CarrierConfirmationComments, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CarrierConfirmationComments, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "WhrseStreetNum")> 
        Public Property WhrseStreetNum(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseStreetNum, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WhrseStreetNum, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "WhrseRoad")> 
        Public Property WhrseRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseRoad, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WhrseRoad, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "WhrseSuburb")> 
        Public Property WhrseSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseSuburb, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WhrseSuburb, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "WhrseCity")> 
        Public Property WhrseCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseCity, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WhrseCity, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "WhrseCountry")> 
        Public Property WhrseCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseCountry, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WhrseCountry, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "WhrsePostalCode")> 
        Public Property WhrsePostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrsePostalCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WhrsePostalCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "CustomerCode")> 
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "CustomerDescription")> 
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "DespatchRef")> 
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         ''' <summary>
         ''' RadPropertyKey uses "DespatchId", the property spelling, while the column constant
         ''' holds "DespatchID".
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "DespatchId")> 
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a filter on the same DespatchID column as DespatchId, but from a whole list of
        ''' integers in one assignment. It has no getter, so the list cannot be read back through
        ''' this property.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Uses a SetFilter overload with two extra arguments, both the literal text
                ' "DespatchIds", and still declares DbType.Int32 for the elements of the list.
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
         ''' <summary>
         ''' PricePerUnit is a Decimal filter, so fractional amounts keep their exact value instead
         ''' of being rounded as a Double could.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "PricePerUnit")> 
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PricePerUnit, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "DeliveryDocketNumber")> 
        Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DeliveryDocketNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DeliveryDocketNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "PaymentTerms")> 
        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentTerms, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PaymentTerms, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         ''' <summary>
         ''' OrderQuantity is Decimal while Quantity is Integer, so the two quantity filters take
         ''' different .NET types and DbTypes.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "OrderQuantity")> 
        Public Property OrderQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.OrderQuantity, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.OrderQuantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "OrderDate")> 
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.OrderDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same as ShipDateRangeSet but keyed on the OrderDate column.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
        End Sub
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "PickTicketComments")> 
        Public Property PickTicketComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickTicketComments, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickTicketComments, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "PaymentMethodDescription")> 
        Public Property PaymentMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentMethodDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PaymentMethodDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

         ''' <summary>
         ''' FairTradeQuantity is a Decimal filter like OrderQuantity, not an Integer like Quantity.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "FairTradeQuantity")> 
        Public Property FairTradeQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.FairTradeQuantity, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.FairTradeQuantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

         ''' <summary>
         ''' FairTradeRatePerPack is the last filter property; the freight columns selected by
         ''' ListAsDataTable have none.
         ''' </summary>
         <DisplayName("False"), RadPropertyKey("vw_DespatchDocsView", "FairTradeRatePerPack")> 
        Public Property FairTradeRatePerPack(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.FairTradeRatePerPack, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.FairTradeRatePerPack, DbType.Decimal, value, arithOperator)
            End Set
        End Property



        ''' <summary>
        ''' Only runs the base constructor; every criterion starts from whatever state
        ''' BaseFilterArguments sets up.
        ''' </summary>
        Public Sub New()
            MyBase.New()

        End Sub
    End Class
    ''' <summary>
    ''' Each constant holds the exact column name in the view. Filter properties,
    ''' GetPropertysFieldName and ToArray all read these values, so renaming a column means changing
    ''' only the value here, not the constant's name.
    ''' </summary>
    Public Class FieldNames
        Public Const ShipStreetNum As String = "ShipStreetNum"
        Public Const ShipRoad As String = "ShipRoad"
        Public Const ShipSuburb As String = "ShipSuburb"
        Public Const ShipTown As String = "ShipTown"
        Public Const ShipCountry As String = "ShipCountry"
        Public Const ShipPostalCode As String = "ShipPostalCode"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const ShipDate As String = "ShipDate"
        ''' <summary>
        ''' The value's capitalisation, "PONumber", follows the column in the SELECT, not the
        ''' constant's name.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const TraderCode As String = "TraderCode"
        Public Const TraderDescription As String = "TraderDescription"
        Public Const Quantity As String = "Quantity"
        Public Const FullPalletQuantity As String = "FullPalletQuantity"
        Public Const PackWeight As String = "PackWeight"
        Public Const DeliveryDate As String = "DeliveryDate"
        Public Const CarrierCode As String = "CarrierCode"
        Public Const CarrierDescription As String = "CarrierDescription"
        Public Const ShipperCode As String = "ShipperCode"
        Public Const ShipperDescription As String = "ShipperDescription"
        Public Const WhrseCode As String = "WhrseCode"
        Public Const WhrseDescription As String = "WhrseDescription"
        Public Const Phone As String = "Phone"
        Public Const TransportTemp As String = "TransportTemp"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const ProductOf As String = "ProductOf"
        Public Const PalletCount As String = "PalletCount"
        Public Const CarrierConfirmationComments As String = "CarrierConfirmationComments"
        Public Const WhrseStreetNum As String = "WhrseStreetNum"
        Public Const WhrseRoad As String = "WhrseRoad"
        Public Const WhrseSuburb As String = "WhrseSuburb"
        Public Const WhrseCity As String = "WhrseCity"
        Public Const WhrseCountry As String = "WhrseCountry"
        Public Const WhrsePostalCode As String = "WhrsePostalCode"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const DespatchRef As String = "DespatchRef"
        ''' <summary>
        ''' The value "DespatchID" follows the column in the SELECT, not the DespatchId spelling of
        ''' the constant and property.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const OrderQuantity As String = "OrderQuantity"
        Public Const OrderDate As String = "OrderDate"
        Public Const PickTicketComments As String = "PickTicketComments"
        Public Const PaymentMethodDescription As String = "PaymentMethodDescription"
        Public Const FairTradeQuantity As String = "FairTradeQuantity"
        Public Const FairTradeRatePerPack As String = "FairTradeRatePerPack"

        ''' <summary>
        ''' The same 47 columns in the same order as the enum, written without the view-name prefix
        ''' and without the two freight columns that ListAsDataTable also selects.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ShipStreetNum, ShipRoad, ShipSuburb, ShipTown, ShipCountry, ShipPostalCode, OrderNumber, ShipDate, PONumber, TraderCode, TraderDescription, Quantity, FullPalletQuantity, PackWeight, DeliveryDate, CarrierCode, CarrierDescription, ShipperCode, ShipperDescription, WhrseCode, WhrseDescription, Phone, TransportTemp, ProductDescription, BrandCode, ProductOf, PalletCount, CarrierConfirmationComments, WhrseStreetNum, WhrseRoad, WhrseSuburb, WhrseCity, WhrseCountry, WhrsePostalCode, CustomerCode, CustomerDescription, DespatchRef, DespatchID, PricePerUnit, DeliveryDocketNumber, PaymentTerms, OrderQuantity, OrderDate, PickTicketComments, PaymentMethodDescription, FairTradeQuantity, FairTradeRatePerPack FROM dbo.vw_DespatchDocsView"

        ''' <summary>
        ''' Returns a new array on each call, so a caller may change it without affecting later
        ''' calls. Its order matches ListAsDataTableColumnIndex, so
        ''' ToArray()(ListAsDataTableColumnIndex.PoNumber) is element 8, "PONumber".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ShipStreetNum, ShipRoad, ShipSuburb, ShipTown, ShipCountry, ShipPostalCode, OrderNumber, ShipDate, PoNumber, TraderCode, TraderDescription, Quantity, FullPalletQuantity, PackWeight, DeliveryDate, CarrierCode, CarrierDescription, ShipperCode, ShipperDescription, WhrseCode, WhrseDescription, Phone, TransportTemp, ProductDescription, BrandCode, ProductOf, PalletCount, CarrierConfirmationComments, WhrseStreetNum, WhrseRoad, WhrseSuburb, WhrseCity, WhrseCountry, WhrsePostalCode, CustomerCode, CustomerDescription, DespatchRef, DespatchId, PricePerUnit, DeliveryDocketNumber, FieldNames.PaymentTerms, OrderQuantity, OrderDate, PickTicketComments, PaymentMethodDescription, FairTradeQuantity, FairTradeRatePerPack}
        End Function

    End Class
    ''' <summary>
    ''' Ordinal positions of the columns in the DataTable returned by ListAsDataTable, numbered in
    ''' the order of its SELECT. Reading a row by index with these values depends on that SELECT
    ''' order staying unchanged.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ShipStreetNum = 0
        ShipRoad = 1
        ShipSuburb = 2
        ShipTown = 3
        ShipCountry = 4
        ShipPostalCode = 5
        OrderNumber = 6
        ShipDate = 7
        PoNumber = 8
        TraderCode = 9
        TraderDescription = 10
        Quantity = 11
        FullPalletQuantity = 12
        PackWeight = 13
        DeliveryDate = 14
        CarrierCode = 15
        CarrierDescription = 16
        ShipperCode = 17
        ShipperDescription = 18
        WhrseCode = 19
        WhrseDescription = 20
        Phone = 21
        TransportTemp = 22
        ProductDescription = 23
        BrandCode = 24
        ProductOf = 25
        PalletCount = 26
        CarrierConfirmationComments = 27
        WhrseStreetNum = 28
        WhrseRoad = 29
        WhrseSuburb = 30
        WhrseCity = 31
        WhrseCountry = 32
        WhrsePostalCode = 33
        CustomerCode = 34
        CustomerDescription = 35
        DespatchRef = 36
        ''' <summary>
        ''' Position 37 in the SELECT is DespatchID, so a row's item at
        ''' ListAsDataTableColumnIndex.DespatchId is the despatch id column.
        ''' </summary>
        DespatchId = 37
        PricePerUnit = 38
        DeliveryDocketNumber = 39
        PaymentTerms = 40
        OrderQuantity = 41
        OrderDate = 42
        PickTicketComments = 43
        PaymentMethodDescription = 44
        FairTradeQuantity = 45
        ''' <summary>
        ''' Position 46 is the last member, while the SELECT continues to position 48, so the
        ''' freight columns can only be reached by name or by a raw index.
        ''' </summary>
        FairTradeRatePerPack = 46
    End Enum

    ''' <summary>
    ''' Keeps both arguments for the lifetime of the instance; they are stored without checks, and
    ''' every later ListAsDataTable call passes them to the command helpers.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
