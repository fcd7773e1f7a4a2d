' Prints labels for a set of packs, using the printer and label type from the user's
' LabelPrinterDefaults record for the label type of the first pack's job. The pack-id overload
' loads the packs and calls the list overload.
Imports DorleZa.BusinessObjects
Imports DorleZa.Reporting
Imports Torvovia.Interfaces
Public Class PackLabelPrinter

    Public Shared Sub PrintPackLabels(ByVal sysArgs As ISystemArguments, ByVal packIds As List(Of Integer), ByVal userId As Integer)
        PrintPackLabels(sysArgs, New Pack(sysArgs).ListAsPacksByPackIds(packIds), userId)
    End Sub

    Public Shared Sub PrintPackLabels(ByVal sysArgs As ISystemArguments, ByVal packs As List(Of Pack), ByVal userId As Integer)

        'process each pack and print their labels
        If packs.Count = 0 Then Return
        ' The label type comes from the first pack only, so every pack in the list is printed with
        ' that one set of defaults.
        Dim labelTypeId = packs(0).PackJob.LabelTypeId
        Dim printerDefaults As New LabelPrinterDefaults(sysArgs)
        With printerDefaults
            ' Only a non-deleted default for this label type and user is used; if none opens
            ' successfully, nothing is printed and no error is reported.
            If .OpenRecordByFilterArguments(New LabelPrinterDefaults.FilterArguments With {
                .DeletedDate = Constants.EmptyDateValue,
                .LabelTypeId = labelTypeId, .AppUserId = userId}).Result = MethodResultStatus.Success Then

                LabelGenerator.CreateLabel(packs.Select(Function(p) CInt(p.ID)).ToList(), .Printer, sysArgs, labelType:= .LabelType)

            End If
        End With

    End Sub

End Class
