''' <summary>
''' Declares three lookups, each keyed by a packrun code and sample type description and returning a
''' DataTable of reject or sample-test data.
''' </summary>
Public Interface IQualityManagerInterface

    Function GetRejectAnalysis(packrunCode As String, sampleTypeDescription As String) As DataTable

    Function GetSampleTestsForPackrun(packrunCode As String, sampleTypeDescription As String) As DataTable

    Function GetRejectAnalysisByTimeForPackrun(packrunCode As String, sampleTypeDescription As String) As DataTable

End Interface
