Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Data-contract serialization writes only members marked DataMember, and none of the members in
''' this class are marked. The stored system arguments and transaction therefore never travel with a
''' serialized instance.
''' </summary>
<Runtime.Serialization.DataContractAttribute()>
Public Class vw_InwardsReceiptPackListingReport

    ''' <summary>
    ''' System arguments passed to both Torvovia.Core.Data calls in ListAsDataTable. The field is
    ''' private and assigned only in the constructor, so every query made through one instance uses
    ''' the same arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed alongside mSysArgs to CreateCommand and ExecuteDataTable, so the query
    ''' runs inside whatever transaction the caller supplied. Nothing in this class commits, rolls
    ''' back or disposes it, so that stays the caller's job.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' View name used in the FROM of both SELECT statements, returned by TableName, and passed as
    ''' the first argument of every filter call, so the query and its filters refer to the same
    ''' object. It does not change the column prefixes that ListAsDataTable types out literally.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InwardsReceiptPackListingReport"

    ''' <summary>
    ''' Neither argument is checked here; both are only stored. A bad value first shows up when
    ''' ListAsDataTable runs and hands them to the data helpers.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#Region "Table Properties"
   ''' <summary>
   ''' Each constant's value is the column name as written in the SQL, and its name follows the
   ''' filter property's name; for most columns the two are identical. Filter properties,
   ''' GetPropertysFieldName and ToArray all read these values, so a changed value reaches every
   ''' filter on that column.
   ''' </summary>
   Public Class FieldNames
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const SourceFacility As String = "SourceFacility"
        Public Const DestinationFacility As String = "DestinationFacility"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const ReceiptedFacility As String = "ReceiptedFacility"
        Public Const PackNumber As String = "PackNumber"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PackStatus As String = "PackStatus"
        Public Const Weight As String = "Weight"
        Public Const DespatchNumber As String = "DespatchNumber"
        Public Const PackrunNumber As String = "PackrunNumber"
        Public Const OrderType As String = "OrderType"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const InwardsReceiptType As String = "InwardsReceiptType"
        Public Const PalletType As String = "PalletType"
        Public Const InwardsProduct As String = "InwardsProduct"
        Public Const ProductId As String = "ProductId"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductColourId As String = "ProductColourId"
        ''' <summary>
        ''' The constant is named BrandId but its value is BrandID, the spelling both SELECT lists
        ''' use. FilterArguments.BrandId and BrandIds send this value, so brand filters name the
        ''' column with uppercase ID.
        ''' </summary>
        Public Const BrandId As String = "BrandID"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const BrandCode As String = "BrandCode"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const GradeCode As String = "GradeCode"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const DestinationFacilityId As String = "DestinationFacilityId"
        Public Const InwardsReceiptTypeId As String = "InwardsReceiptTypeId"
        ''' <summary>
        ''' Same casing split as BrandId: constant PackStatusId, column PackStatusID. The enum
        ''' member and filter properties keep the PackStatusId spelling.
        ''' </summary>
        Public Const PackStatusId As String = "PackStatusID"
        ''' <summary>
        ''' Value PalletTypeID matches the SELECT lists, while the constant, enum member and filter
        ''' properties use PalletTypeId.
        ''' </summary>
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const Product As String = "Product"
        Public Const SupplierModule As String = "SupplierModule"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const PalletId As String = "PalletId"

        ''' <summary>
        ''' Unqualified 45-column SELECT over the whole view with no WHERE, ORDER BY or GROUP BY, in
        ''' the same column order as ToArray and the enum. With TABLE_NAME substituted, the text
        ''' ends in FROM dbo.vw_InwardsReceiptPackListingReport. Because it is a Const built from
        ''' another Const, the whole string is fixed at compile time.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, InwardsReceiptNumber, SourceFacility, DestinationFacility, SupplierCode, ReceiptedFacility, PackNumber, PalletNumber, PackStatus, Weight, DespatchNumber, PackrunNumber, OrderType, CustomerCode, FacilityDescription, ReceiptedDate, InwardsReceiptType, PalletType, InwardsProduct, ProductId, ProduceId, VarietyId, GradeId, HandlingUnitId, PackTypeId, ProductSizeId, ProductColourId, BrandID, ProduceCode, VarietyCode, HandlingUnitCode, BrandCode, ProductColourCode, PackTypeCode, ProductSizeCode, GradeCode, SourceFacilityId, DestinationFacilityId, InwardsReceiptTypeId, PackStatusID, PalletTypeID, Product, SupplierModule, DeletedDate, PalletId FROM dbo." & TABLE_NAME

        ''' <summary>
        ''' The array literal builds a new array on every call, so a caller may change the result
        ''' without affecting later calls. The 45 names follow the enum order, so each name's
        ''' position equals its ListAsDataTableColumnIndex value: Weight sits at 9, ReceiptedDate at
        ''' 15 and PalletId at 44.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.InwardsReceiptId, FieldNames.InwardsReceiptNumber, FieldNames.SourceFacility, FieldNames.DestinationFacility,
                    FieldNames.SupplierCode, FieldNames.ReceiptedFacility, FieldNames.PackNumber, FieldNames.PalletNumber, FieldNames.PackStatus,
                    FieldNames.Weight, FieldNames.DespatchNumber, FieldNames.PackrunNumber, FieldNames.OrderType, FieldNames.CustomerCode,
                    FieldNames.FacilityDescription, FieldNames.ReceiptedDate, FieldNames.InwardsReceiptType, FieldNames.PalletType, FieldNames.InwardsProduct,
                    FieldNames.ProductId, FieldNames.ProduceId, FieldNames.VarietyId, FieldNames.GradeId, FieldNames.HandlingUnitId, FieldNames.PackTypeId,
                    FieldNames.ProductSizeId, FieldNames.ProductColourId, FieldNames.BrandId, FieldNames.ProduceCode, FieldNames.VarietyCode,
                    FieldNames.HandlingUnitCode, FieldNames.BrandCode, FieldNames.ProductColourCode, FieldNames.PackTypeCode, FieldNames.ProductSizeCode,
                    FieldNames.GradeCode, FieldNames.SourceFacilityId, FieldNames.DestinationFacilityId, FieldNames.InwardsReceiptTypeId,
                    FieldNames.PackStatusId, FieldNames.PalletTypeId, FieldNames.Product, FieldNames.SupplierModule, FieldNames.DeletedDate, FieldNames.PalletId}
        End Function

    End Class
#End Region

#Region "Load Method"
    ''' <summary>
    ''' Maps a reflected member's name to the view column it stands for. The exception text shows it
    ''' serves filter expressions. Only the 45 names in the Case labels are accepted. Any other
    ''' member, such as TableName or ToString, raises NotSupportedException instead of returning a
    ''' column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim result As String
        ' m.Name is read without a null check, so passing Nothing fails here with a
        ' NullReferenceException before any Case is tried. Matching uses the names exactly as
        ' written in the labels.
        Select Case m.Name
            Case "InwardsReceiptId" : result = "InwardsReceiptId"
            Case "InwardsReceiptNumber" : result = "InwardsReceiptNumber"
            Case "SourceFacility" : result = "SourceFacility"
            Case "DestinationFacility" : result = "DestinationFacility"
            Case "SupplierCode" : result = "SupplierCode"
            Case "ReceiptedFacility" : result = "ReceiptedFacility"
            Case "PackNumber" : result = "PackNumber"
            Case "PalletNumber" : result = "PalletNumber"
            Case "PackStatus" : result = "PackStatus"
            Case "Weight" : result = "Weight"
            Case "DespatchNumber" : result = "DespatchNumber"
            Case "PackrunNumber" : result = "PackrunNumber"
            Case "OrderType" : result = "OrderType"
            Case "CustomerCode" : result = "CustomerCode"
            Case "FacilityDescription" : result = "FacilityDescription"
            Case "ReceiptedDate" : result = "ReceiptedDate"
            Case "InwardsReceiptType" : result = "InwardsReceiptType"
            Case "PalletType" : result = "PalletType"
            Case "InwardsProduct" : result = "InwardsProduct"
            Case "ProductId" : result = "ProductId"
            Case "ProduceId" : result = "ProduceId"
            Case "VarietyId" : result = "VarietyId"
            Case "GradeId" : result = "GradeId"
            Case "HandlingUnitId" : result = "HandlingUnitId"
            Case "PackTypeId" : result = "PackTypeId"
            Case "ProductSizeId" : result = "ProductSizeId"
            Case "ProductColourId" : result = "ProductColourId"
            ' Member and column names differ only in case here: a member called BrandId returns
            ' BrandID, the spelling the SELECT lists use.
            Case "BrandId" : result = "BrandID"
            Case "ProduceCode" : result = "ProduceCode"
            Case "VarietyCode" : result = "VarietyCode"
            Case "HandlingUnitCode" : result = "HandlingUnitCode"
            Case "BrandCode" : result = "BrandCode"
            Case "ProductColourCode" : result = "ProductColourCode"
            Case "PackTypeCode" : result = "PackTypeCode"
            Case "ProductSizeCode" : result = "ProductSizeCode"
            Case "GradeCode" : result = "GradeCode"
            Case "SourceFacilityId" : result = "SourceFacilityId"
            Case "DestinationFacilityId" : result = "DestinationFacilityId"
            Case "InwardsReceiptTypeId" : result = "InwardsReceiptTypeId"
            ' Same case change as BrandId. PackStatusId returns PackStatusID, and on the next line
            ' PalletTypeId returns PalletTypeID.
            Case "PackStatusId" : result = "PackStatusID"
            Case "PalletTypeId" : result = "PalletTypeID"
            Case "Product" : result = "Product"
            Case "SupplierModule" : result = "SupplierModule"
            Case "DeletedDate" : result = "DeletedDate"
            Case "PalletId" : result = "PalletId"
            ' The message carries the member name, so a member called Notes would report that
            ' using the property 'Notes' in filter expressions is not supported. A newly added
            ' column needs its own Case line here, or filtering on it throws.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        ' Every path that reaches this line passes through a Case that assigned result, since the
        ' Else branch throws. That is why result needs no initial value.
        Return result
    End Function

