' Builds a debit summary report whose controls fill themselves in as they print. Each row's
' XrTableCell21 handler works out that row's GST from the registry GST mode and the rate for the
' row's date, writes it into the row, and adds the GST and the total to two running fields.
' txtTotalGST prints the GST sum and clears it. txtTotalIncGST then reads that printed text back,
' so it must print after txtTotalGST. GST mode 3 hides every GST control.
Imports DorleZa.BusinessObjects

Public Class DebitSummaryReport

#Region "Declarations"
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private _useForex As Boolean
    ''' <summary>
    ''' Starts at Now and keeps the last non-null DebitDate, so a row with no date is taxed at the
    ''' previous row's rate date.
    ''' </summary>
    Private _dtDespatchDate As Date = Now
    ''' <summary>
    ''' Running sums since the last total was printed; each total handler clears its own sum to
    ''' zero.
    ''' </summary>
    Private _currentGST As Decimal = 0
    Private _currentTotal As Decimal = 0
#End Region

#Region "Constructor"

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        mSysArgs = sysargs
        ' Read once here, so a registry change doesn't apply to a report that is already built.
        With DorleZa.BusinessObjects.Registry.AppReg(mSysArgs)
            _useForex = .UseForex
        End With
    End Sub

#End Region

#Region "Events"

    'populate gl code depending on row output charge GL: 0 FPMP / 1 customer / otherwise row GL code
    Private Sub txtGLCode_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles txtGLCode.BeforePrint
        Try
            If IsDBNull(GetCurrentColumnValue("Product")) Then
                txtGLCode.Text = ""
                Return
            End If
            ' A null OutputChargeGL fails this conversion, and the catch then leaves the GL code
            ' blank.
            Dim outputChargeGL As Integer = GetCurrentColumnValue("OutputChargeGL")
            Dim glCode As String = ""
            With DorleZa.BusinessObjects.Registry.AppReg(mSysArgs)
                If outputChargeGL = 0 Then
                    glCode = .PackagingChargeGLCodeDorleZa
                ElseIf outputChargeGL = 1 Then
                    glCode = .PackagingChargeGLCodeCustomer
                Else
                    glCode = GetCurrentColumnValue("GLCode")
                End If
            End With
            txtGLCode.Text = glCode
        Catch ex As Exception
            txtGLCode.Text = ""
        End Try
    End Sub

    '  Show  GST sum if Registry set     
    Private Sub txtTotalGST_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles txtTotalGST.BeforePrint
        Try
            'DONT cast back to decimal. breaks culture.
            If _useForex Then
                ' Kept as text because txtTotalIncGST parses it back; the currency form just
                ' prefixes a literal "$".
                txtTotalGST.Text = Format(_currentGST, "0.00")
            Else
                txtTotalGST.Text = Format(_currentGST, "$0.00")
            End If
            _currentGST = 0
            txtTotalGST.Visible = (DorleZa.BusinessObjects.Registry.AppReg(mSysArgs).GSTMode <> 3)

        Catch ex As Exception
            txtTotalGST.Visible = False
        End Try
    End Sub

    '  Show  GST Total if Registry set     
    Private Sub txtTotalIncGST_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles txtTotalIncGST.BeforePrint
        Try
            'DONT cast back to decimal. breaks culture.
            If _useForex Then
                ' Parses the GST text that was already printed, not the GST sum, which is zero by
                ' now. For example, a total of 100 and GST text "$15.00" gives "$115.00".
                txtTotalIncGST.Text = Format(_currentTotal + CDec(txtTotalGST.Text), "0.00")
            Else
                txtTotalIncGST.Text = Format(_currentTotal + CDec(txtTotalGST.Text.Replace("$", "")), "$0.00")
            End If
            ' If the parse above throws, this reset is skipped and the total carries into the next
            ' sum.
            _currentTotal = 0
            txtTotalIncGST.Visible = (DorleZa.BusinessObjects.Registry.AppReg(mSysArgs).GSTMode <> 3)
        Catch ex As Exception
            txtTotalIncGST.Visible = False
        End Try
    End Sub

    ' Show GSt label header if registery set 
    Private Sub lblGstLabel_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblGstLabel.BeforePrint
        Try
            lblGstLabel.Visible = (DorleZa.BusinessObjects.Registry.AppReg(mSysArgs).GSTMode <> 3)
        Catch ex As Exception
            lblGstLabel.Visible = False
        End Try
    End Sub

    Private Sub lblTotalIncGstTotal_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalIncGstTotal.BeforePrint
        Try
            lblTotalIncGstTotal.Visible = (DorleZa.BusinessObjects.Registry.AppReg(mSysArgs).GSTMode <> 3)
        Catch ex As Exception
            lblTotalIncGstTotal.Visible = False
        End Try
    End Sub

    Private Function GetSummaryTotal(ByVal calcValues As System.Collections.Generic.List(Of Object)) As Decimal
        Try
            Dim total As Decimal = 0

            For n As Integer = 0 To calcValues.Count - 1
                Dim val As Decimal = CDec(calcValues(n))
                ' Each value is rounded before it is added, so 1.005 + 1.005 gives 1.01 + 1.01 =
                ' 2.02, not 2.01.
                total += Math.Round(val, 2, MidpointRounding.AwayFromZero)
            Next
            Return total
        Catch ex As Exception
            ' One value that can't be converted makes the whole sum 0.
            Return 0
        End Try
    End Function

    ' Format the rate as a number or currency
    Private Sub lblRowRate_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblRowRate.BeforePrint
        Try

            Dim cell As DevExpress.XtraReports.UI.XRTableCell = DirectCast(sender, DevExpress.XtraReports.UI.XRTableCell)
            ' If the text isn't numeric, this throws and the cell keeps its raw text.
            Dim val As Decimal = CDec(cell.Text)
            If _useForex Then
                ' "n2" and "c2" follow the current culture's separators and currency symbol.
                cell.Text = String.Format("{0:n2}", val)
            Else
                cell.Text = String.Format("{0:c2}", val)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ' Calculate tax value and total 
    Private Sub XrTableCell21_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles XrTableCell21.BeforePrint
        Try
            ' Returns when there is no current row, so nothing is added to the sums.
            If GetCurrentRow() Is Nothing Then
                Return
            End If
            Dim drvSource As System.Data.DataRowView = CType(GetCurrentRow(), System.Data.DataRowView)
            Dim dr As System.Data.DataRow = drvSource.Row
            Dim gstMode As Integer = DorleZa.BusinessObjects.Registry.AppReg(mSysArgs).GSTMode
            If Not IsDBNull(GetCurrentColumnValue("DebitDate")) Then _dtDespatchDate = GetCurrentColumnValue("DebitDate")
            ' The stored rate is a percentage, so 15 becomes 0.15, and a total of 200 then gets 30
            ' of GST.
            Dim rate As Decimal = (DorleZa.BusinessObjects.GSTRate.GetGSTRate(_dtDespatchDate, mSysArgs) / 100)
            If gstMode = 0 Then
                dr("GST") = CDec(dr("Total")) * rate
            ElseIf gstMode = 1 Then
                If Not IsDBNull(dr("GSTApplicable")) AndAlso CBool(dr("GSTApplicable")) Then dr("GST") = CDec(dr("Total")) * rate
            ElseIf gstMode = 2 Then
                If Not IsDBNull(dr("SpecGSTApplicable")) AndAlso CBool(dr("SpecGSTApplicable")) Then dr("GST") = CDec(dr("Total")) * rate
            End If
            ' A null GST or Total makes this throw, and the error is shown instead of being added.
            _currentGST += CDec(dr("GST"))
            _currentTotal += CDec(dr("Total"))
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

End Class
