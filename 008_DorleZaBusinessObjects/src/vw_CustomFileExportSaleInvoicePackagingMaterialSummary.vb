' Gives read access to a database view of per-invoice packaging-material lines: code, description,
' quantity, charge rate, total and a GST flag. ListAsDataTable runs a fixed SELECT over the view
' and lets the shared data layer build the WHERE clause from a FilterArguments instance. It then
' returns the rows as a DataTable. FilterArguments stores typed conditions per column, FieldNames
' holds the column names used throughout, and ListAsDataTableColumnIndex gives positions in the
' returned table. The seven columns appear in one order in the SELECT, in FieldNames.ToArray and
' in the enum, so a change to one must be repeated in the others.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract>
Public Class vw_CustomFileExportSaleInvoicePackagingMaterialSummary
Inherits BaseViewObject
    ''' <summary>
    ''' Private copies of the constructor arguments, which ListAsDataTable hands to CreateCommand
    ''' and ExecuteDataTable so the query runs under the same transaction the object was created
    ''' with.
    ''' </summary>
    Dim mSysArgs As ISystemArguments
    Dim mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Returned by TableName and passed by every FilterArguments property to tie its conditions to
    ''' this view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomFileExportSaleInvoicePackagingMaterialSummary"

    ''' <summary>
    ''' Maps a property name from a filter expression to its column, for example
    ''' "PackagingMaterialGstApplicable" gives "PackagingMaterialGSTApplicable". Seven names are
    ''' handled; any other name, including the list property SalesInvioceIds, raises
    ''' NotSupportedException naming the member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "SalesInvioceId"
                Return FieldNames.SalesInvioceId
            Case "PackagingMaterialCode"
                Return FieldNames.PackagingMaterialCode
            Case "PackagingMaterialDescription"
                Return FieldNames.PackagingMaterialDescription
            Case "PackagingMaterialQuantity"
                Return FieldNames.PackagingMaterialQuantity
            Case "PackagingMaterialChargeRate"
                Return FieldNames.PackagingMaterialChargeRate
            Case "PackagingMaterialTotal"
                Return FieldNames.PackagingMaterialTotal
            Case "PackagingMaterialGstApplicable"
                Return FieldNames.PackagingMaterialGstApplicable
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports the type name, not field values.
    ''' </summary>
    Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function


    ''' <summary>
    ''' The base class and this class both keep the arguments and transaction; ListAsDataTable reads
    ''' the copies held here.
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
    ''' Returns a newly built array of the seven column names on each call.
    ''' </summary>
    Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' Returns the rows of the view that satisfy filterArgs, with columns in the SELECT order so
    ''' ListAsDataTableColumnIndex can address them.
    ''' </summary>
    Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim whereClause As String
        ' Group-by and order-by are left empty, so results come back in no guaranteed order.
        Dim groupBy As String = String.Empty
        Dim orderBy As String = String.Empty
        ' Each column is qualified with schema and view, and the listing order defines the table
        ' positions; for example, PackagingMaterialDescription comes third, matching enum value 2.
        Dim qry As String = "SELECT " &
            " dbo.vw_CustomFileExportSaleInvoicePackagingMaterialSummary.SalesInvioceID" &
            ", dbo.vw_CustomFileExportSaleInvoicePackagingMaterialSummary.PackagingMaterialCode" &
            ", dbo.vw_CustomFileExportSaleInvoicePackagingMaterialSummary.PackagingMaterialDescription" &
            ", dbo.vw_CustomFileExportSaleInvoicePackagingMaterialSummary.PackagingMaterialQuantity" &
            ", dbo.vw_CustomFileExportSaleInvoicePackagingMaterialSummary.PackagingMaterialChargeRate" &
            ", dbo.vw_CustomFileExportSaleInvoicePackagingMaterialSummary.PackagingMaterialTotal" &
            ", dbo.vw_CustomFileExportSaleInvoicePackagingMaterialSummary.PackagingMaterialGSTApplicable" &
            " FROM dbo.vw_CustomFileExportSaleInvoicePackagingMaterialSummary"

        ' Built outside the Try block, so any exception while building the WHERE text is not
        ' rewrapped.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The command gets the base query, the WHERE text and the empty group-by and order-by
            ' parts; leaving the Using block disposes it after the DataTable is returned.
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
            ' Only the message survives; the caller sees a plain Exception without the original
            ' type, inner exception or stack trace.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Conditions for ListAsDataTable, one property per column. The optional operator defaults to
    ''' "=", so f.PackagingMaterialQuantity("&gt;=") = 2.5D records "PackagingMaterialQuantity &gt;=
    ''' 2.5" as a condition for the data layer to use.
    ''' </summary>
    Public Class FilterArguments
    Inherits BaseFilterArguments


        ''' <summary>
        ''' Reading returns the stored value, or 0 as the fallback passed to GetFilterValue; writing
        ''' adds an Int32 condition on SalesInvioceID.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_CustomFileExportSaleInvoicePackagingMaterialSummary", "SalesInvioceID")>
        Overloads Property SalesInvioceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.SalesInvioceId,
                                                     0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.SalesInvioceId,
                  System.Data.DbType.Int32,
                  value,
                  arithOperator)
            End Set
        End Property

        ' SalesInvioceIds
        Overloads WriteOnly Property SalesInvioceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' Accepts a list of IDs for the SalesInvioceID column and passes two name strings
                ' as further SetFilter arguments; being write-only, it offers no way to read the
                ' list back.
                SetFilter(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                              vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.SalesInvioceId,
                              System.Data.DbType.Int32,
                              value,
                              arithOperator,
                              "SalesInvioceIds",
                              "SalesInvioceIds"
                              )
            End Set
        End Property


        ''' <summary>
        ''' Code and description conditions are sent as DbType.AnsiString, a non-Unicode string
        ''' type, and their getters fall back to an empty string.
        ''' </summary>
        Overloads Property PackagingMaterialCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                                                    vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialCode,
                                                    "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialCode,
                  System.Data.DbType.AnsiString,
                  value,
                  arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Same pattern as PackagingMaterialCode, applied to the description column.
        ''' </summary>
        Overloads Property PackagingMaterialDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                                                    vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialDescription,
                                                    "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialDescription,
                  System.Data.DbType.AnsiString,
                  value,
                  arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Quantity is Decimal here, so fractional quantities can be filtered, unlike the Int32
        ''' quantities of the handling-unit view.
        ''' </summary>
        Overloads Property PackagingMaterialQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialQuantity,
                                                     0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialQuantity,
                  System.Data.DbType.Decimal,
                  value,
                  arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Rate and total conditions use DbType.Decimal, with 0D as the getter's fallback.
        ''' </summary>
        Overloads Property PackagingMaterialChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialChargeRate,
                                                     0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialChargeRate,
                  System.Data.DbType.Decimal,
                  value,
                  arithOperator)
            End Set
        End Property


        Overloads Property PackagingMaterialTotal(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialTotal,
                                                     0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialTotal,
                  System.Data.DbType.Decimal,
                  value,
                  arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The GST flag is sent as DbType.Boolean, with False as the fallback when read.
        ''' </summary>
        Overloads Property PackagingMaterialGstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                                                     vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialGstApplicable,
                                                     False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_CustomFileExportSaleInvoicePackagingMaterialSummary.TABLE_NAME,
                  vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FieldNames.PackagingMaterialGstApplicable,
                  System.Data.DbType.Boolean,
                  value,
                  arithOperator)
            End Set
        End Property

    End Class
    

    ''' <summary>
    ''' Column names as the view spells them; SalesInvioceID and PackagingMaterialGSTApplicable
    ''' differ in case from their property names, which GetPropertysFieldName maps onto these.
    ''' </summary>
    Public Class FieldNames


        Public Const SalesInvioceId As String = "SalesInvioceID"
        Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
        Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
        Public Const PackagingMaterialQuantity As String = "PackagingMaterialQuantity"
        Public Const PackagingMaterialChargeRate As String = "PackagingMaterialChargeRate"
        Public Const PackagingMaterialTotal As String = "PackagingMaterialTotal"
        Public Const PackagingMaterialGstApplicable As String = "PackagingMaterialGSTApplicable"

        ''' <summary>
        ''' A compile-time constant built from the column constants; its column names are
        ''' unqualified, unlike those in the ListAsDataTable query.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
            " " & SalesInvioceId &
            ", " & PackagingMaterialCode &
            ", " & PackagingMaterialDescription &
            ", " & PackagingMaterialQuantity &
            ", " & PackagingMaterialChargeRate &
            ", " & PackagingMaterialTotal &
            ", " & PackagingMaterialGstApplicable &
            " FROM dbo.vw_CustomFileExportSaleInvoicePackagingMaterialSummary"


        ''' <summary>
        ''' Fills a new array in SELECT order. VB sizes an array by its upper bound, so fieldCount 7
        ''' declares fields(6), with indices 0 to 6. A new column needs a higher fieldCount and
        ''' another assignment.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim fieldCount As Integer = 7
            Dim fields(fieldCount - 1) As String

            fields(0) = SalesInvioceId
            fields(1) = PackagingMaterialCode
            fields(2) = PackagingMaterialDescription
            fields(3) = PackagingMaterialQuantity
            fields(4) = PackagingMaterialChargeRate
            fields(5) = PackagingMaterialTotal
            fields(6) = PackagingMaterialGstApplicable
            Return fields
        End Function
    End Class

    ''' <summary>
    ''' Column positions in the DataTable from ListAsDataTable, valid only while the SELECT lists
    ''' the columns in this order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        SalesInvioceId = 0
        PackagingMaterialCode = 1
        PackagingMaterialDescription = 2
        PackagingMaterialQuantity = 3
        PackagingMaterialChargeRate = 4
        PackagingMaterialTotal = 5
        PackagingMaterialGstApplicable = 6
    End Enum

End Class
