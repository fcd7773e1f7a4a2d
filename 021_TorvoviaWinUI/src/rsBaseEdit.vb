Imports System.ComponentModel

''' <summary>
''' Base of the Rs editor controls: a value (EditValue), its EditValueChanged event and a ReadOnly
''' flag, so that the generic surfaces can read, set and watch any of them alike. Derived controls
''' override EditValue and ReadOnly and call evtEditValueChanged when the user changes the value.
''' </summary>
<ToolboxItem(False)>
Public Class rsBaseEdit
    Inherits RsBaseControl
    Implements ISupportInitialize

    Public Event EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Private mEditValue As Object
    Private mReadOnly As Boolean
    Private mInitializing As Boolean

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overridable Property EditValue() As Object
        Get
            Return mEditValue
        End Get
        Set(ByVal value As Object)
            mEditValue = value
        End Set
    End Property

    <DefaultValue(False)>
    Public Overridable Property [ReadOnly]() As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal value As Boolean)
            mReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Raises EditValueChanged for the derived control.
    ''' </summary>
    Protected Sub evtEditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent EditValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' True between the designer's BeginInit and EndInit.
    ''' </summary>
    <DefaultValue(False)>
    Public Property IsInitializing() As Boolean
        Get
            Return mInitializing
        End Get
        Set(ByVal value As Boolean)
            mInitializing = value
        End Set
    End Property

    Public Overridable Sub BeginInit() Implements ISupportInitialize.BeginInit
        mInitializing = True
    End Sub

    Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
        mInitializing = False
    End Sub

    ''' <summary>
    ''' Shows the exception to the user, after message when one is given.
    ''' </summary>
    Protected Sub ShowException(ByVal ex As Exception, Optional ByVal message As String = "")
        MessageBoxShowErr(If(message.Length > 0, message & vbCrLf, "") & ex.ToString(), Me.Name)
    End Sub

End Class
