''' <summary>
''' A report exposing a settable title and criteria, both strings.
''' </summary>
Public Interface IRadReport


    Property ReportTitle() As String
    Property ReportCriteria() As String


End Interface
