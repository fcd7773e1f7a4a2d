' A lookup editor that resolves text typed into a find box to a record through an
' IDapperBusinessObject, shows that record's UniqueDescription in a label, keeps the record's "Id"
' as the edit value and raises Changed. Init supplies the business object. Both the Value setter
' and the find box's EditValueChanged handler query it. Programmatic writes to the find box are
' wrapped in BeginUIUpdate/EndUIUpdate, and the Value setter also sets mQueryInProgress, so that
' the handler does not treat those writes as typing. BeginInit/EndInit turn off the setter and
' both find box handlers. Lookup requests, F4 and other key presses go to the host through events.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core.Util
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Repository
<System.ComponentModel.ToolboxItem(True)>
Public Class rsDapLookupControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements ISupportInitialize, IRadUserControl

    ''' <summary>
    ''' Current key of the selected record. Nothing means no selection. It is set by the Value
    ''' setter, or taken from the "Id" field of a record found by typing.
    ''' </summary>
    Private mEditValue As Object = Nothing

    ''' <summary>
    ''' True while the Value setter is opening a record, so the EditValueChanged handler ignores any
    ''' change to the find box during that time.
    ''' </summary>
    Private mQueryInProgress As Boolean
    Private mEditValueFieldName As String
    ''' <summary>
    ''' Last find text, either typed (copied in the EditValueChanged handler) or assigned through
    ''' FindText after its BlankIfZero rule.
    ''' </summary>
    Private mFindText As String
    ''' <summary>
    ''' Carries the text to search for: the live combo text when F4 is pressed, or mFindText when
    ''' the button is clicked.
    ''' </summary>
    Public Event LookupClick(ByVal sender As Object, ByVal searchText As String)
    Public Event AllClick(ByVal sender As Object)
    ''' <summary>
    ''' Raised with the new key, which may be Nothing when the selection was cleared.
    ''' </summary>
    Public Event Changed(ByVal sender As Object, ByVal editValue As Object)
    Private mAutoComplete As Boolean = False
    Public Enum ControlStyleIndex
        Editor
        Filter
    End Enum

    Private Enum FindButtonEnum
        DropDown = 0
    End Enum

    Private mControlStyle As ControlStyleIndex = ControlStyleIndex.Editor

    Private mDisplayTextBorderStyle As DevExpress.XtraEditors.Controls.BorderStyles = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
    Private mMinCharactersForAutoComplete As Integer = 1
    Private mAutoShowCompleteList As Boolean
    <System.ComponentModel.Description("Use Autocomplete when using the Find featuer, the AutoCompleteSqlCondition Property must be set correctly to use this")>
    <System.ComponentModel.DefaultValue(False)>
    Public Property AutoComplete As Boolean
        Get
            Return mAutoComplete
        End Get
        Set(value As Boolean)
            mAutoComplete = value
            CboFind.Properties.AutoComplete = mAutoComplete
            ' The refresh sets the combo's own AutoComplete back to False. mAutoComplete stays as
            ' set, and that flag is what lets FillAutoCompleteList fill the list.
            AutoCompleteControlStateRefresh()
        End Set
    End Property
    <System.ComponentModel.DefaultValue(ControlStyleIndex.Editor)>
    Public Property ControlStyle As ControlStyleIndex
        Get
            Return mControlStyle
        End Get
        Set(value As ControlStyleIndex)
            mControlStyle = value
            With SimpleButtonClear
                ' Filter shows the clear-filter icon and tooltip. Any other value shows the
                ' clear-all icon.
                Select Case value
                    Case ControlStyleIndex.Filter
                        .ImageOptions.Image = My.Resources.Resources.clearfilter_16x16
                        .ToolTip = "Clear Filter"
                    Case Else
                        .ImageOptions.Image = My.Resources.Resources.clearall_16x16
                        .ToolTip = "Clear"
                End Select
            End With

        End Set
    End Property
    <System.ComponentModel.DefaultValue(DevExpress.XtraEditors.Controls.BorderStyles.NoBorder)>
    Public Property DisplayTextBorderStyle As DevExpress.XtraEditors.Controls.BorderStyles
        Get
            Return mDisplayTextBorderStyle
        End Get
        Set(value As DevExpress.XtraEditors.Controls.BorderStyles)
            mDisplayTextBorderStyle = value
            LblDisplayText.BorderStyle = mDisplayTextBorderStyle
        End Set
    End Property
    <System.ComponentModel.Description("Minimun number of characters required before using AutoComplete (only used If AutoComplte = True)")>
    <System.ComponentModel.DefaultValue(1)>
    Public Property MinCharactersForAutoComplete As Integer
        Get
            Return mMinCharactersForAutoComplete
        End Get
        Set(value As Integer)
            ' Compared with the text length in FillAutoCompleteList. With a value of 3, typing
            ' "ab" empties the list without running a query.
            mMinCharactersForAutoComplete = value
        End Set
    End Property

    <System.ComponentModel.Description("Automatically show the drop do list of auto complete items when user starts typing.")>
    Public Property AutoShowCompleteList As Boolean
        Get
            Return mAutoShowCompleteList
        End Get
        Set(value As Boolean)
            mAutoShowCompleteList = value
        End Set
    End Property

    Public Property CharacterCasing As CharacterCasing
        Get
            Return CboFind.Properties.CharacterCasing
        End Get
        Set(value As CharacterCasing)
            CboFind.Properties.CharacterCasing = value
        End Set
    End Property
    Private mAllowLookup As Boolean = True
    <System.ComponentModel.DefaultValue(True)>
    Public Property AllowLookup As Boolean
        Get
            Return mAllowLookup
        End Get
        Set(value As Boolean)
            mAllowLookup = value
            SimpleButtonLookUp.Visible = value
        End Set
    End Property
    Private mAllowClear As Boolean = True
    <System.ComponentModel.DefaultValue(True)>
    Public Property AllowClear As Boolean
        Get
            Return mAllowClear
        End Get
        Set(value As Boolean)
            mAllowClear = value
            SimpleButtonClear.Visible = value
        End Set
    End Property
    Private mAllowFind As Boolean = True
    <System.ComponentModel.DefaultValue(True)>
    Public Property AllowFind As Boolean
        Get
            Return mAllowFind
        End Get
        Set(value As Boolean)
            mAllowFind = value
            CboFind.Visible = value
            ' When the find box is shown, the lookup button does not take focus. A find width of
            ' zero is raised to 100 so the box can be seen.
            If value Then
                SimpleButtonLookUp.AllowFocus = False
                If Me.FindWidth = 0 Then Me.FindWidth = 100
            Else
                SimpleButtonLookUp.AllowFocus = True
            End If
            AutoCompleteControlStateRefresh()
        End Set
    End Property
    ''' <summary>
    ''' Turns off the combo editor's own AutoComplete and hides the combo's first editor button,
    ''' index 0, which FindButtonEnum names DropDown.
    ''' </summary>
    Private Sub AutoCompleteControlStateRefresh()
        With CboFind.Properties
            .AutoComplete = False
            If AllowFind Then
                CType(.Buttons(0), DevExpress.XtraEditors.Controls.EditorButton).Visible = False
            Else
                CType(.Buttons(0), DevExpress.XtraEditors.Controls.EditorButton).Visible = False
            End If
        End With

    End Sub
    Private mLeftPaddingVisible As Boolean = False
    ''' <summary>
    ''' Zero hides the padding label, and the getter then returns 0 whatever width the label still
    ''' has. Any other value shows the label at that width, so setting 8 reads back as 8.
    ''' </summary>
    Public Property LeftPadding As Integer
        Get
            If Not mLeftPaddingVisible Then
                Return 0
            Else
                Return LabelControlLeftPadding.Width
            End If
        End Get
        Set(value As Integer)
            With LabelControlLeftPadding
                If value = 0 Then
                    mLeftPaddingVisible = False
                    .Visible = False
                Else
                    mLeftPaddingVisible = True
                    .Visible = True
                    .Width = value
                End If
            End With
        End Set
    End Property
    <System.ComponentModel.Description("Width of Find Text Area. This is relative size and will be scaled when size of control is changed.")>
    <System.ComponentModel.DefaultValue(54)>
    Public Property FindWidth As Integer
        Get
            Return CboFind.Width
        End Get
        Set(value As Integer)
            CboFind.Width = value
        End Set
    End Property
    Private mBlankIfZero As Boolean = False
    <System.ComponentModel.DefaultValue(False)>
    Public Property BlankIfZero As Boolean
        Get
            Return mBlankIfZero
        End Get
        Set(value As Boolean)
            mBlankIfZero = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the combo text directly and skips mFindText. A write fires EditValueChanged
    ''' like typing does, unless UI updates are suspended.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Return CboFind.Text
        End Get
        Set(value As String)
            CboFind.Text = value
        End Set
    End Property
    <System.ComponentModel.Description("Text shown in the description label to the right of the find text box")>
    Public Property DisplayText As String
        Get
            Return LblDisplayText.Text
        End Get
        Set(value As String)
            LblDisplayText.Text = value
        End Set
    End Property
    Private mReadOnly As Boolean = False
    <System.ComponentModel.DefaultValue(False)>
    Public Property [ReadOnly] As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal value As Boolean)
            mReadOnly = value
            SimpleButtonClear.Enabled = Not value
            SimpleButtonLookUp.Enabled = Not value
            CboFind.Properties.ReadOnly = value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property Value As Object
        Get
            Return mEditValue
        End Get
        Set(value As Object)
            ' While initializing, an assignment is dropped completely and mEditValue is not
            ' stored.
            If Not mInitializing Then
                Dim lDisplayText As String = ""
                mEditValue = value
                ' Nothing or a boxed Integer zero counts as empty. The label and find box are
                ' cleared and Changed is raised without querying the business object.
                If value Is Nothing OrElse value.Equals(0) Then
                    DisplayText = String.Empty
                    ' Suspending the UI stops the EditValueChanged handler from treating this
                    ' write as typing.
                    BeginUIUpdate()
                    CboFind.Text = ""
                    EndUIUpdate()
                    RaiseEvent Changed(Me, value)
                Else
                    mQueryInProgress = True
                    ' Only a successful open fills the label. On failure the label is blank, but
                    ' mEditValue still keeps the value and Changed is still raised.
                    If BusinessObject.OpenRecord(value).Result = IMethodResult.MethodResultStatus.Successful _
                    Then
                        lDisplayText = BusinessObject.UniqueDescription

                        ' The find box is updated only when it is shown and FindMember names a
                        ' field. Nz turns a null field value into "".
                        If AllowFind And Len(FindMember) > 0 Then
                            BeginUIUpdate()
                            FindText = Nz(Of String)(BusinessObject.GetValue(FindMember), "")
                            EndUIUpdate()
                        End If
                    Else
                        lDisplayText = ""
                    End If
                    DisplayText = lDisplayText
                    mQueryInProgress = False
                    RaiseEvent Changed(Me, value)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Counter that allows nested suspension. EndUIUpdate clamps it at zero, so Begin, End, End
    ''' leaves 0 and suspension off. ResetUIUpdate forces it to 0.
    ''' </summary>
    Private mUIUpdateCount As Integer
    Public Sub BeginUIUpdate()
        mUIUpdateCount += 1
    End Sub
    Public Sub EndUIUpdate()
        mUIUpdateCount -= 1
        If mUIUpdateCount < 0 Then mUIUpdateCount = 0
    End Sub
    Public ReadOnly Property IsUIUpdateSuspended As Boolean
        Get
            Return mUIUpdateCount > 0
        End Get
    End Property
    Public Sub ResetUIUpdate()
        mUIUpdateCount = 0
    End Sub
    Public Event Validated(ByVal sender As Object, ByVal e As System.EventArgs)
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property EditValue As Object
        Get
            ' Alias of Value, with the same rules for empty values and initialization.
            Return Value
        End Get
        Set(value As Object)
            Me.Value = value
        End Set
    End Property

    Private mSearchFieldName As String
    <System.ComponentModel.Category("Data")>
    Public Property FindMember As String
        Get
            Return mSearchFieldName
        End Get
        Set(value As String)
            ' Trimmed, so " Code " is stored as "Code".
            mSearchFieldName = Trim(value)
        End Set
    End Property
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.Description("Text Displayed in the Find Text box")>
    Public Property FindText As String
        Get
            Return mFindText
        End Get
        Set(value As String)
            ' With BlankIfZero on, "0" is shown and stored as an empty string.
            If BlankIfZero AndAlso value = "0" Then value = ""
            ' This write fires EditValueChanged unless the caller has suspended UI updates, as the
            ' Value setter does.
            CboFind.Text = value
            mFindText = value
        End Set
    End Property
    <System.ComponentModel.Description("Sets the max number of items to show in the type ahead drop down")>
    <System.ComponentModel.DefaultValue(7)>
    Public Property MaxAutoCompleteItems As Integer
        Get
            ' DropDownRows sets how many suggestion rows the popup shows at once.
            Return CboFind.Properties.DropDownRows
        End Get
        Set(value As Integer)
            CboFind.Properties.DropDownRows = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property LookUpButton As DevExpress.XtraEditors.SimpleButton
        Get
            Return SimpleButtonLookUp
        End Get
    End Property

    Public ReadOnly Property DisplayControl As DevExpress.XtraEditors.LabelControl
        Get
            Return LblDisplayText
        End Get
    End Property


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' With no find member, the other overload hides the lookup button, and the find box is hidden
    ''' here. Values then come only through Value.
    ''' </summary>
    Public Sub Init(ByVal businessObject As IDapperBusinessObject)
        Init(businessObject, String.Empty)
        AllowFind = False
    End Sub

    Private mDapperBusinessObject As IDapperBusinessObject

    Public Sub Init(ByVal businessObject As IDapperBusinessObject, findMember As String)
        ' A missing business object is rejected before any field is changed.
        If businessObject Is Nothing Then Throw New ArgumentNullException("Dapper businessObject is not set.")
        mDapperBusinessObject = businessObject
        Me.FindMember = findMember
        DisplayText = String.Empty

        ' Without a find member there is nothing to search on, so the lookup button is hidden.
        If String.IsNullOrEmpty(findMember) Then
            AllowLookup = False
        End If

    End Sub


    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property BusinessObject As IDapperBusinessObject
        Get
            Return mDapperBusinessObject
        End Get
    End Property

    ''' <summary>
    ''' Empties the fields and then assigns Value = Nothing. When not initializing, that replaces
    ''' the " " label with an empty string and raises Changed with Nothing.
    ''' </summary>
    Public Sub Clear()
        mEditValue = Nothing
        DisplayText = " "
        BeginUIUpdate()
        CboFind.Text = ""
        EndUIUpdate()
        Value = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the suggestion list from GetLikeList on the find member. Text shorter than
    ''' MinCharactersForAutoComplete leaves the list empty and runs no query. Any exception from the
    ''' query is swallowed, leaving whatever items were already added.
    ''' </summary>
    Private Sub FillAutoCompleteList(ByVal searchValue As String)
        If AutoComplete Then
            With CboFind.Properties
                .BeginUpdate()
                .Items.Clear()


                ' This early exit is outside the Try block, so it has to close the update itself.
                If Len(searchValue) < MinCharactersForAutoComplete Then
                    .EndUpdate()
                    Exit Sub
                End If

            End With

            Try
                ' Exit Sub inside Try still runs the Finally block, so the BeginUpdate is always
                ' balanced.
                If BusinessObject Is Nothing Then Exit Sub
                For Each sValue As String In BusinessObject.GetLikeList(searchValue, FindMember)
                    CboFind.Properties.Items.Add(sValue)
                Next
            Catch ex As Exception

            Finally
                ' Ends the update on every path through the Try block, including exceptions.
                CboFind.Properties.EndUpdate()
            End Try

            ' The popup opens only when AutoShowCompleteList is on and there is at least one
            ' suggestion.
            If AutoShowCompleteList AndAlso
               CboFind.Properties.Items.Count > 0 Then

                If CboFind.Properties.Items.Count = 1 AndAlso
             CType(CboFind.Properties.Items(0), String) = searchValue Then 'Stop listing because already found ( would cause infinite loop otherwise)
                Else
                    CboFind.ShowPopup()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The error icon attaches to the rightmost visible part, checked in this order: clear button,
    ''' lookup button, find box, then label.
    ''' </summary>
    Private Function LastVisibleControl() As Control
        If SimpleButtonClear.Visible Then
            Return SimpleButtonClear
        ElseIf SimpleButtonLookUp.Visible Then
            Return SimpleButtonLookUp
        ElseIf CboFind.Visible Then
            Return CboFind
        Else
            Return LblDisplayText
        End If
    End Function
    Public Sub SetError(value As String) Implements IRadUserControl.SetError
        ErrProvLookUp.SetError(LastVisibleControl, value)
    End Sub
    Public Sub ClearError() Implements IRadUserControl.ClearError
        Me.ErrProvLookUp.Clear()
    End Sub

    Private Sub CboFind_EditValueChanged(sender As Object, e As EventArgs) Handles CboFind.EditValueChanged
        ' Runs only for real user edits: not during initialization, suspended UI updates or a
        ' Value-driven query.
        If Not mInitializing AndAlso Not IsUIUpdateSuspended AndAlso Not mQueryInProgress Then
            ' The label is cleared first. If no record is found below, it stays blank while
            ' mEditValue keeps its previous key.
            DisplayText = String.Empty
            mFindText = CboFind.Text

            ' Emptying the text while a key is held clears the key, raises Changed and skips both
            ' suggestions and search. If no key was held, empty text goes on to FindRecord.
            If String.IsNullOrEmpty(mFindText) And mEditValue IsNot Nothing Then
                mEditValue = Nothing
                RaiseEvent Changed(Me, mEditValue)
                Exit Sub
            End If

            ' Suggestions are refreshed before the exact search, so the list follows each
            ' keystroke.
            FillAutoCompleteList(mFindText)

            If BusinessObject IsNot Nothing _
            AndAlso BusinessObject.FindRecord(mFindText, FindMember).Result = IMethodResult.MethodResultStatus.Successful _
            Then
                DisplayText = BusinessObject.UniqueDescription
                Dim oValue = BusinessObject.GetValue("Id")

                ' Changed is raised only when the key really differs. If both keys are Nothing
                ' there is no event. If only one is Nothing, or Equals fails, there is an event.
                ' Typing "AB1" and then "AB12" that both resolve to Id 5 raises Changed once.
                If Not (mEditValue Is Nothing And oValue Is Nothing) AndAlso
                ((mEditValue Is Nothing OrElse oValue Is Nothing) OrElse (Not mEditValue.Equals(oValue))) Then
                    mEditValue = oValue
                    ' In read-only mode the key is still updated, but silently.
                    If Not mReadOnly Then
                        RaiseEvent Changed(Me, mEditValue)
                    End If
                End If
            End If
        End If


    End Sub

    Public Event FindKeyDown(sender As Object, e As KeyEventArgs)

    ''' <summary>
    ''' F4 is consumed and becomes a lookup request when lookups are allowed. Every other key is
    ''' passed on through FindKeyDown, with the combo as sender.
    ''' </summary>
    Private Sub CboFind_KeyDown(sender As Object, e As KeyEventArgs) Handles CboFind.KeyDown
        If Not mInitializing Then
            Select Case e.KeyCode

                Case Keys.F4
                    e.Handled = True
                    If AllowLookup Then RaiseEvent LookupClick(Me, CboFind.Text)

                Case Else
                    RaiseEvent FindKeyDown(sender, e)
            End Select
        End If
    End Sub

    <Browsable(False)> Public ReadOnly Property IsInitializing() As Boolean
        Get
            Return mInitializing
        End Get
    End Property

    Private mInitializing As Boolean = False

    ''' <summary>
    ''' Between BeginInit and EndInit, the Value setter and both find box handlers do nothing.
    ''' </summary>
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        mInitializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        mInitializing = False
    End Sub

    Private Sub SimpleButtonLookUp_Click(sender As Object, e As EventArgs) Handles SimpleButtonLookUp.Click
        ' Sends mFindText, the text last seen by the EditValueChanged handler or the FindText
        ' setter.
        RaiseEvent LookupClick(Me, FindText)
    End Sub

    Private Sub SimpleButtonClear_Click(sender As Object, e As EventArgs) Handles SimpleButtonClear.Click
        Clear()
    End Sub
    ''' <summary>
    ''' The selection is cleared before AllClick is raised, so handlers see an empty control.
    ''' </summary>
    Private Sub SimpleButtonAll_Click(sender As Object, e As EventArgs)
        Clear()
        RaiseEvent AllClick(Me)
    End Sub

    ''' <summary>
    ''' Re-raises the find box's Validated event with this control as sender.
    ''' </summary>
    Private Sub CboFind_Validated(sender As Object, e As EventArgs) Handles CboFind.Validated
        RaiseEvent Validated(Me, e)
    End Sub

    ''' <summary>
    ''' Close disposes the control, so it must not be used afterwards.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub
End Class
