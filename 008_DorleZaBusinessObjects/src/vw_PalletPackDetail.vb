' Reads rows from the database view dbo.vw_PalletPackDetail, where each row carries pallet and
' pack attributes, and returns them as a DataTable. A caller builds an instance with the system
' arguments and a transaction, fills a nested FilterArguments object through its typed properties,
' and passes it to ListAsDataTable. That method hands the same filter object to Torvovia.Core.Data
' twice: first to build the WHERE text, then, with the fixed SELECT, to build the command that is
' executed. The column SELECT, GetPropertysFieldName, FieldNames, FieldNames.ToArray and
' ListAsDataTableColumnIndex all describe the same 41 view columns in the same order, so a column
' change has to be made in every one of them.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Reflection
Imports System.Data
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Runtime.Serialization

<DataContract()> _
Public Class vw_PalletPackDetail

    ''' <summary>
    ''' Passed unchanged to both CreateCommand and ExecuteDataTable, so building and running the
    ''' command see the same system arguments; only the constructor assigns it.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' The same transaction object goes to both the command builder and the executor, so the query
    ''' runs inside whatever transaction the caller supplied; nothing in this class commits, rolls
    ''' back or disposes it, so its lifetime stays with the caller.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Every FilterArguments getter and setter passes this constant as the table key beside the
    ''' column name, so all filters set through this class are tagged with the view name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletPackDetail"

    ''' <summary>
    ''' Translates a member name into the view's column name for use in filter expressions. Most
    ''' names pass through unchanged; only PackId, PalletTypeId, BrandId and PalletStatusId differ,
    ''' gaining an upper-case "ID" (BrandId returns "BrandID"). Matching is on the exact member
    ''' name, so the plural list properties such as "BrandIds" have no case and fall to the
    ''' exception. Under the default Option Compare Binary the comparison is case-sensitive, so a
    ''' member named "brandid" throws as well.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return "PalletId"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "PalletProductCode"
                Return "PalletProductCode"
            Case "PalletProductDescription"
                Return "PalletProductDescription"
            Case "PalletTypeDescription"
                Return "PalletTypeDescription"
            Case "PalletFacility"
                Return "PalletFacility"
            Case "MixedMaterial"
                Return "MixedMaterial"
            Case "TippedPackrunCode"
                Return "TippedPackrunCode"
            Case "PalletStatusDescription"
                Return "PalletStatusDescription"
            ' The first of the four cases whose returned column spelling differs from the member
            ' name; these spellings match the FieldNames constants and the SELECT list.
            Case "PackId"
                Return "PackID"
            Case "PackNumber"
                Return "PackNumber"
            Case "PackedOnDate"
                Return "PackedOnDate"
            Case "BestBeforeDate"
                Return "BestBeforeDate"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "PackProductCode"
                Return "PackProductCode"
            Case "PackProductDescription"
                Return "PackProductDescription"
            Case "PackedPackrunCode"
                Return "PackedPackrunCode"
            Case "QcLot"
                Return "QcLot"
            Case "PlantingCode"
                Return "PlantingCode"
            Case "BatchCode"
                Return "BatchCode"
            Case "Grower"
                Return "Grower"
            Case "HandlingUnitDescription"
                Return "HandlingUnitDescription"
            Case "ProductSizeDescription"
                Return "ProductSizeDescription"
            Case "Weight"
                Return "Weight"
            Case "PackReportingUnitId"
                Return "PackReportingUnitId"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"
            Case "ProductSizeCode"
                Return "ProductSizeCode"
            Case "GradeCode"
                Return "GradeCode"
            Case "FacilityId"
                Return "FacilityId"
            Case "PalletTypeId"
                Return "PalletTypeID"
            Case "BrandId"
                Return "BrandID"
            Case "GradeId"
                Return "GradeId"
            Case "VarietyId"
                Return "VarietyId"
            Case "HandlingUnitId"
                Return "HandlingUnitId"
            Case "ProductSizeId"
                Return "ProductSizeId"
            Case "ProduceId"
                Return "ProduceId"
            Case "GrowingMethodId"
                Return "GrowingMethodId"
            Case "InwardsProduct"
                Return "InwardsProduct"
            Case "PalletStatusId"
                Return "PalletStatusID"
            Case "PartPallet"
                Return "PartPallet"
            ' Any name not listed, including every plural list property and the date range
            ' methods, ends here with a NotSupportedException that names the member.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type's simple name, so an instance of this class prints as
    ''' "vw_PalletPackDetail" rather than the namespace-qualified name the default ToString would
    ''' give.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

        ''' <summary>
        ''' Instance access to the same constant as TABLE_NAME, for callers that hold an object
        ''' rather than the type.
        ''' </summary>
        Public ReadOnly Property TableName() As String
            Get
                Return TABLE_NAME
            End Get
        End Property

    ''' <summary>
    ''' Builds one SELECT over all 41 view columns, gets WHERE text from the filter object, lets
    ''' CreateCommand combine these into a DbCommand, and returns the DataTable that
    ''' ExecuteDataTable produces from that command. The filter object is read twice, once for the
    ''' WHERE text and once inside CreateCommand, so it should not be changed between the two calls.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Both are always empty here and are passed through to CreateCommand unchanged; this
        ' method offers no way to supply a field list or a sort order.
        Dim fieldList As String = String.Empty
        Dim sortString As String = String.Empty

        ' The select list order is the contract behind ListAsDataTableColumnIndex and
        ' FieldNames.ToArray: position 9 is PackID and position 23 is Weight, matching those enum
        ' values and array slots, so reordering or inserting a column here shifts every
        ' index-based read.
        Dim sql As String = "SELECT " & _
