' Carries the layout and validation metadata for one property's edit control, such as display
' name, required and length attributes, data type and control size. MaximumLength prefers an
' explicitly set value and otherwise reads the string length attribute. FullWidthRequiredInPixels
' adds the label, the control and the gap given to the constructor to size a row.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Interfaces

Public Class GenericUIData
    Implements IGenericUIData, IRadPropertyKey

    Public Property DisplayNameAttrib As DisplayNameAttribute Implements IGenericUIData.DisplayNameAttrib
    Public Property RequiredAttrib As RequiredAttribute Implements IGenericUIData.RequiredAttrib
    Public Property StringLengthAttrib As StringLengthAttribute Implements IGenericUIData.StringLengthAttrib
    Public Property RadListFilterAttrib As RadListFilterAttribute Implements IGenericUIData.RadListFilterAttrib
    Public Property DataTypeName As String = "String" Implements IGenericUIData.DataTypeName
    Public Property PropertyName As String Implements IGenericUIData.PropertyName
    Public Property EditControlHeightInPixels As Integer = 20 Implements IGenericUIData.EditControlHeightInPixels
    Public Property EditControlWidthInPixels As Integer Implements IGenericUIData.EditControlWidthInPixels
    Public Property DataAnnotationsDataType As DataType Implements IGenericUIData.DataAnnotationsDataType

    Public Property MaximumLength As Integer Implements IGenericUIData.MaximumLength
        Get
            ' A positive set value wins; setting 0 or less falls back to StringLengthAttrib, and
            ' with no attribute the result is 0.
            If _MaximumLength > 0 Then Return _MaximumLength
            If StringLengthAttrib Is Nothing = False Then Return StringLengthAttrib.MaximumLength
            Return 0
        End Get
        Set(ByVal value As Integer)
            _MaximumLength = value
        End Set
    End Property
    Private _MaximumLength As Integer

    Public Property UIHint As String = String.Empty Implements IGenericUIData.UIHint
    Public Property LabelIsRequired As Boolean Implements IGenericUIData.LabelIsRequired
    Private _standardGapBetweenControlsInPixels As Integer

    ''' <summary>
    ''' The gap is fixed per instance and is added once after the label and once after the edit
    ''' control.
    ''' </summary>
    Public Sub New(standardGapBetweenControlsInPixels As Integer)
        _standardGapBetweenControlsInPixels = standardGapBetweenControlsInPixels
    End Sub

    ''' <summary>
    ''' Example: with gap 5, label 100 and control 200, the result is 100+5+200+5 = 310 when a label
    ''' is needed, or 200+5 = 205 without one.
    ''' </summary>
    Public ReadOnly Property FullWidthRequiredInPixels(labelWidthInPixels As Integer) As Integer Implements IGenericUIData.FullWidthRequiredInPixels
        Get
            Dim totalWidthRequired As Integer = 0
            If LabelIsRequired = True Then
                totalWidthRequired += labelWidthInPixels + _standardGapBetweenControlsInPixels
            End If

            totalWidthRequired += EditControlWidthInPixels + _standardGapBetweenControlsInPixels
            Return totalWidthRequired
        End Get
    End Property

    Public Property RadPropertyKey As RadPropertyKey Implements IRadPropertyKey.RadPropertyKey, IGenericUIData.RadPropertyKey

End Class
