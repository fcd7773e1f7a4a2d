' Extends the base views data context with a typed table for the vw_PalletReportServerMode view.
' The connection string is passed unchanged to the base constructor.
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class ViewsDataContext
	Inherits Torvovia.Core.ViewsDataContext
		
		Public Sub New(ByVal connection As String)
			MyBase.New(connection)
			
			
	End Sub
		
Public ReadOnly Property vw_PalletReportServerMode() As System.Data.Linq.Table(Of vw_PalletReportServerMode)
    Get
        Return MyBase.GetTable(Of vw_PalletReportServerMode)()
    End Get
End Property
	
End Class
