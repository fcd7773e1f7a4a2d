' Two LINQ to SQL contexts over one database connection. ViewsDataContext only forwards a
' connection string or open connection, plus a mapping source, to DataContext. ViewsDataContexts
' adds typed tables for vw_AppLog and vw_ErrorLog, and a default indexed property that returns an
' untyped table for any mapped entity type.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports Torvovia.Interfaces

Public Class ViewsDataContext
    Inherits DataContext

    ''' <summary>
    ''' One AttributeMappingSource is shared by every context built without an explicit source, so
    ''' all of them read their table and column mapping from the same Table/Column attributes on the
    ''' entity classes.
    ''' </summary>
    Private Shared mappingSource As MappingSource = New AttributeMappingSource()

    Public Sub New(connection As String)
        MyBase.New(connection, mappingSource)
    End Sub

    Public Sub New(connection As IDbConnection)
        MyBase.New(connection, mappingSource)
    End Sub

    Public Sub New(connection As String, mappingSource As MappingSource)
        MyBase.New(connection, mappingSource)
    End Sub

    Public Sub New(connection As IDbConnection, mappingSource As MappingSource)
        MyBase.New(connection, mappingSource)
    End Sub

End Class

Public Class ViewsDataContexts
    Inherits ViewsDataContext

#Region "Constructors"

    Public Sub New(connection As String)

        MyBase.New(connection)

    End Sub

#End Region

#Region "Methods"

    Public ReadOnly Property vw_AppLog As System.Data.Linq.Table(Of vw_AppLog)
        Get
            Return Me.GetTable(Of vw_AppLog)()
        End Get
    End Property

    Public ReadOnly Property vw_ErrorLog As System.Data.Linq.Table(Of vw_ErrorLog)
        Get
            Return Me.GetTable(Of vw_ErrorLog)()
        End Get
    End Property

    ''' <summary>
    ''' The argument is typed Object but must hold a System.Type, or CType throws
    ''' InvalidCastException; for example, ctx(GetType(vw_AppLog)) yields the same table as the
    ''' vw_AppLog property, returned as an untyped ITable.
    ''' </summary>
    Default Public ReadOnly Property vw_Dynamic(TEntity As Object) As System.Data.Linq.ITable
        Get
            Return Me.GetTable(CType(TEntity, System.Type))
        End Get
    End Property

#End Region


End Class
