' Stores and restores the report designer's dock panel layout for each user, as text in one
' app-user registry record under a fixed branch and key. GetLayoutRegObject opens that record, or
' creates it empty the first time. The save routine writes the dock manager's current layout into
' it, and the load routine runs when the form is shown and restores it. Holding Shift, or having
' DoNotSaveDockLayouts set, skips both save and load.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraReports.UserDesigner.Native
Imports DevExpress.XtraBars.Docking
Imports DevExpress.Utils.Frames

Partial Public Class ReportDesigner
    Inherits Torvovia.WinUI.BaseForms.BaseForm

    Private Const REPORT_DESIGNER_LAYOUTBRANCH As String = "Torvovia.WinUI.ReportDesignerUI"
    Private Const REPORT_DESIGNER_DOCKLAYOUT As String = "DockManagerLayout"


    ''' <summary>
    ''' Returns an open registry record ready to read or write. If none exists, it adds and saves
    ''' one with an empty XMLValue. It returns Nothing on any other lookup status or when that first
    ''' save fails.
    ''' </summary>
    Private Function GetLayoutRegObject() As AppUserRegistry
        Dim reg As New AppUserRegistry(mSysArgs)
        Select Case reg.OpenRecordByAppUserIdBranchNameKeyName(mSysArgs.AppUserId, REPORT_DESIGNER_LAYOUTBRANCH, REPORT_DESIGNER_DOCKLAYOUT).Result
            Case IMethodResult.MethodResultStatus.Successful
                Return reg
            Case IMethodResult.MethodResultStatus.NotFound
                '  create a new rec
                With reg
                    .AddNew()
                    .AppUserId = mSysArgs.AppUserId
                    .BranchName = REPORT_DESIGNER_LAYOUTBRANCH
                    .KeyName = REPORT_DESIGNER_DOCKLAYOUT
                    .XMLValue = String.Empty
                    If (reg.SaveRecord().Result = IMethodResult.MethodResultStatus.Successful) Then
                        Return reg
                    End If
                End With

        End Select
        Return Nothing
    End Function


    Private Sub SaveReportDesignerLayout()
        If Not DoNotSaveDockLayouts Then
            ' Holding Shift while the form closes leaves the stored layout untouched.
            If (My.Computer.Keyboard.ShiftKeyDown) Then Exit Sub
            If mSysArgs Is Nothing Then Exit Sub
            Dim reg As AppUserRegistry = GetLayoutRegObject()
            If reg Is Nothing Then Exit Sub
            Using ms As New System.IO.MemoryStream
                XrDesignDockManager1.SaveLayoutToStream(ms)
                reg.XMLValue = Core.Util.StreamToString(ms)
            End Using
            reg.SaveRecord()
        End If
    End Sub


    Private Sub LoadReportDesignerLayout()
        If Not DoNotSaveDockLayouts Then
            If (My.Computer.Keyboard.ShiftKeyDown) Then Exit Sub
            If (mSysArgs Is Nothing) Then
                Exit Sub
            End If
            Dim reg As AppUserRegistry = GetLayoutRegObject()
            If reg Is Nothing Then Exit Sub
            ' A record just created by GetLayoutRegObject has an empty value, so the designer
            ' keeps its default layout.
            If String.IsNullOrEmpty(reg.XMLValue) Then Exit Sub

            Using s As IO.Stream = Core.Util.StringToStream(reg.XMLValue)
                XrDesignDockManager1.RestoreLayoutFromStream(s)
            End Using

            reg = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Load errors are shown to the user instead of thrown, so a bad stored layout does not stop
    ''' the form from opening.
    ''' </summary>
    Private Sub ReportDesigner_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            LoadReportDesignerLayout()
        Catch ex As Exception
            If mSysArgs IsNot Nothing Then mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
