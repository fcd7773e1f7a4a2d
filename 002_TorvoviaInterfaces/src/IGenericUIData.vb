Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Metadata used to build one edit control from a property and its data annotations.
''' </summary>
Public Interface IGenericUIData

  ''' <summary>
  ''' Specifies the field (and therefore Property name) 
  ''' </summary>
  Property PropertyName() As String

  Property DataAnnotationsDataType As DataType
  Property DataTypeName() As String

  Property DisplayNameAttrib() As DisplayNameAttribute

  Property RequiredAttrib() As RequiredAttribute

  Property StringLengthAttrib() As StringLengthAttribute

  Property RadListFilterAttrib() As RadListFilterAttribute

  Property UIHint() As String

  ''' <summary>
  ''' Indentifier of RadProcess Key (can be null if RadPropKey.ObjectName differs)
  ''' </summary>
  Property RadPropertyKey() As RadPropertyKey

  Property EditControlWidthInPixels() As Integer

  Property EditControlHeightInPixels() As Integer
  ''' <summary>
  ''' A default property with a parameter, so obj(120) reads it for a label that is 120 pixels wide.
  ''' </summary>
  Default ReadOnly Property FullWidthRequiredInPixels(ByVal labelWidthInPixels As Integer) As Integer


  ''' <summary>
  ''' Only Required for 
  ''' Describes any associated DB field's maximum length
  ''' </summary>
  Property MaximumLength() As Integer

  ''' <summary>
  ''' Label Is Required - to provide adequate space for mandary indicator symbol
  ''' </summary>
  Property LabelIsRequired() As Boolean

End Interface
