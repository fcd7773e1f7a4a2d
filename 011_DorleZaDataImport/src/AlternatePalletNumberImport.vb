' Sets the alternate pallet number on existing pallet records from the rows of an imported table.
' ValidateDataTable requires exactly one pallet-number column (full or ten-digit) plus an
' alternate-number column. ProcessFile gathers the non-blank pallet keys from the mapped column,
' then loads each pallet within the shared transaction. It asks for confirmation before the first
' overwrite, copies in the matching row's alternate number and saves the pallet.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports DorleZa.BusinessObjects

Public Class AlternatePalletNumberImport
    Inherits BaseCustomFileImport

    Public Overrides ReadOnly Property FieldList As IEnumerable(Of String)

    Protected Class ImportFieldNames
        Implements ICustomFileImportFieldNames

        Public Shared PalletNumberTenDigit As String = "PalletNumberTenDigit"
        Public Shared PalletNumber As String = "PalletNumber"
        Public Shared AlternatePalletNumber As String = "AlternatePalletNumber"
    End Class

    Public Sub New(sysArgs As ISystemArguments, tran As DbTransaction)
        MyBase.New(sysArgs, tran)
        ' The mappable column names are taken from ImportFieldNames, so only these three fields
        ' can be mapped for this import.
        FieldList = FieldNamesToList(Of ImportFieldNames)()
    End Sub

    Public Overrides Function ProcessFile(dataTable As DataTable) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Success)
        Dim overwroteConfirmation As Boolean = False

        Dim palletNumbers As IEnumerable(Of String)
        Dim counter As Integer = 0

        ' When the ten-digit column is mapped, keys are matched against the last ten characters of
        ' stored pallet numbers. Otherwise full numbers are matched. Rows with a blank key are
        ' dropped, but duplicate keys stay, so one pallet may be saved twice.
        Dim allowRightTen As Boolean = FieldExists(ImportFieldNames.PalletNumberTenDigit)
        If allowRightTen Then
            Dim upcs = From dr In dataTable.AsEnumerable Where dr.NzStr(ImportFieldNames.PalletNumberTenDigit).Length > 0 Select dr.NzStr(ImportFieldNames.PalletNumberTenDigit)
            palletNumbers = upcs.ToArray()
        Else
            Dim upcs = From dr In dataTable.AsEnumerable Where dr.NzStr(ImportFieldNames.PalletNumber).Length > 0 Select dr.NzStr(ImportFieldNames.PalletNumber)
            palletNumbers = upcs.ToArray()
        End If

        For Each palletNumber As String In palletNumbers

            Dim pallet As Pallet
            Dim fa As New Pallet.FilterArguments
            fa.PalletNumber("=") = palletNumber
            If allowRightTen Then
                ' Replaces the generated condition for the PalletNumber filter and reuses the
                ' @PalletNumber parameter added below, so a key of "0001234567" finds a stored
                ' "9990001234567".
                fa.FilterParameters.Where(Function(p) p.FieldName = ImportFieldNames.PalletNumber).FirstOrDefault.WhereCondition = "RIGHT(Pallet.PalletNumber, 10) = @PalletNumber"
            End If
            pallet = New Pallet(SysArgs, Transaction)
            Using cmd As DbCommand = SysArgs.Db.GetSqlStringCommand(pallet.GetOpenRecordSelect() & Torvovia.Core.Data.CreateWhereFromArrayList(fa))
                SysArgs.Db.AddInParameter(cmd, "@PalletNumber", DbType.String, palletNumber)
                ' A pallet that cannot be loaded is logged and skipped, and it is not counted as
                ' updated.
                If Not pallet.OpenRecordByCommand(cmd).IsSuccessful Then
                    WriteToLog($"Unable to locate pallet {palletNumber}.")
                    Continue For
                End If
            End Using

            ' Confirmation is sought only at the first loaded pallet that already has an alternate
            ' number. A yes, or having no handler, covers every later pallet. A no returns
            ' TransactionFailed after any earlier saves in this loop.
            If Not overwroteConfirmation Then
                If pallet.AlternatePalletNumber.Length > 0 Then
                    If OnConfirmRequired IsNot Nothing Then
                        If Not OnConfirmRequired.Invoke("Would you like to overwrite existing Alternate Pallet Numbers?") Then
                            WriteToLog("Operation cancelled.")
                            Return New MethodResult(IMethodResult.MethodResultStatus.TransactionFailed)
                        End If
                    End If
                    overwroteConfirmation = True
                End If
            End If

            ' The value comes from the first row whose pallet-number or ten-digit column equals
            ' the current key.
            pallet.AlternatePalletNumber = (From dr In dataTable.AsEnumerable Where dr.NzStr(ImportFieldNames.PalletNumber) = palletNumber OrElse dr.NzStr(ImportFieldNames.PalletNumberTenDigit) = palletNumber Select dr.NzStr(ImportFieldNames.AlternatePalletNumber)).FirstOrDefault

            Dim pmr As IMethodResult = pallet.SaveRecord
            ' A failed save throws, ending the whole import rather than skipping that pallet.
            If Not pmr.IsSuccessful Then pmr.Throw()
            counter += 1
        Next

        ' The total counts every non-blank key, including duplicates and pallets that were not
        ' found.
        WriteToLog($"{counter} pallets were updated out of a total of {palletNumbers.Count}")

        mr.SuccessMessage = "Successfully imported alternate pallet numbers."
        Return mr
    End Function

    Protected Overrides Function ValidateDataTable(dataTable As DataTable) As IMethodResult
        Dim vrrs As New List(Of IValidateRecordResult)

        'determine if pallet number fields were properly mapped
        If Not FieldExists(ImportFieldNames.PalletNumber) AndAlso Not FieldExists(ImportFieldNames.PalletNumberTenDigit) Then
            ' Both problems are reported under the PalletNumber field name, because a mapping for
            ' either one or the other is accepted.
            vrrs.Add(New ValidateRecordResult("PalletNumber", "Custom File Format does not have a correct mapping specified for Pallet Number or Pallet Number Ten Digit"))
        End If

        If FieldExists(ImportFieldNames.PalletNumber) AndAlso FieldExists(ImportFieldNames.PalletNumberTenDigit) Then
            vrrs.Add(New ValidateRecordResult("PalletNumber", "Custom File Format may only contain mappings for Pallet Number, or Pallet Number Ten Digit, not both."))
        End If

        If Not FieldExists(ImportFieldNames.AlternatePalletNumber) Then vrrs.Add(New ValidateRecordResult("PalletNumber", "Custom File Format does not contain a correct mapping for Alternate Pallet Number"))

        'return results
        If vrrs.Count > 0 Then
            Return New MethodResult(vrrs)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function

End Class
