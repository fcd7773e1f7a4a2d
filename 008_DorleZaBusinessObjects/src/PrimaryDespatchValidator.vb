' Checks that orders whose customer takes a single sales invoice are ready for invoicing: all
' despatches exported, and a primary despatch chosen when there are several. The DataTable path
' groups rows by OrderID and merges the per-order messages into one Error.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Public Class PrimaryDespatchValidator

#Region "Invoice"
    Public Shared Function ValidatePrimaryDespatchInvoiceSelection(ByVal _sysArgs As ISystemArguments, ByVal despatchData As DataTable) As IMethodResult
        Dim errMsg As String = ""
        Try
            ' Only rows with TypeId 1 are checked; when there are none, the selection passes at
            ' once.
            Dim despatchRows = From row In despatchData Where row.NzInt("TypeId") = 1
            If despatchRows.Count = 0 Then Return New MethodResult(MethodResultStatus.Success)

            For Each group In despatchRows.GroupBy(Function(row) row("OrderID"))
                Dim o As New Order(_sysArgs)
                ' The first row of each group supplies the order ID; an order that fails to open
                ' ends the whole check.
                Dim mr = o.OpenRecord(CInt(group(0)("OrderID")))
                If mr.Result <> 1 Then Throw New Exception(mr.ErrorMessage)
                mr = ValidatePrimaryDespatchForOrder(o)
                Select Case mr.Result
                    ' Results 0 and 1 pass. Any other result adds its messages, so every order is
                    ' checked before the combined error.
                    Case 0, 1
                    Case Else
                        errMsg &= mr.ErrorMessage
                End Select
            Next
            If Not String.IsNullOrEmpty(errMsg) Then
                Throw New Exception(errMsg)
            End If
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.Error, String.Format("Error generating invoices:{0}{0}{1}", vbNewLine, ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns NotApplicable for customers without single sales invoicing, otherwise Failed listing
    ''' both problems. A lone exported despatch passes without a primary flag, while two without a
    ''' primary fail.
    ''' </summary>
    Public Shared Function ValidatePrimaryDespatchForOrder(ByVal order As Order) As IMethodResult
        Dim errMsg As String = ""
        Try
            With order
                If Not .Customer.GenerateSingleSalesInvoice Then Return New MethodResult(MethodResultStatus.NotApplicable)
                If (.Despatches.Where(Function(d) Not d.Exported).Count > 0) Then
                    errMsg &= String.Format("Not all despatches for Order {0} have been finalised.{1}", .OrderNumber, vbNewLine)
                End If
                If .Despatches.Count > 1 AndAlso (.Despatches.Where(Function(d) d.PrimaryDespatch).Count = 0) Then
                    errMsg &= String.Format("No primary despatch has been specified for Order {0}.{1}", .OrderNumber, vbNewLine)
                End If

                If Not String.IsNullOrEmpty(errMsg) Then
                    Throw New Exception(errMsg)
                End If
            End With
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(MethodResultStatus.Failed, ex.Message)
        End Try
    End Function
#End Region

End Class
