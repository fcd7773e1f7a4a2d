' Reads rows from the database view vw_CustomFileExportPurchaseOrders, which has thirteen columns
' covering destination address details, invoice number and date, accounting code, unit amount, tax
' type and purchase order id. A caller fills a FilterArguments instance, whose indexed properties
' record conditions through the base class SetFilter, then passes it to ListAsDataTable.
' ListAsDataTable turns those conditions into a WHERE clause and runs a fixed SELECT using the
' system arguments and transaction captured by the constructor. FieldNames supplies the column
' names used by the filters, GetPropertysFieldName and GetFieldNames. The column enum gives
' ordinals in the same order as FieldNames.ToArray and the SELECT list.
#Region " Imports "

Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces




#End Region

#Region " Object Defintion "
<DataContract()>
Public Class vw_CustomFileExportPurchaseOrders
    Inherits BaseViewObject

#End Region

#Region " ToString "

    ''' <summary>
    ''' Uses the runtime type, so a derived class reports its own name rather than this class's
    ''' name.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Me.GetType().Name

    End Function

#End Region

#Region " TableName Definition "

    ''' <summary>
    ''' Every filter property and the RadPropertyKey attribute use this as the table key. The two
    ''' hard-coded SELECT strings repeat the view name literally instead of using this constant, so
    ''' renaming the view means changing all three places.
    ''' </summary>
    Public Const TABLE_NAME = "vw_CustomFileExportPurchaseOrders"

    ''' <summary>
    '''  Gets the base table name 
    ''' </summary>
    ''' <value>The name of the table.</value>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Maps a member to its view column purely by the member's Name string. For example, a member
    ''' named "UnitAmount" yields "UnitAmount", and a member named "PurchaseOrderIds" reaches Case
    ''' Else and throws. Adding a column needs a new Case here as well as a FieldNames constant.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name


            Case "DestinationName"
                Return FieldNames.DestinationName

            Case "DestinationEmailAddress"
                Return FieldNames.DestinationEmailAddress

            Case "DestinationStreetAddress"
                Return FieldNames.DestinationStreetAddress

            ' This is the one entry where the member name and the column name differ in casing:
            ' "DestinationPoBox" maps to "DestinationPOBox".
            Case "DestinationPoBox"
                Return FieldNames.DestinationPoBox

            Case "DestinationCity"
                Return FieldNames.DestinationCity

            Case "DestinationPostalCode"
                Return FieldNames.DestinationPostalCode

            Case "DestinationCountry"
                Return FieldNames.DestinationCountry

            Case "InvoiceNumber"
                Return FieldNames.InvoiceNumber

            Case "InvoiceDate"
                Return FieldNames.InvoiceDate

            Case "AccountingCode"
                Return FieldNames.AccountingCode

            Case "UnitAmount"
                Return FieldNames.UnitAmount

            Case "TaxType"
                Return FieldNames.TaxType

            Case "PurchaseOrderId"
                Return FieldNames.PurchaseOrderId

            ' Any name not listed, including the write-only PurchaseOrderIds filter, is rejected
            ' with NotSupportedException rather than returning Nothing.
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Both fields are assigned only in the constructor and passed unchanged to CreateCommand and
    ''' ExecuteDataTable. Each query therefore runs with the arguments and transaction this object
    ''' was created with.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

#Region " Field Names "

    ''' <summary>
    ''' Column names exactly as the view exposes them; the SELECT strings, the enum and ToArray all
    ''' list them in the same order.
    ''' </summary>
    Public Class FieldNames

        Public Const DestinationName As String = "DestinationName"
        Public Const DestinationEmailAddress As String = "DestinationEmailAddress"
        Public Const DestinationStreetAddress As String = "DestinationStreetAddress"
        ''' <summary>
        ''' The value uses the SQL column's "POBox" casing even though the constant is named PoBox.
        ''' </summary>
        Public Const DestinationPoBox As String = "DestinationPOBox"
        Public Const DestinationCity As String = "DestinationCity"
        Public Const DestinationPostalCode As String = "DestinationPostalCode"
        Public Const DestinationCountry As String = "DestinationCountry"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const UnitAmount As String = "UnitAmount"
        Public Const TaxType As String = "TaxType"
        Public Const PurchaseOrderId As String = "PurchaseOrderId"

        ''' <summary>
        ''' Unqualified version of the column list used in ListAsDataTable, in the same
        ''' thirteen-column order.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT " _
                & " DestinationName, DestinationEmailAddress, DestinationStreetAddress, DestinationPOBox, DestinationCity, DestinationPostalCode, DestinationCountry, InvoiceNumber, InvoiceDate, AccountingCode, UnitAmount, TaxType, PurchaseOrderId" _
                & " FROM dbo.vw_CustomFileExportPurchaseOrders"

        ''' <summary>
        ''' Builds a new array on each call, so callers may change the result without affecting
        ''' later calls. Position matches ListAsDataTableColumnIndex, e.g. index 8 is InvoiceDate
        ''' and index 12 is PurchaseOrderId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                DestinationName,
                DestinationEmailAddress,
                DestinationStreetAddress,
                DestinationPoBox,
                DestinationCity,
                DestinationPostalCode,
                DestinationCountry,
                InvoiceNumber,
                InvoiceDate,
                AccountingCode,
                UnitAmount,
                TaxType,
                PurchaseOrderId
                }
        End Function

    End Class
