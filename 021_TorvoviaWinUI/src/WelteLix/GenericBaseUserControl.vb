' Base user control that relays events from an IObjectEvents source and offers message-box
' helpers. BeginInit and EndInit set a flag, and while it is set the relayed ObjectChanged and
' SendMessage events are dropped. Derived controls assign objObjectEvents so that its
' Handles-bound handlers take effect, and Close releases it. Enabled is shadowed with its own
' flag.
Imports Torvovia.Interfaces

Namespace WelteLix
''' <summary>
''' The most base class for all user controls ensures all basic functionality for an zalbeRex user 
''' Control that implements XtraUserControl and ISupportInitialization 
''' </summary>
Public Class GenericBaseUserControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements System.ComponentModel.ISupportInitialize


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

#Region " ISupportInitialize Declarations "

    ''' <summary>
    ''' True only between BeginInit and EndInit; events that arrive meanwhile are discarded, not
    ''' queued for later.
    ''' </summary>
    Private _initializing As Boolean
    Public Function IsInitializing() As Boolean
        Return _initializing
    End Function

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        _initializing = True
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        _initializing = False
    End Sub

#End Region


        Public Event ObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal id As Object)
        Public Event SendMessage(ByVal MessageId As Int64, ByVal Message As Object)

        Protected WithEvents objObjectEvents As Interfaces.IObjectEvents

        Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal id As Object) Handles objObjectEvents.evtObjectChanged
            ' Suppressing events during initialization keeps a control that is still being
            ' configured from reacting to changes mid-setup.
            If Not IsInitializing() Then RaiseEvent ObjectChanged(ObjectType, Action, id)
        End Sub

        Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
            If Not IsInitializing() Then RaiseEvent SendMessage(MessageId, Message)
        End Sub

    Private _enabled As Boolean = True
    <System.ComponentModel.DefaultValue(True)>
    Public Shadows Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            ' Shadows stores the value in _enabled only, leaving the inherited Enabled untouched;
            ' OnEnabledChanged fires just when the value actually changes, so setting True twice
            ' raises it at most once.
            If _enabled <> value Then
                _enabled = value
                Me.OnEnabledChanged(New System.EventArgs)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Plain storage: nothing in this class reads or sets it.
    ''' </summary>
    Private _isLoading As Boolean = False         'Datasource has been Loaded into Table Fields
    <System.ComponentModel.DefaultValue(False)>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property IsLoading() As Boolean
        Get
            Return _isLoading
        End Get
        Set(ByVal value As Boolean)
            _isLoading = value
        End Set
    End Property

    Public Overridable Sub Close()
        ' Setting the WithEvents field to Nothing detaches both Handles handlers, so no further
        ' events are relayed after Close.
        objObjectEvents = Nothing
    End Sub

    Public Sub ShowErrMsg(ByVal msg As String)
        Helpers.MessageBoxHelper.MessageBoxShow(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
    Public Sub ShowErrMsg(ByVal methodName As String, ByVal msg As String)
        ' Produces text such as "Save Error: msg", titled with the control's Text.
        Helpers.MessageBoxHelper.MessageBoxShow($"{methodName} Error: {msg}", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
    Public Sub ShowEx(ByVal methodName As String, ByVal ex As Exception)
        Helpers.MessageBoxHelper.MessageBoxShow($"{methodName} Error: {ex.ToString}", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub
    Public Sub ShowMsg(ByVal msg As String, Optional title As String = "")
        ' Unlike the other helpers, the title comes from the caller and defaults to empty rather
        ' than the control's Text.
        Helpers.MessageBoxHelper.MessageBoxShow(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

End Class
End Namespace
