' Sends a supply plan import to an importer chosen by ImportMethod and packages the result
' together with the plan, which may have been replaced. For Database it creates a
' SupplyPlanDbImport, runs Init with the arguments and reporter, then runs ProcessImport.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

Public Class SupplyPlanImportHelper
    ''' <summary>
    ''' Numbering starts at 1, so an unset ImportMethod (0) matches no case and ends in the failure
    ''' result.
    ''' </summary>
    Public Enum ImportMethod
        Database = 1
    End Enum

    Public Delegate Sub OnProgressUpdate(message As String, percent As UInteger)

    ''' <summary>
    ''' The signature matches the shared ProcessImport below, so that method can be bound to this
    ''' delegate.
    ''' </summary>
    Public Delegate Function ProcessImportAsyncCallback(sysArgs As ISystemArguments,
                         importMethod As ImportMethod, plan As SupplyPlan, progressReporter As OnProgressUpdate) As ImportReturnValues

    Public Class ImportReturnValues
        Public Property Plan As SupplyPlan
        Public Property MethodResult As IMethodResult
    End Class

    Public Shared Function ProcessImport(
                                         sysArgs As ISystemArguments,
                                         method As ImportMethod,
                                         plan As SupplyPlan,
                                         progressReporter As OnProgressUpdate) As ImportReturnValues

        ' The failure result is preset, so any method without a case, for example 0, returns it
        ' unchanged with its plan.
        Dim result As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult(
                    IMethodResult.MethodResultStatus.Failure,
                    $"Import method {Torvovia.Core.RadExtensions.EnumDescription(method)} not supported.")
        Select Case method
            Case ImportMethod.Database
                Dim dbImporter = New SupplyPlanDbImport
                dbImporter.Init(sysArgs, progressReporter)
                ' The plan is passed ByRef, so the returned Plan may be a new object. A result
                ' that is not an Torvovia.Core.MethodResult makes this CType throw.
                result = CType(dbImporter.ProcessImport(plan), Torvovia.Core.MethodResult)
        End Select
        Return New ImportReturnValues With {.MethodResult = result, .Plan = plan}
    End Function

End Class
