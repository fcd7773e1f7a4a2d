' Pulls master data from GardeLin into local business objects, one importer per table.
' GardeLinMasterDataImport fetches a MasterDataSet through GardeLinMasterDataProvider, then walks
' the columns of its _ExportTables table and asks GardeLinMasterDataImporterFactory for an
' importer whose class name comes from each column name. Each importer upserts its table's rows
' and raises RecordSaved per row, which the coordinator turns into progress events and collected
' error text. Cancellation is a flag set on the coordinator, forwarded to the active importer and
' checked before every row.
Imports GardeLin
Imports GardeLin.MasterData
Imports DorleZa
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports System.Text
Imports System.Reflection


#Region "Data Import Object"
''' <summary>
''' Upserts shipment types by ShipmentTypeCode; the same pattern is repeated by the other importers
''' in this region.
''' </summary>
Public Class ShipmentTypeImport
    Implements IGardeLinMasterDataImporter

    Public Event RecordSaved(methodResult As IMethodResult, tableName As String, code As String) Implements IGardeLinMasterDataImporter.RecordSaved

    ''' <summary>
    ''' One business object is reused for every row: each iteration either reopens an existing
    ''' record or resets it with AddNew before the fields are overwritten and saved.
    ''' </summary>
    Public Sub ImportData(sysArgs As ISystemArguments, dataSet As GardeLin.MasterData.MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData
        Dim shipmentType As New BusinessObjects.ShipmentType(sysArgs)

        Dim methodResult As IMethodResult
        For Each dtrow As MasterDataSet.ShipmentTypeRow In dataSet.ShipmentType.Rows
            ' Rows coded "N/A" are skipped without raising RecordSaved, so they still count toward
            ' the coordinator's total but never advance its progress.
            If dtrow.ShipmentTypeCode = "N/A" Then
                Continue For
            End If
            ' Checked per row, so a cancel set mid-run stops after the record currently being
            ' saved; rows already saved stay saved.
            If CancelImport Then
                Exit Sub
            End If
            methodResult = shipmentType.OpenRecordByShipmentTypeCode(dtrow.ShipmentTypeCode)
            ' Any non-successful lookup result is treated as "not found" and a new record is
            ' created, so lookup errors also lead to an insert attempt.
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                shipmentType.AddNew()
            End If
            shipmentType.ShipmentTypeCode = dtrow.ShipmentTypeCode
            shipmentType.ShipmentTypeDescription = dtrow.ShipmentTypeDescription
            shipmentType.DeletedDate = dtrow.DeletedDate

            methodResult = shipmentType.SaveRecord
            ' Raised for failed saves too; the listener inspects methodResult to decide whether it
            ' was an error.
            RaiseEvent RecordSaved(methodResult, dtrow.Table.TableName, dtrow.ShipmentTypeCode)



        Next
        shipmentType = Nothing
    End Sub


    Private _CancelImport As Boolean
    ''' <summary>
    ''' Set from outside, by the coordinator, while ImportData runs; this class only reads it.
    ''' </summary>
    Public Property CancelImport() As Boolean Implements IGardeLinMasterDataImporter.CancelImport
        Get
            Return _CancelImport
        End Get
        Set(value As Boolean)
            _CancelImport = value
        End Set
    End Property


End Class

''' <summary>
''' Same upsert loop as ShipmentTypeImport, keyed by PortCode and copying code, description and
''' deleted date.
''' </summary>
Public Class PortImport
    Implements IGardeLinMasterDataImporter

    Public Event RecordSaved(methodResult As IMethodResult, tableName As String, code As String) Implements IGardeLinMasterDataImporter.RecordSaved

    Public Sub ImportData(sysArgs As ISystemArguments, dataSet As GardeLin.MasterData.MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData
        Dim port As New BusinessObjects.Port(sysArgs)

        Dim methodResult As IMethodResult
        For Each dtrow As MasterDataSet.PortRow In dataSet.Port.Rows
            If dtrow.PortCode = "N/A" Then
                Continue For
            End If
            If Me.CancelImport Then
                Exit Sub
            End If
            methodResult = port.OpenRecordByPortCode(dtrow.PortCode)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                port.AddNew()
            End If
            port.PortCode = dtrow.PortCode
            port.PortDescription = dtrow.PortDescription
            port.DeletedDate = dtrow.DeletedDate

            methodResult = port.SaveRecord
            RaiseEvent RecordSaved(methodResult, dtrow.Table.TableName, dtrow.PortCode)


        Next
        port = Nothing
    End Sub


    Private _CancelImport As Boolean
    Public Property CancelImport() As Boolean Implements IGardeLinMasterDataImporter.CancelImport
        Get
            Return _CancelImport
        End Get
        Set(value As Boolean)
            _CancelImport = value
        End Set
    End Property

End Class

''' <summary>
''' Keyed by ShippingCompanyName rather than a code; only the name and deleted date are copied, and
''' the name is also reported as the code in RecordSaved.
''' </summary>
Public Class ShippingCompanyImport
    Implements IGardeLinMasterDataImporter

    Public Event RecordSaved(methodResult As IMethodResult, tableName As String, code As String) Implements IGardeLinMasterDataImporter.RecordSaved

    Public Sub ImportData(sysArgs As ISystemArguments, dataSet As GardeLin.MasterData.MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData
        Dim company As New BusinessObjects.ShippingCompany(sysArgs)

        Dim methodResult As IMethodResult
        For Each dtrow As MasterDataSet.ShippingCompanyRow In dataSet.ShippingCompany.Rows
            If dtrow.ShippingCompanyName = "N/A" Then
                Continue For
            End If
            If CancelImport Then
                Exit Sub
            End If
            methodResult = company.OpenRecordByShippingCompanyName(dtrow.ShippingCompanyName)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                company.AddNew()
            End If
            company.ShippingCompanyName = dtrow.ShippingCompanyName
            company.DeletedDate = dtrow.DeletedDate

            methodResult = company.SaveRecord

            RaiseEvent RecordSaved(methodResult, dtrow.Table.TableName, dtrow.ShippingCompanyName)


        Next
        company = Nothing

    End Sub


    Private _CancelImport As Boolean
    Public Property CancelImport() As Boolean Implements IGardeLinMasterDataImporter.CancelImport
        Get
            Return _CancelImport
        End Get
        Set(value As Boolean)
            _CancelImport = value
        End Set
    End Property

End Class

''' <summary>
''' Same upsert loop as ShipmentTypeImport, keyed by VesselCode.
''' </summary>
Public Class VesselImport
    Implements IGardeLinMasterDataImporter

    Public Event RecordSaved(methodResult As IMethodResult, tableName As String, code As String) Implements IGardeLinMasterDataImporter.RecordSaved

    Public Sub ImportData(sysArgs As ISystemArguments, dataSet As GardeLin.MasterData.MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData
        Dim vessel As New BusinessObjects.Vessel(sysArgs)

        Dim methodResult As IMethodResult
        For Each dtrow As MasterDataSet.VesselRow In dataSet.Vessel.Rows
            If dtrow.VesselCode = "N/A" Then
                Continue For
            End If
            If CancelImport Then
                Exit Sub
            End If
            methodResult = vessel.OpenRecordByVesselCode(dtrow.VesselCode)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                vessel.AddNew()
            End If
            vessel.VesselCode = dtrow.VesselCode
            vessel.VesselDescription = dtrow.VesselDescription
            vessel.DeletedDate = dtrow.DeletedDate

            methodResult = vessel.SaveRecord

            RaiseEvent RecordSaved(methodResult, dtrow.Table.TableName, dtrow.VesselCode)


        Next
        vessel = Nothing
    End Sub


    Private _CancelImport As Boolean
    Public Property CancelImport() As Boolean Implements IGardeLinMasterDataImporter.CancelImport
        Get
            Return _CancelImport
        End Get
        Set(value As Boolean)
            _CancelImport = value
        End Set
    End Property

End Class
#End Region

#Region "Class that initiates the data import and calls the appropriate dta importer."
''' <summary>
''' Runs a whole import: fetches data, resolves an importer per export column, runs each in turn and
''' reports progress, errors, completion or cancellation through events.
''' </summary>
Public Class GardeLinMasterDataImport


    Private _sysArgs As ISystemArguments

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public Event MessageChanged(message As String)
    Public Event ProgressChanged(progress As Decimal, message As String)
    Public Event ImportError(errorMessage As String)
    Public Event ImportComplete()
    Public Event ImportCancelled()


    Private _totalRecords As Integer
    Private _recordCount As Integer
    Private _dataImporter As IGardeLinMasterDataImporter

    Private _cancelImport As Boolean = False
    ''' <summary>
    ''' Setting this also pushes the value into the importer currently running, which is how a
    ''' cancel reaches the per-row checks inside ImportData.
    ''' </summary>
    Public Property CancelImport() As Boolean
        Get
            Return _cancelImport
        End Get
        Set(ByVal value As Boolean)
            _cancelImport = value
            If _dataImporter IsNot Nothing Then
                _dataImporter.CancelImport = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Used both as the fetch filter and to size the progress total; importers run for every
    ''' _ExportTables column regardless of this list.
    ''' </summary>
    Public Property TablesToImport() As List(Of String)


    ''' <summary>
    ''' A failed fetch raises ImportError and returns, so neither ImportComplete nor ImportCancelled
    ''' is raised in that case.
    ''' </summary>
    Public Sub ImportMasterData()
        Dim methodResult As IMethodResult
        Dim masterDataProvider As New GardeLinMasterDataProvider
        Try
            RaiseEvent MessageChanged("Fetching data from GardeLin...")
            methodResult = masterDataProvider.GetData(_sysArgs, TablesToImport)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                ' Converting the failed result into an exception routes it through the same catch
                ' and message as a thrown fetch error.
                Throw New Exception(methodResult.ErrorMessage)
            End If
        Catch ex As Exception
            RaiseEvent ImportError(String.Format("Error fetching data from GardeLin:{0}{1}", vbNewLine, ex.Message))
            Exit Sub
        End Try
        ProcessMasterDataImport(masterDataProvider)

        ' Errors from ProcessMasterDataImport are reported through ImportError and
        ' ProgressChanged, so ImportComplete still follows an import that hit save or importer
        ' errors.
        If CancelImport Then
            RaiseEvent ImportCancelled()
        Else
            RaiseEvent ImportComplete()
        End If
    End Sub

    ''' <summary>
    ''' Reports collected error text through returnMsg; an empty string means no save failed and no
    ''' exception was caught.
    ''' </summary>
    Private Sub ProcessMasterDataImport(masterDataProvider As GardeLinMasterDataProvider, ByRef returnMsg As String)
        Dim masterDataImporterFactory As GardeLinMasterDataImporterFactory
        _webServiceErrBuilder.Clear()
        ' CacheStart is paired with CacheDrop in Finally, so the cache is dropped on normal end,
        ' early Exit Sub after a cancel, and exceptions alike.
        _sysArgs.ObjectEvents.CacheStart()
        Try
            masterDataImporterFactory = New GardeLinMasterDataImporterFactory
            _totalRecords = 0
            ' Example: TablesToImport has Port and Vessel with 10 and 40 rows, so _totalRecords is
            ' 50; tables not in the list add nothing.
            For Each table As DataTable In masterDataProvider.MasterDataSet.Tables

                If TablesToImport.Contains(table.TableName) Then
                    _totalRecords += table.Rows.Count
                End If
            Next
            _recordCount = 0

            For Each col As DataColumn In masterDataProvider.MasterDataSet._ExportTables.Columns
                ' The SiteDeliveryAddress column has no importer here and is passed over instead
                ' of failing the factory lookup.
                If col.ColumnName = masterDataProvider.MasterDataSet.SiteDeliveryAddress.TableName Then
                    Continue For
                End If
                ' The importer type is found by name: a column "Vessel" in _ExportTables
                ' resolves to DorleZa.DataImport.VesselImport, so an importer
                ' class name must be the column name plus "Import" in this namespace.
                _dataImporter = masterDataImporterFactory.GetDataImporterInstance(String.Format("DorleZa.DataImport.{0}Import", col.ColumnName))
                If _dataImporter Is Nothing Then
                    Throw New Exception(String.Format("Data Importer Instance not found ensure all import tables are correctly implemented -{0}. Contact Support", col.ColumnName))
                End If
                RaiseEvent MessageChanged(String.Format("Importing {0}...", col.ColumnName))
                ' The handler is attached only for the duration of one ImportData call, so each
                ' importer reports into ImporterRecordSaved exactly while it runs.
                AddHandler _dataImporter.RecordSaved, AddressOf ImporterRecordSaved
                _dataImporter.ImportData(_sysArgs, masterDataProvider.MasterDataSet)
                RemoveHandler _dataImporter.RecordSaved, AddressOf ImporterRecordSaved
                ' Checked after each table so a cancel does not start the next importer.
                If CancelImport Then
                    Exit Sub
                End If
            Next

            Exit Sub

        Catch ex As Exception
            RaiseEvent ImportError("Import Error: " & ex.Message)
            ' The builder is cleared at the start of each run, so only errors from this
            ' run are returned.
            _webServiceErrBuilder.Append(ex.Message)
        Finally
            ' returnMsg is assigned here so callers get both per-record save errors and any
            ' exception message.
            _sysArgs.ObjectEvents.CacheDrop()
            returnMsg = _webServiceErrBuilder.ToString
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the ByRef overload: any collected error text yields InvalidData carrying that text,
    ''' otherwise Successful.
    ''' </summary>
    Public Function ProcessMasterDataImport(masterDataProvider As GardeLinMasterDataProvider) As IMethodResult
        Dim returnMsg = String.Empty
        ProcessMasterDataImport(masterDataProvider, returnMsg)
        If Not String.IsNullOrEmpty(returnMsg) Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.InvalidData, returnMsg)
        End If
        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Private Sub ImporterRecordSaved(methodResult As IMethodResult, tableName As String, code As String)
        _recordCount += 1
        ' Continuing the 50-record example, the 5th saved record gives 5 / 50 * 100 = 10.
        Dim progress As Decimal = (_recordCount / _totalRecords) * 100
        Dim errMsg As String = ""
        If methodResult.Result = IMethodResult.MethodResultStatus.Successful Then
            RaiseEvent ProgressChanged(progress, "")
        Else
            ' A failed save does not stop the import; the message goes to listeners immediately
            ' and is also kept for the final result.
            errMsg = String.Format("Error adding {0} record with code {1}:{2}{3}", tableName, code, vbNewLine, methodResult.ErrorMessage)
            RaiseEvent ProgressChanged(progress, errMsg)
            _webServiceErrBuilder.Append(String.Format("{0}{1}", errMsg, vbNewLine))
        End If
    End Sub
    ''' <summary>
    ''' Cleared at the start of each ProcessMasterDataImport run and read back in its Finally block.
    ''' </summary>
    Private _webServiceErrBuilder As New StringBuilder

End Class
#End Region

#Region "Shared components to create a data importer"

''' <summary>
''' Resolves importer classes by full type name from the assembly that contains this factory.
''' </summary>
Public Class GardeLinMasterDataImporterFactory
    Private ReadOnly _assembly As Assembly

    Public Sub New()
        _assembly = Assembly.GetExecutingAssembly
    End Sub

    Public Function GetDataImporterInstance(objectName As String) As IGardeLinMasterDataImporter
        ' The name match ignores case, and Assembly.CreateInstance returns Nothing when no type
        ' has that name, which the caller turns into an error.
        Return _assembly.CreateInstance(objectName, True)
    End Function
End Class


#End Region
