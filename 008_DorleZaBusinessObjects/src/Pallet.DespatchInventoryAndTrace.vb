' Picks in-store pallets to fill despatch order lines, builds the pallet sets used to reverse a
' despatch, and runs SQL queries for pallet traceability and product issue summaries. Both
' despatch methods filter a view with supplier, product and pack date lists taken from
' productData, then match exact combinations in memory. Each clones the view's schema into its
' returned table and into a ByRef table, and fills the two with different kinds of pallet rows.
' All queries run through the instance's mSysArgs and mDbTransaction.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Pallet
	Inherits BaseBusinessClass

#Region "Public Methods"

#Region "Pallet Despatch Code"
	Public Function GetInventoryForDespatch(productData As DataTable,
	 sourceFacilityId As Integer, ByRef rolledUpInventory As DataTable,
	 Optional ByRef unavailableStock As List(Of String) = Nothing) As DataTable

		' The caller always gets a list back, so messages added below are never written to a null
		' reference.
		If unavailableStock Is Nothing Then
			unavailableStock = New List(Of String)
		End If

		' Each key is filtered as its own list, so the view can return pallets from any mix of
		' these values; the exact supplier, product and pack date combination is checked per group
		' further down.
		Dim supplierIds = (From row In productData Select row.NzInt("SupplierId")).ToList
		Dim packDates = (From row In productData Select CDate(row("PackDate"))).ToList
		Dim productIds = (From row In productData Select row.NzInt("ProductId")).ToList
		Dim args As New vw_PalletListForMarketStoreSale.FilterArguments
		args.SupplierIds("=") = supplierIds
		args.ProductIds("=") = productIds
		args.PackDate("=") = packDates
		args.PalletStatusId("=") = 1
		args.FacilityId("=") = sourceFacilityId

		Dim inventoryData As DataTable = New vw_PalletListForMarketStoreSale(mSysArgs, mDbTransaction).ListAsDataTable(args)
		' These columns are not in the view; they are set on each pallet row just before it is
		' imported, so each imported copy carries its own selection, price and order line.
		inventoryData.Columns.Add("SelectedQuantity", GetType(Decimal))
		inventoryData.Columns.Add("SelectedWeight", GetType(Decimal))
		inventoryData.Columns.Add("Price", GetType(Decimal))
		inventoryData.Columns.Add("OrderLineID", GetType(Decimal))


		' Clone copies only the schema. Split-pack selections go into the returned table, and
		' whole pallets go into the ByRef rolledUpInventory.
		Dim rolledUpData As DataTable = inventoryData.Clone
		rolledUpInventory = inventoryData.Clone
		For Each productGroup In (From dr In productData Group By ProductId = dr.NzInt("ProductId"),
		 SupplierId = dr.NzInt("SupplierId"), PackDate = dr.NzDate("PackDate") Into Group)


			' Every row in a group shares these keys, so the first row supplies them.
			Dim supId = (From dr In productGroup.Group Select dr.NzInt("SupplierId")).Take(1).Single
			Dim proId = (From dr In productGroup.Group Select dr.NzInt("ProductId")).Take(1).Single
			Dim pDate = CDate((From dr In productGroup.Group Select dr("PackDate")).Take(1).Single)

			' The view's column is PackedDate, not PackDate. Largest pallets come first, so big
			' pallets are used before small ones.
			Dim supProdPackOrderedByUnits = From record In inventoryData
			 Where record.NzInt("SupplierId") = supId AndAlso record.NzInt("ProductId") = proId AndAlso CDate(record("PackedDate")) = pDate
			 Order By record.NzDec("Units") Descending


			' When no pallet matches, a message is queued instead of rows. The supplier code stays
			' "Unknown" unless the lookup succeeds.
			If supProdPackOrderedByUnits.Count = 0 Then
				Dim prodDesc = (From row In productGroup.Group Select row.NzStr("ProductDescription")).Take(1).Single
				Dim pd = Format(pDate, "dd/MM/yyyy")
				Dim sup As New Supplier(mSysArgs)
				Dim supCode = "Unknown"
				With sup
					Dim args2 As New Supplier.FilterArguments
					args2.SupplierIds("=") = {supId}.ToList
					If .OpenRecordWithProperties(args2, {"SupplierCode"}).Result = IMethodResult.MethodResultStatus.Success Then
						supCode = sup.SupplierCode
					End If
				End With
				'changed copy to give clearer information to the user
				unavailableStock.Add(
				 String.Format("There is currently no {0} in store for supplier {1} and pack date {2}.",
				  prodDesc, supCode, pd))
				sup = Nothing
			Else
				' unitsReqd is the total still needed across all lines in the group, and
				' unitsReqForPall is what the current order line (index iPall) still needs.
				' totalUnits and unitsRequired are kept only for the shortfall message.
				Dim orderedPallets = supProdPackOrderedByUnits.CopyToDataTable
				Dim unitsReqd = (From dr In productGroup.Group Select dr.NzDec("UnitQuantity")).Sum
				Dim totalUnits = (From dr In orderedPallets Select dr.NzInt("Units", 0)).Sum
				Dim unitsRequired = unitsReqd
				Dim iPall As Integer = 0
				Dim unitsLeft As Decimal = 0
				Dim unitsReqForPall = productGroup.Group(iPall).NzDec("UnitQuantity")

				For Each pall As DataRow In orderedPallets.Rows
					'only deal with pallets where the total qunatity is all packed together, otherwise
					'loop within the pallet and select units and weight as appropriate
					If CBool(pall("CountUnitsAtPalletLevel")) Then
						If unitsReqd <= 0 Then
							Exit For
						End If
						'rationalise products across the pallets and bring orderLineIDs along
						If rolledUpInventory.Rows.Count > 0 AndAlso rolledUpInventory.AsEnumerable.Any(Function(p) p("PalletId") = pall("PalletId")) Then
						Else
							'Pall added once, only add in next iteration if the required units are greater than availavble units
							pall("SelectedQuantity") = pall("Units")
							pall("SelectedWeight") = pall("PackWeight")
							pall("Price") = productGroup.Group(iPall)("Price")
							pall("OrderLineID") = productGroup.Group(iPall).NzInt("OrderLineID")
							rolledUpInventory.ImportRow(pall)


							' The whole pallet is taken even if that overshoots the need, and any
							' overshoot is not carried to the next line. Example: lines of 5 and 3
							' units with pallets of 6 and 4. The 6 sets unitsReqd to 2 and line
							' one to -1, so it moves to line two at 3. The 4 then ends the group.
							unitsReqd -= CInt(pall("Units"))
							unitsReqForPall -= CInt(pall("Units"))

							If unitsReqForPall <= 0 Then
								If productGroup.Group.Count <= iPall + 1 Then
									Exit For
								Else
									iPall += 1
									unitsReqForPall = productGroup.Group(iPall).NzDec("UnitQuantity")
								End If
							End If

						End If

					Else
						'deal with a split pack pallet by giving the details off each non split level record
						Dim thisPallUnits As Decimal = pall.NzDec("Units")
						Dim wholeWeight As Decimal = pall.NzDec("PackWeight")
						Dim indWeight As Decimal = pall.NzDec("ProductWeight")

						Do While True
							' After a move to the next line unitsReqForPall is already reloaded,
							' so this only catches a line left at exactly zero.
							If unitsReqForPall = 0 Then '0 would only occur first time in loop
								unitsReqForPall = productGroup.Group(iPall).NzDec("UnitQuantity")
							End If
							' If the line needs at least what is left of the pallet, all of it is
							' taken. The full pack weight is used only when the pallet is
							' untouched; otherwise weight is per-unit weight times units.
							If unitsReqForPall >= thisPallUnits Then
								pall("SelectedQuantity") = thisPallUnits
								pall("SelectedWeight") = If(thisPallUnits = pall.NzDec("Units"), wholeWeight, indWeight * thisPallUnits)
								pall("Price") = productGroup.Group(iPall)("Price")
								pall("OrderLineID") = productGroup.Group(iPall).NzInt("OrderLineID")
								unitsLeft = 0
							Else
								' Example: a 10-unit pallet with lines of 4 and 6. This branch
								' selects 4 and leaves 6. The next pass, now on line two, selects
								' the remaining 6 at 6 times the per-unit weight.
								pall("SelectedQuantity") = unitsReqForPall
								pall("SelectedWeight") = indWeight * unitsReqForPall
								pall("Price") = productGroup.Group(iPall)("Price")
								pall("OrderLineID") = productGroup.Group(iPall).NzInt("OrderLineID")
								unitsLeft = thisPallUnits - unitsReqForPall
								thisPallUnits = unitsReqForPall
							End If
							' ImportRow copies the row's current values, so one pallet split
							' across lines yields several rows with different quantities and order
							' lines.
							rolledUpData.ImportRow(pall)

							' thisPallUnits now holds the quantity just selected, so both counters
							' drop by exactly that amount.
							unitsReqd -= thisPallUnits
							unitsReqForPall -= thisPallUnits

							If unitsReqForPall <= 0 Then
								If productGroup.Group.Count <= iPall + 1 Then
									Exit For
								Else
									iPall += 1
									unitsReqForPall = productGroup.Group(iPall).NzDec("UnitQuantity")
								End If
							End If
							' A used-up pallet moves on to the next pallet; otherwise the
							' remainder is offered to the next order line.
							If unitsLeft = 0 Then
								Exit Do
							Else
								thisPallUnits = unitsLeft
							End If

							If unitsReqd <= 0 Then
								Exit For
							End If

						Loop
					End If
				Next

				'warn if product selected was not enough to fulfill the order
				If unitsReqd > 0 Then
					'changed copy to give clearer information to the user
					Dim prodDesc = (From row In productGroup.Group Select row.NzStr("ProductDescription")).Take(1).Single
					' The message reports the total units found on matching pallets and the total
					' ordered for the group.
					unavailableStock.Add(
					 String.Format("There was insufficient instore quantity for {0}, the remaining {1} have been despatched instead of the selected {2}.",
					  prodDesc, totalUnits, unitsRequired))
				End If
			End If
		Next

		' Only split-pack selections are returned; whole pallets reach the caller through
		' rolledUpInventory.
		Return rolledUpData
	End Function

	Public Function GetInventoryForUndespatch(productData As DataTable, despatchId As Integer,
	 ByRef rolledUpPalletData As DataTable, Optional ByRef errMsg As String = "") As DataTable
		Dim supplierIds = (From row In productData Select row.NzInt("SupplierId")).ToList
		Dim packDates = (From row In productData Select CDate(row("PackDate"))).ToList
		Dim productIds = (From row In productData Select row.NzInt("ProductId")).ToList
		Dim args As New vw_PalletListForUndespatchMarketStore.FilterArguments
		args.SupplierIds("=") = supplierIds
		args.ProductIds("=") = productIds
		args.PackDate("=") = packDates
		args.DespatchId("=") = despatchId
		' This view is restricted to pallets on the given despatch rather than to a status and
		' facility.
		Dim inventoryData As DataTable = New vw_PalletListForUndespatchMarketStore(mSysArgs, mDbTransaction).ListAsDataTable(args)
		inventoryData.Columns.Add("Price", GetType(Decimal))

		Dim rolledUpData As DataTable = inventoryData.Clone
		rolledUpPalletData = inventoryData.Clone

		For Each line As DataRow In productData.Rows
			'Check if the entire pallet was despatched and there is still a record of the 
			'"rolledup" data for it. If so use that to create the inverted pallet. If not then use selcted quantities
			Dim supplierId = line.NzInt("SupplierId")
			Dim productId = line.NzInt("ProductId")
			' Each order line is handled on its own, matched also on the order line the pallet was
			' despatched against.
			Dim packDate = CDate(line("PackDate"))
			Dim orderLineID = line.NzInt("OrderLineID")
			'Find out if there are any pallets with the right supplier, product, packdate that were despatched whole
			Dim despPallets = inventoryData.AsEnumerable.Where(Function(p) p.NzInt("SupplierId") = supplierId AndAlso p.NzInt("ProductId") = productId AndAlso CDate(p("PackedDate")) = packDate AndAlso p.NzInt("DispatchedOrderLineId") = orderLineID)
			' A line with no despatched pallet is skipped, as CopyToDataTable throws on an empty sequence.
			If Not despPallets.Any Then
				Continue For
			End If
			Dim orderedPallets = (From dr In despPallets Order By dr.NzDec("Units") Descending).CopyToDataTable
			' The quantity may be negative on an undespatch line, so its size is used as a count.
			Dim unitsRequired As Decimal = Math.Abs(line.NzDec("UnitQuantity"))
			Dim iPall As Integer = 0
			' Pallets counted at pallet level are resell pallets; their rolled-up records are
			' fetched rather than the view rows.
			Dim resellPallets = From dr In orderedPallets.AsEnumerable Where dr.Nz(Of Boolean)("CountUnitsAtPalletLevel", False)
			If resellPallets.Count > 0 Then
				'There are resell pallets with these details
				'Clone them and add them to ireturn
				Dim resellPalletList = From r In resellPallets.AsEnumerable.Take(Math.Ceiling(unitsRequired))
				 Select r.NzInt("PalletId")

				' IDs go in batches of 1500 per IN query, and each batch's results are merged into
				' the ByRef table.
				For Each inp In resellPalletList.InBatches(1500)
					Dim resellFilter As New vw_RolledUpPalletListForMarketStoreSale.FilterArguments
					resellFilter.AddParameter("vw_RolledUpPalletListForMarketStoreSale", "PalletId", DbType.Int32, inp.ToList, "IN")
					rolledUpPalletData.Merge(New vw_RolledUpPalletListForMarketStoreSale(mSysArgs, mDbTransaction).ListAsDataTable(resellFilter))
				Next

			End If
			' Pallets that are not resell pallets are imported one by one. Each counts as one
			' unit, until the line's quantity is covered.
			For Each pall As DataRow In orderedPallets.Rows
				'only want to confirm pallet level despatch
				'Find out if there are any pallets with the right supplier, product, packdate that were despatched broken up
				'If so then use those to create the inverted pallet
				'If not then use the selected quantities as planned.
				If (From r In resellPallets.AsEnumerable Where r("PalletId") = pall("PalletId")).Count > 0 Then
				Else
					rolledUpData.ImportRow(pall)
					unitsRequired -= 1
					If unitsRequired <= 0 Then
						Exit For
					End If
					iPall += 1
				End If
			Next


		Next

		' The returned table holds the non-resell pallets; resell pallets come back through
		' rolledUpPalletData.
		Return rolledUpData
	End Function

