' Fills the header of a delivery docket report for one despatch and trims its layout for
' particular customers. Just before the report header prints, the handler fills in organisation,
' destination and source details. It then deletes rows of XrTable2 or changes captions according
' to application registry flags. The system arguments and despatch id come in through the
' constructors and are held in fields for the handler to read. The logo is taken from the order's
' marketer, the source facility or the registry's company logo, in that order of priority.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports DorleZa.ApplicationLogic
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers

Partial Public Class DeliveryDocketWelvafen
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Layout controls declared with WithEvents. The layout methods below find rows of XrTable2
    ''' through cells such as these.
    ''' </summary>
    Friend WithEvents XrPageInfo1 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableRow24 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell39 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell41 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    ''' <summary>
    ''' Its row is deleted from XrTable2 when the Garnevik Australia layout is applied.
    ''' </summary>
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable7 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow13 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTable11 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow29 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell47 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable13 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow34 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell67 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell64 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell68 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell65 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell69 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPalletSpaces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable6 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow22 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationAbnNumber As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTransportConNote As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell25 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable9 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow35 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow28 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell27 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrganisationEmail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    ''' <summary>
    ''' Its row is deleted from XrTable2 when the Garnevik Australia layout is applied.
    ''' </summary>
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow9 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' System arguments set by both constructors and passed to every Registry.AppReg call and to
    ''' the Despatch and ReportHelper calls.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Id of the despatch record that SetOrganisationDetails opens. It keeps its default of 0 when
    ''' the one-argument constructor is used.
    ''' </summary>
    Private Property despatchId As Integer

    ''' <summary>
    ''' Builds the report without a despatch id, so despatchId stays 0 and that value is what
    ''' OpenRecord later receives.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)

        InitializeComponent()
        _sysArgs = sysArgs

    End Sub

    ''' <summary>
    ''' The id given here selects the despatch record that is opened each time the report header
    ''' prints.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer)

        InitializeComponent()
        Me.despatchId = despatchId
        _sysArgs = sysArgs

    End Sub

    ''' <summary>
    ''' Organisation details are loaded first. The customer layout changes run after the address
    ''' details are set, and the Garnevik layout is applied before the Evrenex one.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint

        SetOrganisationDetails()
        SetDestinationAddressDetails()
        SetSourceAddressDetails()

        ' The two flags are checked independently, so when both are set the Garnevik changes and
        ' then the Evrenex changes both run on the same table.
        If Registry.AppReg(_sysArgs).UseGarnevikAustraliaDocuments = True Then
            SetGarnevikAusDoc()
        End If

        If Registry.AppReg(_sysArgs).UseEvrenexDocuments Then
            SetEvrenexDoc()
        End If

    End Sub

    ''' <summary>
    ''' Evrenex layout. Removes only the row holding lblChep.
    ''' </summary>
    Private Sub SetEvrenexDoc()
        XrTable2.DeleteRow(lblChep.Row)
    End Sub

    ''' <summary>
    ''' Garnevik Australia layout. Removes the rows holding lblChep, XrTableCell35 and
    ''' XrTableCell19, then relabels the date caption.
    ''' </summary>
    Private Sub SetGarnevikAusDoc()

        ' Each row is found through a cell it contains rather than by a fixed index, so a deletion
        ' follows that cell wherever it sits.
        XrTable2.DeleteRow(lblChep.Row)
        XrTable2.DeleteRow(XrTableCell35.Row)
        XrTable2.DeleteRow(XrTableCell19.Row)

        ' Only the Garnevik layout relabels this caption.
        XrTableCell21.Text = "Despatch Date:"

    End Sub


    Private Sub SetOrganisationDetails()

        ' A new Despatch object is built and opened from the stored despatchId on every header
        ' print.
        Dim despatch As New Despatch(_sysArgs)
        Dim marketer As Marketer = Nothing

        ' marketer is kept only when the record opened successfully and the order has a MarketerId
        ' above 0. Otherwise it stays Nothing, and Nothing is what SetMarketerDetails receives.
        If despatch.OpenRecord(despatchId).Result = IMethodResult.MethodResultStatus.SUCCESS AndAlso despatch.Order.MarketerId > 0 Then
            marketer = despatch.Order.Marketer
        End If

        ' Only one of these branches runs. For example, with UseMarketer on, MarketerId 5, an
        ' opted-in marketer and a Logo of Nothing, the picture box is cleared rather than falling
        ' back to the facility or company logo.
        If Registry.AppReg(_sysArgs).UseMarketer AndAlso despatch.Order.MarketerId > 0 AndAlso despatch.Order.Marketer.UseDetailsForDespatchDocuments Then
            If despatch.Order.Marketer.Logo IsNot Nothing Then
                ' The stored logo bytes are converted to an image and placed in the picture box,
                ' which is located by its control name.
                Dim logo = ReportHelper.ByteArrayToImage(despatch.Order.Marketer.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, logo)
            Else
                Registry.AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
            End If
        ElseIf despatch.SourceFacility.UseDetailsForDocs Then
            If despatch.SourceFacility.Logo IsNot Nothing Then
                Dim logo = ReportHelper.ByteArrayToImage(despatch.SourceFacility.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, logo)
            Else
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
            End If
        Else
            ' Default case: neither the marketer nor the source facility supplies document
            ' details, so the registry's company logo is used.
            Dim appReg As RegistryWrappers.AppRegistryWraper = Registry.AppReg(_sysArgs)
            ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appReg.CompanyLogo)
            appReg = Nothing
        End If

        ' Runs after whichever logo branch was taken, with the marketer decided by the
        ' open-and-MarketerId check above.
        ReportHelper.SetMarketerDetails(_sysArgs, Me, marketer)

    End Sub

End Class
