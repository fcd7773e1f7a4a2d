' Importer contract: Init takes system arguments and a progress callback, and ProcessImport may
' then replace the plan through ByRef.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

Public Interface ISupplyPlanImporter
    Sub Init(sysArgs As ISystemArguments, progressReporter As SupplyPlanImportHelper.OnProgressUpdate)

    Function ProcessImport(
                           ByRef plan As SupplyPlan
                           ) As IMethodResult
End Interface
