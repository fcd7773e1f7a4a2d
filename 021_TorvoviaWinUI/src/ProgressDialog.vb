''' <summary>
''' A progress window that a worker thread can drive. ShowProgressDialog builds it, sets its
''' maximum, title and caption, and shows it without blocking. Callers then move the bar and caption
''' through ProgressValue, ProgressCaption, Next, PreformStep and UpdateProgress. The maximum,
''' position and caption setters and the step methods check InvokeRequired and, when called off the
''' UI thread, run themselves again through the synchronous Me.Invoke, so the caller waits until the
''' control is updated. Cancelling is a flag plus a Cancel event, both set by the cancel button.
''' Reset clears the flag, so a worker can poll Canceled between steps.
''' </summary>
Public Class ProgressDialog

    Private delegate Sub NextCallback()
    Private Delegate Sub PreformStepCallback()
    Private delegate Sub SetProgressValueDelegate ( value as integer )
    Private delegate Sub SetProgressCaptionDelegate ( progressCaption as String )
    Private delegate Sub SetMaximumValueCallback ( value as integer )
    Private delegate function GetMaximumValueCallback () as integer
    Public Delegate Sub UpdateProgressDeligate ( progressCaption as string, progressvalue as integer )

    Private mMarqueeMode as boolean
    ''' <summary>
    ''' Only btnCancel_Click sets this to True, and both Reset overloads clear it.
    ''' </summary>
    Private mCanceled as boolean = false

    ''' <summary>
    ''' The cancel button is hidden by this overload, so Canceled stays False unless
    ''' ShowCancelButton is set later.
    ''' </summary>
    Public Shared Function ShowProgressDialog ( maxValue as integer, title as String, progressCaption as string ) as ProgressDialog
        return ShowProgressDialog ( maxValue, title, progressCaption, false )
    End Function

    ''' <summary>
    ''' The maximum is set before Reset because Reset moves the position to MinimumValue through the
    ''' clamp in SetProgressValue, and that clamp reads the maximum. Show is modeless, so the caller
    ''' gets the dialog back at once and keeps working.
    ''' </summary>
    Public Shared Function ShowProgressDialog ( maxValue as integer, title as string, progressCaption as string, allowCancel as boolean ) as ProgressDialog
        Dim dlg as new ProgressDialog
        dlg.MaximumValue = maxValue
        dlg.Title = title
        dlg.Reset (progressCaption)
        dlg.ShowCancelButton = allowCancel
        dlg.Show ()
        return dlg
    End Function

    Public Event Cancel ( sender as object )

    Public ReadOnly Property Canceled As Boolean
        Get
            return mCanceled
        End Get
    End Property

    Public property MarqueeMode as boolean
        get
            return mMarqueeMode
        end get
        set ( value as boolean)
            mMarqueeMode = value
            ' Only one of the two bars is visible at a time. Unlike the value setters, this
            ' touches the bars directly, so it is meant to be called on the UI thread.
            if value = true then
                pbProgress.Hide ()
                pbMarquee.Show ()
            else
                pbMarquee.Hide ()
                pbProgress.Show ()
            end if
        end set
    end property

    Public Property MarqueeText as String
        Get
            return pbMarquee.Text
        End Get
        Set (value as String)
            pbMarquee.Text = value
            ' An empty string hides the marquee title, and any other text shows it.
            ShowMarqueeText = (value <> "")
        End Set
    End Property


    Public Property ShowMarqueeText as Boolean
        Get
            return pbMarquee.Properties.ShowTitle
        End Get
        Set ( value as Boolean )
            pbMarquee.Properties.ShowTitle = value
        End Set
    End Property

    ' Appearance

    Public Property ShowCancelButton As Boolean
        Get
            Return btnCancel.Visible
        End Get
        Set (value As Boolean)
            btnCancel.Visible = value
        End Set
    End Property

    Public Property ShowPercentageCaptionInBar As Boolean
        Get
            Return pbProgress.Properties.ShowTitle
        End Get
        Set (value As Boolean)
            pbProgress.Properties.ShowTitle = value
        End Set
    End Property

    Public Property EscapeCausesCancel As Boolean
        Get
            ' Form.CancelButton makes Escape click btnCancel, which still only cancels while that
            ' button is visible.
            Return CancelButton IsNot Nothing
        End Get
        Set (value As Boolean)
            If value Then
                CancelButton = btnCancel
            Else
                CancelButton = Nothing
            End If
        End Set
    End Property

    ' Bar Progress

    Public Property MinimumValue As Integer
        Get
            Return pbProgress.Properties.Minimum
        End Get
        Set (value As Integer)
            pbProgress.Properties.Minimum = value
        End Set
    End Property
    Public Property MaximumValue As Integer
        Get
            Return GetMaximumValue ()
        End Get
        Set (value As Integer)
            SetMaximumValue(value)
        End Set
    End Property
    Private Sub SetMaximumValue ( value as integer )
        If pbProgress.InvokeRequired Then
            Dim d As New SetMaximumValueCallback ( addressof SetMaximumValue)
            ' Invoke blocks until this same method has run on the UI thread, where InvokeRequired
            ' is False and the else branch applies the value.
            Me.Invoke(d, New Object() { value })
        Else
            pbProgress.Properties.Maximum = value
        End If
    End Sub
    Private Function GetMaximumValue () as integer
        If pbProgress.InvokeRequired Then
            Dim d As New GetMaximumValueCallback ( addressof GetMaximumValue)
            ' Invoke returns an Object, so the maximum read on the UI thread is converted back
            ' with CInt.
            Return CInt(Me.Invoke(d))
        Else
            Return pbProgress.Properties.Maximum
        End If
    End Function


    Public Property ProgressValue As Integer
        Get
            Return pbProgress.Position
        End Get
        Set (value As Integer)
            SetProgressValue(value)
        End Set
    End Property
    Private Sub SetProgressValue (value as integer)
        If Me.InvokeRequired Then
            Dim d As New SetProgressValueDelegate(AddressOf SetProgressValue)
            Me.Invoke(d, New Object() { value })
        Else
            ' Out-of-range values are pinned to the bar's range instead of being passed on. For
            ' example, with a range of 0 to 100, 150 becomes 100 and -5 becomes 0.
            If value > MaximumValue then
                value = MaximumValue
            else if value < MinimumValue then
                value = MinimumValue
            End If
            pbProgress.Position = value
        End If
    End Sub

    Public Property StepValue As Integer
        Get
            Return pbProgress.Properties.Step
        End Get
        Set (value As Integer)
            pbProgress.Properties.Step = value
        End Set
    End Property

    ' Labels

    Public Property Title As String
        Get
            Return lblTitle.Text
        End Get
        Set (value As String)
            lblTitle.Text = value
            Me.Text = value
        End Set
    End Property
    Public Property TitleFont As Font
        Get
            Return lblTitle.Font
        End Get
        Set (value As Font)
            lblTitle.Font = value
        End Set
    End Property


    Private Sub SetProgressCaption (progressCaption As String)
        If lblProgressCaption.InvokeRequired Then
            Dim d As New SetProgressCaptionDelegate(AddressOf SetProgressCaption)
            Me.Invoke(d, New Object() { progressCaption })
        Else
            lblProgressCaption.Text = progressCaption
        End If
    End Sub
    Public Property ProgressCaption As String
        Get
            Return lblProgressCaption.Text
        End Get
        Set (value As String)
            SetProgressCaption(value)
        End Set
    End Property

    Public Property ProgressCaptionFont As Font
        Get
            Return lblProgressCaption.Font
        End Get
        Set (value As Font)
            lblProgressCaption.Font = value
        End Set
    End Property

    ' Operations

    Sub PreformStep ()
        If pbProgress.InvokeRequired Then
            Dim d As New PreformStepCallback (addressof PreformStep)
            Me.Invoke(d)
        Else
            ' The bar advances by its own Step (StepValue). This path does not go through the
            ' clamp in SetProgressValue.
            pbProgress.PerformStep ()
        End If
    End Sub

    Sub [Next] ()
        If pbProgress.InvokeRequired Then
            Dim d as new NextCallback (addressof [Next])
            Me.Invoke(d)
        Else
            ' Going through ProgressValue applies the clamp, so with a maximum of 10 and a
            ' position of 10, repeated Next calls leave the bar at 10.
            Me.ProgressValue += 1
        End If
    End Sub

    ''' <summary>
    ''' The caption is changed first, and then the position advances by one through Next.
    ''' </summary>
    Sub UpdateProgress ( progressCaption as string )
        Me.ProgressCaption = progressCaption
        [Next] ()
    End Sub

    ''' <summary>
    ''' Both assignments marshal to the UI thread on their own, one Invoke each.
    ''' </summary>
    Sub UpdateProgress ( progressCaption as string, progressValue as Integer )
        Me.ProgressCaption = progressCaption
        Me.ProgressValue = progressValue
    End Sub

    ''' <summary>
    ''' The caption is left unchanged here. The overload below also replaces it.
    ''' </summary>
    Sub Reset ()
        mCanceled = False
        ProgressValue = MinimumValue
    End Sub
    Sub Reset ( progressCaption as String )
        mCanceled = False
        ProgressValue= MinimumValue
        ProgressCaption = progressCaption
    End Sub

    ' Support
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The guard means a click or Escape while the button is hidden neither sets Canceled nor
        ' raises Cancel. Handlers run on the UI thread.
        If ShowCancelButton Then
            mCanceled = True
            RaiseEvent Cancel(Me)
        End If
    End Sub

End Class
