' Builds the ALRATRA packhouse export and uploads it to the ALRATRA web service. UploadData drives
' the run: it checks the registry settings, loads rows through GetAlratraExportData, rejects rows
' without a season, writes a CSV into the archive folder, then sends the compressed file with the
' configured credentials. The FileName property builds the name once and keeps it, so the file
' written to disk and the name sent in the upload match. The Finally block clears it so the next
' run gets a new timestamp. Progress messages go to the optional BackgroundWorker and to the
' ReportProgress event.
Imports System.ComponentModel
Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport.ALRATRAUploadService
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers


Public Class AlratraDataExport

    Private _sysargs As ISystemArguments
    ''' <summary>
    ''' Created on first use by the AppRegistry property. Use the property, not this field directly.
    ''' </summary>
    Private _appreg As AppRegistryWraper
    Private _bgw As BackgroundWorker
    ''' <summary>
    ''' Cached export file name. It is set by the FileName getter and reset by ClearFileName.
    ''' </summary>
    Private _filename As String

    Public Sub New(sysargs As ISystemArguments, Optional bgw As BackgroundWorker = Nothing)
        _sysargs = sysargs
        _bgw = bgw
    End Sub

    Public ReadOnly Property AppRegistry As AppRegistryWraper
        Get
            If _appreg Is Nothing Then
                _appreg = New AppRegistryWraper(_sysargs)
            End If
            Return _appreg
        End Get
    End Property

    ''' <summary>
    ''' Returns the rows for the upload, limited to the pack date range, the configured packer and
    ''' season, non-inwards products, and grades that have an ALRATRA code.
    ''' </summary>
    Public Function GetAlratraExportData(packDateFrom As Date, packDateTo As Date) As DataTable

        Dim alratraData As New vw_ALRATRADataExport(_sysargs, Nothing)
        Dim filter As vw_ALRATRADataExport.FilterArguments = New vw_ALRATRADataExport.FilterArguments

        filter.PackedOnDateRangeSet(packDateFrom, packDateTo)
        filter.InwardsProduct("=") = False

        With AppRegistry
            filter.PackerId("=") = .AlratraExportPackerId

            ' An empty produce list adds no produce filter, so every produce is included.
            If .ALRATRAProduceIds.Count > 0 Then
                filter.ProduceIds("=") = .ALRATRAProduceIds.Select(Function(x) CType(x, Integer)).ToList()
            End If

            filter.SeasonId("=") = .AlratraSeasonId
        End With

        ' Rows whose grade has no ALRATRA code are left out.
        filter.GradeAlratraCode("<>") = String.Empty

        Dim exportData As DataTable = alratraData.ListAsDataTable(filter)

        Return exportData
    End Function

    ''' <summary>
    ''' Returns the result from the first failing validation step, or an error result that wraps any
    ''' exception. A Complete result is returned only after the service reports success.
    ''' </summary>
    Public Function UploadData(packDateFrom As Date, packDateTo As Date) As IMethodResult

        Try
            Dim res As String = ""
            Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Complete)

            'Validate ALRATRA constants
            result = ValidateAlratraSettings()
            If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                Return result
            End If

            'Get the alratra data
            RaiseReportProgress(0, "Gathering ALRATRA export data..." & vbCrLf)

            Dim exportData As DataTable = GetAlratraExportData(packDateFrom, packDateTo)
            ' A Warning here also stops the run, because anything other than Complete returns
            ' before a file is created.
            result = ValidatePlantingSeasons(exportData)
            If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                Return result
            End If

            'Create export file
            RaiseReportProgress(0, "Creating ALRATRA export file..." & vbCrLf)
            Dim fileAndPath As String = CreateExportFile(exportData)
            RaiseReportProgress(0, $"ALRATRA export file created at {fileAndPath}" & vbCrLf)

            'Upload the file to the website
            RaiseReportProgress(0, "Connecting to ALRATRA Webserver..." & vbCrLf)
            Dim webServiceUrl As String = Registry.AppReg(_sysargs).AlratraWebserviceUrl
            Dim uploadClient = New UploadServiceSoapClient(HttpHelper.GetHttpBaseByAddress(webServiceUrl, True),
                                                   New ServiceModel.EndpointAddress(webServiceUrl))

            RaiseReportProgress(0, "Beginning ALRATRA upload" & vbCrLf)

            ' The whole file is compressed in memory and sent as one byte array.
            Dim bytes As Byte() = BusinessObjects.Util.CompressFileToBytes(fileAndPath)
            Dim contents As String = BusinessObjects.Util.DeCompressBytesToString(bytes)
            Try
                ' The service signals failure through its return value and puts its message in
                ' res. That message becomes the exception text that the outer Catch turns into the
                ' returned result.
                Dim success As Boolean = uploadClient.UpdatePackhouseData(AppRegistry.AlratraUserName, AppRegistry.AlratraPassword, FileName, bytes, res)

                If Not success Then
                    Throw New ApplicationException(res)
                End If
            Catch
                ' Abort rather than Close when the call fails, then rethrow so the outer handler
                ' builds the error result.
                uploadClient.Abort()
                Throw
            End Try

            uploadClient.Close()
            Return result

        Catch ex As Exception

            Return New MethodResult(ex)

        Finally

            ' Runs on success, validation failure and error alike, so a stale name is never
            ' reused.
            ClearFileName()

        End Try

    End Function

    ''' <summary>
    ''' Collects every missing setting instead of stopping at the first one, so the caller sees all
    ''' problems at once.
    ''' </summary>
    Private Function ValidateAlratraSettings() As IMethodResult
        Dim vrs As New List(Of IValidateRecordResult)
        Dim appReg As AppRegistryWraper
        appReg = AppRegistry

        If appReg.AlratraArchiveFolder = String.Empty Then
            vrs.Add(New ValidateRecordResult("Archive Folder", "ALRATRA Archive folder not set"))
        End If
        If appReg.AlratraUserName = String.Empty Then
            vrs.Add(New ValidateRecordResult("Username", "ALRATRA Username not set"))
        End If
        If appReg.AlratraExportPackerId = 0 Then
            vrs.Add(New ValidateRecordResult("Packer", "ALRATRA Export Packer not set"))
        End If
        If appReg.AlratraWebserviceUrl = String.Empty Then
            vrs.Add(New ValidateRecordResult("Webservice", "ALRATRA Webservice URL not set"))
        End If

        If vrs.Count > 0 Then
            Return New MethodResult(vrs)
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    End Function

    Private Function ValidatePlantingSeasons(dt As DataTable) As IMethodResult

        ' Any row whose Season is null or empty fails the whole export.
        If (From row In dt.AsEnumerable() Where String.IsNullOrEmpty(row.NzStr("Season"))).Count > 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Invalid plantings detected in export data. Please ensure all plantings without an end date have an ALRATRA Season set.")
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    End Function

    Private Function CreateExportFile(data As DataTable) As String

        ' FileName is read here for the first time in a run, which fixes the name that the upload
        ' later sends.
        Dim filePath As String = $"{AppRegistry.AlratraArchiveFolder}\{FileName}"
        Dim stream As IO.StreamWriter

        ' FileMode.Create overwrites an existing file with the same name.
        Using fs = New IO.FileStream(filePath, IO.FileMode.Create)
            stream = New IO.StreamWriter(fs)
            stream.WriteLine(GetHeaderLine())
            For Each dr As DataRow In data.Rows
                Dim csvLine As String = GetCsvLineFromDataRow(dr)
                stream.WriteLine(csvLine)
            Next
            stream.Close()
        End Using
        Return filePath
    End Function

    Private Function GetHeaderLine() As String
        ' The column order must match GetCsvLineFromDataRow.
        Return "season,packercode,grower,variety,growmethod,packdate,size,class,trays"
    End Function

    Private Function GetCsvLineFromDataRow(row As DataRow) As String

        ' PackedOnDate is written day first with a four-digit year. The other columns are written
        ' as their default text.
        Return $"{row("Season")},{row("PackerCode")},{row("SupplierCode")},{row("VarietyCode")},{row("GrowingMethodCode")},{String.Format("{0:dd/MM/yyyy}", row("PackedOnDate"))},{row("ProductSizeCode")},{row("GradeALRATRACode")},{row("Trays")}"
    End Function

    Public ReadOnly Property FileName As String
        Get
            ' A Nothing string compares equal to String.Empty in VB, so the first read also builds
            ' the name.
            If _filename = String.Empty Then
                'build file name
                With AppRegistry
                    Dim seasonRecord As New Season(_sysargs)
                    seasonRecord.OpenRecord(Registry.AppReg(_sysargs).AlratraSeasonId)
                    Dim packerCode As String = String.Empty
                    ' Without a packer id the packer code is left empty, and the name then holds
                    ' only the season code.
                    If .AlratraExportPackerId > 0 Then
                        Dim packers As New Packer(_sysargs)
                        packers.OpenRecord(.AlratraExportPackerId)
                        packerCode = packers.PackerCode
                    End If
                    _filename = $"AICPKR_{seasonRecord.AlratraSeason}{packerCode}_{Now():yyyyMMdd_hhmmss}.csv"
                End With

            End If

            Return _filename
        End Get
    End Property

    Public Sub ClearFileName()
        _filename = String.Empty
    End Sub

#Region "Progress reporting events"

    Public Event ReportProgress(ByVal progress As Decimal, ByVal message As String)

    ''' <summary>
    ''' The BackgroundWorker takes an integer percentage, so progress is converted first. The event
    ''' is raised whether or not a worker was supplied.
    ''' </summary>
    Public Sub RaiseReportProgress(ByVal progress As Decimal, ByVal message As String)
        If _bgw IsNot Nothing Then
            _bgw.ReportProgress(Convert.ToInt32(progress), message)
        End If
        RaiseEvent ReportProgress(progress, message)
    End Sub

#End Region

End Class
