' Partial subreport class whose group header, before printing, looks up the pallets holding
' temperature recorders 1 and 2 for the despatch in the current row and writes their pallet
' numbers into two table cells. One filter object serves both lookups, with only the recorder
' number changed between them, so both reads share the same despatch and deletion conditions.
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic
Imports Torvovia.Core
Imports DevExpress.XtraReports.UI

Partial Public Class ContainerLoadoutSheetSubReport_old
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Filled at print time with the pallet number for temperature recorder 1; txtTemp2 takes
    ''' recorder 2.
    ''' </summary>
    Friend WithEvents txtTemp1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents txtTemp2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell108 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell109 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell111 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell112 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents ContainerLoadoutDataSource1 As ContainerLoadoutDataSource
    Friend WithEvents Vw_ContainerLoadoutSheetTableAdapter As DorleZa.Reporting.ContainerLoadoutDataSourceTableAdapters.vw_ContainerLoadoutSheetTableAdapter

#Region "Constructors"
    '____________________________________________________________'
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        ' System Center
        InitializeComponent()

        ' Code Centre
        ' place any initialisation code here

    End Sub

    ''' <summary>
    ''' Runs before each group header prints, so DespatchID is read from the row current at that
    ''' point.
    ''' </summary>
    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim TempRec1 As New DorleZa.BusinessObjects.TempRecorderPallet
        Dim TempRec2 As New DorleZa.BusinessObjects.TempRecorderPallet

        Dim FilterArgs As New DorleZa.BusinessObjects.TempRecorderPallet.FilterArguments

        ' The DeletedDate condition keeps only records whose deletion date lies later than the
        ' moment of printing.
        With FilterArgs
            ' not deleted.
            .DeletedDate(">") = Now
            ' from this despatch.
            .DespatchId("=") = CInt(Me.GetCurrentColumnValue("DespatchID"))
            ' just the first temp recorder.
            .DespatchTempRecorder("=") = 1
        End With

        ' Get the Temp Recorder 1
        TempRec1.OpenRecordByFilterArguments(FilterArgs)
        ' Set the one for Temp Recorder 2.
        FilterArgs.DespatchTempRecorder("=") = 2
        ' And open the second Temp Recorder.
        TempRec2.OpenRecordByFilterArguments(FilterArgs)

        txtTemp1.Text = TempRec1.Pallet.PalletNumber
        txtTemp2.Text = TempRec2.Pallet.PalletNumber

    End Sub


#End Region


End Class
