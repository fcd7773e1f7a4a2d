' Two queries over the TranslatableControl table, both running through the base query's Dapper
' helper and both filtering with the arguments' AsWhereText output. FetchListQuery returns the
' full column set, unsorted, in a BindingList. Its model gives each property a display name and
' hides the timestamp from generated fields. FetchListForComboControlQuery returns only the ID and
' control type, ordered by control type, and can put a placeholder row at the front, depending on
' the arguments' AddItem setting.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core.DapperQueries
Imports Torvovia.Core.DapperHelpers
Imports System.Data.Common
Imports Dapper
Imports Torvovia.Interfaces.Constants
Imports System.ComponentModel.DataAnnotations

Namespace DapperQueries.TranslatableControl

    Public Class FetchListQuery
        Inherits BaseQuery

        Public Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)
            MyBase.New(sysArgs, dbTrans)
        End Sub

        Public Function Execute(fargs As IDapperFilterArguments) As BindingList(Of Model)

            Dim sql As String = "SELECT
[Core].[TranslatableControl].[TranslatableControlID],
[Core].[TranslatableControl].[ControlType],
[Core].[TranslatableControl].[ChildControlsProperty],
[Core].[TranslatableControl].[TextProperty],
[Core].[TranslatableControl].[EnabledProperty],
[Core].[TranslatableControl].[VisibleProperty],
[Core].[TranslatableControl].[NameProperty],
[Core].[TranslatableControl].[KeyValueMember],
[Core].[TranslatableControl].[IsUserControl],
[Core].[TranslatableControl].[ConcurTimeStamp]
FROM
[Core].[TranslatableControl]  
"

            ' fargs is required here because, unlike the error log query, there is no Nothing
            ' check before AsWhereText is called on it.
            Dim filter As String = fargs.AsWhereText()
            Dim groupby As String = String.Empty
            Dim sort As String = String.Empty

            ' The array result is turned into a list and wrapped in a BindingList, so bound
            ' controls are told about additions and removals.
            Return New BindingList(Of Model)(Dap.ExecuteToArray(Of Model)(sql, fargs, filter, groupby, sort).AsList())

        End Function

        Public Class Model
            Inherits BaseQueryModel

            Public Sub New()
            End Sub

            <DisplayName("ID")>
            Public Property TranslatableControlID As Integer

            <DisplayName("Control Type")>
            Public Property ControlType As String

            <DisplayName("Child Controls Property")>
            Public Property ChildControlsProperty As String

            <DisplayName("Text Property")>
            Public Property TextProperty As String

            <DisplayName("Enabled Property")>
            Public Property EnabledProperty As String

            <DisplayName("Visible Property")>
            Public Property VisibleProperty As String

            <DisplayName("Name Property")>
            Public Property NameProperty As String

            <DisplayName("Key Value Member")>
            Public Property KeyValueMember As String

            <DisplayName("Is User Control")>
            Public Property IsUserControl As Boolean

            ''' <summary>
            ''' Kept out of automatically generated fields while still being loaded with every row.
            ''' </summary>
            <Display(AutoGenerateField:=False)>
            <DisplayName("Concur Time Stamp")>
            Public Property ConcurTimeStamp As Byte()

        End Class


    End Class

    Public Class FetchListForComboControlQuery
        Inherits BaseQuery

        Public Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)
            MyBase.New(sysArgs, dbTrans)
        End Sub

        ''' <summary>
        ''' Returns a plain List because AddNullItem only accepts a List(Of T) and inserts its
        ''' placeholder at index 0.
        ''' </summary>
        Public Function Execute(fargs As IDapperFilterArguments) As List(Of Model)

            Dim sql As String = "SELECT
[Core].[TranslatableControl].[TranslatableControlID],
[Core].[TranslatableControl].[ControlType]
FROM
[Core].[TranslatableControl]  "

            Dim filter As String = fargs.AsWhereText()
            Dim groupby As String = String.Empty
            Dim sort As String = " ORDER BY [Core].[TranslatableControl].[ControlType]"

            Dim result = Dap.ExecuteToArray(Of Model)(sql, fargs, filter, groupby, sort).AsList()

            ' For None, or for any setting it does not handle, nothing is added. Otherwise
            ' AddNullItem builds a new Model by reflection and blanks the first two properties
            ' reflection reports, for example 0 for an Integer or an empty string for a String. It
            ' then inserts that Model ahead of the sorted rows.
            AddNullItem(result, fargs.AddItem)

            Return result

        End Function

        Public Class Model
            Inherits BaseQueryModel
            Implements ISelectableItem

            Public Sub New()
                Me.Selected = False
            End Sub

            <DisplayName("ID")>
            Public Property TranslatableControlID As Integer

            <DisplayName("Control Type")>
            Public Property ControlType As String

            Public Property Selected As Boolean Implements ISelectableItem.Selected
        End Class

    End Class

End Namespace
