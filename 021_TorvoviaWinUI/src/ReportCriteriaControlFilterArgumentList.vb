' Shows the list of ReportCriteriaControlFilterArgument records through an embedded list control
' and can also serve as a picker for another part of the program. A caller builds it with system
' arguments, may set AllowMultiSelect and SelectMessageId, then calls OpenForm, which registers
' the form in Application.Forms, hands the arguments to the list control and shows the form. In
' select mode, OK or a double-click sends the selected key through ObjectEvents under the stored
' message id. Closing first asks the list control about unsaved changes, and once closed the form
' releases its references and unregisters itself.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

''' ----------------------------------------------------------------------------
''' <summary>
'''     The form for viewing the list of <see cref="ReportCriteriaControlFilterArgument">ReportCriteriaControlFilterArguments</see>.
''' </summary>
''' ----------------------------------------------------------------------------
Public Class ReportCriteriaControlFilterArgumentList
    Inherits BaseListForm

    ''' <summary>
    ''' Message id used to return the chosen key; zero means no caller is waiting, so OK only closes
    ''' the form.
    ''' </summary>
    Private mSelectMessageID As Long

    ''' ----------------------------------------------------------------------------
    ''' <overloads>Overloads Public Sub New()</overloads>
    ''' <summary>
    '''     Creates a new instance of the form using the default SystemArguments.
    ''' </summary>
    ''' ----------------------------------------------------------------------------
    Public Sub New()
        ' Falls back to the shared system arguments held on BaseBusinessClass.
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub

    ''' ----------------------------------------------------------------------------
    ''' <overloads>Overloads Public Sub New(ByVal sysArgs as SystemArguments )</overloads>
    ''' <summary>
    '''     Construct the Form using the specified SystemArguments.
    ''' </summary>
    ''' <param name="sysArgs">The SystemArguments.</param>
    ''' ----------------------------------------------------------------------------
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        If sysArgs Is Nothing Then
            ' Rejected here so that later uses of mSysArgs in OpenForm, OkClicked and FormClosing
            ' can rely on it being set.
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        Else
            mSysArgs = sysArgs
        End If
    End Sub

    Private Sub ReportCriteriaControlFilterArgumentList_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs only after FormClosing has let the close go ahead; the list control is closed
        ' before the form drops the references it was initialised with.
        ReportCriteriaControlFilterArgumentListControl1.Close()

        objObjectEvents = Nothing
        mSysArgs = Nothing
        ' Undoes the Add done in OpenForm.
        Application.Forms.Remove(Me)
    End Sub

    ''' <summary>
    ''' Passes straight through to the list control; the form stores nothing itself.
    ''' </summary>
    Public Property AllowMultiSelect() As Boolean
        Get
            Return ReportCriteriaControlFilterArgumentListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            ReportCriteriaControlFilterArgumentListControl1.AllowMultiSelect = Value
        End Set
    End Property

    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal Value As Long)
            mSelectMessageID = Value
        End Set
    End Property

    ''' <summary>
    ''' Registration in Application.Forms here is paired with removal in FormClosed, and the list
    ''' control is given mSysArgs before the form is shown.
    ''' </summary>
    Public Overloads Sub OpenForm()
        ' -----------------------------------------------------------------
        ' Open the form
        ' -----------------------------------------------------------------
        Application.Forms.Add(Me)
        objObjectEvents = mSysArgs.ObjectEvents

        ' Initialise the form
        ReportCriteriaControlFilterArgumentListControl1.Init(mSysArgs)

        LoadListControls()

        Show()
    End Sub

    Public Sub LoadListControls()
        ' -----------------------------------------------------------------
        ' Load selected data into the controls.
        ' -----------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Also called directly by the double-click handler, so both routes share the same
    ''' reply-and-close path.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentList_OkClicked() Handles MyBase.OkClicked
        ' -----------------------------------------------------------------
        ' User clicked OK button
        ' -----------------------------------------------------------------
        If mSelectMessageID <> 0 Then
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, ReportCriteriaControlFilterArgumentListControl1.SelectedKeyValue)
            ' Cleared after sending so a second OK or double-click before the form is gone sends
            ' nothing more.
            mSelectMessageID = 0
        End If

        ' Close raises FormClosing, whose unsaved-changes prompt can still cancel it.
        Me.Close()
    End Sub

    Private Sub ReportCriteriaControlFilterArgumentList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Any failure while loading the image is swallowed, so the form still opens and keeps its
        ' current icon.
        Try
            ' The image is looked up by the entity type's name; Using disposes the bitmap once it
            ' has been converted to an icon.
            Using bitmap As Bitmap = ObjectImageManager.LoadObjectImage(GetType(ReportCriteriaControlFilterArgument).Name)
                Me.Icon = ObjectImageManager.IconFromBitmap(bitmap)
            End Using
        Catch
        End Try
    End Sub

    Private Sub ReportCriteriaControlFilterArgumentList_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' -----------------------------------------------------------------
        ' Prevent the window from closing if there are unsaved changes.
        ' -----------------------------------------------------------------
        Try
            Dim Response As MsgBoxResult = ReportCriteriaControlFilterArgumentListControl1.AskToSaveChanges(Me.Text)
            ' Only Cancel stops the close; any other answer, such as Yes or No, lets it go ahead.
            If Response = MsgBoxResult.Cancel Then e.Cancel = True
        Catch ex As Exception
            ' An exception while asking is reported but does not cancel the close, since e.Cancel
            ' is left unchanged.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ReportCriteriaControlFilterArgumentList_CancelClicked() Handles MyBase.CancelClicked
        ' -----------------------------------------------------------------
        ' User clicked Cancel button
        ' -----------------------------------------------------------------
        Me.Close()
    End Sub

    Private Sub ReportCriteriaControlFilterArgumentListControl1_RecordDoubleClicked(sender As Object, rowHandle As Integer, keyValue As Object) Handles ReportCriteriaControlFilterArgumentListControl1.RecordDoubleClicked
        ' Outside select mode a double-click does nothing here, so browsing the list never sends a
        ' selection.
        If Me.Mode = Application.ListFormMode.SelectMode Then
            ReportCriteriaControlFilterArgumentList_OkClicked()
        End If
    End Sub

    Private Sub ReportCriteriaControlFilterArgumentList_ModeChanged(value As Application.ListFormMode) Handles MyBase.ModeChanged
        ' Keeps the list control's mode in step with the form before the caption is set; for
        ' example SelectMode gives "Select Report Criteria Control Filter Argument", and any other
        ' mode gives "Report Criteria Control Filter Argument List".
        ReportCriteriaControlFilterArgumentListControl1.Mode = Me.Mode
        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Report Criteria Control Filter Argument"
        Else
            Me.Text = "Report Criteria Control Filter Argument" & " List"
        End If
    End Sub
End Class
