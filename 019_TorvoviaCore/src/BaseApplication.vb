' Drives an application's database install and upgrade from SQL scripts embedded as manifest
' resources in the derived class's assembly, and builds that assembly's data objects by
' reflection. Install looks for a schema marker table and runs the create script when the table is
' missing. It then compares the stored version with ExpectedDatabaseVersion and runs the update
' script when they differ. Each database operation has an overload that takes an explicit
' connection string, while the parameterless form uses the default connection string from the
' shared system arguments in mSysArgs. Script failures come back as IMethodResult values rather
' than exceptions.
Imports System.IO
Imports System.Reflection
Imports Torvovia.Interfaces

Public MustInherit Class BaseApplication

  Implements IRadApplication

  ''' <summary>
  ''' System arguments passed to every object built by the Get*Object methods, and the source of the
  ''' default connection string, client type and stored database version. It may be Nothing:
  ''' DatabaseVersion then returns empty and UpgradeDatabase skips the client type check, but the
  ''' parameterless overloads that read its connection string need it set.
  ''' </summary>
  Protected mSysArgs As ISystemArguments

  Public Sub New(ByVal sysargs As ISystemArguments)
    mSysArgs = sysargs
  End Sub

  Public MustOverride Function InitialiseDatabase() As IMethodResult

  Public MustOverride Function ValidateRequiredSettings(ByRef errMsg As String) As Boolean

#Region "Scripts Manifest Resource Full Name"

  Public MustOverride ReadOnly Property UpdateScriptManifestResourceFullName() As String
  Public MustOverride ReadOnly Property CreateScriptManifestResourceFullName() As String
  Protected MustOverride ReadOnly Property DatabaseSchemaExistsTableName() As String
  Public MustOverride ReadOnly Property ExpectedDatabaseVersion() As String

#End Region

#Region " CreateDatabaseIfNecessary "


  'Added to keep legacy apps happy
  Protected Overridable Function DatabaseSchemaExists() As Boolean
    Return DatabaseSchemaExists(mSysArgs.CoreApp.DefaultConnectionString)
  End Function

  Protected Overridable Function DatabaseSchemaExists(ByVal connectionString As String) As Boolean
    ' The schema counts as present when the single table named by DatabaseSchemaExistsTableName
    ' exists. If the create script does not create that table, the create script runs again on
    ' every install.
    Return Data.SQLServerClient.TableExists(connectionString, DatabaseSchemaExistsTableName)
  End Function

  Public Property AllowDbUpdateForNonWindowsApp As Boolean = False

  ''' <summary>
  ''' When the marker table already exists this returns Success at once, without checking the
  ''' version. Only a freshly created schema goes on to UpdateDatabaseVersionIfNecessary.
  ''' </summary>
  Public Overridable Function InstallDatabaseIfNotExists() As IMethodResult
    If DatabaseSchemaExists() Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End If

    Dim rslt As IMethodResult = CreateDatabaseScheam()
    If Not rslt.Result = IMethodResult.MethodResultStatus.Success Then
      Return rslt
    End If

    Return UpdateDatabaseVersionIfNecessary()
  End Function

  Public Overridable Function InstallDatabaseIfNotExists(connectionStringWithOutCatalogName As String,
                                                         catalogName As String,
                                                         installCoreDatabase As Boolean) As IMethodResult
    ' For example, "Server=db1;Integrated Security=true" with catalog "Sales" gives
    ' "Server=db1;Integrated Security=true;initial catalog=Sales".
    Dim connectionStringWithCatalog = $"{connectionStringWithOutCatalogName};initial catalog={catalogName}"

    ' The core structure is installed only when the catalog is newly created here. An existing
    ' catalog is left as it is, even when installCoreDatabase is True.
    If Not Data.SQLServerClient.SQLDatabaseExists(connectionStringWithOutCatalogName, catalogName) Then
      Data.SQLServerClient.CreateEmptyDatabase(connectionStringWithOutCatalogName, catalogName, 20)
      If installCoreDatabase Then
        Dim coreApp As New CoreApplication
        coreApp.InstallCoreDataStructureIfNoneExists(connectionStringWithCatalog)
      End If
    End If

    ' Unlike the parameterless overload, the version check below runs whether or not the schema
    ' was just created.
    If Not DatabaseSchemaExists(connectionStringWithCatalog) Then
      Dim rslt As IMethodResult = CreateDatabaseScheam(connectionStringWithCatalog)
      If Not rslt.Result = IMethodResult.MethodResultStatus.Success Then
        Return rslt
      End If
    End If

    Return UpdateDatabaseVersionIfNecessary(connectionStringWithCatalog)
  End Function

  Protected Overridable Function CreateDatabaseScheam() As IMethodResult
    Return CreateDatabaseScheam(mSysArgs.CoreApp.DefaultConnectionString)
  End Function

  Protected Overridable Function CreateDatabaseScheam(connectionString As String) As IMethodResult
    Dim rslt As Boolean = False

    Dim errMsg As String = String.Empty
    ' An empty resource name means the derived class offers no create script, so this reports Fail
    ' instead of trying to load a resource.
    If CreateScriptManifestResourceFullName = "" Then
      errMsg = "Create Script Resource not set, Create Database not available."
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, errMsg)
    End If
    ' Any exception from loading the resource or running the script becomes a failed result that
    ' carries the exception, so callers check Result rather than catching.
    Try
      Using createStream As StreamReader = GetCreateManifestResourceStream()
        Data.SQLServerClient.ExecuteSQLScriptFromStreamReader(connectionString, createStream)
        createStream.Close()
      End Using
      rslt = True
    Catch ex As Exception
      Return New MethodResult("Error executing Create Database script: " & ex.Message, ex)
    End Try
    If rslt Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Else
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Database Upgrade failed without giving a reason.")
    End If

  End Function

  Public Overridable Function UpdateDatabaseVersionIfNecessary() As IMethodResult
    If Not DatabaseUpgradeRequired() Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success, "Database Versions Match, upgrade not necessary")
    End If

    Return UpgradeDatabase()
  End Function

  Public Overridable Function UpdateDatabaseVersionIfNecessary(connectionString As String) As IMethodResult
    ' The version comparison reads the stored version through DatabaseVersion, which uses mSysArgs
    ' and not connectionString. Only the upgrade itself targets the given connection.
    If Not DatabaseUpgradeRequired() Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success, "Database Versions Match, upgrade not necessary")
    End If

    Return UpgradeDatabase(connectionString)
  End Function

  Public Overridable ReadOnly Property ModuleKey As String Implements IRadApplication.ModuleKey
    Get
      ' Derived classes must override this property, because the base getter always throws, naming
      ' the runtime type and the getter.
      Throw New NotImplementedException($"{Me.GetType.Name}.{System.Reflection.MethodInfo.GetCurrentMethod.Name} not implemented.")
    End Get
  End Property

  Public Overridable Function DatabaseUpgradeRequired() As Boolean
    ' This is a plain string comparison with no ordering. Stored "2.1" against expected "2.3"
    ' requires an upgrade, and so does stored "2.3" against expected "2.1".
    Return Not DatabaseVersion() = ExpectedDatabaseVersion
  End Function

  Public Overridable Function DatabaseVersion() As String
    If mSysArgs Is Nothing Then
      Return String.Empty
    End If

    Return mSysArgs.CoreApp.DatabaseVersion
  End Function

