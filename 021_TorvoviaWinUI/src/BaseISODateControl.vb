Imports Torvovia.Core


''' <summary>
''' A user control to manage the input of
''' date in ISODate format, i.e. YYYY-Www-D
''' </summary>
Public Class BaseISODateControl

    ''' <summary>
    ''' This event handler type, is used for the ValueChanged
    ''' events for this composite object
    ''' </summary>
    Public Delegate Sub ValueChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Event ValueChanged As ValueChangedEventHandler
    Private Sub OnValueChanged(ByVal e As System.EventArgs)
        RaiseEvent ValueChanged(Me, e)
    End Sub
    ''' <summary>
    ''' A property to get/set the value of the date
    ''' for this control.
    ''' </summary>
    ''' <returns>Only valid dates are returned, for invalid ones Nothing is returned</returns>
    Public Property Value() As ISODate
        Get
            ' Invalid or partial input yields Nothing, never a partly built ISODate.
            If IsValid() Then
                Return New ISODate(Me.Text)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ISODate)
            If value Is Nothing Then
                Me.Clear()
            Else
                Me.Text = value.ToString
            End If
            ' Setting Clear or Text also raises TextChanged on each box, so one assignment can
            ' reach subscribers several times.
            OnValueChanged(New EventArgs)
        End Set
    End Property

    Private Sub txtYear_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtYear.GotFocus
        'When we get the focus let's just select all in the text box
        'We can always unselect all later on, if we want to, but i
        ' some cases we just want to select the value and force
        'them to enter a number to save them tabbing in a field
        txtYear.SelectAll()
    End Sub
    Private Sub txtWeekAndDay_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWeekAndDay.GotFocus
        'When we get the focus let's just select all in the text box
        'We can always unselect all later on, if we want to, but i
        ' some cases we just want to select the value and force
        'them to enter a number to save them tabbing in a field
        txtWeekAndDay.SelectAll()
    End Sub
    Private Sub Input_TextChanged(sender As Object, e As System.EventArgs) Handles txtYear.TextChanged, txtWeekAndDay.TextChanged
        OnValueChanged(e)
    End Sub

    ''' <summary>
    ''' Overrides the concatenation of the two
    ''' components of the date
    ''' </summary>
    Public Overrides Property Text As String
        Get
            ' The parts are joined with no separator, e.g. "2024" and "153" give "2024153", so
            ' IsIsoDate and ToDate must accept that joined form.
            Return (txtYear.Text & txtWeekAndDay.Text)
        End Get
        Set(value As String)
            ' Null, empty or malformed input clears both boxes rather than throwing.
            If String.IsNullOrEmpty(value) OrElse Not ISODate.IsIsoDate(value) Then
                Clear()
            Else
                Dim iso As ISODate = Nothing
                If ISODate.TryParse(value, iso) Then
                    txtYear.Text = iso.Year.ToString
                    txtWeekAndDay.Text = iso.WeekAndDayPart
                Else
                    Clear()
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Sets the values of each of the text handlers.
    ''' </summary>
    ''' <remarks>The text box values should be used since we need
    ''' to allow the user to optionally enter only a part of the values
    ''' </remarks>
    Public Sub Clear()
        txtYear.Text = ""
        txtWeekAndDay.Text = ""

    End Sub

    ''' <summary>
    ''' A function to convert this value
    ''' to a string, using the default date format d
    ''' </summary>
    Public Function GetDateString() As String
        Return GetDateString("d")
    End Function

    ''' <summary>
    ''' A method to return the date value of this
    ''' control as a string, using the given dateFormat.
    ''' It will return an empty string if the input is not a valid
    ''' date
    ''' </summary>
    ''' <param name="dateFormat">The date format</param>
    ''' <returns>The string Date</returns>
    Public Function GetDateString(ByVal dateFormat As String) As String
        If Me.IsValid Then
            Dim dateValue As DateTime = GetDateValue()
            ' Comparing with Nothing tests for the DateTime default, which is MinValue, the value
            ' GetDateValue returns on failure.
            If dateValue = Nothing Then
                Return ""
            Else
                Return dateValue.ToString(dateFormat)
            End If
        Else
            Return ""
        End If


    End Function

    ''' <summary>
    ''' Converts the validated contents 
    ''' of this control to a date.
    ''' If the contents of the control are
    ''' invalid it returns DateTime.MinValue
    ''' </summary>
    Public Function GetDateValue() As DateTime
        ' DateTime.MinValue stands for invalid contents, so callers must test for it rather than
        ' catch an error.
        If Me.IsValid Then
            Dim dte As Date? = ISODate.ToDate(Me.Text)
            If dte.HasValue Then
                Return dte.Value
            Else
                Return DateTime.MinValue
            End If
        Else
            Return DateTime.MinValue
        End If
    End Function

    ''' <summary>
    ''' A function to check whether the current
    ''' value is a valid ISO date.
    ''' </summary>
    Public Function IsValid() As Boolean
        'To be valid you have to have a value
        'in both year and week.

        If txtYear.Text = "" Then
            Return False
        ElseIf txtWeekAndDay.Text = "" Then
            Return False
        End If

        'To be valid, they both have to be numeric
        If Not IsNumeric(txtYear.Text) Then
            Return False
        ElseIf Not IsNumeric(txtWeekAndDay.Text) Then
            Return False
        End If

        'Now we have got this far we can check
        'if it really is a valid ISO date
        Return ISODate.IsIsoDate(Text)


    End Function
    ''' <summary>
    ''' A method to set the current value to
    ''' the given date
    ''' </summary>
    ''' <param name="dateValue">The date to show</param>
    Public Sub SetDate(ByVal dateValue As DateTime)
        ' No event is raised here directly; ValueChanged comes only from the two TextChanged
        ' handlers.
        Dim isoValue As ISODate = New ISODate(dateValue)
        txtYear.Text = isoValue.Year.ToString
        txtWeekAndDay.Text = isoValue.WeekAndDayPart
    End Sub

    ''' <summary>
    ''' KeyUp is raised on the box that has focus when the key is released, so a Tab or Shift+Tab
    ''' that lands in the year box sends its key-up here. Without the early exits, a year box
    ''' already holding four digits would push focus straight on to the week box.
    ''' </summary>
    Private Sub txtYear_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtYear.KeyUp
        'When the user hits tab, or shift tab, then
        'obviously we don't want to move on to the 
        'weekday part of the date value
        If e.KeyCode = Keys.Tab Then
            Exit Sub
        End If
        ' Shift is released after Shift+Tab has already moved focus in, so its key-up must be
        ' ignored as well.
        Select Case e.KeyCode
            Case Keys.Tab
                Exit Sub
            Case Keys.ShiftKey
                Exit Sub
            Case Keys.LShiftKey, Keys.RShiftKey
                Exit Sub
        End Select

        'If, now, the full YEAR value has been entered
        'then we can move p to the next control
        If Len(txtYear.Text) >= 4 Then
            ' Any other key-up moves focus while the year has four or more characters, including
            ' arrow keys and Backspace that leave four digits.
            txtWeekAndDay.Focus()
        End If
    End Sub

End Class
