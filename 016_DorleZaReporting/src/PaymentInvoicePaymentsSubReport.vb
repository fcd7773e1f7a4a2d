' Builds a DevExpress sub-report that lists the payments of one payment pool and adapts its
' columns and groupings to the caller's options and to the pivot options saved on the pool.
' Callers set the write-only switches after construction, and each switch changes the layout at
' once. At print time the report loads the pool and strips groupings and columns for pivot options
' the pool lacks. It also decides whether the grade group bands stay and whether a ProductSize
' grouping is added. A custom rate summary totals quantity and amount row by row and divides them
' when the result is read.
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects

Public Class PaymentInvoicePaymentsSubReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Kept from the constructor for use when the pool is loaded in BeforePrint.
    ''' </summary>
    Private Property _sysArgs As Torvovia.Interfaces.ISystemArguments

    ''' <summary>
    ''' Read in RemoveGrouping and in BeforePrint, so it must be set before printing for the grade
    ''' bands to be handled as intended.
    ''' </summary>
    Public Property UseAlternativeInvoice As Boolean = False

    Private Property _paymentPoolId As Integer

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, paymentpoolId As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _paymentPoolId = paymentpoolId
    End Sub

    ''' <summary>
    ''' Switches the rate summary between three and two decimal places.
    ''' </summary>
    Public WriteOnly Property UseThreeDpRate() As Boolean
        Set(ByVal value As Boolean)
            If value Then
                lblRate.Summary.FormatString = "{0:n3}"
            Else
                lblRate.Summary.FormatString = "{0:n2}"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only False acts: it removes the header and detail weight cells together so the two tables
    ''' stay aligned. Setting True afterwards does not put them back.
    ''' </summary>
    Public WriteOnly Property ShowWeights() As Boolean
        Set(ByVal value As Boolean)
            If Not value Then
                tblHeader.Rows(0).Cells.Remove(lblHeaderWeight)
                tblDetail.Rows(0).Cells.Remove(lblWeight)
            End If
        End Set
    End Property

    ''' <summary>
    ''' False removes the ProductDescription group field and the product column in header and
    ''' detail.
    ''' </summary>
    Public WriteOnly Property InvoiceByProduct() As Boolean
        Set(ByVal value As Boolean)
            If Not value Then
                RemoveGrouping("ProductDescription")
                tblHeader.Rows(0).Cells.Remove(lblHeaderProduct)
                tblDetail.Rows(0).Cells.Remove(lblProduct)
            End If
        End Set
    End Property

    Public WriteOnly Property ShowPaymentMethodBreakdown() As Boolean
        Set(ByVal value As Boolean)
            If Not value Then
                ghPaymentMethod.Visible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read when each payment-method group header prints.
    ''' </summary>
    Public Property RoundQuantity() As Boolean = False

    ''' <summary>
    ''' Records which grouping names have been handled, so the column cells for a name are removed
    ''' at most once across repeated calls.
    ''' </summary>
    Private Property _removedGroups As New List(Of String)

    ''' <summary>
    ''' Removes the first ghDetail group field with this name, then on the first call for a name
    ''' removes the matching column. Names are the enum name plus "Description", so Grade gives
    ''' "GradeDescription"; Size is the bare enum name. Names that match no case, such as
    ''' "ProductSize", are only recorded.
    ''' </summary>
    Private Sub RemoveGrouping(groupField As String)
        Dim _removeGroupField As DevExpress.XtraReports.UI.GroupField = Nothing
        For Each gf As DevExpress.XtraReports.UI.GroupField In Me.ghDetail.GroupFields
            If gf.FieldName = groupField Then
                _removeGroupField = gf
                Exit For
            End If
        Next
        If Not _removeGroupField Is Nothing Then
            Me.ghDetail.GroupFields.Remove(_removeGroupField)
        End If

        If Not _removedGroups.Contains(groupField) Then
            Select Case groupField
                Case $"{BusinessObjects.PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.Variety.ToString}Description"
                    tblHeader.Rows(0).Cells.Remove(lblHeaderVariety)
                    tblDetail.Rows(0).Cells.Remove(lblVariety)
                Case $"{BusinessObjects.PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.Grade.ToString}Description"
                    tblHeader.Rows(0).Cells.Remove(lblHeaderGrade)
                    tblDetail.Rows(0).Cells.Remove(lblGrade)
                    ' Without the alternative invoice, BeforePrint removes these bands itself.
                    If UseAlternativeInvoice Then
                        Me.Controls.Remove(ghGradeGroup)
                        Me.Controls.Remove(gfGradeGroup)
                    End If

                Case $"{BusinessObjects.PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.HandlingUnit.ToString}Description"
                    tblHeader.Rows(0).Cells.Remove(lblHeaderHandlingUnit)
                    tblDetail.Rows(0).Cells.Remove(lblHandlingUnit)

                Case BusinessObjects.PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.Size.ToString
                    tblHeader.Rows(0).Cells.Remove(lblHeaderSize)
                    tblDetail.Rows(0).Cells.Remove(lblSize)

                Case $"{BusinessObjects.PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.ProductGroup.ToString}Description"
                    tblHeader.Rows(0).Cells.Remove(lblHeaderProductGroup)
                    tblDetail.Rows(0).Cells.Remove(lblProductGroup)
            End Select

            _removedGroups.Add(groupField)
        End If

    End Sub
    ''' <summary>
    ''' Running sums for the weighted rate. The summary reset event clears them at the start of each
    ''' range.
    ''' </summary>
    Private totalUnits As Decimal
    Private total As Decimal

    ''' <summary>
    ''' The rate is total divided by units, so 250 over 100 units gives 2.5. A zero quantity throws,
    ''' and the result becomes Nothing. Setting Handled makes the report use this value instead of
    ''' its built-in calculation.
    ''' </summary>
    Private Sub lblRate_SummaryGetResult(sender As Object, e As SummaryGetResultEventArgs) Handles lblRate.SummaryGetResult
        Try

            e.Result = Decimal.Divide(total, totalUnits)
        Catch ex As Exception
            e.Result = Nothing
        End Try
        e.Handled = True
    End Sub

    Private Sub lblRate_SummaryReset(sender As Object, e As EventArgs) Handles lblRate.SummaryReset
        totalUnits = 0
        total = 0
    End Sub

    Private Sub lblRate_SummaryRowChanged(sender As Object, e As EventArgs) Handles lblRate.SummaryRowChanged
        ' Values are converted to Double and then widened back into the Decimal fields.
        totalUnits += Convert.ToDouble(GetCurrentColumnValue("Quantity"))
        total += Convert.ToDouble(GetCurrentColumnValue("Total"))
    End Sub

    ''' <summary>
    ''' Sets the quantity heading from the payment method: "Unit" becomes "Units", "Kg" becomes
    ''' "Kgs", "Count" stays as it is, and anything else shows "Quantity". Whole-number formats are
    ''' applied only for Unit and Kg.
    ''' </summary>
    Private Sub GroupHeader1_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim PaymentMethodDescription As String = GetCurrentColumnValue("PaymentMethodDescription")
        Select Case PaymentMethodDescription
            Case "Unit", "Kg"
                Me.lblQuantityHeader.Text = PaymentMethodDescription & "s"

                If RoundQuantity Then
                    Me.cellQuantity.TextFormatString = "{0:n0}"
                    Me.cellTotalGroupQuantity.TextFormatString = "{0:n0}"
                    Me.lblQuantityTotal.TextFormatString = "{0:n0}"
                End If

            Case "Count"
                Me.lblQuantityHeader.Text = PaymentMethodDescription
            Case Else
                Me.lblQuantityHeader.Text = "Quantity"
        End Select
    End Sub

    Private Sub PaymentInvoicePaymentsSubReport_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint

        ' The pool is loaded on every print, and a failed load stops the report with the load's
        ' error message.
        Dim _pp As New PaymentPool(_sysArgs)
        Dim mr = _pp.OpenRecord(_paymentPoolId)
        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New Exception(mr.ErrorMessage)
        End If
        ' populate list of grouping fields
        Dim expectedPaymentPoolGroupings As List(Of String) = {PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.Variety.ToString, PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.Grade.ToString, PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.HandlingUnit.ToString, PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.Size.ToString, PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.ProductGroup.ToString}.ToList
        ' Spaces are stripped because the descriptions are compared with enum names, which cannot
        ' contain spaces.
        Dim savedPaymentPoolGroupings As List(Of String) = _pp.PaymentPoolToPaymentPoolPivotOptions.Select(Function(s) s.PaymentPoolPivotOption.PaymentPoolPivotOptionDescription.Replace(" ", "")).ToList
        For Each grouping In expectedPaymentPoolGroupings
            If Not savedPaymentPoolGroupings.Contains(grouping) Then
                ' Size is passed as is, and every other option gets the Description suffix,
                ' matching the cases in RemoveGrouping.
                Select Case grouping
                    Case BusinessObjects.PaymentPoolPivotOption.PaymentPoolPivotOptionIndex.Size.ToString
                        RemoveGrouping(grouping)
                    Case Else
                        RemoveGrouping($"{grouping}Description")
                End Select

            End If
        Next

        If Not UseAlternativeInvoice Then
            Me.Controls.Remove(ghGradeGroup)
            Me.Controls.Remove(gfGradeGroup)
        Else
            ' When the registry format ID is not in this set, the ProductSize field is removed and
            ' appended again, which makes it the last ascending sort level of the detail group.
            Dim omitProductSizeInvoiceFormatIDs As New HashSet(Of Integer)({6, 5, 2})
            If Not omitProductSizeInvoiceFormatIDs.Contains(BusinessObjects.Registry.AppReg(_sysArgs).PaymentInvoiceFormatId) Then
                RemoveGrouping("ProductSize")
                Me.ghDetail.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("ProductSize", DevExpress.XtraReports.UI.XRColumnSortOrder.Ascending))
            End If
        End If
    End Sub

End Class
