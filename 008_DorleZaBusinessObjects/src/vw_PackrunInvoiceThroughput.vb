#Region " Imports "

Imports System.Xml.Serialization
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Reflection
Imports Torvovia.Interfaces
Imports Torvovia.Core

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports System.Data.Common


#End Region

''' <summary>
''' No member carries DataMember, so a DataContractSerializer writes none of this class's fields.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
 Public Class vw_PackrunInvoiceThroughput

#Region " Class Member Declarations "

    ''' <summary>
    ''' These are held for every query so all reads run under the caller's system arguments and
    ''' transaction.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As DbTransaction

#End Region ' Class Member Declarations 

#Region " Constants "

    ''' <summary>
    ''' Defines table name constant
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackrunInvoiceThroughput"

#End Region ' Constants 


#Region " Shared Functions "

    ''' <summary>
    ''' Returns the field name as per the property name. 
    ''' Note: Use of the FieldName.<name> constants are prefered as errors will be caught at compile time.
    ''' </summary>
    ''' <param name="m">MemberInfo object supplied automatically by GetType().GetMember.</param>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' This maps property names to view column names for filter expressions. Any name not
        ' listed, including IncludeOverpackKgs and OverpackWeight, throws NotSupportedException.
        Select Case m.Name
            Case "PackrunId"
                Return "PackrunId"
            Case "ProductId"
                Return "ProductId"
            Case "VarietyId"
                Return "VarietyId"
            Case "GradeId"
                Return "GradeId"
            Case "UnitOfMeasureId"
                Return "UnitOfMeasureId"
            Case "ChargeBasisId"
                Return "ChargeBasisId"
            Case "PackrunCode"
                Return "PackrunCode"
            Case "StartDateTime"
                Return "StartDateTime"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "GradeCode"
                Return "GradeCode"
            Case "GradeDescription"
                Return "GradeDescription"
            Case "UnitOfMeasureCode"
                Return "UnitOfMeasureCode"
            Case "UnitOfMeasureDescription"
                Return "UnitOfMeasureDescription"
            Case "Quantity"
                Return "Quantity"
            Case "Rate"
                Return "Rate"
            Case "ChargeValue"
                Return "ChargeValue"
            Case "Throughput"
                Return "Throughput"
            Case "AccountingBranchCode"
                Return "AccountingBranchCode"
            Case "AccountingBranchDescription"
                Return "AccountingBranchDescription"
            Case "PackrunChargeTypeCode"
                Return "PackrunChargeTypeCode"
            Case "PackrunChargeTypeDescription"
                Return "PackrunChargeTypeDescription"

            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Overrides the ToString function and returns the class name. Objects of this type SHOULD override 
    ''' this function and return something meaningful about themselves.
    ''' </summary>
    Public Overrides Function ToString() As String

        ' This returns the type name only, so every instance prints the same text.
        Return Me.GetType.Name

    End Function

    ''' <summary>
    ''' Returns the simple table name on which the primary data for this object is based.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' TABLE_NAME is also the text replaced in where clauses to retarget filters at the
            ' tipped pallet and rework views. Changing it changes which references get rewritten.
            Return TABLE_NAME
        End Get
    End Property

#End Region ' Shared Functions

