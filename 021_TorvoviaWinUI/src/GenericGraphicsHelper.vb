' Builds and lays out generated edit and filter controls for generic data items on a container,
' and measures the text those controls need. An instance creates a hidden button's Graphics and a
' Tahoma 8.25 font when constructed; CalculateMaxCaptionWidth and the text-width methods use them
' to size each item's edit control and find the caption column width, and Dispose releases them.
' The shared GenericControlAdd chooses a control from the item's UIHint, then its DataAnnotations
' type, then its .NET type name, calls ColumnAdjust, adds a caption label where needed, and builds
' the editor. Each editor is registered through a GenericControlsAddToCollection overload, and
' every control built here takes the current args.tabIndex and then increments it.
Option Explicit On

Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.Data
Imports DevExpress.XtraEditors.Repository


''' <summary>
''' A helper class for Graphics manipulation for Generic Object usage
''' </summary>
Public Class GenericGraphicsHelper
  Implements IDisposable

  ''' <summary>
  ''' Picks the type mapping CalculateMaxCaptionWidth uses: Filtering maps through
  ''' GetFilterControlTypeByDataType, and any other value maps through GetControlTypeByDataType.
  ''' </summary>
  Public Enum GenericControlTypeIndex
    Editing
    Filtering
  End Enum

  ''' <summary>
  ''' Size of a single date editor; the height is also given to the lookup, multi-select and text
  ''' editors built below.
  ''' </summary>
  Public Const DateTimeControlWidthInPixels = 91
  Public Const DateTimeControlHeightInPixels = 20

  ''' <summary>
  ''' Width of a date range control
  ''' </summary>
  Public Const rsDateRangeWidthInPixels = 228

  ''' <summary>
  ''' Height of a date range control
  ''' </summary>
  Public Const rsDateRangeHeightInPixels = 112

  ''' <summary>
  ''' Of these layout values, only ListControlGroupControlFiltersY1Start is used inside this class,
  ''' as the CheckEdit height returned by GetControlHeight.
  ''' </summary>
  Public Const DistanceInPixelsBetweenCaptionAndEditControl = 16
  Public Const EditFormMinimumWidth = 633
  Public Const EditFormX1Start = 16
  Public Const EditFormX2Start = 316
  Public Const EditFormY1Start = 16
  Public Const ListControlGroupControlFiltersY1Start = 25
  Public Const ListFormMinimumWidth = 633

  ''' <summary>
  ''' Measuring state is created by the constructor and released by Dispose; GetTextWidth and
  ''' GetTextWidthUsingMaxCharacterCount read it, so they find Nothing here once the instance is
  ''' disposed.
  ''' </summary>
  Private mMeasureGraphics As Graphics
  Private mStdFont As Font
  Private mMeasureButton As Button

  ''' <summary>
  ''' Called only from the constructor.
  ''' </summary>
  Private Sub MeasureGraphicsInit()
    mStdFont = New Font("Tahoma", 8.25)
    ' Measuring uses an unshown button's graphics in pixel units, so widths match the real
    ' controls only while they use this same font.
    mMeasureButton = New Button()
    mMeasureGraphics = mMeasureButton.CreateGraphics
    mMeasureGraphics.PageUnit = GraphicsUnit.Pixel
  End Sub

  ''' <summary>
  ''' Makes one pass over the collection, writing each item's edit control height and, for most
  ''' items, its width, in place. It returns the widest caption among items that are neither check
  ''' boxes nor memos, never less than 112. For example, captions measuring 90 and 140 pixels give
  ''' 140, and captions all under 112 give 112.
  ''' </summary>
  Public Function CalculateMaxCaptionWidth(ByRef genericUIDataList As Collection, genericControlType As GenericControlTypeIndex) As Integer
    ' Floor for the caption column, so short captions never shrink it below 112 pixels.
    Dim maxWidth As Integer = 112
    For Each genericUIData As IGenericUIData In genericUIDataList
      Dim controlType As String
      Select Case genericControlType
        Case GenericControlTypeIndex.Filtering
          controlType = GetFilterControlTypeByDataType(genericUIData.DataTypeName)
        Case Else
          controlType = GetControlTypeByDataType(genericUIData.DataTypeName)
      End Select
      ' For a type name neither mapping knows, the control type is String.Empty and
      ' GetControlHeight falls to its default of 32.
      genericUIData.EditControlHeightInPixels = GetControlHeight(controlType)
      Dim textWidth As Integer = GetTextWidth(genericUIData.DisplayNameAttrib.DisplayName)
      Select Case controlType
        ' A check box draws its caption as its own text, so it is sized as caption plus 30 pixels
        ' and left out of the caption column; Continue For skips the length-based sizing. In
        ' Filtering mode a Boolean maps to rsYesNoAnyControl instead and lands in Case Else.
        Case "CheckEdit"
          genericUIData.EditControlWidthInPixels = textWidth + 30
          Continue For

        Case "MemoEdit"
          genericUIData.EditControlWidthInPixels = GetTextWidth(New String("X"c, 80))
          genericUIData.EditControlHeightInPixels = 76
          Continue For

        Case Else
          If textWidth > maxWidth Then
            maxWidth = textWidth
          End If
      End Select
      ' A declared maximum length sets the width as that many X characters, capped at 60. For
      ' example, a maximum of 255 measures 60 X's and a maximum of 20 measures 20 X's.
      If genericUIData.StringLengthAttrib IsNot Nothing Then
        Dim length As Integer = genericUIData.StringLengthAttrib.MaximumLength
        If length > 60 Then
          length = 60
        End If
        genericUIData.EditControlWidthInPixels = GetTextWidth(New String("X"c, length))
      Else
        ' Without a length attribute, only multiline and email types set a width here; every other
        ' item keeps whatever EditControlWidthInPixels it already had.
        Select Case genericUIData.DataAnnotationsDataType
          Case DataType.MultilineText
            genericUIData.EditControlWidthInPixels = GetTextWidth(New String("X"c, 80))
            genericUIData.EditControlHeightInPixels = 76

          Case DataType.EmailAddress
            genericUIData.EditControlWidthInPixels = GetTextWidth(New String("X"c, 100))
        End Select
      End If
    Next
    Return maxWidth
  End Function

  ''' <summary>
  ''' MeasureString returns a Single, which CType rounds to the nearest whole pixel.
  ''' </summary>
  Public Function GetTextWidth(value As String) As Integer
    Return CType(mMeasureGraphics.MeasureString(value, mStdFont).Width, Integer)
  End Function

  ''' <summary>
  ''' Measures a run of X characters of the given count; zero or negative counts measure a single X,
  ''' so -5 gives the width of one X.
  ''' </summary>
  Public Function GetTextWidthUsingMaxCharacterCount(maxCharacterCount As Integer) As Integer
    If maxCharacterCount <= 0 Then
      maxCharacterCount = 1
    End If
    Return CType(mMeasureGraphics.MeasureString(New String("X"c, maxCharacterCount), mStdFont).Width, Integer)
  End Function

  ''' <summary>
  ''' Editing-mode mapping from a .NET type name to an editor type name; names other than DateTime,
  ''' String and Boolean get String.Empty.
  ''' </summary>
  Public Shared Function GetControlTypeByDataType(dataType As String) As String
    Dim controlType As String
    Select Case dataType
      Case "DateTime" : controlType = "DateEdit"
      Case "String" : controlType = "TextEdit"
      Case "Boolean" : controlType = "CheckEdit"
      Case Else : controlType = String.Empty
    End Select
    Return controlType
  End Function

  ''' <summary>
  ''' Filtering swaps dates for the range control and Booleans for the yes/no/any control; other
  ''' names use the editing mapping.
  ''' </summary>
  Public Shared Function GetFilterControlTypeByDataType(dataType As String) As String
    Dim controlType As String
    Select Case dataType
      Case "DateTime" : controlType = "rsDateRangeControl"
      Case "String" : controlType = "TextEdit"
      Case "Boolean" : controlType = "rsYesNoAnyControl"
      Case Else : controlType = GetControlTypeByDataType(dataType)
    End Select
    Return controlType
  End Function

  ''' <summary>
  ''' Only TextEdit returns True; CheckEdit and every other name return False.
  ''' </summary>
  Public Shared Function ControlNeedsLabel(controlType As String) As Boolean
    Select Case controlType
      Case "TextEdit" : Return True
      Case "CheckEdit" : Return False
      Case Else : Return False
    End Select
  End Function

  ''' <summary>
  ''' Heights in pixels. The height argument is used only for MemoEdit and ListBoxControl, which add
  ''' 12, so a height of 64 gives 76. Unknown names get 32.
  ''' </summary>
  Public Shared Function GetControlHeight(controlType As String, Optional height As Integer = 0) As Integer
    Select Case controlType
      Case "LabelControl" : Return 19
      Case "TextEdit", "DateEdit", "LookUpEdit" : Return 26
      Case "CheckEdit" : Return ListControlGroupControlFiltersY1Start
      Case "MemoEdit", "ListBoxControl" : Return height + 12
      Case "rsLookupControl" : Return 24
      Case "rsDateRangeControl" : Return rsDateRangeHeightInPixels
      Case Else : Return 32
    End Select
  End Function

  ''' <summary>
  ''' Adds a generic control appropriate to the UI data and type of support required
  ''' </summary>
  ''' <returns>True if a control was generated</returns>
  Public Shared Function GenericControlAdd(ByRef genericContainer As IWelteLixControlsContainer, ByRef args As GenericControlArguments, ByRef genericUIDataItem As IGenericUIData) As Boolean
    ' Decide what type of graphical control if appropriate for the UIHint or DataType
    With genericUIDataItem
      If .UIHint.Length > 0 Then
        ' Only the first three characters are compared, so any hint starting with DDL or Mul
        ' selects these branches whatever follows.
        Select Case Mid(.UIHint, 1, 3)
          Case "DDL"
            .LabelIsRequired = True
            ' Lookup editors get a fixed 312-pixel width, replacing any width
            ' CalculateMaxCaptionWidth set.
            .EditControlWidthInPixels = 312
            ' See if we want to push this editing control to the next column before adding anything to the form
            ColumnAdjust(args, genericUIDataItem)
            ' Add a caption label
            AddLabelControl(genericContainer, args, .PropertyName, .DisplayNameAttrib.DisplayName, args.maxLabelWidth, True)
            ' Add drop down list
            AddDropDownListControl(genericContainer, genericUIDataItem, args)
          Case "Mul"
            .LabelIsRequired = True
            .EditControlWidthInPixels = 312
            ' See if we want to push this editing control to the next column before adding anything to the form
            ColumnAdjust(args, genericUIDataItem)
            ' Add a caption label
            AddLabelControl(genericContainer, args, .PropertyName, .DisplayNameAttrib.DisplayName, args.maxLabelWidth, True)
            ' Add drop down list
            AddMultiSelectDropDownListControl(genericContainer, genericUIDataItem, args)
          Case Else
            Select Case .UIHint
              ' Either hint gives a labelled yes/no/any control on a filter container and a plain
              ' check box on an edit form, so the container type decides rather than the hint
              ' name.
              Case "CheckBox", "rsYesNoAnyControl"
                ' See if we want to push this editing control to the next column before adding anything to the form
                ColumnAdjust(args, genericUIDataItem)
                If args.GenericControlsAreFilters Then
                  AddLabelControl(genericContainer, args, .PropertyName, .DisplayNameAttrib.DisplayName, args.maxLabelWidth, True)
                  AddYesNoAnyControl(genericContainer, args, genericUIDataItem)
                Else
                  AddCheckBoxControl(genericContainer, args, genericUIDataItem)
                End If
              ' The range control shows the display name as its own CaptionText, so no separate
              ' label is added.
              Case "rsDateRangeControl"
                .LabelIsRequired = False
                .EditControlWidthInPixels = rsDateRangeWidthInPixels
                .EditControlHeightInPixels = rsDateRangeHeightInPixels
                ' See if we want to push this editing control to the next column before adding anything to the form
                ColumnAdjust(args, genericUIDataItem)
                AddrsDateRangeControl(genericContainer, args, genericUIDataItem)
              Case Else
                ' Do we have an out of UIHint section or a developer defined .UIHint="XX"
                ' This is typically when we have a 3rd party or custom editing control
                ' to be displayed.
                Return False
            End Select
        End Select
      Else

        ' No UIHint: the DataAnnotations data type chooses among email, password and multiline
        ' editors before the type name is consulted.
        Select Case .DataAnnotationsDataType
          Case DataType.EmailAddress
            .LabelIsRequired = True
            ' See if we want to push this editing control to the next column before adding anything to the form
            ColumnAdjust(args, genericUIDataItem)
            ' Add a caption label
            AddLabelControl(genericContainer, args, .PropertyName, .DisplayNameAttrib.DisplayName, args.maxLabelWidth, True)
            ' Set before AddTextControl because that method copies MaximumLength into the editor's
            ' character limit.
            .MaximumLength = 100
            AddTextControl(genericContainer, args, genericUIDataItem)
          Case DataType.Password
            .LabelIsRequired = True
            ' See if we want to push this editing control to the next column before adding anything to the form
            ColumnAdjust(args, genericUIDataItem)
            ' Add a caption label
            AddLabelControl(genericContainer, args, .PropertyName, .DisplayNameAttrib.DisplayName, args.maxLabelWidth, True)
            AddTextControl(genericContainer, args, genericUIDataItem)
          Case DataType.MultilineText
            .LabelIsRequired = True
            ' See if we want to push this editing control to the next column before adding anything to the form
            ColumnAdjust(args, genericUIDataItem)
            ' Add a caption label
            AddLabelControl(genericContainer, args, .PropertyName, .DisplayNameAttrib.DisplayName, args.maxLabelWidth, True)
            AddMemoControl(genericContainer, args, genericUIDataItem)
          Case Else
            ' Fallback on the .NET type name. A Boolean here gets no caption label in filter mode,
            ' unlike the UIHint path.
            Select Case .DataTypeName
              Case "String"
                .LabelIsRequired = True
                ' See if we want to push this editing control to the next column before adding anything to the form
                ColumnAdjust(args, genericUIDataItem)
                ' Add a caption label
                AddLabelControl(genericContainer, args, .PropertyName, .DisplayNameAttrib.DisplayName, args.maxLabelWidth, True)
                AddTextControl(genericContainer, args, genericUIDataItem)
              Case "Boolean"
                ' See if we want to push this editing control to the next column before adding anything to the form
                ColumnAdjust(args, genericUIDataItem)
                If args.GenericControlsAreFilters Then
                  AddYesNoAnyControl(genericContainer, args, genericUIDataItem)
                Else
                  AddCheckBoxControl(genericContainer, args, genericUIDataItem)
                End If
              Case "DateTime"
                If args.GenericControlsAreFilters Then
                  .LabelIsRequired = False
                  .EditControlWidthInPixels = rsDateRangeWidthInPixels
                  .EditControlHeightInPixels = rsDateRangeHeightInPixels
                  ' See if we want to push this editing control to the next column before adding anything to the form
                  ColumnAdjust(args, genericUIDataItem)
                  AddrsDateRangeControl(genericContainer, args, genericUIDataItem)
                Else
                  .LabelIsRequired = True
                  Dim isReadOnly As Boolean
                  ' Created-date properties, matched without regard to case, are shown read-only
                  ' on edit forms.
                  Select Case .PropertyName.ToLower
                    Case "createddatetime", "createddate"
                      isReadOnly = True
                    Case Else
                      isReadOnly = False
                  End Select
                  .EditControlWidthInPixels = DateTimeControlWidthInPixels '91
                  .EditControlHeightInPixels = DateTimeControlHeightInPixels '20
                  ' See if we want to push this editing control to the next column before adding anything to the form
                  ColumnAdjust(args, genericUIDataItem)
                  ' Add a caption label
                  AddLabelControl(genericContainer, args, .PropertyName, .DisplayNameAttrib.DisplayName, args.maxLabelWidth, True)
                  AddDateTimeControl(genericContainer, args, isReadOnly, genericUIDataItem)
                End If
              ' Decimals use a text editor; AddTextControl applies a numeric mask for this type
              ' name.
              Case "Decimal"
                .LabelIsRequired = True
                ' See if we want to push this editing control to the next column before adding anything to the form
                ColumnAdjust(args, genericUIDataItem)
                ' Add a caption label
                AddLabelControl(genericContainer, args, .PropertyName, .DisplayNameAttrib.DisplayName, args.maxLabelWidth, True)
                AddTextControl(genericContainer, args, genericUIDataItem)

              Case Else
                ' Do we have a new DataType set in code that we haven't accounted for?
                Return False
            End Select
        End Select

      End If
    End With
    Return True
  End Function

  ''' <summary>
  ''' Determines if the specified control can be added to the current column OR if we need to move to the next column
  ''' </summary>
  Private Shared Sub ColumnAdjust(ByRef args As GenericControlArguments, ByRef genericUIDataItem As IGenericUIData)
    ' If the caption start plus the item's full width would pass maxFormWidth, args is asked to
    ' reset its column, but only when the control is not already in column 0; in column 0 an
    ' overwide control stays where it is. For example, 316 plus 400 is 716, which passes 633 and
    ' triggers a reset from column 1.
    With genericUIDataItem
      If args.CaptionControlX1 + .FullWidthRequiredInPixels(args.maxLabelWidth) > args.maxFormWidth Then
        ' The control width needs to be put into the next column to the defined Grid Control search box item
        If args.ControlColumnIndex > 0 Then
          args.ControlColumnReset()
        End If
      End If
    End With
  End Sub

  ''' <summary>
  ''' Builds a single-select lookup at the edit position, fills it, registers it, then applies any
  ''' ignore value. Filters request a select-all entry and edit forms a select entry. Any failure is
  ''' rethrown as a SystemException carrying the property name and the original exception text.
  ''' </summary>
  Private Shared Sub AddDropDownListControl(ByRef genericContainer As IWelteLixControlsContainer, ByRef genericUIDataItem As IGenericUIData, args As GenericControlArguments)
    Dim propertyName As String = genericUIDataItem.PropertyName
    Dim myControl As New LookUpEdit()
    Dim currentControlWidthInPixels As Integer = genericUIDataItem.EditControlWidthInPixels
    Try
      With myControl
        .Tag = genericUIDataItem
        .Location = New Point(args.EditControlX1, args.y1)
        .Name = "Cmb" & propertyName
        ' A blank NullText leaves the editor empty when it has no value.
        .Properties.NullText = ""
        .Size = New Size(currentControlWidthInPixels, DateTimeControlHeightInPixels)
        .TabIndex = args.tabIndex
        args.tabIndex += 1
      End With

      Dim addItem As Constants.addItemIndex
      If args.GenericControlsAreFilters Then
        addItem = Constants.addItemIndex.addItemSelectAll
      Else
        addItem = Constants.addItemIndex.addItemSelect
      End If
      LoadDropDownList(genericContainer, myControl, propertyName, addItem)

      GenericControlsAddToCollection(genericContainer, myControl, genericUIDataItem)

      ' Does this property have a ignore value? 
      ' If so set the control to the ignore value if it is different. This ensures that Generic filters will work
      ' for selecting all items
      With genericUIDataItem
        ' LoadDropDownList may already have chosen the first row; a declared ignore value replaces
        ' that choice, so a fresh filter starts on the value that selects all items.
        If .RadListFilterAttrib IsNot Nothing Then
          If Not myControl.EditValue.Equals(.RadListFilterAttrib.IgnoreValue) Then
            ' This should set the intial filter to the control's ignore value - typically 0 or string empty or ...
            myControl.EditValue = .RadListFilterAttrib.IgnoreValue
          End If
        End If
      End With

    Catch ex As Exception
      Throw New SystemException("AddDropDownListControl Error for Property=" & propertyName & ": " & ex.ToString)
    End Try
  End Sub

  Private Shared Sub AddMultiSelectDropDownListControl(ByRef genericContainer As IWelteLixControlsContainer,
                                                       ByRef genericUIDataItem As IGenericUIData, args As GenericControlArguments)
    Dim propertyName As String = genericUIDataItem.PropertyName
    ' The list is loaded with no extra entry, so LoadrsMultiDropDownList makes no first-row
    ' choice, and SelectedIDs is cleared after registration so the control starts with nothing
    ' selected.
    Dim myControl As New rsMultiSelectLookupControl()
    Dim currentControlWidthInPixels As Integer = genericUIDataItem.EditControlWidthInPixels
    Try
      With myControl
        .Tag = genericUIDataItem
        .Location = New Point(args.EditControlX1, args.y1)
        .Name = "rsMulti" & propertyName
        .Size = New Size(currentControlWidthInPixels, DateTimeControlHeightInPixels)
        .ShowColumnHeaders = True
        .ShowAutoFilterRow = True
        .TabIndex = args.tabIndex
        args.tabIndex += 1
      End With

      ' Loaded before registration, so the control already holds its rows when the container
      ' receives it.
      LoadrsMultiDropDownList(genericContainer, myControl, propertyName, Constants.addItemIndex.None)

      GenericControlsAddToCollection(genericContainer, myControl, genericUIDataItem)

      myControl.SelectedIDs = Nothing

    Catch ex As Exception
      Throw New SystemException("AddDropDownListControl Error for Property=" & propertyName & ": " & ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Drops a trailing Id or ID from the property name before asking the object for its list, so
  ''' CustomerId asks for Customer; lowercase id is kept. It throws when the object returns no
  ''' table.
  ''' </summary>
  Private Shared Sub LoadrsMultiDropDownList(genericContainer As IWelteLixControlsContainer,
                                             ByRef myControl As rsMultiSelectLookupControl,
                                             propertyName As String, addItem As Constants.addItemIndex)

    Dim genericObject As IWelteLix = genericContainer.WelteLixObject
    Dim lastTwoCharactersInPropertyName As String = propertyName.Substring(propertyName.Length - 2, 2)
    If lastTwoCharactersInPropertyName = "Id" OrElse lastTwoCharactersInPropertyName = "ID" Then
      propertyName = Mid(propertyName, 1, propertyName.Length - 2)
    End If

    Dim dt As DataTable = genericObject.GetFetchListForComboControlForProperty(propertyName, addItem)
    If dt Is Nothing Then
      Throw New SystemException("Unable to find property=" & propertyName & "_DataSource")

    Else
      myControl.Init(dt)

      ' The first row's value is chosen only when an extra entry was requested and the table has
      ' at least one row.
      If addItem <> Constants.addItemIndex.None AndAlso dt.Rows.Count > 0 Then
        myControl.EditValue = dt.Rows(0).Item(myControl.ValueMember)
      End If

    End If

  End Sub

  ''' <summary>
  ''' Same name handling and error as LoadrsMultiDropDownList, but binds the table through
  ''' UIHelper.ComboBoxBindDataTable and reads ValueMember from the editor's Properties.
  ''' </summary>
  Private Shared Sub LoadDropDownList(genericContainer As IWelteLixControlsContainer,
                                      ByRef myControl As LookUpEdit,
                                      propertyName As String, addItem As Constants.addItemIndex)

    Dim genericObject As IWelteLix = genericContainer.WelteLixObject
    Dim lastTwoCharactersInPropertyName As String = propertyName.Substring(propertyName.Length - 2, 2)
    If lastTwoCharactersInPropertyName = "Id" OrElse lastTwoCharactersInPropertyName = "ID" Then
      propertyName = Mid(propertyName, 1, propertyName.Length - 2)
    End If

    Dim dt As DataTable = genericObject.GetFetchListForComboControlForProperty(propertyName, addItem)
    If dt Is Nothing Then
      Throw New SystemException("Unable to find property=" & propertyName & "_DataSource")

    Else
      UIHelper.ComboBoxBindDataTable(dt, myControl)

      If addItem <> Constants.addItemIndex.None AndAlso dt.Rows.Count > 0 Then
        myControl.EditValue = dt.Rows(0).Item(myControl.Properties.ValueMember)
      End If

    End If

  End Sub

  ''' <summary>
  ''' A caption label is placed at CaptionControlX1 and kept in CaptionControls. Any other label is
  ''' placed at the edit position, tagged with the property name and added to GenericControls
  ''' without a key, unlike the editors, which are keyed. The height is fixed at 13, the width is
  ''' taken as passed, and the label uses up one tab index.
  ''' </summary>
  Public Shared Sub AddLabelControl(genericContainer As IWelteLixControlsContainer,
                             args As GenericControlArguments,
                             propertyName As String, caption As String,
                             captionWidthInPixels As Integer,
                             isCaptionControl As Boolean)

    Dim myControl As New LabelControl()
    With myControl
      If isCaptionControl Then
        .Location = New Point(args.CaptionControlX1, args.y1)
      Else
        .Location = New Point(args.EditControlX1, args.y1)
      End If
      .Name = "LabelCaption" & propertyName
      .Size = New Size(captionWidthInPixels, 13)
      .TabIndex = args.tabIndex : args.tabIndex += 1
      .Text = caption
    End With

    genericContainer.GenericControlAddToControls(myControl)

    If Not isCaptionControl Then
      myControl.Tag = propertyName
      genericContainer.GenericControls.Add(myControl)

    Else
      genericContainer.CaptionControls.Add(myControl)

    End If

  End Sub

  ''' <summary>
  ''' Builds a 20-pixel-high text editor limited to the item's MaximumLength, masking password input
  ''' and formatting decimals.
  ''' </summary>
  Private Shared Sub AddTextControl(genericContainer As IWelteLixControlsContainer,
                             args As GenericControlArguments,
                             genericUIDataItem As IGenericUIData)

    Dim myControl As New TextEdit()
    Dim editControlWidth As Integer = genericUIDataItem.EditControlWidthInPixels

    With myControl
      .Location = New Point(args.EditControlX1, args.y1)
      .Name = "TextEdit" & genericUIDataItem.PropertyName
      .Properties.MaxLength = genericUIDataItem.MaximumLength
      If genericUIDataItem.DataAnnotationsDataType = DataType.Password AndAlso
        genericUIDataItem.DataAnnotationsDataType = DataType.Password Then
        .Properties.PasswordChar = "*"c
      End If
      .Size = New Size(editControlWidth, DateTimeControlHeightInPixels)
      Select Case genericUIDataItem.DataTypeName
        Case "Decimal"
          ' The n3 numeric mask shows and edits the value as a number with three decimal places.
          .Properties.Mask.EditMask = "n3"
          .Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
          .Properties.Mask.UseMaskAsDisplayFormat = True
      End Select

      .TabIndex = args.tabIndex : args.tabIndex += 1
    End With


    GenericControlsAddToCollection(genericContainer, myControl, genericUIDataItem)

  End Sub

  ''' <summary>
  ''' The memo is 16 pixels shorter than the item's height, so an item height of 76 gives a 60-pixel
  ''' memo. The character limit is applied only when MaximumLength is positive.
  ''' </summary>
  Private Shared Sub AddMemoControl(genericContainer As IWelteLixControlsContainer,
                             args As GenericControlArguments,
                             ByRef genericUIDataItem As IGenericUIData)

    Dim myControl As New MemoEdit()
    Dim editControlWidth As Integer = genericUIDataItem.EditControlWidthInPixels
    Dim editControlHeight As Integer = genericUIDataItem.EditControlHeightInPixels
    Dim maximumLength As Integer = genericUIDataItem.MaximumLength
    With myControl
      .Location = New Point(args.EditControlX1, args.y1)
      .Name = "MemoEdit" & genericUIDataItem.PropertyName
      .Size = New Size(editControlWidth, editControlHeight - 16)
      If maximumLength > 0 Then
        .Properties.MaxLength = maximumLength
      End If
      .TabIndex = args.tabIndex : args.tabIndex += 1
    End With

    GenericControlsAddToCollection(genericContainer, myControl, genericUIDataItem)

  End Sub

  ''' <summary>
  ''' Uses the fixed 91 by 20 date size whatever width the item carries.
  ''' </summary>
  Private Shared Sub AddDateTimeControl(genericContainer As IWelteLixControlsContainer,
                                 args As GenericControlArguments,
                                 isReadOnly As Boolean,
                                 ByRef genericUIDataItem As IGenericUIData)

    Dim myControl As New DateEdit()

    With myControl
      .Location = New Point(args.EditControlX1, args.y1)
      .Name = "DateEdit" & genericUIDataItem.PropertyName
      .Size = New Size(DateTimeControlWidthInPixels, DateTimeControlHeightInPixels)
      If isReadOnly Then
        .Properties.ReadOnly = True
      End If
      .TabIndex = args.tabIndex : args.tabIndex += 1
    End With

    GenericControlsAddToCollection(genericContainer, myControl, genericUIDataItem)

  End Sub

  ''' <summary>
  ''' Builds the date range filter, setting its layout between BeginInit and EndInit.
  ''' DynamicRangeSelectedValue is assigned after EndInit, outside that batch. Empty dates use
  ''' Constants.EmptyDateValue.
  ''' </summary>
  Private Shared Sub AddrsDateRangeControl(genericContainer As IWelteLixControlsContainer,
                                    args As GenericControlArguments,
                                    ByRef genericUIDataItem As IGenericUIData)

    Dim myControl As New rsDateRangeControl()

    With myControl
      .BeginInit()
      .Location = New Point(args.EditControlX1, args.y1)
      .Name = "rsDateRange" & genericUIDataItem.PropertyName
      .CaptionText = genericUIDataItem.DisplayNameAttrib.DisplayName
      .NullDate = Constants.EmptyDateValue
      .Size = New Size(rsDateRangeWidthInPixels, rsDateRangeHeightInPixels) '228, 112
      .TabIndex = args.tabIndex : args.tabIndex += 1
      .EndInit()
      .DynamicRangeSelectedValue = "Core.DateRange.TodayKey"
    End With

    GenericControlsAddToCollection(genericContainer, myControl, genericUIDataItem)

  End Sub

  ''' <summary>
  ''' The width falls back to 80 pixels when the item has none, and the height is 18. The value is
  ''' set to Any after EndInit so the filter starts unrestricted.
  ''' </summary>
  Private Shared Sub AddYesNoAnyControl(genericContainer As IWelteLixControlsContainer,
                             args As GenericControlArguments,
                             ByRef genericUIDataItem As IGenericUIData)
    Dim myControl As New rsYesNoAnyControl()
    Dim controlWidth As Integer = genericUIDataItem.EditControlWidthInPixels
    With myControl
      .BeginInit()
      .Location = New Point(args.EditControlX1, args.y1)
      .Name = "rsYesNoAnyControl" & genericUIDataItem.PropertyName
      If controlWidth = 0 Then
        controlWidth = 80
      End If
      .Size = New Size(controlWidth, 18)
      .TabIndex = args.tabIndex : args.tabIndex += 1
      .Text = genericUIDataItem.DisplayNameAttrib.DisplayName
      .EndInit()
      .EditValue = Core.Data.YesNoAnyState.Any
    End With

    GenericControlsAddToCollection(genericContainer, myControl, genericUIDataItem)

  End Sub

  ''' <summary>
  ''' The check box is 13 pixels high; its width comes from the item, which CalculateMaxCaptionWidth
  ''' sets to caption plus 30.
  ''' </summary>
  Private Shared Sub AddCheckBoxControl(genericContainer As IWelteLixControlsContainer,
                                 args As GenericControlArguments,
                                 genericUIDataItem As IGenericUIData)
    Dim myControl As New CheckEdit()
    Dim controlWidth As Integer = genericUIDataItem.EditControlWidthInPixels
    With myControl
      .Location = New Point(args.EditControlX1, args.y1)
      .Name = "CheckEdit" & genericUIDataItem.PropertyName
      .Size = New Size(controlWidth, 13)
      .TabIndex = args.tabIndex
      With myControl
        .TabIndex = args.tabIndex : args.tabIndex += 1
        .Text = genericUIDataItem.DisplayNameAttrib.DisplayName
      End With

    End With

    GenericControlsAddToCollection(genericContainer, myControl, genericUIDataItem)

  End Sub

  ''' <summary>
  ''' The overload is chosen by the control's static type. All four overloads tag the control with
  ''' its item, add it to the container's controls, key it in GenericControls by property name, and
  ''' make it FirstFocusControl if none is set yet. This one and the multi-select overload never
  ''' apply the object's read-only flag.
  ''' </summary>
  Private Shared Sub GenericControlsAddToCollection(genericContainer As IWelteLixControlsContainer, myControl As rsDateRangeControl, genericUIDataItem As IGenericUIData)

    myControl.Tag = genericUIDataItem

    With genericContainer
      .GenericControlAddToControls(myControl)
      .GenericControls.Add(myControl, genericUIDataItem.PropertyName)
      If .FirstFocusControl Is Nothing Then
        .FirstFocusControl = myControl
      End If
    End With

  End Sub

  Private Shared Sub GenericControlsAddToCollection(genericContainer As IWelteLixControlsContainer, myControl As rsMultiSelectLookupControl, genericUIDataItem As IGenericUIData)

    myControl.Tag = genericUIDataItem

    With genericContainer
      .GenericControlAddToControls(myControl)
      .GenericControls.Add(myControl, genericUIDataItem.PropertyName)
      If .FirstFocusControl Is Nothing Then
        .FirstFocusControl = myControl
      End If
    End With

  End Sub

  ''' <summary>
  ''' A read-only property is applied to the yes/no/any control's inner LookUpEdit rather than to
  ''' the control itself.
  ''' </summary>
  Private Shared Sub GenericControlsAddToCollection(genericContainer As IWelteLixControlsContainer, myControl As rsYesNoAnyControl, genericUIDataItem As IGenericUIData)

    myControl.Tag = genericUIDataItem

    If genericContainer.WelteLixObject.PropertyIsReadOnly(genericUIDataItem.PropertyName) Then
      myControl.LookUpEdit.Properties.ReadOnly = True
    End If

    With genericContainer
      .GenericControlAddToControls(myControl)
      .GenericControls.Add(myControl, genericUIDataItem.PropertyName)
      If .FirstFocusControl Is Nothing Then
        .FirstFocusControl = myControl
      End If
    End With

  End Sub

  ''' <summary>
  ''' Catches the DevExpress editors built here (lookup, text, memo, date and check box), setting
  ''' read-only from the object's flag for the property.
  ''' </summary>
  Private Shared Sub GenericControlsAddToCollection(genericContainer As IWelteLixControlsContainer, myControl As BaseEdit, genericUIDataItem As IGenericUIData)

    myControl.Tag = genericUIDataItem

    If genericContainer.WelteLixObject.PropertyIsReadOnly(genericUIDataItem.PropertyName) Then
      myControl.Properties.ReadOnly = True
    End If

    With genericContainer
      .GenericControlAddToControls(myControl)
      .GenericControls.Add(myControl, genericUIDataItem.PropertyName)
      If .FirstFocusControl Is Nothing Then
        .FirstFocusControl = myControl
      End If
    End With

  End Sub

  ''' <summary>
  ''' Only the measuring methods need an instance; the shared layout methods do not touch this
  ''' state.
  ''' </summary>
  Public Sub New()
    MeasureGraphicsInit()
  End Sub

  ''' <summary>
  ''' Disposes the Graphics before the button it came from and sets each field to Nothing, so a
  ''' second Dispose call finds nothing to release.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    If mMeasureGraphics IsNot Nothing Then
      mMeasureGraphics.Dispose()
      mMeasureGraphics = Nothing
    End If
    If mStdFont IsNot Nothing Then
      mStdFont.Dispose()
      mStdFont = Nothing
    End If
    If mMeasureButton IsNot Nothing Then
      mMeasureButton.Dispose()
      mMeasureButton = Nothing
    End If
  End Sub

End Class
