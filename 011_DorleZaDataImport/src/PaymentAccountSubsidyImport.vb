' Imports payment account subsidy amounts one row at a time. Each row's codes are resolved to
' record ids; then the matching record is opened or added, its amount is set, and its deleted date
' is reset to the empty date value. Its parent subsidy is then marked as imported from this file.
' The supplier module lookup needs the resolved supplier id, and the planting lookup needs both
' the module and season ids, so the lookups must run in this order. A code that matches no record
' throws, and the import stops at that row.
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.Extensions
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class PaymentAccountSubsidyImport
    Inherits BaseCustomFileImport

    ''' <summary>
    ''' These are the column headers read from each row; the constructor builds FieldList from them.
    ''' </summary>
    Protected Class ImportFieldNames
        Implements ICustomFileImportFieldNames

        Public Shared SubsidyCode As String = "SubsidyCode"
        Public Shared PaymentAccountCode As String = "PaymentAccountCode"
        Public Shared SeasonCode As String = "SeasonCode"
        Public Shared SupplierCode As String = "SupplierCode"
        Public Shared SupplierModuleCode As String = "SupplierModuleCode"
        Public Shared PlantingCode As String = "PlantingCode"
        Public Shared Amount As String = "Amount"

    End Class

    Public Overrides ReadOnly Property FieldList As IEnumerable(Of String)

    Public Sub New(sysArgs As ISystemArguments, tran As DbTransaction)
        MyBase.New(sysArgs, tran)
        _Fieldlist = Me.FieldNamesToList(Of ImportFieldNames)

    End Sub

    Public Overrides Function ProcessFile(dataTable As DataTable) As IMethodResult

        Dim ret As New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Dim pas As New PaymentAccountSubsidy(SysArgs, Transaction)

        Dim createdCount As Integer = 0

        For Each dr As DataRow In dataTable.Rows

            Dim fargs As New Subsidy.FilterArguments
            fargs.SubsidyCode("=") = dr.NzStr(ImportFieldNames.SubsidyCode)
            Dim subsidyId As Integer = FetchBusinessObjectId(Of Subsidy)(fargs)

            Dim pafargs As New PaymentAccount.FilterArguments
            pafargs.PaymentAccountCode("=") = dr.NzStr(ImportFieldNames.PaymentAccountCode)
            Dim paymentAccountId As Integer = FetchBusinessObjectId(Of PaymentAccount)(pafargs)

            Dim suppFargs As New Supplier.FilterArguments
            suppFargs.SupplierCode("=") = dr.NzStr(ImportFieldNames.SupplierCode)
            Dim SupplierId As Integer = FetchBusinessObjectId(Of Supplier)(suppFargs)

            Dim seasonFargs As New Season.FilterArguments
            seasonFargs.SeasonCode("=") = dr.NzStr(ImportFieldNames.SeasonCode)
            Dim SeasonId As Integer = FetchBusinessObjectId(Of Season)(seasonFargs)

            ' Module codes are matched within the row's supplier, so the same code under another
            ' supplier is a different record.
            Dim fsmArgs As New SupplierModule.FilterArguments
            fsmArgs.SupplierId("=") = SupplierId
            fsmArgs.SupplierModuleCode("=") = dr.NzStr(ImportFieldNames.SupplierModuleCode)
            Dim SupplierModuleId As Integer = FetchBusinessObjectId(Of SupplierModule)(fsmArgs)

            ' Plantings are matched by module, code and season together, and this is the only
            ' place the season id is used.
            Dim fpargs As New Planting.FilterArguments
            fpargs.SupplierModuleId("=") = SupplierModuleId
            fpargs.PlantingCode("=") = dr.NzStr(ImportFieldNames.PlantingCode)
            fpargs.SeasonId("=") = SeasonId
            Dim PlantingId As Integer = FetchBusinessObjectId(Of Planting)(fpargs)

            ' One PaymentAccountSubsidy instance is reused for every row, so each row either
            ' reopens a record or calls AddNew before any fields are set.
            With pas
                Dim filterargs As New PaymentAccountSubsidy.FilterArguments
                filterargs.Clear()

                filterargs.SubsidyId("=") = subsidyId
                filterargs.PaymentAccountId("=") = paymentAccountId
                filterargs.SupplierId("=") = SupplierId
                filterargs.SupplierModuleId("=") = SupplierModuleId
                filterargs.PlantingId("=") = PlantingId

                ' The five ids together identify a record. A row that matches an existing record
                ' overwrites its amount; otherwise a new record is created with these five ids.
                If Not .OpenRecordByFilterArguments(filterargs).IsSuccessful Then
                    .AddNew()
                    .SubsidyId = subsidyId
                    .PaymentAccountId = paymentAccountId
                    .SupplierId = SupplierId
                    .SupplierModuleId = SupplierModuleId
                    .PlantingId = PlantingId
                End If

                ' Because this runs for every row, a matched record that had a deleted date loses
                ' it.
                .DeletedDate = Constants.EmptyDateValue
                .Amount = dr.NzDec(ImportFieldNames.Amount)

                .SaveRecord.ThrowIfError()

            End With

            ' The parent subsidy is saved once per row, so a subsidy used by several rows is saved
            ' repeatedly with the same file path.
            With pas.SubsidyParent
                .ImportedFromFile = True
                .FileName = FilePath

                .SaveRecord.ThrowIfError()
            End With

            ' Every saved row is counted, including updates of existing records. For example, a
            ' file of 3 rows where one row matched an existing record still reports 3.
            createdCount += 1

        Next

        WriteToLog($"{createdCount} subsidies were created successfully from file {FilePath}.")

        ret.SuccessMessage = $"Successfully imported {createdCount} subsidies."

        Return ret

    End Function

    ''' <summary>
    ''' Opens a record of type T on this import's transaction using the given filter and returns its
    ''' ID as an Integer. If no record opens, ThrowIfError is given a message with the class name in
    ''' words and the filter as readable text.
    ''' </summary>
    Private Function FetchBusinessObjectId(Of T As {BaseBusinessClass, New})(fargs As IFilterArguments) As Integer

        Dim ret As New T

        ret.SetSysArgs(SysArgs, Transaction)

        ret.OpenRecordWithProperties(fargs, Nothing).ThrowIfError($"{ret.ClassNameAsWords} Record does not exist ({fargs.FilterParameters.ConvertToReadableString})")

        Return CInt(ret.ID)

    End Function

End Class
