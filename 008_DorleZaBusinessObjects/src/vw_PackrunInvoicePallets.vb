' Reads rows from the database view vw_PackrunInvoicePallets and returns them as DataTables,
' either as one row per pallet or as grouped totals for a grid or for invoicing. Each query method
' writes its SELECT text, turns the filter arguments into a WHERE clause with
' CreateWhereFromArrayList, hands SQL, WHERE, GROUP BY and ORDER BY to CreateCommand and runs the
' command with ExecuteDataTable. The system arguments and transaction given to the constructor are
' shared by every query on the instance. The nested FilterArguments class stores filter values
' keyed by TABLE_NAME and the FieldNames constants, and ListAsDataTableColumnIndex gives column
' positions in ListAsDataTable's result.
Imports System.Xml.Serialization
Imports DorleZa.Models
Imports System.Web
Imports System.Collections.Generic
Imports Torvovia.Core.Data

<Global.System.Runtime.Serialization.DataContractAttribute()>  _
Partial Public Class vw_PackrunInvoicePallets

    ''' <summary>
    ''' Passed unchanged to CreateCommand and ExecuteDataTable by every query method.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' The caller's transaction, passed to both CreateCommand and ExecuteDataTable in every query,
    ''' so all queries from one instance run under the same transaction object.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Table key used by the FilterArguments properties when they store filter values; the nested
    ''' class reads it without qualification.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackrunInvoicePallets"

    ''' <summary>
    ''' Maps a member name to its view column name, which here is always the same text, e.g. member
    ''' "Weight" gives "Weight". Any name outside the thirteen listed columns throws
    ''' NotSupportedException, including columns such as ProductId that the grouped queries select,
    ''' so a new filterable column needs a Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "PackrunId" : Return "PackrunId"
            Case "PalletId" : Return "PalletId"
            Case "StartDateTime" : Return "StartDateTime"
            Case "PalletTypeCode" : Return "PalletTypeCode"
            Case "PalletTypeDescription" : Return "PalletTypeDescription"
            Case "AccountingBranchCode" : Return "AccountingBranchCode"
            Case "AccountingBranchDescription" : Return "AccountingBranchDescription"
            Case "VarietyCode" : Return "VarietyCode"
            Case "VarietyDescription" : Return "VarietyDescription"
            Case "GradeCode" : Return "GradeCode"
            Case "GradeDescription" : Return "GradeDescription"
            Case "Weight" : Return "Weight"
            Case "TotalWeight" : Return "TotalWeight"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns the runtime type's name, so a derived class reports its own name rather than the
    ''' view name.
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
    ''' Returns the thirteen view columns in the order ListAsDataTableColumnIndex expects, with no
    ''' grouping and no ordering, so row order is whatever the database returns.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim sOrderBy As String = String.Empty
        Dim sGroupBy As String = String.Empty
        Dim sSql As String = "SELECT  dbo.vw_PackrunInvoicePallets.PackrunId, dbo.vw_PackrunInvoicePallets.PalletId, dbo.vw_PackrunInvoicePallets.StartDateTime, dbo.vw_PackrunInvoicePallets.PalletTypeCode, dbo.vw_PackrunInvoicePallets.PalletTypeDescription, dbo.vw_PackrunInvoicePallets.AccountingBranchCode, dbo.vw_PackrunInvoicePallets.AccountingBranchDescription, dbo.vw_PackrunInvoicePallets.VarietyCode, dbo.vw_PackrunInvoicePallets.VarietyDescription, dbo.vw_PackrunInvoicePallets.GradeCode, dbo.vw_PackrunInvoicePallets.GradeDescription, dbo.vw_PackrunInvoicePallets.Weight, dbo.vw_PackrunInvoicePallets.TotalWeight FROM dbo.vw_PackrunInvoicePallets"
        ' Built before the Try block, so an exception thrown while building the WHERE clause
        ' reaches the caller unwrapped.
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try

            Dim dt As System.Data.DataTable

            ' The Using block disposes the command once ExecuteDataTable has filled the table; the
            ' returned DataTable does not depend on the command afterwards.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message, so they cannot
            ' catch by the original exception type.
            Throw New Exception(ex.Message)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Stores both arguments as given, with no checks; every later query uses them.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''Still getting performance issues. Group by product will not be accurate. Have added other two columns to limit the effect but performance will be better
    ''if report doesn't group by product. Waiting for a decision on whether product level data is required.
    Public Function FetchDataForGrid(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        ' Groups pallet rows per variety, grade, branch, product, packrun, pallet type, charge
        ' rate, handling unit and spec weight. Quantity is the sum of PackQuantity, while Total
        ' sums each pallet's Weight / TotalWeight share and multiplies by the rate: pallets of 400
        ' and 600 out of a TotalWeight of 1000 at rate 50 give (0.4 + 0.6) * 50 = 50. The three id
        ' columns are the constant -1 in every row.
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim sSql As String = "SELECT VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode AS Branch, ProductId, ProductCode AS [Code], ProductDescription AS [Description], PackrunId, PackrunCode, " & _
                             "-1 AS PackagingMaterialId, " & _
                             "-1 AS PackagingMaterialSetId, " & _
                             "-1 AS HandlingUnitId, " & _
                             "PalletTypeId, " & _
                             "InvoiceChargeRate AS Rate, " & _
                             "SUM(PackQuantity) AS Quantity, " & _
                             "SUM(Weight / TotalWeight) * InvoiceChargeRate AS Total, " & _
                             "HandlingUnitCode, " & _
                             "SpecWeight " & _
                             "FROM vw_PackrunInvoicePallets"
        ' Every column selected without an aggregate must appear here, so adding a plain column to
        ' sSql needs a matching entry; the alias Branch is grouped by its source name
        ' AccountingBranchCode. InvoiceChargeRate is grouped so it can be multiplied outside the
        ' SUM.
        Dim sGroupBy As String = " GROUP BY VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode, ProductId, PalletTypeId, ProductCode, ProductDescription, PackrunId, PackrunCode, InvoiceChargeRate, HandlingUnitCode, SpecWeight"
        Dim sOrderBy As String = "ORDER BY dbo.fnSortNumericAlpha(PackrunCode), ProductCode"
        ' Cleared before use, so CreateCommand gets no ordering and rows come back in the
        ' database's order.
        sOrderBy = ""
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
            ' Raises the command timeout to 180 seconds for this grouped query.
            cmd.CommandTimeout = 180
            ' Returning inside Using still disposes the command after the table is filled.
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
        End Using

    End Function

    ''' <summary>
    ''' Like FetchDataForGrid, but Quantity is the summed weight share rather than PackQuantity,
    ''' SpecWeight is not selected, and ProductId is only selected and grouped when groupByProduct
    ''' is True. Rows are ordered by dbo.fnSortNumericAlpha(PackrunCode) and then ProductCode.
    ''' </summary>
    Public Function FetchDataForGridOld(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal groupByProduct As Boolean) As System.Data.DataTable

        Dim productGroup As String = ""
        ' The leading comma lets the same fragment follow HandlingUnitCode in both the select list
        ' and the GROUP BY, keeping the two in step; when False the empty string leaves both lists
        ' unchanged.
        If groupByProduct Then productGroup = ", ProductId"
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim sSql As String = "SELECT VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode AS Branch, ProductCode AS [Code], ProductDescription AS [Description], PackrunId, PackrunCode, " & _
                             "-1 AS PackagingMaterialId, " & _
                             "-1 AS PackagingMaterialSetId, " & _
                             "-1 AS HandlingUnitId, " & _
                             "PalletTypeId, " & _
                             "InvoiceChargeRate AS Rate, " & _
                             "SUM(Weight / TotalWeight) AS Quantity, " & _
                             "SUM(Weight / TotalWeight) * InvoiceChargeRate AS Total, " & _
                             "HandlingUnitCode" & productGroup & " " & _
                             "FROM vw_PackrunInvoicePallets"
        ' Every selected column that is not aggregated is grouped here, ProductId included only
        ' through productGroup.
        Dim sGroupBy As String = " GROUP BY VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode, PalletTypeId, ProductCode, ProductDescription, PackrunId, PackrunCode, InvoiceChargeRate, HandlingUnitCode" & productGroup
        Dim sOrderBy As String = "ORDER BY dbo.fnSortNumericAlpha(PackrunCode), ProductCode"
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
            ' Same 180-second timeout as FetchDataForGrid.
            cmd.CommandTimeout = 180
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
        End Using

    End Function

    ''' <summary>
    ''' Groups by pallet type rather than product, so Code and Description carry the pallet type
    ''' while ProductId and PackrunId stay as grouping columns. Quantity is the summed weight share,
    ''' Total is that share times the rate, Weight is the summed pallet weight and PackQuantity is
    ''' the constant 0.0. Two pallets of 300 and 200 out of 1000 at rate 10 give Quantity 0.5, Total
    ''' 5 and Weight 500.
    ''' </summary>
    Public Function FetchDataForInvoicing(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim sSql As String = "SELECT VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode AS Branch, PalletTypeCode AS [Code], PalletTypeDescription AS [Description], " & _
                             "-1 AS PackagingMaterialId, " & _
                             "-1 AS PackagingMaterialSetId, " & _
                             "-1 AS HandlingUnitId, " & _
                             "PalletTypeId, " & _
                             "ProductId, " & _
                             "PackrunId, " & _
                             "PackrunCode, " & _
                             "InvoiceChargeRate AS Rate, " & _
                             "SUM(Weight / TotalWeight) AS Quantity, " & _
                             "SUM(Weight / TotalWeight) * InvoiceChargeRate AS Total, " & _
                             "0.0 AS PackQuantity, " & _
                             "SUM(Weight) AS Weight " & _
                             "FROM vw_PackrunInvoicePallets"
        ' Matches every non-aggregated column of the select list; rows are left unordered because
        ' sOrderBy is empty.
        Dim sGroupBy As String = " GROUP BY VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode, PalletTypeId, PalletTypeCode, PalletTypeDescription, ProductId, PackrunId, PackrunCode, InvoiceChargeRate"
        Dim sOrderBy As String = ""
        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
                ' The command is disposed when Return leaves the Using block.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' As in ListAsDataTable, only the message survives into the new Exception.
            Throw New Exception(ex.Message)
        Finally
        End Try

    End Function

''' <summary>
''' The filter object the fetch methods hand to CreateWhereFromArrayList and CreateCommand. Each
''' property setter records a value with its DbType and comparison operator, "=" by default, under
''' TABLE_NAME and a FieldNames constant; each getter reads the stored value back through
''' GetFilterValue, falling back to a default (0, an empty string or DateTime.MinValue) when none is
''' stored.
''' </summary>
Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Only this property carries these attributes; their arguments tie it to TABLE_NAME and
        ''' FieldNames.PackrunId.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.PackrunId)> _
        <ComponentModel.DisplayName("False")> _
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no PackrunId filter has been set, so a getter result of 0 cannot
                ' tell "unset" from a filter on 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form that targets the same PackrunId column as the single-value
        ''' property, passing "PackrunIds" as two extra SetFilter arguments.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on PalletId; reads back 0 when unset.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form over the PalletId column, passing "PalletIds" as the two extra
        ''' SetFilter arguments.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' Reads back DateTime.MinValue when no StartDateTime filter is stored.
        ''' </summary>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.StartDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.StartDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets range of filters for date.
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        ''' <remarks></remarks>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Delegates the from/to pair to SetDateRange against the same StartDateTime column
            ' that the single-value property uses.
            SetDateRange(TABLE_NAME, FieldNames.StartDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The string filters below all share this pattern: DbType.String, default operator "=",
        ''' and an empty string when unset.
        ''' </summary>
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AccountingBranchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingBranchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingBranchCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AccountingBranchDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingBranchDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountingBranchDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters on Weight and TotalWeight read back 0 when unset.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property TotalWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TotalWeight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TotalWeight, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names used as filter keys; each value equals the view column name and the result of
    ''' GetPropertysFieldName for the same member, so the three must change together.
    ''' </summary>
    Public Class FieldNames

        Public Const PackrunId As String = "PackrunId"
        Public Const PalletId As String = "PalletId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const AccountingBranchCode As String = "AccountingBranchCode"
        Public Const AccountingBranchDescription As String = "AccountingBranchDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const Weight As String = "Weight"
        Public Const TotalWeight As String = "TotalWeight"
        ''' <summary>
        ''' Selects the same thirteen columns as ListAsDataTable, without the
        ''' dbo.vw_PackrunInvoicePallets prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, PalletId, StartDateTime, PalletTypeCode, PalletTypeDescription, AccountingBranchCode, AccountingBranchDescription, VarietyCode, VarietyDescription, GradeCode, GradeDescription, Weight, TotalWeight FROM dbo.vw_PackrunInvoicePallets"

        ''' <summary>
        ''' Returns the column names in the same order as ListAsDataTableColumnIndex, so position i
        ''' in the array names column i of ListAsDataTable's result.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim oList As New List(Of String)
            oList.Add(PackrunId)
            oList.Add(PalletId)
            oList.Add(StartDateTime)
            oList.Add(PalletTypeCode)
            oList.Add(PalletTypeDescription)
            oList.Add(AccountingBranchCode)
            oList.Add(AccountingBranchDescription)
            oList.Add(VarietyCode)
            oList.Add(VarietyDescription)
            oList.Add(GradeCode)
            oList.Add(GradeDescription)
            oList.Add(Weight)
            oList.Add(TotalWeight)
            Return oList.ToArray
        End Function
    End Class

    ''' <summary>
    ''' Positions follow the column order of the SELECT in ListAsDataTable, e.g. Weight is column
    ''' 11; reordering that SELECT shifts these indexes.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackrunId = 0
        PalletId = 1
        StartDateTime = 2
        PalletTypeCode = 3
        PalletTypeDescription = 4
        AccountingBranchCode = 5
        AccountingBranchDescription = 6
        VarietyCode = 7
        VarietyDescription = 8
        GradeCode = 9
        GradeDescription = 10
        Weight = 11
        TotalWeight = 12
    End Enum

End Class
