' Gives read-only access to the dbo.vw_PalletSupplierMarketers view. Callers fill a nested
' FilterArguments, whose properties record per-column filters under this view's table name.
' ListAsDataTable turns those filters into a WHERE string, then runs the fixed six-column SELECT
' through CreateCommand and ExecuteDataTable. Both calls use the system arguments and transaction
' captured by the constructor. FieldNames, its ToArray and ListAsDataTableColumnIndex all follow
' the same column order. GetPropertysFieldName maps member names to columns for filter
' expressions.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.Linq.Mapping
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.Serialization

Imports Torvovia.Interfaces
Imports Torvovia.Core


<DataContract()>
Public Class vw_PalletSupplierMarketers
	Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Declared as DBTransaction while the constructor takes DbTransaction; Visual Basic ignores
    ''' case, so both name the same type.
    ''' </summary>
    Private mdbTransaction As DBTransaction

    ''' <summary>
    ''' Keys every filter in FilterArguments, but the SQL text spells the view with its dbo schema
    ''' separately, so renaming the view means changing both.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletSupplierMarketers"

    ''' <summary>
    ''' Resolves the column a member filters on; each supported name maps to itself, and any other
    ''' name, for example Foo, raises NotSupportedException instead of yielding a guessed column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
			Case "PalletId"
				Return "PalletId"
			Case "PalletNumber"
				Return "PalletNumber"
			Case "SupplierId"
				Return "SupplierId"
			Case "MarketerId"
				Return "MarketerId"
			Case "DeletedDate"
				Return "DeletedDate"
			Case "ParentMarketerId"
				Return "ParentMarketerId"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString As String
        ' Essentially return the class name
        Return Me.GetType().Name
    End Function
    
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Each property files one filter under this view's table name and a column, passing the
    ''' optional arithOperator ("=" unless given) with the value, so PalletId("&gt;") = 100 requests
    ''' a greater-than comparison against 100.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <RadPropertyKey(vw_PalletSupplierMarketers.TABLE_NAME, "PalletId")> Public Property PalletId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list form writes under the same "PalletId" key and DbType.Int32 as the single-value
        ''' property, so both forms address one column filter.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_PalletSupplierMarketers.TABLE_NAME, "PalletNumber")> Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(vw_PalletSupplierMarketers.TABLE_NAME, "SupplierId")> Public Property SupplierId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_PalletSupplierMarketers.TABLE_NAME, "MarketerId")> Public Property MarketerId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "MarketerId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property MarketerIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_PalletSupplierMarketers.TABLE_NAME, "DeletedDate")> Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                ' Nothing here becomes Date's default value rather than a null reference, since
                ' Date is a value type.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on DeletedDate through SetDateRange instead of one operator and
        ''' value; the dates are passed in the order given, with no swap or check here.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        <RadPropertyKey(vw_PalletSupplierMarketers.TABLE_NAME, "ParentMarketerId")> Public Property ParentMarketerId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "ParentMarketerId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "ParentMarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ParentMarketerIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "ParentMarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class


    Public Class FieldNames

		Public Const PalletId       As String = "PalletId"
		Public Const PalletNumber       As String = "PalletNumber"
		Public Const SupplierId       As String = "SupplierId"
		Public Const MarketerId       As String = "MarketerId"
		Public Const DeletedDate       As String = "DeletedDate"
		Public Const ParentMarketerId       As String = "ParentMarketerId"

		''' <summary>
		''' Uses bare column names where ListAsDataTable qualifies each with the view name; both
		''' list the six columns in the order ToArray and ListAsDataTableColumnIndex expect.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT " & _
										   " PalletId, " & _
										   "PalletNumber, " & _
										   "SupplierId, " & _
										   "MarketerId, " & _
										   "DeletedDate, " & _
										   "ParentMarketerId " & _
										   "FROM dbo.vw_PalletSupplierMarketers"

        ''' <summary>
        ''' Builds a new array on each call in SELECT order, so index 0 is PalletId and index 5 is
        ''' ParentMarketerId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {
                    PalletId, 
                    PalletNumber, 
                    SupplierId, 
                    MarketerId, 
                    DeletedDate, 
                    ParentMarketerId 
                    } 
        End Function

    End Class
	
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Both stay empty, so this method adds no suffix and no ORDER BY of its own.
        Dim suffix = String.Empty
        Dim orderBy = String.Empty
        Dim sqlText As String = "SELECT " & _
                                " dbo.vw_PalletSupplierMarketers.PalletId, " & _
                                "dbo.vw_PalletSupplierMarketers.PalletNumber, " & _
                                "dbo.vw_PalletSupplierMarketers.SupplierId, " & _
                                "dbo.vw_PalletSupplierMarketers.MarketerId, " & _
                                "dbo.vw_PalletSupplierMarketers.DeletedDate, " & _
                                "dbo.vw_PalletSupplierMarketers.ParentMarketerId " & _
                                "FROM dbo.vw_PalletSupplierMarketers"
        Dim whereString As String
        ' Runs outside the Try, so a failure while building the WHERE string reaches the caller
        ' with its original exception type.
        whereString = CreateWhereFromArrayList(filterArgs)

        Try
            ' The DataTable is returned from inside Using, which still disposes the command once
            ' ExecuteDataTable has finished.
            Using selectCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlText, whereString, suffix, orderBy)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, selectCommand)
            End Using

        Catch ex As Exception
            ' Failures in creating or running the command reach the caller as a plain Exception
            ' carrying only the message text, so callers can't catch them by their original type.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Ordinals follow the SELECT list, so DeletedDate is 4; adding or reordering a column in
    ''' sqlText needs the same change here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
	
		PalletId
		PalletNumber
		SupplierId
		MarketerId
		DeletedDate
		ParentMarketerId
	End Enum
	
    ''' <summary>
    ''' Only stores the arguments every query on this instance uses; nothing is opened or checked
    ''' here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
