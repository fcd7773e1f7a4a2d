' Prints inwards receipts grouped by receipt, batch and detail, with distinct pallet counts at the
' batch, receipt and report level. Before any band prints, the report-level BeforePrint handler
' adds a PalletIndicators column to the DataSource table and fills it for every row, then
' reassigns DataSource. The band handlers read that same table with LINQ and filter it by the
' current row's receipt number and batch code. ShowDetails must be set before printing, because it
' decides whether the detail header, detail rows and detail footer print. The report footer also
' looks up the receiving user through the first row's receipt id.
Option Explicit On
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic
Imports DorleZa.ApplicationLogic.ApplicationLogic_Functions
Imports DorleZa.ApplicationLogic.ReportTemplateLogic
Imports Torvovia.Core

Partial Public Class RiceInwardsReceiptReport
    Inherits Torvovia.Reporting.BaseReportPortrait
    ''' <summary>
    ''' Holds the constructor argument cast to the concrete type, although the lookups below pass
    ''' mSysArgs.
    ''' </summary>
    Private _sysArgs As New Torvovia.Core.SystemArguments

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        InitializeComponent()
        ' CType throws InvalidCastException if sysargs is not a Torvovia.Core.SystemArguments.
        _sysArgs = CType(sysargs, Torvovia.Core.SystemArguments)
    End Sub

    Private _ShowDetails As Boolean

    ''' <summary>
    ''' Defaults to False, so all three detail bands stay hidden unless the caller sets this to
    ''' True.
    ''' </summary>
    Public Property ShowDetails As Boolean
        Get
            Return _ShowDetails
        End Get
        Set(value As Boolean)
            _ShowDetails = value
        End Set
    End Property

    ''' <summary>
    ''' This check is repeated in Detail and GroupFooterDetail so that the three detail bands show
    ''' or hide together.
    ''' </summary>
    Private Sub GroupHeaderDetail_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupHeaderDetail.BeforePrint
        If ShowDetails = False Then e.Cancel = True
    End Sub


    Private Sub Detail_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles Detail.BeforePrint
        If ShowDetails = False Then e.Cancel = True
    End Sub

    Private Sub GroupFooterReceipt_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupFooterReceipt.BeforePrint
        Dim devinwardsreceiptNumber As String
        Dim dt As DataTable
        'Bin Total Receipt Footer
        If IsDBNull(Me.GetCurrentColumnValue("PalletNumber")) Then
            ' A row without a pallet number prints no receipt footer.
            e.Cancel = True
            Exit Sub
        End If

        dt = CType(DataSource, DataTable)
        devinwardsreceiptNumber = CStr(Me.GetCurrentColumnValue("InwardsReceiptNumber"))

        'now do the actual rows for the pallet count
        Dim ipalletcount As Integer = 0

        ' For example, rows for receipt R5 with pallets P1, P1 and P2 give two distinct pallets,
        ' so the footer shows 2.
        Dim devPallets = (From row In dt Where row.NzStr("InwardsReceiptNumber") = devinwardsreceiptNumber Select row.NzStr("PalletNumber")).Distinct


        If devPallets.Count > 0 Then
            ipalletcount = devPallets.Count
        End If

        ' If no row matches, ipalletcount stays 0 and the label shows "0".
        lblPalletReceiptTotal.Text = ipalletcount.ToString

    End Sub

    Private Sub ReportFooter_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        'Bin Total Receipt Footer

        If IsDBNull(Me.GetCurrentColumnValue("PalletNumber")) Then
            e.Cancel = True
            Exit Sub
        End If


        Dim dt As DataTable
        dt = CType(DataSource, DataTable)

        'now do the actual rows for the pallet count
        Dim ipalletcount As Integer = 0

        ' No receipt filter here, so the count covers distinct pallets across the whole table.
        Dim devPallets = (From row In dt Select row.NzStr("PalletNumber")).Distinct


        If devPallets.Count > 0 Then
            ipalletcount = devPallets.Count
        End If

        lblPalletReportTotal.Text = ipalletcount.ToString

        Dim palletRecord As New Pallet(mSysArgs)
        Dim palletCriteria As New Pallet.FilterArguments
        ' Only the first row's receipt id is used, and an empty table filters on 0.
        palletCriteria.InwardsReceiptId("=") = If(dt.Rows.Count > 0, dt.Rows(0).NzInt("InwardsReceiptId"), 0)
        ' The pallet is found first, then its trans pallet, and the label is left unchanged if
        ' either lookup is not a success.
        If palletRecord.OpenRecordByFilterArguments(palletCriteria).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Dim transPalletRecord As New TransPallet(mSysArgs)
            Dim transPalletCriteria As New TransPallet.FilterArguments
            transPalletCriteria.PalletId("=") = palletRecord.ID
            If transPalletRecord.OpenRecordByFilterArguments(transPalletCriteria).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                ' The receiving user name is reached through the trans pallet's TransHeader and
                ' AppUser.
                Me.lblRecievedBy.Text = "Received By: " & transPalletRecord.TransHeader.AppUser.AppUserName
            End If
        End If
    End Sub

    Private Sub GroupHeaderBatch_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeaderBatch.BeforePrint
        Dim devBatchCode As String
        Dim devinwardsreceiptNumber As String
        If IsDBNull(Me.GetCurrentColumnValue("BatchCode")) Then
            e.Cancel = True
            Exit Sub
        End If

        Dim dt As DataTable
        dt = CType(DataSource, DataTable)

        devBatchCode = CStr(Me.GetCurrentColumnValue("BatchCode"))
        devinwardsreceiptNumber = CStr(Me.GetCurrentColumnValue("InwardsReceiptNumber"))

        'now do the actual rows for the pallet count
        Dim ipalletcount As Integer = 0

        ' Both keys must match so that the same batch code under a different receipt is not
        ' counted in this group.
        Dim devPallets = (From row In dt Where (row.NzStr("BatchCode") = devBatchCode And row.NzStr("InwardsReceiptNumber") = devinwardsreceiptNumber) Select row.NzStr("PalletNumber")).Distinct


        If devPallets.Count > 0 Then
            ipalletcount = devPallets.Count
        End If

        Me.lblPallets.Text = ipalletcount.ToString
    End Sub

    Private Sub GroupFooterDetail_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooterDetail.BeforePrint
        If ShowDetails = False Then e.Cancel = True
    End Sub

    Private Sub RiceInwardsReceiptReport_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint
        Dim palletColumn As DataColumn = New DataColumn("PalletIndicators", GetType(String))
        Dim dt As DataTable
        dt = CType(DataSource, DataTable)
        ' The column is added only if the table does not already have "PalletIndicators", so this
        ' handler may run more than once per data table.
        If Not dt.Columns.Contains("PalletIndicators") Then dt.Columns.Add(palletColumn)

        ' This runs one indicator query per row, so pallets that repeat across rows are looked up
        ' again each time.
        For Each dr As DataRow In dt.Rows

            Dim dvPalletIndicators As New vw_PalletIndicators(mSysArgs, Nothing)
            Dim dvPalletIndicatorFilter As New vw_PalletIndicators.FilterArguments
            ' The pallet number is read as an integer and turned back into a string for the
            ' filter.
            dvPalletIndicatorFilter.PalletNumber("=") = CStr(dr.NzInt("PalletNumber"))

            Dim dt1 As DataTable = dvPalletIndicators.ListAsDataTable(dvPalletIndicatorFilter)
            ' The codes are joined with commas, for example A and B become "A,B", and a pallet
            ' with no indicators gets "".
            Dim pallettopin As String = ""
            For Each dr1 As DataRow In dt1.Rows
                If pallettopin <> "" Then
                    pallettopin = pallettopin & ","
                End If
                pallettopin = pallettopin & dr1.NzStr("PalletIndicatorCode")
            Next
            dr.Item("PalletIndicators") = pallettopin
        Next

        ' The table is assigned back so the bands bind to the filled column.
        DataSource = dt
    End Sub

    Private Sub lblSubVarieties_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblSubVarieties.BeforePrint

    End Sub

    Private Sub lblPalletIndicators_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblPalletIndicators.BeforePrint
        Dim devstring As Object

        ' This label shows PickTypeDescription, and the literal "N/A" is blanked.
        devstring = Me.GetCurrentRow()("PickTypeDescription")
        If devstring = "N/A" Then devstring = String.Empty
        lblPalletIndicators.Text = CStr(devstring)
    End Sub

    Private Sub XrReceiptPickTypeCode_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles lblReceiptPickTypeCode.BeforePrint
        ' When the registry flag PickTypeOnReceipt is False, the label keeps whatever text it
        ' already has.
        If Registry.AppReg(mSysArgs).PickTypeOnReceipt = False Then Exit Sub
        Dim devstring As Object

        devstring = Me.GetCurrentRow()("ReceiptPickTypeDescription")
        If devstring = "N/A" Then devstring = String.Empty
        lblReceiptPickTypeCode.Text = CStr(devstring)
    End Sub

End Class
