' Defines a landscape report whose constructor hands the system arguments and title to the base
' report, then builds the designer-generated components.
#Region "Imports Statements"

Imports Torvovia.Core.Logging
Imports DorleZa.BusinessObjects
Imports Torvovia.Reporting
Imports DorleZa.Interfaces

#End Region

Public Class EmptyContainerReport

    Inherits BaseReportLandscape


#Region "Contructor"

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

End Class
