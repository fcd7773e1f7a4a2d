' Carries one boolean and one string across the service boundary as a data contract; each property
' is a DataMember, so both values are serialized.
Imports System.Runtime.Serialization

<DataContract()>
Public Class CompositeType

    ''' <summary>
    ''' These fields stay False and Nothing until their property setters run.
    ''' </summary>
    Private _BoolValue As Boolean
    Private _StringValue As String

    <DataMember()>
    Public Property BoolValue() As Boolean
        Get
            Return _BoolValue
        End Get
        Set(ByVal value As Boolean)
            _BoolValue = value
        End Set
    End Property

    <DataMember()>
    Public Property StringValue() As String
        Get
            Return _StringValue
        End Get
        Set(ByVal value As String)
            _StringValue = value
        End Set
    End Property

End Class
