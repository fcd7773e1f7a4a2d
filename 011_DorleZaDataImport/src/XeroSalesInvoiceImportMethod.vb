' Reconciles Xero sales invoice rows against despatch records. Rows are grouped by invoice number,
' and each qualifying group is matched to the despatch whose reference equals that number. The
' group's summed invoice total is compared with the despatch's sales invoice total, which is
' computed from the database. When the totals agree, the paid flags and amount paid are set and
' the despatch is saved in the caller's transaction. A problem with one group becomes a warning
' and does not stop the other groups.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces

Public Class XeroSalesInvoiceImportMethod
    Implements ICustomFileInvoiceImportMethod

    Private Property _sysArgs As ISystemArguments
    Private Property _transaction As System.Data.Common.DbTransaction
    Private Property _importer As SalesInvoiceImport


    Sub New(sysArgs As ISystemArguments, _transaction As System.Data.Common.DbTransaction, importer As SalesInvoiceImport)
        _sysArgs = sysArgs
        ' The parameter shares the property's name, so Me is needed to assign the property rather
        ' than the parameter.
        Me._transaction = _transaction
        _importer = importer
    End Sub

    Public Class ImportFieldNames
        Implements ICustomFileImportFieldNames

        ''' <summary>
        ''' Column names expected in the incoming table.
        ''' </summary>
        Public Shared InvoiceNumber As String = "InvoiceNumber"
        Public Shared PaidAmount As String = "PaidAmount"
        Public Shared InvoiceTotal As String = "InvoiceTotal"
        Public Shared InvoiceType As String = "InvoiceType"

    End Class

    Public Function ImportSalesInvoice(ByVal table As DataTable) As IMethodResult Implements ICustomFileInvoiceImportMethod.ImportSalesInvoice
        Dim returnValue As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Dim warnings As New List(Of String)

        ' All rows sharing an invoice number are handled together, and their amounts are summed.
        For Each g In table.AsEnumerable.GroupBy(Function(dr) dr.NzStr(ImportFieldNames.InvoiceNumber))
            ' Only the first row's type is checked, case-insensitively. Numbers that are empty or
            ' begin with "cn" or "inv" are skipped: "INV-001" is ignored, while "1045" is
            ' processed.
            If Not String.IsNullOrEmpty(g.Key) AndAlso g.First.NzStr(ImportFieldNames.InvoiceType).ToLower = "inv" AndAlso
                Not g.Key.ToLower.StartsWith("cn") AndAlso Not g.Key.ToLower.StartsWith("inv") Then
                Dim desp As New Despatch(_sysArgs, _transaction)
                With desp
                    Dim despFilterArg As New Despatch.FilterArguments
                    despFilterArg.DespatchRef("=") = g.Key
                    If Not .OpenRecordByFilterArguments(despFilterArg).IsSuccessful Then
                        warnings.Add(String.Format("Despatch {0} was not found.", g.Key))
                        Continue For
                    End If
                    'Extract invoice total
                    Dim desInvTotal As Decimal = Math.Round(GetSalesInvoiceTotal(CInt(desp.ID)), 2)
                    Dim inTotal As Decimal = g.Sum(Function(gr) gr.NzDec(ImportFieldNames.InvoiceTotal))
                    Dim paidAmount As Decimal = g.Sum(Function(gr) gr.NzDec(ImportFieldNames.PaidAmount))

                    ''Check invoice totals
                    If inTotal > desInvTotal OrElse inTotal < desInvTotal Then
                        warnings.Add(String.Format("Error updating despatch {0}: The invoice total in the file is different from the despatch invoice total.", g.Key))
                        Continue For
                    Else
                        ''Check paid amount
                        If paidAmount < inTotal Then
                            .AccountPartPaid = True
                            .AccountPaid = False
                        ElseIf paidAmount > inTotal Then
                            warnings.Add(String.Format("The despatch {0} has been overpaid.", g.Key))
                            Continue For
                        Else
                            .AccountPaid = True
                            .AccountPartPaid = False
                        End If
                        .AmountPaid = paidAmount
                        Dim result = desp.SaveRecord
                        If Not result.IsSuccessful Then
                            warnings.Add(String.Format("Error saving despatch {0}: {1}", g.Key, result.ErrorMessage))
                        End If
                    End If
                End With
            End If
        Next
        ' Warnings are attached to a result whose status is still Successful, so the caller does
        ' not see them as a failure.
        If warnings.Count > 0 Then
            returnValue.WarningMessage = Join(warnings.ToArray(), vbCrLf)
            Return returnValue
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful, "The sale invoices have successfully been updated.")
    End Function

    ''' <summary>
    ''' Sums quantity times unit price over the invoice lines of every sales invoice linked to the
    ''' given despatch id.
    ''' </summary>
    Private Function GetSalesInvoiceTotal(ByVal despatchId As Integer) As Decimal
        Dim SelectSQL As String = "
            SELECT
                SUM(
                    SalesInvoiceLine.Quantity * SalesInvoiceLine.UnitPrice
                ) AS Expr1
            FROM
                SalesInvoice
                INNER JOIN SalesInvoiceLine ON SalesInvoice.SalesInvioceID = SalesInvoiceLine.SalesInvoiceID
        "
        Dim dispFilterArg As SalesInvoice.FilterArguments = New SalesInvoice.FilterArguments
        dispFilterArg.DespatchId("=") = despatchId
        ' The despatch id filter becomes the WHERE clause for the select above.
        Dim whereSQL As String = Data.CreateWhereFromArrayList(dispFilterArg)
        Using command As System.Data.Common.DbCommand = Data.CreateCommand(_sysArgs, _transaction, dispFilterArg, SelectSQL, whereSQL, String.Empty, String.Empty)
            Return Data.ExecuteScalar(Of Decimal)(_sysArgs, command, 0D)
        End Using
    End Function
End Class
