Imports System.Data
Imports System.Data.Common

''' <summary>
''' The first CreateAudit overload takes a packaged argument object. The other two take the
''' caller's DbTransaction, object type and action, plus either a message or the affected
''' DataTable.
''' </summary>
Public Interface IRadAudit

    ''' <summary>
    ''' Create a audit item. The arguments are contained within the passed object.
    ''' The core application will call this interface 
    ''' if ISeltaRenApp.AuditingOn = True.
    ''' </summary>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Sub CreateAudit(ByVal args As CreateAuditArguments)

    ''' <summary>
    ''' Create a audit item. 
    ''' 
    ''' All details being translated and set externally.
    ''' </summary>
    ''' <remarks></remarks>
    Sub CreateAudit(ByVal MyDbTransaction As System.Data.Common.DbTransaction, ByVal objectType As String, ByVal eAuditAction As AuditAction, ByVal message As String)

    ''' <summary>
    ''' Create a audit item for row levels events.
    ''' The core application will call this interface 
    ''' if ISeltaRenApp.AuditingOn = True.
    ''' </summary>
    Sub CreateAudit(ByVal MyDbTransaction As System.Data.Common.DbTransaction, ByVal objectType As String, ByVal eObjectAction As AuditAction, ByVal datTable As System.Data.DataTable)


    ''' <summary>
    ''' Members after Undefined take implicit values 1 to 11 (Added = 1, FailedLogin = 9,
    ''' BulkDeactivate = 11); the names after BulkDeactivate repeat earlier values.
    ''' Inserting a member anywhere but the end renumbers every member after it.
    ''' </summary>
    Enum AuditAction
        Undefined = 0
        Added
        Modified
        Removed
        RemoveAll
        Logon
        LogonOff
        UnhandledError
        Custom
        FailedLogin
        Deactivate
        BulkDeactivate
        Create = Added
        Add = Added
        Update = Modified
        ModifyRecord = Modified
        Delete = Removed
        Remove = Removed
        ActionAppUserLogin = Logon
        ActionAppUserLogoff = LogonOff
        ActionAppUserLoginFail = FailedLogin
    End Enum

End Interface
