' Fills a DevExpress declaration-of-conformity report with organisation details, vessel, shipper,
' marketer and import-permit data. Organisation details and the default facility's description are
' loaded once at construction through a lazily fetched registry wrapper. BeforePrint handlers then
' set dates, gather additional declarations from the bound DataTable, highlight import permits and
' hide identifier fields as each band renders. Callers use the Set methods to place their values
' before the report prints.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Printing

Public Class DeclarationOfConformityVeldeRix
    Implements IDeclarationOfConformity

    Private _appReg As RegistryWrappers.AppRegistryWraper
    Public showIdentifier As Object = False
    Sub New(sysargs As ISystemArguments, szReportTitle As String)
        ' The base constructor runs first and organisation info is loaded after
        ' InitializeComponent, so the designer controls it writes to already exist.
        MyBase.New(sysargs, szReportTitle)
        InitializeComponent()
        LoadOrganisationInfo()
    End Sub

    Private ReadOnly Property AppReg() As RegistryWrappers.AppRegistryWraper
        Get
            ' The wrapper is fetched with mSysArgs on first access, and every later access returns
            ' that same instance.
            If _appReg Is Nothing Then
                _appReg = Registry.AppReg(mSysArgs)
            End If
            Return _appReg
        End Get

    End Property

    Private Sub LoadOrganisationInfo()

        With AppReg
            Me.lblAddress1.Text = .OrganisationAddressOne
            Me.lblAddress2.Text = .OrganisationAddressTwo
            Me.lblAddress3.Text = .OrganisationAddressThree
            Me.lblContactEmail.Text = .OrganisationEmail
            Me.lblContactPhone.Text = .OrganisationPhone
            Me.lblCompanyName.Text = .OrganisationName
            ' If the registry gives empty text here, PageFooter_BeforePrint removes this cell's
            ' row.
            Me.xrtcAdditionalDOCSettings.Text = .DocAdditionalDeclaration
        End With

        Dim packhouseFacility As New Facility(mSysArgs)
        ' The facility opened is the current user's default facility, and only its description is
        ' kept.
        packhouseFacility.OpenRecord(Registry.UserReg(mSysArgs).UserDefaultFacilityId)
        Me.Packhouse = packhouseFacility.FacilityDescription

    End Sub

    Private Sub PageFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageFooter.BeforePrint
        Me.lblPrintedDate.Text = Now.ToShortDateString
        lblDateIssued.Text = Now.ToShortDateString
        ' Each row's non-empty AdditionalDeclaration is added once, in first-seen order. For
        ' example, rows "A", "", "A", "B" give "A" and "B" on separate lines. The list is a field,
        ' so values from earlier footer prints stay in it, and Contains stops them repeating.
        For Each row As DataRow In CType(DataSource, DataTable).Rows
            Dim declaration = Convert.ToString(row("AdditionalDeclaration"))
            If Not String.IsNullOrEmpty(declaration) AndAlso Not _additionalDeclarations.Contains(declaration) Then
                _additionalDeclarations.Add(declaration)
            End If
        Next

        Me.xrtcAdditionaDeclarations1.Text = String.Join(Environment.NewLine, _additionalDeclarations.ToArray())

        ' Empty rows are removed from XrTable2 so they take no space. XrLabel10 is hidden only
        ' when both texts are empty.
        If String.IsNullOrEmpty(Me.xrtcAdditionalDOCSettings.Text) Then
            XrTable2.Rows.Remove(Me.xrtcAdditionalDOCSettings.Row)
        End If

        If String.IsNullOrEmpty(Me.xrtcAdditionaDeclarations1.Text) Then
            XrTable2.Rows.Remove(Me.xrtcAdditionaDeclarations1.Row)
        End If

        If String.IsNullOrEmpty(Me.xrtcAdditionalDOCSettings.Text) AndAlso String.IsNullOrEmpty(Me.xrtcAdditionaDeclarations1.Text) Then
            XrLabel10.Visible = False
        End If
    End Sub

    Private _additionalDeclarations As New List(Of String)
    Public Sub SetVessel(vessel As String)
        Me.lblVessel.Text = vessel
    End Sub

    Public Sub SetShippingCompany(shipper As String)
        Me.lblShippingCompany.Text = shipper
    End Sub

    Private _Packhouse As String
    Private Property Packhouse() As String
        Get
            Return _Packhouse
        End Get
        Set(value As String)
            _Packhouse = value
        End Set
    End Property

    Private _ImportPermit As String
    Private Property ImportPermit() As String
        Get
            Return _ImportPermit
        End Get
        Set(value As String)
            _ImportPermit = value
        End Set
    End Property


    Public Sub SetImportPermit(importPermitNumber As String)
        ' Only the exact, case-sensitive text "N/A" is stored as empty. Any other value is stored
        ' unchanged.
        If importPermitNumber.Equals("N/A") Then
            Me.ImportPermit = String.Empty

        Else
            Me.ImportPermit = importPermitNumber

        End If
    End Sub

    Public Sub SetMarketer(marketer As String)
        Me.lblMarketer.Text = marketer
    End Sub

    Public Sub LoadDocArgs(args As DOCArgs) Implements IDeclarationOfConformity.LoadDocArgs

    End Sub

    Private Sub Detail_BeforePrint(sender As Object, e As PrintEventArgs) Handles Detail.BeforePrint

        For Each row As DataRow In CType(DataSource, DataTable).Rows
            Dim szImportPermitNo = row("ImportPermitNumber")
            If String.IsNullOrEmpty(szImportPermitNo) Then

            End If
        Next

    End Sub

    Private Sub lblImportPermitNo_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblImportPermitNo.BeforePrint
        ' The style is reset for each row first, so a highlight from an earlier row does not carry
        ' over.
        lblImportPermitNo.StyleName = String.Empty
        If Not IsDBNull(GetCurrentColumnValue("ImportPermitNumber")) Then

            Dim dtExpiryDate = CDate(GetCurrentColumnValue("ExpiryDate"))
            Dim dtDespatchDate = CDate(GetCurrentColumnValue("DespatchDate"))
            Dim szIMPNumber = CStr(GetCurrentColumnValue("ImportPermitNumber"))
            ' The permit is highlighted when it has expired before despatch and its number is not
            ' empty. For example, expiry on day 10 with despatch on day 12 applies "MyStyle".
            If dtExpiryDate < dtDespatchDate AndAlso szIMPNumber.Length > 0 Then
                lblImportPermitNo.StyleName = "MyStyle"
            End If
        End If
    End Sub

    Private Sub lblIdentifier_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblIdentifier.BeforePrint
        ' showIdentifier starts as False, so both identifier labels stay hidden unless the caller
        ' sets it.
        If Not showIdentifier Then
            lblIdentifier.Visible = False
        End If
    End Sub

    Private Sub lblIdentifierText_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblIdentifierText.BeforePrint
        If Not showIdentifier Then
            lblIdentifierText.Visible = False
            Return
        End If
        ' The identifier text is read from the registry again on each print instead of through the
        ' cached wrapper.
        lblIdentifierText.Text = Registry.AppReg(mSysArgs).VeldeRixExportIdentifier
    End Sub

    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint
        With AppReg
            ' The logo is replaced only when the registry supplies one; otherwise the image set in
            ' the designer stays.
            If .DocReportLogo IsNot Nothing Then
                XrPictureBoxLogo.Image = .DocReportLogo
            End If
        End With
    End Sub

    Private Sub XrLabel4_BeforePrint(sender As Object, e As PrintEventArgs) Handles XrLabel4.BeforePrint
        Try
            ' Every "/01" in the text is removed, so "AB/01" prints as "AB". Any exception is
            ' swallowed and the label prints unchanged.
            XrLabel4.Text = XrLabel4.Text.Replace("/01", "")
        Catch ex As Exception

        End Try
    End Sub

  
End Class
