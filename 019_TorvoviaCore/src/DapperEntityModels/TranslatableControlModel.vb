' Describes one kind of control for translation. It stores the control's type name, the names of
' the properties that hold its child controls, text, enabled state, visible state and name, a key
' value member, and whether it is a user control. Unlike the other models it carries no table or
' key attribute. Its key is kept in the base Id and reached through TranslatableControlID, which
' IsNew relies on. AsDictionary covers the settings plus the creation time and timestamp, and that
' dictionary drives the base equality.
Namespace DapperEntityModels
Public Class TranslatableControlModel
    Inherits BaseDapperEntityModel(Of Integer)

    Private _ControlType As String
    Private _ChildControlsProperty As String
    Private _TextProperty As String
    Private _EnabledProperty As String
    Private _VisibleProperty As String
    Private _NameProperty As String
    Private _KeyValueMember As String
    Private _IsUserControl As Boolean

    ''' <summary>
    ''' Reading converts the Object Id to Integer. If that conversion throws, the getter returns 0,
    ''' and IsNew then treats the record as new.
    ''' </summary>
    Public Property TranslatableControlID As Integer
        Get
            Try
                Return Id
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(value As Integer)
            Id = value
        End Set
    End Property

    Public Property ControlType() As String
        Get
            Return _ControlType
        End Get
        Set(value As String)
            _ControlType = value
        End Set
    End Property
    Public Property ChildControlsProperty() As String
        Get
            Return _ChildControlsProperty
        End Get
        Set(value As String)
            _ChildControlsProperty = value
        End Set
    End Property
    Public Property TextProperty() As String
        Get
            Return _TextProperty
        End Get
        Set(value As String)
            _TextProperty = value
        End Set
    End Property
    Public Property EnabledProperty() As String
        Get
            Return _EnabledProperty
        End Get
        Set(value As String)
            _EnabledProperty = value
        End Set
    End Property
    Public Property VisibleProperty() As String
        Get
            Return _VisibleProperty
        End Get
        Set(value As String)
            _VisibleProperty = value
        End Set
    End Property
    Public Property NameProperty() As String
        Get
            Return _NameProperty
        End Get
        Set(value As String)
            _NameProperty = value
        End Set
    End Property
    Public Property KeyValueMember() As String
        Get
            Return _KeyValueMember
        End Get
        Set(value As String)
            _KeyValueMember = value
        End Set
    End Property
    Public Property IsUserControl() As Boolean
        Get
            Return _IsUserControl
        End Get
        Set(value As Boolean)
            _IsUserControl = value
        End Set
    End Property

    ''' <summary>
    ''' Used by the base Clone so the copy it builds is a TranslatableControlModel.
    ''' </summary>
    Public Overrides Function CreateNewInstance() As Interfaces.IDapperEntityModel
        Return New TranslatableControlModel
    End Function

    ''' <summary>
    ''' The base Clone copies the key, creation time, timestamp and deleted date; this copies the
    ''' control's own settings.
    ''' </summary>
    Public Overrides Function Clone() As Interfaces.IDapperEntityModel
        ' This narrowing holds only because CreateNewInstance returns a TranslatableControlModel.
        Dim m As TranslatableControlModel = CType(MyBase.Clone, TranslatableControlModel)

        m.ControlType = Me.ControlType
        m.ChildControlsProperty = Me.ChildControlsProperty
        m.TextProperty = Me.TextProperty
        m.EnabledProperty = Me.EnabledProperty
        m.VisibleProperty = Me.VisibleProperty
        m.NameProperty = Me.NameProperty
        m.KeyValueMember = Me.KeyValueMember
        m.IsUserControl = Me.IsUserControl
        Return m
    End Function

    Public Overrides Function GetPrimaryKeyFieldName() As String
        Return "TranslatableControlID"
    End Function

    ''' <summary>
    ''' Goes through TranslatableControlID rather than comparing Id directly, so an Id that cannot
    ''' be read as an Integer also counts as new.
    ''' </summary>
    Public Overrides Function IsNew() As Boolean
        Return Me.TranslatableControlID = 0
    End Function

    Public Overrides Function ToString() As String
        ' When ControlType is Nothing, calling ToString on it throws a NullReferenceException.
        Return Me.ControlType.ToString
    End Function

    Public Overrides Function AsDictionary() As Dictionary(Of String, Object)
        ' The key is left out but CreatedDateTime is included, so two instances built a moment
        ' apart differ even with the same settings. ConcurTimeStamp compares by array reference,
        ' so a Clone, which receives the same array, stays Equal to its source.
        Return New Dictionary(Of String, Object) From {
        {"ControlType", Me.ControlType},
        {"ChildControlsProperty", Me.ChildControlsProperty},
        {"TextProperty", Me.TextProperty},
        {"EnabledProperty", Me.EnabledProperty},
        {"VisibleProperty", Me.VisibleProperty},
        {"NameProperty", Me.NameProperty},
        {"KeyValueMember", Me.KeyValueMember},
        {"IsUserControl", Me.IsUserControl},
        {"CreatedDateTime", Me.CreatedDateTime},
        {"ConcurTimeStamp", Me.ConcurTimeStamp}
        }
    End Function
End Class
End Namespace
