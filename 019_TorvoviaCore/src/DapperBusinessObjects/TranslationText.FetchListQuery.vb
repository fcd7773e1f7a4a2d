' Lists translation texts for list controls. Execute runs a fixed SELECT that joins each
' translation text to its translation type, adds a WHERE clause built from the optional filter
' arguments, and wraps the rows in a BindingList. The nested Model receives each row and exposes
' four of its fields by name, so TranslationText.PopulateModelFromQueryModel can copy a listed row
' into its entity.
Imports System.ComponentModel
Imports Dapper
Imports Torvovia.Core.DapperEntityModels
Imports Torvovia.Core.DapperQueries
Imports Torvovia.Core.[Interface]
Imports Torvovia.Interfaces

Namespace DapperBusinessObjects
Partial Public Class TranslationText
    Public Class FetchListQuery
        Inherits BaseQuery

        ''' <summary>
        ''' Dapper fills this row type by matching column aliases to property names. IsEnumMessage
        ''' is not in the SELECT, so every listed row keeps its False default.
        ''' </summary>
        Public Class Model
            Inherits BaseQueryModel

            Public Property TranslationTextId As Integer
            Public Property FindText As String = String.Empty
            Public Property ReplaceText As String = String.Empty
            Public Property TranslationTypeId As Integer = 0
            Public Property TranslationTypeDescription As String = String.Empty
            Public Property IsEnumMessage As Boolean = False
            Public Property ConcurTimeStamp As Byte() = Nothing

            Public Overrides Function GetMappedFieldValue(ByVal fieldName As String) As Interfaces.IDapperMappedFieldInfo
                ' These keys are compared case-sensitively and must match the names
                ' PopulateModelFromQueryModel asks for. The ID key is "TranslationTextID" even
                ' though the property is TranslationTextId. Any other name, such as
                ' "IsEnumMessage", falls through to the base lookup.
                Select Case fieldName
                    Case "TranslationTextID"
                        Return New BaseQueryModel.MappedFieldInfo("TranslationTextID", TranslationTextId)
                    Case "FindText"
                        Return New BaseQueryModel.MappedFieldInfo("FindText", FindText)
                    Case "ReplaceText"
                        Return New BaseQueryModel.MappedFieldInfo("ReplaceText", ReplaceText)
                    Case "TranslationTypeId"
                        Return New BaseQueryModel.MappedFieldInfo("TranslationTypeId", TranslationTypeId)
                    Case Else
                        Return MyBase.GetMappedFieldValue(fieldName)
                End Select
            End Function
        End Class

        Public Sub New(ByVal sysArgs As ISystemArguments, dbTrans As System.Data.Common.DbTransaction)
            MyBase.New(sysArgs, dbTrans)
        End Sub

        Public Function Execute(Optional fargs As IDapperFilterArguments = Nothing) As BindingList(Of Model)
            ' TranslationTypeID has no alias, but Dapper matches column names to properties
            ' without regard to case, so it still fills TranslationTypeId.
            Dim sql As String = "SELECT [Core].[TranslationText].TranslationTextID AS [TranslationTextId], [Core].[TranslationText].FindText AS [FindText], [Core].[TranslationText].ReplaceText AS [ReplaceText], [Core].[TranslationType].TranslationTypeID, [Core].[TranslationType].TranslationTypeDescription AS [TranslationTypeDescription], [Core].[TranslationText].ConcurTimeStamp AS [ConcurTimeStamp] FROM [Core].[TranslationText]  INNER JOIN Core.[TranslationType] ON [Core].[TranslationText].[TranslationTypeID] = Core.[TranslationType].[TranslationTypeID]"

            Dim whereClause = fargs.AsWhereText()

            Dim result = Dap.ExecuteToArray(Of Model)(sql, fargs, whereClause, String.Empty, String.Empty).AsList()

            Return New BindingList(Of Model)(result)

        End Function

    End Class

End Class
End Namespace
