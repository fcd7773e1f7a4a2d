' Event arguments that name a query and carry settable slots for a DataTable result and a Handled
' flag. Each property reads and writes its own backing field with no checks, and the parameterless
' constructor leaves Query and DataSource Nothing and Handled False.
Namespace Dashboard
Public Class RequestDataArgs
    Inherits System.EventArgs

    Public Sub New()

    End Sub
    Public Sub New(queryName As String)
        mQuery = queryName
    End Sub

    Private mDataSource As DataTable
    Private mQuery As String
    Private mHandled As Boolean

    Public Property Query As String
        Get
            Return mQuery
        End Get
        Set(value As String)
            mQuery = value
        End Set
    End Property

    Public Property DataSource As DataTable
        Get
            Return mDataSource
        End Get
        Set(value As DataTable)
            mDataSource = value
        End Set
    End Property

    Public Property Handled As Boolean
        Get
            Return mHandled
        End Get
        Set(value As Boolean)
            mHandled = value
        End Set
    End Property

End Class

End Namespace