#Region " List As Datatable "

    ''' <summary>
    ''' Returns a datatable containing a list of Charge Types for a given day
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments, an instance of a business entity filter arguments object.</param>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        'Constants 
        Dim sortOrder As String = String.Empty
        Dim top As String = String.Empty

        ' Variables
        Dim whereClause As String


        ' IncludeOverpackKgs is selected only for the overpack step below. It is column 22, with
        ' no FieldNames constant, no ListAsDataTableColumnIndex entry and no case in
        ' GetPropertysFieldName.
        Dim sql As String = "SELECT  dbo.vw_PackrunInvoiceThroughput.PackrunId, " & _
                            "dbo.vw_PackrunInvoiceThroughput.ProductId, " & _
                            "dbo.vw_PackrunInvoiceThroughput.VarietyId, " & _
                            "dbo.vw_PackrunInvoiceThroughput.GradeId, " & _
                            "dbo.vw_PackrunInvoiceThroughput.UnitOfMeasureId, " & _
                            "dbo.vw_PackrunInvoiceThroughput.ChargeBasisId, " & _
                            "dbo.vw_PackrunInvoiceThroughput.PackrunCode, " & _
                            "dbo.vw_PackrunInvoiceThroughput.StartDateTime, " & _
                            "dbo.vw_PackrunInvoiceThroughput.VarietyCode, " & _
                            "dbo.vw_PackrunInvoiceThroughput.VarietyDescription, " & _
                            "dbo.vw_PackrunInvoiceThroughput.GradeCode, " & _
                            "dbo.vw_PackrunInvoiceThroughput.GradeDescription, " & _
                            "dbo.vw_PackrunInvoiceThroughput.UnitOfMeasureCode, " & _
                            "dbo.vw_PackrunInvoiceThroughput.UnitOfMeasureDescription, " & _
                            "dbo.vw_PackrunInvoiceThroughput.Quantity, " & _
                            "dbo.vw_PackrunInvoiceThroughput.Rate, " & _
                            "dbo.vw_PackrunInvoiceThroughput.ChargeValue, " & _
                            "dbo.vw_PackrunInvoiceThroughput.Throughput, " & _
                            "dbo.vw_PackrunInvoiceThroughput.AccountingBranchCode, " & _
                            "dbo.vw_PackrunInvoiceThroughput.AccountingBranchDescription, " & _
                            "dbo.vw_PackrunInvoiceThroughput.PackrunChargeTypeCode, " & _
                            "dbo.vw_PackrunInvoiceThroughput.PackrunChargeTypeDescription, " & _
                            "dbo.vw_PackrunInvoiceThroughput.IncludeOverpackKgs " & _
                            "FROM dbo.vw_PackrunInvoiceThroughput"

        ' The where clause is built from filterArgs, and its parameter values are supplied when
        ' filterArgs is passed to CreateCommand.
        whereClause = CreateWhereFromArrayList(filterArgs)

        Try

            Dim resultTable As DataTable
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, sortOrder, top)
                resultTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' With EnableOverpack off, Quantity is returned exactly as the view holds it.
            If Registry.AppReg(mSysArgs).EnableOverpack Then
                For Each Myrow As DataRow In resultTable.Rows
                    ' There is no DBNull guard on IncludeOverpackKgs here, so a null in that
                    ' column makes CBool throw for kilogram rows.
                    If CInt(Myrow("UnitOfMeasureId")) = 1 AndAlso CBool(Myrow("IncludeOverpackKgs")) = True Then
                        Dim Mypack As New Product
                        ' One Product record is opened for each kilogram row that includes
                        ' overpack, so large results mean one lookup per row.
                        Mypack.OpenRecord(Myrow("ProductId"))
                        ' This adds the product's own OverpackWeight once per row.
                        ' FetchDataForInvoicing instead adds the OverpackWeight summed by the view
                        ' for the group.
                        Myrow("Quantity") = CDec(Myrow("Quantity")) + Mypack.OverpackWeight
                    End If
                Next
            End If

            Return resultTable

        Catch ex As Exception
            ' Only the message is kept. The original exception type, inner exception and stack
            ' trace do not reach the caller.
            Throw New System.Exception(ex.Message)

        End Try


    End Function

#End Region

