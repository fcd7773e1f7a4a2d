Imports System.Data.SqlClient
Imports Torvovia.Core

''' <summary>
''' The program's start: logs the user in through Torvovia's StartUp, then opens the main window.
''' </summary>
Public Module Program

    <STAThread>
    Public Function Main(ByVal cmdArgs() As String) As Integer
        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

        Dim startUp As New StartUp(cmdArgs)
        Dim startUpArgs As StartUpArguments
        Dim result As StartUp.StartUpResult
        Do
            startUpArgs = New StartUpArguments With {
                .ExecutablePath = System.Windows.Forms.Application.ExecutablePath,
                .ProductName = System.Windows.Forms.Application.ProductName,
                .UserPreLoginSettings = New UserPreLoginSettings,
                .ClientType = ISystemArguments.ClientTypeIndex.Windows,
                .EncryptConnectionString = False,
                .NewDatabaseEnabled = True}
            result = startUp.Run(startUpArgs)
            ' The login dialog saved a connection to a catalog that does not exist yet: create it empty,
            ' then start again; the Core tables are installed when the program first connects to it.
            If result = StartUp.StartUpResult.NewDatabase Then CreateEmptyDatabase(startUpArgs)
        Loop While result = StartUp.StartUpResult.ReStart OrElse result = StartUp.StartUpResult.NewDatabase

        If result = StartUp.StartUpResult.End Then Return 0

        ' The DorleZa business tables go in after Core's, and the module is registered for GetDataObject.
        Dim installResult As IMethodResult = DorleZa.BusinessObjects.DorleZaApplication.InstallAndRegister(startUpArgs.RadApp.SysArgs)
        If installResult.Result <> IMethodResult.MethodResultStatus.Success Then
            MessageBox.Show(installResult.ErrorMessage, System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 1
        End If
        ' Saves of the business objects send their notifications to the application logic's handlers.
        DorleZa.ApplicationLogic.NotificationHandlers.NotificationRegistry.Register(startUpArgs.RadApp)

        Dim winApp As New Torvovia.WinUI.Application(startUpArgs.RadApp)
        ' Report criteria work out their rolling date ranges ("Today", "Last Week") through this handler.
        Torvovia.Core.ReportDataFactory.InitHandler()
        If startUp.CommandLineOptions.process_schedule Then
            winApp.RunScheduledProcesses(cmdArgs)
            Return 0
        End If

        System.Windows.Forms.Application.Run(New MainForm(winApp, startUpArgs.RadApp.SysArgs))
        Return 0
    End Function

    Private Sub CreateEmptyDatabase(ByVal startUpArgs As StartUpArguments)
        Using connection As New SqlConnection(startUpArgs.ConnectionStringWithoutCatalog)
            connection.Open()
            Using command As SqlCommand = connection.CreateCommand()
                command.CommandText = "CREATE DATABASE " & Util.BracketSafeFieldName(startUpArgs.NewCatalogName)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Module
