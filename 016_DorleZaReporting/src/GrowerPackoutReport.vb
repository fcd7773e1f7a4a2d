' Fills in the header of each packrun group in the grower packout report. The constructor creates
' one shared address object and one shared packrun object, and every group header reuses them.
' When a header prints, it takes the current row's address and packrun IDs and sets the address
' label. It then binds the inwards and packed-product subreports to datasets fetched for that
' packrun, shows or hides the overpack field, and totals the tipped weight.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports System.ComponentModel
Imports System.Drawing.Printing

Partial Public Class GrowerPackoutReport
#Region "Variables"
    Private mSysArgs As ISystemArguments
    Private mEntityAddress As EntityAddress
    Private mPackrunID As Integer
    Private mPackrun As Packrun
    Private ReadOnly Property mDataSource As DataTable
        Get
            Return DataSource
        End Get
    End Property
#End Region

#Region "Events"

    ''' <summary>
    ''' sysArgs must be stored first, because the helper objects built after InitializeComponent
    ''' depend on it.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal szReportTitle As String)
        mSysArgs = sysArgs
        InitializeComponent()
        mEntityAddress = New EntityAddress(mSysArgs)
        mPackrun = New Packrun(mSysArgs)
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim dsInwards As New DataTable
        Dim nEntityAddressID As Integer
        ' A null address ID clears the label.
        If Not IsDBNull(GetCurrentColumnValue("EntityAddressID")) Then
            nEntityAddressID = CInt(GetCurrentColumnValue("EntityAddressID"))
            lblEntityAddress.Text = FormattedAddress(nEntityAddressID)
        Else
            lblEntityAddress.Text = String.Empty
        End If

        mPackrunID = CInt(GetCurrentColumnValue("PackrunId"))
        Dim packoutInwardsSub As New PackoutInwardsSub
        dsInwards = mPackrun.GetPackoutInwardsDs(mPackrunID)

        packoutInwardsSub.DataSource = dsInwards
        xrsbInwards.ReportSource = packoutInwardsSub

        Dim packoutPackedProductSub As New PackoutPackedProductSub
        packoutPackedProductSub.DataSource = mPackrun.GetPackoutPackedProductDs(mPackrunID)
        xrsbPackedProduct.ReportSource = packoutPackedProductSub

        ' A separate Packrun is opened for the overpack check. If OpenRecord fails, txtOverpack
        ' keeps the visibility it had for the previous group.
        Dim pr As New Packrun(mSysArgs)

        If pr.OpenRecord(CInt(GetCurrentColumnValue("PackrunId"))).Result = IMethodResult.MethodResultStatus.Success Then
            If pr.Planting.Produce.OverpackApplies Then
                txtOverpack.Visible = True
            Else
                txtOverpack.Visible = False
            End If

        End If

        ' With no inwards rows, lblTotalIn keeps its earlier text. Otherwise it shows the summed
        ' tipped weight rounded to two places, so 12.3456 displays as 12.35.
        If dsInwards.Rows.Count > 0 Then
            lblTotalIn.Text = CStr(Math.Round(dsInwards.AsEnumerable().Sum(Function(row) row.NzDec("TippedWeight")), 2))
        End If


    End Sub

    ''' <summary>
    ''' Returns an empty string when the address record cannot be opened, which blanks the label.
    ''' </summary>
    Private Function FormattedAddress(nEntityAddressId As Integer) As String
        If mEntityAddress.OpenRecord(nEntityAddressId).Result <> IMethodResult.MethodResultStatus.Success Then
            Return String.Empty
        End If
        Return mEntityAddress.UniqueDescription
    End Function

#End Region
End Class
