Imports System.ComponentModel
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting.BarCode
Imports DorleZa.Interfaces

Public Class PDLLabel

    Private mszDateType As String = ""
#Region "Properties"

    Public ReadOnly Property LabelDS() As DataTable
        Get
            Try
                ' A DataSource that is not a DataTable yields Nothing, so no date prints.
                Return DirectCast(DataSource, DataTable)
            Catch
                Return Nothing
            End Try

        End Get
    End Property

#End Region

#Region "Constructor"
    ''' <remarks>
    ''' 
    ''' Note labels are printer to the physical size i.e. 40cm 
    ''' where as our Screen and Gove level reports are designed to the 8.5 X 11- may work bettert printing direct to actual size
    ''' 
    ''' </remarks>
    Public Sub New(ByVal objLabelType As DorleZaConstants.LabelTypeFormatIndex)

        InitializeComponent()
        ' Other label types leave the prefix empty.
        Select Case objLabelType
            Case DorleZaConstants.LabelTypeFormatIndex.Packed
                mszDateType = "Packed on "
            Case DorleZaConstants.LabelTypeFormatIndex.BestBefore
                mszDateType = "Best before "

        End Select

    End Sub

#End Region

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Detail.BeforePrint
        Dim szDate As String = ""
        ' Only row 0's Date is read, so all labels in a run share one date. No table, no rows or a
        ' null date print the prefix alone.
        If Not LabelDS Is Nothing AndAlso LabelDS.Rows.Count > 0 AndAlso (Not LabelDS.Rows(0)("Date") Is Nothing And Not IsDBNull(LabelDS.Rows(0)("Date"))) Then
            szDate = String.Format("{0:dd/MM/yy}", LabelDS.Rows(0)("Date"))

        End If
        lblDateType.Text = mszDateType & szDate
    End Sub
End Class
