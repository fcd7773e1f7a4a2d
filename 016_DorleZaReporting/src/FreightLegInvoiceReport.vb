' Builds a portrait invoice report whose header shows the company logo and organisation name read
' from the registry wrapper. Within each group, the reference, destination, date and number cells
' print black on the first row and white afterwards, tracked by _count.
Imports System.Drawing
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Reporting

Public Class FreightLegInvoiceReport
    Inherits BaseReportPortrait

    Private _companyLogo As Image
    Private _organisationName As String
    ''' <summary>
    ''' Counts tcReference prints since the last GroupHeader1; zero marks the group's first row.
    ''' </summary>
    Private _count As Integer = 0

    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)

        MyBase.New(sysargs, szReportTitle)
        InitializeComponent()

        ' Values are captured here before setOrganiationDetails pushes them into the named header
        ' controls.
        With AppReg(sysargs)
            _companyLogo = .CompanyLogo
            _organisationName = .OrganisationName
        End With
        setOrganiationDetails()

    End Sub

    Private Sub setOrganiationDetails()

        ReportHelper.SetOrganisationDetails(mSysArgs, Me)
        ReportHelper.SetPictureBoxImage(Me, XrPictureBoxLogo.Name, _companyLogo)
        ReportHelper.SetLabelText(Me, lblOrgNameTitle.Name, _organisationName)

    End Sub


    ''' <summary>
    ''' With _count 0, just after GroupHeader1 resets it, the cells print black. Once tcReference's
    ''' AfterPrint raises it to 1, later rows in that group print white.
    ''' </summary>
    Private Sub XrTableCell1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles tcReference.BeforePrint, tcDestination.BeforePrint, tcLegDate.BeforePrint, tcLegNumber.BeforePrint
        Dim cell As XRTableCell
        cell = CType(sender, XRTableCell)
        If _count = 0 Then
            cell.ForeColor = Color.Black
        Else
            cell.ForeColor = Color.White
        End If
    End Sub

    Private Sub GroupHeader1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        _count = 0
    End Sub

    Private Sub tcReference_AfterPrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles tcReference.AfterPrint
        _count += 1
    End Sub

End Class
