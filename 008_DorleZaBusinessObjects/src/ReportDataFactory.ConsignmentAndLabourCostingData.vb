' Builds report tables for consignment notes and labour costing from database views, and chooses
' which pallet report builder to use. Each query function assembles a SELECT over a view and turns
' the criteria arguments into WHERE text with Data.CreateWhereFromArrayList. It runs the SQL
' through Data.CreateCommand and Data.ExecuteDataTable inside the caller's transaction, then
' reshapes the rows in memory. Registry.AppReg settings pick the variant: packing-station docs
' switch the consignment note to its per-pallet view, and two flags choose among three pallet
' report builders. Both labour costing functions share AddLabourCostPerHours, which recomputes
' rate columns and joins grader data after the query.
Imports Torvovia.Core
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports Z.BulkOperations

Partial Public Class ReportDataFactory
  Implements Torvovia.Core.IReportDataFactory


#Region "Shared Functions"

  ''' <summary>
  ''' Returns one row per ProduceId. When UsePackingStationDocs is set, the per-pallet table is
  ''' returned as it is and no grouping takes place.
  ''' </summary>
  Public Shared Function GetConsignmentNoteDataSource(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction, args As ConsignmentNoteCriteriaArguments) As System.Data.DataTable
    If Registry.AppReg(sysArgs).UsePackingStationDocs Then
      Return GetConsignmentNoteByPalletDataSource(sysArgs, transaction, args)
    End If
    Dim resultView As New DataTable
    Dim sqlText As String = "SELECT DespatchRef, DespatchDate, EstimatedArrivalDate, ChepDocketNumber, TransportCost, PalletSpaces, SpecialInstructions, Truck, Driver, ChargeableFreight, TransportCompanyCode, TransportCompanyDescription, OrderID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, ProduceId, ProduceDescription, HandlingUnitTypeDescription, PalletTypeCode, PalletTypeDescription, PalletNumber, NettWeight, Quantity, TotalWeight, TotalPallets, Weight FROM dbo.vw_ConsignmentNote"

    Dim schemaText As String = ""
    Dim groupBy As String = ""
    Dim whereText As String = Data.CreateWhereFromArrayList(args)

    Using sqlCommand As Common.DbCommand = Data.CreateCommand(sysArgs, transaction, args, sqlText, whereText, schemaText, groupBy)
      resultView = Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
    End Using

    ' Clone copies only the schema, so dt starts empty with the view's columns.
    Dim dt = resultView.Clone()
    ' Grouping is by ProduceId alone, so if the filter matches several despatches, the same
    ' produce from all of them merges into one row.
    For Each grouping In resultView.AsEnumerable().GroupBy(Function(row) row.NzInt("ProduceId"))
      Dim newRow As DataRow = dt.NewRow()
      ' Every non-summed column (despatch, order, addresses) is taken from the group's first row.
      ' Example: three rows for one produce with quantities 10 and 5 on pallet P1 and 3 on P2 give
      ' Quantity 18 and TotalPallets 2.
      newRow.ItemArray = grouping(0).ItemArray.Clone()
      newRow("Quantity") = grouping.Sum(Function(row) row.NzInt("Quantity"))
      newRow("TotalWeight") = grouping.Sum(Function(row) row.NzDec("TotalWeight"))
      ' A pallet with several rows of the same produce is counted once.
      newRow("TotalPallets") = grouping.Select(Function(row) row.NzStr("PalletNumber")).Distinct().Count()
      dt.Rows.Add(newRow)
    Next

    Return dt
  End Function

  Public Shared Function GetConsignmentNoteByPalletDataSource(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction, args As ConsignmentNoteCriteriaArguments) As System.Data.DataTable
    Dim resultView As New DataTable
    Dim sqlText As String = "SELECT DespatchRef, DespatchDate, EstimatedArrivalDate, ChepDocketNumber, TransportCost, PalletSpaces, SpecialInstructions, Truck, Driver, ChargeableFreight, TransportCompanyCode, TransportCompanyDescription, OrderID, OrderNumber, PONumber, SourceFacilityCode, SourceFacilityDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, ProduceId, ProduceDescription, HandlingUnitTypeDescription, PalletTypeCode, PalletTypeDescription, PalletNumber, NettWeight, Quantity, TotalWeight, TotalPallets, Weight, ProductDescription, HandlingUnitDescription, VarietyDescription, PackTypeDescription, ProductSizeDescription, MarketerId, UseDetailsForDespatchDocuments FROM dbo.vw_ConsignmentNoteByPallet"

    ' The table name must be set before CreateWhereFromArrayList runs, so that the WHERE text
    ' built next refers to this view rather than the one the criteria were built for.
    For Each p In args.FilterParameters
      p.TableName = "vw_ConsignmentNoteByPallet"
    Next

    Dim schemaText As String = ""
    Dim groupBy As String = ""
    Dim whereText As String = Data.CreateWhereFromArrayList(args)

    Using sqlCommand As Common.DbCommand = Data.CreateCommand(sysArgs, transaction, args, sqlText, whereText, schemaText, groupBy)
      resultView = Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
    End Using

    Return resultView
  End Function

  ''' <summary>
  ''' Passes precision 0, so the recomputed rate columns keep full decimal precision and are not
  ''' rounded to whole numbers.
  ''' </summary>
  Public Shared Function GetLabourCostingPivotDataSource(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction, args As LabourCostingPivotCriteriaArguments) As System.Data.DataTable

    ' Grader Code and Grader Description are selected as empty placeholders; their values come
    ' from the grader lookup in AddLabourCostPerHours.
    Dim sqlText As String = "SELECT PackrunId AS [Packrun], StartDate AS [Start Date], [End Date], [Start Time], [End Time], [Facility Code], [Facility Description], '' AS [Grader Code], '' AS [Grader Description], CAST([Labour Cost] AS Decimal(18,2)) AS [Labour Cost], CAST([Labour Cost Per Hour] AS Decimal(18,2)) AS [Labour Cost Per Hour], [Running Time], CAST([Running Hours] AS Decimal(18,2)) AS [Running Hours], CAST([Man Hours]  AS Decimal(18,2)) AS [Man Hours], [Bins Tipped], [Tipped Weight], [Units Packed], [Packed Weight], [Packout %], [Cost Per Unit Packed], [Cost Per Kg Packed], [Cost Per Hour], [Cost Per Man Hour], [Tipped Per Hour], [Tipped Per Man Hour], [Packed Per Hour], [Packed Per Man Hour], [Planting Code], [Supplier Module Code], [Supplier Module Description], [Supplier Code], [Supplier Description] FROM dbo.vw_LabourCostingPivot"

    Dim schemaText As String = ""
    Dim groupBy As String = ""

    Dim resultView As New DataTable
    Dim whereText As String = Data.CreateWhereFromArrayList(args)

    Using sqlCommand As Common.DbCommand = Data.CreateCommand(sysArgs, transaction, args, sqlText, whereText, schemaText, groupBy)
      resultView = Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
    End Using

    AddLabourCostPerHours(sysArgs, transaction, resultView, 0)

    Return resultView
  End Function

  ''' <summary>
  ''' No return type is declared, so the declared type is Object. The value returned is a new
  ''' DataTable sorted by grader description, then packrun.
  ''' </summary>
  Public Shared Function GetLabourCostingPridaRoDataSource(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction, args As LabourCostingPivotCriteriaArguments)
    ' Style 103 converts StartDate to dd/mm/yyyy text, so Start Date comes back as a string rather
    ' than a date.
    Dim sqlText As String = "SELECT '' AS [Grader Description], PackrunId AS [Packrun], [Supplier Module Code], CAST([Man Hours]  AS Decimal(18,2)) AS [Man Hours], CONVERT(VARCHAR, StartDate, 103) AS [Start Date], CAST([Packed Per Hour] AS Decimal(18,2)) AS [Packed Per Hour], CAST([Packed Weight] AS Decimal(18,2)) AS [Packed Weight], [Packout %], CAST([Bins Tipped] AS INT) AS [Bins Tipped], CAST([Labour Cost] AS Decimal(18,2)) AS [Labour Cost], CAST([Cost Per Kg Packed] AS Decimal(18,2)) AS [Cost Per Kg Packed], CAST([Cost Per Unit Packed] AS Decimal(18,2)) AS [Cost Per Unit Packed], [Units Packed], CAST([Packed Per Man Hour] AS Decimal(18,2)) AS [Packed Per Man Hour], CAST([Running Hours] AS Decimal(18,2)) AS [Running Hours], [Tipped Weight], [Cost Per Hour], [Cost Per Man Hour], [Tipped Per Hour], [Tipped Per Man Hour], '' AS [Grader Code], [Variety Code] FROM dbo.vw_LabourCostingPivot"

    Dim schemaText As String = ""
    Dim groupBy As String = ""

    Dim resultView As New DataTable
    Dim whereText As String = Data.CreateWhereFromArrayList(args)

    Using sqlCommand As Common.DbCommand = Data.CreateCommand(sysArgs, transaction, args, sqlText, whereText, schemaText, groupBy)
      resultView = Data.ExecuteDataTable(sysArgs, transaction, sqlCommand)
    End Using

    ' Removing the columns must wait until after this call, because AddLabourCostPerHours writes
    ' Cost Per Hour, Tipped Per Hour and the man-hour rates; removing them first would make those
    ' assignments fail.
    AddLabourCostPerHours(sysArgs, transaction, resultView, 2)

    With resultView.Columns
      .Remove("Running Hours")
      .Remove("Tipped Weight")
      .Remove("Cost Per Hour")
      .Remove("Cost Per Man Hour")
      .Remove("Tipped Per Hour")
      .Remove("Tipped Per Man Hour")
      .Remove("Grader Code")
    End With

    ' The sort runs after the grader lookup, so it orders by the looked-up descriptions rather
    ' than the empty placeholders. ToTable copies the rows into a new table in that order.
    Return New DataView(resultView) With {.Sort = " [Grader Description], Packrun"}.ToTable()
  End Function

  ''' <summary>
  ''' Overwrites the per-hour and per-man-hour rates on every row, in place. Example: Labour Cost
  ''' 500, Running Hours 4 and Bins Tipped 30 give Cost Per Hour 125 and Tipped Per Hour 7.5. A
  ''' precision of 0 or less skips rounding entirely.
  ''' </summary>
  Private Shared Sub AddLabourCostPerHours(sysArgs As Torvovia.Interfaces.ISystemArguments, trans As Common.DbTransaction, dt As DataTable, precision As Integer)

    For Each dr As DataRow In dt.Rows
      ' Decimal division by zero throws, so a row with zero Running Hours keeps the rates the view
      ' returned.
      If dr.NzDec("Running Hours") <> 0 Then
        Dim costPerHour = dr.NzDec("Labour Cost") / dr.NzDec("Running Hours")
        ' Tipped rates are counted in bins, not in Tipped Weight.
        Dim tippedPerHour = dr.NzDec("Bins Tipped") / dr.NzDec("Running Hours")
        Dim unitsPackedPerHour = dr.NzDec("Units Packed") / dr.NzDec("Running Hours")
        dr("Cost Per Hour") = If(precision > 0, Math.Round(costPerHour, precision), costPerHour)
        dr("Tipped Per Hour") = If(precision > 0, Math.Round(tippedPerHour, precision), tippedPerHour)
        dr("Packed Per Hour") = If(precision > 0, Math.Round(unitsPackedPerHour, precision), unitsPackedPerHour)
      End If
      ' The same zero guard applies to Man Hours, independently of the Running Hours check above.
      If dr.NzDec("Man Hours") <> 0 Then
        Dim costPerManHour = dr.NzDec("Labour Cost") / dr.NzDec("Man Hours")
        Dim tippedPerManHour = dr.NzDec("Bins Tipped") / dr.NzDec("Man Hours")
        Dim unitsPackedPerManHour = dr.NzDec("Units Packed") / dr.NzDec("Man Hours")
        dr("Cost Per Man Hour") = If(precision > 0, Math.Round(costPerManHour, precision), costPerManHour)
        dr("Tipped Per Man Hour") = If(precision > 0, Math.Round(tippedPerManHour, precision), tippedPerManHour)
        dr("Packed Per Man Hour") = If(precision > 0, Math.Round(unitsPackedPerManHour, precision), unitsPackedPerManHour)
      End If

      ' The fraction is scaled to a percentage and always rounded to 2 places, whatever the
      ' precision, e.g. 0.8234 becomes 82.34. Running this on the same table twice would scale it
      ' twice.
      dr("Packout %") = Math.Round(dr.NzDec("Packout %") * 100, 2)
    Next

    ' The grader query runs in the same transaction as the main report query.
    Dim qryGrader As New vw_PackrunGraderCodes(sysArgs, trans)

    ' Grader data is joined per packrun: this lookup pairs each Grader Code with its Grader
    ' Description, and the key map names Packrun as the joining field.
    Dim graderDescByCodeLookup = qryGrader.GetFieldnameLookupDictionary({"Grader Code", "Grader Description"})
    Dim graderKeyFields = qryGrader.GetKeyFieldnameMap("Packrun")
    ' ListAsDataTable is passed as a delegate, so Util loads the grader rows itself when it adds
    ' the columns to dt.
    Util.AddCsvColumnsToDatatable(dt, graderKeyFields, graderDescByCodeLookup, AddressOf qryGrader.ListAsDataTable)

  End Sub

  ''' <summary>
  ''' UseOptimisedPalletReport takes precedence over UsePalletReportV2. Every branch passes no
  ''' transaction.
  ''' </summary>
  Public Shared Function GetPalletReportDataSource(sysArgs As Torvovia.Interfaces.ISystemArguments, args As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    If Registry.AppReg(sysArgs).UseOptimisedPalletReport Then
      Return GetOptimisedPalletReportDataSource(sysArgs, Nothing, args)
    Else
      If Registry.AppReg(sysArgs).UsePalletReportV2 Then
        Return GetPalletReportDataSourceV2(sysArgs, Nothing, args)
      Else
        ' This calls the three-argument overload, not this function itself, so it does not
        ' recurse.
        Return GetPalletReportDataSource(sysArgs, Nothing, args)
      End If
    End If
  End Function

#End Region


End Class
