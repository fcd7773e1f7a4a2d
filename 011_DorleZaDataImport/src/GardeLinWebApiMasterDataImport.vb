' Turns a set of master-data type codes into an ordered list of object names. It fetches all of
' them from GardeLin into one WebApiMasterDataManager, then saves them object by object through
' importers that are created by name. ImportMasterData drives the run. ProcessMasterDataImport
' loops over the names, and ImporterRecordSaved turns each saved record into progress and error
' text. The name list, the current importer, the record counters and the error text are fields
' shared by these methods. A cancel is forwarded to the running importer and checked again after
' each object.
#Region "Imports"
Imports Torvovia.Interfaces
Imports Torvovia.Core
#End Region

#Region "Class Declaration"

''' <summary>
''' Fetches the selected master data from GardeLin into memory, then runs one importer per
''' object name, reporting progress and collecting per-record errors.
''' </summary>
Public Class GardeLinWebApiMasterDataImport

#Region "Enumerations"

#End Region

#Region "ClassVariables"
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Sum of GetRecordCount over all fetched objects, taken once per processing run and used as
    ''' the divisor for progress.
    ''' </summary>
    Private _totalRecords As Integer
    ''' <summary>
    ''' Counts every RecordSaved event, successful or not, across all importers.
    ''' </summary>
    Private _recordCount As Integer
    Private _dataImporter As IGardeLinWebApiMasterDataImporter
    Private _cancelImport As Boolean = False
    ''' <summary>
    ''' Accumulates per-record error messages, each followed by a new line, and the message of any
    ''' exception that stops processing.
    ''' </summary>
    Private _webServiceErrBuilder As New Text.StringBuilder
    Private _ImportInProgress As Boolean = False

#End Region

#Region "Constructors"

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Set only around the fetch in ImportMasterData; while True, another ImportMasterData call
    ''' returns Successful without fetching or saving.
    ''' </summary>
    Public Property ImportInProgress As Boolean
        Get
            Return _ImportInProgress
        End Get
        Set(value As Boolean)
            _ImportInProgress = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this also sets the flag on the importer now running, which checks it before each
    ''' record; the loop in ProcessMasterDataImport checks this copy after each importer returns.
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
    ''' Object names in import order, rebuilt from the type codes on every ImportMasterData call; it
    ''' chooses both what is fetched and which importers run.
    ''' </summary>
    Public Property MasterDataObjectsToImport As List(Of String)

#End Region

#Region "Events"

    Public Delegate Sub MessageChangedEventHandler(ByVal message As String)
    Public Event MessageChanged As MessageChangedEventHandler

    Public Delegate Sub ProgressChangedEventHandler(ByVal progress As Decimal, ByVal message As String)
    Public Event ProgressChanged As ProgressChangedEventHandler

#End Region

#Region "Overridable Methods"

#End Region

#Region "Methods"

    ''' <summary>
    ''' Failures come back as a result rather than an exception; an empty selection and a failed
    ''' fetch get the GardeLin fetch prefix, while a missing importer or a cancel do not.
    ''' </summary>
    Public Function ImportMasterData(gardeLinConnectionId As Integer,
                                     siteCode As String,
                                     masterDataTypes As HashSet(Of String)) As IMethodResult
        Try

            ' Unknown codes add nothing, so an empty set, or a set of only unrecognised codes,
            ' ends here as "No master data found".
            If InitMasterDataObjectsToImport(masterDataTypes) = 0 Then
                Throw New Exception("No master data found")
            End If

            If ImportInProgress Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            Dim message As String = String.Empty

            Dim gardeLinWebApiCommunicationHelper As New FPMGardeLinWebApiCommunication.WebApiCommunicationHelper(_sysArgs, gardeLinConnectionId)
            Dim productMasterData As New WebApiMasterDataManager(_sysArgs)

            Dim methodResult As IMethodResult

            ImportInProgress = True

            Try
                RaiseEvent MessageChanged("Fetching data from GardeLin...")
                'All master data is first fetched from GardeLin and stored in 
                'memory
                methodResult = productMasterData.FetchMasterData(gardeLinConnectionId,
                                                                siteCode,
                                                                MasterDataObjectsToImport)

                ' A failed fetch is rethrown so that the outer Catch reports its message, and no
                ' record is saved.
                If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(methodResult.ErrorMessage)
                End If
            Finally
                ImportInProgress = False
            End Try
            ' The in-progress flag only covers the fetch. The Finally above clears it before any
            ' record is saved, whether or not the fetch fails.

            methodResult = ProcessMasterDataImport(productMasterData)

            Return methodResult

        Catch ex As Exception

            Dim methodResult As IMethodResult

            methodResult = New MethodResult(IMethodResult.MethodResultStatus.Exception,
                                            String.Format("Error fetching data from GardeLin:{0}{1}",
                                                   vbNewLine,
                                                   ex.Message))
            Return methodResult

        End Try
    End Function

    ''' <summary>
    ''' Maps each code to its group of object names and returns how many names were added; groups
    ''' follow the set's enumeration order, so {"PROD","SUPP"} gives the product objects, then the
    ''' supplier objects.
    ''' </summary>
    Private Function InitMasterDataObjectsToImport(masterDataTypes As HashSet(Of String)) As Integer

        MasterDataObjectsToImport = New List(Of String)

        For Each masterDataType As String In masterDataTypes
            Select Case masterDataType
                Case "PROD"
                    MasterDataObjectsToImport.AddRange(WebApiImportConstants.ProductMasterDataObjects)
                Case "MISC"
                    MasterDataObjectsToImport.AddRange(WebApiImportConstants.MiscMasterDataObjects)
                Case "SUPP"
                    MasterDataObjectsToImport.AddRange(WebApiImportConstants.SupplierMasterDataObjects)
                Case "DISP"
                    MasterDataObjectsToImport.AddRange(WebApiImportConstants.DispatchMasterDataObjects)
                Case "PALIND"
                    MasterDataObjectsToImport.AddRange(WebApiImportConstants.PalletIndicatorMasterDataObjects)
            End Select
        Next

        Return MasterDataObjectsToImport.Count
    End Function

    Private Function ProcessMasterDataImport(productMasterData As WebApiMasterDataManager) As IMethodResult

        ' Paired with CacheDrop in the Finally, which runs on every exit, including the cancel
        ' return inside the loop.
        _sysArgs.ObjectEvents.CacheStart()

        Try


            Dim importerFactory As New GardeLinWebApiMasterDataImporterFactory

            _totalRecords = productMasterData.GetRecordCount

            For Each tableName In MasterDataObjectsToImport

                ' Each name needs a matching class, e.g. "Brand" resolves to
                ' DorleZa.DataImport.WebApiBrandImport.
                _dataImporter =
                    importerFactory.GetDataImporterInstance(
                        String.Format("DorleZa.DataImport.WebApi{0}Import", tableName))

                ' CreateInstance gives Nothing for an unknown type name, so a name without a
                ' matching class stops the run here.
                If _dataImporter Is Nothing Then
                    Throw New Exception(
                        String.Format(
                            "Data Importer Instance not found ensure all import tables are correctly implemented -{0}. Contact Support",
                            tableName))
                End If

                RaiseEvent MessageChanged(String.Format("Importing {0}...", tableName))
                ' Attached only for this importer's run so that each save updates the shared
                ' counters; it is detached before the next importer is created.
                AddHandler _dataImporter.RecordSaved, AddressOf ImporterRecordSaved

                _dataImporter.ImportData(_sysArgs, productMasterData)

                RemoveHandler _dataImporter.RecordSaved, AddressOf ImporterRecordSaved

                ' A cancel made while ImportData ran has already stopped it at a record boundary;
                ' this check ends the object loop too.
                If CancelImport Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Import cancelled by user.")
                End If
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            _webServiceErrBuilder.Append(ex.Message)
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        Finally
            _sysArgs.ObjectEvents.CacheDrop()
        End Try

    End Function

    Private Sub ImporterRecordSaved(methodResult As IMethodResult,
                                    tableName As String, code As String)

        _recordCount += 1

        ' The / operator works in Double, so nothing is truncated: 3 records of 8 gives 37.5.
        Dim progress As Decimal = CDec((_recordCount / _totalRecords) * 100)

        Dim message As String = ""

        ' Successful saves report progress with an empty message; failures carry the table name,
        ' the code and the error, and are also kept in the error builder.
        If methodResult.Result = IMethodResult.MethodResultStatus.Successful Then
            RaiseEvent ProgressChanged(progress, "")
        Else
            message = String.Format("Error adding {0} record with code {1}:{2}{3}",
                                    tableName,
                                    code,
                                    vbNewLine,
                                    methodResult.ErrorMessage)
            RaiseEvent ProgressChanged(progress, message)
            _webServiceErrBuilder.Append(String.Format("{0}{1}", message, vbNewLine))
        End If

    End Sub

#End Region

#Region "Helpers"

#End Region


End Class

#End Region