#End Region

#Region "Custom non-transactional methods for the Pallet Traceability Trace"
	''' <summary>
	''' Returns packrun details for the pallet and for pallets sourced from it. The id is an Integer
	''' formatted into the SQL, so only digits go into the text. FOR XML PATH joins grader names
	''' with leading commas, and SUBSTRING from position 2 drops the first one. The inner joins to
	''' PackrunToGrader and Grader drop packruns with no grader. DISTINCT collapses the repeated
	''' rows those joins produce.
	''' </summary>
	Public Function GetPackrunDataWithSourcePallet(id As Integer) As DataTable
		Dim whereString = String.Format("WHERE dbo.Packrun.PackrunId > 0 AND ((dbo.Pallet.PalletId = {0} OR dbo.Pallet.SourcePalletId = {0}))", id)

		Using cmdPackrunList As DbCommand = CreateCommand(mDb, mDbTransaction, Nothing, "SELECT DISTINCT dbo.Pallet.PalletId, dbo.Packrun.PackrunCode, dbo.PackrunType.PackrunTypeDescription, dbo.Facility.FacilityDescription, dbo.Supplier.SupplierDescription, dbo.Packrun.StartDateTime,
dbo.PackrunStatus.PackrunStatusDescription, (SELECT SUBSTRING((SELECT ',' + grd.GraderDescription FROM dbo.Grader as grd INNER JOIN dbo.PackrunToGrader AS ptg ON ptg.GraderId = grd.GraderId WHERE ptg.PackrunId = dbo.Packrun.PackrunId FOR XML PATH('')),2,200000)) AS Graders
FROM dbo.Pallet INNER JOIN
dbo.Packrun ON dbo.Pallet.TippedPackrunId = dbo.Packrun.PackrunId INNER JOIN
dbo.PackrunType ON dbo.Packrun.PackrunTypeID = dbo.PackrunType.PackrunTypeID INNER JOIN
dbo.Supplier ON dbo.Packrun.ProductOwnerID = dbo.Supplier.SupplierId INNER JOIN
dbo.PackrunStatus ON dbo.Packrun.PackrunStatusID = dbo.PackrunStatus.PackrunStatusID INNER JOIN
dbo.Facility ON dbo.Packrun.FacilityId = dbo.Facility.FacilityId INNER JOIN
						 dbo.PackrunToGrader ON dbo.PackrunToGrader.PackrunId = dbo.packrun.PackrunId INNER JOIN
						 dbo.Grader ON dbo.Grader.GraderId = dbo.PackrunToGrader.GraderId", whereString, "", "")
			Return ExecuteDataTable(mSysArgs, mDbTransaction, cmdPackrunList)
		End Using

	End Function

	''' <summary>
	''' Returns one row per despatch link of the pallet or its child pallets. The inner joins drop
	''' any link whose order, type, status or customer row is missing.
	''' </summary>
	Public Function GetDespatchDataWithSourcePallet(id As Integer) As DataTable
		Dim whereString = String.Format("WHERE (dbo.Pallet.PalletId = {0} OR dbo.Pallet.SourcePalletId = {0})", id)

		Using cmdDespatchList As DbCommand = CreateCommand(mDb, mDbTransaction, Nothing, "SELECT dbo.Pallet.PalletId, dbo.Despatch.DespatchRef, dbo.Customer.CustomerDescription, dbo.[Order].PONumber, dbo.[Order].OrderDate, dbo.Despatch.DespatchDate, dbo.OrderType.OrderTypeDescription,
dbo.OrderStatus.OrderStatusDescription
FROM dbo.Pallet INNER JOIN
dbo.DespatchPallet ON dbo.Pallet.PalletId = dbo.DespatchPallet.PalletId INNER JOIN
dbo.Despatch ON dbo.DespatchPallet.DespatchId = dbo.Despatch.DespatchID INNER JOIN
dbo.[Order] ON dbo.Despatch.OrderID = dbo.[Order].OrderID INNER JOIN
dbo.OrderType ON dbo.[Order].OrderTypeID = dbo.OrderType.OrderTypeID INNER JOIN
dbo.OrderStatus ON dbo.[Order].OrderStatusID = dbo.OrderStatus.OrderStatusID INNER JOIN
dbo.Customer ON dbo.[Order].CustomerID = dbo.Customer.CustomerID", whereString, "", "")
			Return ExecuteDataTable(mSysArgs, mDbTransaction, cmdDespatchList)
		End Using

	End Function
#End Region

#Region "Product Issue System"
	''' <summary>
	''' The id is passed through filter arguments rather than formatted into the SQL. Packs are
	''' grouped per pallet, product and planting, giving the distinct pack count and total pack
	''' weight for each.
	''' </summary>
	Public Function GetPalletSummaryForProductIssue(id As Integer) As DataTable
		Dim args As New Pallet.FilterArguments
		args.Id("=") = id
		Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, args,
		 "SELECT Pallet.PalletId, Product.ProductId, Planting.PlantingId, COUNT(DISTINCT Pack.PackID) AS PackCount
						, SUM(Pack.Weight) AS PackWeight, Planting.PlantingCode, Product.ProductCode
					FROM Pallet INNER JOIN
						Pack ON Pack.PalletID = Pallet.PalletId INNER JOIN
						Product ON Pack.ProductID = Product.ProductId INNER JOIN
						Planting ON Pack.PlantingID = Planting.PlantingId",
		 CreateWhereFromArrayList(args), "", " GROUP BY Pallet.PalletId, Product.ProductId, Planting.PlantingId, Planting.PlantingCode, Product.ProductCode")
			Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using
	End Function
#End Region

#End Region

End Class
