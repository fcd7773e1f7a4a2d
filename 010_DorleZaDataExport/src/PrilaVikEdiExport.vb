' Builds a pipe-delimited despatch response file for an order, with one header row from a grouped
' SQL query and its detail rows from a view, all written into a memory stream. CreateEdiFile hands
' that stream back with its file name and content type. ExportEdiFile first loads folder and email
' settings, then saves the stream to disk and/or emails it, reporting the outcome as a method
' result. CreateCSVMemoryStream sets _fileName as a side effect, so it must run before anything
' reads that field. _transaction is passed unchanged to both data queries.
Imports System.IO
Imports System.Text
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class PrilaVikEdiExport
    Implements IDespatchEdiExport

    Private _sysArgs As ISystemArguments
    Private _exportPath As String
    Private _despatchId As String
    Private _fileName As String
    Private _emailAddressOrAddresses As String

    Private Const DELIMITER As Char = "|"c
    Private _transaction As System.Data.Common.DbTransaction

    Public Sub New(sysArgs As ISystemArguments)

        _sysArgs = sysArgs

    End Sub

    ''' <summary>
    ''' Any failure, including a non-positive id or a despatch that will not open, returns Nothing
    ''' instead of a message. The stream is left open and positioned after the written data.
    ''' </summary>
    Public Function CreateEdiFile(despatchId As Integer) As Tuple(Of Stream, String, String) Implements IDespatchEdiExport.CreateEdiFile
        Try
            If despatchId <= 0 Then Throw New Exception("Despatch must be specified")
            Dim despatchRecord As New Despatch(_sysArgs)
            Dim riDespatch = despatchRecord.OpenRecord(despatchId)
            If riDespatch.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(riDespatch.ErrorMessage)
            Dim headerDataTable As System.Data.DataTable = GetHeaderData(despatchRecord.OrderId)
            Dim lineDataTable As System.Data.DataTable = GetLineData(despatchRecord.OrderId)
            Dim memStream = New MemoryStream()
            CreateCSVMemoryStream(headerDataTable, lineDataTable, memStream)
            ' _fileName is read here only because CreateCSVMemoryStream has just set it.
            Return New Tuple(Of Stream, String, String)(memStream, _fileName, "text/plain")
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function ExportEdiFile(despatchId As Integer) As IMethodResult Implements IDespatchEdiExport.ExportEdiFile
        Try
            If despatchId <= 0 Then Throw New Exception("Despatch must be specified")
            ' Settings are loaded before any data is fetched, so a missing export folder fails
            ' early.
            GetEDIExportPaths()
            Dim despatchRecord As New Despatch(_sysArgs)
            Dim riDespatch = despatchRecord.OpenRecord(despatchId)
            If riDespatch.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(riDespatch.ErrorMessage)
            Try
                Dim headerDataTable As System.Data.DataTable = GetHeaderData(despatchRecord.OrderId)
                Dim lineDataTable As System.Data.DataTable = GetLineData(despatchRecord.OrderId)
                Dim memStream = New MemoryStream()
                CreateCSVMemoryStream(headerDataTable, lineDataTable, memStream)
                ' Each output is optional: an empty folder skips the disk copy and an empty
                ' address list skips email. If both are empty the method still returns Success.
                If Not String.IsNullOrEmpty(_exportPath) Then
                    ' The concatenation relies on the trailing backslash added in
                    ' GetEDIExportPaths; FileMode.Create overwrites a file of the same name.
                    Dim defaultExportFile As New FileStream(String.Format("{0}{1}", _exportPath, _fileName), FileMode.Create, FileAccess.Write)
                    ' WriteTo copies the whole buffer whatever the stream position is.
                    memStream.WriteTo(defaultExportFile)
                    defaultExportFile.Close()
                End If
                If Not String.IsNullOrEmpty(_emailAddressOrAddresses) Then
                    Dim riEmail = EmailCSVFile(memStream)
                    If riEmail.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(riEmail.ErrorMessage)
                End If
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Catch ex As Exception
                ' The inner catch adds the order number to the message, and the outer catch turns
                ' it into a Failure result.
                Throw New Exception(String.Format("There was an error fetching or processing the data for Order number {0}: {1}", despatchRecord.OrderId, ex.Message))
            End Try
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, ex.Message)
        End Try
    End Function

    Private Sub GetEDIExportPaths()
        Dim ediExportFormat As New EdiExportFormat(_sysArgs)
        ' The format settings always come from the fixed record 7.
        Dim iMethResult As IMethodResult = ediExportFormat.OpenRecord(7)
        If iMethResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception("Error opening EDI Export Format for PrilaVik.")
        _exportPath = ediExportFormat.ExportFolder
        _emailAddressOrAddresses = ediExportFormat.ExportEmailAddresses
        ' A trailing backslash is added so that the folder and file name can be joined directly.
        If Not String.IsNullOrEmpty(_exportPath) AndAlso Right(_exportPath, 1) <> "\" Then _exportPath &= "\"
        If Not String.IsNullOrEmpty(_exportPath) AndAlso Not Directory.Exists(_exportPath) Then Throw New Exception(String.Format(String.Format("Unable to locate file path {0}", _exportPath)))
    End Sub

    Private Sub CreateCSVMemoryStream(headerDt As DataTable, lineDt As DataTable, ByRef memStream As MemoryStream)
        Dim outLine As StringBuilder = New StringBuilder()
        ' The first header row gives the name; dropping the last four characters swaps the
        ' extension, so "PO123.xml" becomes "PO123-RESP.csv". An empty table or a name shorter
        ' than four characters throws here.
        Dim headerName As String = headerDt.Rows(0).NzStr("FileName")
        headerName = headerName.Remove(headerName.Length - 4)
        headerName = String.Format("{0}-RESP.csv", headerName)
        _fileName = headerName

        Try
            ' We are passing the memory Stream for use
            Using sw As New StreamWriter(memStream, System.Text.Encoding.UTF8, 1024, True)
                ' Skip(1) leaves out FileName, the first selected column, so it is not written
                ' into the header row.
                For Each header As DataColumn In headerDt.Columns.Cast(Of DataColumn).Skip(1)
                    outLine.Append(headerDt.Rows(0)(header.ColumnName))
                    outLine.Append(DELIMITER)
                Next
                ' This drops the trailing delimiter left by the loop.
                outLine.Length -= 1
                sw.WriteLine(outLine)
                outLine.Clear()

                ' Line elements

                For Each grp In lineDt.AsEnumerable.GroupBy(Function(dr) dr.NzInt("EntryDetID"))
                    For counter As Integer = 0 To grp.Count - 1
                        Dim grpDr = grp(counter)
                        grpDr.Item("SplitLinesCounter") = counter
                        If grp.Count = 1 Then grpDr.Item("OriginalQty") = ""
                        If counter = 0 Then
                            grpDr.Item("CountOfSplitLines") = grp.Count
                        Else
                            grpDr.Item("NewLineIndicator") = "99999"
                            grpDr.Item("OriginalQty") = ""
                            grpDr.Item("CountOfSplitLines") = ""
                        End If
                    Next

                Next


                ' Rows are written in table order, not group order, and every column is included,
                ' even the helper ones filled above.
                For Each row As DataRow In lineDt.Rows

                    For Each col As DataColumn In lineDt.Columns
                        ' Values are appended as text with no quoting, so a "|" inside a value
                        ' would shift the fields that follow it.
                        outLine.Append(row(col.ColumnName))
                        outLine.Append(DELIMITER)
                    Next
                    outLine.Length -= 1
                    sw.WriteLine(outLine)
                    outLine.Clear()
                Next

                sw.Flush()
            End Using
        Catch ex As Exception
            ' Caller will handle the exception.
            Throw ex
        End Try
    End Sub

    Private Function EmailCSVFile(attachment As MemoryStream) As IMethodResult
        ' Addresses are split on semicolons, and empty entries are kept.
        Dim toList = _emailAddressOrAddresses.Split(";"c).ToList
        Dim fileNameNoExtension = _fileName.Remove(_fileName.Length - 4)
        ' The message body is a fixed prefix plus the file name without its extension.
        Dim body = String.Format("SOUTHPACKER-{0}", fileNameNoExtension)

        Try
            Dim email As New GenericEmailManager(_sysArgs)
            email.CreateMailMessage(toList, "", body, "", "")
            email.AddAttachment(New Tuple(Of Stream, String, String)(attachment, _fileName, "text/plain"))
            email.SendMailMessage()
        Catch ex As Exception
            ' Send errors become a failure result, and ExportEdiFile turns that back into an
            ' exception.
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Private Function GetHeaderData(orderId As Integer) As DataTable

        Dim filterParams As List(Of IFilterParameter) = New List(Of IFilterParameter)
        filterParams.Add(New FilterParameter("dbo.[Order]", "OrderID", DbType.Int32, orderId))

        ' MIN over every despatch of the order gives one date in dd/mm/yyyy form (style 103). The
        ' Comment cast is repeated in the GROUP BY so that the column can be grouped.
        Dim selectFields As String = "SELECT      
			PurchaseOrderImportFile.[FileName]
			, 'H' AS LineType
			, Vessel.VesselCode AS Vessel
			, [Order].Voyage
			, Port.PortCode AS PortOfLoading
			, ShippingCompany.EDICode AS ShippigCompany
			, CONVERT(VARCHAR(10), MIN(dbo.Despatch.DespatchDate), 103) AS DespatchDate
			, '' AS HealthCertificate
			, [Order].ContainerReleaseNo AS ContainerRelease
			, CAST([Order].Comment AS varchar(max)) AS Comments
			, [Order].PONumber AS EntryID
			, '' AS AmendmentNumber
			, [Order].ShipmentTypeId AS ImportPermit
