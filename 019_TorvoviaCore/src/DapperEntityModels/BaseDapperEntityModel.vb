' Supplies the shared Id, creation time, deletion date and concurrency timestamp for the entity
' models. Key naming, newness, instance creation and the value dictionary are left to each
' subclass, and Clone, Equals and GetHashCode are built on those subclass hooks.
Imports System.ComponentModel.DataAnnotations
Imports Dapper.Contrib.Extensions
Imports Torvovia.Interfaces

Namespace DapperEntityModels
Public MustInherit Class BaseDapperEntityModel(Of TKey)
    Implements IDapperEntityModel

    Private _deletedDate As Date

    
    Public MustOverride Function CreateNewInstance() As IDapperEntityModel Implements IDapperEntityModel.CreateNewInstance
    Public MustOverride Function GetPrimaryKeyFieldName() As String Implements IDapperEntityModel.GetPrimaryKeyFieldName
    Public MustOverride Function IsNew() As Boolean Implements IDapperEntityModel.IsNew
    Public MustOverride Function AsDictionary() As Dictionary(Of String, Object) Implements IDapperEntityModel.AsDictionary
    
    Public Overridable Property Id As Object Implements IDapperEntityModel.Id
    Public Property CreatedDateTime As DateTime Implements IDapperEntityModel.CreatedDateTime
    Public Overridable Property DeletedDate As Date Implements IDapperEntityModel.DeletedDate
        Get
            Return _deletedDate
        End Get
        Set(value As Date)
            _deletedDate = value
        End Set
    End Property

    Public Overridable Property ConcurTimeStamp As Byte() Implements IDapperEntityModel.ConcurTimeStamp

    Public Overridable Function Clone() As IDapperEntityModel Implements IDapperEntityModel.Clone
        ' Building through the subclass's CreateNewInstance makes the copy the caller's concrete
        ' type, so overrides can narrow it and add their own fields.
        Dim m As IDapperEntityModel = CreateNewInstance()
        m.Id = Id
        m.CreatedDateTime = CreatedDateTime
        m.ConcurTimeStamp = ConcurTimeStamp
        m.DeletedDate = DeletedDate
        Return m
    End Function

    Public Sub New()
        Me.Id = Nothing
        Me.CreatedDateTime = Date.Now
        ' DeletedDate starts at the shared empty-date constant rather than the Date default.
        Me._deletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
    Public Overrides Function Equals(other As Object) As Boolean
        Dim castObject = TryCast(other, BaseDapperEntityModel(Of TKey))
        If castObject Is Nothing Then Return False
        ' Values are compared pairwise in dictionary order with default equality, so any field
        ' left out of AsDictionary is ignored and arrays match only by reference.
        Return castObject.AsDictionary.Values.SequenceEqual(Me.AsDictionary.Values)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Joins the values as text, so Equal objects produce the same string and therefore the
        ' same hash; Nothing values join as empty text.
        Return String.Join(",", Me.AsDictionary.Values).GetHashCode
    End Function

End Class
End Namespace