#End Region

#Region " Column Enum "

    ''' <summary>
    ''' Column Enum
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Ordinals follow the SELECT list in ListAsDataTable, so a row indexed with UnitAmount
        ''' (10) reads the eleventh selected column. Reordering that SELECT means renumbering these
        ''' values.
        ''' </summary>
        DestinationName = 0
        DestinationEmailAddress = 1
        DestinationStreetAddress = 2
        DestinationPoBox = 3
        DestinationCity = 4
        DestinationPostalCode = 5
        DestinationCountry = 6
        InvoiceNumber = 7
        InvoiceDate = 8
        AccountingCode = 9
        UnitAmount = 10
        TaxType = 11
        PurchaseOrderId = 12
        
    End Enum

#End Region
#Region " Properties "


    ''' <summary>
    ''' Each property takes an optional comparison operator as its index, defaulting to "=". The
    ''' setter stores a condition keyed by TABLE_NAME and the field name together with its DbType.
    ''' The getter reads the stored value back through GetFilterValue. For example,
    ''' args.DestinationCity = "Paris" stores an "=" condition, while
    ''' args.DestinationCity("&lt;&gt;") = "Paris" stores the same value with "&lt;&gt;".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region " DestinationName "

        ''' <summary>
        '''  DestinationName description
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.DestinationName)>
        <System.ComponentModel.DisplayName("False")>
        Public Property DestinationName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationName, "")
            End Get
            Set(ByVal value As String)
                ' String filters are sent as DbType.AnsiString, the non-Unicode string parameter
                ' type.
                SetFilter(TABLE_NAME, FieldNames.DestinationName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DestinationEmailAddress "

        ''' <summary>
        '''  DestinationEmailAddress description
        ''' </summary>
        Public Property DestinationEmailAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationEmailAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationEmailAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DestinationStreetAddress "

        ''' <summary>
        '''  DestinationStreetAddress description
        ''' </summary>
        Public Property DestinationStreetAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationStreetAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationStreetAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DestinationPoBox "

        ''' <summary>
        '''  DestinationPoBox description
        ''' </summary>
        Public Property DestinationPoBox(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationPoBox, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationPoBox, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DestinationCity "

        ''' <summary>
        '''  DestinationCity description
        ''' </summary>
        Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationCity, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationCity, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DestinationPostalCode "

        ''' <summary>
        '''  DestinationPostalCode description
        ''' </summary>
        Public Property DestinationPostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationPostalCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationPostalCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DestinationCountry "

        ''' <summary>
        '''  DestinationCountry description
        ''' </summary>
        Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationCountry, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DestinationCountry, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " InvoiceNumber "

        ''' <summary>
        '''  InvoiceNumber description
        ''' </summary>
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " InvoiceDate "

        ''' <summary>
        '''  InvoiceDate description
        ''' </summary>
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' For a Date, Nothing converts to the default value 1 January 0001 00:00:00, which
                ' is what is passed as the default here.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.InvoiceDate, Nothing)
            End Get
            Set(ByVal value As Date)
                ' Date filters are typed DbType.DateTime.
                SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a lower and an upper bound on InvoiceDate in one call through SetDateRange,
        ''' rather than a single comparison with one operator.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

#End Region

#Region " AccountingCode "

        ''' <summary>
        '''  AccountingCode description
        ''' </summary>
        Public Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " UnitAmount "

        ''' <summary>
        '''  UnitAmount description
        ''' </summary>
        Public Property UnitAmount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' For Decimal, Nothing is 0D, so zero is the default handed to GetFilterValue.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.UnitAmount, Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' Amounts are typed DbType.Decimal, matching the Decimal property type.
                SetFilter(TABLE_NAME, FieldNames.UnitAmount, DbType.Decimal, value, arithOperator)
            End Set
        End Property

#End Region

#Region " TaxType "

        ''' <summary>
        '''  TaxType description
        ''' </summary>
        Public Property TaxType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TaxType, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TaxType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PurchaseOrderId "

        ''' <summary>
        '''  PurchaseOrderId description
        ''' </summary>
        Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' For Integer, Nothing is 0, so zero is the default handed to GetFilterValue.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PurchaseOrderId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PurchaseOrderIds "

        ''' <summary>
        '''  PurchaseOrderIds description
        ''' </summary>
        Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Targets the same PurchaseOrderId column as the single-value property but passes
                ' a list plus two extra "PurchaseOrderIds" arguments to SetFilter. It has no
                ' getter, so the list cannot be read back through this class.
                SetFilter(TABLE_NAME, FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
            End Set
        End Property

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Starts with no conditions recorded; the caller adds them by setting properties.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

    End Class

#End Region

#Region " ListAsDataTable "

    ''' <summary>
    ''' Fetches the filtered rows of the view as a DataTable. It builds the WHERE text from
    ''' filterArgs, then hands the fixed column list, that filter, and empty select1 and order
    ''' strings to CreateCommand. Finally it executes the command with the stored arguments and
    ''' transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim select1 As String = String.Empty
        Dim order As String = String.Empty
        Dim whereFilter As String
        Dim dataTable As DataTable

        ' Columns are qualified with dbo.vw_CustomFileExportPurchaseOrders and listed in the order
        ' ListAsDataTableColumnIndex relies on.
        Const selectExpression As String = "SELECT " _
            & " dbo.vw_CustomFileExportPurchaseOrders.DestinationName, dbo.vw_CustomFileExportPurchaseOrders.DestinationEmailAddress, dbo.vw_CustomFileExportPurchaseOrders.DestinationStreetAddress, dbo.vw_CustomFileExportPurchaseOrders.DestinationPOBox, dbo.vw_CustomFileExportPurchaseOrders.DestinationCity, dbo.vw_CustomFileExportPurchaseOrders.DestinationPostalCode, dbo.vw_CustomFileExportPurchaseOrders.DestinationCountry, dbo.vw_CustomFileExportPurchaseOrders.InvoiceNumber, dbo.vw_CustomFileExportPurchaseOrders.InvoiceDate, dbo.vw_CustomFileExportPurchaseOrders.AccountingCode, dbo.vw_CustomFileExportPurchaseOrders.UnitAmount, dbo.vw_CustomFileExportPurchaseOrders.TaxType, dbo.vw_CustomFileExportPurchaseOrders.PurchaseOrderId" _
            & " FROM dbo.vw_CustomFileExportPurchaseOrders"

        ' This call sits outside the Try, so any exception it raises reaches the caller unchanged
        ' instead of being rewrapped below.
        whereFilter = CreateWhereFromArrayList(filterArgs)

        Try

            ' The command is disposed when the Using block ends. The DataTable already returned by
            ' ExecuteDataTable is kept in the local and returned afterwards.
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectExpression, whereFilter, select1, order)

                dataTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)

            End Using

            Return dataTable

        Catch ex As Exception

            ' Callers receive a plain System.Exception carrying only the original message. The
            ' original exception is not attached as InnerException, and its type is not preserved.
            Throw New Exception(ex.Message)

        End Try

    End Function

#End Region


#Region " Constructors "

    ''' <summary>
    ''' Passes both arguments to BaseViewObject and also keeps its own copies, because
    ''' ListAsDataTable reads mSysArgs and mdbTransaction directly.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.New(sysArgs, transaction)

        mSysArgs = sysArgs

        mdbTransaction = transaction

    End Sub

#End Region

#Region " GetFieldNames "

    ''' <summary>
    '''  Gets the property names as an array of strings.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        ' Returns a fresh array in the view's column order, the same order used by the enum and
        ' the SELECT list.
        Return FieldNames.ToArray()
    End Function

#End Region

End Class
