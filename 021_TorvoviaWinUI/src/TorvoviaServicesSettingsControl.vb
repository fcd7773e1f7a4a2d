' Shows and edits the Torvovia service and mail service options, moving them between on-screen
' editors and AppRegistry. The public properties read and write the editors directly, so
' LoadSettings fills the editors from the registry and SaveSettings copies them back. Each button
' handler opens a Services client from the URL text box, makes its calls, and clears the client in
' a Finally block. The test button rebuilds the connection-name list, the refresh button loads
' dashboard activity into the grid, and the cache reset button resets the cache and then refreshes
' the grid. GridControlResultsRefresh relies on _TorvoviaServices, so it must run between
' WCFServiceStart and WCFServicesStop.
#Region " Imports "

Imports Torvovia.Interfaces
Imports Torvovia.Core

#End Region

Public Class TorvoviaServicesSettingsControl
    Inherits BaseSettingsControl


#Region " Class Members "

    ''' <summary>
    ''' Set by WCFServiceStart and cleared by WCFServicesStop, so it is Nothing outside a button
    ''' handler's Try block.
    ''' </summary>
    Private _TorvoviaServices As Services

#End Region

#Region " ISettingsUI members "

    ''' <summary>
    ''' Lets the host build a new page bound to the given system arguments.
    ''' </summary>
    Public Overrides Function CreateInstance(ByVal sysArgs As ISystemArguments) As ISettingsUI
        Return New TorvoviaServicesSettingsControl(sysArgs)
    End Function

    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "Torvovia Services"
        End Get
    End Property

#End Region

#Region " Constructors and form event handlers "

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call. ' 
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' Call base class
        MyBase.New(sysArgs)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call. ' 
    End Sub

    ''' <summary>
    ''' Loads nothing; the connection-name list gets its items only when the URL test succeeds.
    ''' </summary>
    Private Sub SchedulingSettingsControl_evtLoadLookupControls() Handles Me.evtLoadLookupControls
    End Sub

#End Region

