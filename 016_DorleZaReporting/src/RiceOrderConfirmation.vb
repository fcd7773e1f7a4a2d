' A DevExpress report that fills its header with the organisation's contact details and logo from
' the application registry, and drops the estimated-weight column when the first data row flags a
' kg line. For each group it sets the bill-to address and hides the delivery note footer or the
' required-date row when they have no value. The system arguments given to the constructor are
' kept for the registry and entity lookups in these print handlers.
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers

Public Class RiceOrderConfirmation

    ''' <summary>
    ''' Set once in the constructor and used by every BeforePrint handler for registry and entity
    ''' access.
    ''' </summary>
    Dim _sysArgs As ISystemArguments

    Public Sub New(sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    Private Sub ReportHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint

        Dim reg As AppRegistryWraper = Registry.AppReg(_sysArgs)

        lblOrgEmail.Text = reg.OrganisationEmail
        lblOrgPhone.Text = reg.OrganisationPhone
        lblOrgAddress1.Text = reg.OrganisationAddressOne

        ' Address lines two and three are joined with ", " and blank lines are skipped, so "Unit
        ' 4" and "" give "Unit 4".
        Dim tmpList As New List(Of String)

        If Not String.IsNullOrWhiteSpace(reg.OrganisationAddressTwo) Then
            tmpList.Add(reg.OrganisationAddressTwo)
        End If
        If Not String.IsNullOrWhiteSpace(reg.OrganisationAddressThree) Then
            tmpList.Add(reg.OrganisationAddressThree)
        End If

        lblOrgAddress2.Text = String.Join(", ", tmpList)

        ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, reg.CompanyLogo)

        ' Only the first row's HasKgLine decides this. A value of 1 removes the matching cell from
        ' the head, detail and foot tables together so their columns stay aligned. An empty table
        ' keeps the column.
        If CType(Me.DataSource, DataTable).Rows.Count > 0 Then
            If NzInt(CType(Me.DataSource, DataTable).AsEnumerable().ElementAtOrDefault(0), "HasKgLine") = 1 Then
                XrTableHead.DeleteColumn(lblEstWeightTitle, False)
                XrTableDetail.DeleteColumn(lblEstWeight, False)
                XrTableFoot.DeleteColumn(lblEstWeightTotal, False)
            End If
        End If

        reg = Nothing

    End Sub

    Private Sub GroupFooter2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint
        ' The footer shows only when the current DeliveryNote has non-whitespace text.
        If String.IsNullOrWhiteSpace(Me.GetCurrentColumnValue("DeliveryNote")) Then
            Me.GroupFooter2.Visible = False
        Else
            Me.GroupFooter2.Visible = True
        End If
    End Sub

    Private Sub GroupHeader2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader2.BeforePrint

        Dim address As New EntityAddress(_sysArgs)
        Dim entity As New Entity(_sysArgs)

        ' The entity's invoice address is preferred. If the entity fails to open or has no invoice
        ' address, the row's own GardeLinAddress column is used.
        If entity.OpenRecord(Me.GetCurrentColumnValue("EntityId")).Result = IMethodResult.MethodResultStatus.OK Then
            address = entity.EntityAddresss.Where(Function(w) w.IsInvoiceAddress).FirstOrDefault()
        Else
            address = Nothing
        End If
        entity = Nothing

        If address Is Nothing Then
            lblBillToAddress.Text = Me.GetCurrentColumnValue("GardeLinAddress")
        Else
            lblBillToAddress.Text = address.GardeLinAddress
        End If

        ' OrElse short-circuits, so the Date cast runs only when the value is neither DBNull nor
        ' Nothing. The empty-date constant also hides the row.
        If IsDBNull(Me.GetCurrentColumnValue("RequiredDate")) OrElse (Me.GetCurrentColumnValue("RequiredDate") = Nothing) OrElse (CType(Me.GetCurrentColumnValue("RequiredDate"), Date) = Torvovia.Interfaces.Constants.EmptyDateValue) Then
            Me.XrTableRow3.Visible = False
        Else
            Me.XrTableRow3.Visible = True
        End If

    End Sub

End Class
