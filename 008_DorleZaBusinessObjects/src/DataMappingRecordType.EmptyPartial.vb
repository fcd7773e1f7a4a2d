Imports System.ComponentModel.DataAnnotations
Imports DorleZa.DapperObjects
Imports Torvovia.Core.Helpers

''' <summary> A data mapping record type. </summary>
Partial Public Class DataMappingRecordType

End Class
