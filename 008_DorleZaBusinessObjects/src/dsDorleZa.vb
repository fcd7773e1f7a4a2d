''' <summary>
''' Typed data set for the warnings a payment run check collects (PaymentRun.CheckPaymentRunForIssues).
''' </summary>
Public Class dsDorleZa
    Inherits DataSet

    ''' <summary>
    ''' One row per warning: the PaymentRun.WarningType, the record it concerns (0 for none) and the text.
    ''' </summary>
    Public Class dtPaymentRunWarningDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("dtPaymentRunWarning")
            Me.Columns.Add("WarningTypeId", GetType(Integer))
            Me.Columns.Add("ReferenceId", GetType(Long))
            Me.Columns.Add("WarningMessage", GetType(String))
        End Sub

        Public Function AdddtPaymentRunWarningRow(ByVal warningTypeId As Integer, ByVal referenceId As Long, ByVal warningMessage As String) As DataRow
            Return Me.Rows.Add(warningTypeId, referenceId, warningMessage)
        End Function
    End Class

End Class
