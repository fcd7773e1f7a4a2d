' Reads rows of the database view dbo.vw_PackrunInvoicePackaging, either as a plain filtered list
' or as grouped invoice and grid tables that combine packaging charges with pallet charges from
' vw_PackrunInvoicePallets. Callers set filters on the nested FilterArguments. The query methods
' turn those filters into a WHERE clause with Core.Data.CreateWhereFromArrayList and run the SQL
' through Core.Data.CreateCommand and ExecuteDataTable. Every query uses the system arguments and
' transaction stored by the constructor. The invoicing methods merge two grouped packaging queries
' with pallet rows, while the grid method spreads pallet totals over packaging rows and then
' derives rates in memory.
Imports Torvovia
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection
Imports System.Data.Common
Imports System.Windows.Forms
Imports System.Runtime.Serialization
Imports DorleZa.Enums
Imports DorleZa.Interfaces
Imports DorleZa.Models

''' <summary>
''' Instances hold no row data; each query method returns a new DataTable. The nested
''' FilterArguments, FieldNames and ListAsDataTableColumnIndex types describe the view's twenty
''' columns for callers.
''' </summary>
<DataContract()>
Public Class vw_PackrunInvoicePackaging

#Region " Constants "

    ''' <summary>
    ''' Set only by the constructor and passed to every Core.Data call in this class, together with
    ''' mdbTransaction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed to every Core.Data call in this class; the constructor stores whatever the caller
    ''' supplies, including Nothing, and the pallet helper objects created below are given Nothing
    ''' instead of this value.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used as the table key in every FilterArguments getter and setter and returned by TableName,
    ''' so every filter recorded on FilterArguments is tagged with this view's name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackrunInvoicePackaging"

#End Region

#Region " Generated Filter Method "

    ''' <summary>
    ''' Gets the fields name.
    ''' </summary>
    ''' <param name="m">The m.</param>
    ''' <returns>System.String.</returns>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' Maps a property's name to the view column it filters on. Every case maps a name to
        ' itself except PackId, which becomes the column PackID, matching FieldNames.PackId; for
        ' example a MemberInfo named PackId returns "PackID", while one named Quantity returns
        ' "Quantity".
        Select Case m.Name
            Case "PackrunId"
                Return "PackrunId"
            Case "VarietyId"
                Return "VarietyId"
            Case "GradeId"
                Return "GradeId"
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
            Case "PackId"
                Return "PackID"
            Case "Quantity"
                Return "Quantity"
            Case "Rate"
                Return "Rate"
            Case "ProductId"
                Return "ProductId"
            Case "ProductCode"
                Return "ProductCode"
            Case "HandlingUnitDescription"
                Return "HandlingUnitDescription"
            Case "PackTypeDescription"
                Return "PackTypeDescription"
            Case "AccountingBranchId"
                Return "AccountingBranchId"
            Case "AccountingBranchCode"
                Return "AccountingBranchCode"
            Case "AccountingBranchDescription"
                Return "AccountingBranchDescription"
            Case Else
                ' Any other member, including list setters such as PackrunIds or the TableName
                ' property, throws NotSupportedException naming that member, so a new filterable
                ' column needs a case here as well.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Returns the name of the type.
    ''' </summary>
    ''' <returns>System.String.</returns>
    Public Overrides Function ToString() As String
        ' Returns only the type name, "vw_PackrunInvoicePackaging", not any filter or row content.
        Return Me.GetType().Name
    End Function

