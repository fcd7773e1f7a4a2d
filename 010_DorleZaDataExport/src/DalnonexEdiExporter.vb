' Builds a freight EDI XML document ("orders" root, one "order", one "product" per data row) from
' a despatch view and delivers it. CreateEdiFile only returns the XML as an in-memory stream,
' while ExportEdiFile also writes it to the export folder, emails a copy, uploads it by FTP when a
' server is set, and flags the despatches as exported. Both entry points open the export format
' record, set _view, validate the despatch, then load rows through GetExportData into _exportData,
' which the element builders, the email step and the flagging step all read afterwards. State
' lives in instance fields, so each call overwrites the previous call's data, file name and
' settings.
Imports System.Xml
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces

Public Class DalnonexEdiExporter
    Inherits XmlFileWriterBase

    Implements IFreightEdiExport

    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Selects which FreightEdiExportFormat record is opened; it is cast to Integer as the record
    ''' ID.
    ''' </summary>
    Private _exportFormat As FreightEdiExportFormat.FreightEdiExportFormatIndex
    ''' <summary>
    ''' Stays at its default of InwardsReceipt (enum value 0) until a public method assigns it, so
    ''' ViewName is empty before the first call.
    ''' </summary>
    Private _view As FreightEdiExportArgs.ViewIndex
    ''' <summary>
    ''' Filled by GetExportData and read by every element builder, by EmailXmlFile and by
    ''' SetRecordsToExported; Nothing means the query failed.
    ''' </summary>
    Private _exportData As DataTable

    ''' <summary>
    ''' Passed to the data helpers in GetExportData; no code here assigns it.
    ''' </summary>
    Private _transaction As Common.DbTransaction

    Private _rootElement As XmlElement

    ''' <summary>
    ''' Created once per exporter and reused for every email sent by EmailXmlFile.
    ''' </summary>
    Private _emailManager As DalnonexEdiEmailManager

    ''' <summary>
    ''' These connection and file settings are loaded only by ExportEdiFile from the export format
    ''' record; CreateEdiFile leaves them untouched except _fileName.
    ''' </summary>
    Private _exportFolder As String
    Private _fileName As String
    Private _serverPath As String
    Private _userName As String
    Private _password As String
    Private _email As String

    ''' <summary>
    ''' Suffix letters for serials: the second row on a pallet gets "A", the third "B", and so on,
    ''' which caps a pallet at 27 rows.
    ''' </summary>
    Private Const serials As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

    Public Sub New(sysArgs As ISystemArguments, exportFormat As FreightEdiExportFormat.FreightEdiExportFormatIndex)

        MyBase.New(sysArgs)

        _sysArgs = sysArgs

        _exportFormat = exportFormat

        ' Needs _sysArgs, so it must follow the assignment above.
        _emailManager = New DalnonexEdiEmailManager(_sysArgs)

    End Sub

    Public ReadOnly Property ViewName() As String
        Get
            ' Only the Despatch view has a backing database view; every other index yields an
            ' empty name, which both public methods treat as nothing to export.
            Select Case _view
                Case FreightEdiExportArgs.ViewIndex.Despatch : Return "vw_DalnonexFreightEdiExport"
            End Select

            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Returns a single-item list holding the XML stream, the file name and the "text/xml" content
    ''' type, or Nothing on any failure or an unmapped view, so callers cannot tell those cases
    ''' apart.
    ''' </summary>
    Public Function CreateEdiFile(args As FreightEdiExportArgs,
                                  viewIndex As FreightEdiExportArgs.ViewIndex) As List(Of Tuple(Of IO.Stream, String, String)) Implements IFreightEdiExport.CreateEdiFile
        Dim result As New List(Of Tuple(Of IO.Stream, String, String))

        Try
            'get the export format
            Dim MethodResult As IMethodResult = (New FreightEdiExportFormat(_sysArgs)).OpenRecord(CInt(_exportFormat))
            ' The format record is opened only as a check here; none of its settings are read.
            If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error opening EDI Export Format {0}: {1}",
                                                   _exportFormat.ToString, MethodResult.ErrorMessage))
            End If

            Dim despatch As New Despatch(_sysArgs)

            ' Must be set before ViewName is read, since ViewName and the query in GetExportData
            ' both depend on it.
            _view = viewIndex

            If String.IsNullOrEmpty(ViewName) Then
                Return Nothing
            End If

            ' With a despatch ID of 0 or less validation is skipped and the query returns every
            ' unexported row in the view.
            MethodResult = ValidateDespatch(args.despatchID, despatch)
            If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(MethodResult.ErrorMessage)
            End If

            'get the data
            GetExportData(args)
            If _exportData Is Nothing OrElse _exportData.Rows.Count = 0 Then
                Throw New Exception("No data found for export.")
            End If

            ' Uses the first row's order number, e.g. "2024-… Submission_PO123.xml" style names
            ' with dots instead of colons so the time is valid in a file name.
            _fileName = String.Format("{0} Submission_{1}.xml",
                                      Now.ToString("yyyy-MM-dd HH.mm.ss"),
                                      _exportData(0).NzStr("OrderNumber"))

            'create xml document
            Dim doc As New XmlDocument

            'add the declaration to the xml
            MethodResult = CreateDeclaration("1.0", "", "", doc)
            If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(MethodResult.ErrorMessage)
            End If

            'add root element
            _rootElement = CreateElement(doc, "orders")

            Dim orderElement As XmlElement = CreateElement(doc, "order")
            AddReferenceElement(doc, orderElement)
            AddOrderNumberElement(doc, orderElement)
            AddProductElement(doc, orderElement)

            _rootElement.AppendChild(orderElement)
            doc.AppendChild(_rootElement)

            ' After Save the stream position is left wherever XmlDocument.Save leaves it; the
            ' stream is handed to the caller unchanged.
            Dim stream As New IO.MemoryStream
            doc.Save(stream)

            result.Add(New Tuple(Of IO.Stream, String, String)(stream, _fileName, "text/xml"))

            Return result

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Unlike CreateEdiFile, reports failures as a Failure result carrying the exception message,
    ''' and reports an unmapped view as Success with nothing exported.
    ''' </summary>
    Public Function ExportEdiFile(args As FreightEdiExportArgs,
                                  viewIndex As FreightEdiExportArgs.ViewIndex) As IMethodResult Implements IFreightEdiExport.ExportEdiFile
        Try
            'get the export format
            Dim exportFormat As New FreightEdiExportFormat(_sysArgs)
            Dim MethodResult As IMethodResult = exportFormat.OpenRecord(CInt(_exportFormat))
            If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error opening EDI Export Format {0}: {1}",
                                                       _exportFormat.ToString, MethodResult.ErrorMessage))
            End If

            ' Copies delivery settings into fields so CreateXmlFile and EmailXmlFile can use them
            ' without reopening the record.
            With exportFormat
                _exportFolder = .ExportFolder
                _serverPath = .FreightEdiUrl
                _userName = .FreightEdiUsername
                _password = .FreightEdiPassword
                _email = .EmailAddress
            End With

            ' Guarantees a trailing backslash so the folder and file name can be concatenated,
            ' e.g. "C:\Out" becomes "C:\Out\".
            If Right(_exportFolder, 1) <> "\" Then
                _exportFolder &= "\"
            End If

            Dim despatch As New Despatch(_sysArgs)

            _view = viewIndex

            If String.IsNullOrEmpty(ViewName) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            ' Rejects a despatch that was already flagged, which stops the same despatch being
            ' emailed and uploaded twice.
            MethodResult = ValidateDespatch(args.despatchID, despatch)
            If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(MethodResult.ErrorMessage)
            End If

            'get the data
            GetExportData(args)
            If _exportData Is Nothing OrElse _exportData.Rows.Count = 0 Then
                Throw New Exception("No data found for export.")
            End If

            _fileName = String.Format("{0} Submission_{1}.xml",
                                      Now.ToString("yyyy-MM-dd HH.mm.ss"),
                                      _exportData(0).NzStr("OrderNumber"))

            'create xml document
            CreateXmlFile()

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Any exception from the steps above, including those thrown inside CreateXmlFile,
            ' ends up here.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure,
                                    String.Format("Error exporting freight EDI: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Returns Success without any check when despatchId is not positive; otherwise opens the
    ''' record into the passed Despatch object.
    ''' </summary>
    Private Function ValidateDespatch(despatchId As Integer, ByRef despatch As Despatch) As IMethodResult
        Try

            If despatchId > 0 Then
                With despatch
                    Dim openResult As IMethodResult = .OpenRecord(despatchId)

                    If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(String.Format("Error opening despatch record: {0}", openResult.ErrorMessage))
                    End If

                    ' SetRecordsToExported sets this flag to True after a successful export, so it
                    ' is read here as the already-exported marker.
                    If .ConsignmentRequiresUpdate Then
                        Throw New Exception("Cannot EDI despatch - the despatch has already been exported.")
                    End If

                End With
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Order matters: the file is written locally first, then emailed, then uploaded, and only when
    ''' all of these succeed are the despatches flagged, so a failure at any step leaves the records
    ''' exportable again.
    ''' </summary>
    Private Sub CreateXmlFile()
        Dim doc As New XmlDocument
        Dim loginCheck As String = ""
        Dim fullPath As String = ""
        Dim folderFullPath As String = ""

        'add the declaration to the xml
        Dim MethodResult As IMethodResult = CreateDeclaration("1.0", "", "", doc)
        If MethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(MethodResult.ErrorMessage)
        End If

        'add root element
        _rootElement = CreateElement(doc, "orders")

        Dim orderElement As XmlElement = CreateElement(doc, "order")
        AddReferenceElement(doc, orderElement)
        AddOrderNumberElement(doc, orderElement)
        AddProductElement(doc, orderElement)

        _rootElement.AppendChild(orderElement)
        doc.AppendChild(_rootElement)

        'write the xml to file
        WriteXmlDocToFile(doc, _fileName, _exportFolder)

        'Upload 
        If Right(_serverPath, 1) <> "/" Then _serverPath &= "/"

        ' Remote target on the FTP server built from the normalised server path.
        fullPath = $"{_serverPath}{_fileName}"
        ' Local copy written above, which the uploader reads from.
        folderFullPath = $"{_exportFolder}{_fileName}"

        'Email a copy of the XML
        Dim emailMethodResult As IMethodResult = EmailXmlFile(doc)
        ' A failed email stops the export before the upload and before any record is flagged.
        If emailMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(emailMethodResult.Exception.Message)
        End If

        'if ftp path is empty, don't send (default value)
        If Not _serverPath.Equals("/") AndAlso Not FtpFileUploader.UploadFile(folderFullPath, fullPath, _userName, _password, loginCheck, False) Then
            ' An empty server path became "/" after normalisation, which skips the upload;
            ' otherwise the message the uploader left in loginCheck becomes the error text.
            Throw New Exception(loginCheck)
        End If

        'update the exported flag
        Dim methodResult2 As IMethodResult = SetRecordsToExported()
        If methodResult2.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(methodResult2.ErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Sends the XML as an attachment to every semicolon-separated address in the format's email
    ''' setting; empty entries from a trailing semicolon are kept in the list.
    ''' </summary>
    Private Function EmailXmlFile(doc As XmlDocument) As IMethodResult
        'Email a copy of the XML

        Dim address As List(Of String) = _email.Split(";"c).ToList
        Dim orderNumber As String = CStr(_exportData(0)("OrderNumber"))
        ' Uses a 12-hour clock with milliseconds, so the attachment name differs from the file
        ' name built in the public methods.
        Dim datetimeNow = Now.ToString("dd-MM-yyyy hh-mm-ss-fff")
        Dim subject = $"Inwards-{orderNumber}-{datetimeNow}"
        Dim fileName = $"{subject}.xml"
        Dim stream As New IO.MemoryStream

        Try
            doc.Save(stream)

            With _emailManager
                .CreateMailMessage(address, "", subject, "", "")
                .AddAttachment(New Tuple(Of IO.Stream, String, String)(stream, fileName, "text/xml"))
                .SendMailMessage()
            End With
        Catch ex As Exception
            ' The exception itself is kept in the result; CreateXmlFile reads its message through
            ' the Exception property.
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Private Sub AddReferenceElement(ByRef doc As XmlDocument, ByRef orderElement As XmlElement)
        Dim element As XmlElement = CreateElement(doc, "reference")
        ' Only the first row is read, so the reference comes from whichever row sorted first after
        ' pallet grouping.
        element.InnerText = _exportData(0).NzStr("OrderNumber")
        orderElement.AppendChild(element)
    End Sub

    Private Sub AddOrderNumberElement(ByRef doc As XmlDocument, ByRef orderElement As XmlElement)
        Dim element As XmlElement = CreateElement(doc, "ordernumber")
        ' Slashes are stripped from the despatch reference, e.g. "D/1234/5" becomes "D12345".
        element.InnerText = _exportData(0).NzStr("DespatchRef").Replace("/", "")
        orderElement.AppendChild(element)
    End Sub

    ''' <summary>
    ''' Emits one product element per row, with children always in the order barcode, productcode,
    ''' productdescription, netweight, grossweight, serial, batch, quantity, pallet.
    ''' </summary>
    Private Sub AddProductElement(ByRef doc As XmlDocument, ByRef orderElement As XmlElement)
        Dim productElement As XmlElement
        Dim barcodeElement As XmlElement
        Dim productCodeElement As XmlElement
        Dim productDescriptionElement As XmlElement
        Dim netWeightElement As XmlElement
        Dim grossWeightElement As XmlElement
        Dim serialElement As XmlElement
        Dim batchElement As XmlElement
        Dim quantityElement As XmlElement
        Dim palletElement As XmlElement

        For Each row As DataRow In _exportData.Rows
            productElement = CreateElement(doc, "product")
            barcodeElement = CreateElement(doc, "barcode")
            productCodeElement = CreateElement(doc, "productcode")
            productDescriptionElement = CreateElement(doc, "productdescription")
            netWeightElement = CreateElement(doc, "netweight")
            grossWeightElement = CreateElement(doc, "grossweight")
            serialElement = CreateElement(doc, "serial")
            batchElement = CreateElement(doc, "batch")
            quantityElement = CreateElement(doc, "quantity")
            palletElement = CreateElement(doc, "pallet")

            barcodeElement.InnerText = row.NzStr("Barcode")
            productCodeElement.InnerText = row.NzStr("ProductCode")
            productDescriptionElement.InnerText = row.NzStr("ProductDescription")
            ' The source columns differ from the element names: netweight comes from NettWeight
            ' and batch from PackrunCode.
            netWeightElement.InnerText = row.NzStr("NettWeight")
            grossWeightElement.InnerText = row.NzStr("GrossWeight")
            serialElement.InnerText = row.NzStr("Serial")
            batchElement.InnerText = row.NzStr("PackrunCode")
            quantityElement.InnerText = row.NzStr("Quantity")
            palletElement.InnerText = row.NzStr("PalletNumber")
            productElement.AppendChild(barcodeElement)
            productElement.AppendChild(productCodeElement)
            productElement.AppendChild(productDescriptionElement)
            productElement.AppendChild(netWeightElement)
            productElement.AppendChild(grossWeightElement)
            productElement.AppendChild(serialElement)
            productElement.AppendChild(batchElement)
            productElement.AppendChild(quantityElement)
            productElement.AppendChild(palletElement)
            orderElement.AppendChild(productElement)
        Next
    End Sub

    ''' <summary>
    ''' Flags every despatch found in _exportData within one transaction, wrapped in the object
    ''' event cache so events are committed only after the database commit succeeds.
    ''' </summary>
    Private Function SetRecordsToExported() As IMethodResult
        Dim transaction As Common.DbTransaction

        Try

            ' Event caching starts before any save so that a failure can drop all cached events
            ' via CacheDrop.
            _sysArgs.ObjectEvents.CacheStart()

            Using cn As Common.DbConnection = _sysArgs.Db.CreateConnection
                transaction = Nothing
                cn.Open()
                transaction = cn.BeginTransaction()

                'get the list of despatchID in _exportData
                Dim ids = _exportData.AsEnumerable.Select(Function(row) row.NzInt("DespatchID"))

                ' One ID per row, so a despatch that spans several product rows is opened and
                ' saved once for each of its rows.
                For Each Id As Integer In ids

                    Dim despatch As New Despatch(_sysArgs, transaction)
                    Dim openResult As IMethodResult = despatch.OpenRecord(Id)

                    If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(openResult.ErrorMessage)
                    End If

                    ' This is the flag ValidateDespatch rejects on the next export attempt.
                    despatch.ConsignmentRequiresUpdate = True
                    Dim methodResult2 As IMethodResult = despatch.SaveRecord()

                    If methodResult2.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(methodResult2.ErrorMessage)
                    End If

                Next

                ' Reached only when every open and save succeeded; any exception skips the commit
                ' and drops the cached events.
                transaction.Commit()
            End Using

            _sysArgs.ObjectEvents.CacheObjectTypeCommit()

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            _sysArgs.ObjectEvents.CacheDrop()
            ' No error text is attached, so CreateXmlFile throws with an empty message in this
            ' case.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure)
        End Try
    End Function

    ''' <summary>
    ''' Loads the view's rows and rewrites the Serial column per pallet; any exception, including
    ''' running out of suffix letters, sets _exportData to Nothing, which callers report as no data
    ''' found.
    ''' </summary>
    Private Sub GetExportData(args As FreightEdiExportArgs)

        'get the query args
        Dim queryArgs As List(Of IFilterParameter) = BuildQueryArgs(args)

        Dim query As String = "SELECT [DespatchID] " +
                              ",[DespatchRef] " +
                              ",[OrderNumber] " +
                              ",[Barcode] " +
                              ",[ProductCode] " +
                              ",[ProductDescription] " +
                              ",[NettWeight] " +
                              ",[GrossWeight] " +
                              ",[PackrunCode] " +
                              ",[Serial] " +
                              ",[PalletNumber] " +
                              ",[Quantity] " +
                              ",[ExternalProductBarCode] " +
                              "FROM " +
                              String.Format("[dbo].[{0}]", ViewName)

        ' Turns the filters from BuildQueryArgs into the WHERE clause used with those same
        ' parameters.
        Dim criteria As String = Data.CreateWhereFromArrayList(queryArgs)

        Dim orderBy As String = ""
        Dim groupBy As String = ""

        Dim result As DataTable
        Try
            Using cmd As Common.DbCommand = Data.CreateCommand(_sysArgs, _transaction, queryArgs, query, criteria, groupBy, orderBy)

                'execute the command getting the data to a table
                result = Data.ExecuteDataTable(_sysArgs, _transaction, cmd)

                'clone the table structure
                _exportData = result.Clone

                'fill in the serial numbers if needed
                Dim groups = result.AsEnumerable.GroupBy(Function(row) New With {Key .PalletNumber = row.NzStr("PalletNumber")})
                ' Anonymous-type key with Key makes groups compare by pallet number value; groups
                ' and their rows keep the order in which they first appear, so rows end up grouped
                ' by pallet.
                For Each group In groups

                    ' Starts at -1 so the first row on a pallet keeps the bare pallet number; for
                    ' pallet "P100" with three rows the serials are "P100", "P100A", "P100B".
                    Dim index As Integer = -1

                    For Each row In group
                        Dim serial As String

                        ' A 28th row on one pallet asks for index 26, beyond "Z", and throws,
                        ' clearing the whole export.
                        If index >= 0 Then
                            serial = String.Format("{0}{1}",
                                                   row.NzStr("PalletNumber"),
                                                   serials.ElementAt(index))
                            row("Serial") = serial
                        Else
                            row("Serial") = row.NzStr("PalletNumber")
                        End If

                        ' Copies the edited row into the cloned table, so _exportData holds rows
                        ' in grouped order.
                        _exportData.ImportRow(row)
                        index += 1
                    Next

                Next

            End Using

        Catch ex As Exception
            _exportData = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Always restricts to rows not yet exported, and to a single despatch only when despatchID is
    ''' positive.
    ''' </summary>
    Private Function BuildQueryArgs(args As FreightEdiExportArgs) As List(Of IFilterParameter)
        Dim result As New List(Of IFilterParameter)

        With args
            If .despatchID > 0 Then
                result.Add(New FilterParameter(ViewName, "DespatchID", DbType.Int32, .despatchID))
            End If
        End With

        ' Matches the Exported column against False, so rows already flagged by
        ' SetRecordsToExported are never fetched again.
        result.Add(New FilterParameter(ViewName, "Exported", DbType.Int32, False, "="))

        Return result
    End Function

End Class
