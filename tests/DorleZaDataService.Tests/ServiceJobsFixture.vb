Imports System.Data.SqlClient
Imports System.ServiceModel
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' One hosted data service for the job tests, on a new catalog of its own: the DorleZa tables are
''' installed here (as the service's RadAppInit would), then scripts/start-service hosts a copy of the
''' site whose Web.config names that catalog (and sends exception details in faults, so a failing call says why), on ports 8082 (HTTP) and 9002 (FastCGI) given through
''' its SERVICE_PORT and SERVICE_FCGI_PORT settings. The copy's scripts/db-start does nothing: the
''' database side runs already (scripts/test starts it).
''' </summary>
Public Class ServiceJobsFixture
    Implements IDisposable

    Public Const Port As Integer = 8082
    Public ReadOnly Catalog As String = $"DorleZaSvc{Guid.NewGuid().ToString("N").Substring(0, 8)}"
    Public ReadOnly ConnectionString As String
    Public ReadOnly App As CoreApplication
    Private ReadOnly _root As String
    Private ReadOnly _copy As String = IO.Path.Combine(IO.Path.GetTempPath(), "dzsvc-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        _root = IO.Path.GetFullPath(IO.Path.Combine(SourceFolder(), "..", ".."))
        ConnectionString = $"Data Source=127.0.0.1,1433;Initial Catalog={Catalog};User ID=sa;Password=sa"
        App = New CoreApplication(ConnectionString, False)
        If DorleZaApplication.InstallAndRegister(App.SysArgs).Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException("DorleZa tables not installed")
        End If
        DorleZa.ApplicationLogic.NotificationHandlers.NotificationRegistry.Register(App)
        App.SysArgs.AppUserId = 1

        Dim site As String = IO.Path.Combine(_root, "017_DorleZaDataService", "src")
        Dim copySite As String = IO.Path.Combine(_copy, "017_DorleZaDataService", "src")
        IO.Directory.CreateDirectory(copySite)
        IO.Directory.CreateDirectory(IO.Path.Combine(_copy, "scripts"))
        IO.File.Copy(IO.Path.Combine(_root, "scripts", "start-service"), IO.Path.Combine(_copy, "scripts", "start-service"))
        IO.File.WriteAllText(IO.Path.Combine(_copy, "scripts", "db-start"), "# the database side runs already" & vbLf)
        For Each f In IO.Directory.GetFiles(site).Where(Function(n) n.EndsWith(".svc") OrElse n.EndsWith(".asmx"))
            IO.File.Copy(f, IO.Path.Combine(copySite, IO.Path.GetFileName(f)))
        Next
        IO.File.WriteAllText(IO.Path.Combine(copySite, "Web.config"),
            IO.File.ReadAllText(IO.Path.Combine(site, "Web.config")).Replace("Initial Catalog=DorleZa;", $"Initial Catalog={Catalog};") _
                .Replace("<serviceMetadata httpGetEnabled=""true"" />", "<serviceMetadata httpGetEnabled=""true"" /><serviceDebug includeExceptionDetailInFaults=""true"" />"))

        Dim start As New ProcessStartInfo("bash", $"""{_copy}/scripts/start-service""") With {.UseShellExecute = False}
        start.EnvironmentVariables("SERVICE_PORT") = Port.ToString()
        start.EnvironmentVariables("SERVICE_FCGI_PORT") = "9002"
        start.EnvironmentVariables("SERVICE_BUILD") = IO.Path.Combine(site, "bin", "Debug", "net48")
        Using p = Process.Start(start)
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("start-service failed")
        End Using
    End Sub

    ''' <summary>A System.ServiceModel client of one of the site's services.</summary>
    Public Function Client(Of T)(svc As String) As T
        Dim binding As New BasicHttpBinding With {.SendTimeout = TimeSpan.FromMinutes(3), .ReceiveTimeout = TimeSpan.FromMinutes(3),
            .MaxReceivedMessageSize = 64 * 1024 * 1024}
        Return New ChannelFactory(Of T)(binding, $"http://127.0.0.1:{Port}/{svc}").CreateChannel()
    End Function

    ''' <summary>
    ''' Runs T-SQL on the catalog; @p0, @p1… take the values; answers the first column of the first row. Its own
    ''' connection, outside the pool that the business objects here use.
    ''' </summary>
    Public Function Sql(text As String, ParamArray values() As Object) As Object
        Return SqlOn(ConnectionString, text, values)
    End Function

    ''' <summary>Sql on the catalog of another connection string (another hosted service's).</summary>
    Public Shared Function SqlOn(connectionString As String, text As String, ParamArray values() As Object) As Object
        Using cn As New SqlConnection(connectionString & ";Pooling=false")
            cn.Open()
            Using cmd As New SqlCommand(text, cn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>Inserts a row and answers its identity (0 where the table has none).</summary>
    Public Function Insert(table As String, columns As String, ParamArray values() As Object) As Integer
        Return InsertOn(ConnectionString, table, columns, values)
    End Function

    ''' <summary>Insert on the catalog of another connection string.</summary>
    Public Shared Function InsertOn(connectionString As String, table As String, columns As String, ParamArray values() As Object) As Integer
        Dim names = String.Join(", ", Enumerable.Range(0, values.Length).Select(Function(i) "@p" & i))
        Dim id As Object = SqlOn(connectionString, $"INSERT INTO [dbo].[{table}] ({columns}) VALUES ({names}); SELECT CAST(SCOPE_IDENTITY() AS INT)", values)
        Return If(id Is Nothing OrElse IsDBNull(id), 0, CInt(id))
    End Function

    Private _facilityId As Integer

    ''' <summary>A facility with a packer, made once, as the packing line needs for its pallet numbers.</summary>
    Public Function FacilityId() As Integer
        If _facilityId = 0 Then _facilityId = HostedServiceFixture.NewFacilityWithPacker(App.SysArgs)
        Return _facilityId
    End Function

    ''' <summary>A new pallet made by Pallet.CreateNewPallet (its NewPallet transaction written); answers its number.</summary>
    Public Function NewPallet(ByRef palletId As Integer, Optional status As PalletStatus.PalletStatusIndex = PalletStatus.PalletStatusIndex.Instore) As String
        Dim errMsg As String = ""
        Dim p As New Pallet(App.SysArgs)
        If Not p.CreateNewPallet(-1, errMsg, palletId, status, facilityId:=FacilityId()) Then Throw New InvalidOperationException(errMsg)
        Return CStr(Sql("SELECT PalletNumber FROM dbo.Pallet WHERE PalletId = @p0", palletId))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("bash", $"-c ""kill $(cat '{_copy}/logs/service/fastcgi.pid' '{_copy}/logs/service/nginx.pid')""").WaitForExit()
        Try
            IO.Directory.Delete(_copy, True)
        Catch ex As IO.IOException
        End Try
    End Sub

    Private Shared Function SourceFolder(<Runtime.CompilerServices.CallerFilePath> Optional path As String = "") As String
        Return IO.Path.GetDirectoryName(path)
    End Function

End Class