#Region " Generated Filter Property Class "

    ''' <summary>
    ''' Class FilterArguments.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Filter Properties "

        ''' <summary>
        ''' Gets or sets the packrun identifier.
        ''' </summary>
        ''' <value>The packrun identifier.</value>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_PackrunInvoicePackaging", "PackrunId")>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the value recorded for PackrunId under TABLE_NAME, passing 0 as the
                ' fallback; the getter ignores the arithOperator argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Records the filter with the column name, DbType.Int32 and the operator, so
                ' args.PackrunId(">") = 5 hands SetFilter the operator ">" with the value 5, while
                ' args.PackrunId() = 5 uses the default "=".
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the packrun identifiers.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <param name="value">The packrun identifier.</param>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Writes to the same PackrunId column as the single-value property, but with a
                ' list of values plus the name PackrunIds given twice, so both setters produce
                ' filters on that one column.
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the variety identifier.
        ''' </summary>
        ''' <value>The variety identifier.</value>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the variety identifiers.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <param name="value">The variety identifier.</param>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the grade identifier.
        ''' </summary>
        ''' <value>The grade identifier.</value>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the grade identifiers.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <param name="value">The grade identifier.</param>
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the charge basis identifier.
        ''' </summary>
        ''' <value>The charge basis identifier.</value>
        Public Property ChargeBasisId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ChargeBasisId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ChargeBasisId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the charge basis identifiers.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <param name="value">The charge basis identifier.</param>
        Public WriteOnly Property ChargeBasisIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ChargeBasisId", DbType.Int32, value, arithOperator, "ChargeBasisIds", "ChargeBasisIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the packrun code.
        ''' </summary>
        ''' <value>The packrun code.</value>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As [String]
            Get
                ' String filters fall back to String.Empty when read and are recorded as
                ' DbType.String.
                Return GetFilterValue(Of [String])(TABLE_NAME, "PackrunCode", [String].Empty)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, "PackrunCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the start date time.
        ''' </summary>
        ''' <value>The start date time.</value>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback value passed when reading StartDateTime.
                Return GetFilterValue(Of Date)(TABLE_NAME, "StartDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "StartDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Records a from/to range on StartDateTime through SetDateRange instead of a single
        ''' comparison; the date-based invoicing and grid methods below all filter through this
        ''' call.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gets or sets the variety code.
        ''' </summary>
        ''' <value>The variety code.</value>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, "VarietyCode", [String].Empty)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, "VarietyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the variety description.
        ''' </summary>
        ''' <value>The variety description.</value>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, "VarietyDescription", [String].Empty)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the grade code.
        ''' </summary>
        ''' <value>The grade code.</value>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, "GradeCode", [String].Empty)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, "GradeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the grade description.
        ''' </summary>
        ''' <value>The grade description.</value>
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, "GradeDescription", [String].Empty)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, "GradeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the pack identifier.
        ''' </summary>
        ''' <value>The pack identifier.</value>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The filter key is PackID, spelled as the view column, not as the property name
                ' PackId.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the pack identifiers.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <param name="value">The pack identifier.</param>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Also keyed on PackID, so the list filter and the single-value filter name the
                ' same column.
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the quantity.
        ''' </summary>
        ''' <value>The quantity.</value>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the rate.
        ''' </summary>
        ''' <value>The rate.</value>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As [Decimal]
            Get
                ' Rate is the only decimal filter, recorded as DbType.Decimal with Decimal.Zero as
                ' the fallback.
                Return GetFilterValue(Of [Decimal])(TABLE_NAME, "Rate", [Decimal].Zero)
            End Get
            Set(ByVal value As [Decimal])
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the product identifier.
        ''' </summary>
        ''' <value>The product identifier.</value>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the product identifiers.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <param name="value">The product identifier.</param>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the product code.
        ''' </summary>
        ''' <value>The product code.</value>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, "ProductCode", [String].Empty)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the handling unit description.
        ''' </summary>
        ''' <value>The handling unit description.</value>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, "HandlingUnitDescription", [String].Empty)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the pack type description.
        ''' </summary>
        ''' <value>The pack type description.</value>
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, "PackTypeDescription", [String].Empty)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, "PackTypeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the accounting branch identifier.
        ''' </summary>
        ''' <value>The accounting branch identifier.</value>
        Public Property AccountingBranchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AccountingBranchId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "AccountingBranchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the accounting branch identifiers.
        ''' </summary>
        ''' <param name="arithOperator">The arith operator.</param>
        ''' <param name="value">The accounting branch identifier.</param>
        Public WriteOnly Property AccountingBranchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "AccountingBranchId", DbType.Int32, value, arithOperator, "AccountingBranchIds", "AccountingBranchIds")
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the accounting branch code.
        ''' </summary>
        ''' <value>The accounting branch code.</value>
        Public Property AccountingBranchCode(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, "AccountingBranchCode", [String].Empty)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, "AccountingBranchCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the accounting branch description.
        ''' </summary>
        ''' <value>The accounting branch description.</value>
        Public Property AccountingBranchDescription(Optional ByVal arithOperator As String = "=") As [String]
            Get
                Return GetFilterValue(Of [String])(TABLE_NAME, "AccountingBranchDescription", [String].Empty)
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, "AccountingBranchDescription", DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

    End Class

    ''' <summary>
    ''' Class FieldNames.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Column-name constants for the view; ToArray returns them in the same order as
        ''' ListAsDataTableColumnIndex and the select list of ListAsDataTable.
        ''' </summary>
        Public Const PackrunId As String = "PackrunId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const ChargeBasisId As String = "ChargeBasisId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        ''' <summary>
        ''' Property name PackId but value PackID, the column's spelling in the view and in
        ''' GetPropertysFieldName.
        ''' </summary>
        Public Const PackId As String = "PackID"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const AccountingBranchId As String = "AccountingBranchId"
        Public Const AccountingBranchCode As String = "AccountingBranchCode"
        Public Const AccountingBranchDescription As String = "AccountingBranchDescription"
        ''' <summary>
        ''' Selects the same twenty columns, in the same order, as ListAsDataTable, but with
        ''' unqualified column names and no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, VarietyId, GradeId, ChargeBasisId, PackrunCode, StartDateTime, VarietyCode, VarietyDescription, GradeCode, GradeDescription, PackID, Quantity, Rate, ProductId, ProductCode, HandlingUnitDescription, PackTypeDescription, AccountingBranchId, AccountingBranchCode, AccountingBranchDescription FROM dbo.vw_PackrunInvoicePackaging"

        ''' <summary>
        ''' Returns the field names as an array.
        ''' </summary>
        ''' <returns>System.String().</returns>
        Public Shared Function ToArray() As String()
            ' Position matters: element i holds the name for ListAsDataTableColumnIndex value i,
            ' so index 10 is PackID and index 12 is Rate.
            Return New String() {PackrunId, VarietyId, GradeId, ChargeBasisId, PackrunCode, StartDateTime, VarietyCode, VarietyDescription, GradeCode, GradeDescription, PackId, Quantity, Rate, ProductId, ProductCode, HandlingUnitDescription, PackTypeDescription, AccountingBranchId, AccountingBranchCode, AccountingBranchDescription}
        End Function
    End Class

    ''' <summary>
    ''' Ordinals follow the column order of ListAsDataTable's select, starting at 0: PackrunId is 0,
    ''' PackId is 10, Rate is 12 and AccountingBranchDescription is 19. A member can therefore index
    ''' a column of the returned DataTable only while the two orders stay in step.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' The packrun identifier
        ''' </summary>
        PackrunId
        ''' <summary>
        ''' The variety identifier
        ''' </summary>
        VarietyId
        ''' <summary>
        ''' The grade identifier
        ''' </summary>
        GradeId
        ''' <summary>
        ''' The charge basis identifier
        ''' </summary>
        ChargeBasisId
        ''' <summary>
        ''' The packrun code
        ''' </summary>
        PackrunCode
        ''' <summary>
        ''' The start date time
        ''' </summary>
        StartDateTime
        ''' <summary>
        ''' The variety code
        ''' </summary>
        VarietyCode
        ''' <summary>
        ''' The variety description
        ''' </summary>
        VarietyDescription
        ''' <summary>
        ''' The grade code
        ''' </summary>
        GradeCode
        ''' <summary>
        ''' The grade description
        ''' </summary>
        GradeDescription
        ''' <summary>
        ''' The pack identifier
        ''' </summary>
        PackId
        ''' <summary>
        ''' The quantity
        ''' </summary>
        Quantity
        ''' <summary>
        ''' The rate
        ''' </summary>
        Rate
        ''' <summary>
        ''' The product identifier
        ''' </summary>
        ProductId
        ''' <summary>
        ''' The product code
        ''' </summary>
        ProductCode
        ''' <summary>
        ''' The handling unit description
        ''' </summary>
        HandlingUnitDescription
        ''' <summary>
        ''' The pack type description
        ''' </summary>
        PackTypeDescription
        ''' <summary>
        ''' The accounting branch identifier
        ''' </summary>
        AccountingBranchId
        ''' <summary>
        ''' The accounting branch code
        ''' </summary>
        AccountingBranchCode
        ''' <summary>
        ''' The accounting branch description
        ''' </summary>
        AccountingBranchDescription
    End Enum
