' Hosts a user's dashboard of statistic controls inside DevExpress dock panels, restoring the
' saved arrangement in Init and saving it back in Closing when it has changed. Init stores the
' system arguments, subscribes to object events, sets the refresh timer, loads the layout and sets
' up the context menu, so it must run before any other member. CreateNewStatControl creates each
' statistic control, and each control sits alone in its own panel. The panel's Guid is the key
' that links the saved dock layout to the saved statistic-per-panel records. A background worker
' refreshes all panels on a timer, while object-change events and the panel context menu refresh,
' edit and filter single statistics.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraEditors
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.Dashboard.Controls
Imports Torvovia.WinUI.Helpers


Public Class DesktopCanvas
  Inherits XtraUserControl

  ''' <summary>
  ''' Set by Init; every database object below is created with it, so no member that touches data
  ''' can work before Init.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Declared WithEvents so the evtObjectChanged and evtSendMessage handlers attach as soon as Init
  ''' assigns it.
  ''' </summary>
  Private WithEvents objObjectEvents As IObjectEvents
  ''' <summary>
  ''' Set when the user adds, moves, resizes or closes a panel; Closing writes the layout only when
  ''' it is True.
  ''' </summary>
  Private mbIsDirty As Boolean = False
  ''' <summary>
  ''' True while a saved layout is being restored, so the docking events raised by the restore do
  ''' not mark the layout as changed.
  ''' </summary>
  Private mbIsloading As Boolean = False
  Private mnMinutesToRefresh As Integer
  Private mbIsTorvoviaUser As Boolean = False
  Private mTorvoviaUserId As Integer
  ''' <summary>
  ''' Raised once for each statistic control placed on the canvas, whether it comes from the saved
  ''' layout or is added later.
  ''' </summary>
  Public Event StatisticControlAdded(sender As Object, statControl As IDockingControlsInterface)
  ''' <summary>
  ''' ID obtained from the object events service when the statistic picker opens; a message carrying
  ''' this ID is taken as the chosen statistic.
  ''' </summary>
  Private mStatisticsMessageId As Long

  ''' <summary>
  ''' Setting the value also sets the timer interval in milliseconds: 5 minutes gives 5 * 60000 =
  ''' 300000, and 0 falls back to 60000, one minute.
  ''' </summary>
  Public Property MinutesToRefresh As Integer
    Get
      Return mnMinutesToRefresh
    End Get
    Set(value As Integer)
      mnMinutesToRefresh = value
      Dim RefreshTime As Integer
      If value <> 0 Then
        RefreshTime = value * 60000
      Else
        RefreshTime = 60000
      End If
      Timer1.Interval = RefreshTime
    End Set
  End Property

  ''' <summary>
  ''' Reports the super-admin flag of the system arguments; it decides which buttons the statistic
  ''' picker shows.
  ''' </summary>
  Public ReadOnly Property IsTorvoviaUser As Boolean
    Get
      Return mSysArgs.IsSuperAdminUser
    End Get
  End Property

  ''' <summary>
  ''' mSysArgs is stored first because both layout loading and menu setup read it; assigning
  ''' objObjectEvents here is what starts the object event handlers.
  ''' </summary>
  Public Sub Init(ByVal sysArgs As ISystemArguments, nMinutesToRefresh As Integer)
    mSysArgs = sysArgs
    objObjectEvents = sysArgs.ObjectEvents
    MinutesToRefresh = nMinutesToRefresh
    LoadLastUsedLayout()
    ContextMenuStripInit()
  End Sub

  ''' <summary>
  ''' Rebuilds the canvas in three steps: restore the dock layout from the stored string, drop
  ''' panels that come back hidden, then fill each remaining panel named in the panel records with a
  ''' new statistic control. Every Exit Sub and every exception still runs the Finally block, so
  ''' mbIsloading never stays True.
  ''' </summary>
  Private Sub LoadLastUsedLayout()
    Dim EnumerationException As String = "Could not load dashboard layout:" + vbCrLf
    Dim oResults As IMethodResult
    Dim oLayout As New Core.StatisticCanvasLayout(mSysArgs)
    Dim ms As MemoryStream
    Dim ctr As Int32

    ' Restoring panels raises Docking and related events; this flag keeps those events from
    ' setting mbIsDirty.
    mbIsloading = True

    Try
      oResults = oLayout.OpenRecordByAppUserId(mSysArgs.AppUserId)

      '--Failure case
      Select Case oResults.Result
        Case IMethodResult.MethodResultStatus.Success

        Case IMethodResult.MethodResultStatus.NoRecord
          ' When the user has no saved layout, the layout stored under mTorvoviaUserId is used. If
          ' that is also missing, the canvas stays empty and no refresh is started here.
          oResults = oLayout.OpenRecordByAppUserId(mTorvoviaUserId)
          Select Case oResults.Result
            Case IMethodResult.MethodResultStatus.Success

            Case IMethodResult.MethodResultStatus.NoRecord

              Exit Sub
            Case Else

              mSysArgs.ShowErr(Me, oResults)
              Exit Sub
          End Select
        Case Else
          mSysArgs.ShowErr(Me, oResults)
          Exit Sub
      End Select

      ' The stored layout string becomes a stream, rewound to position 0 so the restore reads the
      ' whole layout from its start.
      ms = Core.Util.StringToStream(oLayout.Layout)

      ms.Position = 0

      DockManager1.RestoreFromStream(ms)

      ' The index advances only when nothing was removed, because removing a panel shifts the
      ' later ones down. Example: with panels [hidden A, visible B], index 0 removes A, B moves to
      ' 0 and is checked next, then the index becomes 1 and the loop ends.
      ctr = 0
      Do While ctr < DockManager1.Count
        If DockManager1.Panels(ctr).Visibility = DockVisibility.Hidden Then
          DockManager1.RemovePanel(DockManager1.Panels(ctr))
        Else
          ctr += 1
        End If

      Loop

      ' Each panel record holds a statistic ID and the panel's Guid as text, written by
      ' SavePanelDetails, so New Guid finds the restored panel with the same ID. When a statistic
      ' cannot be opened or has an unknown type, the call returns Nothing and its panel stays
      ' empty.
      Dim panels As StatisticCanvasLayoutToPanel
      panels = New StatisticCanvasLayoutToPanel(mSysArgs)
      Dim stat As IDockingControlsInterface

      For Each item As StatisticCanvasLayoutToPanel In panels.ListAsStatisticCanvasLayoutToPanelsByStatisticCanvasLayoutId(oLayout.ID)
        stat = CreateNewStatControl(item.StatisticId)

        If stat IsNot Nothing Then

          DockManager1.Panels(New System.Guid(item.PanelName)).Controls.Add(stat)
          CType(stat, XtraUserControl).Dock = DockStyle.Fill

          ' Each panel gets the shared context menu, so GetIDockingControl can later reach the
          ' statistic through the menu's SourceControl.
          DockManager1.Panels(New System.Guid(item.PanelName)).ContextMenuStrip = ContextMenuStrip1
          AddHandler stat.DrillDown, AddressOf DrillDown
          ' SavePanelDetails stores Pinned False for auto-hidden panels, so those panels are put
          ' back into auto-hide.
          If Not item.Pinned Then
            DockManager1.Panels(New System.Guid(item.PanelName)).Visibility = DockVisibility.AutoHide
          End If

          RaiseEvent StatisticControlAdded(Me, stat)
        End If
      Next

      ' Fetches data for all restored statistics on the background worker.
      RefreshControls(False)

    Catch ex As Exception
      lblError.Text = EnumerationException + ex.Message
    Finally
      mbIsloading = False
    End Try
  End Sub

  ''' <summary>
  ''' A request made while the worker is still running is dropped rather than queued, so a timer
  ''' tick during a long refresh does nothing.
  ''' </summary>
  Public Sub RefreshControls(ByVal resetCache As Boolean)

    If RefreshWorker.IsBusy Then

    Else

      RefreshWorker.RunWorkerAsync(resetCache)

    End If
  End Sub
  ''' <summary>
  ''' Runs on the worker thread, with the resetCache flag passed in as the worker argument. The Try
  ''' encloses the whole loop, so the first exception stops the remaining panels and comes back in
  ''' e.Result as a one-item list. When no exception occurs, the list is empty.
  ''' </summary>
  Private Sub RefreshWorker_DoWork(sender As System.Object, e As DoWorkEventArgs) Handles RefreshWorker.DoWork
    Dim oErrList As New List(Of Exception)

    Dim resetCache As Boolean = CBool(e.Argument)
    Try

      For Each item As DockPanel In DockManager1.Panels

        RefreshPanel(item, resetCache)

      Next item


    Catch ex As Exception
      oErrList.Add(ex)

    End Try
    e.Result = oErrList
  End Sub

  ''' <summary>
  ''' Skips panels without a container, hidden panels, empty panels and panels whose first control
  ''' is not a statistic control; only the first control is checked.
  ''' </summary>
  Private Sub RefreshPanel(panel As DockPanel, ByVal resetCache As Boolean)
    If panel.ControlContainer Is Nothing Then Exit Sub
    If panel.Visibility = DockVisibility.Hidden Then Exit Sub
    Dim oStat As IDockingControlsInterface
    If panel.ControlContainer.Controls.Count = 0 Then Exit Sub
    oStat = TryCast(panel.ControlContainer.Controls(0), IDockingControlsInterface)
    If oStat Is Nothing Then Exit Sub

    oStat.RefreshStatistic(resetCache)

  End Sub

  ''' <summary>
  ''' Only new and edit actions count. A statistic ID is used directly, while a base filter ID or
  ''' filter ID is opened to find its statistic ID. In all three cases every panel showing that
  ''' statistic reloads with its cache reset. Values must be a boxed Integer; any other type is
  ''' ignored.
  ''' </summary>
  Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
    Try

      Select Case Action
        Case IObjectEvents.zalbeRexAction.actNew, IObjectEvents.zalbeRexAction.actEdit
          Select Case ObjectType
            Case "Statistic"

              If TypeOf Values Is Integer Then
                StatisticChanged(CInt(Values))
              End If

            Case "StatisticBaseFilter"
              If TypeOf Values Is Integer Then

                Dim sBaseFilter As New StatisticBaseFilter(mSysArgs)
                If sBaseFilter.OpenRecord(CInt(Values)).Result = IMethodResult.MethodResultStatus.Success Then

                  StatisticChanged(sBaseFilter.StatisticId)
                End If
                sBaseFilter = Nothing
              End If
            Case "StatisticFilter"
              If TypeOf Values Is Integer Then

                Dim sFilter As New StatisticFilter(mSysArgs)
                If sFilter.OpenRecord(CInt(Values)).Result = IMethodResult.MethodResultStatus.Success Then

                  StatisticChanged(sFilter.StatisticId)
                End If
                sFilter = Nothing
              End If
          End Select
      End Select

    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Searches each panel's controls recursively for the first statistic control, so it also finds
  ''' controls nested below the panel's container. Several panels can show the same statistic, and
  ''' all of them refresh.
  ''' </summary>
  Private Sub StatisticChanged(ByVal statisticId As Integer)
    Dim stat As IDockingControlsInterface
    For Each panel As DockPanel In DockManager1.Panels
      stat = FindFirstIDockingControl(panel.Controls)
      If stat IsNot Nothing Then
        With stat
          If .StatisticId = statisticId Then
            .RefreshStatistic(True)
          End If
        End With
      End If
    Next
  End Sub

  ''' <summary>
  ''' Messages carrying any other ID are ignored; the message body must convert to Integer, because
  ''' it is used as a statistic ID.
  ''' </summary>
  Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
    Try
      If MessageId = mStatisticsMessageId Then
        AddControlPanel(CInt(Message))
      End If
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Serves both picker choices and drill-downs. The new control goes into a new floating panel,
  ''' and the layout is marked changed so Closing saves it. The statistic loads at once instead of
  ''' waiting for the timer.
  ''' </summary>
  Private Sub AddControlPanel(ByVal nStatisticId As Integer)
    Dim oStat As IDockingControlsInterface

    oStat = CreateNewStatControl(nStatisticId)

    If oStat IsNot Nothing Then
      Dim newPanel As DockPanel = DockManager1.AddPanel(DockingStyle.Float)

      newPanel.Controls.Add(oStat)
      newPanel.ContextMenuStrip = ContextMenuStrip1
      CType(oStat, XtraUserControl).Dock = DockStyle.Fill
      AddHandler oStat.DrillDown, AddressOf DrillDown

      mbIsDirty = True

      oStat.RefreshStatistic(False)

      ' Matches the caption DockChangedMethod sets for floating panels, while the tab shows the
      ' statistic's title.
      newPanel.Text = "FLOATING"
      newPanel.TabText = oStat.Title
      RaiseEvent StatisticControlAdded(Me, oStat)

    End If

  End Sub

  ''' <summary>
  ''' Created on first use and then reused; OpenRecord loads a different record into it on each
  ''' call.
  ''' </summary>
  Private _Statistic As Core.Statistic

  Private ReadOnly Property Statistic As Core.Statistic
    Get
      If _Statistic Is Nothing Then
        _Statistic = New Core.Statistic(mSysArgs)
      End If
      Return _Statistic
    End Get
  End Property

  ''' <summary>
  ''' Returns Nothing when the record cannot be opened (after showing the error) or when its type is
  ''' not one of the four handled. Every caller checks for Nothing before using the result.
  ''' </summary>
  Private Function CreateNewStatControl(ByVal nStatisticId As Integer) As IDockingControlsInterface
    Dim oStat As IDockingControlsInterface
    Dim oResults As IMethodResult

    With Statistic
      oResults = .OpenRecord(nStatisticId)

      '--Failure case
      Select Case oResults.Result
        Case IMethodResult.MethodResultStatus.Success

        Case Else
          mSysArgs.ShowErr(Me, oResults)
          Return Nothing
      End Select

      ' The stored type is cast to the type index enum to choose the control class; the chosen
      ' control is then initialised with the statistic ID and this canvas.
      Select Case CType(.StatisticType, Core.StatisticType.StatisticTypeIndex)
        Case StatisticType.StatisticTypeIndex.Scalar
          oStat = New ScalarControl
        Case StatisticType.StatisticTypeIndex.Grid
          oStat = New GridControl
        Case StatisticType.StatisticTypeIndex.Chart
          oStat = New ChartControl
        Case StatisticType.StatisticTypeIndex.Gauge
          oStat = New GaugeControl
        Case Else
          Return Nothing
      End Select
    End With
    oStat.Init(mSysArgs, nStatisticId, Me)

    Return oStat
  End Function

  ''' <summary>
  ''' Uses the same index-advancing loop as LoadLastUsedLayout, but removes only panels that are
  ''' both hidden and floating.
  ''' </summary>
  Private Sub CloseDockPanels()

    Dim ctr As Int32 = 0
    Do While ctr < DockManager1.Count
      If DockManager1.Panels(ctr).Visibility = DockVisibility.Hidden And DockManager1.Panels(ctr).Dock = DockingStyle.Float Then
        DockManager1.RemovePanel(DockManager1.Panels(ctr))
      Else
        ctr += 1
      End If
    Loop

  End Sub

  ''' <summary>
  ''' Removes closed floating panels, then saves the layout only if it changed. The layout is saved
  ''' under the current user's ID, and a record is created when none exists, so a layout loaded from
  ''' the fallback user becomes a new record for this user and the fallback stays unchanged. The old
  ''' panel records are deleted, and one new record is written for each panel that still holds a
  ''' statistic.
  ''' </summary>
  Public Sub Closing()
    CloseDockPanels()

    If mbIsDirty = True Then
      Dim oResults As IMethodResult
      Dim oLayout As Core.StatisticCanvasLayout
      Dim ms As MemoryStream


      Try
        oLayout = New Core.StatisticCanvasLayout(mSysArgs)
        oResults = oLayout.OpenRecordByAppUserId(mSysArgs.AppUserId)

        '--Failure case
        Select Case oResults.Result
          Case IMethodResult.MethodResultStatus.Success

          Case IMethodResult.MethodResultStatus.NoRecord
            oLayout.AddNew()
          Case Else
            mSysArgs.ShowErr(Me, oResults)
            Exit Sub
        End Select
        ' The serialized dock layout is stored as a string; LoadLastUsedLayout reverses this with
        ' StringToStream.
        oLayout.AppUserId = mSysArgs.AppUserId
        ms = New MemoryStream
        DockManager1.SaveToStream(ms)
        oLayout.Layout = Core.Util.StreamToString(ms)
        oResults = oLayout.SaveRecord
        '--Failure case
        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
          ' Thrown rather than shown, so the Catch below reports it and the panel records are left
          ' untouched.
          Throw New ApplicationException(oResults.ErrorMessage)
        End If

        ' Panel records are rewritten from scratch on each save, so a removed panel leaves no
        ' stale record behind.
        oResults = (New StatisticCanvasLayoutToPanel(mSysArgs)).DeleteRecordsByStatisticCanvasLayoutId(oLayout.ID, False, True)

        '--Failure case
        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
          mSysArgs.ShowErr(Me, oResults)
          Exit Sub
        End If


        ' SavePanelDetails throws when a record fails to save; the Catch then reports it, and the
        ' panels after it are not saved.
        For Each item As DockPanel In DockManager1.Panels

          SavePanelDetails(item, oLayout.ID)

        Next item

      Catch ex As Exception
        mSysArgs.ShowErr(Me, ex)
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Applies the same skip rules as RefreshPanel, then writes the panel's Guid, statistic ID and
  ''' layout ID. Pinned is False only for auto-hidden panels, which LoadLastUsedLayout turns back
  ''' into auto-hide.
  ''' </summary>
  Private Sub SavePanelDetails(ByVal panel As DockPanel, ByVal nLayoutId As Integer)

    If panel.ControlContainer Is Nothing Then Exit Sub
    If panel.Visibility = DockVisibility.Hidden Then Exit Sub
    Dim oResults As IMethodResult
    Dim oStat As IDockingControlsInterface
    If panel.ControlContainer.Controls.Count = 0 Then Exit Sub
    oStat = TryCast(panel.ControlContainer.Controls(0), IDockingControlsInterface)
    If oStat Is Nothing Then Exit Sub


    Dim oPanel As StatisticCanvasLayoutToPanel
    oPanel = New StatisticCanvasLayoutToPanel(mSysArgs)
    oPanel.AddNew()
    oPanel.StatisticId = oStat.StatisticId
    oPanel.PanelName = panel.ID.ToString
    oPanel.StatisticCanvasLayoutId = nLayoutId

    If panel.Visibility = DockVisibility.AutoHide Then
      oPanel.Pinned = False
    Else
      oPanel.Pinned = True
    End If

    'Save the record
    oResults = oPanel.SaveRecord
    If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New Exception(oResults.ErrorMessage)
    End If

    oPanel = Nothing
  End Sub


  ''' <summary>
  ''' ClosedPanel, Docking and EndSizing all mark the layout changed unless a restore is in
  ''' progress.
  ''' </summary>
  Private Sub DockManager1_ClosedPanel(sender As Object, e As DockPanelEventArgs) Handles DockManager1.ClosedPanel
    Try

      If Not mbIsloading Then mbIsDirty = True

    Catch ex As Exception
      mSysArgs.ShowErr(sender, ex)
    End Try
  End Sub

  Private Sub DockManager1_Docking(sender As Object, e As DockingEventArgs) Handles DockManager1.Docking
    Try

      If Not mbIsloading Then mbIsDirty = True
      ' Docking also clears any earlier layout load error shown in the label.
      lblError.Text = ""
    Catch ex As Exception
      mSysArgs.ShowErr(sender, ex)
    End Try
  End Sub

  Private Sub DockManager1_EndSizing(sender As Object, e As EndSizingEventArgs) Handles DockManager1.EndSizing
    Try

      If Not mbIsloading Then mbIsDirty = True

    Catch ex As Exception
      mSysArgs.ShowErr(sender, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Opens the statistic list in select mode with a fresh message ID. The chosen statistic arrives
  ''' later through evtSendMessage, which adds it as a panel only when the ID matches.
  ''' </summary>
  Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
    Dim frmList As New StatisticList(mSysArgs)
    mStatisticsMessageId = objObjectEvents.RequestMessageID()

    With frmList
      .SelectMessageId = mStatisticsMessageId
      .Mode = Application.ListFormMode.SelectMode
      .StatisticListControl1.ShowFilters = False
      ' Super admins keep the list's default buttons. Other users get grid, add, edit, delete and
      ' refresh only with statistics access, and they never get export or print.
      If Not IsTorvoviaUser Then

        .StatisticListControl1.ShowGridButtons = MessageBoxHelper.SysArgs.CoreApp.CurrentAppUser.AllowStatisticsAccess
        .StatisticListControl1.ShowAddButton = MessageBoxHelper.SysArgs.CoreApp.CurrentAppUser.AllowStatisticsAccess
        .StatisticListControl1.ShowEditButton = MessageBoxHelper.SysArgs.CoreApp.CurrentAppUser.AllowStatisticsAccess
        .StatisticListControl1.ShowDeleteButton = MessageBoxHelper.SysArgs.CoreApp.CurrentAppUser.AllowStatisticsAccess

        .StatisticListControl1.ShowExportButton = False
        .StatisticListControl1.ShowPrintButton = False
        .StatisticListControl1.ShowPrintPreviewButton = False

        .StatisticListControl1.ShowRefreshButton = MessageBoxHelper.SysArgs.CoreApp.CurrentAppUser.AllowStatisticsAccess
      End If


      .OpenForm()

    End With

  End Sub

  ''' <summary>
  ''' Fires whenever the dock manager registers a panel, including during a restore. A caption
  ''' containing "panel" is cleared and triggers a full refresh. Each panel's first control is
  ''' brought to the front, and the caption handler is attached to the new panel's DockChanged and
  ''' Move events.
  ''' </summary>
  Private Sub DockManager1_RegisterDockPanel(sender As Object, e As DockPanelEventArgs) Handles DockManager1.RegisterDockPanel
    Try
      If e.Panel.Text.Contains("panel") Then
        e.Panel.Text = ""
        e.Panel.BringToFront()
        RefreshControls(False)

      End If
      For Each panel As DockPanel In DockManager1.Panels
        If panel.Controls.Count > 0 Then
          panel.Controls(0).BringToFront()
        End If
      Next
      AddHandler e.Panel.DockChanged, AddressOf DockChangedMethod
      AddHandler e.Panel.Move, AddressOf DockChangedMethod
    Catch ex As Exception
      mSysArgs.ShowErr(sender, ex)
    End Try

  End Sub


  ''' <summary>
  ''' Stops the timer before refreshing; RefreshWorker_RunWorkerCompleted starts it again, so the
  ''' next automatic refresh comes a full interval after the manual one finishes.
  ''' </summary>
  Private Sub RefreshStatisticsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshStatisticsToolStripMenuItem.Click
    Try
      Timer1.Enabled = False
      RefreshControls(False)

    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Ticks that arrive while a refresh is running are dropped by RefreshControls.
  ''' </summary>
  Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
    RefreshControls(False)
  End Sub

  ''' <summary>
  ''' Reads the error list that DoWork returned, then re-enables the timer after every completed
  ''' run, which also ends the pause set by the manual refresh item.
  ''' </summary>
  Private Sub RefreshWorker_RunWorkerCompleted(sender As System.Object,
                                               e As System.ComponentModel.RunWorkerCompletedEventArgs) _
      Handles RefreshWorker.RunWorkerCompleted
    Dim oErrors As List(Of Exception)

    Try
      oErrors = CType(e.Result, List(Of Exception))
      Dim nErrors As Integer

      nErrors = oErrors.Count
    Catch ex As Exception
      Throw ex
    End Try
    Timer1.Enabled = True 'restart the timer
  End Sub

  ''' <summary>
  ''' The drill-down ID is nullable. Comparing Nothing with 0 gives Nothing, which If treats as
  ''' False, so both a missing value and 0 skip opening a new panel.
  ''' </summary>
  Private Sub DrillDown(ByVal statObject As Core.Statistic)
    If statObject.DrillDownStatisticId <> 0 Then
      AddControlPanel(statObject.DrillDownStatisticId.Value)
    End If
  End Sub

  ''' <summary>
  ''' Writes every statistic to an XML file the user picks, one typed row per statistic, with a
  ''' missing drill-down ID written as 0. The rows are sorted by DrillDownStatisticId, so statistics
  ''' without a drill-down come first in the file.
  ''' </summary>
  Private Sub ExportStatisticsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportStatisticsToolStripMenuItem.Click
    Dim listOfStatistics As List(Of Core.Statistic)
    Dim rowStatistic As StatisticsTypedDataset.StatisticRow
    Dim dtStatistic As StatisticsTypedDataset.StatisticDataTable
    Dim sFilename As String = String.Empty


    Try

      With SaveFileDialog1

        .Filter = "XML File|*.xml"
        .Title = "Save Statistics To Disk"
        Dim res As DialogResult

        res = .ShowDialog()
        If res = DialogResult.OK Then
          sFilename = .FileName
        Else
          Exit Sub
        End If

      End With

      dtStatistic = New StatisticsTypedDataset.StatisticDataTable

      listOfStatistics = New Core.Statistic(mSysArgs).ListAsStatistics

      For Each statisticItem As Core.Statistic In listOfStatistics
        rowStatistic = dtStatistic.NewStatisticRow

        With rowStatistic
          .StatisticId = statisticItem.ID
          .Title = statisticItem.Title
          .Description = statisticItem.Description
          .Version = statisticItem.Version
          .StatisticType = statisticItem.StatisticType
          .Query = statisticItem.Query
          If Not statisticItem.DrillDownStatisticId.HasValue Then
            .DrillDownStatisticId = 0
          Else
            .DrillDownStatisticId = statisticItem.DrillDownStatisticId.Value
          End If

        End With

        dtStatistic.Rows.Add(rowStatistic)

      Next
      Dim dvstats As New DataView(dtStatistic)
      dvstats.Sort = "DrillDownStatisticId"

      dvstats.ToTable.WriteXml(SaveFileDialog1.FileName)

      MessageBoxHelper.MessageBoxShowInfo("Export Successful",
                                          String.Empty)

    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)

    End Try


  End Sub

  Private Sub ImportStatisticsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportStatisticsToolStripMenuItem.Click
    ImportStatistics()
  End Sub

  ''' <summary>
  ''' Asks for an XML file and imports it; cancelling the dialog does nothing.
  ''' </summary>
  Public Sub ImportStatistics()

    With OpenFileDialog1
      .Filter = "XML File|*.xml"
      .Title = "Import Stastics file"
      Dim res As DialogResult

      res = .ShowDialog
      If res = DialogResult.OK Then
        ImportStatistics(.FileName)
      End If

    End With
  End Sub

  ''' <summary>
  ''' Records are matched by title, not by ID: an existing statistic with the same title is
  ''' overwritten, otherwise a new one is added. The exported StatisticId column serves only to
  ''' resolve drill-downs. The first open or save failure stops the import, and the Finally always
  ''' calls CacheDrop to pair with CacheStart.
  ''' </summary>
  Public Sub ImportStatistics(ByVal fileName As String)
    Try
      Dim oResults As IMethodResult
      Dim dtStatistic As StatisticsTypedDataset.StatisticDataTable

      objObjectEvents.CacheStart()
      dtStatistic = New StatisticsTypedDataset.StatisticDataTable
      dtStatistic.ReadXml(fileName)

      For Each rowItem As StatisticsTypedDataset.StatisticRow In dtStatistic.Rows

        Dim oStatistic As New Core.Statistic(mSysArgs)
        oResults = oStatistic.OpenRecordByTitle(rowItem.Title)


        Select Case oResults.Result
          Case IMethodResult.MethodResultStatus.Success

          Case IMethodResult.MethodResultStatus.NoRecord
            oStatistic.AddNew()
          Case Else
            mSysArgs.ShowErr(Me, oResults)
            Exit Sub
        End Select

        oStatistic.Title = rowItem.Title
        oStatistic.Description = rowItem.Description
        oStatistic.Version = rowItem.Version
        oStatistic.Query = rowItem.Query
        oStatistic.StatisticType = rowItem.StatisticType

        ' To link a drill-down, the code finds the file row whose StatisticId equals this row's
        ' drill-down ID and looks up the local statistic with that row's title. Example:
        ' drill-down 7 finds the file row with StatisticId 7, titled "Detail", and the local ID of
        ' "Detail" is stored. If the target is missing from the file or the database, the field
        ' keeps its previous value.
        If rowItem.DrillDownStatisticId <> 0 OrElse rowItem.DrillDownStatisticId <> 0 Then

          Dim tempView As New DataView(dtStatistic)
          tempView.RowFilter = String.Format("StatisticId = {0}", rowItem.DrillDownStatisticId)
          If tempView.Count > 0 Then
            Dim statFind As New Core.Statistic(mSysArgs)
            oResults = statFind.OpenRecordByTitle(CStr(tempView(0)("Title")))
            If oResults.Result = IMethodResult.MethodResultStatus.Success Then
              oStatistic.DrillDownStatisticId = statFind.ID
            End If
          End If
        End If

        oResults = oStatistic.SaveRecord

        '--Failure case
        If oResults.Result <> IMethodResult.MethodResultStatus.Success Then
          mSysArgs.ShowErr(Me, oResults)
          Exit Sub
        End If
        oStatistic = Nothing

      Next
      MessageBoxHelper.MessageBoxShowInfo("Import Successful", "")

    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    Finally
      objObjectEvents.CacheDrop()
    End Try
  End Sub

  ''' <summary>
  ''' Removes hidden panels first, so that ShowAllDockPanels later re-shows only floating panels
  ''' hidden by this call, not ones the user had closed. Only floating panels are hidden one by one;
  ''' docked panels are left to this control's visibility.
  ''' </summary>
  Public Sub HideAllDockPanels()
    Dim n As Integer

    RemoveInvisiblePanels()

    Me.Visible = False

    For n = 0 To DockManager1.Count - 1
      If DockManager1.Panels(n).Dock = DockingStyle.Float Then
        DockManager1.Panels(n).Hide()
      End If
    Next
  End Sub

  ''' <summary>
  ''' Reverses HideAllDockPanels by showing the control and every floating panel.
  ''' </summary>
  Public Sub ShowAllDockPanels()
    Dim n As Integer

    Me.Visible = True

    For n = 0 To DockManager1.Count - 1
      If DockManager1.Panels(n).Dock = DockingStyle.Float Then
        DockManager1.Panels(n).Show()
      End If
    Next
  End Sub

  ''' <summary>
  ''' Removes every hidden panel, docked or floating, advancing the index only when nothing was
  ''' removed, because removal shifts the later panels down.
  ''' </summary>
  Public Sub RemoveInvisiblePanels()
    Dim ctr As Integer
    ctr = 0
    Do While ctr < DockManager1.Count
      If DockManager1.Panels(ctr).Visibility = DockVisibility.Hidden Then
        DockManager1.RemovePanel(DockManager1.Panels(ctr))
      Else
        ctr += 1
      End If
    Loop

  End Sub

  ''' <summary>
  ''' Attached to DockChanged and Move of every registered panel, so the caption reads "FLOATING"
  ''' only while the panel floats.
  ''' </summary>
  Private Sub DockChangedMethod(sender As Object, e As EventArgs)
    If DirectCast(sender, DockPanel).Dock = DockingStyle.Float Then
      DirectCast(sender, DockPanel).Text = "FLOATING"
    Else
      DirectCast(sender, DockPanel).Text = ""
    End If
  End Sub

  '----------
  'Reflection based methods added to allow for slight reduction in code duplication in sub forms

  Private Function GetIDockingControl(ByVal sender As Object) As IDockingControlsInterface
    Dim ctxMnuStrip As ContextMenuStrip
    Dim ctrl As Control

    ' The sender is the menu itself in the Opening handler and a top-level menu item in the click
    ' handlers. Either way, SourceControl gives the dock panel the menu was opened on. Any other
    ' sender, or a source that is not a DockPanel, yields Nothing.
    If TypeOf sender Is ContextMenuStrip Then
      ctxMnuStrip = DirectCast(sender, ContextMenuStrip)
    ElseIf TypeOf sender Is ToolStripMenuItem Then
      ctxMnuStrip = CType(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip)
    Else
      Return Nothing
    End If

    ctrl = ctxMnuStrip.SourceControl

    If TypeOf ctrl Is DockPanel Then
      Return FindFirstIDockingControl(DirectCast(ctrl, DockPanel).Controls)
    Else
      Return Nothing
    End If

  End Function

  ''' <summary>
  ''' Depth-first search: each control is checked before its children, and the first statistic
  ''' control found wins. Returns Nothing when none exists at any depth.
  ''' </summary>
  Private Function FindFirstIDockingControl(ByVal srcCtrl As Control.ControlCollection) As IDockingControlsInterface
    For Each curCtrl As Control In srcCtrl
      If TypeOf curCtrl Is IDockingControlsInterface Then
        Return DirectCast(curCtrl, IDockingControlsInterface)
      Else
        Dim ctrl As IDockingControlsInterface
        ctrl = FindFirstIDockingControl(curCtrl.Controls)
        If ctrl IsNot Nothing Then Return ctrl
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Every DockManager popup menu is cancelled, leaving ContextMenuStrip1 as the panels' only menu.
  ''' </summary>
  Private Sub DockManager1_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles DockManager1.PopupMenuShowing
    Try
      e.Cancel = True
    Catch ex As Exception
      mSysArgs.ShowErr(sender, ex)
    End Try
  End Sub

  Private Sub AddStatisticFilter(ByVal statisticBaseFilter As StatisticBaseFilter)

    Dim objStatisticFilter As New StatisticFilterEdit(mSysArgs)
    objStatisticFilter.OpenForm(0)

    objStatisticFilter.StatisticId = statisticBaseFilter.StatisticId
    objStatisticFilter.StatisticBaseFilterId = statisticBaseFilter.ID
    objStatisticFilter.IsUserSpecific = True

  End Sub

  Private Sub RemoveStatisticFilter(ByVal statisticFilter As StatisticFilter)

    With statisticFilter

      Dim sUniqueDescription As String = .UniqueDescription

      Dim rsltRemove As IMethodResult = .DeleteRecord(.ID)

      Select Case rsltRemove.Result

        Case IMethodResult.MethodResultStatus.Success
          'Remove Statistic from Dashboard
          MessageBoxHelper.MessageBoxShowInfo(String.Format("Statistic Filter [ {0} ] removed", sUniqueDescription),
                                              String.Empty)
        Case Else

          mSysArgs.ShowErr(Me, rsltRemove)
          Exit Sub
      End Select

    End With

  End Sub

  ''' <summary>
  ''' Import and export, with their separator, show only for super admins; editing a statistic shows
  ''' for super admins or for users with statistics access.
  ''' </summary>
  Private Sub ContextMenuStripInit()

    Dim bIsSuperAdmin As Boolean = mSysArgs.IsSuperAdminUser
    Dim bAllowStatsAccess As Boolean = mSysArgs.CoreApp.CurrentAppUser.AllowStatisticsAccess

    ImportStatisticsToolStripMenuItem.Visible = bIsSuperAdmin
    ExportStatisticsToolStripMenuItem.Visible = bIsSuperAdmin
    separatorImportExport.Visible = bIsSuperAdmin

    EditStstisticToolStripMenuItem.Visible = If(bIsSuperAdmin, True, bAllowStatsAccess)
  End Sub

  ''' <summary>
  ''' Closes the menu and blocks reopening until the suppression timer ticks once. The tick
  ''' re-allows the menu and stops the timer, so the block lasts one timer interval.
  ''' </summary>
  Public Sub ContextMnuTemporarySuppress()
    TmrContextMnuTemporarySuppress.Enabled = True
    ShowContextMenuStrip = False
    ContextMenuStrip1.Hide()
  End Sub
  Dim ShowContextMenuStrip As Boolean = True
  Private Sub TmrContextMnuTemporarySuppress_Tick(sender As Object, e As EventArgs) Handles TmrContextMnuTemporarySuppress.Tick
    ContextMenuStrip1.Hide()
    ShowContextMenuStrip = True
    TmrContextMnuTemporarySuppress.Enabled = False
  End Sub

  ''' <summary>
  ''' The three filter submenus are rebuilt each time the menu opens, for the statistic in the panel
  ''' under it. Old items lose their handler, are cleared and hidden, and come back only if the
  ''' statistic has matching filters. Without a statistic control, refresh and edit are disabled.
  ''' </summary>
  Private Sub ContextMenuStrip1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening
    If Not ShowContextMenuStrip Then
      e.Cancel = True
      Exit Sub
    End If
    Try

      'Handler set added in filterDropDown
      FilterDropDownItemsRemoveHandlers(AddStatisticFilterToolStripMenuItem)
      AddStatisticFilterToolStripMenuItem.DropDownItems.Clear()
      AddStatisticFilterToolStripMenuItem.Visible = False

      FilterDropDownItemsRemoveHandlers(EditFilterToolStripMenuItem)
      EditFilterToolStripMenuItem.DropDownItems.Clear()
      EditFilterToolStripMenuItem.Visible = False

      FilterDropDownItemsRemoveHandlers(RemoveFilterToolStripMenuItem)
      RemoveFilterToolStripMenuItem.DropDownItems.Clear()
      RemoveFilterToolStripMenuItem.Visible = False

      Dim oStatisticControl As IDockingControlsInterface = GetIDockingControl(sender)

      If oStatisticControl Is Nothing Then
        RefreshStatisticToolStripMenuItem.Enabled = False
        EditStstisticToolStripMenuItem.Enabled = False
      Else

        RefreshStatisticToolStripMenuItem.Enabled = True
        EditStstisticToolStripMenuItem.Enabled = True

        AddStatisticFilterToolStripMenuItemsAdd(oStatisticControl.StatisticId)
        EditStatisticFilterToolStripMenuItemsAdd(oStatisticControl.StatisticId, mSysArgs.AppUserId)
        RemoveStatisticFilterToolStripMenuItemsAdd(oStatisticControl.StatisticId, mSysArgs.AppUserId)

      End If

      ' Only the caption changes with the services setting; the click handler always refreshes
      ' with the cache reset.
      If mSysArgs.CoreApp.ServicesEnabled Then
        RefreshStatisticToolStripMenuItem.Text = "Refresh Statistic (Cache Reset)"
      Else
        RefreshStatisticToolStripMenuItem.Text = "Refresh Statistic"
      End If
    Catch ex As Exception
      mSysArgs.ShowErr(sender, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Adds one item per base filter the user may specify for this statistic, numbered from 1 in its
  ''' name, with the base filter ID in Tag for AddStatFilter_Click. The submenu stays hidden when
  ''' the list is empty.
  ''' </summary>
  Private Sub AddStatisticFilterToolStripMenuItemsAdd(ByVal statisticId As Integer)
    Dim listStatBaseFilters As List(Of StatisticBaseFilter)
    Dim newToolStripItem As ToolStripItem
    Dim nStatisticFilterCtr As Integer
    Dim mBaseFilter As New StatisticBaseFilter(mSysArgs)


    listStatBaseFilters = mBaseFilter.ListAsStatisticBaseFiltersByStatisticIdAndUserCanSpecify(statisticId, True)

    If listStatBaseFilters.Count > 0 Then

      For Each filter As StatisticBaseFilter In listStatBaseFilters
        nStatisticFilterCtr += 1
        newToolStripItem = AddStatisticFilterToolStripMenuItem.DropDownItems.Add(filter.Description, Nothing, AddressOf AddStatFilter_Click)
        newToolStripItem.Name = "mnuAddStatFilter" & nStatisticFilterCtr
        newToolStripItem.Tag = filter.ID

      Next

      AddStatisticFilterToolStripMenuItem.Visible = True
    End If
  End Sub

  ''' <summary>
  ''' Lists the filters returned for this statistic and user, storing each filter ID in Tag for
  ''' RemoveStatFilter_Click; the submenu stays hidden when there are none.
  ''' </summary>
  Private Sub RemoveStatisticFilterToolStripMenuItemsAdd(ByVal statisticId As Integer, ByVal appUserId As Integer)
    Dim listStatFilters As List(Of StatisticFilter)
    Dim newToolStripItem As ToolStripItem
    Dim nStatisticFilterCtr As Integer
    Dim mStatFilter As New StatisticFilter(mSysArgs)

    listStatFilters = mStatFilter.ListAsStatisticFiltersByStatisticBaseFilterIdAndAppUserId _
      (statisticId, appUserId)

    If listStatFilters.Count > 0 Then

      For Each filter As StatisticFilter In listStatFilters
        nStatisticFilterCtr += 1
        newToolStripItem = RemoveFilterToolStripMenuItem.DropDownItems.Add(filter.UniqueDescription, Nothing, AddressOf RemoveStatFilter_Click)
        newToolStripItem.Name = "mnuAddStatFilter" & nStatisticFilterCtr
        newToolStripItem.Tag = filter.ID
      Next

      RemoveFilterToolStripMenuItem.Visible = True
    End If
  End Sub

  ''' <summary>
  ''' Built from the same list as the remove submenu; each item's Tag holds the filter ID that
  ''' EditStatFilter_Click opens.
  ''' </summary>
  Private Sub EditStatisticFilterToolStripMenuItemsAdd(ByVal statisticId As Integer, ByVal appUserId As Integer)
    Dim listStatFilters As List(Of StatisticFilter)
    Dim newToolStripItem As ToolStripItem
    Dim nStatisticFilterCtr As Integer
    Dim mStatFilter As New StatisticFilter(mSysArgs)

    listStatFilters = mStatFilter.ListAsStatisticFiltersByStatisticBaseFilterIdAndAppUserId _
      (statisticId, appUserId)

    If listStatFilters.Count > 0 Then

      For Each filter As StatisticFilter In listStatFilters
        nStatisticFilterCtr += 1
        newToolStripItem = EditFilterToolStripMenuItem.DropDownItems.Add(filter.UniqueDescription, Nothing, AddressOf EditStatFilter_Click)
        newToolStripItem.Name = "mnuEditStatFilter" & nStatisticFilterCtr
        newToolStripItem.Tag = filter.ID
      Next

      EditFilterToolStripMenuItem.Visible = True
    End If
  End Sub

  ''' <summary>
  ''' Refreshes only the statistic in the panel the menu was opened on, always resetting its cache.
  ''' </summary>
  Private Sub RefreshStatisticToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RefreshStatisticToolStripMenuItem.Click
    Try
      Dim oStatisticControl As IDockingControlsInterface = GetIDockingControl(sender)
      If oStatisticControl Is Nothing Then Exit Sub

      oStatisticControl.RefreshStatistic(True)
    Catch ex As Exception
      mSysArgs.ShowErr(sender, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Opens the edit form for the statistic in the panel the menu was opened on.
  ''' </summary>
  Private Sub EditStstisticToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditStstisticToolStripMenuItem.Click
    Try
      Dim oStatisticControl As IDockingControlsInterface = GetIDockingControl(sender)
      If oStatisticControl Is Nothing Then Exit Sub

      Dim objStatistic As New StatisticEdit(mSysArgs)
      objStatistic.OpenForm(oStatisticControl.StatisticId)

    Catch ex As Exception
      mSysArgs.ShowErr(sender, ex)
    End Try

  End Sub

  Private Sub FilterDropDownItemsRemoveHandlers(tsMnuItem As ToolStripMenuItem)
    For Each item As ToolStripItem In tsMnuItem.DropDownItems
      RemoveHandler item.Click, AddressOf AddStatFilter_Click
    Next

  End Sub

  ''' <summary>
  ''' Reads the base filter ID from the clicked item's Tag and stops silently when that record
  ''' cannot be opened. Otherwise it opens a new filter form with 0 and gives it the statistic, the
  ''' base filter and the user-specific flag.
  ''' </summary>
  Private Sub AddStatFilter_Click(sender As Object, e As EventArgs)

    Try
      Dim nStatBaseFilterId As Integer = CInt(DirectCast(sender, ToolStripItem).Tag)
      Dim objStatBaseFilter As New StatisticBaseFilter(mSysArgs)
      If objStatBaseFilter.OpenRecord(nStatBaseFilterId).Result <> IMethodResult.MethodResultStatus.Success _
        Then Exit Sub

      Dim objStatisticFilter As New StatisticFilterEdit(mSysArgs)
      objStatisticFilter.OpenForm(0)

      objStatisticFilter.StatisticId = objStatBaseFilter.StatisticId
      objStatisticFilter.StatisticBaseFilterId = nStatBaseFilterId
      objStatisticFilter.IsUserSpecific = True

    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Opens the filter edit form for the filter ID stored in the clicked item's Tag.
  ''' </summary>
  Private Sub EditStatFilter_Click(sender As Object, e As EventArgs)
    Try

      Dim nStatFilterId As Integer = CInt(DirectCast(sender, ToolStripItem).Tag)

      Dim objStatisticFilter As New StatisticFilterEdit(mSysArgs)
      objStatisticFilter.OpenForm(nStatFilterId)

    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try

  End Sub

  ''' <summary>
  ''' The statistic ID and description are read before deleting, because the record is gone
  ''' afterwards. After a successful delete, an edit event for the statistic is raised;
  ''' evtObjectChanged turns it into a cache-reset refresh of every panel showing that statistic.
  ''' </summary>
  Private Sub RemoveStatFilter_Click(sender As Object, e As EventArgs)

    Try
      Dim nStatFilterId As Integer = CInt(DirectCast(sender, ToolStripItem).Tag)
      Dim nStatisticId As Integer
      Dim sUniqueDescription As String

      Dim objStatisticFilter As New StatisticFilter(mSysArgs)
      Dim rsltGet As IMethodResult = objStatisticFilter.OpenRecord(nStatFilterId)

      Select Case rsltGet.Result

        Case IMethodResult.MethodResultStatus.Success
          nStatisticId = objStatisticFilter.StatisticId
          sUniqueDescription = objStatisticFilter.UniqueDescription

        Case Else

          mSysArgs.ShowErr(Me, rsltGet)
          Exit Sub
      End Select


      With objStatisticFilter


        Dim rsltRemove As IMethodResult = .DeleteRecord(nStatFilterId)

        Select Case rsltRemove.Result

          Case IMethodResult.MethodResultStatus.Success
            'Remove Statistic from Dashboard
            MessageBoxHelper.MessageBoxShowInfo(String.Format("Statistic Filter [ {0} ] removed", sUniqueDescription),
                                                String.Empty)
            mSysArgs.ObjectEvents.ObjectChanged("Statistic", IObjectEvents.zalbeRexAction.actEdit, nStatisticId)
          Case Else

            mSysArgs.ShowErr(Me, rsltRemove)
            Exit Sub
        End Select

      End With

    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try

  End Sub

  ''' <summary>
  ''' Runs the handler removal helper on each of the three dynamic filter submenus when the control
  ''' is disposed.
  ''' </summary>
  Private Sub DesktopCanvas_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
    Dim tsMnu As ToolStripMenuItem = AddStatisticFilterToolStripMenuItem
    FilterDropDownItemsRemoveHandlers(tsMnu)

    tsMnu = EditFilterToolStripMenuItem
    FilterDropDownItemsRemoveHandlers(tsMnu)

    tsMnu = RemoveFilterToolStripMenuItem
    FilterDropDownItemsRemoveHandlers(tsMnu)

  End Sub
End Class
