' Reads rows of the vw_ProductIssueList database view into a DataTable through the shared
' Torvovia.Core.Data helpers, using the system arguments and transaction captured by the
' constructor. A caller fills a FilterArguments object, whose typed properties record a column, a
' DbType, a value and an operator in its base class, then calls ListAsDataTable, which turns those
' filters into a WHERE clause and a command. FieldNames holds the column-name constants that the
' filter properties, GetPropertysFieldName and ToArray all share. ListAsDataTable can then drop
' whole issue lines that have a final recall, and it rewrites EstimatedQuantity as formatted text
' before returning.
Option Strict Off
Option Explicit On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap
Imports System.Reflection
Imports System.Data.Common
Imports System.Runtime.Serialization

''' <summary>
''' Always available read-only view
''' </summary>
<DataContract()>
Public Class vw_ProductIssueList


#Region "Local Variables - Same for each class"
    ''' <summary>
    ''' The system arguments
    ''' </summary>
    ''' <remarks></remarks>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' The database transaction
    ''' </summary>
    ''' <remarks></remarks>
    Private mdbTransaction As DbTransaction
#End Region

    ''' <summary>
    ''' Maps a member to its view column for filter expressions by matching on the member's name
    ''' alone, so the declaring type is never checked. Each constant equals its own name, so a
    ''' member named "SupplierCode" returns "SupplierCode". Only the 22 columns in FieldNames are
    ''' accepted. Columns that ListAsDataTable selects but FieldNames lacks, such as ProductWeight
    ''' or ProductIssueLineId, fall to the Else branch and throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case (m.Name)
            Case "ProductIssueId"
                Return FieldNames.ProductIssueId
            Case "ProductIssueNumber"
                Return FieldNames.ProductIssueNumber
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "PlantingId"
                Return FieldNames.PlantingId
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "SubVarietyId"
                Return FieldNames.SubVarietyId
            Case "SubVarietyCode"
                Return FieldNames.SubVarietyCode
            Case "IssueProductCode"
                Return FieldNames.IssueProductCode
            Case "IssueDate"
                Return FieldNames.IssueDate
            Case "TargetHarvestDate"
                Return FieldNames.TargetHarvestDate
            Case "EstimatedQuantity"
                Return FieldNames.EstimatedQuantity
            Case "RecallProductCode"
                Return FieldNames.RecallProductCode
            Case "RecallDate"
                Return FieldNames.RecallDate
            Case "ActualQuantity"
                Return FieldNames.ActualQuantity
            Case "FinalRecall"
                Return FieldNames.FinalRecall
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "RecallReceiptNumber"
                Return FieldNames.RecallReceiptNumber

            ' A NotSupportedException tells the caller that this member cannot be used in a
            ' filter; no fallback name is returned.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Class Objects Name - Same for each class"
    ''' <summary>
    ''' Returns the name of the object
    ''' </summary>
    ''' <returns>Object name as a string</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' Uses the runtime type, so an instance of this class returns "vw_ProductIssueList", the
        ' same text as TABLE_NAME.
        Return Me.GetType().Name
    End Function
    ''' <summary>
    ''' Read-only method to get the table name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TableName() As String
    Get
        ' Returns the same constant that every FilterArguments property uses as its table key, so
        ' filters and this property always name the same source.
        Return TABLE_NAME
    End Get
    End Property

    ''' <summary>
    ''' The database Table name
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TABLE_NAME As String = "vw_ProductIssueList"

    ''' <summary>
    ''' Method call to list this View
    ''' </summary>
    ''' <param name="filterArgs">a filter argument object</param>
    ''' <param name="hideFinal">.</param>
    ''' <returns>System.DataTable.</returns>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments, hideFinal As Boolean) As System.Data.DataTable
        ' Both stay empty and are passed unchanged to CreateCommand, so this method supplies no
        ' ordering and no column override of its own.
        Dim orderBy As String = String.Empty
        Dim columnList As String = String.Empty
        ' The first 22 columns follow the order of ListAsDataTableColumnIndex and
        ' FieldNames.ToArray, so a column's index in the result equals its enum value. The later
        ' columns are extra view fields. ProductIssueLineId, FinalRecall and EstimatedQuantity
        ' must stay in this list, because the steps below read them by name.
        Dim selectStatement As String = _
        "SELECT " _
        & " dbo.vw_ProductIssueList.ProductIssueId, dbo.vw_ProductIssueList.ProductIssueNumber, dbo.vw_ProductIssueList.SupplierId" _
        & ", dbo.vw_ProductIssueList.SupplierCode, dbo.vw_ProductIssueList.SupplierModuleId, dbo.vw_ProductIssueList.SupplierModuleCode" _
        & ", dbo.vw_ProductIssueList.PlantingId, dbo.vw_ProductIssueList.PlantingCode, dbo.vw_ProductIssueList.VarietyId" _
        & ", dbo.vw_ProductIssueList.VarietyCode, dbo.vw_ProductIssueList.SubVarietyId, dbo.vw_ProductIssueList.SubVarietyCode" _
        & ", dbo.vw_ProductIssueList.IssueProductCode, dbo.vw_ProductIssueList.IssueDate, dbo.vw_ProductIssueList.TargetHarvestDate" _
        & ", dbo.vw_ProductIssueList.EstimatedQuantity, dbo.vw_ProductIssueList.RecallProductCode, dbo.vw_ProductIssueList.RecallDate" _
        & ", dbo.vw_ProductIssueList.ActualQuantity, dbo.vw_ProductIssueList.FinalRecall, dbo.vw_ProductIssueList.FacilityId" _
        & ", dbo.vw_ProductIssueList.RecallReceiptNumber, dbo.vw_ProductIssueList.FillByWeight, dbo.vw_ProductIssueList.ProductIssueLineId" _
        & ", dbo.vw_ProductIssueList.ProductWeight, dbo.vw_ProductIssueList.SupplierDescription, dbo.vw_ProductIssueList.SupplierModuleDescription" _
        & ", dbo.vw_ProductIssueList.PlantingSeason, dbo.vw_ProductIssueList.VarietyDescription, dbo.vw_ProductIssueList.SubVarietyDescription" _
        & ", dbo.vw_ProductIssueList.IssueGeneration, dbo.vw_ProductIssueList.IssueGenerationDescription, dbo.vw_ProductIssueList.IssueQuantity" _
        & ", dbo.vw_ProductIssueList.IssueWeight, dbo.vw_ProductIssueList.RecallGenerationCode, dbo.vw_ProductIssueList.RecallGenerationDescription" _
        & " FROM dbo.vw_ProductIssueList"

        ' The WHERE text is built from the same filterArgs that is then passed to CreateCommand
        ' together with it. Both must come from the one object, so that the clause and the command
        ' agree.
        Dim WhereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As System.Data.DataTable

        ' Any failure in the query, the row filtering or the formatting ends in the single catch
        ' below.
        Try

            'Prepare the command with parameters
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, WhereStatement, orderBy, columnList)
                ' Runs under the system arguments and transaction stored by the constructor, so
                ' the read takes part in the caller's transaction.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            If hideFinal Then

                ' Line ids are collected first and rows are removed in a second pass, because
                ' removing rows inside the For Each over dt.Rows would change the collection
                ' during enumeration.
                Dim removeRows As New List(Of Integer)

                For Each dr As DataRow In dt.Rows
                    ' CBool cannot convert DBNull, so a row with a null FinalRecall raises an
                    ' exception here, and the catch below rethrows it.
                    If CBool(dr("FinalRecall")) Then
                        ' A line id can be added more than once if the line has several final
                        ' rows; duplicates do not change the outcome of the Contains test below.
                        removeRows.Add(dr.NzInt("ProductIssueLineId"))
                    End If
                Next

                ' Walks from the last index down to 0, so RemoveAt only shifts rows that have
                ' already been checked. A forward loop would skip the row that moves into a
                ' removed slot.
                For iRow As Integer = dt.Rows.Count - 1 To 0 Step -1
                    ' Contains scans the whole list for every row, so the work grows with the row
                    ' count times the number of final rows found.
                    If removeRows.Contains(dt.Rows(iRow).NzInt("ProductIssueLineId")) Then
                        ' The row is removed from the table outright rather than marked deleted,
                        ' so it is gone from dt.Rows immediately.
                        dt.Rows.RemoveAt(iRow)
                    End If
                Next
            End If

            ' Runs whether or not hideFinal is set. Each remaining row's EstimatedQuantity is
            ' overwritten with text in the "#,0.####" format: a group separator, at least one
            ' integer digit, and up to four decimals, rounded. For example, 1234.5 becomes
            ' "1,234.5", 1000 becomes "1,000", and 0.12345 becomes "0.1235". The separators follow
            ' the current culture.
            For Each dr As DataRow In dt.Rows
                dr("EstimatedQuantity") = Format(dr.NzDec("EstimatedQuantity"), "#,0.####")
            Next
            Return dt

        Catch ex As Exception
            ' Only the message text survives: callers receive a plain Exception, without the
            ' original exception type, stack trace or inner exception.
            Throw New Exception(ex.Message)
        End Try

    End Function
#End Region

#Region "Class Field Names - Same for each class"
    ''' <summary>
    ''' This class enumerates all the fields within the class, the purpose of
    ''' making this class is to allow you to refer to field names on objects
    ''' with full autocomplete.
    ''' Use this class as a list of fully qualified names when building sql statements like where clauses, order by
    ''' and column lists etc
    ''' </summary>
    ''' <remarks>
    ''' Usage: 
    ''' Dim MyBaseEntities as new BaseEntities(systemarguments, Transaction)
    ''' MyBaseEntities.MaxRowsReturned=100
    ''' scripter = MyBaseEntities.GenerateScript("WHERE " &amp; MyBaseEntities.FieldNames.BaseEntityID &amp; " > 0 and " &amp; 
    '''           MyBaseEntities.FieldNames.BaseEntityID &amp; " &lt; 100",  MyBaseEntities.FieldNames.BaseEntityID)
    ''' </remarks>
    Public Class FieldNames
        ''' <summary>
        ''' Each constant's value equals its name and a column of the view. These 22 names are the
        ''' only ones GetPropertysFieldName maps and the only ones FilterArguments can filter on.
        ''' </summary>
        Public Const ProductIssueId As String = "ProductIssueId"
        Public Const ProductIssueNumber As String = "ProductIssueNumber"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const PlantingId As String = "PlantingId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const SubVarietyId As String = "SubVarietyId"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const IssueProductCode As String = "IssueProductCode"
        Public Const IssueDate As String = "IssueDate"
        Public Const TargetHarvestDate As String = "TargetHarvestDate"
        Public Const EstimatedQuantity As String = "EstimatedQuantity"
        Public Const RecallProductCode As String = "RecallProductCode"
        Public Const RecallDate As String = "RecallDate"
        Public Const ActualQuantity As String = "ActualQuantity"
        Public Const FinalRecall As String = "FinalRecall"
        Public Const FacilityId As String = "FacilityId"
        Public Const RecallReceiptNumber As String = "RecallReceiptNumber"

        ''' <summary>
        ''' Selects only the 22 constant columns, without the dbo.vw_ProductIssueList prefix on each
        ''' column. It lacks ProductIssueLineId and the other extra fields that ListAsDataTable
        ''' reads, so its output cannot go through the hideFinal step.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
        "SELECT " _
        & " ProductIssueId, ProductIssueNumber, SupplierId, SupplierCode, SupplierModuleId, SupplierModuleCode, PlantingId" _
        & ", PlantingCode, VarietyId, VarietyCode, SubVarietyId, SubVarietyCode, IssueProductCode, IssueDate, TargetHarvestDate" _
        & ", EstimatedQuantity, RecallProductCode, RecallDate, ActualQuantity, FinalRecall, FacilityId, RecallReceiptNumber" _
        & " FROM dbo.vw_ProductIssueList"

        ''' <summary>
        ''' Builds a new array on each call, in the same order as ListAsDataTableColumnIndex and
        ''' OpenRecordSelect. Indexing it with an enum value therefore gives that column's name:
        ''' ListAsDataTableColumnIndex.FinalRecall is 19, and element 19 is "FinalRecall".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
             ProductIssueId _
            , ProductIssueNumber _
            , SupplierId _
            , SupplierCode _
            , SupplierModuleId _
            , SupplierModuleCode _
            , PlantingId _
            , PlantingCode _
            , VarietyId _
            , VarietyCode _
            , SubVarietyId _
            , SubVarietyCode _
            , IssueProductCode _
            , IssueDate _
            , TargetHarvestDate _
            , EstimatedQuantity _
            , RecallProductCode _
            , RecallDate _
            , ActualQuantity _
            , FinalRecall _
            , FacilityId _
            , RecallReceiptNumber _
            }
        End Function

    End Class
#End Region

#Region "ListAsDataTableColumnIndex Enums - Build this list in the order of the columns for the openRCordset statement"
    ''' <summary>
    ''' Column Name Constants
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' The members take the default values 0 through 21, in the column order of both select
        ''' statements. Reordering or inserting a member shifts every later index and breaks
        ''' positional reads of the result.
        ''' </summary>
        ProductIssueId
        ProductIssueNumber
        SupplierId
        SupplierCode
        SupplierModuleId
        SupplierModuleCode
        PlantingId
        PlantingCode
        VarietyId
        VarietyCode
        SubVarietyId
        SubVarietyCode
        IssueProductCode
        IssueDate
        TargetHarvestDate
        EstimatedQuantity
        RecallProductCode
        RecallDate
        ActualQuantity
        FinalRecall
        FacilityId
        RecallReceiptNumber
    End Enum
