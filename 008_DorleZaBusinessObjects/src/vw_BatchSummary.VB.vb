' Reads rows of the dbo.vw_BatchSummary view into a DataTable, narrowed by criteria collected in
' the nested FilterArguments class. A caller builds an instance with system arguments and a
' transaction, fills a FilterArguments through its properties, and calls ListAsDataTable, which
' turns the filter into WHERE text, builds a command and executes it. The same ISystemArguments
' and transaction objects are passed on each call, so the query runs in whatever transaction the
' instance was given. FieldNames, GetPropertysFieldName and ListAsDataTableColumnIndex all
' describe the same 17 view columns in the same order, and they must change together when the view
' changes.
Imports System.Reflection
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data
Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()>
Public Class vw_BatchSummary

    ''' <summary>
    ''' Set only in the constructor and passed unchanged to both CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed to command creation and execution alongside mSysArgs, so the query joins the caller's
    ''' transaction rather than owning one.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

#Region " GetLookupText "
#End Region

#Region " Constants and variables "

    ''' <summary>
    ''' Used as the first key in every SetFilter, SetDateRange and GetFilterValue call below and in
    ''' the RadPropertyKey attribute, so renaming it changes every filter key at once.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_BatchSummary"

#End Region

#Region " Public shared functions "

    ''' <summary>
    ''' Maps a member's name to the view column it filters on, for building filter expressions from
    ''' property references. For example, a member named "PaymentRunId" yields "PaymentRunID",
    ''' because the view spells that column with a capital D.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "BatchId"
                Return FieldNames.BatchId
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "PlantingId"
                Return FieldNames.PlantingId
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "PaymentRunId"
                Return FieldNames.PaymentRunId
            Case "PaymentRunNumber"
                Return FieldNames.PaymentRunNumber
            Case "PaymentRunStatusId"
                Return FieldNames.PaymentRunStatusId
            Case "PaymentRunStatusDescription"
                Return FieldNames.PaymentRunStatusDescription
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "ProduceCode"
                Return FieldNames.ProduceCode
            Case Else
                ' Any member not listed, including ones added to the class later, ends here, so
                ' each new view column needs its own case above.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region " Public functions "

    ''' <summary>
    ''' Returns the runtime type's name, so a derived class would report its own name rather than
    ''' vw_BatchSummary.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the fixed SELECT over the view, derives WHERE text from filterArgs, and returns the
    ''' executed result as a DataTable. This method supplies no ORDER BY or limit text of its own:
    ''' both strings are passed on empty.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim dt As DataTable
        Dim sqlQuery As String
        Dim sqlOrderBy As String = String.Empty
        Dim sqlLimit As String = String.Empty

        ' Column order here matches ListAsDataTableColumnIndex, so a caller reading
        ' dt.Columns(ListAsDataTableColumnIndex.HarvestDate) gets position 10, the eleventh
        ' column, HarvestDate.
        sqlQuery = "SELECT " _
            & " dbo.vw_BatchSummary.VarietyId, " _
            & "dbo.vw_BatchSummary.VarietyCode, " _
            & "dbo.vw_BatchSummary.BatchId, " _
            & "dbo.vw_BatchSummary.BatchCode, " _
            & "dbo.vw_BatchSummary.PlantingId, " _
            & "dbo.vw_BatchSummary.PlantingCode, " _
            & "dbo.vw_BatchSummary.SupplierModuleId, " _
            & "dbo.vw_BatchSummary.SupplierModuleCode, " _
            & "dbo.vw_BatchSummary.SupplierId, " _
            & "dbo.vw_BatchSummary.SupplierCode, " _
            & "dbo.vw_BatchSummary.HarvestDate, " _
            & "dbo.vw_BatchSummary.PaymentRunID, " _
            & "dbo.vw_BatchSummary.PaymentRunNumber, " _
            & "dbo.vw_BatchSummary.PaymentRunStatusID, " _
            & "dbo.vw_BatchSummary.PaymentRunStatusDescription, " _
            & "dbo.vw_BatchSummary.ProduceId, " _
            & "dbo.vw_BatchSummary.ProduceCode " _
            & "FROM dbo.vw_BatchSummary"

        ' Built before the Try block, so an exception while producing the WHERE text reaches the
        ' caller unwrapped, unlike failures during command creation or execution.
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The filter arguments go to CreateCommand as well as the WHERE text, so values set on
            ' FilterArguments travel with the command being built.
            Using cmd As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlQuery, sqlWhere, sqlOrderBy, sqlLimit)
                ' The command is disposed when the Using block ends, but the DataTable it filled
                ' is kept and returned afterwards.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Rethrows as a plain Exception carrying only the message, so the original exception
            ' type, stack trace and inner exception do not reach the caller.
            Throw New Exception(ex.Message())
        End Try

    End Function

    ''' <summary>
    ''' Both arguments are stored as given, without checks; every later query uses them.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region " Public classes "

    ''' <summary>
    ''' Each property setter records one criterion with SetFilter, keyed by TABLE_NAME and the view
    ''' column, with a DbType and an operator. The optional arithOperator (default "=") is sent with
    ''' the value on set and ignored on get, so a caller can write filter.BatchId("&gt;=") = 100.
    ''' </summary>
    Public Class FilterArguments

        Inherits Torvovia.Core.BaseFilterArguments

