''' <summary>
''' Holds one label's data for a template: raw tag values in LabelData, a second dictionary for
''' formatted values, and print settings. The constructor leaves both dictionaries empty and the
''' strings empty rather than Nothing, so callers such as FillLabelData can add entries straight
''' away.
''' </summary>
Public Class LabelData
	Implements ILabelData

#Region " Constructors "
	Public Sub New(templateID As Integer)
		Me.TemplateID = templateID
		Me.LabelData = New Dictionary(Of String, String)
		ErrorMessage = String.Empty
		SourceRequest = String.Empty
		FormattedLabelData = New Dictionary(Of String, String)
		' The count starts at 1, not 0, and PrintFromByte starts at False, until a caller sets
		' them.
		DuplicateLabelCount = 1
		LabelDefinition = ""
		PrintFromByte = False
	End Sub


#End Region

#Region " Public Properties "

	Public Property TemplateID As Integer Implements ILabelData.TemplateID

	Public Property LabelData As System.Collections.Generic.Dictionary(Of String, String) Implements ILabelData.LabelData

	Public Property ErrorMessage As String Implements ILabelData.ErrorMessage

	Public Property SourceRequest As String Implements ILabelData.SourceRequest

	Public Property FormattedLabelData As System.Collections.Generic.Dictionary(Of String, String) Implements ILabelData.FormattedLabelData

	Public Property DuplicateLabelCount As Integer Implements ILabelData.DuplicateLabelCount

	Public Property LabelDefinition As String Implements ILabelData.LabelDefinition

	Public Property PrintFromByte As Boolean Implements ILabelData.PrintFromByte
#End Region

End Class
