' Adds to the partial ReportDataFactory a nested enum with two numbered modes, Excluded and
' Pooled, for payment pool product reports.
Imports Torvovia.Core
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports DorleZa.RegistryWrappers
Imports DorleZa.FreshPlatformApiCommunication
Imports Newtonsoft.Json
Imports System.Net.Http

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    ''' <summary>
    ''' The explicit values keep Excluded at 0 and Pooled at 1, even if the members are reordered.
    ''' </summary>
    Public Enum PaymentPoolProductReportModeIndex
        Excluded = 0
        Pooled = 1
    End Enum

End Class
