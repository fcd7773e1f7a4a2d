Imports DevExpress.XtraReports.UI
Imports DorleZa.ApplicationLogic
Imports Torvovia.Interfaces
Imports System.Drawing.Printing

Public Class OrderShipmentSummary

#Region "Class Fields"
    Private _sysArgs As ISystemArguments
    Private Property orderId As Integer
#End Region
    Public Sub New(sysArgs As ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs

    End Sub
    Public Sub New(sysArgs As ISystemArguments, orderId As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.orderId = orderId
        _sysArgs = sysArgs
    End Sub

#Region "Page Header Event"
    ''' <summary>
    ''' This runs for every page header, so the organisation and marketer details are set again on
    ''' each page.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint
        SetOrganisationDetails()
        SetMarketerAddressDetails()
    End Sub

    Private Sub SetOrganisationDetails()
        ReportHelper.SetOrganisationDetails(_sysArgs, Me)

        'Assign the location of the logo image to the picture box on the report
        Dim regWrapper As RegistryWrappers.AppRegistryWraper
        regWrapper = BusinessObjects.Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, (pbCompanyLogo.Name), regWrapper.CompanyLogo)

        regWrapper = Nothing
    End Sub

    Private Sub SetMarketerAddressDetails()
        Dim addressArray() As String = Nothing
        If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("MarketerAddress"))) Then
            ' This splits on line breaks, and each piece goes by index to
            ' lblMarketerAddress0 to lblMarketerAddress3.
            addressArray = CStr(Me.GetCurrentColumnValue("MarketerAddress")).Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
        End If
        If addressArray IsNot Nothing Then
            For i = 0 To addressArray.Count - 1
                ReportHelper.SetLabelText(Me, String.Format("lblMarketerAddress{0}", i), addressArray(i))
            Next
        End If
    End Sub
#End Region

#Region "Report Footer Event"
    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        Dim sub_rep = New OrderShipmentSummarySubReport()
        With sub_rep
            ' The sub-report is bound straight to the same table, so DataMember is cleared.
            .DataSource = DirectCast(DataSource, System.Data.DataTable)
            .DataMember = ""
            .DataAdapter = Nothing
        End With
        XrSubSummary.ReportSource = sub_rep
    End Sub
#End Region


    Private Sub lblETD_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblETD.BeforePrint
        ' DataSource must be a DataTable by print time, because the designer's DataSet would fail
        ' this cast; the footer relies on the same rule.
        Dim dt As DataTable = CType(Me.DataSource, DataTable)
        Dim Date_dropped As Date
        Dim result = dt.AsEnumerable().Where(Function(d) Not d.IsNull("EstDepartureDate")).OrderByDescending(Function(d) d("EstDepartureDate")).ToList()

        ' Rows are sorted latest first, so Last gives the earliest estimated departure; for
        ' example, day 3 and day 10 print day 3.
        If result.Any() Then
            Date_dropped = result.Select(Function(s) CDate(s("EstDepartureDate"))).Last
            Me.lblETD.Text = Date_dropped.ToShortDateString
        Else
            Me.lblETD.Text = ""
        End If
    End Sub

End Class
