' Maps a Core.TranslationText row: a text to find, the text that replaces it, the
' TranslationTypeId it belongs to and an enum-message flag. The key sits in the base Id behind
' TranslationTextID. Clone copies the base fields first, then the four columns.
Imports Dapper.Contrib.Extensions
Imports Torvovia.Interfaces

Namespace DapperEntityModels
<TableAttribute("Core.TranslationText")>
Public Class TranslationText
    Inherits BaseDapperEntityModel(Of Integer)


    Private _FindText As String
    Private _ReplaceText As String
    Private _TranslationTypeId As Integer
    Private _IsEnumMessage As Boolean

    ''' <summary>
    ''' Key marks the generated key for Dapper.Contrib. An Id still holding Nothing reads back as 0.
    ''' </summary>
    <[Key]>
    Public Property TranslationTextID As Integer
        Get
            Return Id
        End Get
        Set(value As Integer)
            Id = value
        End Set
    End Property

    Public Property FindText() As String
        Get
            Return _FindText
        End Get
        Set(value As String)
            _FindText = value
        End Set
    End Property
    Public Property ReplaceText() As String
        Get
            Return _ReplaceText
        End Get
        Set(value As String)
            _ReplaceText = value
        End Set
    End Property
    Public Property TranslationTypeId() As Integer
        Get
            Return _TranslationTypeId
        End Get
        Set(value As Integer)
            _TranslationTypeId = value
        End Set
    End Property
    Public Property IsEnumMessage() As Boolean
        Get
            Return _IsEnumMessage
        End Get
        Set(value As Boolean)
            _IsEnumMessage = value
        End Set
    End Property

    Public Overrides Function GetPrimaryKeyFieldName() As String
        Return "TranslationTextId"
    End Function
    Public Overrides Function IsNew() As Boolean
        ' New while the base Id equals 0.
        Return Me.Id = 0
    End Function
    Public Overrides Function CreateNewInstance() As IDapperEntityModel
        Return New TranslationText
    End Function

    Public Overrides Function Clone() As IDapperEntityModel
        ' The narrowing works because CreateNewInstance returns a TranslationText.
        Dim m As TranslationText = MyBase.Clone

        m.FindText = Me.FindText
        m.ReplaceText = Me.ReplaceText
        m.TranslationTypeId = Me.TranslationTypeId
        m.IsEnumMessage = Me.IsEnumMessage
        Return m
    End Function

    Public Overrides Function AsDictionary() As Dictionary(Of String, Object)
        ' Only the four columns are listed, so two rows with different IDs but the same find text,
        ' replacement, type and flag are Equal and hash alike.
        Return New Dictionary(Of String, Object) From {
            {"FindText", Me.FindText},
            {"ReplaceText", Me.ReplaceText},
            {"TranslationTypeId", Me.TranslationTypeId},
            {"IsEnumMessage", Me.IsEnumMessage}
        }
    End Function
End Class
End Namespace
