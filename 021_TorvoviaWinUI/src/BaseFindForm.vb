' Searches the controls of whichever form had focus when this window was created and highlights
' those whose text contains the typed search string. At construction it walks that form's control
' tree once and keeps each leaf control that exposes a Text property. Each text change clears the
' previous highlights and then recolours every match in the chosen colour. A match that is not
' visible also has the header of its nearest enclosing XtraTabPage recoloured. Closing the window
' resets the highlights, and the shared Open flag tracks whether a find window is currently
' showing.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports Torvovia.Interfaces

Public Class BaseFindForm
  ''' <summary>
  ''' Filled once in the constructor and never rebuilt, so controls added to the target form later
  ''' are not searched.
  ''' </summary>
  Private _controlCollection As New List(Of Control)
  ''' <summary>
  ''' Holds both matched controls and the tab pages recoloured for them, so ResetSearch can restore
  ''' both.
  ''' </summary>
  Private _foundControls As New List(Of Control)

  Private _sysArgs As ISystemArguments

  ''' <summary>
  ''' Set on Shown and cleared on closing, so other code can check whether a find window is showing.
  ''' </summary>
  Public Shared Property Open As Boolean = False
  Protected Property FocusedForm As Form
  Protected Property HighlightColor As Color = Color.Red
  Protected Property MinimumStringLength As Integer = 3

#Region "Create and Close"
  Public Sub New(ByVal sysArgs As ISystemArguments)

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    _sysArgs = sysArgs
    Me.EscapeKeyClosesForm = True

    ' Read before this window is shown, so it still refers to the form the user was working in.
    FocusedForm = Application.FocusedForm
    Me.Text = String.Format("{0} - Find", FocusedForm.Text)

    InitialiseControls()
    Initialise()
  End Sub

#End Region

#Region "Private Drawing Methods"

  Private Sub Initialise()

    RecursivelyFindControls(FocusedForm.Controls)

  End Sub

  Private Sub InitialiseControls()
    nudMinimumSearchLength.Value = MinimumStringLength
    ceHighlightColour.Color = HighlightColor

    Me.Text = String.Format(Me.Text, FocusedForm.Text)
  End Sub

  Private Sub FindForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    Open = True
  End Sub

  Private Sub FindForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    Open = False
  End Sub

  Private Sub nudMinimumSearchLength_ValueChanged(sender As Object, e As EventArgs) Handles nudMinimumSearchLength.ValueChanged
    Dim nud = CType(sender, NumericUpDown)

    MinimumStringLength = Convert.ToInt32(nud.Value)
  End Sub

  Private Sub ceHighlightColour_EditValueChanged(sender As Object, e As EventArgs) Handles ceHighlightColour.EditValueChanged
    Dim ce = CType(sender, ColorEdit)

    HighlightColor = ce.Color
  End Sub

  Private Sub SearchControl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchControl.TextChanged

    ' Every path resets first; with the minimum at 3, typing "ab" clears the old highlights
    ' without searching.
    If SearchControl.Text.Length = 0 Then
      ResetSearch()

      Exit Sub
    End If

    If SearchControl.Text.Length < MinimumStringLength Then
      ResetSearch()

      Exit Sub
    End If

    ResetSearch()

    For Each ctrl In _controlCollection
      ' The comparison ignores case because both sides are lower-cased, so "nam" matches a label
      ' reading "Name".
      If ctrl.Text <> "" AndAlso ctrl.Text.ToLower.Contains(SearchControl.Text.ToLower) Then
        If ctrl.Visible = False Then
          BubbleUpToTabPage(ctrl)
        End If

        ctrl.ForeColor = HighlightColor
        _foundControls.Add(ctrl)
      End If
    Next
  End Sub

  Private Sub ResetSearch()

    ' Colours go back to black, not to whatever colour each control had before the search.
    For Each ctrl In _foundControls
      If TypeOf ctrl Is XtraTabPage Then
        Dim tab As XtraTabPage = ctrl

        tab.Appearance.Header.ForeColor = Color.Black

      End If
      ctrl.ForeColor = Color.Black
    Next

    _foundControls = New List(Of Control)

  End Sub

  ''' <summary>
  ''' Walks up the parents and stops at the first XtraTabPage; if there is none, nothing is
  ''' recoloured.
  ''' </summary>
  Private Sub BubbleUpToTabPage(ByRef control As Control)
    'Bubble up until we reach the XtraTabPage - once we find it exit

    If control.Parent IsNot Nothing Then

      If TypeOf control.Parent Is XtraTabPage Then
        Dim tab As XtraTabPage = control.Parent

        tab.Appearance.Header.ForeColor = HighlightColor

        _foundControls.Add(control.Parent)

        Exit Sub
      Else
        BubbleUpToTabPage(control.Parent)
      End If

    End If

  End Sub

  Private Sub RecursivelyFindControls(ByRef controls As Control.ControlCollection)
    ' A control that has children is not added itself; only its descendants without children are
    ' collected.
    For i = 0 To controls.Count - 1
      Dim childCollection = controls(i).Controls
      If childCollection.Count > 0 Then
        RecursivelyFindControls(childCollection)
      Else
        AddToControlCollection(controls(i))
      End If
    Next i
  End Sub

  Private Sub AddToControlCollection(ByRef control As Control)
    If CheckProperty(control, "Text") Then
      _controlCollection.Add(control)
    End If
  End Sub

  Private Function CheckProperty(obj As Object, prop As String) As Boolean
    ' Uses reflection on the object's runtime type to check for a public property with this name.
    Return obj.GetType().GetProperty(prop) IsNot Nothing
  End Function

#End Region

  Private Sub btnClose_Click_1(sender As Object, e As EventArgs) Handles btnClose.Click
    Open = False
    Close()
  End Sub

  ''' <summary>
  ''' Runs when the window closes, so the target form is not left with highlighted controls.
  ''' </summary>
  Private Sub BaseFindForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    Call ResetSearch()
  End Sub

  Private Sub BaseFindForm_Load(sender As Object, e As EventArgs) Handles Me.Load
    BackColor = UIHelper.GetCurrentSkinColor
  End Sub
End Class
