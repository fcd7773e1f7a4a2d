Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Use this interface if the database holds a global data set.
''' </summary>
''' <remarks></remarks>
Public Interface IDalvaVanSetDatabase

    ''' <summary>
    ''' Read-write, so any holder of this interface can replace the whole DataSet, not only its
    ''' tables.
    ''' </summary>
    Property GlobalDataSet() As DataSet

End Interface
