' Maps an import method id to a new importer of the matching concrete type and maps an importer
' back to its id. Each new importer shares the caller's ISystemArguments and optional transaction.
Imports DbClient = System.Data.Common
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class CustomFileImportFactory

    ''' <summary>
    ''' An id with no case throws NotImplementedException, so a new importer needs a case both here
    ''' and in GetImporterIdFromImporterInstance.
    ''' </summary>
    Public Shared Function GetImporterInstance(sysArgs As ISystemArguments, importerId As CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex, Optional tran As DbClient.DbTransaction = Nothing) As ICustomFileImport
        Select Case importerId
            Case CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.AlternatePalletNumberUpdate
                Return New AlternatePalletNumberImport(sysArgs, tran)
            Case CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.PaymentAccountSubsidyImport
                Return New PaymentAccountSubsidyImport(sysArgs, tran)
            Case CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.InwardsReceiptImport
                Return New InwardsReceiptImport(sysArgs, tran, Nothing)
            Case CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.SalesInvoiceImport
                Return New SalesInvoiceImport(sysArgs, tran, Nothing)
            Case CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.OrderImport
                Return New OrderImport(sysArgs, tran, Nothing)
            Case Else
                Throw New NotImplementedException("This import method has not been implemented.")
        End Select
    End Function

    ''' <summary>
    ''' The exact runtime type is compared, so a subclass of one of these importers matches no case
    ''' and throws. With no declared return type, the enum value is returned as Object.
    ''' </summary>
    Public Shared Function GetImporterIdFromImporterInstance(importer As ICustomFileImport)
        Select Case importer.GetType
            Case GetType(AlternatePalletNumberImport)
                Return CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.AlternatePalletNumberUpdate
            Case GetType(PaymentAccountSubsidyImport)
                Return CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.PaymentAccountSubsidyImport
            Case GetType(InwardsReceiptImport)
                Return CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.InwardsReceiptImport
            Case GetType(SalesInvoiceImport)
                Return CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.SalesInvoiceImport
            Case GetType(OrderImport)
                Return CustomFileFormatImportMethod.CustomFileFormatImportMethodIndex.OrderImport
            Case Else
                Throw New NotImplementedException("This import method has not been implemented.")
        End Select
    End Function
End Class
