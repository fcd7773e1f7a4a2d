' Reads a comma-separated file and, for each data line, creates or updates the DespatchCost record
' for that line's despatch and pack type, then sets its cost. Callers build the importer with
' system arguments and a file path, then call BeginFileImport, which runs the import and hands
' back any collected messages. A line that fails adds a message through BuildImportMessage to the
' shared StringBuilder, and the loop moves on, so one bad line does not stop the rest. The same
' three business objects are reused for every line.
Imports System.IO
Imports Torvovia.Interfaces 
Imports DorleZa

Public Class DespatchCostImporter

    Private _sysArgs As ISystemArguments
    Private _fileName As String
    Private _importMessage As New System.Text.StringBuilder

    ''' <summary>
    ''' Field positions within a split line: 0 is the despatch reference, 1 the pack type code, 2
    ''' the cost.
    ''' </summary>
    Enum ImportFileStructureIndex
        DespatchRef
        PackTypeCode
        Cost
    End Enum

    Public Sub New(sysargs As ISystemArguments, fileName As String)
        _sysArgs = sysargs
        _fileName = fileName
    End Sub

    ''' <summary>
    ''' importErrMessage is only assigned when at least one message was collected, so otherwise the
    ''' caller's value stays as it was.
    ''' </summary>
    Public Sub BeginFileImport(ByRef importErrMessage As String)
        ImportFile()
        If _importMessage.Length > 0 Then
            importErrMessage = _importMessage.ToString
        End If
    End Sub

    Private Sub ImportFile()
        Dim DespatchCost As New DespatchCost(_sysArgs)
        Dim Despatch As New Despatch(_sysArgs)
        Dim PackType As New ProductFreightCode(_sysArgs)

        Dim Count As Integer = 0
        Dim LogErrMessage As String = String.Empty
        Dim AllLines() As String = File.ReadAllLines(_fileName)
        For Each line As String In AllLines
            Count += 1
            Try
                ' The first line is treated as a header and skipped.
                If Not Count = 1 Then
                    ' A line with fewer than three fields raises an index exception, which the
                    ' Catch below turns into a message for that line.
                    Dim values() As String = line.Split(",")
                    ' Hyphens become slashes before the lookup, so "D-12" is searched as "D/12",
                    ' while messages still show the text as it appears in the file.
                    Dim DespatchRef As String = values(ImportFileStructureIndex.DespatchRef).Replace("-", "/")

                    Dim OpenResult As IMethodResult = Despatch.OpenRecordByDespatchRef(DespatchRef)
                    If OpenResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        LogErrMessage = OpenResult.ErrorMessage
                        BuildImportMessage(String.Format("Could not open despatch {0}.", values(ImportFileStructureIndex.DespatchRef)))
                        Continue For
                    End If
                    Dim DespatchId As Integer = Despatch.ID

                    OpenResult = PackType.OpenRecordByProductFreightCodeCode(values(ImportFileStructureIndex.PackTypeCode))
                    If OpenResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        LogErrMessage = OpenResult.ErrorMessage
                        BuildImportMessage(String.Format("Could not open Pack Type {0}.", values(ImportFileStructureIndex.PackTypeCode)))
                        Continue For
                    End If
                    Dim PackTypeId As Integer = PackType.ID

                    With DespatchCost
                        Dim Criteria As New DespatchCost.FilterArguments
                        Criteria.DespatchId("=") = DespatchId
                        Criteria.PackTypeId("=") = PackTypeId

                        ' No existing record for this despatch and pack type means a new one is
                        ' added; otherwise the opened record is updated in place.
                        If .OpenRecordByFilterArguments(Criteria).Result <> IMethodResult.MethodResultStatus.Success Then
                            'Insert
                            .AddNew()
                            .DespatchId = DespatchId
                            .PackTypeId = PackTypeId
                        End If
                        'Update values that come as a part of this particular file
                        If IsNumeric(values(ImportFileStructureIndex.Cost)) Then
                            .Cost = CDec(values(ImportFileStructureIndex.Cost))
                        Else
                            BuildImportMessage(String.Format("Could not create/update Despatch Cost record for despatch {0} - {1} is not a valid value for Cost.", values(ImportFileStructureIndex.DespatchRef), values(ImportFileStructureIndex.Cost)))
                            Continue For
                        End If

                        Dim SaveResult As IMethodResult = .SaveRecord
                        If SaveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            LogErrMessage = SaveResult.ErrorMessage
                            BuildImportMessage(String.Format("Could not save Despatch Cost record for despatch {0} and pack type {1} - {2}.",
                                                                         values(ImportFileStructureIndex.DespatchRef),
                                                                         values(ImportFileStructureIndex.PackTypeCode),
                                                                         LogErrMessage))
                            Continue For
                        End If
                    End With
                End If
            Catch ex As Exception
                ' Only the exception text is kept, without the line content, and processing
                ' continues with the next line.
                BuildImportMessage(ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Messages are joined with a newline between them, with no leading newline before the first.
    ''' </summary>
    Private Sub BuildImportMessage(message As String)
        If _importMessage.Length > 0 Then
            _importMessage.Append(vbNewLine)
        End If
        _importMessage.Append(message)
    End Sub
End Class