#End Region

#Region "Optional ToString Override"

    ''' <summary>
    ''' Returns the runtime type's name, so an instance of this class reads as
    ''' vw_InwardsReceiptPackListingReport. The stored arguments and transaction play no part in the
    ''' text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

#End Region

#Region "List as DataTable"

    ''' <summary>
    ''' Zero-based indexes that follow the column order of the SELECT in ListAsDataTable and of
    ''' ToArray. InwardsReceiptId is 0, PackStatus is 8, Weight is 9 and ReceiptedDate is 15.
    ''' Inserting a member anywhere shifts every later value by one, so the enum, the SELECT and
    ''' ToArray must change together.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        InwardsReceiptId
        InwardsReceiptNumber
        SourceFacility
        DestinationFacility
        SupplierCode
        ReceiptedFacility
        PackNumber
        PalletNumber
        PackStatus
        Weight
        DespatchNumber
        PackrunNumber
        OrderType
        CustomerCode
        FacilityDescription
        ReceiptedDate
        InwardsReceiptType
        PalletType
        InwardsProduct
        ProductId
        ProduceId
        VarietyId
        GradeId
        HandlingUnitId
        PackTypeId
        ProductSizeId
        ProductColourId
        ''' <summary>
        ''' BrandId is 27; the enum uses the property spelling rather than the column's BrandID,
        ''' which has no effect on the number.
        ''' </summary>
        BrandId
        ProduceCode
        VarietyCode
        HandlingUnitCode
        BrandCode
        ProductColourCode
        PackTypeCode
        ProductSizeCode
        GradeCode
        SourceFacilityId
        DestinationFacilityId
        InwardsReceiptTypeId
        PackStatusId
        PalletTypeId
        Product
        SupplierModule
        DeletedDate
        ''' <summary>
        ''' PalletId is the last member at 44, so the enum covers 45 columns, the same count as
        ''' FieldNames.ToArray and both SELECT lists.
        ''' </summary>
        PalletId
    End Enum

    ''' <summary>
    ''' Returns the shared TABLE_NAME constant, so every instance reports the same view name
    ''' whatever arguments it was built with.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the fixed SELECT, derives a where clause from filterArgs, has CreateCommand assemble
    ''' the command, and returns whatever ExecuteDataTable produces. The stored system arguments and
    ''' transaction feed both helper calls, so the constructor must have run with the values the
    ''' query should use. Any exception from these steps reaches the caller as a plain Exception
    ''' carrying only the original message.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Together with groupingByFieldNames, this is passed to CreateCommand as an empty string.
        ' Nothing in this method sets either one, so it never asks for ordering or grouping,
        ' whatever filterArgs holds.
        Dim orderByFieldNames As String = String.Empty
        Dim groupingByFieldNames As String = String.Empty

        ' Multiple sort columns not yet supported.

        Dim sb As String = "SELECT  " &
                            "dbo.vw_InwardsReceiptPackListingReport.InwardsReceiptId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.InwardsReceiptNumber, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.SourceFacility, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.DestinationFacility, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.SupplierCode, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.ReceiptedFacility, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.PackNumber, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.PalletNumber, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.PackStatus, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.Weight, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.DespatchNumber, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.PackrunNumber, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.OrderType, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.CustomerCode, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.FacilityDescription, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.ReceiptedDate, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.InwardsReceiptType, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.PalletType, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.InwardsProduct, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.ProductId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.ProduceId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.VarietyId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.GradeId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.HandlingUnitId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.PackTypeId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.ProductSizeId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.ProductColourId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.BrandID, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.ProduceCode, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.VarietyCode, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.HandlingUnitCode, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.BrandCode, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.ProductColourCode, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.PackTypeCode, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.ProductSizeCode, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.GradeCode, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.SourceFacilityId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.DestinationFacilityId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.InwardsReceiptTypeId, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.PackStatusID, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.PalletTypeID, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.Product, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.SupplierModule, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.DeletedDate, " &
                                   "dbo.vw_InwardsReceiptPackListingReport.PalletId FROM dbo." & TABLE_NAME

        ' The where clause is derived from filterArgs before the command exists. filterArgs is
        ' then also handed to CreateCommand, so the same filter object feeds both the clause text
        ' and the command.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Declared outside the Using block so it can be assigned inside and still be returned
        ' after that block has disposed the command.
        Dim dt As DataTable

        ' The Try covers both command creation and execution, so failures from either step are
        ' rewrapped by the Catch below.
        Try

            ' The SELECT, the where clause and the two empty strings go to CreateCommand as
            ' separate arguments, so sb itself never contains a WHERE. The Using block disposes
            ' the command as soon as ExecuteDataTable returns or throws. The DataTable is not
            ' disposed here and passes to the caller.
            Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(
             mSysArgs,
             mdbTransaction,
             filterArgs,
             sb,
             whereClause,
             orderByFieldNames,
             groupingByFieldNames)
                ' Runs with the same system arguments and transaction that built the command, so
                ' both steps act within one transaction context.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' The caller receives the DataTable, whose columns follow ListAsDataTableColumnIndex
            ' when read by the names in the SELECT above.
            Return dt

        Catch Ex As Exception
            ' Only Ex.Message is carried over. The new exception is a plain System.Exception with
            ' no InnerException, so callers cannot catch the original exception type, and its
            ' stack trace does not come with it.
            Throw New Exception(Ex.Message)
        End Try

    End Function
