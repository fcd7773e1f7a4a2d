' Reads rows of a database view into a DataTable, narrowed by filter conditions that the caller
' sets on a nested FilterArguments object. Each typed property on FilterArguments records a
' condition through its base class, keyed by the view name in TABLE_NAME and a column constant
' from FieldNames. ListAsDataTable turns those conditions into a WHERE clause, then builds and
' runs one fixed SELECT with the system arguments and transaction captured by the constructor.
' FieldNames, ListAsDataTableColumnIndex, GetPropertysFieldName and both SELECT strings list the
' same seventeen columns in the same order, so a column change must be made in all of them.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> _
Public Class vw_PackagingPurchaseOrderReportData

    ''' <summary>
    ''' Set only by the constructor and passed to both Data.CreateCommand and Data.ExecuteDataTable
    ''' on every ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The same transaction object is handed to the command helpers on every query this instance
    ''' runs; this class never commits, rolls back or disposes it.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Besides naming the view, this is the table key every FilterArguments property passes to
    ''' SetFilter and GetFilterValue, so filters are recorded against this name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackagingPurchaseOrderReportData"

    ''' <summary>
    ''' Maps a member name to the view column it reads; all seventeen supported names map to
    ''' themselves. Any other member, for example TableName, reaches Case Else and throws
    ''' NotSupportedException with the member's name in the message.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Dim sFieldName As String
        Select Case m.Name
        Case Is = "PackagingMaterialReceiptId"
            sFieldName = "PackagingMaterialReceiptId"
        Case Is = "ReceiptedDate"
            sFieldName = "ReceiptedDate"
        Case Is = "ReceiptNumber"
            sFieldName = "ReceiptNumber"
        Case Is = "PoNumber"
            sFieldName = "PoNumber"
        Case Is = "PackagingMaterialSupplierCode"
            sFieldName = "PackagingMaterialSupplierCode"
        Case Is = "PackagingMaterialSupplierDescription"
            sFieldName = "PackagingMaterialSupplierDescription"
        Case Is = "PackagingMaterialCode"
            sFieldName = "PackagingMaterialCode"
        Case Is = "PackagingMaterialDescription"
            sFieldName = "PackagingMaterialDescription"
        Case Is = "Quantity"
            sFieldName = "Quantity"
        Case Is = "StreetNumber"
            sFieldName = "StreetNumber"
        Case Is = "StreetRoad"
            sFieldName = "StreetRoad"
        Case Is = "Suburb"
            sFieldName = "Suburb"
        Case Is = "CityTown"
            sFieldName = "CityTown"
        Case Is = "Country"
            sFieldName = "Country"
        Case Is = "PostalCode"
            sFieldName = "PostalCode"
        Case Is = "FacilityCode"
            sFieldName = "FacilityCode"
        Case Is = "FacilityDescription"
            sFieldName = "FacilityDescription"
        Case Else
            Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        ' Every path that gets here has assigned sFieldName, because the only unassigned path
        ' throws first.
        Return sFieldName
    End Function

    ''' <summary>
    ''' Returns the type name, not any row data, so every instance prints as
    ''' "vw_PackagingPurchaseOrderReportData".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Column-name constants shared by filter keys, ToArray and the SELECT text; each value equals
    ''' its constant's name.
    ''' </summary>
    Public Class FieldNames
        Public Const PackagingMaterialReceiptId As String = "PackagingMaterialReceiptId"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const ReceiptNumber As String = "ReceiptNumber"
        Public Const PoNumber As String = "PoNumber"
        Public Const PackagingMaterialSupplierCode As String = "PackagingMaterialSupplierCode"
        Public Const PackagingMaterialSupplierDescription As String = "PackagingMaterialSupplierDescription"
        Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
        Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
        Public Const Quantity As String = "Quantity"
        Public Const StreetNumber As String = "StreetNumber"
        Public Const StreetRoad As String = "StreetRoad"
        Public Const Suburb As String = "Suburb"
        Public Const CityTown As String = "CityTown"
        Public Const Country As String = "Country"
        Public Const PostalCode As String = "PostalCode"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"

        ''' <summary>
        ''' Selects the same columns, unqualified and in the same order as ToArray; ListAsDataTable
        ''' builds its own fully qualified SELECT instead of using this string.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialReceiptId, ReceiptedDate, ReceiptNumber, PoNumber, PackagingMaterialSupplierCode, PackagingMaterialSupplierDescription, PackagingMaterialCode, PackagingMaterialDescription, Quantity, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, FacilityCode, FacilityDescription FROM dbo.vw_PackagingPurchaseOrderReportData"
        ''' <summary>
        ''' Returns a new array on each call, in the order of ListAsDataTableColumnIndex, so
        ''' ToArray()(ListAsDataTableColumnIndex.Quantity) is ToArray()(8), which is "Quantity".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackagingMaterialReceiptId, ReceiptedDate, ReceiptNumber, PoNumber, PackagingMaterialSupplierCode, PackagingMaterialSupplierDescription, PackagingMaterialCode, PackagingMaterialDescription, Quantity, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, FacilityCode, FacilityDescription}
        End Function
    End Class

    ''' <summary>
    ''' Positions of the columns in the DataTable that ListAsDataTable returns, which follow the
    ''' SELECT list order; row(ListAsDataTableColumnIndex.FacilityCode) reads column 15.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackagingMaterialReceiptId = 0
        ReceiptedDate = 1
        ReceiptNumber = 2
        PoNumber = 3
        PackagingMaterialSupplierCode = 4
        PackagingMaterialSupplierDescription = 5
        PackagingMaterialCode = 6
        PackagingMaterialDescription = 7
        Quantity = 8
        StreetNumber = 9
        StreetRoad = 10
        Suburb = 11
        CityTown = 12
        Country = 13
        PostalCode = 14
        FacilityCode = 15
        FacilityDescription = 16
    End Enum

#Region "ListAsDataTable"

    ''' <summary>
    ''' Combines the fixed SELECT with a WHERE clause generated from filterArgs and empty ORDER BY
    ''' and GROUP BY parts, then builds a command and returns the table it yields.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' Each column is qualified with dbo and the view name, and the list order must stay in
        ' step with ListAsDataTableColumnIndex.
        Dim sSelect As String = "SELECT  dbo.vw_PackagingPurchaseOrderReportData.PackagingMaterialReceiptId, dbo.vw_PackagingPurchaseOrderReportData.ReceiptedDate, dbo.vw_PackagingPurchaseOrderReportData.ReceiptNumber, dbo.vw_PackagingPurchaseOrderReportData.PoNumber, dbo.vw_PackagingPurchaseOrderReportData.PackagingMaterialSupplierCode, dbo.vw_PackagingPurchaseOrderReportData.PackagingMaterialSupplierDescription, dbo.vw_PackagingPurchaseOrderReportData.PackagingMaterialCode, dbo.vw_PackagingPurchaseOrderReportData.PackagingMaterialDescription, dbo.vw_PackagingPurchaseOrderReportData.Quantity, dbo.vw_PackagingPurchaseOrderReportData.StreetNumber, dbo.vw_PackagingPurchaseOrderReportData.StreetRoad, dbo.vw_PackagingPurchaseOrderReportData.Suburb, dbo.vw_PackagingPurchaseOrderReportData.CityTown, dbo.vw_PackagingPurchaseOrderReportData.Country, dbo.vw_PackagingPurchaseOrderReportData.PostalCode, dbo.vw_PackagingPurchaseOrderReportData.FacilityCode, dbo.vw_PackagingPurchaseOrderReportData.FacilityDescription FROM dbo.vw_PackagingPurchaseOrderReportData"
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        ' With no ORDER BY, the database may return rows in any order, so callers that need an
        ' order must sort the table themselves.
        Dim sOrderBy As String = ""
        Dim sGroupBy As String = ""

        Try
            ' The table is fully produced before Return leaves the Using block, so disposing the
            ' command afterwards does not affect the result.
            Using cmmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message; the original
            ' exception type, inner exception and stack trace are not passed on.
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Each setter passes the view name, a FieldNames constant, a DbType, the boxed value and an
    ''' operator to SetFilter. The optional arithOperator defaults to "=", so f.Quantity("&gt;=") =
    ''' 5D passes "&gt;=" with 5. Each getter asks GetFilterValue for the same key with a typed
    ''' fallback.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        <System.ComponentModel.DisplayName("False"), RadPropertyKey("vw_PackagingPurchaseOrderReportData", "PackagingMaterialReceiptId")> _
        Public Property PackagingMaterialReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Asks for the stored receipt id filter, with 0 as the fallback argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialReceiptId, DbType.Int32, CObj(value), arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list variant: passes the whole List(Of Integer) as a single value under the
        ''' same column, plus two extra name arguments, and offers no getter to read it back.
        ''' </summary>
        Public WriteOnly Property PackagingMaterialReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialReceiptId, DbType.Int32, CObj(value), arithOperator, "PackagingMaterialReceiptIds", "PackagingMaterialReceiptIds")
            End Set
        End Property

        ''' <summary>
        ''' Date filter sent as DbType.DateTime; the getter's fallback New Date is
        ''' DateTime.MinValue.
        ''' </summary>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ReceiptedDate, New Date)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, CObj(value), arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds to SetDateRange in one call instead of setting two ReceiptedDate
        ''' conditions with different operators.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' String columns use DbType.AnsiString, a non-Unicode parameter type, and an empty-string
        ''' fallback.
        ''' </summary>
        Public Property ReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReceiptNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ReceiptNumber, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialSupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialSupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSupplierCode, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialSupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialSupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSupplierDescription, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialCode, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialDescription, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Quantity is the only Decimal column; it uses DbType.Decimal and a 0D fallback.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, CObj(value), arithOperator)
            End Set
        End Property

        Public Property StreetNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.StreetNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.StreetNumber, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property StreetRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.StreetRoad, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.StreetRoad, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property Suburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Suburb, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Suburb, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property CityTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CityTown, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CityTown, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property Country(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Country, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Country, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property PostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PostalCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PostalCode, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last of the string filters; like the others it adds no validation of the value or the
        ''' operator before calling SetFilter.
        ''' </summary>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.AnsiString, CObj(value), arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Adds nothing of its own; the filter list starts in whatever state BaseFilterArguments
        ''' sets up.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Stores both arguments unchecked; they must be the ones the Data helpers expect, because
    ''' ListAsDataTable passes them on unchanged.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
