' Reads rows from the database view dbo.vw_SupplierHarvestEvents into a DataTable, narrowed by the
' nested FilterArguments class. A caller sets filter properties, and each forwards a column name,
' a DbType, the value and a comparison operator to the base filter class. The caller then passes
' that object to ListAsDataTable. ListAsDataTable builds a fixed eleven-column SELECT, derives a
' WHERE fragment from the same filter, and runs it with the system arguments and transaction given
' to the constructor. FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName each
' restate the same eleven column names, so they must change together with the SELECT text.
#Region " Imports "

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Data.Common

#End Region

''' <summary>
''' Holds no row values of its own; an instance is only a query runner bound to one set of system
''' arguments and one transaction.
''' </summary>
<DataContract()> Public Class vw_SupplierHarvestEvents

#Region " Class Members "

    ''' <summary>
    ''' Filter properties pass this constant as the table key, but the SQL in ListAsDataTable and
    ''' OpenRecordSelect writes the view name out again with the dbo schema. Renaming the view
    ''' therefore means editing every one of these places.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_SupplierHarvestEvents"

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

#End Region


#Region " Constructors "

    ''' <summary>
    ''' Both arguments are stored as given and reused unchanged on every ListAsDataTable call, so
    ''' all queries from one instance run against the same transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments,
                   ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Each property takes the comparison operator as an optional index argument, defaulting to
    ''' "=". A caller writes, for example, args.SupplierId("&gt;") = 5 to store the value 5 with the
    ''' operator "&gt;" for column SupplierId.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
#Region " Members "

        ''' <summary>
        ''' Unlike the other getters in this class, this one passes an extra 0 to GetFilterValue.
        ''' </summary>
        <RadPropertyKey("vw_SupplierHarvestEvents", "SupplierId")>
        <ComponentModel.DisplayName("False")>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_SupplierHarvestEvents.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This property is write-only and targets the same SupplierId column as the single-value
        ''' property. It passes the whole list plus the plural name twice as extra arguments to the
        ''' list overload of SetFilter.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property


        ''' <summary>
        ''' The string filters in this class declare the parameter as DbType.AnsiString, not
        ''' DbType.String.
        ''' </summary>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_SupplierHarvestEvents.TABLE_NAME, "SupplierDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property HarvestEventId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_SupplierHarvestEvents.TABLE_NAME, "HarvestEventId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "HarvestEventId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HarvestEventIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "HarvestEventId", DbType.Int32, value, arithOperator, "HarvestEventIds", "HarvestEventIds")
            End Set
        End Property


        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_SupplierHarvestEvents.TABLE_NAME, "PlantingId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property


        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_SupplierHarvestEvents.TABLE_NAME, "PlantingCode")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_SupplierHarvestEvents.TABLE_NAME, "SupplierModuleId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property


        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_SupplierHarvestEvents.TABLE_NAME, "SupplierModuleDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Sets one DateTime comparison on DeletedDate; DeletedDateRangeSet below is the two-bound
        ''' alternative for the same column.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_SupplierHarvestEvents.TABLE_NAME, "DeletedDate")
            End Get
            Set(ByVal value As DateTime)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hands both bounds to the base SetDateRange for DeletedDate in a single call, instead of
        ''' two SetFilter calls with separate operators.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_SupplierHarvestEvents.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_SupplierHarvestEvents.TABLE_NAME, "VarietyId")
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property


        Public Property Season(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_SupplierHarvestEvents.TABLE_NAME, "Season")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "Season", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property EndDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_SupplierHarvestEvents.TABLE_NAME, "EndDate")
            End Get
            Set(ByVal value As DateTime)
                SetFilter(vw_SupplierHarvestEvents.TABLE_NAME, "EndDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Works the same way as DeletedDateRangeSet, but on the EndDate column.
        ''' </summary>
        Public Sub EndDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_SupplierHarvestEvents.TABLE_NAME, "EndDate", fromDate, toDate)
        End Sub


#End Region

    End Class

#End Region

#Region " Fields Names "

    ''' <summary>
    ''' Column-name constants matching the property names one for one, so GetPropertysFieldName can
    ''' map a member name straight onto its column.
    ''' </summary>
    Public Class FieldNames
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const HarvestEventId As String = "HarvestEventId"
        Public Const PlantingId As String = "PlantingId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const VarietyId As String = "VarietyId"
        Public Const Season As String = "Season"
        Public Const EndDate As String = "EndDate"
        ''' <summary>
        ''' Lists the same columns in the same order as ListAsDataTable, but unqualified and with no
        ''' WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplierId, SupplierDescription, HarvestEventId, PlantingId, PlantingCode, SupplierModuleId, SupplierModuleDescription, DeletedDate, VarietyId, Season, EndDate FROM dbo.vw_SupplierHarvestEvents"

        ''' <summary>
        ''' Order matches ListAsDataTableColumnIndex, so ToArray()(9) is "Season", the same column
        ''' as index 9 of the DataTable.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {SupplierId, SupplierDescription, HarvestEventId, PlantingId, PlantingCode, SupplierModuleId, SupplierModuleDescription, DeletedDate, VarietyId, Season, EndDate}
        End Function

    End Class

#End Region

#Region " Enums "
    ''' <summary>
    ''' Positions of the columns in the DataTable from ListAsDataTable, in SELECT order. For
    ''' example, row(ListAsDataTableColumnIndex.Season) reads the tenth column. Reordering the
    ''' SELECT without renumbering here makes such lookups return the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        SupplierId = 0
        SupplierDescription = 1
        HarvestEventId = 2
        PlantingId = 3
        PlantingCode = 4
        SupplierModuleId = 5
        SupplierModuleDescription = 6
        DeletedDate = 7
        VarietyId = 8
        Season = 9
        EndDate = 10
    End Enum

#End Region

    ''' <summary>
    ''' Translates a reflected member into its column name. Because each constant equals its member
    ''' name, a member named "PlantingCode" returns "PlantingCode".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "HarvestEventId"
                Return FieldNames.HarvestEventId
            Case "PlantingId"
                Return FieldNames.PlantingId
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId
            Case "SupplierModuleDescription"
                Return FieldNames.SupplierModuleDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "Season"
                Return FieldNames.Season
            Case "EndDate"
                Return FieldNames.EndDate
            Case Else
                ' Any member outside the eleven listed names, for example one named "Foo", fails
                ' here rather than producing a column name.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports the runtime type name, so a derived class would print its own name and not
    ''' TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the fixed SELECT and derives the WHERE text from filterArgs. It then gives both
    ''' strings, plus filterArgs itself, to CreateCommand and returns whatever ExecuteDataTable
    ''' produces.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim whereStr As String
        ' Ordering and grouping are never applied here; both are always passed to CreateCommand as
        ' empty strings.
        Dim orderByStr As String = String.Empty
        Dim groupByStr As String = String.Empty
        Dim result As DataTable
        Dim sqlCommandStr As String
        sqlCommandStr = "SELECT " & _
            " dbo.vw_SupplierHarvestEvents.SupplierId" & _
            ", dbo.vw_SupplierHarvestEvents.SupplierDescription" & _
            ", dbo.vw_SupplierHarvestEvents.HarvestEventId" & _
            ", dbo.vw_SupplierHarvestEvents.PlantingId" & _
            ", dbo.vw_SupplierHarvestEvents.PlantingCode" & _
            ", dbo.vw_SupplierHarvestEvents.SupplierModuleId" & _
            ", dbo.vw_SupplierHarvestEvents.SupplierModuleDescription" & _
            ", dbo.vw_SupplierHarvestEvents.DeletedDate" & _
            ", dbo.vw_SupplierHarvestEvents.VarietyId" & _
            ", dbo.vw_SupplierHarvestEvents.Season" & _
            ", dbo.vw_SupplierHarvestEvents.EndDate" & _
            " FROM dbo.vw_SupplierHarvestEvents"
        ' This call sits outside the Try, so an exception raised while building the WHERE text
        ' reaches the caller with its original type.
        whereStr = CreateWhereFromArrayList(filterArgs)
        Try
            ' The command is disposed as soon as the Using block ends; the DataTable already
            ' filled is returned afterwards.
            Using dCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs,
                                                                  mdbTransaction,
                                                                  filterArgs,
                                                                  sqlCommandStr,
                                                                  whereStr,
                                                                  orderByStr,
                                                                  groupByStr)
                result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs,
                                                          mdbTransaction,
                                                          dCmd)
            End Using
            Return result
        Catch ex As Exception
            ' Failures from command creation or execution reach the caller as a plain Exception
            ' carrying only the message. The original type, inner exception and stack trace are
            ' not kept, so callers can only catch Exception.
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
