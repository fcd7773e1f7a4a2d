' Gives Product typed query helpers and the row-level plumbing they rest on. Every filter and
' count method follows one pattern. It builds a fresh FilterArguments, sets a ">=" criterion on
' DeletedDate and an "=" criterion on one foreign-key column, then passes it to one of the
' instance's general query methods: Products, ListAsDataTable, ListAsProducts,
' FetchListForComboControl or RecordCount. The method family picks the result shape and the name
' suffix picks the filtered column. The constructors defer to the base class, and NewCommon marks
' the class as using a deleted date. GetOpenRecordSelect supplies the dbo.Product column list,
' RecordData moves values between a dictionary and the held row, and GetHandlingUnitType runs one
' join through the instance's database.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.DapperObjects
Imports DorleZa.FreshPlatformApiCommunication
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.MYOBApiCommunication.MYOBv3.Data
Imports DorleZa.RegistryWrappers
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.ComponentModel.DataAnnotations
Imports System.Windows.Forms
Imports DorleZa.FreshPlatformApiCommunication.Models
Imports Z.BulkOperations

Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IAllocationProduct
    Implements IFileImportObjectValidator


#Region "Filter Methods"

    ' Filter Methods

    Public Overloads Function ListAsDataTableBySecondaryLabelTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        ' A new FilterArguments is built on every call, so criteria never carry over between calls
        ' or between the four result shapes of the same filter.
        Dim Args As New FilterArguments
        ' Every two-argument helper in this file sets this ">=" criterion the same way, so passing
        ' the same date to different helpers gives comparable row sets.
        Args.DeletedDate(">=") = deletedDate
        ' The "=" operator asks for an exact integer match. For example, value 4 keeps only rows
        ' whose SecondaryLabelTypeId is 4, within the deleted-date bound above.
        Args.SecondaryLabelTypeId("=") = value
        ' The result is whatever ListAsDataTable yields for these two criteria, as untyped rows
        ' rather than Product objects.
        Return Me.ListAsDataTable(Args)

    End Function
    ''' <summary>
    ''' Takes the same two criteria as the DataTable variant above, but ListAsProducts returns the
    ''' matches as a List of Product instances.
    ''' </summary>
    Public Overloads Function ListAsProductsBySecondaryLabelTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.SecondaryLabelTypeId("=") = value
        ' The caller receives a list even when nothing matches, as far as ListAsProducts returns
        ' one. The filter itself adds no special case for zero or negative IDs.
        Return Me.ListAsProducts(Args)

    End Function

    ''' <summary>
    ''' The combo-control variant differs from the list variants only in the base method it calls,
    ''' so changing a criterion here and not there would make a dropdown disagree with a grid.
    ''' </summary>
    Public Overloads Function FetchListForComboControlBySecondaryLabelTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.SecondaryLabelTypeId("=") = value
        ' FetchListForComboControl is an instance member, so per-instance settings such as the
        ' fetch-list flags declared below travel with this call.
        Return Me.FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' First of four helpers for the pallet card format column. This one returns the IQueryable
    ''' from Products instead of a built list or table.
    ''' </summary>
    Public Overloads Function ProductsByPalletCardFormatId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' Swapping the column setter is the only difference from the secondary-label helpers. New
        ' helpers copy this block and change just this line and the method name.
        Args.PalletCardFormatId("=") = value
        ' The query object comes straight back from Products, so any further filtering or
        ' enumeration happens in the caller.
        Return Me.Products(Args)

    End Function

    ''' <summary>
    ''' Returns DataTable rows for products with the given pallet card format, bounded by the same
    ''' deleted-date criterion.
    ''' </summary>
    Public Overloads Function ListAsDataTableByPalletCardFormatId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.PalletCardFormatId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    ''' <summary>
    ''' Returns Product objects for a pallet card format. For example, (3, d) sets
    ''' PalletCardFormatId "=" 3 and DeletedDate "&gt;=" d before calling ListAsProducts.
    ''' </summary>
    Public Overloads Function ListAsProductsByPalletCardFormatId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.PalletCardFormatId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    ''' <summary>
    ''' Feeds a combo control with products of one pallet card format. Its criteria match the three
    ''' pallet-card helpers above.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByPalletCardFormatId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.PalletCardFormatId("=") = value
        Return Me.FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' Four helpers keyed on ProductRelationTypeId follow, one per result shape, all with the
    ''' shared deleted-date bound.
    ''' </summary>
    Public Overloads Function ProductsByProductRelationTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' Only this setter distinguishes the block. The other three ProductRelationType helpers
        ' below set the same column with the same "=" operator.
        Args.ProductRelationTypeId("=") = value
        Return Me.Products(Args)

    End Function

    ''' <summary>
    ''' Returns the DataTable form of products with the given relation type.
    ''' </summary>
    Public Overloads Function ListAsDataTableByProductRelationTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductRelationTypeId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    ''' <summary>
    ''' Returns the typed-list form of products with the given relation type.
    ''' </summary>
    Public Overloads Function ListAsProductsByProductRelationTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductRelationTypeId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    ''' <summary>
    ''' Returns the combo-control form of products with the given relation type.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByProductRelationTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductRelationTypeId("=") = value
        Return Me.FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' Four helpers keyed on AccountingSubBranchId, in the same order as the other groups: query,
    ''' DataTable, list, combo.
    ''' </summary>
    Public Overloads Function ProductsByAccountingSubBranchId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' This is an exact match on the sub-branch ID. RecordCountByAccountingBranchId further
        ' down filters the separate AccountingBranchId column instead.
        Args.AccountingSubBranchId("=") = value
        Return Me.Products(Args)

    End Function

    Public Overloads Function ListAsDataTableByAccountingSubBranchId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.AccountingSubBranchId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    ''' <summary>
    ''' Returns typed Product objects for one accounting sub-branch.
    ''' </summary>
    Public Overloads Function ListAsProductsByAccountingSubBranchId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.AccountingSubBranchId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    ''' <summary>
    ''' Returns combo-control rows for one accounting sub-branch.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByAccountingSubBranchId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.AccountingSubBranchId("=") = value
        Return Me.FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' Four helpers keyed on EdiReportingUnitId, which is a separate column from ReportingUnitID in
    ''' the select list.
    ''' </summary>
    Public Overloads Function ProductsByEdiReportingUnitId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' Filters EdiReportingUnitId, not ReportingUnitID. The two columns both appear in
        ' GetOpenRecordSelect and must not be confused when copying this block.
        Args.EdiReportingUnitId("=") = value
        Return Me.Products(Args)

    End Function

    Public Overloads Function ListAsDataTableByEdiReportingUnitId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.EdiReportingUnitId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    ''' <summary>
    ''' Returns typed products for one EDI reporting unit.
    ''' </summary>
    Public Overloads Function ListAsProductsByEdiReportingUnitId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.EdiReportingUnitId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    ''' <summary>
    ''' Returns combo-control rows for one EDI reporting unit.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByEdiReportingUnitId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.EdiReportingUnitId("=") = value
        Return Me.FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' Four helpers keyed on ProgrammeId, built the same way as the groups above.
    ''' </summary>
    Public Overloads Function ProductsByProgrammeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' This is an exact match on the programme ID, combined in the same FilterArguments with
        ' the deleted-date bound.
        Args.ProgrammeId("=") = value
        Return Me.Products(Args)

    End Function

    Public Overloads Function ListAsDataTableByProgrammeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProgrammeId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    ''' <summary>
    ''' Returns typed products for one programme.
    ''' </summary>
    Public Overloads Function ListAsProductsByProgrammeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProgrammeId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    Public Overloads Function FetchListForComboControlByProgrammeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProgrammeId("=") = value
        Return Me.FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' Four helpers keyed on FruitLabelId. It is a different column from LabelTypeID and
    ''' SecondaryLabelTypeId.
    ''' </summary>
    Public Overloads Function ProductsByFruitLabelId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' Filters FruitLabelId only, even though the same row also carries LabelTypeID and
        ' SecondaryLabelTypeId.
        Args.FruitLabelId("=") = value
        Return Me.Products(Args)

    End Function

    Public Overloads Function ListAsDataTableByFruitLabelId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.FruitLabelId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    ''' <summary>
    ''' Returns typed products for one fruit label.
    ''' </summary>
    Public Overloads Function ListAsProductsByFruitLabelId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.FruitLabelId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    Public Overloads Function FetchListForComboControlByFruitLabelId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.FruitLabelId("=") = value
        Return Me.FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' Four helpers keyed on ItemBrandId. It is a separate column from BrandID, which only
    ''' RecordCountByBrandId filters.
    ''' </summary>
    Public Overloads Function ProductsByItemBrandId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' This is an exact match on ItemBrandId, not BrandID. Both columns exist on the Product
        ' row.
        Args.ItemBrandId("=") = value
        Return Me.Products(Args)

    End Function

    Public Overloads Function ListAsDataTableByItemBrandId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ItemBrandId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    ''' <summary>
    ''' Returns typed products for one item brand.
    ''' </summary>
    Public Overloads Function ListAsProductsByItemBrandId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ItemBrandId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    Public Overloads Function FetchListForComboControlByItemBrandId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ItemBrandId("=") = value
        Return Me.FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' Four helpers keyed on CountryOfOriginId, a separate column from ProductOf in the select
    ''' list.
    ''' </summary>
    Public Overloads Function ProductsByCountryOfOriginId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' Filters by the ID column CountryOfOriginId, not by the ProductOf column.
        Args.CountryOfOriginId("=") = value
        Return Me.Products(Args)

    End Function

    Public Overloads Function ListAsDataTableByCountryOfOriginId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.CountryOfOriginId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    ''' <summary>
    ''' Returns typed products for one country of origin.
    ''' </summary>
    Public Overloads Function ListAsProductsByCountryOfOriginId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.CountryOfOriginId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    Public Overloads Function FetchListForComboControlByCountryOfOriginId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.CountryOfOriginId("=") = value
        Return Me.FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' Four helpers keyed on DefaultOrderFacilityId, with the same shape as the other groups.
    ''' </summary>
    Public Overloads Function ProductsByDefaultOrderFacilityId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' This is an exact match on the default order facility ID, under the same deleted-date
        ' bound.
        Args.DefaultOrderFacilityId("=") = value
        Return Me.Products(Args)

    End Function

    Public Overloads Function ListAsDataTableByDefaultOrderFacilityId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.DefaultOrderFacilityId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    Public Overloads Function ListAsProductsByDefaultOrderFacilityId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.DefaultOrderFacilityId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    ''' <summary>
    ''' Returns combo-control rows for products whose default order facility is the given ID.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByDefaultOrderFacilityId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.DefaultOrderFacilityId("=") = value
        Return Me.FetchListForComboControl(Args)

    End Function

    ''' <summary>
    ''' Four helpers keyed on ProductGenerationId.
    ''' </summary>
    Public Overloads Function ProductsByProductGenerationId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' This is an exact match on the generation ID. The instance flag
        ' GenerationRequiredOnFetchList does not change this criterion.
        Args.ProductGenerationId("=") = value
        Return Me.Products(Args)

    End Function

    Public Overloads Function ListAsDataTableByProductGenerationId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductGenerationId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    Public Overloads Function ListAsProductsByProductGenerationId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductGenerationId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    ''' <summary>
    ''' Returns combo-control rows for one product generation, using the instance's fetch-list
    ''' settings.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByProductGenerationId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductGenerationId("=") = value
        Return Me.FetchListForComboControl(Args)

    End Function
    ''' <summary>
    ''' Last filter group: four helpers keyed on DefaultUnitOfMeasureId, matching its RecordCount
    ''' counterpart at the end of the next region.
    ''' </summary>
    Public Overloads Function ProductsByDefaultUnitOfMeasureId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Linq.IQueryable(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        ' This is an exact match on the default unit of measure ID.
        Args.DefaultUnitOfMeasureId("=") = value
        Return Me.Products(Args)

    End Function

    Public Overloads Function ListAsDataTableByDefaultUnitOfMeasureId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.DefaultUnitOfMeasureId("=") = value
        Return Me.ListAsDataTable(Args)

    End Function
    Public Overloads Function ListAsProductsByDefaultUnitOfMeasureId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Collections.Generic.List(Of Product)

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.DefaultUnitOfMeasureId("=") = value
        Return Me.ListAsProducts(Args)

    End Function

    ''' <summary>
    ''' Returns combo-control rows for one default unit of measure.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByDefaultUnitOfMeasureId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Data.DataTable

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.DefaultUnitOfMeasureId("=") = value
        ' Closes the filter helpers. Each foreign-key column here has a matching RecordCount
        ' helper below with identical criteria.
        Return Me.FetchListForComboControl(Args)

    End Function


#End Region
#Region "RecordCount Methods"

    ' Record Count Methods
    Public Overloads Function RecordCountByVarietyId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        ' Count helpers build the same criteria as the filter helpers but call RecordCount. For
        ' the same arguments, the count should agree with the number of rows ListAsDataTable
        ' returns.
        Dim Args As New FilterArguments
        ' The deleted-date bound is applied to counts exactly as to lists, so a count taken with
        ' one date and a list taken with another can disagree.
        Args.DeletedDate(">=") = deletedDate
        ' For example, RecordCountByVarietyId(7, d) counts rows with VarietyId = 7 and DeletedDate
        ' >= d.
        Args.VarietyId("=") = value
        ' The count comes back as an Int32 from RecordCount. This helper adds no handling for
        ' empty results beyond what RecordCount returns.
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products of one grade under the deleted-date bound.
    ''' </summary>
    Public Overloads Function RecordCountByGradeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.GradeId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products of one produce ID under the deleted-date bound.
    ''' </summary>
    Public Overloads Function RecordCountByProduceId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProduceId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products that use one handling unit. GetHandlingUnitType below reads the same
    ''' HandlingUnitId link for a single product.
    ''' </summary>
    Public Overloads Function RecordCountByHandlingUnitId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.HandlingUnitId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products of one pack type.
    ''' </summary>
    Public Overloads Function RecordCountByPackTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.PackTypeId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products of one product size.
    ''' </summary>
    Public Overloads Function RecordCountByProductSizeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductSizeId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products of one picking method.
    ''' </summary>
    Public Overloads Function RecordCountByPickingMethodId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.PickingMethodId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products of one product colour.
    ''' </summary>
    Public Overloads Function RecordCountByProductColourId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductColourId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' The only single-argument count: it sets no foreign-key criterion, so it counts every Product
    ''' row that meets the deleted-date bound alone.
    ''' </summary>
    Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As System.Int32

        ' Without an ID criterion, the result is the widest count in this file for a given date.
        Dim Args As New FilterArguments
        ' The parameter is named value here, but it fills the same DeletedDate ">=" slot that the
        ' other helpers fill from deletedDate.
        Args.DeletedDate(">=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products with one label type (LabelTypeID column).
    ''' </summary>
    Public Overloads Function RecordCountByLabelTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.LabelTypeId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts on BrandID, which is distinct from ItemBrandId. This pair of columns has no matching
    ''' list helpers in this file.
    ''' </summary>
    Public Overloads Function RecordCountByBrandId(ByVal value As Integer, ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.BrandId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products of one order unit type.
    ''' </summary>
    Public Overloads Function RecordCountByOrderUnitTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.OrderUnitTypeId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products in one product group.
    ''' </summary>
    Public Overloads Function RecordCountByProductGroupId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductGroupId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products of one order size.
    ''' </summary>
    Public Overloads Function RecordCountByOrderSizeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.OrderSizeId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products in one stock-take group.
    ''' </summary>
    Public Overloads Function RecordCountByStockTakeGroupId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.StockTakeGroupId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products with one freight code.
    ''' </summary>
    Public Overloads Function RecordCountByProductFreightCodeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductFreightCodeId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products whose DowngradeProductId points at the given value. Value is the ID of
    ''' another Product row, so this counts products that downgrade to it.
    ''' </summary>
    Public Overloads Function RecordCountByDowngradeProductId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.DowngradeProductId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts on AccountingBranchId, the parent column beside AccountingSubBranchId.
    ''' </summary>
    Public Overloads Function RecordCountByAccountingBranchId(ByVal value As Integer,
                                          ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.AccountingBranchId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts on OrderVarietyId, which is separate from the VarietyId counted at the top of this
    ''' region.
    ''' </summary>
    Public Overloads Function RecordCountByOrderVarietyId(ByVal value As Integer,
                                          ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.OrderVarietyId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products of one growing method.
    ''' </summary>
    Public Overloads Function RecordCountByGrowingMethodId(ByVal value As Integer,
                                          ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.GrowingMethodId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' This helper and the count helpers after it pair with the filter groups above and use
    ''' identical criteria.
    ''' </summary>
    Public Overloads Function RecordCountBySecondaryLabelTypeId(ByVal value As Integer,
                                          ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.SecondaryLabelTypeId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products of one pallet card format.
    ''' </summary>
    Public Overloads Function RecordCountByPalletCardFormatId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.PalletCardFormatId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products of one product relation type.
    ''' </summary>
    Public Overloads Function RecordCountByProductRelationTypeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductRelationTypeId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products of one accounting sub-branch.
    ''' </summary>
    Public Overloads Function RecordCountByAccountingSubBranchId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.AccountingSubBranchId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products of one EDI reporting unit.
    ''' </summary>
    Public Overloads Function RecordCountByEdiReportingUnitId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.EdiReportingUnitId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products of one programme.
    ''' </summary>
    Public Overloads Function RecordCountByProgrammeId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProgrammeId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products of one fruit label.
    ''' </summary>
    Public Overloads Function RecordCountByFruitLabelId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.FruitLabelId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products of one item brand.
    ''' </summary>
    Public Overloads Function RecordCountByItemBrandId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ItemBrandId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products of one country of origin.
    ''' </summary>
    Public Overloads Function RecordCountByCountryOfOriginId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.CountryOfOriginId("=") = value
        Return Me.RecordCount(Args)

    End Function
    ''' <summary>
    ''' Counts products of one default order facility. Its signature sits on one line but the
    ''' criteria are the same as its neighbours.
    ''' </summary>
    Public Overloads Function RecordCountByDefaultOrderFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.DefaultOrderFacilityId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products of one product generation.
    ''' </summary>
    Public Overloads Function RecordCountByProductGenerationId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.ProductGenerationId("=") = value
        Return Me.RecordCount(Args)

    End Function

    ''' <summary>
    ''' Counts products of one default unit of measure.
    ''' </summary>
    Public Overloads Function RecordCountByDefaultUnitOfMeasureId(ByVal value As Integer,
                                           ByVal deletedDate As Date) As System.Int32

        Dim Args As New FilterArguments
        Args.DeletedDate(">=") = deletedDate
        Args.DefaultUnitOfMeasureId("=") = value
        ' This is the last count helper. Adding a column means adding a FilterArguments setter for
        ' it and a helper following this shape.
        Return Me.RecordCount(Args)

    End Function

#End Region

#Region "New"

    ''' <summary>
    ''' Auto-property that starts False on every new instance and can be set per instance before
    ''' fetch-list calls.
    ''' </summary>
    Public Property IncludeNoOrdersAllowedOnFetchList As Boolean = False
    ''' <summary>
    ''' Auto-property that starts False on every new instance. It is independent of the
    ''' ProductGenerationId filter helpers.
    ''' </summary>
    Public Property GenerationRequiredOnFetchList As Boolean = False

    ''' <summary>
    ''' Parameterless constructor. All setup is delegated to the base class.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub
    ''' <summary>
    ''' Constructor taking system arguments only. It passes them straight to the base class.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)

        MyBase.New(sysArgs)

    End Sub
    ''' <summary>
    ''' Constructor taking a transaction only. It passes it to the base class so later queries can
    ''' run inside it.
    ''' </summary>
    Public Sub New(ByVal transaction As DbTransaction)

        MyBase.New(transaction)

    End Sub

    ''' <summary>
    ''' Constructor taking both system arguments and a transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' Override hooked into base initialisation. Product-specific settings are applied after the
    ''' base has done its own.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Base setup runs first so that anything it sets for sysArgs and transaction is in place
        ' before the Product settings below.
        MyBase.NewCommon(sysArgs, transaction)
        ' Stores a readable form of the class name, obtained from ClassNameToText.
        Me.ClassNameAsWords = Me.ClassNameToText
        ' Marks Product as a class with a deleted date, which fits the DeletedDate criteria set in
        ' every filter and count helper above.
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Standard Properties and Methods"

    ''' <summary>
    ''' Supplies the column list and table for reading Product rows. The string has no WHERE or
    ''' ORDER BY clause, so on its own it selects every row.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Column names here are read by name elsewhere: RecordData reads ProductId, and the
        ' filters name columns such as PalletCardFormatId. Renaming one must happen everywhere it
        ' is used.
        Return "SELECT  ProductId, VarietyId, GradeId, ProduceId, HandlingUnitId, PackTypeId, ProductSizeId, " & _
               "PickingMethodId, ProductColourId, ProductCode, ProductDescription, FruitPerPack, Weight, " & _
               "InwardsProduct, DeletedDate, " & _
               "CreatedDateTime, ConcurTimeStamp, LogisticsProductMapping, LabelTypeID, BestBeforeDays, ExternalProductCode, ExternalProductBarCode, LabelProductText, " & _
               "BrandID, OrderUnitTypeID, ShowBrand, ShowPackType, ShowGrower, ShowSize, ShowGrade, CustomLabelText, ShowColour, " & _
               "ProductGroupID, ReportingUnitID, OrderSizeID, LargeText, VegFedLevy, VegFedPayable, " & _
               "ExportLabelCode, ShowInStockTake, StockTakeGroupID, ProductOf, ProductFreightCodeID, NoPackingAllowed, " & _
               "OrderProduct, TCE, DowngradeProductId, ProductImage, DefaultSalesPrice, GSTApplicable, DisplayUntilDays, AccountingBranchId, OrderVarietyId, SendToGardeLinAsKg, GrowingMethodId, " & _
               "OverpackWeight, SecondaryLabelTypeId, PalletCardFormatId, ProductRelationTypeId, AccountingSubBranchId, EdiReportingUnitId, ProgrammeId, ExcludeFromPnL, " & _
               "DefaultPurchasePrice, FruitLabelId, ItemBrandId, CountryOfOriginId, UnitEquivilant, PackingCost, NoReceivalsAllowed, NoOrdersAllowed, DefaultValue, DefaultOrderFacilityId, " & _
               "ProductGenerationId, DefaultUnitOfMeasureId " & _
               "FROM [dbo].[Product]"
    End Function

    ''' <summary>
    ''' Exposes the held data row as a dictionary and lets a dictionary be written back into it. The
    ''' setter also refreshes identity and state flags.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of System.Object, System.Object)
        Get
            ' Each read builds the dictionary from mDataRow through DataRowToRecordData.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)

        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of System.Object, System.Object))
            ' Creates a data row first when none exists, so the copy below always has a target
            ' row.
            If mDataRow Is Nothing Then NewData()

            ' The incoming values are copied into the row before any state is derived. The steps
            ' below read ID, ProductId and DeletedDate from the row, so this order must be kept.
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' Set The Old Values To The Loaded Values
            Me.OldId = ID
            ' The new-record flag comes from the loaded key. For example, ProductId 0 sets mbIsNew
            ' to True, while ProductId 57 sets it to False.
            mbIsNew = (CInt(mDataRow.Item("ProductId")) = 0)
            ' The record counts as deleted whenever DeletedDate differs from the shared
            ' EmptyDateValue constant.
            RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property


    ''' <summary>
    ''' Looks up the HandlingUnitTypeId of this product's handling unit, through a single join on
    ''' HandlingUnitId.
    ''' </summary>
    Public Function GetHandlingUnitType() As Integer
        ' The inner join returns no row for an ID that names no product, or for a product whose
        ' HandlingUnitId has no matching HandlingUnit row.
        Dim SQL As String = "SELECT HandlingUnit.HandlingUnitTypeId " & _
                            "FROM Product " & _
                            "INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId " & _
                            "WHERE ProductId = @ProductId"

        ' The cast to SystemArguments sits outside the Try. If mSysArgs is not that type, the
        ' InvalidCastException reaches the caller directly.
        Dim Db As Database = CType(mSysArgs, SystemArguments).Db

        ' Any failure in building or running the command is caught and thrown again to the caller.
        Try


            ' A plain SQL text command is built from the fixed string, with the product key
            ' supplied as a parameter rather than joined into the text.
            Dim Cmd As DbCommand = Db.GetSqlStringCommand(SQL)
            ' Binds this instance's ID as an Int32 to the ProductId parameter named in the WHERE
            ' clause.
            Db.AddInParameter(Cmd, "ProductId", DbType.Int32, Me.ID)
            ' Runs the scalar through mSysArgs and mDbTransaction, so the lookup shares any
            ' transaction the instance was built with. The integer -1 is passed as the helper's
            ' extra argument.
            Return Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, Cmd, -1)

        Catch ex As Exception
            ' Passes the caught exception on to the caller, so the method adds no error handling
            ' of its own.
            Throw ex
        End Try
    End Function

#End Region

End Class
