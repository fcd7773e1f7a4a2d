Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace Structures

    ''' <summary>
    ''' A value together with the result of fetching it. A failure comes back as Result, with Value left at its
    ''' default, rather than being thrown.
    ''' </summary>
    Public Structure ReturnValue(Of T)

        Public ReadOnly Property Value As T
        Public ReadOnly Property Result As IMethodResult

        Public Sub New(ByVal value As T)
            Me.Value = value
            Me.Result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Sub

        Public Sub New(ByVal result As IMethodResult)
            Me.Result = result
        End Sub

        Public Sub New(ByVal ex As Exception)
            Me.Result = New MethodResult(ex)
        End Sub

    End Structure

End Namespace