#End Region

#Region "Instanced Based Strongly Typed FilterArguments Class"

    ''' <summary>
    ''' Typed filter builder for ListAsDataTable. Each setter records one condition through the
    ''' inherited SetFilter, keyed by TABLE_NAME and a FieldNames column, with a DbType matching the
    ''' property's type. Each getter asks GetFilterValue for the same table and column. The optional
    ''' arithOperator index defaults to "=" and is used only when setting; getters ignore it. Every
    ''' Integer column also has a write-only plural property taking a List(Of Integer), and the two
    ''' Date columns have range helpers.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "InwardsReceiptId"

        ''' <summary>
        ''' Write-only because it only forwards a list to SetFilter and has no getter. It targets
        ''' the same InwardsReceiptId column as the single-value property below. Its own name goes
        ''' in twice as the last two SetFilter arguments, and every other plural property follows
        ''' that pattern with its own name.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' An operator given in the index, as in InwardsReceiptIds("<>") = ids, reaches
                ' SetFilter unchanged alongside the list. Leaving the index out sends "=".
                SetFilter(TABLE_NAME,
                    FieldNames.InwardsReceiptId,
                    DbType.Int32,
                    value,
                    arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        ''' <summary>
        ''' The only property in the class with these two attributes. RadPropertyKey receives the
        ''' same table and column pair that the getter and setter use.
        ''' </summary>
        <DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, FieldNames.InwardsReceiptId)>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The arithOperator index is not read here, so InwardsReceiptId(">") and
                ' InwardsReceiptId() ask GetFilterValue for the same table and column, with 0 as
                ' the third argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(value As Integer)
                ' Assigning filters.InwardsReceiptId(">=") = 100 sends the column name,
                ' DbType.Int32, 100 and ">=" to SetFilter.
                SetFilter(TABLE_NAME,
                    FieldNames.InwardsReceiptId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "InwardsReceiptNumber"

        ''' <summary>
        ''' String properties send DbType.String and pass an empty string as GetFilterValue's third
        ''' argument. Unlike the Integer columns, none of them has a list form.
        ''' </summary>
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.InwardsReceiptNumber,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "SourceFacility"

        ''' <summary>
        ''' Filters on the source facility as text. The numeric key has its own SourceFacilityId
        ''' property further down, with a list form.
        ''' </summary>
        Public Property SourceFacility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceFacility, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.SourceFacility,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "DestinationFacility"

        ''' <summary>
        ''' Text counterpart of DestinationFacilityId, which appears further down with a list form.
        ''' </summary>
        Public Property DestinationFacility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationFacility, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.DestinationFacility,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "SupplierCode"

        ''' <summary>
        ''' The view exposes no supplier identifier column, so this code and SupplierModule are the
        ''' only supplier filters here.
        ''' </summary>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.SupplierCode,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "ReceiptedFacility"

        ''' <summary>
        ''' There is no ReceiptedFacilityId column in the view, so this text property is the only
        ''' filter on the receipted facility.
        ''' </summary>
        Public Property ReceiptedFacility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReceiptedFacility, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.ReceiptedFacility,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "PackNumber"

        ''' <summary>
        ''' Pack and pallet numbers are held as strings with DbType.String, so any operator is
        ''' applied to text values, not numbers.
        ''' </summary>
        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.PackNumber,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "PalletNumber"

        ''' <summary>
        ''' Text number of the pallet. The numeric PalletId near the end of the class filters the
        ''' key column instead.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.PalletNumber,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "PackStatus"

        ''' <summary>
        ''' Text form of the status. PackStatusId below filters the numeric key, whose column is
        ''' spelled PackStatusID.
        ''' </summary>
        Public Property PackStatus(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackStatus, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.PackStatus,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "Weight"

        ''' <summary>
        ''' The only Decimal filter, sending DbType.Decimal and passing 0D to GetFilterValue. Weight
        ''' has no list form or range helper.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME,
                    FieldNames.Weight,
                    DbType.Decimal,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "DespatchNumber"

        ''' <summary>
        ''' Text-only filter; the view has no separate despatch key column.
        ''' </summary>
        Public Property DespatchNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.DespatchNumber,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "PackrunNumber"

        ''' <summary>
        ''' Text-only filter on the pack run number, with no numeric counterpart among the view's
        ''' columns.
        ''' </summary>
        Public Property PackrunNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.PackrunNumber,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "OrderType"

        ''' <summary>
        ''' Order type is exposed only as text; there is no OrderTypeId column to filter by key.
        ''' </summary>
        Public Property OrderType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderType, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.OrderType,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "CustomerCode"

        ''' <summary>
        ''' Customer is exposed only as a code column, so this is the single customer filter.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.CustomerCode,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "FacilityDescription"

        ''' <summary>
        ''' Free-text facility description. The operator given in the index, such as a pattern
        ''' operator, reaches SetFilter unchanged.
        ''' </summary>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.FacilityDescription,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "ReceiptedDate"

        ''' <summary>
        ''' Single-value date filter sending DbType.DateTime with the chosen operator.
        ''' ReceiptedDateRangeSet below sets both ends of a span in one call.
        ''' </summary>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing passed as a Date becomes Date's default, 1 January 0001 at midnight, so
                ' GetFilterValue receives that value, not a null reference.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ReceiptedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME,
                    FieldNames.ReceiptedDate,
                    DbType.DateTime,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hands the ReceiptedDate column and both dates to the inherited SetDateRange. fromDate
        ''' must come first; the two dates go through without being compared or reordered.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub

#End Region

#Region "InwardsReceiptType"

        ''' <summary>
        ''' Text name of the receipt type; the numeric key is InwardsReceiptTypeId, which also has a
        ''' list form.
        ''' </summary>
        Public Property InwardsReceiptType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptType, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.InwardsReceiptType,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "PalletType"

        ''' <summary>
        ''' Text name of the pallet type; PalletTypeId near the end filters the key column spelled
        ''' PalletTypeID.
        ''' </summary>
        Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletType, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.PalletType,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "InwardsProduct"

        ''' <summary>
        ''' The only Boolean filter, sending DbType.Boolean and passing False as GetFilterValue's
        ''' third argument.
        ''' </summary>
        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.InwardsProduct, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME,
                    FieldNames.InwardsProduct,
                    DbType.Boolean,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "ProductId"

        ''' <summary>
        ''' Numeric product key. The Product property near the end filters the product as text.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.ProductId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of ProductId. Both properties target FieldNames.ProductId; this one adds
        ''' "ProductIds" twice as the trailing SetFilter arguments.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.ProductId,
                    DbType.Int32,
                    value,
                    arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

#End Region

#Region "ProduceId"

        ''' <summary>
        ''' Numeric produce key with 0 as GetFilterValue's third argument. ProduceCode further down
        ''' is the text form.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.ProduceId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of ProduceId, passing "ProduceIds" as both trailing SetFilter arguments.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.ProduceId,
                    DbType.Int32,
                    value,
                    arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

#End Region

#Region "VarietyId"

        ''' <summary>
        ''' Numeric variety key; VarietyCode is its text counterpart.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.VarietyId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sends the whole list for the VarietyId column under the name "VarietyIds".
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.VarietyId,
                    DbType.Int32,
                    value,
                    arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

#End Region

#Region "GradeId"

        ''' <summary>
        ''' Numeric grade key; GradeCode is its text counterpart.
        ''' </summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.GradeId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.GradeId,
                    DbType.Int32,
                    value,
                    arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

#End Region

#Region "HandlingUnitId"

        ''' <summary>
        ''' Numeric handling-unit key; HandlingUnitCode filters the same unit by text.
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.HandlingUnitId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.HandlingUnitId,
                    DbType.Int32,
                    value,
                    arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

#End Region

#Region "PackTypeId"

        ''' <summary>
        ''' Numeric pack-type key; PackTypeCode filters the same pack type by text.
        ''' </summary>
        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.PackTypeId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.PackTypeId,
                    DbType.Int32,
                    value,
                    arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

#End Region

#Region "ProductSizeId"

        ''' <summary>
        ''' Numeric size key; ProductSizeCode filters the same size by text.
        ''' </summary>
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.ProductSizeId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.ProductSizeId,
                    DbType.Int32,
                    value,
                    arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

#End Region

#Region "ProductColourId"

        ''' <summary>
        ''' Numeric colour key; ProductColourCode filters the same colour by text.
        ''' </summary>
        Public Property ProductColourId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductColourId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.ProductColourId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductColourIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.ProductColourId,
                    DbType.Int32,
                    value,
                    arithOperator, "ProductColourIds", "ProductColourIds")
            End Set
        End Property

#End Region

#Region "BrandID"

        ''' <summary>
        ''' Sends FieldNames.BrandId, whose value is BrandID, so the filter names the column in the
        ''' casing the SELECT lists use.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BrandId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.BrandId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for the BrandID column, passing "BrandIds" twice as the trailing SetFilter
        ''' arguments.
        ''' </summary>
        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.BrandId,
                    DbType.Int32,
                    value,
                    arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

#End Region

#Region "ProduceCode"

        ''' <summary>
        ''' From here to GradeCode, the code columns are text filters with no list form, each paired
        ''' with an Id property above.
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.ProduceCode,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "VarietyCode"

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.VarietyCode,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "HandlingUnitCode"

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.HandlingUnitCode,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "BrandCode"

        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.BrandCode,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "ProductColourCode"

        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductColourCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.ProductColourCode,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "PackTypeCode"

        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.PackTypeCode,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "ProductSizeCode"

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.ProductSizeCode,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "GradeCode"

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.GradeCode,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "SourceFacilityId"

        ''' <summary>
        ''' Numeric source facility key; SourceFacility earlier filters the same facility by text.
        ''' </summary>
        Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SourceFacilityId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.SourceFacilityId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of SourceFacilityId under the name "SourceFacilityIds".
        ''' </summary>
        Public WriteOnly Property SourceFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.SourceFacilityId,
                    DbType.Int32,
                    value,
                    arithOperator, "SourceFacilityIds", "SourceFacilityIds")
            End Set
        End Property

