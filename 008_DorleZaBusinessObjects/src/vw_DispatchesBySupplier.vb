' Lists rows of the dbo.vw_DispatchesBySupplier view, filtered by conditions the caller records. A
' caller sets properties on a FilterArguments instance, each of which records a condition for one
' view column, and passes it to ListAsDataTable. ListAsDataTable has the core data helper build a
' WHERE string from those conditions, runs a fixed SELECT of the five view columns and returns the
' rows as a DataTable. The system arguments and transaction given to the constructor are stored
' once and passed to every data call. FieldNames supplies the column spellings shared by the
' filter properties, the member-name mapping and ToArray, and ListAsDataTableColumnIndex follows
' the SELECT's column order.
#Region "Imports..."
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Reflection

#End Region

<DataContract()> _
Public Class vw_DispatchesBySupplier
#Region "Private Variables..."
    ''' <summary>
    ''' Set only by the constructor and handed unchanged to CreateCommand and ExecuteDataTable on
    ''' each listing.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction
#End Region

#Region " Public Constants..."
    Public Const TABLE_NAME As String = "vw_DispatchesBySupplier"

#End Region


#Region " PropertysFieldName "
    ''' <summary>
    ''' Maps a member name to its view column, so DespatchId becomes "DespatchID" and OrderTypeId
    ''' becomes "OrderTypeID". Any other name, such as TableName, throws NotSupportedException
    ''' rather than returning a value.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim al As String
        Select Case m.Name
            Case "SupplierId" : al = FieldNames.SupplierId
            Case "DespatchId" : al = FieldNames.DespatchId
            Case "DespatchRef" : al = FieldNames.DespatchRef
            Case "DespatchDate" : al = FieldNames.DespatchDate
            Case "OrderTypeId" : al = FieldNames.OrderTypeId
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return al
    End Function

#End Region

#Region " ToString "

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
#End Region

#Region " TableName "
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region "ListAsDataTable..."

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlWhere As String
        Dim sqlOrderBy As String = String.Empty
        Dim sqlGroupBy As String = String.Empty
        ' Columns come back in the order SupplierId, DespatchID, DespatchRef, DespatchDate,
        ' OrderTypeID, which is the order ListAsDataTableColumnIndex numbers from 0 to 4. GROUP BY
        ' and ORDER BY stay empty, so the rows come back in no requested order.
        Const sqlSelect As String = "SELECT  dbo.vw_DispatchesBySupplier.SupplierId, dbo.vw_DispatchesBySupplier.DespatchID, dbo.vw_DispatchesBySupplier.DespatchRef, dbo.vw_DispatchesBySupplier.DespatchDate, dbo.vw_DispatchesBySupplier.OrderTypeID FROM dbo.vw_DispatchesBySupplier" 'open record select
        Dim dt As DataTable
        ' The WHERE string is built outside the Try, so an exception raised here reaches the
        ' caller with its own type.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' Using disposes the command once ExecuteDataTable returns or throws.
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sqlGroupBy, sqlOrderBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
            Return dt
        Catch ex As Exception
            ' Only the message is carried into a plain Exception, so callers lose the original
            ' exception type and stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function
#End Region

#Region " New/Dispose "
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub
#End Region

#Region "FilterArguments..."
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Analytical..."
        ''' <summary>
        ''' This getter passes 0 as the third argument, where the DespatchId and OrderTypeId getters
        ''' pass Int32.MinValue.
        ''' </summary>
        <System.ComponentModel.DisplayName("False"), RadPropertyKey("vw_DispatchesBySupplier", "SupplierId")> _
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only: a list of ids is passed to SetFilter together with the operator and the
        ''' property name given twice, and there is no getter to read the list back.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_DispatchesBySupplier.TABLE_NAME, vw_DispatchesBySupplier.FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property


        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DespatchId, Int32.MinValue)
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_DispatchesBySupplier.TABLE_NAME, vw_DispatchesBySupplier.FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property


        ''' <summary>
        ''' The filter is registered as DbType.String and uses the same operator argument as the
        ''' numeric keys.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DespatchRef, String.Empty)
            End Get
            Set(ByVal value As System.String)
                SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DespatchDate, DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DespatchDate range in one SetDateRange call, rather than through two
        ''' DespatchDate assignments with separate operators.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
        End Sub

        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.OrderTypeId, Int32.MinValue)
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(vw_DispatchesBySupplier.TABLE_NAME, vw_DispatchesBySupplier.FieldNames.OrderTypeId, DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
            End Set
        End Property


#End Region

    End Class
#End Region

#Region "FieldNames..."

''' <summary>
''' The constants hold the database column spellings, and these differ in case from the property
''' names for DespatchID and OrderTypeID.
''' </summary>
Public Class FieldNames

        Public Const SupplierId As String = "SupplierId"
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const OrderTypeId As String = "OrderTypeID"
        ''' <summary>
        ''' Lists the same five columns as the SELECT in ListAsDataTable, but without the
        ''' dbo.vw_DispatchesBySupplier prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplierId, DespatchID, DespatchRef, DespatchDate, OrderTypeID FROM dbo.vw_DispatchesBySupplier"


        ''' <summary>
        ''' Returns the names in the SELECT's column order, so position i matches
        ''' ListAsDataTableColumnIndex value i.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {SupplierId, DespatchId, DespatchRef, DespatchDate, OrderTypeId}
        End Function

    End Class
#End Region

#Region "ListAsDataTableColumnIndex..."
''' <summary>
''' The values run from 0 to 4 in SELECT order, so DespatchDate = 3 names the fourth column of the
''' table ListAsDataTable returns.
''' </summary>
Public Enum ListAsDataTableColumnIndex
        SupplierId
        DespatchId
        DespatchRef
        DespatchDate
        OrderTypeId
    End Enum
#End Region

End Class
