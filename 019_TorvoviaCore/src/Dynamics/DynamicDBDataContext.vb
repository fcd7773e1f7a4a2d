' A LINQ to SQL data context opened from a connection string or database file, whose commands are
' given a 120-second timeout when it is created.
Imports System.Data.Linq

Namespace Dynamics
	Public Class DynamicDBDataContext
		Inherits DataContext

		Public Sub New(fileOrServerConnectionString As String)
			MyBase.New(fileOrServerConnectionString)
			OnCreated()
		End Sub

		Public Sub OnCreated()
			CommandTimeout = 120
		End Sub

	End Class

End Namespace
