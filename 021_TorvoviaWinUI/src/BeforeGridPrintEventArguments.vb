''' <summary>
''' Page header and footer of a printed grid. A BeforeGridPrint handler may change them, or set
''' Handled to print the grid itself.
''' </summary>
Public Class BeforeGridPrintEventArguments
    Public Title As String = ""
    Public SubTitle As String = ""
    Public Criteria As String = ""
    Public UserName As String = ""
    Public FooterText As String = ""
    Public Landscape As Boolean
    Public Handled As Boolean
    Public ShowDateTimePrinted As Boolean = True
    Public DatePrinted As Date = Date.Now
    Public DatePrintedFormat As String = "dd MMM yyyy HH:mm"
    Public TitleFont As New Font("Tahoma", 14, FontStyle.Bold)
    Public SubTitleFont As New Font("Tahoma", 11, FontStyle.Bold)
    Public CriteriaFont As New Font("Tahoma", 8)
    Public FooterTextFont As New Font("Tahoma", 8)
End Class