#End Region

#Region "DestinationFacilityId"

        ''' <summary>
        ''' Numeric destination facility key; DestinationFacility earlier filters it by text.
        ''' </summary>
        Public Property DestinationFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DestinationFacilityId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.DestinationFacilityId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        Public WriteOnly Property DestinationFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.DestinationFacilityId,
                    DbType.Int32,
                    value,
                    arithOperator, "DestinationFacilityIds", "DestinationFacilityIds")
            End Set
        End Property

#End Region

#Region "InwardsReceiptTypeId"

        ''' <summary>
        ''' Numeric receipt-type key; InwardsReceiptType earlier filters it by text.
        ''' </summary>
        Public Property InwardsReceiptTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.InwardsReceiptTypeId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        Public WriteOnly Property InwardsReceiptTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.InwardsReceiptTypeId,
                    DbType.Int32,
                    value,
                    arithOperator, "InwardsReceiptTypeIds", "InwardsReceiptTypeIds")
            End Set
        End Property

#End Region

#Region "PackStatusId"

        ''' <summary>
        ''' The setter sends FieldNames.PackStatusId, whose value is PackStatusID, so the filter
        ''' uses the column's uppercase spelling.
        ''' </summary>
        Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackStatusId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.PackStatusId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for the PackStatusID column under the name "PackStatusIds".
        ''' </summary>
        Public WriteOnly Property PackStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.PackStatusId,
                    DbType.Int32,
                    value,
                    arithOperator, "PackStatusIds", "PackStatusIds")
            End Set
        End Property

#End Region

#Region "PalletTypeId"

        ''' <summary>
        ''' Like PackStatusId, this targets a column spelled with uppercase ID, here PalletTypeID.
        ''' </summary>
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.PalletTypeId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.PalletTypeId,
                    DbType.Int32,
                    value,
                    arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

