' A file-path picker made of a caption label, a path text box, a browse button that opens an open
' or save file dialog, and a button that opens the path's folder in Windows Explorer. Most
' properties either pass through to a child control or store a setting that DoLookUp reads when it
' builds the dialog. The text box's EditValue holds the path: DoLookUp seeds the dialog from it
' and writes the chosen file back into it, and each change is passed on to evtEditValueChanged.
' The button handlers catch errors and report them through MessageBoxShowErr.
Imports System.ComponentModel

<System.ComponentModel.ToolboxItem(True)>
Public Class rsFileLookUpControl
    Implements ISupportInitialize
    Private mInitializing As Boolean

    ''' <summary>
    ''' DoLookUp creates an OpenFileDialog for Open and a SaveFileDialog for any other value.
    ''' </summary>
    Public Enum LookupModeIndex
        [Open]
        [Save]
    End Enum

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        mInitializing = True
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        mInitializing = False
    End Sub

    ''' <summary>
    ''' This is a 1-based index into the description/pattern pairs of Filter, so the default of 1
    ''' selects the first pair.
    ''' </summary>
    Private _FilterIndex As Integer = 1
    <DefaultValue(1)> Public Property FilterIndex() As Integer
        Get
            Return _FilterIndex
        End Get
        Set(ByVal value As Integer)
            _FilterIndex = value
        End Set
    End Property

    Private mLeftPaddingVisible As Boolean = False

    ' LeftPadding unused amount of area at left edge of control
    Public Property LeftPadding() As Integer
        Get
            ' LeftPadding unused amount of area at left edge of control
            If Not mLeftPaddingVisible Then
                Return 0
            Else
                Return LabelControlLeftPadding.Width
            End If
        End Get
        Set(ByVal value As Integer)
            With LabelControlLeftPadding
                ' LeftPadding unused amount of area at left edge of control
                If value = (0) Then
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

    ' Show or Hide the Caption ealy label in fromt of the  text box
    Private mShowCaption As Boolean = True
    ''' <summary>
    ''' The flag is kept apart from the label so the getter reports the requested state.
    ''' </summary>
    <DescriptionAttribute("Show the Caption textin front of the directory path text box"), DefaultValue(True)> _
    Public Property ShowCaption() As Boolean
        Get
            Return mShowCaption
        End Get
        Set(ByVal value As Boolean)
            mShowCaption = value
            LabelControlCaption.Visible = value
        End Set
    End Property

    Public Property CaptionText() As String
        Get
            Return LabelControlCaption.Text
        End Get
        Set(ByVal value As String)
            LabelControlCaption.Text = value
        End Set
    End Property

    ' Width of the caption control on the left edge
    Public Property CaptionWidth() As Integer
        Get
            Return LabelControlCaption.Width
        End Get
        Set(ByVal value As Integer)
            LabelControlCaption.Width = value
        End Set
    End Property

    Private _LookupMode As rsFileLookUpControl.LookupModeIndex
    <DefaultValue(rsFileLookUpControl.LookupModeIndex.Open)> _
    Public Property LookupMode() As LookupModeIndex
        Get
            Return _LookupMode
        End Get
        Set(value As LookupModeIndex)
            _LookupMode = value
        End Set
    End Property

    Private mAllowLookup As Boolean = True
    <DefaultValue(True)> _
    Public Property AllowLookUp() As Boolean
        Get
            Return mAllowLookup
        End Get
        Set(ByVal value As Boolean)
            mAllowLookup = value
            ' Hiding the button does not block calls to DoLookUp from code.
            SimpleButtonFilePathLookUp.Visible = value
        End Set
    End Property

    Private mAllowOpenFile As Boolean = True
    <DefaultValue(True)> _
    Public Property AllowExploreFolder() As Boolean
        Get
            AllowExploreFolder = mAllowOpenFile
        End Get
        Set(ByVal value As Boolean)
            mAllowOpenFile = value
            SimpleButtonExploreFolder.Visible = value
        End Set
    End Property

    <DefaultValue("")> _
    Public Overrides Property EditValue() As Object
        Get
            Return TextEditFilePath.EditValue
        End Get
        Set(ByVal value As Object)
            TextEditFilePath.EditValue = value
        End Set
    End Property

    Public Property FileName() As String
        Get
            FileName = TextEditFilePath.Text
        End Get
        Set(ByVal value As String)
            TextEditFilePath.Text = value
        End Set
    End Property

    Private mDialogTitle As String = ""
    Public Property DialogTitle() As String
        Get
            DialogTitle = mDialogTitle
        End Get
        Set(ByVal value As String)
            mDialogTitle = value
        End Set
    End Property

    Private _InitialDirectory As String = ""
    Public Property InitialDirectory() As String
        Get
            Return _InitialDirectory
        End Get
        Set(ByVal value As String)
            _InitialDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' The filter is written as description|pattern pairs joined by "|", and the default has two
    ''' pairs.
    ''' </summary>
    Private _Filter As String = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
    <DefaultValue("txt files (*.txt)|*.txt|All files (*.*)|*.*")> _
    Public Property Filter() As String
        Get
            Return _Filter
        End Get
        Set(ByVal value As String)
            _Filter = value
        End Set
    End Property

    Private mReadOnly As Boolean = False
    <DefaultValue(False)> _
    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' The explore-folder button is left enabled here, so a read-only control can still
            ' open the folder.
            mReadOnly = value
            TextEditFilePath.Properties.ReadOnly = value
            SimpleButtonFilePathLookUp.Enabled = Not value
        End Set
    End Property

    Public Sub DoLookUp()

        ' A Nothing EditValue casts to Nothing, and Len gives 0 for it, so an empty path takes the
        ' initial-directory branch below.
        Dim oTitle As String = CType(EditValue, String)
        Dim oFileDialog As FileDialog

        If LookupMode = LookupModeIndex.Open Then
            oFileDialog = New OpenFileDialog()
        Else
            oFileDialog = New SaveFileDialog()
        End If
        Try
        With oFileDialog
            .Title = DialogTitle  ' Title of dialog --  set this too, if desired

            .Filter = Filter

            ' The failure is rethrown with context, so the browse click handler shows it as one
            ' error message.
            Try
                .FilterIndex = FilterIndex  ' Default FilterIndex is 1
            Catch ex As Exception
                Throw New System.SystemException("Unable to set Filter Index on DoLookUp: " & ex.Message)
            End Try

            ' If the current path names an existing file, the dialog preselects it. Otherwise it
            ' opens in InitialDirectory, or in the startup folder when InitialDirectory is empty.
            If Len(oTitle) = 0 Or Not IO.File.Exists(oTitle) Then
                If Me.InitialDirectory.Length > 0 Then
                    .InitialDirectory = Me.InitialDirectory
                Else
                    .InitialDirectory = Application.StartupPath ' directory to show when dialog first opens -- set to your default directory
                End If
            Else
                .FileName = oTitle
            End If
            ' Passing Me makes the control's window the dialog's owner. Cancel leaves EditValue
            ' unchanged.
            Dim oResult As System.Windows.Forms.DialogResult = .ShowDialog(Me) ' display the dialog and get the button that was pressed
            If oResult = Windows.Forms.DialogResult.OK Then
                ' User clicked ok.
                Me.EditValue = .FileName
            End If
        End With
        Finally
            ' The dialog is disposed on every path out of the block, including when the filter
            ' index or ShowDialog throws.
            oFileDialog.Dispose()
        End Try
    End Sub

    Private Sub SimpleButtonFilePathLookUp_Click(sender As Object, e As EventArgs) Handles SimpleButtonFilePathLookUp.Click
        Try
            DoLookUp()
        Catch ex As Exception
            MessageBoxShowErr(Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Relays the text box's change outward so users of this control see path edits, whether typed
    ''' or picked.
    ''' </summary>
    Private Sub TextEditDirectoryPath_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextEditFilePath.EditValueChanged
        Try
            evtEditValueChanged(Me, e)
        Catch ex As Exception
            MessageBoxShowErr(Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub SimpleButtonExploreFolder_Click(sender As Object, e As EventArgs) Handles SimpleButtonExploreFolder.Click

        Try
            ' If EditValue is Nothing, ToString throws here and the catch below reports it.
            Dim sFolder As String = EditValue.ToString
            ' A path that is not a folder falls back to its parent, so "C:\data\in.txt" opens
            ' "C:\data".
            If Not IO.Directory.Exists(sFolder) Then sFolder = IO.Path.GetDirectoryName(sFolder)
            ' When the folder is still missing, the user is asked whether to create it. Explorer
            ' is started even after a No answer.
            If IO.Directory.Exists(sFolder) = False Then
                Dim obutton_response As DialogResult
                obutton_response = MessageBoxShow("Import Folder does not exist. Do you want to create it.?", "Explore Import Folder", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If (obutton_response = DialogResult.Yes) Then
                    IO.Directory.CreateDirectory(sFolder)
                End If
            End If

            ' Embedded quotes are stripped and the path is wrapped in one pair of quotes, so a
            ' folder with spaces reaches Explorer as a single argument.
            Process.Start("explorer.exe", """" & sFolder.Replace("""", "") & """")
        Catch ex As Exception
            MessageBoxShowErr(Me.GetType().Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
End Class
