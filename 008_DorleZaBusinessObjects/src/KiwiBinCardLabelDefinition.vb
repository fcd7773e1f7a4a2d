' Lays out fixed character positions within a bin card code, names the tag keys used in label
' data, and builds one label per bin lot row. FillLabelData creates a LabelData for the given
' template, fills it using keys from the nested Tags class, and appends it to the request's Labels
' list.
Imports DorleZa.BusinessObjects.Packing
Imports DorleZa.Interfaces.Enumerators

Public Class KiwiBinCardLabelDefinition

	''' <summary>
	''' Each start equals the previous start plus its width: bin lot covers 0 to 3, site and
	''' sequence 4 to 8, and check digit 9, so a full code is 10 characters.
	''' </summary>
	Public Const INT_Start_BinLot As Integer = 0
	Public Const INT_Width_BinLot As Integer = 4

	Public Const INT_Start_SiteAndSequence As Integer = 4
	Public Const INT_Width_SiteAndSequence As Integer = 5

	Public Const INT_Start_CheckDigit As Integer = 9
	Public Const INT_Width_CheckDigit As Integer = 1

	''' <summary>
	''' Evaluates to 3, and no start position is paired with it.
	''' </summary>
	Public Const INT_Width_BinSequence As Integer = 2 + 1



	''' <summary>
	''' Adds a label to args.Labels with YARD from the row's BinLotCode column and an empty
	''' BINNUMBER; the column must exist, and a DBNull value there makes the String conversion throw.
	''' </summary>
	Public Shared Sub FillLabelData(args As PackingRequestArgs, sysArgs As Torvovia.Interfaces.ISystemArguments, templateId As FixedLabelTemplateIndex, binLotRow As DataRow)
		Dim data As New LabelData(templateId)
		With data.LabelData

			.Add(Tags.YARD, CType(binLotRow("BinLotCode"), String))
			.Add(Tags.BINNUMBER, String.Empty)

		End With
		args.Labels.Add(data)
	End Sub

	''' <summary>
	''' Returns the input unchanged, so the human-readable form is the raw bin number.
	''' </summary>
	Public Shared Function FormatBinNumberAsHR(BinNumber As String) As String
		Return BinNumber
	End Function

	''' <summary>
	''' These constants are dictionary keys in LabelData.LabelData, and Dictionary.Add throws if the
	''' same tag is added twice to one label.
	''' </summary>
	Public Class Tags
		Public Const BINLOT As String = "BINLOT"
		Public Const BINNUMBER As String = "BINNUMBER"
		Public Const BINNUMBERHR As String = "BINNUMBERHR"
		Public Const VARIETY As String = "VARIETY"
		Public Const GROWMETHOD As String = "GROWMETHOD"
		Public Const BIONUMBER As String = "BIONUMBER"
		Public Const MACODE As String = "MACODE"
		Public Const MACODESHORT As String = "MACODESHORT"
		Public Const MADESC As String = "MADESC"
		Public Const GROWINGSITENAME As String = "GROWINGSITENAME"
		Public Const KPIN As String = "KPIN"
		Public Const BINNUMBERFULL As String = "BINNUMBERFULL"
		Public Const GROWERMA As String = "GROWERMA"
		Public Const YARD As String = "YARD"
		Public Const HACODE As String = "HACODE"
		Public Const PICKINGGANG As String = "PICKINGGANG"
		Public Const HUB As String = "HUB"
		Public Const CNT As String = "CNT"
		Public Const SEASONYEAR As String = "SEASONYEAR"
		Public Const SIZES As String = "SIZES"
		Public Const RERUN As String = "RERUN"

	End Class

End Class