#End Region

#Region " List() "

    ''' <summary>
    ''' Gets the name of the table.
    ''' </summary>
    ''' <value>The name of the table.</value>
    Public ReadOnly Property TableName() As String
        Get
            ' Returns the constant view name, the same value FilterArguments uses when recording
            ' filters.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Lists as data table.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments.</param>
    ''' <returns>DataTable.</returns>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Returns every view column for the rows matching filterArgs; sortString and columnMapping
        ' stay empty, so only the select and where strings shape the command and no sort is
        ' requested.
        Dim whereString As String
        Dim selectString As String
        Dim sortString As String = String.Empty
        Dim columnMapping As String = String.Empty

        'Construct the select 
        selectString = "SELECT  dbo.vw_PackrunInvoicePackaging.PackrunId, dbo.vw_PackrunInvoicePackaging.VarietyId, dbo.vw_PackrunInvoicePackaging.GradeId, dbo.vw_PackrunInvoicePackaging.ChargeBasisId, dbo.vw_PackrunInvoicePackaging.PackrunCode, dbo.vw_PackrunInvoicePackaging.StartDateTime, dbo.vw_PackrunInvoicePackaging.VarietyCode, " &
            "dbo.vw_PackrunInvoicePackaging.VarietyDescription, dbo.vw_PackrunInvoicePackaging.GradeCode, dbo.vw_PackrunInvoicePackaging.GradeDescription, dbo.vw_PackrunInvoicePackaging.PackID, dbo.vw_PackrunInvoicePackaging.Quantity, dbo.vw_PackrunInvoicePackaging.Rate, dbo.vw_PackrunInvoicePackaging.ProductId, " &
            "dbo.vw_PackrunInvoicePackaging.ProductCode, dbo.vw_PackrunInvoicePackaging.HandlingUnitDescription, dbo.vw_PackrunInvoicePackaging.PackTypeDescription, dbo.vw_PackrunInvoicePackaging.AccountingBranchId, dbo.vw_PackrunInvoicePackaging.AccountingBranchCode, dbo.vw_PackrunInvoicePackaging.AccountingBranchDescription" &
            " FROM dbo.vw_PackrunInvoicePackaging"

        'Create the where static
        whereString = Core.Data.CreateWhereFromArrayList(filterArgs)

        'Create the command and parameters.
        Try
            ' The WHERE text goes to CreateCommand separately from the select, along with
            ' filterArgs itself; the command is disposed when the Using block ends, after
            ' ExecuteDataTable has filled the table.
            Using dbCommand As DbCommand = Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectString, whereString, sortString, columnMapping)

                Return Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)

            End Using
        Catch ex As Exception
            ' Any failure from building or running the command reaches the caller as a plain
            ' Exception carrying only the original message; the original type and stack are not
            ' kept as an inner exception.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Stores the two arguments for reuse by every query; nothing is opened or checked here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

#End Region

    ''' <summary>
    ''' Builds the packaging part of an invoice from two grouped queries that share one filter set:
    ''' material lines priced by Rate, then handling-unit lines priced by InvoiceChargeRate. Both
    ''' queries alias their columns to the same names (Branch, Code, Description, Rate, Quantity,
    ''' Total, PackQuantity, Weight and the id columns), so the second result lines up with the
    ''' first when merged.
    ''' </summary>
    Private Function FetchInvoiceData(args As FilterArguments) As DataTable

        ' The WHERE text is built once and pasted into both select strings ahead of their GROUP BY
        ' clauses, which is why both CreateCommand calls receive an empty where argument.
        Dim whereString As String = Core.Data.CreateWhereFromArrayList(args)

        ' whereString is already built, so this entry is not part of that text; it is added to
        ' args, which both CreateCommand calls receive.
        args.AddParameter("InvoiceChargeRate", 0)
        ' Three view rows in one group with Quantity 10, UnitQuantity 2 and Rate 0.5 give Quantity
        ' 3 × 10 × 2 = 60 and Total 60 × 0.5 = 30; if they span 2 distinct PackID values,
        ' PackQuantity is 2 × 2 = 4. UnitQuantity is grouped, so it can multiply the count
        ' unaggregated, and the constant -1 columns give this result the HandlingUnitId and
        ' PalletTypeId columns that the second query fills.
        Dim selectString As String = "SELECT VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode AS Branch, PackagingMaterialCode AS [Code], PackagingMaterialDescription AS [Description], PackagingMaterialId, PackagingMaterialSetId, -1 AS HandlingUnitId, -1 AS PalletTypeId, " &
                                    "ProductId, PackrunId, PackrunCode, Rate, " &
                                     "SUM(Quantity * UnitQuantity) AS Quantity, SUM(Quantity * UnitQuantity * Rate) AS Total, " &
                                     "COUNT(DISTINCT PackID) * UnitQuantity AS PackQuantity, SUM(Weight) AS Weight " &
                                     "FROM vw_PackrunInvoicePackaging" & whereString &
                                     " GROUP BY VarietyCode, VarietyDescription, GradeCode, GradeDescription, ProductCode, AccountingBranchCode, " &
                                     "PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialId, PackagingMaterialSetId, Rate, ProductId, PackrunId, PackrunCode, UnitQuantity"
        ' Both queries run with no sort and no column mapping.
        Dim sortOrder As String = ""
        Dim columnMapping As String = ""

        'Create the command and parameters.
        Dim dt As New DataTable
        Try
            Using dbCommand = Core.Data.CreateCommand(mSysArgs, mdbTransaction, args, selectString, "", sortOrder, columnMapping)
                ' CommandTimeout is in seconds, so this query may run for up to six minutes; the
                ' handling-unit query below allows three.
                dbCommand.CommandTimeout = 360
                Dim dt2 = Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
                ' Material groups whose Rate is 0 are dropped in memory rather than in SQL, and
                ' ToTable copies the remaining rows into the new table that becomes dt.
                Dim dv As DataView = New DataView(dt2) With {.RowFilter = "Rate <> 0"}
                dt = dv.ToTable
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        ' Each handling-unit group is priced at InvoiceChargeRate per unit: 5 distinct PackId
        ' values with UnitQuantity 1 and InvoiceChargeRate 0.2 give Quantity 5 and Total 1.0, with
        ' the material id columns set to -1. Because the extra condition is joined with AND, this
        ' query relies on args holding at least one filter; both public callers set PackrunId or a
        ' StartDateTime range first.
        selectString =
            " SELECT VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode AS Branch, HandlingUnitCode AS [Code], HandlingUnitDescription AS [Description], -1 AS PackagingMaterialId, -1 AS PackagingMaterialSetId, HandlingUnitId, -1 AS PalletTypeId, " &
                                        "ProductId, PackrunId, PackrunCode, InvoiceChargeRate AS Rate, " &
                                        "COUNT(DISTINCT PackId) * UnitQuantity AS Quantity, COUNT(DISTINCT PackId) * UnitQuantity * InvoiceChargeRate AS Total, " &
                                         "COUNT(DISTINCT PackID) * UnitQuantity AS PackQuantity, SUM(Weight) AS Weight " &
                                         "FROM vw_PackrunInvoicePackaging" & whereString & " AND (InvoiceChargeRate <> 0) " &
                                         "GROUP BY VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode, " &
                                        "HandlingUnitCode, HandlingUnitDescription, HandlingUnitId, InvoiceChargeRate, ProductId, PackrunId, PackrunCode, UnitQuantity"

        Try
            Using dbCommand = Core.Data.CreateCommand(mSysArgs, mdbTransaction, args, selectString, "", sortOrder, columnMapping)
                ' Three minutes, half the timeout allowed for the material query.
                dbCommand.CommandTimeout = 180
                ' dt has no primary key, so Merge appends these rows after the material rows; the
                ' Rate <> 0 view step ran on the first result only, so it does not apply to these
                ' rows.
                dt.Merge(Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand))
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Adds a condition that InvoiceChargeRate is not 0 and delegates to
    ''' vw_PackrunInvoicePallets.FetchDataForInvoicing on a new instance built with this object's
    ''' system arguments and Nothing as its transaction.
    ''' </summary>
    Private Function FetchPalletInvoiceData(args As vw_PackrunInvoicePallets.FilterArguments) As DataTable
        args.AddParameter("", "InvoiceChargeRate", 0, "<>")
        Dim vwPackrunInvoicePallets As New vw_PackrunInvoicePallets(mSysArgs, Nothing)
        Return vwPackrunInvoicePallets.FetchDataForInvoicing(args)
    End Function

    ''' <summary>
    ''' Invoice rows for one packrun: packaging lines from FetchInvoiceData, then pallet lines
    ''' appended by Merge, with both sources filtered on the same packrun id.
    ''' </summary>
    Public Function FetPackrunInvoiceDataForInvoicing(packrunId As Integer) As DataTable
        Dim args As New FilterArguments()

        ' This filter is the one FetchInvoiceData's appended AND condition depends on.
        args.PackrunId() = packrunId

        Dim returnData As New DataTable
        returnData = FetchInvoiceData(args)

        Dim palletArgs = New vw_PackrunInvoicePallets.FilterArguments
        palletArgs.PackrunId() = packrunId
        palletArgs.AddParameter("", "InvoiceChargeRate", 0, "<>")
        ' Merge adds any pallet columns that returnData lacks, so rows from the two sources may
        ' hold values in different columns.
        returnData.Merge(FetchPalletInvoiceData(palletArgs))

        Return returnData
    End Function

    ''' <summary>
    ''' Assembles invoice rows the same way as FetPackrunInvoiceDataForInvoicing, but both sources
    ''' are filtered by a StartDateTime range instead of a packrun id.
    ''' </summary>
    Public Function FetchInvoicePeriodDataForInvoicing(startDate As Date, endDate As Date) As DataTable
        Dim args As New FilterArguments()

        args.StartDateTimeRangeSet(startDate, endDate)

        Dim returnData As New DataTable
        returnData = FetchInvoiceData(args)

        Dim palletArgs = New vw_PackrunInvoicePallets.FilterArguments
        palletArgs.StartDateTimeRangeSet(startDate, endDate)
        palletArgs.AddParameter("", "InvoiceChargeRate", 0, "<>")
        returnData.Merge(FetchPalletInvoiceData(palletArgs))
        Return returnData
    End Function

    ''' <summary>
    ''' Produces one grid row per packrun and product group, folding the packaging total, the
    ''' handling-unit charge and any pallet charge into Total, then deriving Rate and RatePerKg from
    ''' it. A pallet row becomes a separate line only when no packaging quantity exists for its
    ''' packrun and product.
    ''' </summary>
    Public Function FetchDataForGrid(ByVal startDate As Date, endDate As Date) As DataTable
        Dim args As FilterArguments = New FilterArguments()

        args.StartDateTimeRangeSet(startDate, endDate)

        Dim whereString As String = Core.Data.CreateWhereFromArrayList(args)
        ' Rate starts as the literal 0.00 and is filled in memory later, and HUTotal, the
        ' handling-unit charge of distinct packs × UnitQuantity × InvoiceChargeRate, stays apart
        ' from Total until the last loop. RatePerKg is selected twice so RatePerKg2 keeps the
        ' view's value after that loop overwrites RatePerKg.
        Dim selectString As String =
                "SELECT VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode AS Branch, ProductId, ProductCode AS [Code], ProductDescription AS [Description], " &
                "PackrunId, PackrunCode, -1 AS HandlingUnitId, -1 AS PalletTypeId, 0.00 AS Rate, COUNT(DISTINCT PackId) * UnitQuantity AS Quantity, SUM(Quantity * UnitQuantity * Rate) AS Total, COUNT(DISTINCT PackId) * UnitQuantity * InvoiceChargeRate AS HUTotal, " &
                "HandlingUnitCode, SpecWeight, RatePerKg, RatePerKg AS RatePerKg2 " &
                "FROM vw_PackrunInvoicePackaging" & whereString

        ' Passed to CreateCommand in the last argument, the position ListAsDataTable fills with
        ' columnMapping, rather than appended to selectString; InvoiceChargeRate, SpecWeight,
        ' RatePerKg and UnitQuantity are grouped so the select can use them unaggregated.
        Dim groupString As String =
       " GROUP BY VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode, ProductId, ProductCode, ProductDescription, PackrunId, PackrunCode, InvoiceChargeRate, HandlingUnitCode, SpecWeight, RatePerKg, UnitQuantity"

        Dim sortOrder As String = "ORDER BY dbo.fnSortNumericAlpha(PackrunCode), ProductCode"

        'Note originator does not specifiy ... cauze breaks the selection code for InvoiceProductLevel grid.
        sortOrder = ""
        Try
            ' The query runs with no ORDER BY, so row order comes from the DataView sort at the
            ' end of the method.
            Using dbCommand = Core.Data.CreateCommand(mSysArgs, mdbTransaction, args, selectString, "", sortOrder, groupString)
                dbCommand.CommandTimeout = 360
                Dim returnData = Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)

                Dim palletArgs = New vw_PackrunInvoicePallets.FilterArguments
                palletArgs.StartDateTimeRangeSet(startDate, endDate)
                palletArgs.AddParameter("", "InvoiceChargeRate", 0, "<>")
                ' Pallet rows for the same date range, limited to a non-zero InvoiceChargeRate,
                ' come from vw_PackrunInvoicePallets.FetchDataForGrid on a new instance given
                ' Nothing as its transaction.
                Dim palletData As DataTable = New vw_PackrunInvoicePallets(Me.mSysArgs, Nothing).FetchDataForGrid(palletArgs)
                ' A snapshot taken before the loop, so pallet rows imported inside the loop are
                ' never matched as targets for later pallet rows.
                Dim packagingRows As List(Of DataRow) = returnData.AsEnumerable().ToList()
                For Each palletRow As DataRow In palletData.Rows
                    ' Writing the total back through Format with pattern 0.0000 rounds it to four
                    ' decimals before it is shared out, so 12.34567 becomes 12.3457.
                    palletRow("Total") = Format(palletRow("Total"), "0.0000")
                    Dim startPackrunId As Integer = palletRow.NzInt("PackrunId")
                    Dim startProductId As Integer = palletRow.NzInt("ProductId")
                    ' Targets are the packaging rows with the same packrun and product; the column
                    ' name PackRunId still finds PackrunId because DataRow lookup by name falls
                    ' back to a case-insensitive match.
                    Dim prList As List(Of DataRow) = packagingRows.Where(Function(dr As DataRow) dr.NzInt("PackRunId") = startPackrunId AndAlso dr.NzInt("ProductId") = startProductId).ToList()
                    Dim totalQty As Decimal = prList.Sum(Function(x) x.NzDec("Quantity"))
                    ' The pallet total is spread in proportion to Quantity: a pallet Total of 12.5
                    ' over matching quantities 40 and 60 gives rate 12.5 / 100 = 0.125, so those
                    ' rows gain 5 and 7.5. The guard keeps totalQty from being used as a divisor
                    ' when it is 0, which also covers the case of no matching rows.
                    If totalQty > 0 Then
                        Dim rate As Decimal = palletRow.NzDec("Total") / totalQty
                        For Each r In prList
                            r("Total") = r.NzDec("Total") + r.NzDec("Quantity") * rate
                            ' Sets Rate to the pallet's total per pallet quantity, but the loop
                            ' after this one recomputes Rate for every row from the updated Total.
                            r("Rate") = palletRow.NzDec("Total") / palletRow.NzDec("Quantity")
                        Next
                    Else
                        ' With no packaging quantity to carry it, the pallet row is copied into
                        ' returnData as its own line under returnData's columns, so its charge
                        ' still appears in the grid.
                        returnData.ImportRow(palletRow)
                    End If


                Next

                ' Runs over every row, including imported pallet rows: Total absorbs HUTotal, then
                ' Rate = Total / Quantity and RatePerKg = Rate / SpecWeight. Total 30, HUTotal 6,
                ' Quantity 12 and SpecWeight 1.5 give Total 36, Rate 3 and RatePerKg 2.
                For Each row As DataRow In returnData.Rows
                    'For Pallet data Total does not include the pallet charge or pallet count. This so the pack rate can be charged for each bag in the pallet
                    row.Item("Total") = row.NzDec("Total") + row.NzDec("HUTotal")
                    row.Item("Rate") = row.NzDec("Total") / row.NzDec("Quantity")
                    row.Item("RatePerKg") = row.NzDec("Rate") / row.NzDec("SpecWeight")
                Next

                Dim dv = New DataView(returnData)
                ' Sorted by PackrunId, then Code.
                dv.Sort = "PackrunId, Code"

                ' ToTable returns a new table in the sorted order, and that copy is what the
                ' caller receives.
                Return dv.ToTable()
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Builds the same grouped packaging rows as FetchDataForGrid, without RatePerKg2, but keeps
    ''' pallet rows separate: Merge appends them instead of spreading them over packaging totals,
    ''' and RatePerKg is left as the view returned it.
    ''' </summary>
    Public Function FetchDataForGridOld(ByVal startDate As Date, endDate As Date) As DataTable
        Dim args As FilterArguments = New FilterArguments()

        args.StartDateTimeRangeSet(startDate, endDate)

        Dim whereString As String = Core.Data.CreateWhereFromArrayList(args)
        Dim selectString As String =
                "SELECT VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode AS Branch, ProductId, ProductCode AS [Code], ProductDescription AS [Description], " &
                "PackrunId, PackrunCode, -1 AS HandlingUnitId, -1 AS PalletTypeId, 0.00 AS Rate, COUNT(DISTINCT PackId) * UnitQuantity AS Quantity, SUM(Quantity * UnitQuantity * Rate) AS Total, COUNT(DISTINCT PackId) * UnitQuantity * InvoiceChargeRate AS HUTotal, " &
                "HandlingUnitCode, SpecWeight, RatePerKg " &
                "FROM vw_PackrunInvoicePackaging" & whereString

        Dim groupString As String =
       " GROUP BY VarietyCode, VarietyDescription, GradeCode, GradeDescription, AccountingBranchCode, ProductId, ProductCode, ProductDescription, PackrunId, PackrunCode, InvoiceChargeRate, HandlingUnitCode, SpecWeight, RatePerKg, UnitQuantity"

        ' Here the ORDER BY reaches CreateCommand, so rows are sorted in SQL by
        ' dbo.fnSortNumericAlpha(PackrunCode) and then by ProductCode.
        Dim sortOrder As String = "ORDER BY dbo.fnSortNumericAlpha(PackrunCode), ProductCode"

        'Create the command and parameters.
        Try
            Using dbCommand = Core.Data.CreateCommand(mSysArgs, mdbTransaction, args, selectString, "", sortOrder, groupString)
                ' 120 seconds, a third of the timeout FetchDataForGrid allows for the same query.
                dbCommand.CommandTimeout = 120
                Dim returnData = Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)

                ' Rates are derived before the pallet merge, so only packaging rows get Total +
                ' HUTotal and Total / Quantity: Total 30, HUTotal 6 and Quantity 12 give Total 36
                ' and Rate 3.
                For Each row As DataRow In returnData.Rows
                    'For Pallet data Total does not include the pallet charge or pallet count. This so the pack rate can be charged for each bag in the pallet
                    row.Item("Total") = row.NzDec("Total") + row.NzDec("HUTotal")
                    row.Item("Rate") = row.NzDec("Total") / row.NzDec("Quantity")
                Next

                'Fetch the pallet data
                Dim palletArgs = New vw_PackrunInvoicePallets.FilterArguments
                palletArgs.StartDateTimeRangeSet(startDate, endDate)
                palletArgs.AddParameter("", "InvoiceChargeRate", 0, "<>")
                ' Pallet rows come from vw_PackrunInvoicePallets.FetchDataForGridOld with False as
                ' its second argument, on a new instance given Nothing as its transaction.
                Dim palletData As DataTable = New vw_PackrunInvoicePallets(Me.mSysArgs, Nothing).FetchDataForGridOld(palletArgs, False)

                'Merge the pallet data
                returnData.Merge(palletData)

                'Return the return data table
                Return returnData
            End Using

        Catch ex As Exception
            ' As in the other methods, only the original message reaches the caller.
            Throw New Exception(ex.Message)
        End Try

    End Function

End Class
