<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class InTransitReport
  Inherits Torvovia.Reporting.BaseReportPortrait

#Region " Component Designer generated fields "

  'Required by the Component Designer 
  Private components As System.ComponentModel.IContainer

#End Region

End Class
