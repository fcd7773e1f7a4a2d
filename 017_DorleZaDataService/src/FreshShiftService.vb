' Exposes the service operation that fills FreshShiftExportArgs with grader production data. The
' first read of MainSysArgs builds a CoreApplication from the site's Web.config, attaches the
' database provider and installs the DorleZa module. Later calls on the same instance reuse those
' SystemArguments. Failures, setup errors included, come back through args.ErrMsg and a False
' result rather than as exceptions.
Imports System.ServiceModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.DataExport
Public Class FreshShiftService
    Implements IFreshShiftService

    Private _sysArgs As SystemArguments
    Private _seltaRenApp As Torvovia.Core.CoreApplication

    Private ReadOnly Property MainSysArgs As Torvovia.Core.SystemArguments
        Get
            If _sysArgs Is Nothing Then RadAppInit()
            Return _sysArgs
        End Get

    End Property
    Private Sub RadAppInit()

        ' The guard runs setup once per instance. The provider is attached before SysArgs is cast
        ' and handed to InstallAndRegister, so the install runs with it in place.
        If _seltaRenApp Is Nothing Then

            Dim pathToWebConfig As String = System.Web.Hosting.HostingEnvironment.ApplicationPhysicalPath
            _seltaRenApp = New CoreApplication(pathToWebConfig & "/Web.config", "Primary", False)
            _seltaRenApp.SysArgs.DalvaVanProvider = New RadDbDataProvider(_seltaRenApp.SysArgs)
            _seltaRenApp.AppUserId = 1
            _sysArgs = CType(_seltaRenApp.SysArgs, SystemArguments)
            _seltaRenApp.AutoLogExceptions = True
            _sysArgs.AppUserId = 1 'Need this for the WEBSERVICE.
            ' The DorleZa business tables go in after Core's, and the module is registered for GetDataObject.
            Dim installResult As IMethodResult = DorleZaApplication.InstallAndRegister(_sysArgs)
            ' A failed install stops setup with its error message, which GetGraderProductionData
            ' then reports in args.ErrMsg.
            If installResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(installResult.ErrorMessage)
        End If
    End Sub

    Public Function GetGraderProductionData(ByRef args As FreshShiftExportArgs) As Boolean Implements IFreshShiftService.GetGraderProductionData
        Try
            Dim methodResult As IMethodResult = New FreshShiftProductionDataFetch(MainSysArgs).FetchProductionData(args)

            ' A non-success result is turned into an exception, so it and any thrown error share
            ' the one catch path.
            If Not methodResult.Result = IMethodResult.MethodResultStatus.Successful Then Throw New Exception(methodResult.ErrorMessage)
            methodResult = Nothing
            Return True
        Catch ex As Exception
            args.ErrMsg = ex.Message
            Return False
        End Try

    End Function

End Class