#Region " Fields "

    ''' <summary>
    ''' These properties keep no value of their own, so reading one returns whatever the user has
    ''' currently entered.
    ''' </summary>
    Public Property TorvoviaServicesURL As String
        Get
            Return TextEditServiceURL.Text
        End Get
        Set(value As String)
            TextEditServiceURL.Text = value
        End Set
    End Property

    Public Property ConnectionStringName As String
        Get
            Return ComboBoxEditConnectionStringName.Text
        End Get
        Set(value As String)
            ComboBoxEditConnectionStringName.Text = value
        End Set
    End Property

    Public Property TorvoviaServicesEnabled As Boolean
        Get
            Return CheckEditTorvoviaServicesEnabled.Checked
        End Get
        Set(value As Boolean)
            CheckEditTorvoviaServicesEnabled.Checked = value
        End Set
    End Property

    Public Property UseSendGrid As Boolean
        Get
            Return chkUseSendGrid.Checked
        End Get
        Set(value As Boolean)
            chkUseSendGrid.Checked = Value
        End Set
    End Property

    Public Property MailServiceEnabled As Boolean
        Get
            Return chkMailServiceEnabled.Checked
        End Get
        Set(value As Boolean)
            chkMailServiceEnabled.Checked = Value
        End Set
    End Property

    Public Property MailMonitorPath As String
        Get
            Return RsDirLookUpMailMonitorPath.EditValue
        End Get
        Set(value As String)
            RsDirLookUpMailMonitorPath.EditValue = Value
        End Set
    End Property

    Public Property ProcessedMailXMLPath As String
        Get
            Return RsDirLookUpProcessedMailXMLPath.EditValue
        End Get
        Set(value As String)
            RsDirLookUpProcessedMailXMLPath.EditValue = Value
        End Set
    End Property

    ''' <summary>
    ''' EditValue is an Object, and the getter converts it to Integer implicitly, so the editor must
    ''' hold a numeric value when read.
    ''' </summary>
    Public Property MailServiceSendInterval As Integer
        Get
            Return txtMailServiceSendInterval.EditValue
        End Get
        Set(value As Integer)
            txtMailServiceSendInterval.EditValue = Value
        End Set
    End Property

    Public Property MailServiceSendLimit As Integer
        Get
            Return txtMailServiceSendLimit.EditValue
        End Get
        Set(value As Integer)
            txtMailServiceSendLimit.EditValue = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' The URL is assigned before the enabled flag. If the check box changes state, its handler
    ''' then sees the loaded URL and only puts in the default URL when the registry value is empty.
    ''' Always returns True.
    ''' </summary>
    Public Overrides Function LoadSettings() As Boolean
        With AppRegistry
            TorvoviaServicesURL = .TorvoviaServicesURL
            TorvoviaServicesEnabled = .TorvoviaServicesEnabled
            ConnectionStringName = .TorvoviaServicesConnectionStringName
            ProcessedMailXMLPath = .MailProcessedXmlPath
            MailMonitorPath = .MailMonitoringPath
            MailServiceSendInterval = .MailServiceSendInterval
            MailServiceSendLimit = .MailServiceSendLimit
            MailServiceEnabled = .MailServiceEnabled
            UseSendGrid = .UseSendGrid
        End With
        Return True
    End Function

    ''' <summary>
    ''' Writes every editor value back with no checks and always reports success.
    ''' </summary>
    Public Overrides Function SaveSettings() As Boolean
        With AppRegistry
            .TorvoviaServicesEnabled = TorvoviaServicesEnabled
            .TorvoviaServicesURL = TorvoviaServicesURL
            .TorvoviaServicesConnectionStringName = ConnectionStringName
            .MailProcessedXmlPath = ProcessedMailXMLPath
            .MailMonitoringPath = MailMonitorPath
            .MailServiceSendInterval = MailServiceSendInterval
            .MailServiceSendLimit = MailServiceSendLimit
            .MailServiceEnabled = MailServiceEnabled
            .UseSendGrid = UseSendGrid
        End With
        Return True
    End Function

    ''' <summary>
    ''' Accepts any values, whatever showWarnings is.
    ''' </summary>
    Public Overrides Function ValidateSettings(ByVal showWarnings As Boolean) As Boolean
        Return True
    End Function

#End Region

#Region " Setting Procedures "

    ''' <summary>
    ''' Tests the URL typed in the box rather than the saved one, and fills the combo with the
    ''' connection names the service returns.
    ''' </summary>
    Private Sub SimpleButtonTestURL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButtonTestURL.Click
        Try
            WCFServiceStart()
            Dim ds As DataSet = _TorvoviaServices.System.RequestSystemInfo("ConnNames")
            ' The current text is kept before the items are cleared and set again afterwards, so
            ' the user's chosen name survives the rebuild.
            Dim currentConnName As String = ConnectionStringName

            With Me.ComboBoxEditConnectionStringName.Properties
                .Items.Clear()
                ' The first column of each row in the first table becomes one item. A dataset with
                ' no tables throws here and is reported by the Catch.
                For Each dr As DataRow In ds.Tables(0).Rows
                    .Items.Add(CStr(dr(0)))
                Next
            End With

            'Restore current name
            ConnectionStringName = currentConnName
            ' Reached only when the connection, the recycle and the request all succeed.
            Helpers.MessageBoxHelper.MessageBoxShowInfo("Test succeeded.", "")
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex.ToString)
        Finally
            ' Clears the client whether the test passed or failed.
            WCFServicesStop()
        End Try
    End Sub

#End Region

#Region " Service Access "

    ''' <summary>
    ''' A new client is built on each call from the URL text box. If Recycle fails, the exception
    ''' goes to the calling handler's Catch.
    ''' </summary>
    Private Sub WCFServiceStart()
        _TorvoviaServices = New Services(TextEditServiceURL.Text)
        _TorvoviaServices.System.Recycle()
    End Sub

    ''' <summary>
    ''' Only drops the reference; the next WCFServiceStart creates a fresh client.
    ''' </summary>
    Private Sub WCFServicesStop()
        Try
            If Not _TorvoviaServices Is Nothing Then
                _TorvoviaServices = Nothing
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex.ToString)
        End Try
    End Sub

    Private Sub btnGridControlResultsRefresh_Click(sender As Object, e As EventArgs) Handles btnGridControlResultsRefresh.Click
        Try
            WCFServiceStart()
            Call GridControlResultsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex.ToString)
        Finally
            WCFServicesStop()
        End Try
    End Sub

    ''' <summary>
    ''' Needs an active client. A Nothing dataset clears the grid instead of failing. Errors are
    ''' shown here, so the caller's Finally still runs.
    ''' </summary>
    Private Sub GridControlResultsRefresh()
        Try
            Dim ds As DataSet = _TorvoviaServices.System.RequestSystemInfo("DashboardActivity")
            If ds Is Nothing Then
                BindDataToGrid(Nothing)
            Else
                BindDataToGrid(ds.Tables(0))
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex.ToString)
        End Try
    End Sub

    Private Sub BindDataToGrid(ByVal data As DataTable)
        ' The data source and columns are cleared first, so the columns are rebuilt from the new
        ' table's schema instead of being kept from the last result.
        With GridControlResults
            .DataSource = Nothing
            With CType(.DefaultView, DevExpress.XtraGrid.Views.Grid.GridView)
                .Columns.Clear()
                .GridControl.DataSource = data

                If .Columns.Count > 0 Then
                    For Each gc As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                        With gc
                            Select Case .ColumnType.Name
                                ' DateTime columns show as day, month, two-digit year and 12-hour
                                ' time with AM/PM, for example 05 03 24 02:07:09 PM.
                                Case "DateTime"
                                    .DisplayFormat.FormatString = "dd MM yy hh:mm:ss tt"
                            End Select
                        End With
                    Next
                End If
                ' With auto width off, BestFitColumns sizes each column to its content instead of
                ' squeezing all of them into the grid width.
                .OptionsView.ColumnAutoWidth = False
                .BestFitColumns()
            End With

        End With

    End Sub

#End Region

#Region " Cache Reset Button "

    ''' <summary>
    ''' Also runs when LoadSettings changes the flag. The activity group follows the check box, and
    ''' an empty URL box gets the default services URL from AppRegistryWrapper.
    ''' </summary>
    Private Sub CheckEditTorvoviaServicesEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles CheckEditTorvoviaServicesEnabled.CheckedChanged
        GroupControlServicesActivity.Enabled = CheckEditTorvoviaServicesEnabled.Checked
        If TorvoviaServicesURL.Length = 0 Then
            TorvoviaServicesURL = (New RegistryWrappers.AppRegistryWrapper(mSysArgs).ServicesUrl)
        End If
    End Sub

    ''' <summary>
    ''' The same client is used for the reset and for the grid refresh, so the grid shows activity
    ''' after the reset.
    ''' </summary>
    Private Sub SimpleButtonCacheReset_Click(sender As Object, e As EventArgs) Handles SimpleButtonCacheReset.Click
        Try
            WCFServiceStart()
            Call _TorvoviaServices.Dashboard.CacheReset()
            Call GridControlResultsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex.ToString)
        Finally
            WCFServicesStop()
        End Try
    End Sub

#End Region
End Class
