' Edits a folder path held in TextBoxFolder and adds three buttons: one to browse for a folder,
' one to open it in Explorer, and one to search inside it through a results form. If the folder is
' missing, the Explorer button offers to create it first. Between BeginInit and EndInit every
' button handler exits at once, so initialization cannot open dialogs. Each Allow property stores
' a flag and shows or hides its button. Every text change is forwarded to evtEditValueChanged, and
' the text turns red when the path is not an existing directory.
Imports System.IO
Imports Torvovia.Core
Imports System.ComponentModel
Public Class RsFolderControl
    Inherits rsBaseEdit
    Implements ISupportInitialize

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set only by BeginInit and EndInit. Each click handler checks it first and returns while it
    ''' is True.
    ''' </summary>
    Private _initializing As Boolean

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        _initializing = True 'We are initializing
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        _initializing = False 'We are not initializing
    End Sub

    Private _allowLookUp As Boolean = True
    <DefaultValue(True)> _
    Public Property AllowLookUp() As Boolean
        Get
            Return _allowLookUp
        End Get
        Set(ByVal Value As Boolean)
            _allowLookUp = value
            btnFolderLookup.Visible = Value
        End Set
    End Property

    Private _allowExplore As Boolean = True
    <DefaultValue(True)> _
    Public Property AllowExplore() As Boolean
        Get
            Return _allowExplore
        End Get
        Set(ByVal Value As Boolean)
            _allowExplore = value
            BtnFolderExplore.Visible = Value
        End Set
    End Property

    Private _allowSearch As Boolean = True
    <DefaultValue(True)> _
    Public Property AllowSearch() As Boolean
        Get
            Return _allowSearch
        End Get
        Set(ByVal Value As Boolean)
            _allowSearch = value
            BtnFolderSearch.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Only stored here. It is passed unchanged, with the folder and the search text, to
    ''' FolderControlSearchResultsForm.OpenForm.
    ''' </summary>
    Private _searchPattern As String = "*.*"
    <DefaultValue("*.*")> _
    Public Property SearchPattern() As String
        Get
            Return _searchPattern
        End Get
        Set(ByVal value As String)
            _searchPattern = value
        End Set
    End Property


    ''' <summary>
    ''' This property shadows the base EditValue rather than overriding it, and it is typed String.
    ''' Code that holds this control through the base type therefore reaches the base property, not
    ''' the folder text.
    ''' </summary>
    Public Shadows Property EditValue() As String
        Get
            Return TextBoxFolder.Text
        End Get
        Set(ByVal Value As String)
            TextBoxFolder.Text = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Overloads Property TextBoxEnabled() As Boolean
        Get
            Return TextBoxFolder.Enabled
        End Get
        Set(ByVal Value As Boolean)
            TextBoxFolder.Enabled = Value
        End Set
    End Property

    Private Sub btnFolderLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolderLookup.Click

        If _initializing Then Exit Sub
        Try

            Dim FolderBrowse As New FolderBrowserDialog
            Dim ret As System.Windows.Forms.DialogResult

            FolderBrowse.Description = "Select Folder"

            ' Only an existing directory is preselected. An empty or invalid path leaves the
            ' dialog at its default starting folder.
            If IO.Directory.Exists(EditValue) Then
                FolderBrowse.SelectedPath = EditValue
            End If
            ret = FolderBrowse.ShowDialog()
            'If the user has pressed Ok to select a folder then return the folder location.
            'If the user press escape or clses the form, do not update the Folder edit box.
            If ret = DialogResult.OK Then
                EditValue = FolderBrowse.SelectedPath
            End If
            FolderBrowse.Dispose()
            FolderBrowse = Nothing
        Catch ex As Exception
            MessageBoxShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ExploreFolder(ByVal FolderName As String)
        ' When the folder is missing, the user is asked with No as the default button. Only Yes
        ' creates it, and CreateDirectory also creates any missing parent folders. No returns
        ' without opening Explorer.
        If IO.Directory.Exists(FolderName) = False Then
            Dim result As MsgBoxResult
            result = MsgBox("Folder name does not exist: " & FolderName & "." & vbNewLine & "Do you want to create the folder?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2)
            If result = MsgBoxResult.Yes Then
                System.IO.Directory.CreateDirectory(FolderName)
            Else
                Exit Sub
            End If

        End If
        ' The path is wrapped in quotes so that a name with spaces, such as C:\My Files, reaches
        ' explorer.exe as a single argument.
        Process.Start("explorer.exe", ControlChars.Quote & FolderName & ControlChars.Quote)
    End Sub

    Private Sub ButtonExploreFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFolderExplore.Click
        If _initializing Then Exit Sub
        Try
            ' Exceptions from CreateDirectory or Process.Start land here and are reported through
            ' MessageBoxShowErr, labelled with the control and method name.
            ExploreFolder(EditValue)
        Catch ex As Exception
            MessageBoxShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BtnSearchFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFolderSearch.Click
        If _initializing Then Exit Sub
        Try

            Dim searchString As String
            searchString = InputBoxShow("Enter text to search for?", String.Empty, String.Empty, -1, -1)
            ' Blank or whitespace-only input cancels the search. For example, "   " trims to
            ' empty, so no results form opens.
            If Trim(searchString) = String.Empty Then
                Exit Sub
            End If

            Dim searchResultsForm As New FolderControlSearchResultsForm
            searchResultsForm.OpenForm(EditValue, SearchPattern, searchString)


        Catch ex As Exception
            MessageBoxShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

   
    Private Sub TextBoxFolder_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFolder.EditValueChanged
        evtEditValueChanged(Me, e)
        ' An empty text box also fails Directory.Exists, so it is shown in red as well.
        If Not System.IO.Directory.Exists(TextBoxFolder.Text) Then
            TextBoxFolder.ForeColor = Color.Red
        Else
            TextBoxFolder.ForeColor = SystemColors.WindowText
        End If
    End Sub

   
End Class
