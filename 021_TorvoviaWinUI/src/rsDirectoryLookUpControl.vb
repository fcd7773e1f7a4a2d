' Provides a reusable directory-path editor: a text box holds the path, an optional caption label
' and padding label sit before it, one button opens a folder browser and another opens the folder
' in Explorer. The EditValue property reads and writes the inner text box, so a path picked in the
' dialog lands in the text box, and the text box's change event is forwarded as this control's
' evtEditValueChanged. ReadOnly locks the text box and the browse button together. Each click
' handler catches any exception and reports it with its "TypeName.MethodName" as context.
Option Explicit On

Imports System.ComponentModel

<ToolboxItem(True)> Public Class rsDirectoryLookUpControl
    Inherits Torvovia.WinUI.rsBaseEdit
    Implements ISupportInitialize

    Private mInitializing As Boolean

    ''' <summary>
    ''' Exceptions are caught here rather than inside DoLookUp, so code that calls DoLookUp directly
    ''' still receives them.
    ''' </summary>
    Private Sub SimpleButtonImportPathLookUp_Click(sender As Object, e As EventArgs) Handles SimpleButtonImportPathLookUp.Click
        Try
            DoLookUp()
        Catch ex As Exception
            MessageBoxShowErr(Me.GetType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub TextEditDirectoryPath_EditValueChanged(sender As Object, e As EventArgs) Handles TextEditDirectoryPath.EditValueChanged
        Try
            ' Forwards with Me as the sender, so listeners see this control rather than the inner
            ' text box, including when DoLookUp writes a chosen path.
            evtEditValueChanged(Me, e)
        Catch ex As Exception
            MessageBoxShowErr(Me.GetType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#Region "ISupportInitialize implementation"
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        mInitializing = True
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        mInitializing = False
    End Sub
#End Region

#Region "Caption properties"
    Private mLeftPaddingVisible As Boolean = False
    ''' <summary>
    ''' Zero is the off value. Setting 12 shows the label at width 12. Setting 0 hides it and leaves
    ''' its width as it was, so the getter reports 0 from the flag, not from the width.
    ''' </summary>
    Public Property LeftPadding As Integer
        Get
            If Not mLeftPaddingVisible Then Return 0
            Return LabelControlLeftPadding.Width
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

    Private mShowCaption As Boolean = True
    <Description("Show the Caption textin front of the directory path text box"), DefaultValue(True)>
    Public Property ShowCaption As Boolean
        Get
            Return mShowCaption
        End Get
        Set(ByVal value As Boolean)
            mShowCaption = value
            LabelControlCaption.Visible = value
        End Set
    End Property

    Public Property CaptionText As String
        Get
            Return LabelControlCaption.Text
        End Get
        Set(ByVal value As String)
            LabelControlCaption.Text = value
        End Set
    End Property

    Public Property CaptionWidth As Integer
        Get
            Return LabelControlCaption.Width
        End Get
        Set(value As Integer)
            LabelControlCaption.Width = value
        End Set
    End Property

    Private mAllowLookup As Boolean = True
    <DefaultValue(True)>
    Public Property AllowLookUp As Boolean
        Get
            Return mAllowLookup
        End Get
        Set(value As Boolean)
            mAllowLookup = value
            SimpleButtonImportPathLookUp.Visible = value
        End Set
    End Property

#End Region

#Region "Path properties"
    <DefaultValue("")>
    Public Overrides Property EditValue As Object
        Get
            Return TextEditDirectoryPath.EditValue
        End Get
        Set(ByVal value As Object)
            ' Nothing is replaced with an empty string before it reaches the text box, which keeps
            ' ToString calls on EditValue in the explore handler from failing on a cleared value.
            If value Is Nothing Then value = String.Empty
            TextEditDirectoryPath.EditValue = value
        End Set
    End Property


    Private mDialogTitle As String = ""
    Public Property DialogTitle As String
        Get
            Return mDialogTitle
        End Get
        Set(ByVal value As String)
            mDialogTitle = value
        End Set
    End Property

    Private mReadOnly As Boolean = False
    <DefaultValue(False)>
    Public Overrides Property [ReadOnly] As Boolean
        Get
            Return mReadOnly
        End Get
        Set(value As Boolean)
            ' Only the browse button is disabled. The explore button stays usable on a read-only
            ' control.
            mReadOnly = value
            TextEditDirectoryPath.Properties.ReadOnly = value
            SimpleButtonImportPathLookUp.Enabled = Not value
        End Set
    End Property
#End Region

#Region "Lookup"
    Public Sub DoLookUp()
        ' The implicit Object-to-String conversion relies on Option Strict being off.
        Dim Dir As String = EditValue

        Dim BrowseDialog As FolderBrowserDialog = New FolderBrowserDialog
        BrowseDialog.Description = DialogTitle

        ' The dialog starts at the current path only if it still exists on disk. An empty path or
        ' one that has gone away falls back to the application's startup folder.
        If Len(Dir) = 0 Or Not IO.Directory.Exists(Dir) Then
            'No Dir or Dir no longer exists
            BrowseDialog.SelectedPath = Application.StartupPath
        Else
            BrowseDialog.SelectedPath = Dir
        End If

        Dim DialogRes As DialogResult = BrowseDialog.ShowDialog(Me)

        ' Cancel leaves EditValue untouched. OK writes through EditValue, so the text box updates
        ' and the change event fires.
        If DialogRes = DialogResult.OK Then
            Dir = BrowseDialog.SelectedPath
            EditValue = Dir
            BrowseDialog = Nothing
        End If
    End Sub
#End Region

    Private Sub SimpleButtonExploreFolder_Click(sender As Object, e As EventArgs) Handles SimpleButtonExploreFolder.Click
        Try
            ' Only a missing folder prompts for creation. Explorer is launched afterwards
            ' whichever answer is given.
            If Not IO.Directory.Exists(EditValue.ToString) Then
                Dim res As DialogResult = MessageBoxShow("Import Folder does not exist. Do you want to create it.?", "Explore Import Folder", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If res = DialogResult.Yes Then
                    IO.Directory.CreateDirectory(EditValue.ToString)
                End If
            End If
            ' Double quotes are stripped from the path before it is wrapped in quotes, so a quote
            ' inside the value cannot end the quoted argument early.
            Shell("explorer """ & EditValue.ToString.Replace("""", "") & """", AppWinStyle.NormalFocus)

        Catch ex As Exception
            MessageBoxShowErr(Me.GetType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
End Class
