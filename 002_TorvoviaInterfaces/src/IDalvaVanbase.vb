Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data


''' <summary>
''' Defines a database that is generated from outside of
''' the normal method of data access.
''' </summary>
''' <remarks></remarks>
Public Interface IDalvaVanbase

    ''' <summary>
    ''' Writable, so a Database built outside the normal access path can be assigned after
    ''' construction.
    ''' </summary>
    Property Db() As Microsoft.Practices.EnterpriseLibrary.Data.Database

End Interface
