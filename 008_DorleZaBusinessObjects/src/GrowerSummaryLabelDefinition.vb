' Builds a grower summary label for the current pallet. It fills the header tags from the packing
' cache, then calls GetGrowerData for the formatted grower lines. COMMENT01 is set when that call
' reports more than 12 lines. The definition is then chosen by printer type and the label is
' appended to args.Labels. GetGrowerData reads its rows from
' PalletCardLabelDefinition.GetGrowerData and formats them differently for EvdaNia and other
' printers.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.Packing

Public Class GrowerSummaryLabelDefinition


    ''' <summary>
    ''' "|" separates grower lines, and "," separates fields within a line, used only for non-EvdaNia
    ''' printers.
    ''' </summary>
    Public Const GROWER_DATA_SEPARATOR As String = "|"
    Public Const GROWER_DATA_FIELD_SEPARATOR As String = ","

    Public Class Tags
        Public Const PACK_COUNT = "PACK_COUNT"

        Public Const PALLET_NUMBER = "PALLET_NUMBER"
        Public Const MAX_PACK_QTY = "MAX_PACK_QTY"
        Public Const MATERIAL_CODE = "MATERIAL_CODE"
        Public Const MATERIAL_DESCRIPTION = "MATERIAL_DESCRIPTION"
        Public Const PACK_CODE = "PACK_CODE"
        Public Const COMMENT = "COMMENT"
        Public Const COMMENT01 = "COMMENT01"
        Public Const COMMENT02 = "COMMENT02"
        Public Const PRINTED_DATETIME = "PRINTED_DATETIME"
        Public Const GROWER_DATA = "GROWER_DATA"

    End Class


    Public Shared Function FillLabelData(ByVal args As PackingRequestArgs, ByVal sysArgs As ISystemArguments, ByVal labelTemplate As FixedLabelTemplate) As IMethodResult

        Dim growerLabel As New LabelData(labelTemplate.ID)
        Dim labelData As Dictionary(Of String, String) = growerLabel.LabelData

        With labelData

            .Add(Tags.PACK_COUNT, args.Cache.QuantityFruitPacked)

            .Add(Tags.PALLET_NUMBER, args.Cache.PalletNumber)
            .Add(Tags.MAX_PACK_QTY, args.Cache.PacksPerPallet.ToString)

            .Add(Tags.MATERIAL_CODE, args.Cache.ProductCode)
            .Add(Tags.PACK_CODE, args.Cache.PackCode)

            Dim lcComment02 As String
            ' For example, size "24", pack type "CARTON", class "1" and method "C" give "24 CART 1
            ' C", because the pack type is cut to four characters.
            lcComment02 = args.Cache.FruitSizeCode & " " & _
                          If(args.Cache.PackTypeCode.Length > 4, args.Cache.PackTypeCode.Substring(0, 4), args.Cache.PackTypeCode) & " " & _
                          args.Cache.FruitClassCode & " " & args.Cache.GrowingMethodCode
            .Add(Tags.COMMENT02, lcComment02)
            ' Date and time use the current culture's short formats, and Now() is read separately
            ' for each part.
            .Add(Tags.PRINTED_DATETIME, Now().ToShortDateString & " @ " & Now().ToShortTimeString)
        End With

        Dim lcComment01 As String, lnLineCount As Integer
        lcComment01 = ""

        ' lnLineCount is filled through the ByRef parameter. It reaches 13 for any table of 13 or
        ' more rows, so the check below fires exactly when rows were left out.
        labelData.Add(Tags.GROWER_DATA, GetGrowerData(sysArgs, args, lnLineCount))
        If (lnLineCount > 12) Then
            lcComment01 = "13 or More Lines See Fresh Pack Multi"
        End If
        labelData.Add(Tags.COMMENT01, lcComment01)

        ' Same printer choice as the pallet label: TcpIp gets the layout, EvdaNia gets the label
        ' ID, and any other type throws before the label is added.
        Select Case args.PrinterType
            Case PrinterType.PrinterTypeIndex.TcpIp
                growerLabel.LabelDefinition = labelTemplate.TemplateLayout
            Case PrinterType.PrinterTypeIndex.EvdaNia
                growerLabel.LabelDefinition = labelTemplate.EvdaniaLabelId
            Case Else
                Throw New Exception("Printer type not supported")
        End Select

        args.Labels.Add(growerLabel)
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Succeeded)


    End Function


    ''' <summary>
    ''' Returns at most 12 grower lines joined by "|". EvdaNia lines are "G01=" then the producer
    ''' padded to 5, the run code padded to 12 and the pack count right-aligned in 3, with no field
    ''' separators. Other printers get "producer,run,count". PadRight does not cut longer values,
    ''' which then push the later columns along. An empty table gives "" and a count of 0.
    ''' </summary>
    Public Shared Function GetGrowerData(ByVal sysArgs As ISystemArguments, _
                                         ByRef args As PackingRequestArgs, _
                                         ByRef growerLineCount As Integer) As String

        ' Fetched outside the Try, so failures here propagate unchanged. Failures inside the loop
        ' are rethrown as a plain Exception that carries only the message.
        Dim dt As DataTable = LabelPrinting.PalletCardLabelDefinition.GetGrowerData(sysArgs, args)

        Try

            Dim producerFarmWithAreaCode As String = ""
            Dim productionRunCodeWithBatch As String = ""


            Dim growerData As New System.Text.StringBuilder
            Dim count As Integer = 0
            For Each dr As DataRow In dt.Rows
                count += 1
                ' count is incremented before this test, so the 13th row exits with count 13 and
                ' is not written.
                If (count > 12) Then
                    ' Only the first 12 lines are output
                    Exit For
                End If

                If growerData.Length > 0 Then growerData.Append(GROWER_DATA_SEPARATOR)
                ' For example, producer "AB12", run "R1234" and count 7 give "G01=AB12 R1234" plus
                ' seven spaces and then "  7" for EvdaNia, or "AB12,R1234,7" otherwise.
                If (args.PrinterType = PrinterType.PrinterTypeIndex.EvdaNia) Then
                    growerData.Append(String.Format("G{0}=", count.ToString.PadLeft(2, "0")))
                End If

                producerFarmWithAreaCode = dr("ProducerCode").ToString
                If (args.PrinterType <> PrinterType.PrinterTypeIndex.EvdaNia) Then
                    growerData.Append(producerFarmWithAreaCode)
                    growerData.Append(GROWER_DATA_FIELD_SEPARATOR)
                Else
                    growerData.Append(producerFarmWithAreaCode.PadRight(5))
                End If

                productionRunCodeWithBatch = dr("ProductionRunCodeWithBatch").ToString
                If (args.PrinterType <> PrinterType.PrinterTypeIndex.EvdaNia) Then
                    growerData.Append(productionRunCodeWithBatch)
                    growerData.Append(GROWER_DATA_FIELD_SEPARATOR)
                Else
                    growerData.Append(productionRunCodeWithBatch.PadRight(12))
                End If

                ' A DBNull or non-numeric PackCount throws here, and the whole call then fails.
                Dim cases As Integer = CType(dr("PackCount"), Integer)
                If (args.PrinterType <> PrinterType.PrinterTypeIndex.EvdaNia) Then
                    growerData.Append(cases)
                Else
                    growerData.Append(cases.ToString.PadLeft(3))
                End If

            Next

            growerLineCount = count
            Return growerData.ToString

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function


End Class
