' Builds pallet label data from the packing cache and queues it for printing. One LabelData is
' filled with tag and value pairs keyed by the Tags constants, given a label definition chosen by
' printer type, and then appended to args.Labels once per requested copy. An unsupported printer
' type throws after the tags are filled but before any label is appended.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class PalletBaseLabelDefinition

    Public Class Tags
        Public Const FRUIT_SIZE = "FRUIT_SIZE"
        Public Const VARIETY = "VARIETY"
        Public Const GROWMETHOD = "GROWMETHOD"
        Public Const FRUIT_CLASS = "FRUIT_CLASS"
        Public Const PACK_CODE = "PACK_CODE"
        Public Const PALLET_NUMBER = "PALLET_NUMBER"
        Public Const MAX_PACK_QTY = "MAX_PACK_QTY"
        Public Const PRINTED_DATETIME = "PRINTED_DATETIME"
        Public Const PALLETNUMBERBC = "PALLETNUMBERBC"
        Public Const PALLETNUMBERFIRST = "PALLETNUMBERFIRST"
        Public Const PALLETNUMBERLAST = "PALLETNUMBERLAST"
        Public Const BRAND = "BRAND"
    End Class

    Public Shared Function FillLabelData(args As Packing.PackingRequestArgs, labelTemplate As FixedLabelTemplate) As IMethodResult

        Dim labelData As New LabelData(labelTemplate.ID)

        With labelData.LabelData
            .Add(Tags.FRUIT_SIZE, args.Cache.FruitSizeCode)
            .Add(Tags.VARIETY, args.Cache.VarietyCode)
            .Add(Tags.GROWMETHOD, args.Cache.GrowingMethodCode)
            .Add(Tags.FRUIT_CLASS, args.Cache.FruitClassCode)
            .Add(Tags.PACK_CODE, args.Cache.PackTypeCode)
            .Add(Tags.PALLET_NUMBER, args.Cache.PalletNumber)
            .Add(Tags.MAX_PACK_QTY, args.Cache.PacksPerPallet.ToString)
            ' Date and time are joined by "@" and formatted by the current culture's short
            ' patterns.
            .Add(Tags.PRINTED_DATETIME, Now.ToShortDateString & "@" & Now.ToShortTimeString)
            .Add(Tags.BRAND, args.Cache.Brand)

            ' The split needs at least eight characters: "12345678" gives first "123" and last "45
            ' 678", while a non-empty number shorter than eight makes Substring throw.
            If Len(args.Cache.PalletNumber) > 0 Then
                .Add(Tags.PALLETNUMBERBC, args.Cache.PalletNumber)
                .Add(Tags.PALLETNUMBERFIRST, args.Cache.PalletNumber.Substring(0, 3))
                .Add(Tags.PALLETNUMBERLAST, args.Cache.PalletNumber.Substring(3, 2) & " " & args.Cache.PalletNumber.Substring(5, 3))
            End If

        End With

        Dim labelsToPrint = args.Cache.PalletBaseLabelCount

        Select Case args.PrinterType

            Case PrinterType.PrinterTypeIndex.EvdaNia
                labelData.LabelDefinition = labelTemplate.EvdaniaLabelId
            Case PrinterType.PrinterTypeIndex.TcpIp
                labelData.LabelDefinition = labelTemplate.TemplateLayout
            Case Else
                Throw New Exception("Printer type not supported")
        End Select


        ' The same LabelData instance is appended each time, so every copy shares one object; a
        ' count of zero or less appends nothing.
        For x = 1 To labelsToPrint
            args.Labels.Add(labelData)
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

End Class
