' Maps a Core.TranslationType row: a description, a culture name and a flag for translating pivot
' reports, with the integer key in the base Id behind TranslationTypeId. CreateNewInstance and
' Clone together produce full copies, and AsDictionary decides equality.
Imports Dapper.Contrib.Extensions
Imports Torvovia.Interfaces

Namespace DapperEntityModels
<TableAttribute("Core.TranslationType")>
Public Class TranslationType
    Inherits BaseDapperEntityModel(Of Integer)


    Private _TranslationTypeDescription As String
    Private _CultureName As String
    Private _TranslatePivotReports As Boolean

    ''' <summary>
    ''' Key marks the generated key for Dapper.Contrib. The getter converts the base Id, so a fresh
    ''' instance reads 0.
    ''' </summary>
    <[Key]>
    Public Property TranslationTypeId As Integer
        Get
            Return Id
        End Get
        Set(value As Integer)
            Id = value
        End Set
    End Property


    Public Property TranslationTypeDescription() As String
        Get
            Return _TranslationTypeDescription
        End Get
        Set(value As String)
            _TranslationTypeDescription = value
        End Set
    End Property
    Public Property CultureName() As String
        Get
            Return _CultureName
        End Get
        Set(value As String)
            _CultureName = value
        End Set
    End Property
    Public Property TranslatePivotReports() As Boolean
        Get
            Return _TranslatePivotReports
        End Get
        Set(value As Boolean)
            _TranslatePivotReports = value
        End Set
    End Property

    Public Overrides Function GetPrimaryKeyFieldName() As String
        Return "TranslationTypeId"
    End Function
    Public Overrides Function IsNew() As Boolean
        ' New while the base Id equals 0.
        Return Me.Id = 0
    End Function
    Public Overrides Function CreateNewInstance() As IDapperEntityModel
        Return New TranslationType
    End Function

    Public Overrides Function Clone() As IDapperEntityModel
        ' Valid because the base Clone builds the copy through CreateNewInstance, which returns a
        ' TranslationType.
        Dim m As TranslationType = MyBase.Clone

        m.TranslationTypeDescription = Me.TranslationTypeDescription
        m.CultureName = Me.CultureName
        m.TranslatePivotReports = Me.TranslatePivotReports
        Return m
    End Function

    Public Overrides Function AsDictionary() As Dictionary(Of String, Object)
        ' The key and base fields are absent, so two types with the same description, culture and
        ' flag are Equal whatever their IDs.
        Return New Dictionary(Of String, Object) From {
            {"TranslationTypeDescription", Me.TranslationTypeDescription},
            {"CultureName", Me.CultureName},
            {"TranslatePivotReports", Me.TranslatePivotReports}
        }
    End Function
End Class
End Namespace
