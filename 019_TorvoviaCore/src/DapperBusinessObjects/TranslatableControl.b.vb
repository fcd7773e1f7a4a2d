' Supplies the table name, readable class name, description and new-record state that the base
' type reads through overridden properties, passing description and new-record state on to the
' wrapped Model.
Imports Torvovia.Core.DapperEntityModels

Namespace DapperBusinessObjects
    Partial Public Class TranslatableControl
#Region "Class Constants"
        ''' <summary>
        ''' Schema-qualified name in square brackets, returned unchanged by TableName.
        ''' </summary>
        Public Const TABLE_NAME As String = "[Core].[TranslatableControl]"
        ''' <summary>
        ''' Readable label with a space, returned by ClassNameToText in place of the type name.
        ''' </summary>
        Public Const CLASS_NAME_AS_TEXT As String = "Translatable Control"
#End Region

#Region "Code Section"

        ''' <summary>
        ''' Shown text comes from the model's ToString.
        ''' </summary>
        Public Overrides ReadOnly Property UniqueDescription As String
            Get
                Return Model.ToString
            End Get
        End Property
        Public Overrides ReadOnly Property TableName As String
            Get
                Return TABLE_NAME

            End Get
        End Property
        Public Overrides ReadOnly Property ClassNameToText As String
            Get
                Return CLASS_NAME_AS_TEXT

            End Get
        End Property

        ''' <summary>
        ''' Reports whatever Model.IsNew decides, so Model must be set before this is read, as it
        ''' must for UniqueDescription.
        ''' </summary>
        Public Overrides ReadOnly Property IsNew As Boolean
            Get
                Return Model.IsNew()
            End Get
        End Property

        ''' <summary>
        ''' False for this table, unlike the deleted-record note in the uniqueness message.
        ''' </summary>
        Public Overrides Property UsesDeletedDate As Boolean = False

#End Region

    End Class

End Namespace