#End Region

#Region "Custom Class FilterArguments"

    ''' <summary>
    ''' All filter state lives in BaseFilterArguments, keyed by TABLE_NAME and a FieldNames
    ''' constant. The optional arithOperator defaults to "=", so writing f.SupplierId("&gt;=") = 10
    ''' records SupplierId &gt;= 10, and reading f.SupplierId() returns the stored value. Each
    ''' getter passes a per-type value as the last argument to GetFilterValue: 0 for Integer, "" for
    ''' String, Nothing for Date and False for Boolean.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The getter and setter use the same key pair, so a value set here reads back through the
        ''' getter. Int32 matches the Integer type of the property.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.ProductIssueId), System.ComponentModel.DisplayName("False")> _
            Property ProductIssueId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductIssueId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductIssueId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only: the whole list goes to the list overload of SetFilter for the same
        ''' ProductIssueId column, with the property's own name passed twice as the extra arguments.
        ''' </summary>
        WriteOnly Property ProductIssueIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal list As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductIssueId, System.Data.DbType.Int32, list, arithOperator, "ProductIssueIds", "ProductIssueIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.ProductIssueNumber)> _
            Property ProductIssueNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductIssueNumber, "")
            End Get
            Set(ByVal value As String)
                ' String filters use DbType.AnsiString, the ADO.NET type for non-Unicode text
                ' parameters. The same applies to every code and number string property below.
                SetFilter(TABLE_NAME, FieldNames.ProductIssueNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)> _
            Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The SupplierId list is recorded against the same column as the single SupplierId
        ''' property above, with "SupplierIds" as both extra names.
        ''' </summary>
        WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal list As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, System.Data.DbType.Int32, list, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierCode)> _
            Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleId)> _
            Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierModuleId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern as SupplierIds, keyed on the SupplierModuleId column.
        ''' </summary>
        WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal list As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, System.Data.DbType.Int32, list, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleCode)> _
            Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.PlantingId)> _
            Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PlantingId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern, keyed on the PlantingId column.
        ''' </summary>
        WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal list As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PlantingId, System.Data.DbType.Int32, list, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.PlantingCode)> _
            Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.VarietyId)> _
            Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern, keyed on the VarietyId column.
        ''' </summary>
        WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal list As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, System.Data.DbType.Int32, list, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.VarietyCode)> _
            Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SubVarietyId)> _
            Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SubVarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SubVarietyId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern, keyed on the SubVarietyId column.
        ''' </summary>
        WriteOnly Property SubVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal list As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SubVarietyId, System.Data.DbType.Int32, list, arithOperator, "SubVarietyIds", "SubVarietyIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.SubVarietyCode)> _
            Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SubVarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SubVarietyCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.IssueProductCode)> _
        Property IssueProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.IssueProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.IssueProductCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.IssueDate)> _
            Property IssueDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' For a Date, Nothing is the default value DateTime.MinValue, so this getter
                ' passes MinValue as its last argument.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.IssueDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.IssueDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from and to pair on IssueDate through SetDateRange; this method does not check
        ''' that fromDate is earlier than toDate.
        ''' </summary>
        Public Sub IssueDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.IssueDate, fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, FieldNames.TargetHarvestDate)> _
        Property TargetHarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.TargetHarvestDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.TargetHarvestDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range call as IssueDateRangeSet, applied to TargetHarvestDate.
        ''' </summary>
        Public Sub TargetHarvestDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.TargetHarvestDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' This filter is typed Int32, so it takes only whole numbers, although ListAsDataTable
        ''' formats the column with up to four decimals.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.EstimatedQuantity)> _
            Property EstimatedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.EstimatedQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.EstimatedQuantity, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.RecallProductCode)> _
            Property RecallProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.RecallProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.RecallProductCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.RecallDate)> _
            Property RecallDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.RecallDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.RecallDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range call, applied to RecallDate.
        ''' </summary>
        Public Sub RecallDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.RecallDate, fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, FieldNames.ActualQuantity)> _
            Property ActualQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ActualQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ActualQuantity, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Works in SQL row by row, unlike hideFinal. FinalRecall = False keeps the non-final rows
        ''' of a line that also has a final row, while hideFinal drops that whole line after the
        ''' fetch.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.FinalRecall)> _
            Property FinalRecall(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.FinalRecall, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.FinalRecall, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.FacilityId)> _
            Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern, keyed on the FacilityId column.
        ''' </summary>
        WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal list As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, System.Data.DbType.Int32, list, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.RecallReceiptNumber)> _
            Property RecallReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.RecallReceiptNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.RecallReceiptNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Does nothing beyond the base constructor; an unused FilterArguments holds no filters of
        ''' its own.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Constructor to preload the system arguments, you would then just fill
    ''' the values on the entity
    ''' </summary>
    ''' <param name="sysArgs">The system arguments.</param>
    ''' <param name="transaction">The transaction.</param>
    Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        ' Both values are kept for the life of the instance and passed to every data helper call
        ' in ListAsDataTable. Because this is the only constructor, each instance is bound to one
        ' set of system arguments and one transaction.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
