Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' The DorleZa application module. Its create script (DorleZaNewDb.sql, embedded beside it) holds the
''' business tables in [dbo]; the starts install it after Core's and register it with
''' SysArgs.RadAppController, so that GetDataObject builds the business objects of this assembly by name.
''' </summary>
Public Class DorleZaApplication
    Inherits BaseApplication

    Public Const MODULE_KEY As String = "DorleZa"

    Public Sub New(ByVal sysargs As ISystemArguments)
        MyBase.New(sysargs)
    End Sub

    ''' <summary>
    ''' What each start does after Core's install: installs the DorleZa tables where they are missing, then
    ''' registers the module with the application controller of sysArgs.
    ''' </summary>
    Public Shared Function InstallAndRegister(ByVal sysArgs As ISystemArguments) As IMethodResult
        Dim dorleZaApp As New DorleZaApplication(sysArgs)
        Dim result As IMethodResult = dorleZaApp.InstallDatabaseIfNotExists()
        If result.Result = IMethodResult.MethodResultStatus.Success Then sysArgs.RadAppController.AddApplication(dorleZaApp)
        Return result
    End Function

    Public Overrides ReadOnly Property ModuleKey As String
        Get
            Return MODULE_KEY
        End Get
    End Property

    Public Overrides Function InitialiseDatabase() As IMethodResult
        Return InstallDatabaseIfNotExists()
    End Function

    Public Overrides Function ValidateRequiredSettings(ByRef errMsg As String) As Boolean
        Return True
    End Function

#Region "Scripts Manifest Resource Full Name"

    Public Overrides ReadOnly Property CreateScriptManifestResourceFullName As String
        Get
            Return "DorleZa.BusinessObjects.DorleZaNewDb.sql"
        End Get
    End Property

    Public Overrides ReadOnly Property UpdateScriptManifestResourceFullName As String
        Get
            Return "DorleZa.BusinessObjects.DorleZaUpdate.sql"
        End Get
    End Property

    ''' <summary>
    ''' The schema counts as installed once its pallets table exists.
    ''' </summary>
    Protected Overrides ReadOnly Property DatabaseSchemaExistsTableName As String
        Get
            Return Pallet.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ExpectedDatabaseVersion As String
        Get
            Return "1.0"
        End Get
    End Property

#End Region

End Class
