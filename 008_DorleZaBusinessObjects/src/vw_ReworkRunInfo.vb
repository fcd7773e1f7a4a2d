Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Reflection
Imports System.ComponentModel
Imports Torvovia.Core

''' <summary>
''' No member carries DataMember, so DataContractSerializer writes none of this class's state.
''' </summary>
<DataContract()>
Public Class vw_ReworkRunInfo
    ''' <summary>
    ''' These are set only by the constructor and reused by every query this instance runs.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' The view name is used as the FROM target and as the table key passed with every filter in
    ''' FilterArguments. Renaming the view means changing it here and in both select statements.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ReworkRunInfo"

    ''' <summary>
    ''' Maps a member to the view column it filters on, keyed on the member name. For the columns
    ''' without spaces the FieldNames constant equals the property name, so the constant serves as
    ''' the case value. Adding a column to the view needs a case here too.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case Is = vw_ReworkRunInfo.FieldNames.ReworkRunId
                Return FieldNames.ReworkRunId
            ' This is a literal rather than FieldNames.ReworkRun because that constant holds
            ' "Rework Run" with a space and would never equal a member name. The same holds for
            ' StartDateTime, EndDateTime and ReworkResult.
            Case Is = "ReworkRun"
                Return FieldNames.ReworkRun
            Case Is = "StartDateTime"
                Return FieldNames.StartDateTime
            Case Is = "EndDateTime"
                Return FieldNames.EndDateTime
            Case Is = vw_ReworkRunInfo.FieldNames.Batch
                Return FieldNames.Batch
            Case Is = vw_ReworkRunInfo.FieldNames.ReworkRunPackId
                Return FieldNames.ReworkRunPackId
            Case Is = vw_ReworkRunInfo.FieldNames.Pack
                Return FieldNames.Pack
            Case Is = vw_ReworkRunInfo.FieldNames.Product
                Return FieldNames.Product
            Case Is = "ReworkResult"
                Return FieldNames.ReworkResult
            Case Is = vw_ReworkRunInfo.FieldNames.ReworkResultId
                Return FieldNames.ReworkResultId
            Case Is = vw_ReworkRunInfo.FieldNames.PackId
                Return FieldNames.PackId
            Case Is = vw_ReworkRunInfo.FieldNames.Completed
                Return FieldNames.Completed
            Case Is = vw_ReworkRunInfo.FieldNames.Pallet
                Return FieldNames.Pallet
            Case Is = vw_ReworkRunInfo.FieldNames.CustomerGroupId
                Return FieldNames.CustomerGroupId
            Case Is = vw_ReworkRunInfo.FieldNames.CreatedDateTime
                Return FieldNames.CreatedDateTime

            ' A member not listed above cannot be used in a filter expression, and the call fails
            ' at run time rather than matching nothing.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Each property adds one filter on one view column, with arithOperator defaulting to "=". Each
    ''' ...Ids list setter filters the same column as its single-value property, so setting both
    ''' counts as two filters on that column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Properties "
        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_ReworkRunInfo", "ReworkRunId")>
        Public Property ReworkRunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ReworkRunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ReworkRunId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is write-only: it has no getter, so a list filter cannot be read back through this
        ''' property.
        ''' </summary>
        Public WriteOnly Property ReworkRunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ReworkRunId, DbType.Int32, value, arithOperator, "ReworkRunIds", "ReworkRunIds")
            End Set
        End Property

        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property ReworkRun(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ReworkRun, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ReworkRun, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property StartDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.StartDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        '''  Enable Range filter for field Start Date Time column, 
        '''  sets the 'from' date and the 'To' date parameters, for a date range.
        '''  When both dates are the same, a condition field = date is applied, i.e. equals that date.
        '''  When the dates are different a range condition is applied: field >= Date1 and field <= date2.
        '''  An exception will be thrown if more than 1 filter is specified.   
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' The from and to dates apply to the Start Date Time column only. Equal dates give an
            ' equality test, not a whole-day range.
            SetDateRange(TABLE_NAME, FieldNames.StartDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property EndDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.EndDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.EndDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        '''  Enable Range filter for field End Date Time column, 
        '''  sets the 'from' date and the 'To' date parameters, for a date range.
        '''  When both dates are the same, a condition field = date is applied, i.e. equals that date.
        '''  When the dates are different a range condition is applied: field >= Date1 and field <= date2.
        '''  An exception will be thrown if more than 1 filter is specified.   
        ''' </summary>
        Public Sub EndDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.EndDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property Batch(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Batch, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Batch, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property ReworkRunPackId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ReworkRunPackId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ReworkRunPackId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ReworkRunPackIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ReworkRunPackId, DbType.Int32, value, arithOperator, "ReworkRunPackIds", "ReworkRunPackIds")
            End Set
        End Property

        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property Pack(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Pack, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Pack, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Product, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Product, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property ReworkResult(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ReworkResult, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ReworkResult, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property ReworkResultId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ReworkResultId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ReworkResultId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ReworkResultIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ReworkResultId, DbType.Int32, value, arithOperator, "ReworkResultIds", "ReworkResultIds")
            End Set
        End Property

        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property Completed(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Completed, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Completed, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property Pallet(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Pallet, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Pallet, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property CustomerGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CustomerGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property CustomerGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
            End Set
        End Property

        ''' <summary>
        ''' Use Filter for  field column.
        ''' An exception will be thrown if more than 1 filter is specified.
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        '''  Enable Range filter for field Created Date Time column, 
        '''  sets the 'from' date and the 'To' date parameters, for a date range.
        '''  When both dates are the same, a condition field = date is applied, i.e. equals that date.
        '''  When the dates are different a range condition is applied: field >= Date1 and field <= date2.
        '''  An exception will be thrown if more than 1 filter is specified.   
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
#End Region

    End Class

    Public Class FieldNames
        Public Const ReworkRunId As String = "ReworkRunId"
        ''' <summary>
        ''' These values are the view's column names, some containing spaces, not member names. SQL
        ''' that uses them has to bracket them.
        ''' </summary>
        Public Const ReworkRun As String = "Rework Run"
        Public Const StartDateTime As String = "Start Date Time"
        Public Const EndDateTime As String = "End Date Time"
        Public Const Batch As String = "Batch"
        Public Const ReworkRunPackId As String = "ReworkRunPackId"
        Public Const Pack As String = "Pack"
        Public Const Product As String = "Product"
        Public Const ReworkResult As String = "Rework Result"
        Public Const ReworkResultId As String = "ReworkResultId"
        Public Const PackId As String = "PackId"
        Public Const Completed As String = "Completed"
        Public Const Pallet As String = "Pallet"
        Public Const CustomerGroupId As String = "CustomerGroupId"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const OpenRecordSelect As String = "SELECT  ReworkRunId, [Rework Run], [Start Date Time], [End Date Time], Batch, ReworkRunPackId, Pack, Product, [Rework Result], ReworkResultId, PackId, Completed, Pallet, CustomerGroupId, CreatedDateTime FROM dbo.vw_ReworkRunInfo"

        ''' <summary>
        ''' This returns the names in view column order, the same order as
        ''' ListAsDataTableColumnIndex. It builds a new array on each call.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {ReworkRunId, FieldNames.ReworkRun, StartDateTime, EndDateTime, FieldNames.Batch, ReworkRunPackId, FieldNames.Pack, FieldNames.Product, FieldNames.ReworkResult, ReworkResultId, PackId, Completed, FieldNames.Pallet, CustomerGroupId, CreatedDateTime}
        End Function
    End Class

    ''' <summary>
    ''' These positions follow FieldNames.ToArray and the select list in ListAsDataTable, so they
    ''' can be used as column indexes into the returned table. For example, ReworkResult is 8, the
    ''' ninth column, "Rework Result". Reordering one of the three without the others makes an index
    ''' read the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ReworkRunId
        ReworkRun
        StartDateTime
        EndDateTime
        Batch
        ReworkRunPackId
        Pack
        Product
        ReworkResult
        ReworkResultId
        PackId
        Completed
        Pallet
        CustomerGroupId
        CreatedDateTime
    End Enum

    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim selStatement As String = ""
        ' orderBy and groupBy stay empty, so the query has no ORDER BY, and SQL Server then
        ' returns rows in no guaranteed order.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        ' Column names with spaces must stay in square brackets here. The select order must stay
        ' in step with ListAsDataTableColumnIndex.
        selStatement = "SELECT  dbo.vw_ReworkRunInfo.ReworkRunId, dbo.vw_ReworkRunInfo.[Rework Run], dbo.vw_ReworkRunInfo.[Start Date Time], dbo.vw_ReworkRunInfo.[End Date Time], " &
                        "dbo.vw_ReworkRunInfo.Batch, dbo.vw_ReworkRunInfo.ReworkRunPackId, dbo.vw_ReworkRunInfo.Pack, " &
                        "dbo.vw_ReworkRunInfo.Product, dbo.vw_ReworkRunInfo.[Rework Result], dbo.vw_ReworkRunInfo.ReworkResultId, " &
                        "dbo.vw_ReworkRunInfo.PackId, dbo.vw_ReworkRunInfo.Completed, dbo.vw_ReworkRunInfo.Pallet, dbo.vw_ReworkRunInfo.CustomerGroupId, " &
                        "dbo.vw_ReworkRunInfo.CreatedDateTime " &
                        "FROM dbo.vw_ReworkRunInfo"

        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
        Try
            Dim table As DataTable
            ' Using disposes the command once the table is filled, and also when ExecuteDataTable
            ' throws. The returned DataTable does not depend on the command. mSysArgs and
            ' mdbTransaction are passed through unchanged.
            Using command As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selStatement, whereClause, orderBy, groupBy)
                table = ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
            Return table
        Catch ex As Exception
            ' Only the message text survives. The original exception type, inner exception and
            ' stack trace are not carried into the new exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Neither argument is checked here. Whatever is passed, including Nothing, is stored and used
    ''' for every later query.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
