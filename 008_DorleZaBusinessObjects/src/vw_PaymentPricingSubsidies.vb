' Reads rows of the database view dbo.vw_PaymentPricingSubsidies into a DataTable, and defines the
' filter, column-name and column-index helpers that go with it. The nested FilterArguments class
' records each filter through SetFilter, keyed by TABLE_NAME plus a column name, a DbType and an
' operator. ListAsDataTable takes IFilterArguments and turns them into a WHERE clause with
' CreateWhereFromArrayList. It runs the query using the system arguments and transaction given to
' the constructor, so an instance needs both before that call. GetPropertysFieldName, FieldNames
' and ListAsDataTableColumnIndex each repeat the same 24 column names in the same order, so a
' column added or renamed in the view has to be changed in every one of them.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Reflection
Imports System.ComponentModel
Imports System.Runtime.Serialization


''' <summary>
''' Data-contract type for the view; it holds no row values itself, only the query method, the
''' constants and the nested helper types.
''' </summary>
<DataContract>
Public Class vw_PaymentPricingSubsidies

    ''' <summary>
    ''' Shared key that ties everything together: it is the first argument of every SetFilter,
    ''' GetFilterValue and SetDateRange call below, the key in the RadPropertyKey attribute, and the
    ''' value returned by the TableName property.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PaymentPricingSubsidies"

#Region "Class Methods"

    ''' <summary>
    ''' Maps a member to its column name for filter expressions; every supported name maps to
    ''' itself, e.g. a MemberInfo named "SupplierId" returns "SupplierId". Only the 24 singular
    ''' column names are listed, so a member named "SupplierIds", "TableName" or anything else falls
    ''' through to Case Else and raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Select Case m.Name
            Case "PaymentAccountId"
                Return "PaymentAccountId"
            Case "SupplierId"
                Return "SupplierId"
            Case "SupplierModuleId"
                Return "SupplierModuleId"
            Case "PlantingId"
                Return "PlantingId"
            Case "SalesTotal"
                Return "SalesTotal"
            Case "PlantingCode"
                Return "PlantingCode"
            Case "SupplierModuleCode"
                Return "SupplierModuleCode"
            Case "SupplierModuleDescription"
                Return "SupplierModuleDescription"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "SubVarietyId"
                Return "SubVarietyId"
            Case "SubVarietyCode"
                Return "SubVarietyCode"
            Case "SubVarietyDescription"
                Return "SubVarietyDescription"
            Case "VarietyId"
                Return "VarietyId"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "ProduceId"
                Return "ProduceId"
            Case "ProduceCode"
                Return "ProduceCode"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "TotalSubsidies"
                Return "TotalSubsidies"
            Case "PlantingSeasonId"
                Return "PlantingSeasonId"
            Case "PaymentGroupId"
                Return "PaymentGroupId"
            Case "ReceiptedDate"
                Return "ReceiptedDate"
            Case "SubsidyId"
                Return "SubsidyId"
            ' Any name not listed above lands here, and the exception message quotes the member
            ' name that failed.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Uses the runtime type, so it returns "vw_PaymentPricingSubsidies" for this class but a
    ''' derived class's own name if the class is inherited; no row data is included.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Me.GetType.Name

    End Function

    ''' <summary>
    ''' Instance accessor for the shared TABLE_NAME constant, giving the same value on every
    ''' instance.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Collects filter criteria for the view. Each column property's getter reads back the stored
    ''' value through GetFilterValue, and its setter stores a filter through SetFilter. The
    ''' arithOperator parameter defaults to "=" and is used only by setters; a getter ignores it, so
    ''' reading SalesTotal("&gt;") reads the same stored SalesTotal value as SalesTotal("=").
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Optional Fields"


        ''' <summary>
        ''' Only PaymentAccountId carries these attributes; the RadPropertyKey pairs TABLE_NAME with
        ''' the same column name that the getter and setter use.
        ''' </summary>
        <DisplayName("False"), RadPropertyKey(TABLE_NAME, "PaymentAccountId")>
        Public Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The third argument is the fallback handed to GetFilterValue: 0 for integer
                ' columns, 0D for decimal columns, "" for string columns and DateTime.MinValue for
                ' the date column.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PaymentAccountId", 0)
            End Get
            Set(value As Integer)

                ' Integer id columns are declared as DbType.Int32, so the value is typed as a
                ' 32-bit integer parameter.
                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)

            End Set
        End Property


        ''' <summary>
        ''' List form of the id filter: it targets the same column key "PaymentAccountId" as the
        ''' singular property, adds two extra name arguments to SetFilter, and has no getter. The
        ''' same pattern repeats for every other *Ids property below.
        ''' </summary>
        Public WriteOnly Property PaymentAccountIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))

                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")

            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)

            End Set
        End Property


        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))

                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")

            End Set
        End Property

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)

            End Set
        End Property


        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))

                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")

            End Set
        End Property

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)

            End Set
        End Property


        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))

                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")

            End Set
        End Property

        ''' <summary>
        ''' Money totals use DbType.Decimal, so a value such as 1250.75D is passed without the
        ''' rounding a floating-point type could introduce.
        ''' </summary>
        Public Property SalesTotal(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "SalesTotal", 0D)
            End Get
            Set(value As Decimal)

                SetFilter(TABLE_NAME, "SalesTotal", DbType.Decimal, value, arithOperator)

            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(value As String)

                ' Code and description columns are passed as DbType.AnsiString, the non-Unicode
                ' string type; the same applies to every other string filter in this class.
                SetFilter(TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SubVarietyId", 0)
            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator)

            End Set
        End Property


        Public WriteOnly Property SubVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))

                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")

            End Set
        End Property

        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", "")
            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)

            End Set
        End Property


        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))

                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")

            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)

            End Set
        End Property


        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))

                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")

            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Same Decimal handling as SalesTotal; there is no list form for either decimal column or
        ''' for any string column.
        ''' </summary>
        Public Property TotalSubsidies(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "TotalSubsidies", 0D)
            End Get
            Set(value As Decimal)

                SetFilter(TABLE_NAME, "TotalSubsidies", DbType.Decimal, value, arithOperator)

            End Set
        End Property

        Public Property PlantingSeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PlantingSeasonId", 0)
            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "PlantingSeasonId", DbType.Int32, value, arithOperator)

            End Set
        End Property


        Public WriteOnly Property PlantingSeasonIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))

                SetFilter(TABLE_NAME, "PlantingSeasonId", DbType.Int32, value, arithOperator, "PlantingSeasonIds", "PlantingSeasonIds")

            End Set
        End Property

        Public Property PaymentGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PaymentGroupId", 0)
            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "PaymentGroupId", DbType.Int32, value, arithOperator)

            End Set
        End Property


        Public WriteOnly Property PaymentGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))

                SetFilter(TABLE_NAME, "PaymentGroupId", DbType.Int32, value, arithOperator, "PaymentGroupIds", "PaymentGroupIds")

            End Set
        End Property

        ''' <summary>
        ''' Setting this filter stores one date compared with the chosen operator, e.g.
        ''' ReceiptedDate("&gt;=") = someDate. The getter's fallback is DateTime.MinValue.
        ''' </summary>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "ReceiptedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)

                ' Passed as DbType.DateTime, so the time-of-day part of the value is kept.
                SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Records both bounds for the ReceiptedDate column in one call to SetDateRange;
        ''' ReceiptedDate is the only column here with a range helper.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)

            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)

        End Sub

        ''' <summary>
        ''' SubsidyId follows the same singular and list pattern as the other id columns.
        ''' </summary>
        Public Property SubsidyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SubsidyId", 0)
            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, "SubsidyId", DbType.Int32, value, arithOperator)

            End Set
        End Property


        Public WriteOnly Property SubsidyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))

                SetFilter(TABLE_NAME, "SubsidyId", DbType.Int32, value, arithOperator, "SubsidyIds", "SubsidyIds")

            End Set
        End Property


#End Region

    End Class

    ''' <summary>
    ''' Stores the system arguments and transaction that ListAsDataTable later passes to both
    ''' CreateCommand and ExecuteDataTable, so both must be supplied when the instance is created.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub
