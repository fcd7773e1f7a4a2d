' Writes every grower return listed by a payments view to a timestamped CSV in the configured
' export folder, then flags those returns as exported. ExportGrowerReturn runs the steps in order:
' validate the folder, fetch the rows, capture their ids, drop the id column, write the file, then
' mark the records. The file is written before any record is flagged, so a failed write changes no
' records. If flagging fails, the file is deleted and SetReturnsToExported reverts the records it
' had already saved. Every failure comes back as FunctionError with its message rather than being
' thrown.
Imports System.IO
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class GrowerReturnExportPaymentsPlus

    Private _sysArgs As ISystemArguments

    Public Sub New(ByVal sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public Function ExportGrowerReturn() As IMethodResult

        ' {0} is filled with the current time formatted as yyyyMMddHHmmss.
        Const ExportFileName = "PaymentDataExtract_{0}.csv"

        Try

            Dim exportFolderPath As String = String.Empty

            ' The timestamp is precise to the second, so runs more than a second apart get
            ' distinct file names.
            Dim fileName As String = String.Format(ExportFileName, Now.ToString("yyyyMMddHHmmss"))
            exportFolderPath = AppReg(_sysArgs).GrowerReturnExportFolder

            If String.IsNullOrEmpty(exportFolderPath) Then Throw New Exception("Please set grower return export folder in export settings.")
            ' A trailing backslash is added so the path always ends as a folder, for example
            ' C:\Exports becomes C:\Exports\.
            If Right(exportFolderPath, 1) <> "\" Then exportFolderPath += "\"
            If Not IO.Directory.Exists(exportFolderPath) Then Throw New Exception($"Unable to locate file path {exportFolderPath}")

            Dim exportData As DataTable = FetchExportData()
            If exportData.Rows.Count = 0 Then Throw New Exception("No grower returns to export")

            ' Ids are captured before the column is removed, because they are needed afterwards to
            ' flag the records but must not appear in the CSV.
            Dim growerReturnIds As List(Of Integer) =
                (From row In exportData Select row.NzInt("GrowerReturnId")).ToList

            exportData.Columns.Remove("GrowerReturnId")

            Dim methodResult As IMethodResult = WriteExportDataToFile(exportFolderPath, fileName, exportData)
            If methodResult.Result <> MethodResultStatus.Success Then Throw New Exception(methodResult.ErrorMessage)

            methodResult = SetReturnsToExported(growerReturnIds)

            If methodResult.Result <> MethodResultStatus.Success Then
                ' The file is removed so that it does not stay behind while its returns remain
                ' unflagged.
                If IO.File.Exists(IO.Path.Combine(exportFolderPath, fileName)) Then IO.File.Delete(IO.Path.Combine(exportFolderPath, fileName))
                Throw New Exception(methodResult.ErrorMessage)
            End If

            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult(MethodResultStatus.FunctionError, ex.Message)

        End Try

    End Function

    Private Function FetchExportData() As DataTable

        Return New vw_GrowerReturnExportPaymentsPlus(_sysArgs, Nothing).ListAsDataTable(Nothing)

    End Function

    Private Function WriteExportDataToFile(ByVal exportFolderPath As String,
        ByVal fileName As String, ByVal exportData As DataTable) As IMethodResult

        Try

            Call DataTableToCSV(exportData, Path.Combine(exportFolderPath, fileName))

            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult(MethodResultStatus.FunctionError,
                                    $"Error writting export data to file - {ex.Message}")

        End Try

    End Function

    ''' <summary>
    ''' Opens and saves each return one at a time and records the ids saved so far. On the first
    ''' open or save failure, it walks that list and sets Exported back to False, ignoring whether
    ''' each revert succeeds. It then reports the original error.
    ''' </summary>
    Private Function SetReturnsToExported(ByVal growerReturnIds As List(Of Integer)) As IMethodResult

        Dim exportedIds As New List(Of Integer)

        Try

            For Each id As Integer In growerReturnIds
                Dim growerReturn As New GrowerReturn(_sysArgs)
                With growerReturn
                    Dim methodResult As IMethodResult = .OpenRecord(id)

                    If methodResult.Result <> MethodResultStatus.Success Then
                        Throw New Exception($"cannot open grower return, {methodResult.ErrorMessage}")
                    End If

                    .Exported = True

                    methodResult = .SaveRecord()

                    If methodResult.Result <> MethodResultStatus.Success Then
                        Throw New Exception($"cannot save grower return, {methodResult.ErrorMessage}")
                    End If

                    exportedIds.Add(id)
                End With
            Next

            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception

            For Each exportedId As Integer In exportedIds
                Dim revertReturn As New GrowerReturn(_sysArgs)
                If revertReturn.OpenRecord(exportedId).Result = MethodResultStatus.Success Then
                    revertReturn.Exported = False
                    revertReturn.SaveRecord()
                End If
            Next

            Return New MethodResult(MethodResultStatus.FunctionError,
                                    $"Error setting grower returns to exported - {ex.Message}")

        End Try

    End Function

End Class
