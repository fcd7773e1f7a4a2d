' Reads rows of the database view dbo.vw_PalletListForReturn and describes its columns for callers
' that filter or display them. An instance is built with system arguments and a transaction.
' ListAsDataTable uses both to turn a filter object into conditions, build a command around a
' fixed SELECT and return the rows as a DataTable. The nested FilterArguments class records
' per-column conditions under TABLE_NAME and the view's column names, which match the names in
' GetPropertysFieldName and FieldNames, including spaced ones such as Product Size. FieldNames,
' the column-index enum and the two visible-column lists are static descriptions of the same
' columns and need no instance.
Imports System
Imports Torvovia.Core

Imports System.Data
Imports System.Reflection

''' <summary>
''' Each instance holds only the system arguments and transaction given to the constructor;
''' everything else in the class is shared constants, static helpers or nested types.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_PalletListForReturn

    ''' <summary>
    ''' System arguments passed unchanged to each Core.Data call in ListAsDataTable; set once by the
    ''' constructor and never reassigned.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction passed to both CreateCommand and ExecuteDataTable, so building and running the
    ''' query use the same one; set only by the constructor.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Translates a property's name, read from m.Name, into the view's column name; nothing else
    ''' about the member is used. Most names map to themselves, but three gain a space and five end
    ''' in uppercase ID, for example ProductSize gives Product Size and OrderId gives OrderID. The
    ''' returned names agree with the FieldNames constants.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        'Mapping a property to its field name
        Dim FName As String

        Select Case m.Name
            Case "PalletId" : FName = "PalletId"
            Case "PalletNumber" : FName = "PalletNumber"
            Case "Product" : FName = "Product"
            Case "ProductId" : FName = "ProductId"
            Case "Count" : FName = "Count"
            Case "Variety" : FName = "Variety"
            Case "VarietyId" : FName = "VarietyId"
            Case "GradeId" : FName = "GradeId"
            Case "Grade" : FName = "Grade"
            Case "ProductSizeId" : FName = "ProductSizeId"
            Case "ProductSize" : FName = "Product Size"
            Case "BrandId" : FName = "BrandID"
            Case "Brand" : FName = "Brand"
            Case "FacilityId" : FName = "FacilityId"
            Case "Facility" : FName = "Facility"
            Case "PalletTypeId" : FName = "PalletTypeID"
            Case "PalletType" : FName = "Pallet Type"
            Case "PalletStatusId" : FName = "PalletStatusID"
            Case "Status" : FName = "Status"
            Case "HandlingUnitId" : FName = "HandlingUnitId"
            Case "HandlingUnit" : FName = "Handling Unit"
            Case "ProduceId" : FName = "ProduceId"
            Case "ProduceCode" : FName = "ProduceCode"
            Case "InwardsProduct" : FName = "InwardsProduct"
            Case "OrderId" : FName = "OrderID"
            Case "DeletedDate" : FName = "DeletedDate"
            Case "PackNumber" : FName = "PackNumber"
            Case "PackId" : FName = "PackID"
            Case "Supplier" : FName = "Supplier"
            Case "PackDate" : FName = "PackDate"
            ' Any name not listed, such as IsBin or a list property like PalletIds, raises
            ' NotSupportedException instead of returning a value, so FName is always assigned
            ' whenever the Return is reached.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return FName

    End Function

    ''' <summary>
    ''' GetType returns the runtime type, so a derived class would report its own name rather than
    ''' vw_PalletListForReturn.
    ''' </summary>
    Public Overrides Function ToString() As String
        'Override ToString to return the class name
        Return Me.GetType.Name

    End Function

    ''' <summary>
    ''' The PalletNumber column of a row; MasterDetailDebitDataProvider groups and relates on its name.
    ''' </summary>
    Public Property PalletNumber As String

    ''' <summary>
    ''' Instance access to the same constant that FilterArguments uses as the table key for every
    ''' filter it stores.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME

        End Get
    End Property

    ''' <summary>
    ''' View name without the dbo schema prefix; the SELECT in ListAsDataTable spells the view out
    ''' in full separately, so changing this constant does not change the query text.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletListForReturn"


    ''' <summary>
    ''' Runs the fixed SELECT against the view with conditions taken from filterArgs and returns the
    ''' matching rows as a DataTable. The conditions string is built first and handed to
    ''' CreateCommand together with the stored system arguments and transaction, and the same two
    ''' are then used to execute the command.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        'List
        'Get a list of records returned as a DataTable

        Dim listColumn As String = String.Empty
        ' listColumn and this value are always empty here; both are passed to CreateCommand as
        ' they are.
        Dim strANDWHERE_ As String = String.Empty

        ' Column names containing spaces are bracketed. DeletedDate is not selected, although
        ' FilterArguments can still filter on it, and IsBin is selected although it has no entry
        ' in FieldNames, the column-index enum or GetPropertysFieldName.
        Dim strFromWhere As String = "SELECT  dbo.vw_PalletListForReturn.PalletId, dbo.vw_PalletListForReturn.PalletNumber, dbo.vw_PalletListForReturn.Product, dbo.vw_PalletListForReturn.ProductId, dbo.vw_PalletListForReturn.Count, dbo.vw_PalletListForReturn.Variety, dbo.vw_PalletListForReturn.VarietyId, dbo.vw_PalletListForReturn.GradeId, dbo.vw_PalletListForReturn.Grade, dbo.vw_PalletListForReturn.ProductSizeId, dbo.vw_PalletListForReturn.[Product Size], dbo.vw_PalletListForReturn.BrandID, dbo.vw_PalletListForReturn.Brand, dbo.vw_PalletListForReturn.FacilityId, dbo.vw_PalletListForReturn.Facility, dbo.vw_PalletListForReturn.PalletTypeID, dbo.vw_PalletListForReturn.[Pallet Type], dbo.vw_PalletListForReturn.PalletStatusID, dbo.vw_PalletListForReturn.Status, dbo.vw_PalletListForReturn.HandlingUnitId, dbo.vw_PalletListForReturn.[Handling Unit], dbo.vw_PalletListForReturn.ProduceId, dbo.vw_PalletListForReturn.ProduceCode, dbo.vw_PalletListForReturn.InwardsProduct, dbo.vw_PalletListForReturn.OrderID, dbo.vw_PalletListForReturn.PackNumber, dbo.vw_PalletListForReturn.PackID, dbo.vw_PalletListForReturn.Supplier, dbo.vw_PalletListForReturn.PackDate, dbo.vw_PalletListForReturn.IsBin FROM dbo.vw_PalletListForReturn"

        ' This query text has no WHERE clause of its own; every condition comes from filterArgs
        ' through this call.
        Dim strConditions As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command as the Return leaves it, after ExecuteDataTable
            ' has produced the table.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strFromWhere, strConditions, listColumn, strANDWHERE_)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

        Catch ex As Exception
            ' Any exception from building or running the command reaches the caller as a new plain
            ' Exception with the same message text; its original type is not kept.
            Throw New Exception(ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Each property records or reads one condition in the base class, keyed by TABLE_NAME and a
    ''' view column name. The optional arithOperator index chooses the comparison and defaults to
    ''' "=", so f.Count("&gt;") = 5 stores a greater-than condition while f.Count = 5 stores
    ''' equality. Getters accept the operator argument but do not use it.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        'Data class for list filters

        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey("vw_PalletListForReturn", "PalletId")>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Only PalletId carries the DisplayName and RadPropertyKey attributes; like every
                ' Integer getter here it supplies 0 as the default argument to GetFilterValue.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List setters are write-only and target the same column as the matching single-value
        ''' property, here PalletId, passing the list and then the property's own name twice; with
        ''' no getter, a list filter cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String getters supply an empty string as the default argument to GetFilterValue.
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                ' Text columns use DbType.AnsiString, so string filter values are typed as
                ' non-Unicode parameters.
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Product", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' ProductIds filters the ProductId column, not a column of its own name; the view
                ' has no ProductIds column.
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Count", 0)
            End Get
            Set(ByVal value As Integer)
                ' Count is an Integer column, so a range can be expressed by operator, for example
                ' f.Count(">=") = 10.
                SetFilter(TABLE_NAME, "Count", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Variety(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Variety", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Variety", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Like every list setter, VarietyIds reuses the arithOperator given by the caller
                ' for the whole list.
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property Grade(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Grade", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Grade", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property ProductSize(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The column key keeps the view's space, Product Size, matching what
                ' GetPropertysFieldName returns for ProductSize.
                Return GetFilterValue(Of String)(TABLE_NAME, "Product Size", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product Size", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The key is BrandID with uppercase ID, unlike the property name; the list setter
                ' and FieldNames.BrandId use the same spelling.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BrandID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        Public Property Brand(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Brand", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Brand", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property Facility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Facility", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Facility", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' PalletTypeID is spelled with uppercase ID here and in the list setter below.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Pallet Type keeps its space as the key, while the property name has none.
                Return GetFilterValue(Of String)(TABLE_NAME, "Pallet Type", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Pallet Type", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' PalletStatusID, like BrandID and PalletTypeID, differs in case from its property
                ' name.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletStatusID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        Public Property Status(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Status", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Status", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property HandlingUnit(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Handling Unit is the third spaced column key, alongside Product Size and Pallet
                ' Type.
                Return GetFilterValue(Of String)(TABLE_NAME, "Handling Unit", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Handling Unit", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' InwardsProduct is the only Boolean filter; its getter supplies False as the
                ' default and the setter uses DbType.Boolean.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "InwardsProduct", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The key is OrderID, the same name that ListAsDataTable selects.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Nothing converted to DateTime is DateTime.MinValue, 1 January 0001 at midnight,
                ' which is the default this getter supplies.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a range condition on DeletedDate through SetDateRange instead of SetFilter, so no
        ''' operator is taken; both bounds are required arguments.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' PackID with uppercase ID is the key for both this property and PackIds.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Supplier", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Supplier", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' As with DeletedDate, the default supplied here is DateTime.MinValue.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "PackDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "PackDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper as DeletedDateRangeSet, applied to PackDate, which is also one of the
        ''' names in GetPackVisibleColumns.
        ''' </summary>
        Public Sub PackDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackDate", fromDate, toDate)
        End Sub


    End Class

    ''' <summary>
    ''' Holds the view's column names as constants so callers need no literal strings; each value
    ''' equals what GetPropertysFieldName returns for the property of the same name.
    ''' </summary>
    Public Class FieldNames
        'Open record Select
        '    Data class for ListAs ......

        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, Product, ProductId, Count, Variety, VarietyId, GradeId, Grade, ProductSizeId, Product Size, BrandID, Brand, FacilityId, Facility, PalletTypeID, Pallet Type, PalletStatusID, Status, HandlingUnitId, Handling Unit, ProduceId, ProduceCode, InwardsProduct, OrderID, DeletedDate, PackNumber, PackID, Supplier, PackDate FROM dbo.vw_PalletListForReturn"

        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const Product As String = "Product"
        Public Const ProductId As String = "ProductId"
        Public Const Count As String = "Count"
        Public Const Variety As String = "Variety"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const Grade As String = "Grade"
        Public Const ProductSizeId As String = "ProductSizeId"
        ''' <summary>
        ''' The constant's name drops the space while its value keeps it, so FieldNames.ProductSize
        ''' is Product Size.
        ''' </summary>
        Public Const ProductSize As String = "Product Size"
        Public Const BrandId As String = "BrandID"
        Public Const Brand As String = "Brand"
        Public Const FacilityId As String = "FacilityId"
        Public Const Facility As String = "Facility"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletType As String = "Pallet Type"
        Public Const PalletStatusId As String = "PalletStatusID"
        Public Const Status As String = "Status"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnit As String = "Handling Unit"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const InwardsProduct As String = "InwardsProduct"
        ''' <summary>
        ''' OrderId as a constant name, OrderID as its value.
        ''' </summary>
        Public Const OrderId As String = "OrderID"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const PackNumber As String = "PackNumber"
        Public Const PackId As String = "PackID"
        Public Const Supplier As String = "Supplier"
        Public Const PackDate As String = "PackDate"

        ''' <summary>
        ''' Builds a new array on each call holding the 30 names in the same order as
        ''' ListAsDataTableColumnIndex, so FieldNames.ToArray()(ListAsDataTableColumnIndex.PackDate)
        ''' is PackDate at index 29; changing a returned array does not affect later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return New String() {PalletId, PalletNumber, Product, ProductId, Count, Variety, VarietyId, GradeId, Grade, ProductSizeId, ProductSize, BrandId, Brand, FacilityId, Facility, PalletTypeId, PalletType, PalletStatusId, Status, HandlingUnitId, HandlingUnit, ProduceId, ProduceCode, InwardsProduct, OrderId, DeletedDate, PackNumber, PackId, Supplier, PackDate}

        End Function

    End Class



    ''' <summary>
    ''' Numbers the 30 columns from 0 to 29 in the order of FieldNames.ToArray; a column added or
    ''' moved in one must be matched in the other for the lookup to hold.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        PalletNumber = 1
        Product = 2
        ProductId = 3
        Count = 4
        Variety = 5
        VarietyId = 6
        GradeId = 7
        Grade = 8
        ProductSizeId = 9
        ProductSize = 10
        BrandId = 11
        Brand = 12
        FacilityId = 13
        Facility = 14
        PalletTypeId = 15
        PalletType = 16
        PalletStatusId = 17
        Status = 18
        HandlingUnitId = 19
        HandlingUnit = 20
        ProduceId = 21
        ProduceCode = 22
        InwardsProduct = 23
        OrderId = 24
        DeletedDate = 25
        PackNumber = 26
        PackId = 27
        Supplier = 28
        PackDate = 29
    End Enum


    ''' <summary>
    ''' Returns 11 column names for pallet display, using spaced view names such as Handling Unit
    ''' rather than property names and leaving out every ID column; a new array is built on each
    ''' call.
    ''' </summary>
    Public Shared Function GetPalletVisibleColumns() As IEnumerable(Of String)
        Return {"PalletNumber", "Product", "Count", "ProduceCode", "Variety", "Grade", "Handling Unit", "Product Size", "Facility", "Pallet Type", "Status"}
    End Function
    ''' <summary>
    ''' Returns 10 names for pack display; seven are shared with the pallet list, with PackNumber in
    ''' place of PalletNumber and Supplier and PackDate in place of Facility, Pallet Type and
    ''' Status.
    ''' </summary>
    Public Shared Function GetPackVisibleColumns() As IEnumerable(Of String)
        Return {"PackNumber", "Product", "Count", "ProduceCode", "Variety", "Grade", "Handling Unit", "Product Size", "Supplier", "PackDate"}
    End Function

    ''' <summary>
    ''' Both arguments are stored as given, with no checks, and are used by every later
    ''' ListAsDataTable call on this instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

End Class
