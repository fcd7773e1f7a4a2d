' Reads rows from the database view vw_ProductionPlanInstoreProducts and returns them as
' DataTables. Each list method builds a fixed SELECT, turns the caller's filter arguments into a
' WHERE clause with Torvovia.Core.Data.CreateWhereFromArrayList, and runs it through CreateCommand
' and ExecuteDataTable using the sysArgs and transaction stored by the constructor. The two
' specialised lists then reshape the result: one adds a per-row Requested Quantity, the other
' groups rows by product attributes, sums instore quantity and adds a QtyToRequest column set to
' zero. GetPropertysFieldName and the column-index enum tie property names and positions to the
' view's columns.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core

<DataContract()> _
Partial Public Class vw_ProductionPlanInstoreProducts
	Inherits Object


#Region " Base Class Property Declarations "
	''' <summary>
	''' Passed unchanged to every Torvovia.Core.Data call below; it is set only in the constructor.
	''' </summary>
	Private mSysArgs As Torvovia.Interfaces.ISystemArguments
	''' <summary>
	''' Every query runs inside this transaction, so reads see whatever the caller has already
	''' written in it.
	''' </summary>
	Private mdbTransaction As System.Data.Common.DbTransaction
	''' <summary>
	''' Returned by TableName and matching the view named in each FROM clause.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_ProductionPlanInstoreProducts"

	''' <summary>
	''' Maps a property name to the view column a filter expression must use, taking only
	''' MemberInfo.Name. Most names map to themselves, but BrandId becomes BrandID and
	''' InstoreQuantity becomes "Instore Quantity" with a space, so a filter on InstoreQuantity
	''' targets [Instore Quantity]. Any name not listed, such as OrderLineId or QtyToRequest, throws
	''' NotSupportedException rather than returning a guess.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Dim propName As String = m.Name

		Select Case propName
			Case "SupplierId" : Return "SupplierId"
			Case "SupplierCode" : Return "SupplierCode"
			Case "SupplierDescription" : Return "SupplierDescription"
			Case "SupplierModuleId" : Return "SupplierModuleId"
			Case "SupplierModuleCode" : Return "SupplierModuleCode"
			Case "SupplierModuleDescription" : Return "SupplierModuleDescription"
			Case "PlantingId" : Return "PlantingId"
			Case "PlantingCode" : Return "PlantingCode"
			Case "BatchId" : Return "BatchId"
			Case "BatchCode" : Return "BatchCode"
			Case "ProductId" : Return "ProductId"
			Case "ProductCode" : Return "ProductCode"
			Case "ProductDescription" : Return "ProductDescription"
			Case "ProduceId" : Return "ProduceId"
			Case "ProduceCode" : Return "ProduceCode"
			Case "ProduceDescription" : Return "ProduceDescription"
			Case "VarietyId" : Return "VarietyId"
			Case "VarietyCode" : Return "VarietyCode"
			Case "VarietyDescription" : Return "VarietyDescription"
			Case "GradeId" : Return "GradeId"
			Case "GradeCode" : Return "GradeCode"
			Case "GradeDescription" : Return "GradeDescription"
			Case "ProductSizeId" : Return "ProductSizeId"
			Case "ProductSizeCode" : Return "ProductSizeCode"
			Case "ProductSizeDescription" : Return "ProductSizeDescription"
			Case "HandlingUnitId" : Return "HandlingUnitId"
			Case "HandlingUnitCode" : Return "HandlingUnitCode"
			Case "HandlingUnitDescription" : Return "HandlingUnitDescription"
			Case "BrandId" : Return "BrandID"
			Case "BrandCode" : Return "BrandCode"
			Case "BrandDescription" : Return "BrandDescription"
			Case "HarvestDate" : Return "HarvestDate"
			Case "PackDate" : Return "PackDate"
			Case "InstoreQuantity" : Return "Instore Quantity"
			Case "AllocatedQuantity" : Return "Allocated Quantity"
			Case Else : Throw New System.NotSupportedException("Using the property '" + propName + "' in filter expressions is not supported.")
		End Select

	End Function
#End Region

    ''' <summary>
    ''' Returns the runtime type name, so an instance displays as vw_ProductionPlanInstoreProducts.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

#Region " Constructors "
	''' <summary>
	''' Every query in this class passes this sysArgs and transaction on to Torvovia.Core.Data. The
	''' fields are set only here, so an instance keeps one transaction for its lifetime.
	''' </summary>
	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		mSysArgs = sysArgs
		mdbTransaction = transaction
	End Sub

#End Region


    ''' <summary>
    ''' Instance access to TABLE_NAME for callers holding an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

	''' <summary>
	''' Returns every filtered row of the view with the 34 columns listed in the SELECT, in that
	''' order, with no ordering or grouping.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
		Dim strWhereClause As String
		Dim strOrderByClause As String = String.Empty
		Dim strGroupByClause As String = String.Empty
		' Column order here is what ListAsDataTableColumnIndex relies on; inserting or moving a
		' column shifts every index after it.
		Dim strSelect As String = "SELECT " & _
        " dbo.vw_ProductionPlanInstoreProducts.SupplierId, dbo.vw_ProductionPlanInstoreProducts.SupplierCode, dbo.vw_ProductionPlanInstoreProducts.SupplierDescription, dbo.vw_ProductionPlanInstoreProducts.SupplierModuleId, dbo.vw_ProductionPlanInstoreProducts.SupplierModuleCode, dbo.vw_ProductionPlanInstoreProducts.SupplierModuleDescription, dbo.vw_ProductionPlanInstoreProducts.PlantingId, dbo.vw_ProductionPlanInstoreProducts.PlantingCode, dbo.vw_ProductionPlanInstoreProducts.BatchId, dbo.vw_ProductionPlanInstoreProducts.BatchCode, dbo.vw_ProductionPlanInstoreProducts.ProductId, dbo.vw_ProductionPlanInstoreProducts.ProductCode, dbo.vw_ProductionPlanInstoreProducts.ProductDescription, dbo.vw_ProductionPlanInstoreProducts.ProduceId, dbo.vw_ProductionPlanInstoreProducts.ProduceCode, dbo.vw_ProductionPlanInstoreProducts.ProduceDescription, dbo.vw_ProductionPlanInstoreProducts.VarietyId, dbo.vw_ProductionPlanInstoreProducts.VarietyCode, dbo.vw_ProductionPlanInstoreProducts.VarietyDescription, dbo.vw_ProductionPlanInstoreProducts.GradeId, dbo.vw_ProductionPlanInstoreProducts.GradeCode, dbo.vw_ProductionPlanInstoreProducts.GradeDescription, dbo.vw_ProductionPlanInstoreProducts.ProductSizeId, dbo.vw_ProductionPlanInstoreProducts.ProductSizeCode, dbo.vw_ProductionPlanInstoreProducts.ProductSizeDescription, dbo.vw_ProductionPlanInstoreProducts.HandlingUnitId, dbo.vw_ProductionPlanInstoreProducts.HandlingUnitCode, dbo.vw_ProductionPlanInstoreProducts.HandlingUnitDescription, dbo.vw_ProductionPlanInstoreProducts.BrandID, dbo.vw_ProductionPlanInstoreProducts.BrandCode, dbo.vw_ProductionPlanInstoreProducts.BrandDescription, dbo.vw_ProductionPlanInstoreProducts.HarvestDate, dbo.vw_ProductionPlanInstoreProducts.PackDate, dbo.vw_ProductionPlanInstoreProducts.[Instore Quantity]" & _
 " FROM dbo.vw_ProductionPlanInstoreProducts"
		' filterArgs is used twice: here to build the WHERE text, and again in CreateCommand
		' alongside it.
		strWhereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Try
			' The Using disposes only the command once the table is filled; the returned DataTable
			' outlives it.
			Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhereClause, strOrderByClause, strGroupByClause)
				Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
				Return dt
			End Using
		Catch ex As Exception
			' Callers receive a plain System.Exception holding only the original message; the
			' original exception is not attached as an inner exception.
			Throw New System.Exception(ex.Message)
		End Try
	End Function

    ''' <summary>
    ''' Members follow the SELECT order of ListAsDataTable, so SupplierId is 0, BrandId is 28 and
    ''' InstoreQuantity is 33.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
		SupplierId
		SupplierCode
		SupplierDescription
		SupplierModuleId
		SupplierModuleCode
		SupplierModuleDescription
		PlantingId
		PlantingCode
		BatchId
		BatchCode
		ProductId
		ProductCode
		ProductDescription
		ProduceId
		ProduceCode
		ProduceDescription
		VarietyId
		VarietyCode
		VarietyDescription
		GradeId
		GradeCode
		GradeDescription
		ProductSizeId
		ProductSizeCode
		ProductSizeDescription
		HandlingUnitId
		HandlingUnitCode
		HandlingUnitDescription
		BrandId
		BrandCode
		BrandDescription
		HarvestDate
		PackDate
		InstoreQuantity
		AllocatedQuantity
	End Enum

	''' <summary>
	''' Runs the same query as ListAsDataTable, then adds an Integer column Requested Quantity to
	''' every returned row.
	''' </summary>
	Public Function ListAsDataTableForInstoreInventory(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
		Dim strWhereClause As String
		Dim strOrderByClause As String = String.Empty
		Dim strGroupByClause As String = String.Empty
		Dim strSelect As String = "SELECT " & _
		   " dbo.vw_ProductionPlanInstoreProducts.SupplierId, dbo.vw_ProductionPlanInstoreProducts.SupplierCode, dbo.vw_ProductionPlanInstoreProducts.SupplierDescription, dbo.vw_ProductionPlanInstoreProducts.SupplierModuleId, dbo.vw_ProductionPlanInstoreProducts.SupplierModuleCode, dbo.vw_ProductionPlanInstoreProducts.SupplierModuleDescription, dbo.vw_ProductionPlanInstoreProducts.PlantingId, dbo.vw_ProductionPlanInstoreProducts.PlantingCode, dbo.vw_ProductionPlanInstoreProducts.BatchId, dbo.vw_ProductionPlanInstoreProducts.BatchCode, dbo.vw_ProductionPlanInstoreProducts.ProductId, dbo.vw_ProductionPlanInstoreProducts.ProductCode, dbo.vw_ProductionPlanInstoreProducts.ProductDescription, dbo.vw_ProductionPlanInstoreProducts.ProduceId, dbo.vw_ProductionPlanInstoreProducts.ProduceCode, dbo.vw_ProductionPlanInstoreProducts.ProduceDescription, dbo.vw_ProductionPlanInstoreProducts.VarietyId, dbo.vw_ProductionPlanInstoreProducts.VarietyCode, dbo.vw_ProductionPlanInstoreProducts.VarietyDescription, dbo.vw_ProductionPlanInstoreProducts.GradeId, dbo.vw_ProductionPlanInstoreProducts.GradeCode, dbo.vw_ProductionPlanInstoreProducts.GradeDescription, dbo.vw_ProductionPlanInstoreProducts.ProductSizeId, dbo.vw_ProductionPlanInstoreProducts.ProductSizeCode, dbo.vw_ProductionPlanInstoreProducts.ProductSizeDescription, dbo.vw_ProductionPlanInstoreProducts.HandlingUnitId, dbo.vw_ProductionPlanInstoreProducts.HandlingUnitCode, dbo.vw_ProductionPlanInstoreProducts.HandlingUnitDescription, dbo.vw_ProductionPlanInstoreProducts.BrandID, dbo.vw_ProductionPlanInstoreProducts.BrandCode, dbo.vw_ProductionPlanInstoreProducts.BrandDescription, dbo.vw_ProductionPlanInstoreProducts.HarvestDate, dbo.vw_ProductionPlanInstoreProducts.PackDate, dbo.vw_ProductionPlanInstoreProducts.[Instore Quantity]" & _
		   " FROM dbo.vw_ProductionPlanInstoreProducts"
		strWhereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Try
			Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhereClause, strOrderByClause, strGroupByClause)
				Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
				' The column is added after the fill, so it is not part of the SQL and cannot be
				' used in filterArgs.
				dt.Columns.Add("Requested Quantity", GetType(Integer))
				For Each dr As DataRow In dt.Rows
					' Both quantities are read through NzInt by their spaced column names.
					Dim instoreQty As Integer = dr.NzInt("Instore Quantity")
					Dim allocatedQty As Integer = dr.NzInt("Allocated Quantity")
					' Requested quantity is instore minus allocated, floored at zero: 120 instore
					' with 40 allocated gives 80, while 120 with 150 allocated gives -30, stored
					' as 0.
					Dim requestedQty As Integer = instoreQty - allocatedQty
					dr("Requested Quantity") = If(requestedQty > 0, requestedQty, 0)
				Next
				Return dt
			End Using
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Returns one row per distinct combination of product, produce, variety, grade, size, handling
	''' unit and brand, so rows that differ only by supplier, planting, batch or dates are merged
	''' and their instore quantities summed.
	''' </summary>
	Public Function ListAsDataTableForPackToStock(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
		Dim strWhereClause As String
		Dim strOrderByClause As String = String.Empty
		Dim strGroupByClause As String = String.Empty
		' Every row carries the text literal '-1' as OrderLineId, and the summed column is named
		' InstoreQuantity without a space, unlike the other two queries.
		Dim strSelect As String = "SELECT " &
		"dbo.vw_ProductionPlanInstoreProducts.ProductId, dbo.vw_ProductionPlanInstoreProducts.ProductCode, dbo.vw_ProductionPlanInstoreProducts.ProductDescription, dbo.vw_ProductionPlanInstoreProducts.ProduceId, dbo.vw_ProductionPlanInstoreProducts.ProduceCode, dbo.vw_ProductionPlanInstoreProducts.ProduceDescription, dbo.vw_ProductionPlanInstoreProducts.VarietyId, dbo.vw_ProductionPlanInstoreProducts.VarietyCode, dbo.vw_ProductionPlanInstoreProducts.VarietyDescription, dbo.vw_ProductionPlanInstoreProducts.GradeId, dbo.vw_ProductionPlanInstoreProducts.GradeCode, dbo.vw_ProductionPlanInstoreProducts.GradeDescription, dbo.vw_ProductionPlanInstoreProducts.ProductSizeId, dbo.vw_ProductionPlanInstoreProducts.ProductSizeCode, dbo.vw_ProductionPlanInstoreProducts.ProductSizeDescription, dbo.vw_ProductionPlanInstoreProducts.HandlingUnitId, dbo.vw_ProductionPlanInstoreProducts.HandlingUnitCode, dbo.vw_ProductionPlanInstoreProducts.HandlingUnitDescription, dbo.vw_ProductionPlanInstoreProducts.BrandID, dbo.vw_ProductionPlanInstoreProducts.BrandCode, dbo.vw_ProductionPlanInstoreProducts.BrandDescription, '-1' as OrderLineId, SUM(dbo.vw_ProductionPlanInstoreProducts.[Instore Quantity]) as [InstoreQuantity]" &
		" FROM dbo.vw_ProductionPlanInstoreProducts"
		' Lists every non-aggregated column of the SELECT except the OrderLineId literal; a column
		' added to the SELECT must be added here as well or the grouped query cannot run.
		strGroupByClause = "GROUP BY ProductId , ProductCode , ProductDescription , ProduceId , ProduceCode , ProduceDescription , VarietyId , VarietyCode , VarietyDescription , GradeId , GradeCode , GradeDescription , ProductSizeId , ProductSizeCode , ProductSizeDescription , HandlingUnitId , HandlingUnitCode , HandlingUnitDescription , BrandID , BrandCode , BrandDescription"
		' The WHERE clause is applied before grouping, so filters act on individual view rows
		' rather than on the summed totals.
		strWhereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Try
			Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhereClause, strOrderByClause, strGroupByClause)
				Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
				' QtyToRequest is an Integer column that exists only in the returned table and
				' starts at 0 for every grouped row.
				dt.Columns.Add("QtyToRequest", GetType(Integer))
				For Each dr As DataRow In dt.Rows
					dr("QtyToRequest") = 0
				Next
				Return dt
			End Using
		Catch ex As Exception
			Throw New System.Exception(ex.Message)
		End Try
	End Function
End Class
