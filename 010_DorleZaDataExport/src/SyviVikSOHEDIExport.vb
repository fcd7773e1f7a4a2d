' Exports stock-on-hand detail rows as a CSV file. ExportEDIFile opens the format record and
' resolves and checks the output folder. It then calls FetchExportData, which folds the detail
' rows into one row per pallet, supplier, product and packrun, and CreateCsvFile, which hands a
' caption header table plus the detail table to CsvFileWriter. ExportEDIFile sets _exportPath and
' _includeCount, and the helpers read them, so the helpers depend on it running first. Any
' exception becomes a FunctionError result carrying its message instead of propagating.
Option Explicit On
Option Strict On


Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SyviVikSOHEDIExport
    Implements IStockOnHandEDIExport

    Private _sysArgs As ISystemArguments
    Private _exportPath As String
    Private _fileName As String
    Private _includeCount As Boolean

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        ' The name is fixed when the instance is built, to the second, so every export through one
        ' instance targets the same file name.
        _fileName = $"Stock on Hand EDI {Now:yyMMddHHmmss}.csv"
    End Sub
    Public Function ExportEDIFile(EDIExportFormatId As Integer, detailData As DataTable, exportPath As String) As IMethodResult Implements IStockOnHandEDIExport.ExportEDIFile
        Try
            Dim errMsg As String = ""
            Dim exportData As New DataTable
            Dim exportFormat = New BusinessObjects.SohEdiExportFormat(_sysArgs)
            If exportFormat.OpenRecord(EDIExportFormatId).Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception("Error opening EDI Export Format for Stock on Hand.")
            ' Only format id 2 adds the Count column; any other id leaves it out.
            _includeCount = EDIExportFormatId = 2
            With exportFormat
                ' An empty or Nothing argument falls back to the folder stored on the format
                ' record.
                If String.IsNullOrEmpty(exportPath) Then
                    _exportPath = .ExportFolder
                Else
                    _exportPath = exportPath
                End If
            End With
            If String.IsNullOrEmpty(_exportPath) Then Throw New Exception("Please set the SyviVik export file path")
            ' Guarantees a trailing backslash before the path goes to the writer with the file
            ' name, e.g. "C:\Exports" becomes "C:\Exports\".
            If Right(_exportPath, 1) <> "\" Then _exportPath &= "\"
            If IO.Directory.Exists(_exportPath) = False Then Throw New Exception($"Unable to locate file path {_exportPath}")
            ' FetchExportData signals failure by returning Nothing and filling errMsg; a table
            ' with no rows, as from empty detail data, is rejected separately below.
            exportData = FetchExportData(detailData, errMsg)
            If exportData Is Nothing Then Throw New Exception($"Error fetching data: {errMsg}")
            If exportData.Rows.Count = 0 Then Throw New Exception("No data returned for export.")
            CreateCsvFile(exportData)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FunctionError, ex.Message)
        End Try
    End Function


    Private Function FetchExportData(detailData As DataTable, ByRef errMsg As String) As DataTable
        Try
            Dim dt As New DataTable
            dt.Columns.Add(New DataColumn("Packhouse", GetType(String)))
            dt.Columns.Add(New DataColumn("PickDate", GetType(String)))
            dt.Columns.Add(New DataColumn("PackDate", GetType(String)))
            dt.Columns.Add(New DataColumn("GrowerCode", GetType(String)))
            dt.Columns.Add(New DataColumn("GrowerDescription", GetType(String)))
            dt.Columns.Add(New DataColumn("PalletNumber", GetType(String)))
            dt.Columns.Add(New DataColumn("Class", GetType(String)))
            dt.Columns.Add(New DataColumn("Size", GetType(String)))
            ' Columns are added in CSV order, because the header row is built from them in this
            ' order, so Count lands between Size and Packs.
            If _includeCount Then dt.Columns.Add(New DataColumn("Count", GetType(String)))
            dt.Columns.Add(New DataColumn("Packs", GetType(String)))
            dt.Columns.Add(New DataColumn("PackType", GetType(String)))
            dt.Columns.Add(New DataColumn("Material", GetType(String)))
            dt.Columns.Add(New DataColumn("Pool", GetType(String)))
            dt.Columns.Add(New DataColumn("Packrun", GetType(String)))
            ' One extra column is appended per indicator type returned, named by its code.
            Dim palletIndicatorTypes = New BusinessObjects.PalletIndicatorType(_sysArgs).ListAsPalletIndicatorTypesByIncludeInEDI
            For Each indicator In palletIndicatorTypes
                dt.Columns.Add(New DataColumn(indicator.PalletIndicatorTypeCode, GetType(String)))
            Next

            ' The anonymous type's Key fields make grouping compare by value. For example, three
            ' detail rows for the same pallet, supplier, product and packrun with 10, 20 and 5
            ' packs give one output row with Packs 35.
            For Each row In detailData.AsEnumerable.GroupBy(Function(dr) New With {Key .palletNumber = dr("PalletNumber"),
                                                                                   Key .supplierCode = dr("SupplierCode"),
                                                                                   Key .productCode = dr("ProductCode"),
                                                                                   Key .packrun = dr("PackrunCode")})

                Dim newRow = dt.NewRow
                ' Non-key fields come from the group's first row; the other rows' values for them
                ' are ignored.
                newRow("Packhouse") = row(0)("FacilityCode")
                ' Dates take the earliest value in the group, written as day/month/year.
                newRow("PickDate") = Format(row.Min(Function(x) x.NzDate("HarvestDate")), "dd/MM/yyyy")
                newRow("PackDate") = Format(row.Min(Function(x) x.NzDate("PackedOnDate")), "dd/MM/yyyy")
                newRow("GrowerCode") = row.Key.supplierCode
                newRow("GrowerDescription") = row(0)("SupplierDescription")
                newRow("PalletNumber") = row.Key.palletNumber
                newRow("Class") = row(0)("GradeCode")
                newRow("Size") = row(0)("ProductSizeCode")
                If _includeCount Then newRow("Count") = row(0)("FruitPerPack")
                newRow("Packs") = row.Sum(Function(x) x.NzInt("Packs"))
                newRow("PackType") = row(0)("PackTypeCode")
                newRow("Material") = row.Key.productCode
                newRow("Pool") = ""
                newRow("Packrun") = row.Key.packrun
                For Each indicator In palletIndicatorTypes
                    ' An indicator column absent from the source data stays blank in the output
                    ' row.
                    If detailData.Columns.Contains(indicator.PalletIndicatorTypeCode) Then newRow(indicator.PalletIndicatorTypeCode) = row(0)(indicator.PalletIndicatorTypeCode)
                Next
                dt.Rows.Add(newRow)
            Next

            Return dt
        Catch ex As Exception
            errMsg = ex.Message
            Return Nothing
        End Try
    End Function

    Private Sub CreateCsvFile(dt As DataTable)
        Dim dataSet As New DataSet
        Dim result As IMethodResult
        Dim headerTable = CreateHeaderTable(dt)
        Dim detailTable = dt.Copy
        headerTable.TableName = BusinessObjects.CsvFileWriter.HeaderTableName
        detailTable.TableName = BusinessObjects.CsvFileWriter.DetailTableName
        dataSet.Tables.Add(headerTable)
        dataSet.Tables.Add(detailTable)
        result = New BusinessObjects.CsvFileWriter(dataSet, _exportPath, _fileName).CreateCsvFile
        ' A writer failure is rethrown, so ExportEDIFile reports it as a FunctionError result.
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)
    End Sub


    ''' <summary>
    ''' Builds a one-row table whose string columns and single row both hold the detail columns'
    ''' captions, which default to the column names.
    ''' </summary>
    Private Function CreateHeaderTable(dt As DataTable) As DataTable

        Dim headerTable As New DataTable
        For Each col As DataColumn In dt.Columns
            ' Columns.Add returns the new column, whose type is then set to String.
            headerTable.Columns.Add(col.Caption).DataType = GetType(String)
        Next

        Dim headerRow = headerTable.NewRow

        For i = 0 To dt.Columns.Count - 1
            headerRow(i) = dt.Columns(i).Caption
        Next

        headerTable.Rows.Add(headerRow)
        Return headerTable
    End Function


End Class
