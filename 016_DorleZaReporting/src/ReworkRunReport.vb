' Fills a report header with the organisation name and the facility address of the current row's
' entity. Before each group prints, it builds two sub-reports, binding them to the two DataTable
' properties. Callers should set those properties before printing, because the sub-reports read
' them only when the group prints. The instructions rich-text control and pbInstructions are
' hidden when the RTF holds no visible text.
Imports DevExpress.XtraRichEdit
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class ReworkRunReport

    Private _sysArgs As ISystemArguments

    Public Property ProposedInventoryDataSource As DataTable = Nothing
    Public Property AllocatedInventoryDataSource As DataTable = Nothing

    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs

        NewCommon()

    End Sub


    ''' <summary>
    ''' In this constructor _sysArgs stays Nothing, and it is still passed to the sub-reports and to
    ''' the registry lookup.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        NewCommon()
    End Sub
    ''' <summary>
    ''' Both constructors call this, so the report starts with no adapter and no member name.
    ''' </summary>
    Private Sub NewCommon()
        Me.DataAdapter = Nothing
        Me.DataMember = String.Empty

    End Sub

    Private Sub InitAllocatedSubReport()
        Dim subrpt = New ReworkRunAllocatedInventorySubReport(_sysArgs)
        subrpt.DataSource = AllocatedInventoryDataSource
        subrpt.DataMember = String.Empty
        subrpt.DataAdapter = Nothing
        srReworkRunAllocatedInventory.ReportSource = subrpt

    End Sub
    Private Sub InitProposedSubReport()
        Dim subrpt = New ReworkRunProposedInventorySubReport(_sysArgs)
        subrpt.DataSource = ProposedInventoryDataSource
        subrpt.DataMember = String.Empty
        subrpt.DataAdapter = Nothing
        srReworkRunProposedInventory.ReportSource = subrpt

    End Sub

    ''' <summary>
    ''' Both sub-reports are rebuilt for every group, so each new instance takes the property values
    ''' current at that moment.
    ''' </summary>
    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        Call InitAllocatedSubReport()
        Call InitProposedSubReport()

    End Sub
    Private Sub ReportHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        lblOrgName.Text = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).OrganisationName


        '--------------------------------------------------
        'Output FreshPack Facility address section
        '--------------------------------------------------

        Dim idxEntity As Integer = If(IsDBNull(GetCurrentColumnValue("EntityId")), -1, CInt(GetCurrentColumnValue("EntityId")))
        ' A DBNull EntityId becomes -1 and, like 0, skips the lookup, which leaves the address
        ' labels as designed.
        If idxEntity > 0 Then
            Dim pickOrder As New Entity(_sysArgs)
            If pickOrder.OpenRecord(idxEntity).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                If pickOrder.EntityAddresss.Count > 0 Then
                    ' Only the first address is shown, and an entity with no addresses leaves the
                    ' labels untouched.
                    Dim OrgAddress = pickOrder.EntityAddresss(0)
                    lblFacAddress1.Text = pickOrder.EntityName
                    lblFacAddress2.Text = OrgAddress.StreetNumber + " " + OrgAddress.StreetRoad
                    lblFacAddress3.Text = OrgAddress.Suburb
                    lblFacAddress4.Text = OrgAddress.CityTown + " " + OrgAddress.PostalCode
                End If

            End If
        End If

    End Sub
    Private Sub xrRTInstructions_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles xrRTInstructions.BeforePrint

        ' Create an instance of the RichEditControl component.
        Using editor = New RichEditControl()
        ' Load the RTF content into the instance.
        editor.RtfText = xrRTInstructions.Rtf

        ' Loading the RTF into an editor gives its plain text, so content that is only formatting
        ' counts as blank.
        Dim text As String = editor.Document.Text
        If (String.IsNullOrWhiteSpace(text)) Then
            pbInstructions.Visible = False
            e.Cancel = True
        End If
        End Using

    End Sub
End Class
