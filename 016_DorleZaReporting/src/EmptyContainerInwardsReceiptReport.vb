' Builds a portrait report for one inwards receipt of empty containers. LoadReportData fetches
' four tables (receipted lines, issued transactions, returned transactions and the supplier
' account's balance) and fills the header labels. Each band's BeforePrint handler then wraps one
' of those tables in a new subreport. LoadReportData must therefore run before the report prints,
' because the handlers only read the tables it stored. The receipt record is loaded on demand,
' cached, and reopened only when the requested ID changes.
Imports Torvovia.Reporting
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects

Public Class EmptyContainerInwardsReceiptReport
    Inherits BaseReportPortrait

    ''' <summary>
    ''' These four tables stay Nothing until LoadReportData fills them, and each one feeds exactly
    ''' one subreport.
    ''' </summary>
    Private _receiptedDt As DataTable
    Private _issuedDt As DataTable
    Private _returnedDt As DataTable
    Private _balanceDt As DataTable

    Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        InitializeComponent()
        ' Keeps the arguments in mSysArgs, which the receipt lookup, every data view and the error
        ' display use.
        mSysArgs = sysargs
    End Sub

    Private Property CurrentInwardsReceiptId As Integer
    Private _inwardsReceipt As InwardsReceipt

    Private ReadOnly Property InwardsReceipt As InwardsReceipt
        Get
            ' On first read the object is created and AddNew is called before any record is
            ' opened.
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs)
                _inwardsReceipt.AddNew()
            End If

            ' The record is opened only when the cached object's ID differs from
            ' CurrentInwardsReceiptId, so repeated reads during one load reuse it. A failed open
            ' throws with both the ID and the returned error message.
            If CurrentInwardsReceiptId <> CInt(_inwardsReceipt.ID) Then
                Dim rtn = _inwardsReceipt.OpenRecord(CurrentInwardsReceiptId)
                If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(String.Format("Unable to open Inwards Receipt record with ID {0} : {1}", CurrentInwardsReceiptId, rtn.ErrorMessage))
                End If
            End If
            Return _inwardsReceipt
        End Get
    End Property

    Public Sub LoadReportData(ByVal inwardsReceiptId As Integer)
        ' This must be set first, because the InwardsReceipt property reads it when the balance
        ' filter and the labels need the receipt.
        Me.CurrentInwardsReceiptId = inwardsReceiptId

        'Receipted
        Dim receiptedFilterArgs As New vw_EmptyContainerInwardsReceiptedReport.FilterArguments
        receiptedFilterArgs.InwardsReceiptId("=") = inwardsReceiptId
        _receiptedDt = New vw_EmptyContainerInwardsReceiptedReport(mSysArgs).ListAsDataTable(receiptedFilterArgs)

        'Issued Items
        Dim transactionFilterArgs As New vw_EmptyContainerTransactionReport.FilterArguments
        transactionFilterArgs.InwardsReceiptId("=") = inwardsReceiptId
        ' Issued items use the single transaction-type filter with the Issue type.
        transactionFilterArgs.EmptyContainerTransactionTypeId("=") = EmptyContainerTransactionType.EmptyContainerTransactionTypeIndex.Issue

        _issuedDt = New vw_EmptyContainerTransactionReport(mSysArgs).ListAsDataTable(transactionFilterArgs)

        'Returned Items
        Dim transactionFilterArgsIn As New vw_EmptyContainerTransactionReport.FilterArguments
        transactionFilterArgsIn.InwardsReceiptId("=") = inwardsReceiptId
        ' Returned items use the list filter instead, holding only the Receipt type.
        transactionFilterArgsIn.EmptyContainerTransactionTypeIds("=") = {CInt(EmptyContainerTransactionType.EmptyContainerTransactionTypeIndex.Receipt)}.ToList

        _returnedDt = New vw_EmptyContainerTransactionReport(mSysArgs).ListAsDataTable(transactionFilterArgsIn)

        'Balance
        Dim balanceFilterArgs As New vw_EmptyContainerBalanceReport.FilterArguments
        ' The balance is filtered by the supplier's container account rather than by receipt, so
        ' it is not limited to this receipt.
        balanceFilterArgs.EmptyContainerAccountId("=") = InwardsReceipt.Supplier.EmptyContainerAccountId
        _balanceDt = New vw_EmptyContainerBalanceReport(mSysArgs).ListAsDataTable(balanceFilterArgs)

        SetOrganisationDetails()
        SetInwardsReceiptDetails()
    End Sub

    Private Sub SetInwardsReceiptDetails()
        ' Failures are shown through ShowErr instead of being thrown, so labels set before the
        ' error keep their text and loading carries on.
        Try
            With InwardsReceipt
                lblAccount.Text = .Supplier.EmptyContainerAccount.EmptyContainerAccountDescription
                lblReceiptedDate.Text = .ReceiptedDate.ToShortDateString()
                lblReceiptNumber.Text = .InwardsReceiptNumber
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex.Message)
        End Try
    End Sub

    Private Sub SetOrganisationDetails()
        ReportHelper.SetOrganisationDetails(mSysArgs, Me)
    End Sub

    Private Sub GroupHeader3_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader3.BeforePrint
        ' A new subreport instance is built each time this band prints.
        Dim _receiptedReport As New EmptyContainerReceiptedReport
        _receiptedReport.DataSource = _receiptedDt

        Me.XrSubreportReceived.ReportSource = _receiptedReport
    End Sub

    Private Sub GroupHeader2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader2.BeforePrint
        Dim inwardsEmptyContainerTransactionReport As New EmptyContainerInwardsTransactionReport
        inwardsEmptyContainerTransactionReport.DataSource = _issuedDt

        Me.XrSubreportIssued.ReportSource = inwardsEmptyContainerTransactionReport
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim inwardsEmptyContainerTransactionReport As New EmptyContainerInwardsTransactionReport
        inwardsEmptyContainerTransactionReport.DataSource = _returnedDt

        Me.XrSubreportReturned.ReportSource = inwardsEmptyContainerTransactionReport
    End Sub

    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        Dim inwardsEmptyContainerBalanceReport As New EmptyContainerInwardsBalanceReport
        inwardsEmptyContainerBalanceReport.DataSource = _balanceDt

        Me.XrSubreportBalance.ReportSource = inwardsEmptyContainerBalanceReport

        ' The footer wording comes from the application's registry settings rather than from the
        ' report data.
        Me.lblFooterText.Text = Registry.AppReg(mSysArgs).EmptyBinReportFooterText
    End Sub
End Class
