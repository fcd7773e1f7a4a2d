' Reads product stock rows from the database view vw_MarketStoreProductData. Rows that match in
' every other column are merged into one, with InstoreQuantity summed, and the result is returned
' as a DataTable. A caller builds the nested FilterArguments, whose setters record column
' conditions through the base class. ListAsDataTable turns those conditions into a WHERE clause
' and hands the SELECT, WHERE, an empty sort and the GROUP BY text to shared helpers that build
' and run the command, using the system arguments and transaction given to the constructor.
' GetPropertysFieldName, FieldNames and ListAsDataTableColumnIndex map member names to the view's
' column names and positions, and all three spell the brand column "BrandID".
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Data
Imports Torvovia.Core.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel

''' <summary>
''' Data-contract serialization includes only members marked DataMember, and no member of this class
''' carries that attribute.
''' </summary>
<DataContract()>
Public Class vw_MarketStoreProductData

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable,
    ''' so every query made by this instance uses the same system arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The query runs under whatever transaction the constructor received; this class neither
    ''' commits nor rolls it back.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used as the table key for every filter stored by FilterArguments, and returned by TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_MarketStoreProductData"

    ''' <summary>
    ''' Converts a reflected member name into the view's column name so filter expressions can be
    ''' turned into SQL. Each case returns its own name unchanged, except BrandId, which becomes
    ''' "BrandID". Any other name throws, including TableName and the computed UniqueKey column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ProductId" : Return "ProductId"
            Case "ProductCode" : Return "ProductCode"
            Case "ProductDescription" : Return "ProductDescription"
            Case "VarietyId" : Return "VarietyId"
            Case "VarietyCode" : Return "VarietyCode"
            Case "VarietyDescription" : Return "VarietyDescription"
            ' This is the only case where the property name and the column name differ in
            ' spelling.
            Case "BrandId" : Return "BrandID"
            Case "BrandCode" : Return "BrandCode"
            Case "BrandDescription" : Return "BrandDescription"
            Case "GradeId" : Return "GradeId"
            Case "GradeCode" : Return "GradeCode"
            Case "HandlingUnitId" : Return "HandlingUnitId"
            Case "HandlingUnitCode" : Return "HandlingUnitCode"
            Case "ProductSizeId" : Return "ProductSizeId"
            Case "ProductSizeCode" : Return "ProductSizeCode"
            Case "ProduceColour" : Return "ProduceColour"
            Case "ProduceCode" : Return "ProduceCode"
            Case "RowIdentifier" : Return "RowIdentifier"
            Case "InstoreQuantity" : Return "InstoreQuantity"
            Case "SupplierId" : Return "SupplierId"
            Case "SupplierCode" : Return "SupplierCode"
            Case "SupplierDescription" : Return "SupplierDescription"
            Case "PackDate" : Return "PackDate"
            Case "DeletedDate" : Return "DeletedDate"
            Case "FacilityId" : Return "FacilityId"
            Case "PalletStatusId" : Return "PalletStatusId"
            ' The message includes the member name, so the caller can see which property was
            ' rejected.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the type name, "vw_MarketStoreProductData", not any data, so it cannot tell
    ''' instances apart.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds one aggregated query from the fixed SELECT and GROUP BY text plus a WHERE clause made
    ''' from filterArgs, then returns the rows the shared helper reads. The result has the 26 view
    ''' columns in ListAsDataTableColumnIndex order, followed by UniqueKey.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        'returns a DataTable of records based on Arguments provided.
        Dim tmpWhereStatement As String
        ' With no sort text, this method requests no ORDER BY of its own.
        Dim SortStatement As String = String.Empty
        Dim GroupByStatement As String = String.Empty

        ' The filters stored through FilterArguments setters become the WHERE text here, and
        ' filterArgs is also passed to CreateCommand below.
        tmpWhereStatement = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' InstoreQuantity is the only aggregated column. UniqueKey joins ProductId, SupplierId and
        ' PackDate as text with underscores, so ProductId 12 and SupplierId 7 give "12_7_"
        ' followed by the converted date. UniqueKey is not a grouping column, and grouping also
        ' splits on DeletedDate, RowIdentifier and the other columns, so several result rows can
        ' share the same UniqueKey.
        Dim lSqlStatement As String = "SELECT  dbo.vw_MarketStoreProductData.ProductId, dbo.vw_MarketStoreProductData.ProductCode, dbo.vw_MarketStoreProductData.ProductDescription, dbo.vw_MarketStoreProductData.VarietyId, dbo.vw_MarketStoreProductData.VarietyCode, dbo.vw_MarketStoreProductData.VarietyDescription, dbo.vw_MarketStoreProductData.BrandID, dbo.vw_MarketStoreProductData.BrandCode, dbo.vw_MarketStoreProductData.BrandDescription, dbo.vw_MarketStoreProductData.GradeId, dbo.vw_MarketStoreProductData.GradeCode, dbo.vw_MarketStoreProductData.HandlingUnitId, dbo.vw_MarketStoreProductData.HandlingUnitCode, dbo.vw_MarketStoreProductData.ProductSizeId, dbo.vw_MarketStoreProductData.ProductSizeCode, dbo.vw_MarketStoreProductData.ProduceColour, dbo.vw_MarketStoreProductData.ProduceCode, dbo.vw_MarketStoreProductData.RowIdentifier, SUM(dbo.vw_MarketStoreProductData.InstoreQuantity) AS InstoreQuantity, dbo.vw_MarketStoreProductData.SupplierId, dbo.vw_MarketStoreProductData.SupplierCode, dbo.vw_MarketStoreProductData.SupplierDescription, dbo.vw_MarketStoreProductData.PackDate, dbo.vw_MarketStoreProductData.DeletedDate, dbo.vw_MarketStoreProductData.FacilityId, dbo.vw_MarketStoreProductData.PalletStatusId, (CONVERT(VARCHAR(32), vw_MarketStoreProductData.ProductId) + '_' + CONVERT(VARCHAR(32), vw_MarketStoreProductData.SupplierId) + '_' + CONVERT(VARCHAR(32), vw_MarketStoreProductData.PackDate)) AS UniqueKey FROM dbo.vw_MarketStoreProductData"

        ' Must list every non-aggregated SELECT column, 25 in all, or the statement is rejected.
        ' Adding a column to the SELECT means adding it here too. Example: two view rows identical
        ' except for InstoreQuantity values 10 and 5 come back as one row with 15.
        GroupByStatement = " GROUP By vw_MarketStoreProductData.ProductId, vw_MarketStoreProductData.ProductCode, vw_MarketStoreProductData.ProductDescription, vw_MarketStoreProductData.VarietyId, vw_MarketStoreProductData.VarietyCode, vw_MarketStoreProductData.VarietyDescription, vw_MarketStoreProductData.BrandID, vw_MarketStoreProductData.BrandCode, vw_MarketStoreProductData.BrandDescription, vw_MarketStoreProductData.GradeId, vw_MarketStoreProductData.GradeCode, vw_MarketStoreProductData.HandlingUnitId, vw_MarketStoreProductData.HandlingUnitCode, vw_MarketStoreProductData.ProductSizeId, vw_MarketStoreProductData.ProductSizeCode, vw_MarketStoreProductData.ProduceColour, vw_MarketStoreProductData.ProduceCode, vw_MarketStoreProductData.RowIdentifier, vw_MarketStoreProductData.SupplierId, vw_MarketStoreProductData.SupplierCode, vw_MarketStoreProductData.SupplierDescription, vw_MarketStoreProductData.PackDate, vw_MarketStoreProductData.DeletedDate, vw_MarketStoreProductData.FacilityId, vw_MarketStoreProductData.PalletStatusId"

        Try
            ' The Using block disposes the command once the DataTable has been returned or an
            ' exception has been raised.
            Using lCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, lSqlStatement, tmpWhereStatement, SortStatement, GroupByStatement)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, lCommand)
            End Using
        Catch lException As Exception
            ' The caller receives a plain Exception carrying only the original message; the
            ' original exception type and inner exception are not attached.
            Throw New Exception(lException.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both values must be supplied here because ListAsDataTable has no other source for them.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New()
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each property stores or reads one column condition, keyed by TABLE_NAME and the view's
    ''' column name, through the base SetFilter and GetFilterValue. Getters accept arithOperator but
    ''' do not use it. When no value has been set, a getter receives the default it passes in: 0, an
    ''' empty string, or midnight of Date.MinValue. Setters pass the operator, "=" by default, along
    ''' with a DbType that matches the column.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Only ProductId carries these attributes, which pair it with this view and its column
        ''' name.
        ''' </summary>
        <RadPropertyKey(vw_MarketStoreProductData.TABLE_NAME, "ProductId"), DisplayName("False")>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reading returns the stored ProductId condition value, or 0 if none was set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form. It targets the same ProductId column as the single-value property
        ''' and also passes the plural name twice, so one filter can cover several ids.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                ' String columns are sent as DbType.AnsiString, a non-Unicode parameter type.
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Uses "BrandID", the column spelling used in the SQL, the FieldNames constants
                ' and GetPropertysFieldName.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BrandID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Uses the same "BrandID" column key as the single-value BrandId property.
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ProduceColour is filtered as an Int32, unlike the string ProduceCode beside it.
        ''' </summary>
        Public Property ProduceColour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceColour", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceColour", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property RowIdentifier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "RowIdentifier", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "RowIdentifier", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The condition is built by the WHERE helper. If it is applied in the WHERE clause, it
        ''' tests each view row before the SUM is taken, not the summed total. Example: rows with 10
        ''' and 5 filtered with "&gt;" 8 keep only the 10 row, so the result shows 10, not 15.
        ''' </summary>
        Public Property InstoreQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InstoreQuantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "InstoreQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same column as SupplierId, so supplier filtering can use either one value or a
                ' list.
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Dates are sent as DbType.DateTime.
        ''' </summary>
        Public Property PackDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' #12:00:00 AM# is midnight of Date.MinValue, returned when no PackDate condition
                ' exists.
                Return GetFilterValue(Of Date)(TABLE_NAME, "PackDate", #12:00:00 AM#)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "PackDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to condition on the PackDate column through the base SetDateRange instead of
        ''' a single operator comparison.
        ''' </summary>
        Public Sub PackDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "PackDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Because DeletedDate is a grouping column, rows that differ only in DeletedDate stay
        ''' separate in the ListAsDataTable result.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", #12:00:00 AM#)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to condition on the DeletedDate column, in the same way as PackDateRangeSet.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same column key as FacilityId, in list form.
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property
        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletStatusId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same column key as PalletStatusId, in list form.
                SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants for the view, each equal to its member name except BrandId, which
    ''' holds "BrandID". Keep them in step with the SELECT text and with GetPropertysFieldName.
    ''' </summary>
    Public Class FieldNames
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const BrandId As String = "BrandID"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const GradeId As String = "GradeId"
        Public Const GradeCode As String = "GradeCode"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProduceColour As String = "ProduceColour"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const RowIdentifier As String = "RowIdentifier"
        ''' <summary>
        ''' In ListAsDataTable results this column holds the summed quantity, not a single view
        ''' row's value.
        ''' </summary>
        Public Const InstoreQuantity As String = "InstoreQuantity"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const PackDate As String = "PackDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const FacilityId As String = "FacilityId"
        Public Const PalletStatusId As String = "PalletStatusId"

        ''' <summary>
        ''' Unlike ListAsDataTable, this select has no SUM, no GROUP BY and no UniqueKey, so it
        ''' returns one row per view row with quantities as stored.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductId, ProductCode, ProductDescription, VarietyId, VarietyCode, VarietyDescription, BrandID, BrandCode, BrandDescription, GradeId, GradeCode, HandlingUnitId, HandlingUnitCode, ProductSizeId, ProductSizeCode, ProduceColour, ProduceCode, RowIdentifier, InstoreQuantity, SupplierId, SupplierCode, SupplierDescription, PackDate, DeletedDate, FacilityId, PalletStatusId FROM dbo.vw_MarketStoreProductData"

        ''' <summary>
        ''' Returns the 26 names in the same order as ListAsDataTableColumnIndex, so position i in
        ''' the array matches index i in the enum.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductId, ProductCode, ProductDescription, VarietyId, VarietyCode, VarietyDescription, BrandId, BrandCode, BrandDescription, GradeId, GradeCode, HandlingUnitId, HandlingUnitCode, ProductSizeId, ProductSizeCode, ProduceColour, ProduceCode, RowIdentifier, InstoreQuantity, SupplierId, SupplierCode, SupplierDescription, PackDate, DeletedDate, FacilityId, PalletStatusId}
        End Function
    End Class


    ''' <summary>
    ''' Zero-based positions of the columns in a ListAsDataTable result, matching the SELECT order.
    ''' The computed UniqueKey column sits after PalletStatusId at position 26 and has no entry.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ProductId = 0
        ProductCode = 1
        ProductDescription = 2
        VarietyId = 3
        VarietyCode = 4
        VarietyDescription = 5
        BrandId = 6
        BrandCode = 7
        BrandDescription = 8
        GradeId = 9
        GradeCode = 10
        HandlingUnitId = 11
        HandlingUnitCode = 12
        ProductSizeId = 13
        ProductSizeCode = 14
        ProduceColour = 15
        ProduceCode = 16
        RowIdentifier = 17
        ''' <summary>
        ''' Position 18 holds SUM(InstoreQuantity), the total for the grouped row.
        ''' </summary>
        InstoreQuantity = 18
        SupplierId = 19
        SupplierCode = 20
        SupplierDescription = 21
        PackDate = 22
        DeletedDate = 23
        FacilityId = 24
        PalletStatusId = 25
    End Enum


End Class