" dbo.vw_PalletPackDetail.PalletId, dbo.vw_PalletPackDetail.PalletNumber, dbo.vw_PalletPackDetail.PalletProductCode, dbo.vw_PalletPackDetail.PalletProductDescription, dbo.vw_PalletPackDetail.PalletTypeDescription," & _
" dbo.vw_PalletPackDetail.PalletFacility, dbo.vw_PalletPackDetail.MixedMaterial, dbo.vw_PalletPackDetail.TippedPackrunCode, dbo.vw_PalletPackDetail.PalletStatusDescription, dbo.vw_PalletPackDetail.PackID, dbo.vw_PalletPackDetail.PackNumber," & _
" dbo.vw_PalletPackDetail.PackedOnDate, dbo.vw_PalletPackDetail.BestBeforeDate, dbo.vw_PalletPackDetail.HarvestDate, dbo.vw_PalletPackDetail.PackProductCode, dbo.vw_PalletPackDetail.PackProductDescription," & _
" dbo.vw_PalletPackDetail.PackedPackrunCode, dbo.vw_PalletPackDetail.QcLot, dbo.vw_PalletPackDetail.PlantingCode, dbo.vw_PalletPackDetail.BatchCode, dbo.vw_PalletPackDetail.Grower, dbo.vw_PalletPackDetail.HandlingUnitDescription," & _
" dbo.vw_PalletPackDetail.ProductSizeDescription, dbo.vw_PalletPackDetail.Weight, dbo.vw_PalletPackDetail.PackReportingUnitId, dbo.vw_PalletPackDetail.VarietyCode, dbo.vw_PalletPackDetail.HandlingUnitCode," & _
" dbo.vw_PalletPackDetail.ProductSizeCode, dbo.vw_PalletPackDetail.GradeCode, dbo.vw_PalletPackDetail.FacilityId, dbo.vw_PalletPackDetail.PalletTypeID, dbo.vw_PalletPackDetail.BrandID," & _
" dbo.vw_PalletPackDetail.GradeId, dbo.vw_PalletPackDetail.VarietyId, dbo.vw_PalletPackDetail.HandlingUnitId, dbo.vw_PalletPackDetail.ProductSizeId, dbo.vw_PalletPackDetail.ProduceId," & _
" dbo.vw_PalletPackDetail.GrowingMethodId, dbo.vw_PalletPackDetail.InwardsProduct, dbo.vw_PalletPackDetail.PalletStatusID, dbo.vw_PalletPackDetail.PartPallet" & _
" FROM dbo.vw_PalletPackDetail"

        ' The WHERE text is computed before the command is built and is handed to CreateCommand
        ' alongside the same filterArgs.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable returns or throws, so
            ' each call creates and releases its own command.
            Using Command As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, fieldList, sortString)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, Command)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message; the
            ' original exception type, stack trace and inner exception are not attached, so a
            ' catch filtered on a database exception type will not match here.
            Throw New Exception(ex.Message)
        End Try

    End Function


        ''' <summary>
        ''' Stores both arguments as given, with no checks; every later ListAsDataTable call on this
        ''' instance uses this pair.
        ''' </summary>
        Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
            mSysArgs = sysArgs
            mdbTransaction = transaction
        End Sub

        ''' <summary>
        ''' Typed filter setters for the view, each routed to the base class's SetFilter or
        ''' GetFilterValue with the view name and the column spelling from the SELECT rather than
        ''' the property name. The optional arithOperator defaults to "=" and is only forwarded by
        ''' setters; getters ignore it. For example, setting Weight("&gt;=") = 10D calls
        ''' SetFilter(TABLE_NAME, "Weight", DbType.Decimal, 10D, "&gt;=").
        ''' </summary>
        Public Class FilterArguments
            Inherits Torvovia.Core.BaseFilterArguments

            ''' <summary>
            ''' Only this property carries these two attributes; RadPropertyKey pairs the view name
            ''' with the column "PalletId", the same pair the accessors below pass to the base
            ''' class.
            ''' </summary>
            <System.ComponentModel.DisplayName("False")>
            <RadPropertyKey("vw_PalletPackDetail", "PalletId")>
            Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
                Get
                    ' The third argument is the per-type fallback handed to GetFilterValue; the
                    ' getters use 0, "", False, 0D or DateTime.MinValue according to the property
                    ' type.
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PalletId", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Write-only list form of PalletId: it targets the same "PalletId" column with
            ''' DbType.Int32 but passes the whole list plus the plural name twice, and it has no
            ''' getter, so a list filter cannot be read back through this class.
            ''' </summary>
            Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
                End Set
            End Property

            ''' <summary>
            ''' String filters pass DbType.String and read back with an empty-string fallback; the
            ''' brackets only escape the name and do not change it.
            ''' </summary>
            Public Property [PalletNumber](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PalletNumber", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [PalletProductCode](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PalletProductCode", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletProductCode", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [PalletProductDescription](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PalletProductDescription", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletProductDescription", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [PalletTypeDescription](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PalletTypeDescription", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletTypeDescription", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [PalletFacility](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PalletFacility", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletFacility", DbType.String, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' Boolean filters pass DbType.Boolean and read back with False as the fallback.
            ''' </summary>
            Public Property [MixedMaterial](Optional ByVal arithOperator As String = "=") As Boolean
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "MixedMaterial", False)
                End Get
                Set(ByVal value As Boolean)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "MixedMaterial", DbType.Boolean, value, arithOperator)
                End Set
            End Property
            Public Property [TippedPackrunCode](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "TippedPackrunCode", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "TippedPackrunCode", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [PalletStatusDescription](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PalletStatusDescription", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletStatusDescription", DbType.String, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' Property name PackId but column key "PackID", the same spelling the SELECT,
            ''' FieldNames.PackId and GetPropertysFieldName use; a filter must use the view's
            ''' spelling to line up with the rest of the class.
            ''' </summary>
            Public Property [PackId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PackID", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' List form over the "PackID" column, again using the view's spelling rather than the
            ''' property's.
            ''' </summary>
            Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
                End Set
            End Property
            Public Property [PackNumber](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PackNumber", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PackNumber", DbType.String, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' DateTime filters pass DbType.DateTime and read back with DateTime.MinValue as the
            ''' fallback.
            ''' </summary>
            Public Property [PackedOnDate](Optional ByVal arithOperator As String = "=") As DateTime
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PackedOnDate", DateTime.MinValue)
                End Get
                Set(ByVal value As DateTime)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' Sets a from/to pair on PackedOnDate through SetDateRange instead of a single
            ''' operator; nothing here checks that fromDate is not after toDate.
            ''' </summary>
            Public Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
                SetDateRange(vw_PalletPackDetail.TABLE_NAME, "PackedOnDate", fromDate, toDate)
            End Sub
            Public Property [BestBeforeDate](Optional ByVal arithOperator As String = "=") As DateTime
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "BestBeforeDate", DateTime.MinValue)
                End Get
                Set(ByVal value As DateTime)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' Same range helper for BestBeforeDate; only the three date columns have a range
            ''' method.
            ''' </summary>
            Public Sub BestBeforeDateRangeSet(fromDate As DateTime, toDate As DateTime)
                SetDateRange(vw_PalletPackDetail.TABLE_NAME, "BestBeforeDate", fromDate, toDate)
            End Sub
            Public Property [HarvestDate](Optional ByVal arithOperator As String = "=") As DateTime
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "HarvestDate", DateTime.MinValue)
                End Get
                Set(ByVal value As DateTime)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' Range helper for HarvestDate, the last of the three date columns.
            ''' </summary>
            Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
                SetDateRange(vw_PalletPackDetail.TABLE_NAME, "HarvestDate", fromDate, toDate)
            End Sub
            Public Property [PackProductCode](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PackProductCode", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PackProductCode", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [PackProductDescription](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PackProductDescription", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PackProductDescription", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [PackedPackrunCode](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PackedPackrunCode", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PackedPackrunCode", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [QcLot](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "QcLot", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "QcLot", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [PlantingCode](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PlantingCode", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PlantingCode", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [BatchCode](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "BatchCode", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "BatchCode", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [Grower](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "Grower", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "Grower", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [HandlingUnitDescription](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "HandlingUnitDescription", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "HandlingUnitDescription", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [ProductSizeDescription](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "ProductSizeDescription", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "ProductSizeDescription", DbType.String, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' The only Decimal filter, passing DbType.Decimal with a 0D fallback; the D suffix
            ''' keeps the fallback typed as Decimal rather than Integer.
            ''' </summary>
            Public Property [Weight](Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "Weight", 0D)
                End Get
                Set(ByVal value As Decimal)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
                End Set
            End Property
            Public Property [PackReportingUnitId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PackReportingUnitId", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PackReportingUnitId", DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' List form over PackReportingUnitId; every Integer column in this class except none
            ''' has both a scalar and a list form, the list form always being write-only.
            ''' </summary>
            Public WriteOnly Property PackReportingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PackReportingUnitId", DbType.Int32, value, arithOperator, "PackReportingUnitIds", "PackReportingUnitIds")
                End Set
            End Property
            Public Property [VarietyCode](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "VarietyCode", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "VarietyCode", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [HandlingUnitCode](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "HandlingUnitCode", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "HandlingUnitCode", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [ProductSizeCode](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "ProductSizeCode", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "ProductSizeCode", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [GradeCode](Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "GradeCode", "")
                End Get
                Set(ByVal value As String)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "GradeCode", DbType.String, value, arithOperator)
                End Set
            End Property
            Public Property [FacilityId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "FacilityId", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' List form over FacilityId, following the same pattern as PalletIds with the plural
            ''' name passed twice.
            ''' </summary>
            Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
                End Set
            End Property
            ''' <summary>
            ''' Column key "PalletTypeID", with the upper-case ID used by the view, while the
            ''' property keeps the name PalletTypeId.
            ''' </summary>
            Public Property [PalletTypeId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PalletTypeID", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
                End Set
            End Property
            ''' <summary>
            ''' Column key "BrandID"; the list form below uses the same spelling.
            ''' </summary>
            Public Property [BrandId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "BrandID", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
                End Set
            End Property
            Public Property [GradeId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "GradeId", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
                End Set
            End Property
            Public Property [VarietyId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "VarietyId", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
                End Set
            End Property
            Public Property [HandlingUnitId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "HandlingUnitId", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
                End Set
            End Property
            Public Property [ProductSizeId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "ProductSizeId", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
                End Set
            End Property
            Public Property [ProduceId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "ProduceId", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
                End Set
            End Property
            Public Property [GrowingMethodId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "GrowingMethodId", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property GrowingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
                End Set
            End Property
            Public Property [InwardsProduct](Optional ByVal arithOperator As String = "=") As Boolean
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "InwardsProduct", False)
                End Get
                Set(ByVal value As Boolean)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' Column key "PalletStatusID", the fourth and last property whose column spelling
            ''' differs from its name.
            ''' </summary>
            Public Property [PalletStatusId](Optional ByVal arithOperator As String = "=") As Integer
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PalletStatusID", 0)
                End Get
                Set(ByVal value As Integer)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
                Set(ByVal value As List(Of Integer))
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
                End Set
            End Property
            ''' <summary>
            ''' The final filter, a Boolean on PartPallet with False as the read-back fallback.
            ''' </summary>
            Public Property [PartPallet](Optional ByVal arithOperator As String = "=") As Boolean
                Get
                    Return GetFilterValue(vw_PalletPackDetail.TABLE_NAME, "PartPallet", False)
                End Get
                Set(ByVal value As Boolean)
                    SetFilter(vw_PalletPackDetail.TABLE_NAME, "PartPallet", DbType.Boolean, value, arithOperator)
                End Set
            End Property
        End Class


        ''' <summary>
        ''' Column names as string constants, holding the view's exact spelling (for example PackId
        ''' holds "PackID"), so code can refer to DataTable columns by name without literal strings.
        ''' </summary>
        Public Class FieldNames
            Public Const [PalletId] As String = "PalletId"
            Public Const [PalletNumber] As String = "PalletNumber"
            Public Const [PalletProductCode] As String = "PalletProductCode"
            Public Const [PalletProductDescription] As String = "PalletProductDescription"
            Public Const [PalletTypeDescription] As String = "PalletTypeDescription"
            Public Const [PalletFacility] As String = "PalletFacility"
            Public Const [MixedMaterial] As String = "MixedMaterial"
            Public Const [TippedPackrunCode] As String = "TippedPackrunCode"
            Public Const [PalletStatusDescription] As String = "PalletStatusDescription"
            ''' <summary>
            ''' Value "PackID" rather than "PackId"; use the constant, not the member name, when a
            ''' column name is needed.
            ''' </summary>
            Public Const [PackId] As String = "PackID"
            Public Const [PackNumber] As String = "PackNumber"
            Public Const [PackedOnDate] As String = "PackedOnDate"
            Public Const [BestBeforeDate] As String = "BestBeforeDate"
            Public Const [HarvestDate] As String = "HarvestDate"
            Public Const [PackProductCode] As String = "PackProductCode"
            Public Const [PackProductDescription] As String = "PackProductDescription"
            Public Const [PackedPackrunCode] As String = "PackedPackrunCode"
            Public Const [QcLot] As String = "QcLot"
            Public Const [PlantingCode] As String = "PlantingCode"
            Public Const [BatchCode] As String = "BatchCode"
            Public Const [Grower] As String = "Grower"
            Public Const [HandlingUnitDescription] As String = "HandlingUnitDescription"
            Public Const [ProductSizeDescription] As String = "ProductSizeDescription"
            Public Const [Weight] As String = "Weight"
            Public Const [PackReportingUnitId] As String = "PackReportingUnitId"
            Public Const [VarietyCode] As String = "VarietyCode"
            Public Const [HandlingUnitCode] As String = "HandlingUnitCode"
            Public Const [ProductSizeCode] As String = "ProductSizeCode"
            Public Const [GradeCode] As String = "GradeCode"
            Public Const [FacilityId] As String = "FacilityId"
            Public Const [PalletTypeId] As String = "PalletTypeID"
            Public Const [BrandId] As String = "BrandID"
            Public Const [GradeId] As String = "GradeId"
            Public Const [VarietyId] As String = "VarietyId"
            Public Const [HandlingUnitId] As String = "HandlingUnitId"
            Public Const [ProductSizeId] As String = "ProductSizeId"
            Public Const [ProduceId] As String = "ProduceId"
            Public Const [GrowingMethodId] As String = "GrowingMethodId"
            Public Const [InwardsProduct] As String = "InwardsProduct"
            Public Const [PalletStatusId] As String = "PalletStatusID"
            Public Const [PartPallet] As String = "PartPallet"

            ''' <summary>
            ''' The same 41 columns in the same order as the SELECT in ListAsDataTable, written
            ''' without the dbo.vw_PalletPackDetail prefix on each column and with no WHERE clause.
            ''' </summary>
            Public Const OpenRecordSelect As String = "SELECT " & _
" PalletId, PalletNumber, PalletProductCode, PalletProductDescription, PalletTypeDescription, PalletFacility, MixedMaterial, TippedPackrunCode, PalletStatusDescription, PackID, PackNumber," & _
" PackedOnDate, BestBeforeDate, HarvestDate, PackProductCode, PackProductDescription, PackedPackrunCode, QcLot, PlantingCode, BatchCode, Grower, HandlingUnitDescription," & _
" ProductSizeDescription, Weight, PackReportingUnitId, VarietyCode, HandlingUnitCode, ProductSizeCode, GradeCode, FacilityId, PalletTypeID, BrandID, GradeId," & _
" VarietyId, HandlingUnitId, ProductSizeId, ProduceId, GrowingMethodId, InwardsProduct, PalletStatusID, PartPallet" & _
" FROM dbo.vw_PalletPackDetail"


            ''' <summary>
            ''' Returns a new array on every call, so a caller may change it without affecting later
            ''' calls; slot n holds the column at SELECT position n.
            ''' </summary>
            Public Shared Function ToArray() As String()
                ' In VB the 40 is the upper bound, so the array has 41 slots, indices 0 to 40, one
                ' per column; adding a column means raising this bound as well as adding an
                ' assignment.
                Dim a(40) As String

                a(0) = PalletId
                a(1) = PalletNumber
                a(2) = PalletProductCode
                a(3) = PalletProductDescription
                a(4) = PalletTypeDescription
                a(5) = PalletFacility
                a(6) = MixedMaterial
                a(7) = TippedPackrunCode
                a(8) = PalletStatusDescription
                ' Slot 9 gets "PackID", matching ListAsDataTableColumnIndex.PackId = 9 and the
                ' tenth column of the SELECT.
                a(9) = PackId
                a(10) = PackNumber
                a(11) = PackedOnDate
                a(12) = BestBeforeDate
                a(13) = HarvestDate
                a(14) = PackProductCode
                a(15) = PackProductDescription
                a(16) = PackedPackrunCode
                a(17) = QcLot
                a(18) = PlantingCode
                a(19) = BatchCode
                a(20) = Grower
                a(21) = HandlingUnitDescription
                a(22) = ProductSizeDescription
                ' Slot 23 gets "Weight", the same position the enum gives Weight.
                a(23) = Weight
                a(24) = PackReportingUnitId
                a(25) = VarietyCode
                a(26) = HandlingUnitCode
                a(27) = ProductSizeCode
                a(28) = GradeCode
                a(29) = FacilityId
                a(30) = PalletTypeId
                a(31) = BrandId
                a(32) = GradeId
                a(33) = VarietyId
                a(34) = HandlingUnitId
                a(35) = ProductSizeId
                a(36) = ProduceId
                a(37) = GrowingMethodId
                a(38) = InwardsProduct
                a(39) = PalletStatusId
                ' The last slot, index 40, is the upper bound declared above; writing a 42nd
                ' column without raising it would throw IndexOutOfRangeException.
                a(40) = PartPallet
                Return a
            End Function

        End Class


        ''' <summary>
        ''' Ordinal positions of the columns in the ListAsDataTable SELECT, for reading a DataRow by
        ''' index; for example row(ListAsDataTableColumnIndex.Weight) reads position 23. The values
        ''' only hold while the SELECT keeps its current order.
        ''' </summary>
        Public Enum ListAsDataTableColumnIndex
            [PalletId] = 0
            [PalletNumber] = 1
            [PalletProductCode] = 2
            [PalletProductDescription] = 3
            [PalletTypeDescription] = 4
            [PalletFacility] = 5
            [MixedMaterial] = 6
            [TippedPackrunCode] = 7
            [PalletStatusDescription] = 8
            ''' <summary>
            ''' Position 9 is the column the view spells "PackID", though this member is named
            ''' PackId.
            ''' </summary>
            [PackId] = 9
            [PackNumber] = 10
            [PackedOnDate] = 11
            [BestBeforeDate] = 12
            [HarvestDate] = 13
            [PackProductCode] = 14
            [PackProductDescription] = 15
            [PackedPackrunCode] = 16
            [QcLot] = 17
            [PlantingCode] = 18
            [BatchCode] = 19
            [Grower] = 20
            [HandlingUnitDescription] = 21
            [ProductSizeDescription] = 22
            ''' <summary>
            ''' Weight sits at position 23, between ProductSizeDescription and PackReportingUnitId,
            ''' as in the SELECT.
            ''' </summary>
            [Weight] = 23
            [PackReportingUnitId] = 24
            [VarietyCode] = 25
            [HandlingUnitCode] = 26
            [ProductSizeCode] = 27
            [GradeCode] = 28
            ''' <summary>
            ''' FacilityId at 29 opens the run of Integer key columns that ends with PalletStatusId
            ''' at 39.
            ''' </summary>
            [FacilityId] = 29
            [PalletTypeId] = 30
            [BrandId] = 31
            [GradeId] = 32
            [VarietyId] = 33
            [HandlingUnitId] = 34
            [ProductSizeId] = 35
            [ProduceId] = 36
            [GrowingMethodId] = 37
            [InwardsProduct] = 38
            [PalletStatusId] = 39
            ''' <summary>
            ''' The highest value, 40, equals the upper bound used in FieldNames.ToArray, so enum
            ''' values and array indices stay interchangeable.
            ''' </summary>
            [PartPallet] = 40
        End Enum

End Class
