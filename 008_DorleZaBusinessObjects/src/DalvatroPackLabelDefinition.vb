' Builds one LabelData for a fixed label template from the packing cache in args. It fills a
' dictionary that maps tag keys to printed text and picks the label definition by printer type. It
' then appends the label to args.Labels. The grade and count values depend on the template ID and
' on two flags in Application.SessionCache. The pick code comes from the first pick date through
' DateToCode.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.Packing

''' <summary>
''' Fills the tag values for the Dalvatro carton and pallet card templates and queues the finished
''' label on args.Labels.
''' </summary>
Public Class DALVATROPackLabelDefinition
    ''' <summary>
    ''' The constant values are the dictionary keys that the template uses. NETWEIGHT's key is
    ''' "WKN", not its own name. Each key can be added only once per label, because Dictionary.Add
    ''' throws on a duplicate key.
    ''' </summary>
    Public Class Tags
        Public Const VARIETY = "VARIETY"
        Public Const GRADE = "GRADE"
        Public Const PACKER = "PACKER"
        Public Const PICKCODE = "PICKCODE"
        Public Const GROWER = "GROWER"
        Public Const COUNT = "COUNT"
        Public Const FRUIT_SIZE = "FRUIT_SIZE"

        Public Const PALLET_NUMBER = "PALLET_NUMBER"
        Public Const ITEMCODE = "ITEMCODE"
        Public Const PACKDATE = "PACKDATE"
        Public Const PICKDATE = "PICKDATE"
        Public Const TU = "TU"
        Public Const PACK_BARCODE = "PACK_BARCODE"
        Public Const ASP = "ASP"

        Public Const ADDRESS01 = "ADDRESS01"
        Public Const ADDRESS02 = "ADDRESS02"
        Public Const ADDRESS03 = "ADDRESS03"
        Public Const ADDRESS04 = "ADDRESS04"
        Public Const ADDRESS05 = "ADDRESS05"

        Public Const BGM = "BGM"
        Public Const VARIETYCOUNT = "VARIETYCOUNT"
        Public Const VARIETYGRADE = "VARIETYGRADE"
        Public Const BC1 = "BC1"
        Public Const TEMPPC = "TEMPPC"

        Public Const ALTERNATIVEVARIETY = "ALTERNATIVEVARIETY"

        Public Const PACKRUN = "PACKRUN"
        Public Const LOTCODE = "LOTCODE"
        Public Const NAME = "NAME"
        Public Const BRAND = "BRAND"
        Public Const GROWINGREGION = "GROWINGREGION"
        Public Const VARIETYDESCRIPTION = "VARIETYDESCRIPTION"
        Public Const PRINTEDTIME = "PRINTEDTIME"

        Public Const PACKTYPE = "PACKTYPE"

        Public Const DROP = "DROP"

        Public Const NETWEIGHT = "WKN"

    End Class

    ''' <summary>
    ''' Expects "dd/MM/yy" text and returns a month letter followed by the two-digit day. Months run
    ''' from July as A through June as L. For example, "05/09/24" has month "09", so it gives "C05".
    ''' A month outside 01 to 12 gives just the day. Null input throws at Trim.
    ''' </summary>
    Private Shared Function DateToCode(lcDate As String) As String
        ' Empty or whitespace-only text gives "" without being split.
        If String.IsNullOrEmpty(lcDate.Trim) = True Then
            Return ""

        End If
        ' Text with no "/" makes parts(1) throw IndexOutOfRangeException.
        Dim parts() As String = lcDate.Split("/")
        Dim month As String = parts(1)
        Dim day As String = parts(0).Trim.PadLeft(2, "0")
        Dim letter As String = ""
        Select Case month
            Case "07"
                letter = "A"
            Case "08"
                letter = "B"
            Case "09"
                letter = "C"
            Case "10"
                letter = "D"
            Case "11"
                letter = "E"
            Case "12"
                letter = "F"
            Case "01"
                letter = "G"
            Case "02"
                letter = "H"
            Case "03"
                letter = "I"
            Case "04"
                letter = "J"
            Case "05"
                letter = "K"
            Case "06"
                letter = "L"
        End Select
        Dim dateCode As String = letter & day.Trim
        Return dateCode

    End Function
    ''' <summary>
    ''' Returns Succeeded once the label is queued. It throws on an unsupported printer type or a
    ''' duplicate key, and in either case the label is not added.
    ''' </summary>
    Public Shared Function FillLabelData(ByVal labelTemplate As FixedLabelTemplate, ByVal args As PackingRequestArgs) As IMethodResult
        Dim palletLabel As New LabelData(labelTemplate.ID)
        Dim labelData As Dictionary(Of String, String) = palletLabel.LabelData

        With labelData

            ' The pallet card prints the class code unmapped, and its count is FruitPerPack
            ' formatted to a whole number.
            If labelTemplate.ID = Interfaces.Enumerators.FixedLabelTemplateIndex.PalletCardTemplate Then
                .Add(Tags.GRADE, args.Cache.FruitClassCode)
                .Add(Tags.COUNT, args.Cache.FruitPerPack.ToString("f0"))
            Else
                ' The class code is trimmed so that padded codes still match. "1" and "E" print
                ' "1", "3" prints "3" and "P" prints "PRC". "2" depends on the template, and every
                ' other code prints "CHOICE".
                Select Case args.Cache.FruitClassCode.Trim
                    Case "1", "E"
                        .Add(Tags.GRADE, "1")
                    Case "2"
                        ' Class "2" prints "2" on the two temp carton templates. It also prints
                        ' "2" when OverrideChoiceReplacement is set, or on the B label template
                        ' when OverrideDalvatroLabelTags is set. Otherwise it prints "CHOICE".
                        If labelTemplate.ID = Interfaces.Enumerators.FixedLabelTemplateIndex.PrcAndOnpCartonTempTemplate Or labelTemplate.ID = Interfaces.Enumerators.FixedLabelTemplateIndex.PrcAndPmCartonTempTemplate Then
                            .Add(Tags.GRADE, "2")
                        ElseIf Application.SessionCache.OverrideChoiceReplacement OrElse (labelTemplate.ID = Interfaces.Enumerators.FixedLabelTemplateIndex.PrcAndPmBLabelTemplate AndAlso Application.SessionCache.OverrideDalvatroLabelTags) Then
                            .Add(Tags.GRADE, "2")
                        Else
                            .Add(Tags.GRADE, "CHOICE")
                        End If
                    Case "3"
                        .Add(Tags.GRADE, "3")
                    Case "P"
                        ' Display the correct code/description on the DALVATRO card/label
                        .Add(Tags.GRADE, "PRC")
                    Case Else
                        .Add(Tags.GRADE, "CHOICE")
                End Select

                ' The B label template uses the count label from the material item code instead of
                ' a value built from size and pack count.
                If labelTemplate.ID = Interfaces.Enumerators.FixedLabelTemplateIndex.PrcAndPmBLabelTemplate Then
                    ' The count tag on the template is used to print
                    ' the single most representative crucial count for that label/card/waybill card
                    .Add(Tags.COUNT, args.Cache.MaterialItemCodeCountLabel.Trim)
                Else
                    ' The size code alone is printed when it equals the whole-number pack count.
                    ' For example, size "24" with FruitPerPack 24 gives "24", while size "L" with
                    ' 18 gives "L/18".
                    If args.Cache.FruitPerPack.ToString("f0") = Trim(args.Cache.FruitSizeCode) Then
                        .Add(Tags.COUNT, args.Cache.FruitSizeCode.Trim)
                    Else
                        .Add(Tags.COUNT, args.Cache.FruitSizeCode.Trim & "/" & Convert.ToInt32(args.Cache.FruitPerPack).ToString)
                    End If
                End If
            End If

            ' The prefix is for any labels flagged as packer cold room, any other will have a blank prefix.
            .Add(Tags.PACKER, IIf(args.Cache.MaterialGroupOptionsAddToPackerCode, "PK0", "") & args.Cache.TrackAndTraceFacilityCode)

            ' Unlike COUNT, FRUIT_SIZE is added untrimmed.
            .Add(Tags.FRUIT_SIZE, args.Cache.FruitSizeCode)

            ' The avocado carton template adds " Avocado" to both variety tags and appends
            ' ProductionArea to the grower code.
            If labelTemplate.ID = Interfaces.Enumerators.FixedLabelTemplateIndex.GalterioAvocadoCartonTemplate Then
                .Add(Tags.VARIETY, args.Cache.VarietyCode.Trim & " Avocado")
                .Add(Tags.ALTERNATIVEVARIETY, args.Cache.AlternativeDescription.Trim & " Avocado")
                ' The leading P is for any labels flagged as packer cold room, any other will have a blank prefix.
                .Add(Tags.GROWER, IIf(args.Cache.MaterialGroupOptionsAddToPackerCode, "P", "") & args.Cache.ProducerCode & args.Cache.ProductionArea)
            Else
                .Add(Tags.VARIETY, args.Cache.VarietyCode.Trim)
                .Add(Tags.ALTERNATIVEVARIETY, args.Cache.AlternativeDescription.Trim)
                .Add(Tags.GROWER, IIf(args.Cache.MaterialGroupOptionsAddToPackerCode, "P", "") & args.Cache.ProducerCode)
            End If


            ' PACKDATE comes from the production run start date, not from the current date.
            .Add(Tags.PACKDATE, args.Cache.ProductionRunStartDate.ToString("dd/MM/yy"))

            ' FirstPickDate equal to EmptyDateValue means no pick date, so PICKDATE is blank. IIf
            ' still formats the date in both cases.
            .Add(Tags.PICKDATE, IIf(args.Cache.FirstPickDate = Torvovia.Interfaces.Constants.EmptyDateValue, "", args.Cache.FirstPickDate.ToString("dd/MM/yy")))

            ' If() short-circuits, so DateToCode is called only for a real pick date and gets the
            ' same "dd/MM/yy" text as PICKDATE.
            .Add(Tags.PICKCODE, If(args.Cache.FirstPickDate = Torvovia.Interfaces.Constants.EmptyDateValue, "", DALVATROPackLabelDefinition.DateToCode(args.Cache.FirstPickDate.ToString("dd/MM/yy"))))

            .Add(Tags.ITEMCODE, args.Cache.MaterialItemCode)

            'PLT2333 - label requirements
            .Add(Tags.PALLET_NUMBER, args.Cache.PalletNumber)
            .Add(Tags.TU, args.Cache.MaterialItemCodeTu)
            .Add(Tags.BC1, args.Cache.MaterialItemCodeBc)

            .Add(Tags.ASP, args.Cache.LabelDisplayDataASP)
            .Add(Tags.BGM, "PRO")
            .Add(Tags.ADDRESS01, args.Cache.LabelDisplayDataAddress01.Trim)
            .Add(Tags.ADDRESS02, args.Cache.LabelDisplayDataAddress02.Trim)
            .Add(Tags.ADDRESS03, args.Cache.LabelDisplayDataAddress03.Trim)
            .Add(Tags.ADDRESS04, args.Cache.LabelDisplayDataSupplierAddress01.Trim)
            .Add(Tags.ADDRESS05, args.Cache.LabelDisplayDataSupplierAddress02.Trim)
            ' Reads back the COUNT entry added above, so it has to stay after both count branches.
            ' The literal "COUNT" matches Tags.COUNT.
            .Add(Tags.VARIETYCOUNT, args.Cache.VarietyCode.Trim & " " & palletLabel.LabelData("COUNT"))
            .Add(Tags.VARIETYGRADE, args.Cache.VarietyDescription.Trim & " " & args.Cache.MaterialItemCodeCountLabel.Trim)
            ' TEMPPC carries the same pallet number as PALLET_NUMBER.
            .Add(Tags.TEMPPC, args.Cache.PalletNumber)
            .Add(Tags.PACKRUN, args.Cache.Packrun)

            ' legacy support
            .Add(Tags.LOTCODE, args.Cache.LotCode)
            .Add(Tags.NAME, args.Cache.Name)
            .Add(Tags.BRAND, args.Cache.Brand)
            .Add(Tags.GROWINGREGION, args.Cache.GrowingRegion)
            .Add(Tags.VARIETYDESCRIPTION, args.Cache.VarietyDescription)
            .Add(Tags.PACKTYPE, args.Cache.HandlingUnitCode)
            .Add(Tags.DROP, args.Cache.PrintingStationAreaName)
            .Add(Tags.NETWEIGHT, Util.TrimTrialingZeros(args.Cache.NetPackWeight))

            Dim dtPrinted As DateTime = Now()
            ' Uses 12-hour time with the designator in upper case and its dots removed. For
            ' example, 14:05 gives "02:05 PM", and a culture designator of "p.m." also ends up as
            ' "PM".
            Dim printedTime As String = String.Format("{0} {1}", dtPrinted.ToString("hh:mm"), dtPrinted.ToString("tt").Replace(".", "").ToUpper)
            .Add(Tags.PRINTEDTIME, printedTime)

        End With
        palletLabel.PrintFromByte = labelTemplate.PrintFromByte
        palletLabel.TemplateID = labelTemplate.ID
        ' TCP/IP printers get the full template layout, while EvdaNia printers get the template's
        ' EvdaniaLabelId instead.
        Select Case args.PrinterType
            ' A TcpIp printer gets the full template layout.
            Case PrinterType.PrinterTypeIndex.TcpIp
                palletLabel.LabelDefinition = labelTemplate.TemplateLayout
            ' An EvdaNia printer gets only the template's label ID.
            Case PrinterType.PrinterTypeIndex.EvdaNia
                palletLabel.LabelDefinition = labelTemplate.EvdaniaLabelId
            Case Else
                ' Thrown after the dictionary is filled but before args.Labels.Add, so the list is
                ' left unchanged.
                Throw New Exception("Printer type not supported")
        End Select
        args.Labels.Add(palletLabel)
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Succeeded)

    End Function


End Class
