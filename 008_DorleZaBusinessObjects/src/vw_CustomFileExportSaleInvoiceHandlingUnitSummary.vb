' Gives read access to a database view of per-invoice handling-unit figures: quantity, quantity
' charged, charge rate, total and a GST flag. ListAsDataTable builds a fixed SELECT over the view
' and lets the shared data layer turn a FilterArguments instance into the WHERE clause. It then
' returns the matching rows as a DataTable. FilterArguments records typed conditions per column,
' FieldNames holds the column names that the other parts use, and ListAsDataTableColumnIndex gives
' column positions in the returned table. The column order is the same in the SELECT, in
' FieldNames.ToArray and in the enum, so all three must be changed together.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract>
Public Class vw_CustomFileExportSaleInvoiceHandlingUnitSummary
Inherits BaseViewObject
    ''' <summary>
    ''' Kept alongside the copies passed to the base constructor so that ListAsDataTable can hand
    ''' the same arguments and transaction to the data layer.
    ''' </summary>
    Dim mSysArgs As ISystemArguments
    Dim mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Name of the view; TableName returns it, and every FilterArguments property passes it so that
    ''' each condition is tied to this view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomFileExportSaleInvoiceHandlingUnitSummary"

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name, for example
    ''' "HandlingUnitGstApplicable" gives "HandlingUnitGSTApplicable" and "SalesInvioceId" gives
    ''' "SalesInvioceID". Only the six listed names are matched; any other name, including the list
    ''' property SalesInvioceIds, raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "SalesInvioceId"
                Return FieldNames.SalesInvioceId
            Case "HandlingUnitQuantity"
                Return FieldNames.HandlingUnitQuantity
            Case "HandlingUnitQuantityCharged"
                Return FieldNames.HandlingUnitQuantityCharged
            Case "HandlingUnitChargeRate"
                Return FieldNames.HandlingUnitChargeRate
            Case "HandlingUnitTotal"
                Return FieldNames.HandlingUnitTotal
            Case "HandlingUnitGstApplicable"
                Return FieldNames.HandlingUnitGstApplicable
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name rather than any row data.
    ''' </summary>
    Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function


    ''' <summary>
    ''' Passes the system arguments and transaction to the base class and also keeps its own
    ''' references; the transaction given here is the one ListAsDataTable runs its command under.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments,
                   transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' FieldNames.ToArray builds a fresh array on each call, so a caller may change the result
    ''' without affecting later calls.
    ''' </summary>
    Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' Runs the view query, restricted by the conditions in filterArgs, and returns a DataTable
    ''' whose columns follow the SELECT order.
    ''' </summary>
    Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim whereClause As String
        ' Grouping and ordering stay empty, so the row order is whatever the database returns.
        Dim groupBy As String = String.Empty
        Dim orderBy As String = String.Empty
        ' Columns are qualified with the schema and view name, and their order here fixes the
        ' positions in ListAsDataTableColumnIndex; for example, HandlingUnitChargeRate is fourth,
        ' so its index is 3.
        Dim qry As String = "SELECT " &
            " dbo.vw_CustomFileExportSaleInvoiceHandlingUnitSummary.SalesInvioceID" &
            ", dbo.vw_CustomFileExportSaleInvoiceHandlingUnitSummary.HandlingUnitQuantity" &
            ", dbo.vw_CustomFileExportSaleInvoiceHandlingUnitSummary.HandlingUnitQuantityCharged" &
            ", dbo.vw_CustomFileExportSaleInvoiceHandlingUnitSummary.HandlingUnitChargeRate" &
            ", dbo.vw_CustomFileExportSaleInvoiceHandlingUnitSummary.HandlingUnitTotal" &
            ", dbo.vw_CustomFileExportSaleInvoiceHandlingUnitSummary.HandlingUnitGSTApplicable" &
            " FROM dbo.vw_CustomFileExportSaleInvoiceHandlingUnitSummary"

        ' The WHERE text is built before the Try block, so an exception raised here reaches the
        ' caller unchanged rather than being rewrapped.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' CreateCommand combines the base query with the where, group-by and order-by parts
            ' and also receives filterArgs; the Using block disposes the command after the table
            ' has been returned.
            Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs,
                                                                         mdbTransaction,
                                                                         filterArgs,
                                                                         qry,
                                                                         whereClause,
                                                                         groupBy,
                                                                         orderBy)

                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)

            End Using

        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the message; the original exception
            ' type, inner exception and stack trace are not passed on.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Typed conditions for ListAsDataTable. Each property takes an optional comparison operator
    ''' that defaults to "=", so f.HandlingUnitTotal("&gt;") = 100D records a condition on
    ''' HandlingUnitTotal with operator "&gt;" and value 100.
    ''' </summary>
    Public Class FilterArguments
    Inherits BaseFilterArguments


        ''' <summary>
        ''' The getter passes 0 as the fallback value for GetFilterValue; the setter records an
        ''' Int32 condition on the SalesInvioceID column.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_CustomFileExportSaleInvoiceHandlingUnitSummary", "SalesInvioceID")>
        Overloads Property SalesInvioceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.SalesInvioceId,
                                                     0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.SalesInvioceId,
                  System.Data.DbType.Int32,
                  value,
                  arithOperator)
            End Set
        End Property

        ' SalesInvioceIds
        Overloads WriteOnly Property SalesInvioceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' Sets a list of IDs as a condition on the same SalesInvioceID column, with two
                ' name strings as extra SetFilter arguments; there is no getter, so the list
                ' cannot be read back through this property.
                SetFilter(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                              vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.SalesInvioceId,
                              System.Data.DbType.Int32,
                              value,
                              arithOperator,
                              "SalesInvioceIds",
                              "SalesInvioceIds"
                              )
            End Set
        End Property


        ''' <summary>
        ''' Quantity conditions are Int32 here, unlike the Decimal quantity in the
        ''' packaging-material view.
        ''' </summary>
        Overloads Property HandlingUnitQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.HandlingUnitQuantity,
                                                     0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.HandlingUnitQuantity,
                  System.Data.DbType.Int32,
                  value,
                  arithOperator)
            End Set
        End Property


        Overloads Property HandlingUnitQuantityCharged(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.HandlingUnitQuantityCharged,
                                                     0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.HandlingUnitQuantityCharged,
                  System.Data.DbType.Int32,
                  value,
                  arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Rate and total conditions are sent as DbType.Decimal, and their getters fall back to 0D.
        ''' </summary>
        Overloads Property HandlingUnitChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.HandlingUnitChargeRate,
                                                     0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.HandlingUnitChargeRate,
                  System.Data.DbType.Decimal,
                  value,
                  arithOperator)
            End Set
        End Property


        Overloads Property HandlingUnitTotal(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.HandlingUnitTotal,
                                                     0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.HandlingUnitTotal,
                  System.Data.DbType.Decimal,
                  value,
                  arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The GST flag is sent as DbType.Boolean, and its getter falls back to False.
        ''' </summary>
        Overloads Property HandlingUnitGstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.HandlingUnitGstApplicable,
                                                     False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_CustomFileExportSaleInvoiceHandlingUnitSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FieldNames.HandlingUnitGstApplicable,
                  System.Data.DbType.Boolean,
                  value,
                  arithOperator)
            End Set
        End Property

    End Class
    

    ''' <summary>
    ''' Column names as they appear in the view; some differ in case from the matching property
    ''' names, such as SalesInvioceID and HandlingUnitGSTApplicable, and GetPropertysFieldName maps
    ''' the property names onto these.
    ''' </summary>
    Public Class FieldNames


        Public Const SalesInvioceId As String = "SalesInvioceID"
        Public Const HandlingUnitQuantity As String = "HandlingUnitQuantity"
        Public Const HandlingUnitQuantityCharged As String = "HandlingUnitQuantityCharged"
        Public Const HandlingUnitChargeRate As String = "HandlingUnitChargeRate"
        Public Const HandlingUnitTotal As String = "HandlingUnitTotal"
        Public Const HandlingUnitGstApplicable As String = "HandlingUnitGSTApplicable"

        ''' <summary>
        ''' Because this is a constant, the whole string is joined at compile time; unlike the query
        ''' in ListAsDataTable, it does not qualify the column names with the view name.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
            " " & SalesInvioceId &
            ", " & HandlingUnitQuantity &
            ", " & HandlingUnitQuantityCharged &
            ", " & HandlingUnitChargeRate &
            ", " & HandlingUnitTotal &
            ", " & HandlingUnitGstApplicable &
            " FROM dbo.vw_CustomFileExportSaleInvoiceHandlingUnitSummary"


        ''' <summary>
        ''' Builds a new array in SELECT order. A VB array declaration gives the upper bound, so
        ''' fieldCount 6 declares fields(5), with indices 0 to 5. Adding a column means raising
        ''' fieldCount and appending an assignment here.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim fieldCount As Integer = 6
            Dim fields(fieldCount - 1) As String

            fields(0) = SalesInvioceId
            fields(1) = HandlingUnitQuantity
            fields(2) = HandlingUnitQuantityCharged
            fields(3) = HandlingUnitChargeRate
            fields(4) = HandlingUnitTotal
            fields(5) = HandlingUnitGstApplicable
            Return fields
        End Function
    End Class

    ''' <summary>
    ''' Positions of the columns in the DataTable from ListAsDataTable; they stay correct only while
    ''' the SELECT keeps the same column order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        SalesInvioceId = 0
        HandlingUnitQuantity = 1
        HandlingUnitQuantityCharged = 2
        HandlingUnitChargeRate = 3
        HandlingUnitTotal = 4
        HandlingUnitGstApplicable = 5
    End Enum

End Class