#End Region

#Region "ListAsDataTable"
    ''' <summary>
    ''' Set only by the constructor and read only by ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Paired with mSysArgs on every call so that command creation and execution use the same
    ''' transaction.
    ''' </summary>
    Private mdbTransaction As DbTransaction


    ''' <summary>
    ''' Builds the WHERE text from the filter arguments, creates a command from the select, where,
    ''' order-by and extra parts, runs it, and returns the filled DataTable. The order-by and extra
    ''' parts stay empty strings, so no ordering is requested.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sqlSelect As String = String.Empty
        Dim sqlWhere As String = String.Empty
        Dim sqlOrderby As String = String.Empty
        Dim sqlExtra As String = String.Empty

        sqlSelect = "SELECT  dbo.vw_PaymentPricingSubsidies.PaymentAccountId, dbo.vw_PaymentPricingSubsidies.SupplierId, dbo.vw_PaymentPricingSubsidies.SupplierModuleId, dbo.vw_PaymentPricingSubsidies.PlantingId, dbo.vw_PaymentPricingSubsidies.SalesTotal, dbo.vw_PaymentPricingSubsidies.PlantingCode, dbo.vw_PaymentPricingSubsidies.SupplierModuleCode, dbo.vw_PaymentPricingSubsidies.SupplierModuleDescription, dbo.vw_PaymentPricingSubsidies.SupplierCode, dbo.vw_PaymentPricingSubsidies.SupplierDescription, dbo.vw_PaymentPricingSubsidies.SubVarietyId, dbo.vw_PaymentPricingSubsidies.SubVarietyCode, dbo.vw_PaymentPricingSubsidies.SubVarietyDescription, dbo.vw_PaymentPricingSubsidies.VarietyId, dbo.vw_PaymentPricingSubsidies.VarietyCode, dbo.vw_PaymentPricingSubsidies.VarietyDescription, dbo.vw_PaymentPricingSubsidies.ProduceId, dbo.vw_PaymentPricingSubsidies.ProduceCode, dbo.vw_PaymentPricingSubsidies.ProduceDescription, dbo.vw_PaymentPricingSubsidies.TotalSubsidies, dbo.vw_PaymentPricingSubsidies.PlantingSeasonId, dbo.vw_PaymentPricingSubsidies.PaymentGroupId, dbo.vw_PaymentPricingSubsidies.ReceiptedDate, dbo.vw_PaymentPricingSubsidies.SubsidyId FROM dbo.vw_PaymentPricingSubsidies"

        ' The filter arguments are used twice: here to build the WHERE text, and again when passed
        ' to CreateCommand.
        sqlWhere = CreateWhereFromArrayList(filterArgs)

        ' This is the statement actually sent. Because it uses SELECT *, the DataTable's columns
        ' and their order come from the view's own definition.
        sqlSelect = "SELECT * FROM dbo.vw_PaymentPricingSubsidies"

        Dim dt As DataTable

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned, whether or
            ' not it threw.
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderby, sqlExtra)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using

            Return dt

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' String constants for the view's 24 column names, each equal to the column it names, so
    ''' callers can read DataTable columns without literal strings.
    ''' </summary>
    Public Class FieldNames
        Public Const PaymentAccountId As String = "PaymentAccountId"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const PlantingId As String = "PlantingId"
        Public Const SalesTotal As String = "SalesTotal"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SubVarietyId As String = "SubVarietyId"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const TotalSubsidies As String = "TotalSubsidies"
        Public Const PlantingSeasonId As String = "PlantingSeasonId"
        Public Const PaymentGroupId As String = "PaymentGroupId"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const SubsidyId As String = "SubsidyId"
        ''' <summary>
        ''' Selects the same 24 columns, in the same order as ToArray and
        ''' ListAsDataTableColumnIndex, with unqualified column names and no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentAccountId, SupplierId, SupplierModuleId, PlantingId, SalesTotal, PlantingCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, SubVarietyId, SubVarietyCode, SubVarietyDescription, VarietyId, VarietyCode, VarietyDescription, ProduceId, ProduceCode, ProduceDescription, TotalSubsidies, PlantingSeasonId, PaymentGroupId, ReceiptedDate, SubsidyId FROM dbo.vw_PaymentPricingSubsidies"

        ''' <summary>
        ''' Returns the 24 column names in column-index order, so
        ''' ToArray()(ListAsDataTableColumnIndex.TotalSubsidies) is ToArray()(19), which is
        ''' "TotalSubsidies". The array literal builds a new array on every call, so changing the
        ''' result does not affect later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()

        Return { _
         PaymentAccountId, SupplierId, SupplierModuleId, PlantingId, _
         SalesTotal, PlantingCode, SupplierModuleCode, SupplierModuleDescription, _
         SupplierCode, SupplierDescription, SubVarietyId, SubVarietyCode, _
         SubVarietyDescription, VarietyId, VarietyCode, VarietyDescription, _
         ProduceId, ProduceCode, ProduceDescription, TotalSubsidies, _
         PlantingSeasonId, PaymentGroupId, ReceiptedDate, SubsidyId _
        }

        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions 0 to 23, matching the order of FieldNames.ToArray and OpenRecordSelect.
    ''' Reading the DataTable from ListAsDataTable by these numbers relies on the view returning its
    ''' columns in this same order, because that query uses SELECT *.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PaymentAccountId = 0
        SupplierId = 1
        SupplierModuleId = 2
        PlantingId = 3
        SalesTotal = 4
        PlantingCode = 5
        SupplierModuleCode = 6
        SupplierModuleDescription = 7
        SupplierCode = 8
        SupplierDescription = 9
        SubVarietyId = 10
        SubVarietyCode = 11
        SubVarietyDescription = 12
        VarietyId = 13
        VarietyCode = 14
        VarietyDescription = 15
        ProduceId = 16
        ProduceCode = 17
        ProduceDescription = 18
        TotalSubsidies = 19
        PlantingSeasonId = 20
        PaymentGroupId = 21
        ''' <summary>
        ''' ReceiptedDate at position 22 is the only DateTime column; positions 4 and 19 are the two
        ''' Decimal columns.
        ''' </summary>
        ReceiptedDate = 22
        SubsidyId = 23
    End Enum
#End Region

End Class
