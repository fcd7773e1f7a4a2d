' Supplies the lightweight list behind combo controls. Execute selects each translation text's ID,
' find text and replace text from the text table alone, with no join, filters them by the optional
' arguments' WHERE clause, and returns a plain list of selectable models.
Imports Dapper
Imports Torvovia.Core.DapperQueries
Imports Torvovia.Interfaces
Namespace DapperBusinessObjects
Partial Public Class TranslationText
    Public Class FetchListForComboControlQuery
        Inherits BaseQuery

        Public Class Model
            Inherits BaseQueryModel
            Implements ISelectableItem


            ''' <summary>
            ''' Filled from the TranslationTextID column through its [Id] alias.
            ''' </summary>
            Public Property Id As Integer
            <ComponentModel.DisplayName("Find Something")>
            Public Property FindText As String
            Public Property ReplaceText As String

            ''' <summary>
            ''' This is not read from the database, so every fetched row starts unselected.
            ''' </summary>
            Public Property Selected As Boolean = False Implements ISelectableItem.Selected

        End Class

        Public Sub New(sysArgs As ISystemArguments, dbTrans As Common.DbTransaction)
            MyBase.New(sysArgs, dbTrans)
        End Sub
        Public Function Execute(Optional fargs As IDapperFilterArguments = Nothing) As List(Of Model)
            Dim sql As String = "SELECT [Core].[TranslationText].TranslationTextID AS [Id], [Core].[TranslationText].FindText AS [FindText], [Core].[TranslationText].ReplaceText AS [ReplaceText] FROM [Core].[TranslationText]"

            Dim whereClause = fargs.AsWhereText()

            Return Dap.ExecuteToArray(Of Model)(sql, fargs, whereClause, String.Empty, String.Empty).AsList()

        End Function

    End Class

End Class
End Namespace
