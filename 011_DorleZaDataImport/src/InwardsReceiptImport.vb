' Turns import rows into inwards receipts, grouping the rows by supplier code. Each group becomes
' one saved receipt, and that group's rows are then split by pallet number to create each pallet
' and its packs. Receipt header values come from the first row of a supplier group, so later rows
' in the group only add pallet and pack data. Validation requires every column except a set of
' optional ones, and it rejects any pallet number that appears under more than one supplier. The
' receipt number is read and advanced through the application registry wrapper, which is opened on
' the import's transaction.
Imports System.Data.Common
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.MethodResultExtensions
Imports DorleZa.Interfaces.BusinessObjects
Imports DorleZa.Interfaces.DapperObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class InwardsReceiptImport
    Inherits BaseCustomFileImport

    ''' <summary>
    ''' Each shared field holds a column header that is looked up in the import rows. The
    ''' constructor turns these into FieldList, and ValidateDataTable requires all of them except
    ''' the ones it excludes.
    ''' </summary>
    Protected Class ImportFieldNames
        Implements ICustomFileImportFieldNames

        ''' <summary>
        ''' Supplier code is the grouping key for receipts. Transport company, truck and driver are
        ''' read only from the first row of each supplier group.
        ''' </summary>
        Public Shared SupplierCode As String = "SupplierCode"
        Public Shared TransportCompanyCode As String = "TransportCompanyCode"
        Public Shared Truck As String = "Truck"
        Public Shared Driver As String = "Driver"

        ''' <summary>
        ''' Pallet number groups a supplier's rows into pallets, and the pallet type is taken from
        ''' the first row of each such group.
        ''' </summary>
        Public Shared PalletNumber As String = "PalletNumber"
        Public Shared PalletTypeCode As String = "PalletTypeCode"

        Public Shared SupplierModuleCode As String = "SupplierModuleCode"
        Public Shared ProductCode As String = "ProductCode"
        Public Shared BatchCode As String = "BatchCode"
        Public Shared PlantingCode As String = "PlantingCode"
        Public Shared PlantingStartDate As String = "PlantingStartDate"
        Public Shared PlantingEndDate As String = "PlantingEndDate"
        Public Shared BatchHarvestDate As String = "BatchHarvestDate"
        Public Shared PackNumber As String = "PackNumber"
        Public Shared PackedOnDate As String = "PackedOnDate"
        Public Shared BestBeforeDate As String = "BestBeforeDate"
        Public Shared DisplayUntilDate As String = "DisplayUntilDate"
        Public Shared Weight As String = "Weight"
        Public Shared PackHarvestDate As String = "PackHarvestDate"
        Public Shared PlantingSeasonCode As String = "PlantingSeasonCode"

        ''' <summary>
        ''' External load fields are copied onto the receipt from the first row of the supplier
        ''' group, and validation treats them as optional.
        ''' </summary>
        Public Shared ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Shared ExternalLoadRef As String = "ExternalLoadRef"

    End Class

    ''' <summary>
    ''' DestinationFacilityId starts at 0 and is written unchanged onto every receipt the import
    ''' creates.
    ''' </summary>
    Public Class InwardsReceiptImportOptions
        Inherits BaseCustomFileImportOptions

        Public Sub New()

            DestinationFacilityId = 0

        End Sub

        Public Property DestinationFacilityId As Integer

    End Class

    Public Overrides ReadOnly Property FieldList As IEnumerable(Of String)
    Public Property ImportOptions As InwardsReceiptImportOptions

    Public Sub New(sysArgs As ISystemArguments, tran As DbTransaction, Optional options As InwardsReceiptImportOptions = Nothing)
        MyBase.New(sysArgs, tran, options)
        _Fieldlist = Me.FieldNamesToList(Of ImportFieldNames)
        Me.ImportOptions = options
    End Sub

    Public Overrides Function ProcessFile(dataTable As DataTable) As IMethodResult

        Return CreateInwardsReceipt(dataTable)

    End Function

    Private Function CreateInwardsReceipt(dataTable As DataTable) As IMethodResult

        Dim ret As New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Try

            Dim firstRriDr As DataRow
            ' Each distinct supplier code, as read by NzStr, gives one receipt. For example, rows
            ' for suppliers A, B, A give two receipts, and the first one holds both A rows.
            For Each receiptGroup In dataTable.AsEnumerable.GroupBy(Function(dr) dr.NzStr(ImportFieldNames.SupplierCode))

                Dim irr As New InwardsReceipt(SysArgs, Transaction)
                With irr
                    Dim appReg As AppRegistryWraper = Registry.AppReg(SysArgs, Transaction)
                    ' Each group takes the current registry value as its number and writes back
                    ' the next one. For example, with NextReceiptNumber at 500, two supplier
                    ' groups get receipts 500 and 501 and the registry is left at 502.
                    Dim receiptNumber As Integer = appReg.NextReceiptNumber
                    appReg.NextReceiptNumber = receiptNumber + 1
                    firstRriDr = receiptGroup.First
                    .InwardsReceiptNumber = CStr(receiptNumber)
                    .SupplierId = BusinessObjects.Util.GetBusinessObjectId(Of Supplier)(ImportFieldNames.SupplierCode, receiptGroup.Key, False)
                    ' The supplier comes from the group key, while the transport company comes
                    ' from the first row's code, which validation allows to be absent.
                    .TransportCompanyId = BusinessObjects.Util.GetBusinessObjectId(Of TransportCompany)(ImportFieldNames.TransportCompanyCode, receiptGroup.First.NzStr(ImportFieldNames.TransportCompanyCode), False)
                    .Truck = receiptGroup.First.NzStr(ImportFieldNames.Truck)
                    .Driver = receiptGroup.First.NzStr(ImportFieldNames.Driver)

                    .ImportFileName = FileName
                    .ReceiptedDate = Date.Now

                    .InwardsReceiptTypeId = InwardsReceiptType.InwardsReceiptTypeIndex.Pallet

                    ' The registry flag decides whether new receipts start as Temporary or go
                    ' straight to Stock.
                    If Registry.AppReg(SysArgs, Transaction).UseInwardsReceiptStatus Then
                        .InwardsReceiptStatusId = InwardsReceiptStatus.InwardsReceiptStatusIndex.Temporary
                    Else
                        .InwardsReceiptStatusId = InwardsReceiptStatus.InwardsReceiptStatusIndex.Stock
                    End If
                    .SourceFacilityId = -1

                    .DestinationFacilityId = ImportOptions.DestinationFacilityId

                    .ImportedFromFile = True

                    .ExternalLoadNumber = firstRriDr.NzStr(ImportFieldNames.ExternalLoadNumber)
                    .ExternalLoadRef = firstRriDr.NzStr(ImportFieldNames.ExternalLoadRef)

                    ' The receipt is saved before CreateReceiptPallets hands it to
                    ' InventoryHelper. A failed save throws, and the Catch below turns it into a
                    ' failed result, so no further supplier groups are processed.
                    .SaveRecord.ThrowIfError()

                    WriteToLog($"Created inwards receipt {.InwardsReceiptNumber}")

                End With

                ' CopyToDataTable gives the pallet step only this supplier's rows. A failed result
                ' is rethrown so the whole method returns that failure, and receipts already saved
                ' for earlier groups are not undone here.
                CreateReceiptPallets(irr, receiptGroup.CopyToDataTable()).ThrowIfError()

            Next

        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        ret.SuccessMessage = "Successfully imported inward receipts."

        Return ret

    End Function

    Private Function CreateReceiptPallets(receipt As InwardsReceipt, supplierDataTable As DataTable) As IMethodResult

        ' One supplier's rows are split by pallet number, and each group yields one pallet with
        ' that number plus the packs built from its rows.
        For Each receiptPalletGroup In supplierDataTable.AsEnumerable.GroupBy(Function(dr) dr.NzStr(ImportFieldNames.PalletNumber))
            Try

                Dim palletType As String = receiptPalletGroup.First.NzStr(ImportFieldNames.PalletTypeCode)
                ' The pallet is created under the number given in the file and is tied to the
                ' receipt passed in.
                Dim pallet As Pallet = InventoryHelper.CreateReceiptedPalletUsingExistingPalletNumber(SysArgs, receipt, receiptPalletGroup.Key, palletType, Transaction)
                WriteToLog($"Created pallet {receiptPalletGroup.Key} with pallet type {palletType}")

                InventoryHelper.CreateReceiptedPacksForPallet(SysArgs, receipt, pallet, receiptPalletGroup.AsEnumerable, Transaction).ThrowIfError()
                WriteToLog($"Created packs for pallet {receiptPalletGroup.Key}")

            Catch ex As Exception
                ' Processing stops at the first failing pallet. Pallets already created for this
                ' receipt stay, and the message carries the exception text back to
                ' CreateInwardsReceipt, which rethrows it.
                Return New MethodResult(ex).WithFormat($"An error has occured creating the receipt's inventory: {ex.Message}")
            End Try
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    Protected Overrides Function ValidateDataTable(dataTable As DataTable) As IMethodResult

        ' FieldList columns not excluded here must be present in the file; the excluded ones may
        ' be missing.
        Dim result As IMethodResult = ValidateFieldsExist(dataTable, FieldList.Except({ImportFieldNames.PlantingEndDate,
                                                       ImportFieldNames.TransportCompanyCode,
                                                       ImportFieldNames.Truck,
                                                       ImportFieldNames.Driver,
                                                       ImportFieldNames.BestBeforeDate,
                                                       ImportFieldNames.DisplayUntilDate,
                                                       ImportFieldNames.ExternalLoadNumber,
                                                       ImportFieldNames.ExternalLoadRef}).ToList, Nothing)

        Dim errPalletNumbers As New List(Of String)

        ' An anonymous type with a Key property compares by value, so rows with the same pallet
        ' number land in one group.
        For Each palletGroup In dataTable.AsEnumerable.GroupBy(Function(dr) New With {Key .PalletNumber = dr.NzStr(ImportFieldNames.PalletNumber)})

            ' A pallet whose rows carry more than one supplier code would be split across receipts
            ' by CreateInwardsReceipt. For example, pallet P1 with rows for suppliers A and B is
            ' reported here.
            If palletGroup.Select(Function(gr) gr.NzStr(ImportFieldNames.SupplierCode)).Distinct.Count > 1 Then
                errPalletNumbers.Add(palletGroup.Key.PalletNumber)
            End If

        Next

        If errPalletNumbers.Count > 0 Then
            result.ValidationErrors.Add(New ValidateRecordResult(ImportFieldNames.PalletNumber, $"The following pallets have multiple suppliers and can not be imported: {Join(errPalletNumbers.ToArray, ",")}"))
        End If

        ' Any validation error, whether from missing columns or from mixed-supplier pallets, marks
        ' the result Failed.
        If result.ValidationErrors.Count > 0 Then
            result.Result = IMethodResult.MethodResultStatus.Failed
        End If

        Return result

    End Function

End Class
