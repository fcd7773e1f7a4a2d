''' <summary>
''' Production run record with run and type codes, start time, tipped bin count and production area.
''' </summary>
Public Class ProductionRunJson
    Public Property ProductionRunCode As String
    Public Property ProductionRunTypeCode As String
    Public Property StartDateTime As Date
    Public Property TippedBins As Integer
    Public Property PackingAttribute As String
    Public Property ProductionArea As ProductionAreaJson
End Class
