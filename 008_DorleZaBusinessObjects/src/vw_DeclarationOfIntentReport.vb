' ReSharper disable once CheckNamespace

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel

<DataContract()>
Public Class vw_DeclarationOfIntentReport
    ''' <summary>
    ''' Both fields are set only by the constructor and are handed unchanged to Data.CreateCommand
    ''' and ExecuteDataTable on every ListAsDataTable call, so all queries from one instance share
    ''' the same system arguments and transaction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_DeclarationOfIntentReport"

    ''' <summary>
    ''' Maps a member's name to the view column it filters on. Every name maps to itself except
    ''' DespatchId, which becomes DespatchID. Any other member throws NotSupportedException; for
    ''' example, the list property DespatchIds has no case here, so passing it throws even though a
    ''' DespatchIds filter can be set.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "DespatchId" : fieldName = "DespatchID"
            Case "DespatchRef" : fieldName = "DespatchRef"
            Case "DespatchDate" : fieldName = "DespatchDate"
            Case "ProduceId" : fieldName = "ProduceId"
            Case "Product" : fieldName = "Product"
            Case "PalletNumber" : fieldName = "PalletNumber"
            Case "Packs" : fieldName = "Packs"
            Case "PackDate" : fieldName = "PackDate"
            Case "FacilityDescription" : fieldName = "FacilityDescription"
            Case "HandlingUnitDescription" : fieldName = "HandlingUnitDescription"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    ''' <summary>
    ''' Returns the type name "vw_DeclarationOfIntentReport" rather than anything about the rows or
    ''' the filters.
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
    ''' Builds a query over the view from the filter arguments, runs it with the stored system
    ''' arguments and transaction, and returns the rows as a DataTable.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim whereSql As String
        Dim orderBy As String = String.Empty
        ' No grouping is ever applied here; the empty string is passed straight through to command
        ' creation.
        Dim groupByFields As String = String.Empty
        ' Columns are selected in the same order as the ListAsDataTableColumnIndex members, so an
        ' enum value gives the column position in the returned table; for example, PalletNumber is
        ' column 5.
        Dim selectFields As String = "SELECT  dbo.vw_DeclarationOfIntentReport.DespatchID, dbo.vw_DeclarationOfIntentReport.DespatchRef, dbo.vw_DeclarationOfIntentReport.DespatchDate, dbo.vw_DeclarationOfIntentReport.ProduceId, dbo.vw_DeclarationOfIntentReport.Product, dbo.vw_DeclarationOfIntentReport.PalletNumber, dbo.vw_DeclarationOfIntentReport.Packs, dbo.vw_DeclarationOfIntentReport.PackDate, dbo.vw_DeclarationOfIntentReport.FacilityDescription, dbo.vw_DeclarationOfIntentReport.HandlingUnitDescription FROM dbo.vw_DeclarationOfIntentReport"


        ' The WHERE text comes from the filters set on filterArgs, and the same filterArgs also
        ' goes to Data.CreateCommand alongside it.
        whereSql = CreateWhereFromArrayList(filterArgs)

        ' Rows are sorted by the result of dbo.fnSortNumericAlpha on PalletNumber rather than by
        ' the raw PalletNumber text. The unqualified column name resolves against the single view
        ' in the FROM clause.
        orderBy = " ORDER BY dbo.fnSortNumericAlpha(PalletNumber) ASC"
        Try
            Using command As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectFields, whereSql, orderBy, groupByFields)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message. The
            ' original exception type and stack are not attached as an inner exception, so callers
            ' cannot catch a more specific type.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The arguments are stored as given and reused by every later ListAsDataTable call on this
    ''' instance.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each property reads or writes a filter keyed by TABLE_NAME and a column name. Getters return
    ''' the supplied default (0, "", or DateTime.MinValue) when nothing is stored. Setters take an
    ''' optional operator, so DespatchDate("&gt;=") = d records a greater-or-equal condition instead
    ''' of the default "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only DespatchId carries the DisplayName and RadPropertyKey attributes; both use the
        ''' upper-case "DespatchID" column name, as the filter calls do.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form that targets the same DespatchID column as DespatchId. It uses the
        ''' SetFilter overload that takes two extra "DespatchIds" names for the list.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "DespatchDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Hands both dates to SetDateRange for DespatchDate, instead of setting two operator-based
        ''' filters through the DespatchDate property.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List counterpart of ProduceId on the same column. Like DespatchIds, it has no getter and
        ''' no case in GetPropertysFieldName.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Product", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "Packs", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Packs", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "PackDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "PackDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range counterpart for PackDate, built the same way as DespatchDateRangeSet.
        ''' </summary>
        Public Sub PackDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackDate", fromDate, toDate)
        End Sub

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.String, value, arithOperator)
            End Set
        End Property


    End Class


    ''' <summary>
    ''' The column-name constants match the names used in the SELECT and in the filter keys,
    ''' including the upper-case DespatchID.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const ProduceId As String = "ProduceId"
        Public Const Product As String = "Product"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const Packs As String = "Packs"
        Public Const PackDate As String = "PackDate"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        ''' <summary>
        ''' Selects the same ten columns without table qualification and without the pallet-number
        ''' ordering that ListAsDataTable adds.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, DespatchDate, ProduceId, Product, PalletNumber, Packs, PackDate, FacilityDescription, HandlingUnitDescription FROM dbo.vw_DeclarationOfIntentReport"

        Public Shared Function ToArray() As String()
            ' Returns the ten names in select-list order, so the array index of each name equals
            ' its ListAsDataTableColumnIndex value.
            Return {DespatchId, DespatchRef, DespatchDate, ProduceId, vw_DeclarationOfIntentReport.FieldNames.Product, PalletNumber, Packs, PackDate, FacilityDescription, HandlingUnitDescription}
        End Function
    End Class

    ''' <summary>
    ''' Member order follows the select list in ListAsDataTable, so DespatchId is 0 and
    ''' HandlingUnitDescription is 9. Reordering either the enum or that select list breaks
    ''' index-based column access.
    ''' </summary>
    Enum ListAsDataTableColumnIndex
        DespatchId
        DespatchRef
        DespatchDate
        ProduceId
        Product
        PalletNumber
        Packs
        PackDate
        FacilityDescription
        HandlingUnitDescription
    End Enum

End Class
