Imports System.Threading.Tasks

Public Interface IQualityManagerInterface

    Function GetRejectAnalysis(packrunCode As String, sampleTypeDescription As String) As DataTable

    Function GetSampleTestsForPackrun(packrunCode As String, sampleTypeDescription As String) As DataTable

    Function GetRejectAnalysisByTimeForPackrun(packrunCode As String, sampleTypeDescription As String) As DataTable

    ''' <summary>
    ''' Only this call is asynchronous and returns a DataSet, so it must be awaited.
    ''' </summary>
    Function GetInwardsSampleDataForReceipt(inwardsreceiptId As Integer) As Task(Of DataSet)

End Interface
