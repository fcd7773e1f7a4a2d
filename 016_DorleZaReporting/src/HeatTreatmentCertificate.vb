' Fills the heat treatment certificate's header just before it prints, using the system arguments
' and order id kept from the constructor. Fixed certificate text, the logo and the signature come
' from the application registry wrapper, and then the order supplies vessel, voyage, booking
' reference and container and seal numbers.
Imports DorleZa.BusinessObjects
Imports System.Drawing.Printing

Public Class HeatTreatmentCertificate

    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Private _orderId As Integer

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal orderId As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _orderId = orderId

    End Sub

    ''' <summary>
    ''' Runs for each print of the header, so every printing re-reads the settings and the order.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint
        SetDetailsFromAppSettings()
        SetOrderDetails()
    End Sub

    Private Sub SetDetailsFromAppSettings()
        ReportHelper.SetOrganisationDetails(_sysArgs, Me)
        Dim appReg As RegistryWrappers.AppRegistryWraper = Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appReg.CompanyLogo)
        ReportHelper.SetPictureBoxImage(Me, pbReportSignature.Name, appReg.ReportSignature)
        Me.txtDeclaration.Text = appReg.HeatTreatmentDeclaration
        Me.txtCertificationNo.Text = appReg.HeatTreatmentCertificateNumber
        Me.txtCoreTemp.Text = appReg.HeatTreatmentCoreTemperature
        Me.txtDuration.Text = appReg.HeatTreatmentDurationOfTreatment
        Me.txtMadeFrom.Text = appReg.HeatTreatmentPalletMaterial
        appReg = Nothing
    End Sub

    Private Sub SetOrderDetails()
        Dim ord As New Order(_sysArgs)
        ' The order fields are set only when the record opens successfully; otherwise they keep
        ' their designed contents.
        If ord.OpenRecord(_orderId).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Me.txtVessel.Text = String.Format("{0} {1}", ord.Vessel.VesselDescription, ord.Voyage)
            Me.txtBookingRef.Text = ord.BookingRefNo
            SetDispatchDetails(ord.Despatches)
        End If
        ord = Nothing
    End Sub
    Private Sub SetDispatchDetails(dispatches As List(Of Despatch))
        Try
            ' An empty list is sent into the catch on purpose, and a null list fails on Count and
            ' lands there too, so both fields end up blank.
            If (dispatches.Count = 0) Then Throw New Exception
            ' Both columns come from one date-sorted list, so line n of the containers and line n
            ' of the seals belong to the same despatch; three despatches give three lines in each
            ' box.
            dispatches = dispatches.OrderBy(Function(d) d.DespatchDate).ToList()
            txtContainerNo.Text = String.Join(vbCrLf, dispatches.Select(Function(d) d.ContainerNumber).ToArray)
            txtSealNo.Text = String.Join(vbCrLf, dispatches.Select(Function(d) d.SealNumber).ToArray)
        Catch ex As Exception
            ' No error message - field will remain blank
            txtContainerNo.Text = String.Empty
            txtSealNo.Text = String.Empty
        End Try
    End Sub

End Class
