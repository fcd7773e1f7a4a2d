' Creates report criteria controls from their Guid and records which controls may have only one
' instance open. RequestCriteriaControl passes each request to the shared
' CreateCriteriaControlHandler callback, which must be set first; CreateCriteriaControl matches
' that callback's signature. The single-instance and multi-instance sets are shared state, and
' AllReportCriteriaAreSingleInstance decides which of the two is consulted. The class also holds a
' shared callback for the report email button.
Imports Torvovia.Core

Public Class ReportCriteriaManager


    Public Shared Property CreateCriteriaControlHandler() As CreateCriteriaControlCallback

    ''' <summary>
    ''' Throws NotImplementedException when no handler is set. It also throws when the handler
    ''' returns Nothing without setting e.Handled, so a handler that wants to decline must set
    ''' Handled to True.
    ''' </summary>
    Public Shared Function RequestCriteriaControl(ByVal reportCriteriaControlID As System.Guid) As Object

        Dim e As New ReportCriteriaManager.CreateCriteriaControlArgs(reportCriteriaControlID)

        If CreateCriteriaControlHandler Is Nothing Then
            Throw New NotImplementedException("Dev Message: The ReportCriteriaManager.CreateCriteriaControlHandler has not been set, this is usually done in ReportCriteriaManager.InitHandler in your UI namespace.")
        End If

        Dim ctrl As Object = CreateCriteriaControlHandler.Invoke(e)

        If ctrl Is Nothing And Not e.Handled Then
            Throw New NotImplementedException("Dev Message: Request for Report Criteria Control not handled, you should add a case statement in ReportCriteriaManager.CreateCriteriaControl in your UI namespace.")
        End If

        Return ctrl

    End Function


#Region "  Multi-Instance Control  "

    ''' <summary>
    ''' Ids of controls that may open more than once. This set is consulted only while
    ''' AllReportCriteriaAreSingleInstance is True.
    ''' </summary>
    Private Shared Property MultiInstanceReportCriteriaControlKeys() As HashSet(Of String) = New HashSet(Of String)

    ''' <summary>
    ''' Adding an id twice leaves one entry. The empty-id assert fires only in debug builds.
    ''' </summary>
    Public Shared Sub RegisterMultiInstanceReportCriteriaControl(ByVal reportCriteriaControlID As String)

        System.Diagnostics.Debug.Assert(Not String.IsNullOrEmpty(reportCriteriaControlID))

        If Not MultiInstanceReportCriteriaControlKeys.Contains(reportCriteriaControlID) Then
            MultiInstanceReportCriteriaControlKeys.Add(reportCriteriaControlID)
        End If

    End Sub

    ''' <summary>
    ''' Removing an id that is absent does nothing.
    ''' </summary>
    Public Shared Sub DeRegisterMultiInstanceReportCriteriaControl(ByVal reportCriteriaControlID As String)

        System.Diagnostics.Debug.Assert(Not String.IsNullOrEmpty(reportCriteriaControlID))

        If MultiInstanceReportCriteriaControlKeys.Contains(reportCriteriaControlID) Then
            MultiInstanceReportCriteriaControlKeys.Remove(reportCriteriaControlID)
        End If

    End Sub

#End Region

#Region "  Single-Instance Control  "

    ''' <summary>
    ''' Ids of controls that may open only once. This set is consulted only while
    ''' AllReportCriteriaAreSingleInstance is False.
    ''' </summary>
    Private Shared Property SingleInstanceReportCriteriaControlKeys() As HashSet(Of String) = New HashSet(Of String)

    Public Shared Sub RegisterSingleInstanceReportCriteriaControl(ByVal reportCriteriaControlID As String)

        System.Diagnostics.Debug.Assert(Not String.IsNullOrEmpty(reportCriteriaControlID))

        If Not SingleInstanceReportCriteriaControlKeys.Contains(reportCriteriaControlID) Then
            SingleInstanceReportCriteriaControlKeys.Add(reportCriteriaControlID)
        End If

    End Sub

    Public Shared Sub DeRegisterSingleInstanceReportCriteriaControl(ByVal reportCriteriaControlID As String)

        System.Diagnostics.Debug.Assert(Not String.IsNullOrEmpty(reportCriteriaControlID))

        If SingleInstanceReportCriteriaControlKeys.Contains(reportCriteriaControlID) Then
            SingleInstanceReportCriteriaControlKeys.Remove(reportCriteriaControlID)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Example: with the flag True, an id is single-instance unless it is in the multi set. With
    ''' the flag False, the same id is single-instance only if it is in the single set. Ids are
    ''' compared as exact strings, case included.
    ''' </summary>
    Public Shared Function IsReportCriteriaControlSingleInstance(ByVal reportCriteriaControlID As String) As Boolean

        If ReportCriteriaManager.AllReportCriteriaAreSingleInstance Then
            Return Not MultiInstanceReportCriteriaControlKeys.Contains(reportCriteriaControlID)

        Else
            Return SingleInstanceReportCriteriaControlKeys.Contains(reportCriteriaControlID)

        End If

    End Function

    ''' <summary>
    ''' Defaults to False, so out of the box only explicitly registered ids are single-instance.
    ''' </summary>
    Public Shared Property AllReportCriteriaAreSingleInstance() As Boolean = False

    Public Class CreateCriteriaControlArgs
        Inherits EventArgs

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal reportCriteriaControlID As Guid)
            Me.New()
            Me.ReportCriteriaControlID = reportCriteriaControlID
        End Sub
        Public Property ReportCriteriaControlID() As Guid

        Public Property Handled() As Boolean

    End Class
    Public Delegate Function CreateCriteriaControlCallback(ByVal e As CreateCriteriaControlArgs) As Object

    Public Shared Function CreateCriteriaControl(ByVal e As CreateCriteriaControlArgs) As IReportCriteriaControl

        ' Guid.ToString gives lower-case hex, so UCase is needed for it to match the upper-case
        ' constants. An unknown id falls through and returns Nothing.
        Select Case UCase(e.ReportCriteriaControlID.ToString)

            Case ErrorLogReportCriteria.REPORT_CRITERIA_CONTROL_GUID_STRING
                Return New ErrorLogReportCriteria
            Case "02253F45-0B48-4D4A-8DA5-B2D24EC7B41E"
                Return New AppLogReportCriteria
            Case "DE87C9A1-5EE5-4875-BFCB-574085C1BF7E"
                Return New ApplicationMetricsCriteria
        End Select

        Return Nothing
    End Function

    Public Shared Property ReportEmailButtonClickHandler() As ReportEmailButtonCallback
    Public Delegate Function ReportEmailButtonCallback(ByVal reportName As String, ByVal dataSource As Object) As Boolean


End Class