FROM            
			PurchaseOrderImportFile INNER JOIN
			[Order] On [Order].PONumber = PurchaseOrderImportFile.PurchaseOrderNumber AND dbo.[Order].VersionNo = PurchaseOrderImportFile.PurchaseOrderVersion INNER JOIN
			Port ON [Order].LoadPortId = Port.PortId INNER JOIN
			ShippingCompany ON [Order].ShippingCompanyId = ShippingCompany.ShippingCompanyId INNER JOIN
			Despatch ON [Order].OrderID = Despatch.OrderID INNER JOIN
			Vessel ON [Order].VesselId = Vessel.VesselId"

        ' Grouping on every non-aggregated column collapses the one-row-per-despatch join into a
        ' single header row per import file.
        Dim groupBy As String = "GROUP BY 
			PurchaseOrderImportFile.[FileName]
			, Vessel.VesselCode
			, [Order].Voyage
			, Port.PortCode
			, ShippingCompany.EDICode
			, [Order].ContainerReleaseNo
			, CAST([Order].Comment AS varchar(max))
			, [Order].PONumber
			, [Order].ShipmentTypeId"

        ' The WHERE clause is built from the same filter list that supplies the command
        ' parameters.
        Dim whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterParams)
        Dim orderBySql = ""

        Dim dt As DataTable
        Using cmd = Torvovia.Core.Data.CreateCommand(_sysArgs, _transaction, filterParams, selectFields, whereSql, orderBySql, groupBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, _transaction, cmd)
        End Using

        Return dt
    End Function

    Private Function GetLineData(orderId As Integer) As DataTable

        Dim lineRecs As New vw_PrilaVikEdiExport(_sysArgs, _transaction)
        Dim args As New vw_PrilaVikEdiExport.FilterArguments

        ' Line rows are limited to the despatch's order by an equality filter.
        args.OrderId("=") = orderId

        Return lineRecs.ListAsDataTable(args)

    End Function

End Class
