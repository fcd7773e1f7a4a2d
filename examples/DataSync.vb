Imports DorleZa.DataExport
Imports DorleZa.DataImport

''' <summary>
''' The jobs that talk to the GardeLin data sync WCF service (IGardeLinDataSync), against its stand-in
''' (stubs/GardeLinDataSync); each sets AppRegistry's GardeLinWebService, where the clients find the service.
''' </summary>
Public Module DataSyncExamples

    ''' <summary>gardelin-sync-masterdata-export &lt;service url&gt; &lt;table&gt;...: GardeLinMasterDataExport sends those master data tables (e.g. Variety).</summary>
    Public Function MasterDataExport(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        ExampleRecords.Master(sysArgs, "examples/data")
        Registry.AppReg(sysArgs).GardeLinWebService = args(0)
        Dim failed As String = Nothing
        Dim export As New GardeLinMasterDataExport(sysArgs) With {.TablesToExport = args.Skip(1).ToList()}
        AddHandler export.MessageChanged, Sub(m) Console.WriteLine(m)
        AddHandler export.ProgressChanged, Sub(m) If m <> "" Then Console.WriteLine(m)
        AddHandler export.ExportError, Sub(m) failed = m
        export.ExportMasterData()
        For Each table As DataTable In export.MasterDataSet.Tables
            If table.Rows.Count > 0 Then Console.WriteLine($"{table.TableName}: {table.Rows.Count} rows sent")
        Next
        Console.WriteLine(If(failed Is Nothing, "done", "failed: " & failed))
        Return If(failed Is Nothing, 0, 1)
    End Function

    ''' <summary>gardelin-sync-masterdata-fetch &lt;service url&gt; &lt;table&gt;...: GardeLinMasterDataProvider.GetData, the rows of those tables listed.</summary>
    Public Function MasterDataFetch(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Registry.AppReg(sysArgs).GardeLinWebService = args(0)
        Dim provider As New GardeLinMasterDataProvider()
        Dim result = provider.GetData(sysArgs, args.Skip(1).ToList())
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Console.Error.WriteLine("failed: " & result.ErrorMessage) : Return 1
        For Each table In args.Skip(1)
            For Each row As DataRow In provider.MasterDataSet.Tables(table).Rows
                Console.WriteLine(table & ": " & String.Join(" | ", row.Table.Columns.Cast(Of DataColumn).Where(Function(c) Not row.IsNull(c)).Select(Function(c) $"{c.ColumnName} {row(c)}")))
            Next
        Next
        Return 0
    End Function

    ''' <summary>
    ''' gardelin-sync-dispatch &lt;service url&gt; &lt;despatch id | facility&gt;: DispatchDataSync.SyncData sends the despatch's
    ''' pallets, lines, runs, shipment, containers and invoice (in a transaction, as its callers run it); given a facility,
    ''' a sale's despatch of a new pallet is made first (WebApi.ExampleDespatch).
    ''' </summary>
    Public Function DispatchSync(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Registry.AppReg(sysArgs).GardeLinWebService = args(0)
        Dim despatchId As Integer
        If Not Integer.TryParse(args(1), despatchId) Then despatchId = WebApi.ExampleDespatch(sysArgs, "examples/data", args(1))
        Dim sync As New DispatchDataSync()
        AddHandler sync.ReportProgress, Sub(p, m) Console.WriteLine(m)
        Dim result As IMethodResult
        Using conn = sysArgs.Db.CreateConnection()
            conn.Open()
            Dim tran = conn.BeginTransaction()
            result = sync.SyncData(sysArgs, despatchId, tran, False)
            If result.Result = IMethodResult.MethodResultStatus.Successful Then tran.Commit() Else tran.Rollback()
        End Using
        Console.WriteLine(If(result.Result = IMethodResult.MethodResultStatus.Successful, "done", $"failed ({CInt(result.Result)}): {result.ErrorMessage}"))
        Return If(result.Result = IMethodResult.MethodResultStatus.Successful, 0, 1)
    End Function

    ''' <summary>gardelin-sync-dispatch-address &lt;service url&gt; &lt;dispatch number&gt;: SalesOrderDetailsImport.GetSalesDespatchAddress.</summary>
    Public Function DispatchAddress(ByVal sysArgs As ISystemArguments, ByVal args() As String) As Integer
        Registry.AppReg(sysArgs).GardeLinWebService = args(0)
        Console.WriteLine($"{args(1)}: {New SalesOrderDetailsImport().GetSalesDespatchAddress(sysArgs, args(1))}")
        Return 0
    End Function

End Module
