' Wraps an inner date editor, DteControl, so that DateTime, EditValue and NullDate read and write
' straight through to it and no copy is kept here. ReadOnly is cached in a field and also pushed
' to the editor. Changes to the editor's value are forwarded to evtEditValueChanged with this
' control as sender.
Imports DevExpress.XtraEditors.Controls

Public Class RsDateTimeEdit
    Inherits rsBaseEdit

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Public Property DateTime() As DateTime
        Get
            Return DteControl.DateTime
        End Get
        Set(ByVal Value As DateTime)
            DteControl.DateTime = Value
        End Set
    End Property


    Public Overrides Property EditValue() As Object
        Get
            Return DteControl.EditValue
        End Get
        Set(ByVal Value As Object)
            DteControl.EditValue = Value
        End Set
    End Property


    Public Property NullDate() As Object
        Get
            Return DteControl.Properties.NullDate
        End Get
        Set(ByVal Value As Object)
            DteControl.Properties.NullDate = Value
        End Set
    End Property


    Private _ReadOnly As Boolean
    ''' <summary>
    ''' The getter returns the cached field, not the editor's own flag, so setting
    ''' DteControl.Properties.ReadOnly directly would leave the two out of step.
    ''' </summary>
    Public Overrides Property [ReadOnly] As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(value As Boolean)
            _ReadOnly = value
            DteControl.Properties.ReadOnly = value
        End Set
    End Property

    Public ReadOnly Property BaseControl() As Control
        Get
            Return DteControl
        End Get
    End Property

    ''' <summary>
    ''' The sender passed on is Me, so listeners see this wrapper rather than the inner editor.
    ''' </summary>
    Private Sub DteControl_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DteControl.EditValueChanged
        evtEditValueChanged(Me, e)
    End Sub
End Class