#Region " Fetch data for by day "

    ''' <summary>
    ''' The transaction given here is passed to every command this object creates.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    Public Function FetchDataForInvoicing(filterArgs As IFilterArguments, groupByProduct As Boolean) As DataTable
        Dim MypackCode As String = ""
        ' With groupByProduct the rows are split by ProductId as well. This text is appended to
        ' the select list and to every GROUP BY, which must stay in step or SQL Server rejects the
        ' non-grouped column.
        If groupByProduct Then
            MypackCode = ", ProductId"
        End If

        ' This order applies only to the main and tipped pallet part of the result.
        ' dbo.fnSortNumericAlpha is applied to PackrunCode before grade and variety.
        Dim sortOrder As String = " ORDER BY dbo.fnSortNumericAlpha(PackrunCode), GradeDescription, VarietyDescription"
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)

        Dim sql As String = "WITH cte_throughput AS ("
        ' For UnitOfMeasureId 3 the quantity is the number of distinct pallets, not the summed
        ' quantity. For example, three rows for one pallet and two for another give 2. Total is
        ' still Rate times SUM(Quantity) for every unit. The select list and the GROUP BY both
        ' take MypackCode, so ProductId stays a grouped column.
        sql &= " SELECT  VarietyId, GradeId, UnitOfMeasureId, PackrunChargeTypeId, ThroughputTypeId, PackrunChargeTypeCode, PackrunChargeTypeDescription, VarietyDescription, GradeDescription, UnitOfMeasureDescription, CASE UnitOfMeasureId WHEN 3 THEN COUNT(DISTINCT(PalletId)) ELSE SUM(Quantity) END AS Quantity, Rate, Rate * SUM(Quantity) AS Total, AccountingBranchDescription, PackrunId, PackrunCode, IncludeOverpackKgs, SUM(OverpackWeight) as OverpackWeight" & MypackCode & " FROM vw_PackrunInvoiceThroughput " & whereClause & " GROUP BY VarietyId, GradeId, PackrunChargeTypeId, ThroughputTypeId, PackrunChargeTypeCode, PackrunChargeTypeDescription, UnitOfMeasureId, ChargeBasisId, VarietyDescription, GradeDescription, UnitOfMeasureDescription, Rate, ChargeValue, AccountingBranchDescription, PackrunId, PackrunCode, IncludeOverpackKgs" & MypackCode
        ' The same filter is reused against the tipped pallet view by replacing every TABLE_NAME
        ' reference in it. The filter keys are registered under TABLE_NAME, so without this the
        ' second SELECT would reference a table that is not in its FROM. Both halves must keep
        ' identical column lists and order for UNION ALL.
        sql &= " UNION ALL  SELECT  VarietyId, GradeId, UnitOfMeasureId, PackrunChargeTypeId, ThroughputTypeId, PackrunChargeTypeCode, PackrunChargeTypeDescription, VarietyDescription, GradeDescription, UnitOfMeasureDescription, CASE UnitOfMeasureId WHEN 3 THEN COUNT(DISTINCT(PalletId)) ELSE SUM(Quantity) END AS Quantity, Rate, Rate * SUM(Quantity) AS Total, AccountingBranchDescription, PackrunId, PackrunCode, IncludeOverpackKgs, SUM(OverpackWeight) as OverpackWeight" & MypackCode & " FROM vw_PackrunInvoiceThroughputTippedPallet " & whereClause.Replace(TABLE_NAME, "vw_PackrunInvoiceThroughputTippedPallet") & " GROUP BY VarietyId, GradeId, PackrunChargeTypeId, ThroughputTypeId, PackrunChargeTypeCode, PackrunChargeTypeDescription, UnitOfMeasureId, ChargeBasisId, VarietyDescription, GradeDescription, UnitOfMeasureDescription, Rate, ChargeValue, AccountingBranchDescription, PackrunId, PackrunCode, IncludeOverpackKgs" & MypackCode
        ' The outer query re-sums the CTE so a packrun, variety, grade and unit found in both the
        ' main and the tipped pallet views comes out as one row. For example, 120 from the main
        ' view plus 30 from tipped pallets at Rate 0.50 gives Quantity 150 and Total 75. This
        ' GROUP BY has no ChargeBasisId or ChargeValue, so rows that differ only in those columns
        ' are combined.
        sql &= ") SELECT  VarietyId, GradeId, UnitOfMeasureId, PackrunChargeTypeId, ThroughputTypeId, PackrunChargeTypeCode, PackrunChargeTypeDescription, VarietyDescription, GradeDescription, UnitOfMeasureDescription, SUM(Quantity) AS Quantity, Rate, Rate * SUM(Quantity) AS Total, AccountingBranchDescription, PackrunId, PackrunCode, IncludeOverpackKgs, SUM(OverpackWeight) as OverpackWeight" & MypackCode & " FROM cte_throughput  GROUP BY VarietyId, GradeId, PackrunChargeTypeId, ThroughputTypeId, PackrunChargeTypeCode, PackrunChargeTypeDescription, UnitOfMeasureId, VarietyDescription, GradeDescription, UnitOfMeasureDescription, Rate, AccountingBranchDescription, PackrunId, PackrunCode, IncludeOverpackKgs" & MypackCode & sortOrder
        Try

            ' The where clause, grouping and sort are already inside sql, so empty strings are
            ' passed for them. filterArgs is still passed for its parameter values, which both
            ' halves of the union use.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, "", "", "")
                ' A 360 second timeout is set because this query unions and groups two views.
                cmd.CommandTimeout = 360

                ' Execute the query and 
                Dim dt As DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                ' Rework rows are appended to the main and tipped pallet rows. The rework query
                ' has no IncludeOverpackKgs or OverpackWeight columns, so those cells are DBNull
                ' on merged rework rows. The ORDER BY of each query only orders rows within its
                ' own part, and rework rows follow the others.
                dt.Merge(FetchReworkDataForInvoicing(filterArgs, groupByProduct))

                If Registry.AppReg(mSysArgs).EnableOverpack Then
                    For Each Myrow As DataRow In dt.Rows
                        ' The IsDBNull test is what keeps merged rework rows out of the overpack
                        ' step. Without it CBool(DBNull) would throw. Only kilogram rows
                        ' (UnitOfMeasureId 1) flagged IncludeOverpackKgs are changed.
                        If CInt(Myrow("UnitOfMeasureId")) = 1 AndAlso Not IsDBNull(Myrow("IncludeOverpackKgs")) AndAlso CBool(Myrow("IncludeOverpackKgs")) = True Then
                            ' This adds the group's summed OverpackWeight, e.g. Quantity 150 +
                            ' OverpackWeight 4.5 gives 154.5. Total is not recalculated here, so
                            ' it stays Rate times the quantity before overpack. The merge must
                            ' happen first, or the added weight would not be seen on a single
                            ' table.
                            Myrow("Quantity") = CDec(Myrow("Quantity")) + CDec(Myrow("OverpackWeight"))
                        End If
                    Next
                End If

                Return dt
            End Using


        Catch ex As Exception
            ' Only the message is kept, so callers cannot tell a timeout from a SQL or conversion
            ' error by exception type.
            Throw New System.Exception(ex.Message)

        End Try
    End Function

    Private Function FetchReworkDataForInvoicing(filterArgs As IFilterArguments, groupByProduct As Boolean) As DataTable
        ' This must match the product grouping of FetchDataForInvoicing so the merged rework rows
        ' carry the same ProductId column.
        Dim MypackCode As String = ""
        If groupByProduct Then
            MypackCode = ", ProductId"
        End If
        ' Unlike the throughput query, no overpack columns are selected here, and UnitOfMeasureId
        ' 3 is summed rather than counted by pallet.
        Dim mysql As String = "SELECT  VarietyId, GradeId, UnitOfMeasureId, PackrunChargeTypeId, ThroughputTypeId, PackrunChargeTypeCode, PackrunChargeTypeDescription, VarietyDescription, GradeDescription, UnitOfMeasureDescription, SUM(Quantity) AS Quantity, Rate, Rate * SUM(Quantity) AS Total, AccountingBranchDescription, PackrunId, PackrunCode" & MypackCode & " FROM vw_PackrunInvoiceRework"
        Dim groupby = " GROUP BY VarietyId, GradeId, PackrunChargeTypeId, ThroughputTypeId, PackrunChargeTypeCode, PackrunChargeTypeDescription, UnitOfMeasureId, ChargeBasisId, VarietyDescription, GradeDescription, UnitOfMeasureDescription, Rate, ChargeValue, AccountingBranchDescription, PackrunId, PackrunCode" & MypackCode
        Dim sortOrder As String = " ORDER BY GradeDescription, VarietyDescription, UnitOfMeasureDescription"
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
        ' The tipped-pallet name must be replaced before TABLE_NAME. TABLE_NAME is a prefix of
        ' vw_PackrunInvoiceThroughputTippedPallet, so the reverse order would turn it into
        ' vw_PackrunInvoiceReworkTippedPallet. The where clause is rebuilt from filterArgs, so
        ' both replacements are needed for every filter column to point at the rework view.
        whereClause = whereClause.Replace("vw_PackrunInvoiceThroughputTippedPallet", "vw_PackrunInvoiceRework")
        whereClause = whereClause.Replace(TABLE_NAME, "vw_PackrunInvoiceRework")

        Try

            ' GROUP BY is passed on its own instead of being appended to mysql. CreateCommand adds
            ' the where clause after mysql, and a WHERE placed after GROUP BY would be invalid
            ' SQL.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, mysql, whereClause, sortOrder, groupby)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using


        Catch ex As Exception
            ' Only the message is kept. When this runs inside FetchDataForInvoicing, the outer
            ' handler wraps it again as a plain Exception.
            Throw New System.Exception(ex.Message)

        End Try
    End Function

