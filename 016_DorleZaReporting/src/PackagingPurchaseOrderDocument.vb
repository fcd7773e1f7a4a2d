' A printable packaging purchase order report whose page header is filled at print time with
' organisation details, the company logo and a destination address taken from the first row of the
' bound DataTable. A table cell shows that row's ReceiptedDate. Both print handlers read the
' system arguments stored by the constructor.
Imports DevExpress.XtraReports.UI
Imports DorleZa.ApplicationLogic.PackagingMaterialLogic
Imports DorleZa.BusinessObjects.PackagingMaterial
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports DevExpress.DataAccess.Sql
Imports DorleZa.BusinessObjects

Public Class PackagingPurchaseOrderDocument
    Inherits XtraReport

    ''' <summary>
    ''' Set only in the constructor and needed by the header handler for the organisation details
    ''' and the registry logo.
    ''' </summary>
    Private Property _sysArgs As ISystemArguments
    Public Sub New(sysargs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysargs
    End Sub


    Private Sub PageHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint

        ReportHelper.SetOrganisationDetails(_sysArgs, Me)

        Dim appReg = BusinessObjects.Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appReg.CompanyLogo)
        Dim ds As DataTable = DataSource
        Dim orgAddress = New BusinessObjects.EntityAddress(_sysArgs)

        ' Only the first row is used; an empty table leaves the designed label text in place.
        If (ds.Rows.Count > 0) Then
            ' Trim drops the joining space when a part is blank, so "12" with an empty road gives
            ' "12".
            Me.lblDestinationLn2.Text = String.Format("{0} {1}", ds.Rows.Item(0).Item("StreetNumber"), ds.Rows.Item(0).Item("StreetRoad")).Trim()
            Me.lblDestinationLn3.Text = String.Format("{0} {1} {2}", ds.Rows.Item(0).Item("Suburb"), ds.Rows.Item(0).Item("CityTown"), ds.Rows.Item(0).Item("PostalCode")).Trim()
            Me.lblDestinationLn4.Text = ds.Rows.Item(0).Item("Country")
        End If
    End Sub

    Private Sub XrTableCell9_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles XrTableCell9.BeforePrint
        Dim ds As DataTable = DataSource
        If (ds.Rows.Count > 0) Then
            ' The date uses the current UI culture's short date pattern.
            XrTableCell9.Text = Format(ds.Rows.Item(0).Item("ReceiptedDate"), Globalization.CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern)
        End If

    End Sub

End Class