#End Region

#Region "Product"

        ''' <summary>
        ''' Text form of the product; ProductId and ProductIds filter the numeric key.
        ''' </summary>
        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Product, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.Product,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "SupplierModule"

        ''' <summary>
        ''' Text filter with no matching Id column in the view.
        ''' </summary>
        Public Property SupplierModule(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModule, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME,
                    FieldNames.SupplierModule,
                    DbType.String,
                    value,
                    arithOperator)
            End Set
        End Property

#End Region

#Region "DeletedDate"

        ''' <summary>
        ''' Second Date filter, with the same Nothing-as-default getter and DbType.DateTime setter
        ''' as ReceiptedDate.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME,
                    FieldNames.DeletedDate,
                    DbType.DateTime,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for DeletedDate. It passes fromDate and toDate unchanged to SetDateRange, as
        ''' ReceiptedDateRangeSet does for its own column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

#End Region

#Region "PalletId"

        ''' <summary>
        ''' Numeric pallet key; PalletNumber earlier filters the pallet by its text number.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME,
                    FieldNames.PalletId,
                    DbType.Int32,
                    value,
                    arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last list property. Like the others, it passes its own name, "PalletIds", as the final
        ''' two SetFilter arguments for the PalletId column.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME,
                    FieldNames.PalletId,
                    DbType.Int32,
                    value,
                    arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

#End Region

    End Class
#End Region


End Class