#End Region


#Region "Filter Arguments Class"

    ''' <summary>
    ''' Defines the arguments that can be used to filter the result set for this business object
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " Properties "

        ''' <summary>
        ''' Filter argument used to select members by PackrunId
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (PackrunId >= FromValue and PackrunId <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.PackrunId(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        <RadPropertyKey(TABLE_NAME, "PackrunId")> _
        <System.ComponentModel.DisplayName("False")> _
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                ' 0 is passed as the fallback value for PackrunId.
                Return Me.GetFilterValue(Of System.Int32)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(value As System.Int32)
                Me.SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' This sets a list filter on the same PackrunId column that the single-value property
        ''' uses. It is write-only, so it has no getter.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by ProductId
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (ProductId >= FromValue and ProductId <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.ProductId(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return Me.GetFilterValue(Of System.Int32)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As System.Int32)
                Me.SetFilter(TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' This is a list filter on the ProductId column shared with the single-value ProductId
        ''' property.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by VarietyId
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (VarietyId >= FromValue and VarietyId <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.VarietyId(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return Me.GetFilterValue(Of System.Int32)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As System.Int32)
                Me.SetFilter(TABLE_NAME, "VarietyId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, "VarietyId", System.Data.DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by GradeId
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (GradeId >= FromValue and GradeId <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.GradeId(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return Me.GetFilterValue(Of System.Int32)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As System.Int32)
                Me.SetFilter(TABLE_NAME, "GradeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, "GradeId", System.Data.DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by UnitOfMeasureId
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (UnitOfMeasureId >= FromValue and UnitOfMeasureId <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.UnitOfMeasureId(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property UnitOfMeasureId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return Me.GetFilterValue(Of System.Int32)(TABLE_NAME, "UnitOfMeasureId", 0)
            End Get
            Set(value As System.Int32)
                Me.SetFilter(TABLE_NAME, "UnitOfMeasureId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public WriteOnly Property UnitOfMeasureIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, "UnitOfMeasureId", System.Data.DbType.Int32, value, arithOperator, "UnitOfMeasureIds", "UnitOfMeasureIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by ChargeBasisId
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (ChargeBasisId >= FromValue and ChargeBasisId <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.ChargeBasisId(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property ChargeBasisId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return Me.GetFilterValue(Of System.Int32)(TABLE_NAME, "ChargeBasisId", 0)
            End Get
            Set(value As System.Int32)
                Me.SetFilter(TABLE_NAME, "ChargeBasisId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public WriteOnly Property ChargeBasisIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, "ChargeBasisId", System.Data.DbType.Int32, value, arithOperator, "ChargeBasisIds", "ChargeBasisIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by PackrunCode
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (PackrunCode >= FromValue and PackrunCode <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.PackrunCode(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "PackrunCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by StartDateTime
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (StartDateTime >= FromValue and StartDateTime <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.StartDateTime(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                ' Nothing for a DateTime is DateTime.MinValue, not a null value.
                Return Me.GetFilterValue(Of System.DateTime)(TABLE_NAME, "StartDateTime", Nothing)
            End Get
            Set(value As System.DateTime)
                Me.SetFilter(TABLE_NAME, "StartDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a range filter for StartDateTime
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)

            ' Both bounds go to the same StartDateTime filter key used by the single-value
            ' property.
            Me.SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)

        End Sub

        ''' <summary>
        ''' Filter argument used to select members by VarietyCode
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (VarietyCode >= FromValue and VarietyCode <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.VarietyCode(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "VarietyCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by VarietyDescription
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (VarietyDescription >= FromValue and VarietyDescription <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.VarietyDescription(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "VarietyDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by GradeCode
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (GradeCode >= FromValue and GradeCode <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.GradeCode(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "GradeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by GradeDescription
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (GradeDescription >= FromValue and GradeDescription <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.GradeDescription(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "GradeDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by UnitOfMeasureCode
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (UnitOfMeasureCode >= FromValue and UnitOfMeasureCode <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.UnitOfMeasureCode(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property UnitOfMeasureCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "UnitOfMeasureCode", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "UnitOfMeasureCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by UnitOfMeasureDescription
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (UnitOfMeasureDescription >= FromValue and UnitOfMeasureDescription <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.UnitOfMeasureDescription(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property UnitOfMeasureDescription(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "UnitOfMeasureDescription", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "UnitOfMeasureDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by Quantity
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (Quantity >= FromValue and Quantity <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.Quantity(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                ' Quantity filters apply to the view's stored quantity, not to the
                ' overpack-adjusted value set in code.
                Return Me.GetFilterValue(Of System.Decimal)(TABLE_NAME, "Quantity", 0D)
            End Get
            Set(value As System.Decimal)
                Me.SetFilter(TABLE_NAME, "Quantity", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by Rate
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (Rate >= FromValue and Rate <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.Rate(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                Return Me.GetFilterValue(Of System.Decimal)(TABLE_NAME, "Rate", 0D)
            End Get
            Set(value As System.Decimal)
                Me.SetFilter(TABLE_NAME, "Rate", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by ChargeValue
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (ChargeValue >= FromValue and ChargeValue <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.ChargeValue(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property ChargeValue(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                Return Me.GetFilterValue(Of System.Decimal)(TABLE_NAME, "ChargeValue", 0D)
            End Get
            Set(value As System.Decimal)
                Me.SetFilter(TABLE_NAME, "ChargeValue", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by Throughput
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (Throughput >= FromValue and Throughput <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.Throughput(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property Throughput(Optional ByVal arithOperator As String = "=") As System.Boolean
            Get
                ' Throughput is filtered as a boolean, so the operator is normally "=".
                Return Me.GetFilterValue(Of System.Boolean)(TABLE_NAME, "Throughput", False)
            End Get
            Set(value As System.Boolean)
                Me.SetFilter(TABLE_NAME, "Throughput", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by AccountingBranchCode
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (AccountingBranchCode >= FromValue and AccountingBranchCode <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.AccountingBranchCode(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property AccountingBranchCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "AccountingBranchCode", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "AccountingBranchCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by AccountingBranchDescription
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (AccountingBranchDescription >= FromValue and AccountingBranchDescription <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.AccountingBranchDescription(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property AccountingBranchDescription(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "AccountingBranchDescription", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "AccountingBranchDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by PackrunChargeTypeCode
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (PackrunChargeTypeCode >= FromValue and PackrunChargeTypeCode <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.PackrunChargeTypeCode(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property PackrunChargeTypeCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "PackrunChargeTypeCode", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "PackrunChargeTypeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter argument used to select members by PackrunChargeTypeDescription
        ''' </summary>
        ''' <example>
        ''' Example usage for ranges, (PackrunChargeTypeDescription >= FromValue and PackrunChargeTypeDescription <= ToValue): 
        ''' <code>
        ''' businessObject.FilterArguments.PackrunChargeTypeDescription(ArithmeticOperator) = value
        ''' </code>
        ''' </example>
        Public Property PackrunChargeTypeDescription(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return Me.GetFilterValue(Of System.String)(TABLE_NAME, "PackrunChargeTypeDescription", "")
            End Get
            Set(value As System.String)
                Me.SetFilter(TABLE_NAME, "PackrunChargeTypeDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

#End Region ' Properties

    End Class

#End Region ' Filter Arguments Class

#Region " Column Names Class "

    ''' <summary>
    ''' Defines field name constants
    ''' </summary>
    Public Class FieldNames
        ''' <summary>PackrunId</summary>
        Public Const PackrunId As String = "PackrunId"
        ''' <summary>ProductId</summary>
        Public Const ProductId As String = "ProductId"
        ''' <summary>VarietyId</summary>
        Public Const VarietyId As String = "VarietyId"
        ''' <summary>GradeId</summary>
        Public Const GradeId As String = "GradeId"
        ''' <summary>UnitOfMeasureId</summary>
        Public Const UnitOfMeasureId As String = "UnitOfMeasureId"
        ''' <summary>ChargeBasisId</summary>
        Public Const ChargeBasisId As String = "ChargeBasisId"
        ''' <summary>PackrunCode</summary>
        Public Const PackrunCode As String = "PackrunCode"
        ''' <summary>StartDateTime</summary>
        Public Const StartDateTime As String = "StartDateTime"
        ''' <summary>VarietyCode</summary>
        Public Const VarietyCode As String = "VarietyCode"
        ''' <summary>VarietyDescription</summary>
        Public Const VarietyDescription As String = "VarietyDescription"
        ''' <summary>GradeCode</summary>
        Public Const GradeCode As String = "GradeCode"
        ''' <summary>GradeDescription</summary>
        Public Const GradeDescription As String = "GradeDescription"
        ''' <summary>UnitOfMeasureCode</summary>
        Public Const UnitOfMeasureCode As String = "UnitOfMeasureCode"
        ''' <summary>UnitOfMeasureDescription</summary>
        Public Const UnitOfMeasureDescription As String = "UnitOfMeasureDescription"
        ''' <summary>Quantity</summary>
        Public Const Quantity As String = "Quantity"
        ''' <summary>Rate</summary>
        Public Const Rate As String = "Rate"
        ''' <summary>ChargeValue</summary>
        Public Const ChargeValue As String = "ChargeValue"
        ''' <summary>Throughput</summary>
        Public Const Throughput As String = "Throughput"
        ''' <summary>AccountingBranchCode</summary>
        Public Const AccountingBranchCode As String = "AccountingBranchCode"
        ''' <summary>AccountingBranchDescription</summary>
        Public Const AccountingBranchDescription As String = "AccountingBranchDescription"
        ''' <summary>PackrunChargeTypeCode</summary>
        Public Const PackrunChargeTypeCode As String = "PackrunChargeTypeCode"
        ''' <summary>PackrunChargeTypeDescription</summary>
        Public Const PackrunChargeTypeDescription As String = "PackrunChargeTypeDescription"

        ''' <summary>
        ''' This select omits IncludeOverpackKgs, so rows read through it cannot take part in the
        ''' overpack adjustment.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, ProductId, VarietyId, GradeId, UnitOfMeasureId, ChargeBasisId, PackrunCode, StartDateTime, VarietyCode, VarietyDescription, GradeCode, GradeDescription, UnitOfMeasureCode, UnitOfMeasureDescription, Quantity, Rate, ChargeValue, Throughput, AccountingBranchCode, AccountingBranchDescription, PackrunChargeTypeCode, PackrunChargeTypeDescription FROM dbo.vw_PackrunInvoiceThroughput"


        ''' <summary>
        ''' Returns an array of string containing all the fieldnames
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The order here must stay the same as ListAsDataTableColumnIndex, since both describe
            ' the same column positions.
            Return New String() { _
                PackrunId, _
                ProductId, _
                VarietyId, _
                GradeId, _
                UnitOfMeasureId, _
                ChargeBasisId, _
                PackrunCode, _
                StartDateTime, _
                VarietyCode, _
                VarietyDescription, _
                GradeCode, _
                GradeDescription, _
                UnitOfMeasureCode, _
                UnitOfMeasureDescription, _
                Quantity, _
                Rate, _
                ChargeValue, _
                Throughput, _
                AccountingBranchCode, _
                AccountingBranchDescription, _
                PackrunChargeTypeCode, _
                PackrunChargeTypeDescription _
            }

        End Function

    End Class


    ''' <summary>
    ''' These indexes match the column order of the ListAsDataTable select and FieldNames.ToArray.
    ''' They do not match the column order returned by FetchDataForInvoicing.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackrunId = 0
        ProductId = 1
        VarietyId = 2
        GradeId = 3
        UnitOfMeasureId = 4
        ChargeBasisId = 5
        PackrunCode = 6
        StartDateTime = 7
        VarietyCode = 8
        VarietyDescription = 9
        GradeCode = 10
        GradeDescription = 11
        UnitOfMeasureCode = 12
        UnitOfMeasureDescription = 13
        Quantity = 14
        Rate = 15
        ChargeValue = 16
        Throughput = 17
        AccountingBranchCode = 18
        AccountingBranchDescription = 19
        PackrunChargeTypeCode = 20
        PackrunChargeTypeDescription = 21
    End Enum

#End Region ' Column Names Class 


End Class