#End Region

#Region " Write Embedded Resource To File "

  Public Overridable Function WriteAssemblyTextResourceToFile(ByVal manifestResourceFullyQualifiedName As String, ByVal fileName As String) As Boolean
    ' GetCallingAssembly resolves to the assembly of the code calling this overload, so the
    ' resource is looked up there, which is not necessarily the derived class's assembly.
    Return WriteAssemblyTextResourceToFile(Assembly.GetCallingAssembly, manifestResourceFullyQualifiedName, fileName)
  End Function

  Public Overridable Function WriteAssemblyTextResourceToFile(ByVal asm As Assembly, ByVal manifestResourceFullyQualifiedName As String, ByVal fileName As String) As Boolean
    Dim resAsString As String = ""
    ' GetManifestResourceStream returns Nothing for an unknown name, and the StreamReader
    ' constructor then throws, so a missing resource raises an exception rather than returning
    ' False.
    Using resAsStream As New StreamReader(asm.GetManifestResourceStream(manifestResourceFullyQualifiedName))
      resAsString = resAsStream.ReadToEnd
      resAsStream.Close()
    End Using

    ' False means the resource exists but is empty, and no file is written. Otherwise WriteAllText
    ' with append False replaces any existing file.
    If resAsString = "" Then
      Return False
    End If

    My.Computer.FileSystem.WriteAllText(fileName, resAsString, False)
    Return True
  End Function

#End Region

#Region " Get Manifest Stream "

  Public Overridable Function GetCreateManifestResourceStream() As StreamReader
    Return GetManifestResourceStream(CreateScriptManifestResourceFullName)
  End Function

  Public Overridable Function GetUpdateManifestResourceStream() As StreamReader
    Return GetManifestResourceStream(UpdateScriptManifestResourceFullName)
  End Function

  Public Overridable Function GetManifestResourceStream(manifestResourceFullyQualifiedName As String) As StreamReader
    ' Resources are read from the assembly of the runtime type, that is the derived application's
    ' assembly, so the embedded script names must be qualified for that assembly.
    Return GetUpdateManifestResourceStream(Me.GetType.Assembly, manifestResourceFullyQualifiedName)
  End Function

  Public Overridable Function GetUpdateManifestResourceStream(asm As Assembly, manifestResourceFullyQualifiedName As String) As StreamReader
    Return New StreamReader(asm.GetManifestResourceStream(manifestResourceFullyQualifiedName))
  End Function

  Protected Overridable Function ExecuteResourceSqlScript(ByVal expectedVersion As String, ByVal asm As Assembly, ByVal resourceName As String) As Boolean
    ' Unlike UpgradeDatabase, this always targets the default connection string and passes the
    ' caller's expected version to the script runner.
    Using resStream As New StreamReader(asm.GetManifestResourceStream(resourceName))
      Return Data.SQLServerClient.UpdateSQLDatabaseFromStreamReader(mSysArgs.CoreApp.DefaultConnectionString, resStream, True, expectedVersion)
    End Using
  End Function

