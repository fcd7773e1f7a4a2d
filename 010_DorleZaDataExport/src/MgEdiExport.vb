' Builds a despatch EDI file in a comma-separated layout with one header line, one detail line per
' view row and one total line, using grower settings from the application registry and connection
' settings from an EDI export format record. CreateEdiFile and ExportEdiFile each reload the
' format record, fetch the despatch rows from the view and stop if any row fails prevalidation.
' CreateEdiFile returns the text as an in-memory stream from the raw rows. ExportEdiFile first
' merges rows sharing customer product code, hire equipment code and tag, then writes a temporary
' file, uploads it over FTP and deletes it. The file name is fixed when the object is built.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports Torvovia.Core.RadExtensions

Imports System.IO
Imports System.Text

Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces.IDespatchEdi
Imports DorleZa.RegistryWrappers

Public Class MgEdiExport
    Implements IDespatchEdiExport

    Private _sysArgs As ISystemArguments
    Private _dbTransaction As System.Data.Common.DbTransaction

    Private _growerCode As String
    Private _growerName As String
    Private _exportPath As String
    Private _fileName As String
    ''' <summary>
    ''' The server, credentials, export folder, test mode and SSL flag are overwritten from the
    ''' format record at the start of each CreateEdiFile and ExportEdiFile call, so their values are
    ''' only current after one of those calls.
    ''' </summary>
    Private _server As String
    Private _username As String
    Private _password As String
    Private _ediTestMode As Boolean
    Private _useSsl As Boolean
    Private _enableMgEdiExport As Boolean
    Private _enableFreightEdiExport As Boolean

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs

        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs)

        _growerCode = appReg.CustomerGrowerCode
        _growerName = appReg.CustomerGrowerName
        _enableMgEdiExport = appReg.EnableCustomerEdiExport
        _enableFreightEdiExport = appReg.EnableFreightEdiExport

        appReg = Nothing

        ' The name is the grower code, an underscore, the construction time as
        ' day-month-two-digit-year, a dash, then hours, minutes, seconds and hundredths, and
        ' ".csv". Every file made by one instance reuses this name, including on the FTP server.
        _fileName = String.Format("{0}_{1:dd-MM-yy-HHmmssff}.csv", _growerCode, Now)
    End Sub

    Public ReadOnly Property ViewName As String
        Get
            Return "vw_MgEdiExport"
        End Get
    End Property

    ''' <summary>
    ''' Returns the stream, file name and "text/plain", or Nothing when despatchId is zero or below
    ''' or when any step fails. On failure the message goes to ShowErr rather than to the caller.
    ''' </summary>
    Public Function CreateEdiFile(despatchId As Integer) As Tuple(Of Stream, String, String) Implements IDespatchEdiExport.CreateEdiFile
        Try
            Dim dt As New DataTable
            Dim warning As String = ""
            Dim ediExport As New EdiExportFormat(_sysArgs)

            If ediExport.OpenRecord(EdiExportFormat.EdiExportFormatIndex.MarketGardenersedIFileExport).Result <> MethodResultStatus.Success Then
                Throw New Exception("Error opening EDI Export Format for MG.")
            End If

            With ediExport
                _server = .ExportUrl
                _username = .ExportUsername
                _password = .ExportPassword
                _exportPath = .ExportFolder
                _ediTestMode = .EdiTestMode
                _useSsl = .UseSsl
            End With

            ' Unlike ExportEdiFile, this path does not group rows, so each view row gives its own
            ' detail line.
            If despatchId > 0 Then
                dt = FetchDetailData(despatchId, warning)

                If dt Is Nothing Then
                    Throw New Exception(String.Format("Error fetching data: {0}", warning))
                ElseIf dt.Rows.Count = 0 Then
                    Throw New Exception("No data returned for export.")
                ElseIf Not PrevalidateDetailData(dt, warning) Then
                    Throw New Exception(String.Format("There is data missing from the export setup. Please review the warning below:{0}{0}{1}", vbCrLf, warning))
                End If

                'Create csv file
                Dim outputLines As New List(Of String)

                ' Header values come from the first row only, so every row is assumed to share the
                ' despatch date and PO number.
                outputLines.Add(CreateHeaderLine(dt.Rows(0)("DespatchDate"), dt.Rows(0).NzStr("PONumber")))

                CreateDetailLines(dt, outputLines)
                outputLines.Add(CreateTotalLine(dt))

                Dim asStream As MemoryStream = New MemoryStream()

                ' The last argument leaves the memory stream open when the writer is disposed, so
                ' it can still be returned. The encoding writes no byte order mark.
                Using sw As StreamWriter = New StreamWriter(asStream, New UTF8Encoding(False), 1024, True)
                    For Each line In outputLines
                        sw.WriteLine(line)
                    Next
                    sw.Close()
                End Using

                ' Rewinds the stream so a caller reading it starts at the first header character
                ' instead of at the end.
                asStream.Position = 0

                Return New Tuple(Of Stream, String, String)(asStream, _fileName, "text/plain")
            End If

        Catch ex As Exception
            _sysArgs.ShowErr(Me, ex.Message)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' A despatchId of zero or below returns Success at once, with no file and no status change.
    ''' Any failure, including a failed upload, comes back as a Fail result carrying the message.
    ''' </summary>
    Public Function ExportEdiFile(despatchId As Integer) As IMethodResult Implements IDespatchEdiExport.ExportEdiFile
        Try
            Dim dt As New DataTable
            Dim warning As String = ""
            Dim ediExport As New EdiExportFormat(_sysArgs)

            If ediExport.OpenRecord(EdiExportFormat.EdiExportFormatIndex.MarketGardenersedIFileExport).Result <> MethodResultStatus.Success Then
                Throw New Exception("Error opening EDI Export Format for MG.")
            End If

            With ediExport
                _server = .ExportUrl
                _username = .ExportUsername
                _password = .ExportPassword
                _exportPath = .ExportFolder
                _ediTestMode = .EdiTestMode
                _useSsl = .UseSsl
            End With

            If despatchId <= 0 Then
                Return New MethodResult(MethodResultStatus.Success)

            Else
                ' Adds a trailing backslash, so a folder like C:\Edi becomes C:\Edi\ before the
                ' existence check.
                If String.IsNullOrEmpty(_exportPath) Then
                    Throw New Exception("Please set the MG export file path")
                ElseIf Right(_exportPath, 1) <> "\" Then
                    _exportPath += "\"
                End If

                If Not Directory.Exists(_exportPath) Then
                    Throw New Exception(String.Format("Unable to locate file path {0}", _exportPath))
                End If

                dt = FetchDetailData(despatchId, warning)

                If dt Is Nothing Then
                    Throw New Exception(String.Format("Error fetching data: {0}", warning))
                ElseIf dt.Rows.Count = 0 Then
                    Throw New Exception("No data returned for export.")
                ElseIf Not PrevalidateDetailData(dt, warning) Then
                    Throw New Exception(String.Format("There is data missing from the export setup. Please review the warning below:{0}{0}{1}", vbCrLf, warning))
                End If

                If Not CreateCsvFile(GroupCustomerProductData(dt), warning) Then
                    Throw New Exception(warning)
                End If
            End If

            ' The despatch is only flagged here when freight EDI export is turned off in the
            ' registry.
            If Not _enableFreightEdiExport Then
                SetRecordToExported(despatchId)
            End If

            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.Fail, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks every row and collects one message per missing field instead of stopping at the first
    ''' problem. Inside the loop, result means "a problem was found", so the return value is its
    ''' negation, and errMsg is only written when something is missing.
    ''' </summary>
    Private Function PrevalidateDetailData(dt As DataTable, ByRef errMsg As String) As Boolean
        Dim sb As New System.Text.StringBuilder
        Dim result As Boolean = False

        For Each dr As DataRow In dt.Rows
            If String.IsNullOrEmpty(dr.NzStr("BranchCode")) Then
                sb.Append(String.Format("Branch Code missing for customer {0}.{1}", dr.NzStr("Customer"), vbCrLf))
                result = True
            End If

            If String.IsNullOrEmpty(dr.NzStr("CustomerProductCode")) Then
                ' A pallet-base row with no customer product code still fails validation, with a
                ' message naming its pallet type.
                If Not CBool(dr("IsPalletBase")) Then
                    sb.Append(String.Format("Customer Product Code missing from the loadout.{0}", vbCrLf))
                Else
                    sb.Append(String.Format("Customer Product Code missing for Pallet Type {0}.{1}", dr.NzStr("Unit"), vbCrLf))
                End If
                result = True
            End If

            If String.IsNullOrEmpty(dr.NzStr("HireEquipmentCode")) Then
                If CBool(dr("IsPalletBase")) Then
                    sb.Append(String.Format("Hire Equipment Code missing for Pallet Type {0}.{1}", dr.NzStr("Unit"), vbCrLf))
                Else
                    sb.Append(String.Format("Hire Equipment Code missing for Handling Unit {0}.{1}", dr.NzStr("Unit"), vbCrLf))
                End If
                result = True
            End If

            ' Pallet-base rows are exempt from the tag check.
            If String.IsNullOrEmpty(dr.NzStr("Tag")) AndAlso Not CBool(dr("IsPalletBase")) Then
                sb.Append(String.Format("Tag missing for grade {0}.{1}", dr.NzStr("Grade"), vbCrLf))
                result = True
            End If
        Next

        If result Then
            errMsg = sb.ToString()
        End If

        Return Not result
    End Function

    ''' <summary>
    ''' Returns a table with the same columns, holding one row per distinct customer product code,
    ''' hire equipment code and tag. For example, two rows with quantities 3 and 5 and amounts 10.5
    ''' and 4.5 become one row with quantity 8 and amount 15.0. The non-summed columns, such as
    ''' Count and Weight, come from the first row of each group.
    ''' </summary>
    Private Function GroupCustomerProductData(dt As DataTable) As DataTable
        Dim result As DataTable = dt.Clone()

        ' The keys are anonymous-type fields marked Key, so rows group by value. CStr relies on
        ' prevalidation having already rejected empty codes.
        For Each grw In dt.AsEnumerable().GroupBy(Function(row) New With {
                Key .CustomerProductCode = CStr(row("CustomerProductCode")),
                Key .HireEquipmentCode = CStr(row("HireEquipmentCode")),
                Key .Tag = row.NzStr("Tag")
                })

            ' The sums are written into the group's first source row before it is copied, so the
            ' input table is changed as well.
            grw(0)("Quantity") = grw.Sum(Function(dr) dr.NzInt("Quantity"))
            grw(0)("Amount") = grw.Sum(Function(dr) dr.NzDec("Amount"))

            result.ImportRow(grw(0))
        Next

        Return result
    End Function

    ''' <summary>
    ''' Builds the same header, detail and total lines as CreateEdiFile, then uploads them. Any
    ''' exception, including one thrown by UploadFile, becomes a False return with the message in
    ''' errMsg.
    ''' </summary>
    Private Function CreateCsvFile(detailData As DataTable, ByRef errMsg As String) As Boolean
        Try
            Dim outputLines As New List(Of String)

            outputLines.Add(CreateHeaderLine(detailData.Rows(0)("DespatchDate"), detailData.Rows(0).NzStr("PONumber")))
            CreateDetailLines(detailData, outputLines)
            outputLines.Add(CreateTotalLine(detailData))

            If Not UploadFile(outputLines, errMsg) Then
                Throw New Exception(errMsg)
            End If

            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try

    End Function

    Private Function CreateHeaderLine(despatchDate As DateTime, poNumber As String) As String
        Dim ediMode As String = String.Empty

        If _ediTestMode Then
            ediMode = "TEST"
        Else
            ediMode = "LIVE"
        End If
        ' Produces "H,code,name,ddMMyy,TEST or LIVE,PO number". Values are not quoted, so a comma
        ' inside a name would add a field.
        Return String.Format("H,{0},{1},{2},{3},{4}", _growerCode, _growerName, despatchDate.ToString("ddMMyy"), ediMode, poNumber)
    End Function

    ''' <summary>
    ''' Within each despatch, all non-pallet-base rows are written before the pallet-base rows, each
    ''' group keeping its table order.
    ''' </summary>
    Private Sub CreateDetailLines(dt As DataTable, outputLines As List(Of String))
        For Each gr In dt.AsEnumerable().GroupBy(Function(row) row.NzInt("DespatchID"))
            Dim pallets As IEnumerable(Of DataRow) = gr.Where(Function(dr) dr("IsPalletBase") = False)
            Dim palletBases As IEnumerable(Of DataRow) = gr.Where(Function(dr) dr("IsPalletBase") = True)

            If pallets.Count > 0 Then
                Dim dtPallets As DataTable = pallets.Where(Function(dr) dr("IsPalletBase") = False).CopyToDataTable()

                If dtPallets.Rows.Count > 0 Then
                    For Each dr As DataRow In dtPallets.Rows
                        outputLines.Add(CreateDetailLine(dr))
                    Next
                End If
            End If

            If palletBases.Count > 0 Then
                Dim dtPallets As DataTable = palletBases.Where(Function(dr) dr("IsPalletBase") = True).CopyToDataTable()

                If dtPallets.Rows.Count > 0 Then
                    For Each dr As DataRow In dtPallets.Rows
                        outputLines.Add(CreateDetailLine(dr))
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a line with the "D" marker and twelve fields. The fourth field is always empty, and
    ''' count, weight and amount stay empty when the rules below do not fill them.
    ''' </summary>
    Private Function CreateDetailLine(dr As DataRow) As String
        Dim tradeValue As String
        Dim amount As String = String.Empty
        Dim count As String = String.Empty
        Dim weight As String = String.Empty
        Dim isTrade As Boolean = dr("Trade")
        Dim orderUnitTypeId As Integer = dr.NzInt("OrderUnitTypeID")

        ' Trade rows are marked T and carry the amount rounded to two decimals. All other rows are
        ' marked C and leave the amount empty.
        If isTrade Then
            tradeValue = "T"
            amount = Math.Round(dr.NzDec("Amount"), 2).ToString
        Else
            tradeValue = "C"
        End If

        Select Case CType(dr("EdiReportingUnitId"), EdiReportingUnit.EdiReportingUnitIndex)
            Case EdiReportingUnit.EdiReportingUnitIndex.KGs
                weight = Math.Round(dr.NzDec("Weight"), 3)

            Case EdiReportingUnit.EdiReportingUnitIndex.Count
                count = dr.NzInt("Count")

            Case EdiReportingUnit.EdiReportingUnitIndex.KGsandCount
                count = dr.NzInt("Count")
                weight = Math.Round(dr.NzDec("Weight"), 3)

            ' For an unlisted reporting unit, weight is always written. A non-pallet-base row only
            ' shows its count above 1, so a count of 1 is left blank, while a pallet-base row
            ' always shows it.
            Case Else
                If Not CBool(dr("IsPalletBase")) Then
                    If dr.NzInt("Count") > 1 Then
                        count = dr.NzInt("Count")
                    End If
                Else
                    count = dr.NzInt("Count")
                End If

                weight = Math.Round(dr.NzDec("Weight"), 3)
        End Select


        Return String.Format("D,{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11}",
                             dr.NzStr("DespatchRef"),
                             dr.NzStr("BranchCode"),
                             dr.NzStr("CustomerProductCode"),
                             "",
                             dr.NzInt("Quantity"),
                             dr.NzStr("HireEquipmentCode"),
                             count,
                             weight,
                             dr.NzStr("Tag"),
                             tradeValue,
                             amount,
                             dr.NzStr("MappingCode")
                             )
    End Function

    ''' <summary>
    ''' The line count is the number of table rows, which matches the number of detail lines
    ''' written. For example, grouped rows with quantities 8 and 4 give "T,2,12".
    ''' </summary>
    Private Function CreateTotalLine(dt As DataTable) As String
        Dim linesCount As Integer = dt.Rows.Count
        Dim totalCount As Integer = dt.AsEnumerable().Sum(Function(row) row.NzInt("Quantity"))

        Return String.Format("T,{0},{1}", linesCount, totalCount)
    End Function

    ''' <summary>
    ''' Throws rather than returning False on missing settings or a failed upload. The caller turns
    ''' these into an error message.
    ''' </summary>
    Private Function UploadFile(outputLines As List(Of String), ByRef errMsg As String) As Boolean
        ' "outputFilePath" is created for the system to create the EDI file. Once the upload is done, the file will be deleted by the system
        Dim outputFilePath As String = Path.Combine(_exportPath, _fileName)
        Dim server As String = String.Empty

        If String.IsNullOrEmpty(_server) OrElse String.IsNullOrEmpty(_username) OrElse String.IsNullOrEmpty(_password) Then
            Throw New Exception($"Unable to upload file to FTP server - please enter the server details in settings")
        End If

        ' Adds a trailing slash so the file name joins the server path as a separate segment.
        If Right(_server, 1) <> "/" Then
            _server += "/"
        End If
        server = $"{_server}{_fileName}"

        ' The local copy lives in the export folder under the same file name, and the Finally
        ' block removes it whether or not the upload succeeds.
        WriteExportFile(outputLines, outputFilePath)

        Try
            If Not FtpFileUploader.UploadFile(outputFilePath, server, _username, _password, errMsg, _useSsl) Then
                Throw New Exception($"Unable to upload file to FTP server - {errMsg}")
            End If
        Finally
            ' Delete "outputFilePath"
            If File.Exists(outputFilePath) Then File.Delete(outputFilePath)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The path-only StreamWriter constructor overwrites any existing file and writes UTF-8 without
    ''' a byte order mark.
    ''' </summary>
    Private Sub WriteExportFile(outputLines As List(Of String), filePath As String)
        Using sw As StreamWriter = New StreamWriter(filePath)
            For Each line In outputLines
                sw.WriteLine(line)
            Next
            sw.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Returns the matching view rows, or Nothing with the exception message in errMsg. An empty
    ''' table is a valid result, and the callers reject it themselves.
    ''' </summary>
    Private Function FetchDetailData(despatchId As Integer, ByRef errMsg As String) As DataTable
        Dim dt As New DataTable
        Dim sql As String = ""
        Dim where As String = ""
        Dim orderBy As String = ""
        Dim args As List(Of IFilterParameter) = BuildQueryArgs(despatchId)

        sql = "SELECT [DespatchID] ,[DespatchRef] ,[DespatchDate] ,[PONumber] ,[Trade] ,[BranchCode] ,[CustomerProductCode] ,[Quantity] ,[HireEquipmentCode] ,[Count] ,[Weight] ,[Amount] ,[Tag] ,[IsPalletBase] ,[Exported] ,[OrderUnitTypeID] ,[Customer] ,[Unit] ,[Grade] ,[MappingCode] ,[EdiReportingUnitId] FROM " &
            $"[dbo].[{ViewName}]"

        where = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(_sysArgs, _dbTransaction, args, sql, where, orderBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(_sysArgs, _dbTransaction, cmd)

                Return dt
            End Using
        Catch ex As Exception
            errMsg = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Filters the view by the despatch and by an EdiExportFormatId of 1.
    ''' </summary>
    Private Function BuildQueryArgs(despatchId As Integer) As List(Of IFilterParameter)
        Return New List(Of IFilterParameter) From {
                    New FilterParameter(ViewName, "DespatchID", DbType.Int32, despatchId),
                    New FilterParameter(ViewName, "EdiExportFormatId", DbType.Int32, 1, "=")
                   }
    End Function

    ''' <summary>
    ''' Opens the despatch, sets ConsignmentRequiresUpdate and saves it. A failed open or save is
    ''' ignored, with no error raised or returned.
    ''' </summary>
    Public Sub SetRecordToExported(despatchId As Integer)
        Dim bo As New Despatch(_sysArgs)

        If bo.OpenRecord(despatchId).Result = MethodResultStatus.Success Then
            bo.ConsignmentRequiresUpdate = True

            If bo.SaveRecord.Result = MethodResultStatus.Success Then
                bo = Nothing
            End If
        End If
    End Sub
End Class
