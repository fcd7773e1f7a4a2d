' Prints one assessment from a DataSet handed in as the report's DataSource. The constructor only
' records the system arguments and the assessment id, and all data work happens when the report
' header is about to print. At that point the logo comes from the application registry, and the
' title and result come from the first matching assessment row. Rows of the attribute, finding and
' image tables whose AssessmentId matches are copied into standalone tables that feed three
' subreports. The DataSource must be a DataSet holding all four named tables before printing
' starts.
Imports System.Data
Imports DorleZa.BusinessObjects
Imports System.Drawing.Printing
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces

Public Class FreshQualityAssesmentReport

#Region "Constants"
    ''' <summary>
    ''' Table names looked up in the DataSet; each table needs an AssessmentId column, because every
    ''' section filters on it.
    ''' </summary>
    Private Const ASSESSEMENT_TABLE_NAME As String = "Assessments"
    Private Const ATTRIBUTE_TABLE_NAME As String = "Attributes"
    Private Const FINDING_TABLE_NAME As String = "Findings"
    Private Const IMAGE_TABLE_NAME As String = "Images"

#End Region

#Region "Private Variables"

    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    Private _assessmentDs As DataSet = New DataSet()
    ''' <summary>
    ''' Key that selects which rows of each table belong on this report.
    ''' </summary>
    Private _assessmentId As Integer

#End Region

#Region "Constructor"

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal assessmentId As Integer)

        InitializeComponent()
        _sysArgs = sysArgs
        _assessmentId = assessmentId

    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Runs just before the header renders, so the DataSource the caller assigned is available
    ''' here, whereas the constructor only has the id.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles ReportHeader.BeforePrint

        'Load the dataset
        _assessmentDs = Me.DataSource

        ' The logo comes from the registry built for the current system arguments; the local
        ' reference is dropped once the image is set.
        Dim oReg = Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, xrLogo.Name, oReg.CompanyLogo)
        oReg = Nothing

        ' Each section counts matching rows first because CopyToDataTable throws when the filtered
        ' sequence is empty; with no match, the labels keep their designer text and the subreport
        ' stays unbound.
        If _assessmentDs.Tables(ASSESSEMENT_TABLE_NAME).AsEnumerable().Where(Function(w)
                                                                                 Return w.Item("AssessmentId") = _assessmentId
                                                                             End Function).Count() > 0 Then
            Dim AssessmentTable As DataTable = _assessmentDs.Tables(ASSESSEMENT_TABLE_NAME).AsEnumerable().Where(Function(w)
                                                                                                                     Return w.Item("AssessmentId") = _assessmentId
                                                                                                                 End Function).CopyToDataTable()

            ' If several assessment rows share the id, only the first one supplies the title and
            ' result.
            xrlblTitle.Text = AssessmentTable.Rows(0).Item("AssessmentTypeDescription")
            lblAssessmentResult.Text = AssessmentTable.Rows(0).Item("ResultSetItem")
        End If

        If _assessmentDs.Tables(ATTRIBUTE_TABLE_NAME).AsEnumerable().Where(Function(w)
                                                                               Return w.Item("AssessmentId") = _assessmentId
                                                                           End Function).Count() > 0 Then
            ' A new subreport instance is bound to a copy holding only this assessment's attribute
            ' rows.
            Dim oSub As New DorleZa.Reporting.AttributeSubReport
            oSub.DataSource = _assessmentDs.Tables(ATTRIBUTE_TABLE_NAME).AsEnumerable().Where(Function(w)
                                                                                                  Return w.Item("AssessmentId") = _assessmentId
                                                                                              End Function).CopyToDataTable()
            ' Clearing the adapter and data member makes the subreport bind to the copied table
            ' itself rather than to a member of a larger source.
            oSub.DataAdapter = Nothing
            oSub.DataMember = String.Empty

            XrSubAttributes.ReportSource = oSub

        End If

        If _assessmentDs.Tables(FINDING_TABLE_NAME).AsEnumerable().Where(Function(w)
                                                                             Return w.Item("AssessmentId") = _assessmentId
                                                                         End Function).Count() > 0 Then
            ' Findings go through the same filter, copy and bind steps as attributes, feeding the
            ' findings subreport.
            Dim oSub As New DorleZa.Reporting.FindingTypeGroupSubReport
            oSub.DataSource = _assessmentDs.Tables(FINDING_TABLE_NAME).AsEnumerable().Where(Function(w)
                                                                                                Return w.Item("AssessmentId") = _assessmentId
                                                                                            End Function).CopyToDataTable()
            oSub.DataAdapter = Nothing
            oSub.DataMember = String.Empty

            XrSubFindings.ReportSource = oSub

        End If

        If _assessmentDs.Tables(IMAGE_TABLE_NAME).AsEnumerable().Where(Function(w)
                                                                           Return w.Item("AssessmentId") = _assessmentId
                                                                       End Function).Count() > 0 Then
            ' Images repeat the same pattern for the images subreport.
            Dim oSub As New DorleZa.Reporting.ImagesSubReport
            oSub.DataSource = _assessmentDs.Tables(IMAGE_TABLE_NAME).AsEnumerable().Where(Function(w)
                                                                                              Return w.Item("AssessmentId") = _assessmentId
                                                                                          End Function).CopyToDataTable()
            oSub.DataAdapter = Nothing
            oSub.DataMember = String.Empty

            XrSubImages.ReportSource = oSub

        End If


    End Sub

#End Region

End Class