#Region " Field properties "

        ''' <summary>
        ''' These two attributes appear on VarietyId only; the other properties carry none.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "VarietyId")>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only: sends the whole list to a SetFilter overload under the same "VarietyId"
        ''' column key as the single-value property, plus two extra name arguments.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Code properties send DbType.String, so their values are typed as text criteria rather
        ''' than numbers.
        ''' </summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BatchId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Shares the "BatchId" column key with the single BatchId property, and adds "BatchIds" as
        ''' its extra name arguments.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        Public Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BatchCode")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BatchCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        Public Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingCode")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PlantingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SupplierModuleIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters with DbType.DateTime, so a time part in the value is kept.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate")
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Passes both bounds to SetDateRange on the HarvestDate column; no order check between
        ''' fromDate and toDate is made here.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The key is "PaymentRunID", matching the view's spelling rather than the property name;
        ''' getter and setter use the identical string.
        ''' </summary>
        Public Property PaymentRunId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentRunID")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PaymentRunID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Uses the same "PaymentRunID" key spelling as the single-value property, so list and
        ''' single filters target one column.
        ''' </summary>
        Public WriteOnly Property PaymentRunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentRunID", DbType.Int32, value, arithOperator, "PaymentRunIds", "PaymentRunIds")
            End Set
        End Property

        Public Property PaymentRunNumber(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentRunNumber")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PaymentRunNumber", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like PaymentRunId, the key ends in "ID" to match the column name in the SELECT list and
        ''' FieldNames.
        ''' </summary>
        Public Property PaymentRunStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentRunStatusID")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PaymentRunStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PaymentRunStatusIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentRunStatusID", DbType.Int32, value, arithOperator, "PaymentRunStatusIds", "PaymentRunStatusIds")
            End Set
        End Property

        ''' <summary>
        ''' A text filter on the status description, separate from the numeric PaymentRunStatusId
        ''' filter on the same run status.
        ''' </summary>
        Public Property PaymentRunStatusDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentRunStatusDescription")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PaymentRunStatusDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The last list filter; ProduceId values go under the "ProduceId" key with "ProduceIds" as
        ''' the extra names.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode")
            End Get
            Set(value As String)
                ' Like the other code properties, stores the text with the given operator, "="
                ' unless the caller passes another.
                SetFilter(TABLE_NAME, "ProduceCode", DbType.String, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Column names exactly as the view spells them; PaymentRunId and PaymentRunStatusId hold
    ''' values ending in "ID", which GetPropertysFieldName returns for those members.
    ''' </summary>
    Public Class FieldNames
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const BatchId As String = "BatchId"
        Public Const BatchCode As String = "BatchCode"
        Public Const PlantingId As String = "PlantingId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PaymentRunId As String = "PaymentRunID"
        Public Const PaymentRunNumber As String = "PaymentRunNumber"
        Public Const PaymentRunStatusId As String = "PaymentRunStatusID"
        Public Const PaymentRunStatusDescription As String = "PaymentRunStatusDescription"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"

        ''' <summary>
        ''' Lists the same 17 columns in the same order as ListAsDataTable's query, but unqualified
        ''' by the view name; nothing in this class uses it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
            & " VarietyId, " _
            & "VarietyCode, " _
            & "BatchId, " _
            & "BatchCode, " _
            & "PlantingId, " _
            & "PlantingCode, " _
            & "SupplierModuleId, " _
            & "SupplierModuleCode, " _
            & "SupplierId, " _
            & "SupplierCode, " _
            & "HarvestDate, " _
            & "PaymentRunID, " _
            & "PaymentRunNumber, " _
            & "PaymentRunStatusID, " _
            & "PaymentRunStatusDescription, " _
            & "ProduceId, " _
            & "ProduceCode " _
            & "FROM dbo.vw_BatchSummary"

        ''' <summary>
        ''' Returns a new array of the 17 column names on each call, in SELECT order, so element i
        ''' names the column at ListAsDataTableColumnIndex position i.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {VarietyId, VarietyCode, BatchId, BatchCode, PlantingId, PlantingCode, SupplierModuleId, SupplierModuleCode, SupplierId, SupplierCode, HarvestDate, PaymentRunId, PaymentRunNumber, PaymentRunStatusId, PaymentRunStatusDescription, ProduceId, ProduceCode}
        End Function
    End Class

    ''' <summary>
    ''' Values run from 0 (VarietyId) to 16 (ProduceCode), in the order of ListAsDataTable's SELECT
    ''' list; reordering either the enum or the query makes index reads return the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        VarietyId
        VarietyCode
        BatchId
        BatchCode
        PlantingId
        PlantingCode
        SupplierModuleId
        SupplierModuleCode
        SupplierId
        SupplierCode
        HarvestDate
        PaymentRunId
        PaymentRunNumber
        PaymentRunStatusId
        PaymentRunStatusDescription
        ProduceId
        ProduceCode
    End Enum

#End Region

End Class
