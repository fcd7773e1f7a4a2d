Imports System.Collections.Generic
Namespace WelteLix
''' <summary>
''' Describes one edit control: its bound property, caption, control type, validation, lookup source
''' and layout placement.
''' </summary>
Public Class ControlProperties
  'Note - this class is used by both the E&F and Generic Defining Process

  Enum ValidationMethodIndex   'Need too match entries in RadProcessValidationMethods table
    ''' <summary>
    ''' Undefined is 0, so every constructor leaves ValidationMethod at Undefined unless it is set
    ''' afterwards.
    ''' </summary>
    Undefined = 0
    Required = 1
    UseRange = 2
    AllowBlanksOrZero = Undefined
    None = Undefined
    [String] = Required
    BasicValidation = Required
    IsRequiredFieldValid = Required
    Mandatory = Required
    MustSupplyAValue = Required
    NonBlank = Required
    NonSpaceAlphaNumericString = Required
    NotNull = Required
    RequiredField = Required
    Text = Required
    TrimString = Required
    NumericOrDateRange = UseRange
    Range = UseRange
  End Enum

  Public PropertyName As String

  Public Caption As String

  Public ControlTypeName As String   'Refers to a RadProcessControlTypes record (UIHint attribute)

  Public IgnoreValue As Object

  Public InitialValue As Object

  Public Control As Object     'Returned from the EF & F form when it does an Add Control call

  Public LayoutCtrlItem As Object      'Required for use by Generic Defining Process form.  Refers to any Layout Control item (containing label and control).
  Public CaptionControl As Object  'Reference to caption control (generally for WordWrap purposes)

  Public LookUpDataObject As IRGDataObject    'Not required when used in the E&F - only used when doing custom code defining

  Public Hidden As Boolean

  Public IsReadOnly As Boolean

  Public selectMessageId As Long

  Public AnchorRight As Boolean
  ''' <summary>
  ''' Stays 0 unless a maxLength overload is used or the field is set directly.
  ''' </summary>
  Public MaxLength As Integer

  Public ControlGroupIndex As Integer   'This 'points-back' to the ControlGroup containing this control

  Public RefreshAfterValueChangeItems As New List(Of ControlProperties)  'populated when doing the defining process, automatically populated 

  ''' <summary>
  ''' Starts empty and is filled through AddFixedFilterValue, so it is not Nothing unless
  ''' reassigned.
  ''' </summary>
  Public FixedFilterValues As New List(Of FixedFilterValue) 'allows developer to setup control to only list records matching certain filter conditions only

  Public UpperCase As Boolean
  Public SuperAdminOnly As Boolean

  Public ValidationMethod As ValidationMethodIndex 'Set by Defining process, or by developer if manually embedded

  Public MinValue As Object 'Set by Defining process, or by developer if manually embedded
  Public MaxValue As Object 'Set by Defining process, or by developer if manually embedded

  Public WidthRequired As Integer
  Public ColumnIndex As Integer

  ''' <summary>
  ''' Leaves every field at its default: group 0, captions and names Nothing, both lists empty.
  ''' </summary>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Overloads without a controlGroupIndex place the control in group 0.
  ''' </summary>
  Public Sub New(ByVal propertyName As String, ByVal caption As String, ByVal controlTypeName As String, ByVal ignoreValue As Object, ByVal initialValue As Object)
    NewCommon(0, propertyName, caption, controlTypeName, ignoreValue, initialValue, False, Nothing)
  End Sub

  Public Sub New(ByVal controlGroupIndex As Integer, ByVal propertyName As String, ByVal caption As String, ByVal controlTypeName As String, ByVal ignoreValue As Object, ByVal initialValue As Object)
    NewCommon(controlGroupIndex, propertyName, caption, controlTypeName, ignoreValue, initialValue, False, Nothing)
  End Sub

  Public Sub New(ByVal propertyName As String, ByVal caption As String, ByVal controlTypeName As String, ByVal ignoreValue As Object, ByVal initialValue As Object, ByVal hidden As Boolean)
    NewCommon(0, propertyName, caption, controlTypeName, ignoreValue, initialValue, hidden, Nothing)
  End Sub

  Public Sub New(ByVal propertyName As String, ByVal caption As String, ByVal controlTypeName As String, ByVal ignoreValue As Object, ByVal initialValue As Object, ByVal maxLength As Integer)
    ' NewCommon never touches MaxLength, so setting it before the call keeps the value.
    Me.MaxLength = maxLength
    NewCommon(0, propertyName, caption, controlTypeName, ignoreValue, initialValue, False, Nothing)
  End Sub

  Public Sub New(ByVal controlGroupIndex As Integer, ByVal propertyName As String, ByVal caption As String, ByVal controlTypeName As String, ByVal ignoreValue As Object, ByVal initialValue As Object, ByVal maxLength As Integer)
    Me.MaxLength = maxLength
    NewCommon(controlGroupIndex, propertyName, caption, controlTypeName, ignoreValue, initialValue, False, Nothing)
  End Sub

  Public Sub New(ByVal propertyName As String, ByVal caption As String, ByVal controlTypeName As String, ByVal ignoreValue As Object, ByVal initialValue As Object, ByVal lookUpDataObject As IRGDataObject)
    NewCommon(0, propertyName, caption, controlTypeName, ignoreValue, initialValue, False, lookUpDataObject)
  End Sub

  Public Sub New(ByVal controlGroupIndex As Integer, ByVal propertyName As String, ByVal caption As String, ByVal controlTypeName As String, ByVal ignoreValue As Object, ByVal initialValue As Object, ByVal lookUpDataObject As IRGDataObject)
    NewCommon(controlGroupIndex, propertyName, caption, controlTypeName, ignoreValue, initialValue, False, lookUpDataObject)
  End Sub

  Public OldLookUpDataObject As IDataObject       'Only used by generic UI 

  ''' <summary>
  ''' Unlike the other lookup overloads, this leaves LookUpDataObject as Nothing and keeps the
  ''' object in OldLookUpDataObject instead.
  ''' </summary>
  Public Sub New(ByVal controlGroupIndex As Integer, ByVal propertyName As String, ByVal caption As String, ByVal controlTypeName As String, ByVal ignoreValue As Object, ByVal initialValue As Object, ByVal oldLookUpDataObject As IDataObject)
    NewCommon(controlGroupIndex, propertyName, caption, controlTypeName, ignoreValue, initialValue, False, Nothing)
    Me.OldLookUpDataObject = oldLookUpDataObject
  End Sub


  ''' <summary>
  ''' Shared by all constructors. MaxLength and OldLookUpDataObject are set outside it by the
  ''' overloads that take them.
  ''' </summary>
  Private Sub NewCommon(controlGroupIndex As Integer, ByVal propertyName As String, ByVal caption As String, ByVal controlTypeName As String, ByVal ignoreValue As Object, ByVal initialValue As Object, hidden As Boolean, ByVal lookUpDataObject As IRGDataObject)
    Me.ControlGroupIndex = controlGroupIndex
    Me.PropertyName = propertyName
    Me.Caption = caption
    Me.ControlTypeName = controlTypeName
    Me.IgnoreValue = ignoreValue
    Me.InitialValue = initialValue
    Me.LookUpDataObject = lookUpDataObject
    Me.Hidden = hidden
  End Sub

  ''' <summary>
  ''' There is no duplicate check, so the same item can be listed more than once.
  ''' </summary>
  Public Sub AddRefreshAfterValueChangesItem(ByVal cp As ControlProperties)
    RefreshAfterValueChangeItems.Add(cp)
  End Sub

  ''' <summary>
  ''' Repeated calls for one property add separate entries, and nothing is merged or replaced.
  ''' </summary>
  Public Sub AddFixedFilterValue(propertyName As String, value As Object)
    FixedFilterValues.Add(New FixedFilterValue(propertyName, value))
  End Sub

End Class
End Namespace
