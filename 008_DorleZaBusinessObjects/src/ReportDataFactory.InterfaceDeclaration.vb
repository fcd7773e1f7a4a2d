Imports System.Data.SqlClient

Imports Torvovia.Core
Imports Torvovia.Core.SerialPort
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data
Imports Torvovia.CoolstoreMap

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

End Class