#End Region

#Region " IRadApplication Interface "

#Region " Upgrade Database "

  Public Overridable Function UpgradeDatabase() As IMethodResult
    Return UpgradeDatabase(mSysArgs.CoreApp.DefaultConnectionString)
  End Function

  Public Overridable Function UpgradeDatabase(connectionString As String) As IMethodResult
    Dim errMsg As String = ""
    Dim rslt As Boolean = False

    ' Non-Windows clients are refused unless AllowDbUpdateForNonWindowsApp is set. With no system
    ' arguments the check is skipped entirely.
    If mSysArgs IsNot Nothing Then
      If AllowDbUpdateForNonWindowsApp = False Then
        If Not mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Windows Then
          errMsg = "Upgrade Database not available for Non Windows Applications, set AllowDbUpdateForNonWindowsApp to True if you require this functionality"
          Return New MethodResult(IMethodResult.MethodResultStatus.Fail, errMsg)
        End If
      End If
    End If

    If UpdateScriptManifestResourceFullName = "" Then
      errMsg = "Update Script Resource not set, Upgrade Database not available."
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, errMsg)
    End If

    Try
      Using upgradeStream As StreamReader = GetUpdateManifestResourceStream()
        ' Only a True return counts as success. A False return without an exception becomes the
        ' generic failure below.
        rslt = Data.SQLServerClient.UpdateSQLDatabaseFromStreamReader(connectionString, upgradeStream, True, "")
        upgradeStream.Close()
      End Using
    Catch ex As Exception
      Return New MethodResult("Error Upgrading Database: " & ex.Message, ex)
    End Try

    If rslt Then
      ' The post-upgrade hook runs only after a successful script, and its result replaces the
      ' upgrade's own success.
      Return AfterUpgraderDatabase()
    Else
      Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Database Upgrade failed without give a reason.")
    End If

  End Function

  ''' <summary>
  ''' Overridable hook for work after the update script; the base version does nothing and reports
  ''' Success.
  ''' </summary>
  Public Overridable Function AfterUpgraderDatabase() As IMethodResult
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function

#End Region

  Private _Asm As Assembly
  ''' <summary>
  ''' Caches the assembly of the runtime type on first use, and GetDataObject and GetObject share
  ''' it.
  ''' </summary>
  Private ReadOnly Property OwnAssembly As Assembly
    Get
      If _Asm Is Nothing Then
        _Asm = Assembly.GetAssembly(Me.GetType)
      End If
      Return _Asm
    End Get
  End Property

  Public Function GetIRGDataObject(objectName As String) As Interfaces.WelteLix.IRGDataObject Implements IRadApplication.GetIRGDataObject
    Dim asm As Assembly = Assembly.GetAssembly(Me.GetType)
    ' The type is looked up by the assembly's simple name plus the given name. For example,
    ' assembly "MyApp.Data" with "Orders.Customer" gives "MyApp.Data.Orders.Customer", so a type
    ' under any other namespace is not found.
    Dim objType As Type = asm.GetType($"{asm.GetName.Name}.{objectName}")
    If objType Is Nothing Then
      Throw New ApplicationException($"Unable to get type of {objectName}")
    End If
    ' The type needs a public constructor that takes the system arguments as its only parameter,
    ' otherwise Activator.CreateInstance throws.
    Dim params() As Object = New Object() {mSysArgs}
    Return CType(Activator.CreateInstance(objType, params), Interfaces.WelteLix.IRGDataObject)
  End Function

  Public Function GetDataObject(dataObjectName As String) As IDataObject Implements IRadApplication.GetDataObject
    Dim typeName As String = $"{OwnAssembly.GetName.Name}.{dataObjectName}"
    Dim objType As Type = OwnAssembly.GetType(typeName)
    If objType Is Nothing Then
      Throw New ApplicationException($"{Me.GetType.Name}.{System.Reflection.MethodInfo.GetCurrentMethod.Name} Error: Unable to get data object = {typeName}")
    End If
    Dim params() As Object = New Object() {mSysArgs}
    ' The cast throws if the created type does not implement IDataObject.
    Return CType(Activator.CreateInstance(objType, params), IDataObject)
  End Function

  Public Function GetObject(dataObjectName As String) As Object Implements IRadApplication.GetObject
    Dim typeName As String = $"{OwnAssembly.GetName.Name}.{dataObjectName}"
    Dim objType As Type = OwnAssembly.GetType(typeName)
    If objType Is Nothing Then
      Throw New ApplicationException($"{Me.GetType.Name}.{System.Reflection.MethodInfo.GetCurrentMethod.Name} Error: Unable to get data object = {typeName}")
    End If
    Dim params() As Object = New Object() {mSysArgs}
    Return Activator.CreateInstance(objType, params)
  End Function

#End Region

End Class
