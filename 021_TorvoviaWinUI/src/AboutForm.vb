' Shows an About dialog listing the running user, OS and .NET version, the loaded modules with
' their versions and file paths, and database details. The constructor fills an AboutFormArguments
' object, either from the entry assembly and the shared BaseBusinessClass.SysArgsCommon settings
' or from the caller. The Load handler then reads it in three passes: environment, then modules,
' then database. The modules tree is rebuilt whenever the "show all references" box changes.
' CopyInfoToClipboard flattens the tree and the database label into plain text.
Imports System.Reflection
Imports System.Collections.Specialized
Imports System.Text
Imports Torvovia.Core


Public Class AboutForm

    ''' <summary>
    ''' Holds everything the Load passes display; both constructors set it before Load runs, so the
    ''' loaders assume it is not Nothing.
    ''' </summary>
    Private mAboutFormArgs As AboutFormArguments

    ''' <summary>
    ''' Returns one row per branch holding a 'ModVersion' key; column 0 is the branch name and
    ''' column 1 the version, which LoadDbInfo reads as strings.
    ''' </summary>
    Const SQL_MODVERSIONS As String = "SELECT AppRegistryBranchName, KeyValue FROM [Core].[AppRegistry] WHERE KeyName = 'ModVersion'"

#Region " Constructors "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitArgs()

    End Sub

    ''' <summary>
    ''' Without SysArgsCommon only the entry assembly is filled in, so the user, connection string
    ''' and database version keep whatever defaults AboutFormArguments gives them.
    ''' </summary>
    Private Sub InitArgs()
        mAboutFormArgs = New AboutFormArguments
        mAboutFormArgs.AssemblyList.Add(Assembly.GetEntryAssembly)
        If Not BaseBusinessClass.SysArgsCommon Is Nothing Then
            mAboutFormArgs.DbConnectionString = BaseBusinessClass.SysArgsCommon.CoreApp.DefaultConnectionString
            mAboutFormArgs.DatabaseVersion = BaseBusinessClass.SysArgsCommon.CoreApp.DatabaseVersion
            mAboutFormArgs.UserName = BaseBusinessClass.SysArgsCommon.AppUserName
        End If
    End Sub

    ''' <summary>
    ''' The caller supplies the arguments, including any plug-ins and extra assemblies, instead of
    ''' the shared application settings.
    ''' </summary>
    Public Sub New(ByVal aboutFormArgs As AboutFormArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mAboutFormArgs = aboutFormArgs

    End Sub

#End Region


    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadEnvironmentInfo()
        LoadModulesInfo()
        LoadDbInfo()
    End Sub

    Private Sub LoadEnvironmentInfo()
        lblUser.Text = "User: " & mAboutFormArgs.UserName
        ' Only the OS name and .NET version are guarded; a failure in either shows its message in
        ' the OS label.
        Try
            lblOS.Text = Torvovia.Core.CoreApplication.GetOSName
            lblNetVersion.Text = ".Net v" & Environment.Version.ToString

        Catch ex As Exception
            lblOS.Text = "Err: " & ex.Message
        End Try
    End Sub

    Private Sub LoadDbInfo()
        Dim sb As New System.Text.StringBuilder
        Try
            sb.AppendLine("Version : " & mAboutFormArgs.DatabaseVersion)

        Catch ex As Exception
            sb.AppendLine("Version : Err = " & ex.Message)
        End Try

        ' The server is contacted only when a connection string is present; otherwise the label
        ' shows just the stored version line.
        If mAboutFormArgs.DbConnectionString.Length > 0 Then
            Dim conn As System.Data.SqlClient.SqlConnection = Nothing
            Try
                conn = New System.Data.SqlClient.SqlConnection(mAboutFormArgs.DbConnectionString)
                conn.Open()
                With conn
                    sb.AppendLine("Database : " & .DataSource & "\" & .Database)
                    sb.AppendLine("Sql Version : " & .ServerVersion)
                End With
                sb.AppendLine()
                sb.AppendLine("Database Module Versions:")

                ' Errors from opening, querying or reading are appended to the label text rather
                ' than raised, so the dialog still opens when the database is unreachable.
                Using cmd = conn.CreateCommand
                    cmd.CommandText = SQL_MODVERSIONS
                    Using reader = cmd.ExecuteReader
                        Do While reader.Read
                            sb.AppendLine(reader.GetString(0) & " : " & reader.GetString(1))
                        Loop
                        reader.Close()
                    End Using
                End Using

            Catch ex As Exception
                sb.AppendLine("LoadDbInfo error: " & ex.Message)

            Finally
                ' The connection is closed here whether or not the query succeeded.
                If Not conn Is Nothing Then
                    conn.Close()
                End If
                conn = Nothing
            End Try
        End If

        lblDbInfo.Text = sb.ToString

    End Sub


    Private Sub AddNode(ByVal moduleName As String, ByVal version As String, ByVal fileLocation As String)
        ' A parent id of -1 adds each entry as a root node, so the tree stays flat and
        ' CopyInfoToClipboard sees every row in Nodes.
        ModulesTreeList.AppendNode(New Object() {moduleName, version, fileLocation}, -1, 0, 0, -1)
    End Sub

    Private Sub LoadModulesInfo()
        With ModulesTreeList
            Dim refs As New StringDictionary

            Try
                .Nodes.Clear()

                ' Batches node additions; EndUnboundLoad sits in Finally so the tree is released
                ' even if loading fails part way.
                .BeginUnboundLoad()

                For Each asm As Assembly In mAboutFormArgs.AssemblyList
                    AddNode(asm.GetName.Name, asm.GetName.Version.ToString, asm.Location)
                Next

                For Each plugIn As IConsolePlugIn In mAboutFormArgs.ActivePlugIns
                    ' Each plug-in is guarded on its own, so one that fails to report its assembly
                    ' is traced and skipped while the rest are still listed.
                    Try
                        AddNode(plugIn.ModuleName, _
                                plugIn.GetType.Assembly.GetName.Version.ToString, _
                                plugIn.GetType.Assembly.Location)
                    Catch ex As Exception
                        Trace.WriteLine("Error Getting Assembly info for module '" & plugIn.ModuleName & "'. : " & ex.Message)
                    End Try
                Next

                If ChkShowAllReferences.Checked Then
                    For Each a As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies
                        ' Dynamic assemblies are skipped because they have no file Location.
                        If Not a.IsDynamic Then
                            Dim myName As System.Reflection.AssemblyName = a.GetName

                            ' Deduplicates by simple name only within this pass. An assembly
                            ' already added as the entry assembly or a plug-in is still listed
                            ' again here.
                            If Not refs.ContainsKey(myName.Name) Then
                                AddNode(myName.Name, myName.Version.ToString, a.Location)
                                refs.Add(myName.Name, myName.Name)
                            End If
                        End If
                    Next
                End If

            Catch ex As Exception
                ErrorHandlerForm.ShowErrorDialog("Error loading module information", ex.Message & vbNewLine & vbNewLine & ex.StackTrace)
            Finally
                refs = Nothing
                .EndUnboundLoad()
            End Try
        End With
    End Sub


    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reruns the whole module load; Nodes.Clear at its start stops rows from piling up.
    ''' </summary>
    Private Sub ChkShowAllReferences_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkShowAllReferences.CheckedChanged
        LoadModulesInfo()
    End Sub

    Private Sub BtnCopyInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopyInfo.Click
        CopyInfoToClipboard()
    End Sub

    ''' <summary>
    ''' Builds the text from what is shown in the tree and the database label rather than querying
    ''' again, so it matches the screen.
    ''' </summary>
    Public Sub CopyInfoToClipboard()
        Dim sb As New StringBuilder
        sb.Append("Application: ")
        sb.AppendLine(System.Windows.Forms.Application.ProductName)
        sb.AppendLine()
        sb.AppendLine("Modules:")

        For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In ModulesTreeList.Nodes
            sb.Append("Name=")
            sb.Append(n.GetDisplayText(ColModuleName))
            sb.Append(", Version=")
            sb.Append(n.GetDisplayText(ColVersion))
            sb.Append(", File Location=")
            sb.Append(n.GetDisplayText(ColFile))
            sb.AppendLine()
        Next

        sb.AppendLine()
        sb.AppendLine()
        ' The label text follows the heading directly; it already starts with the "Version :"
        ' line.
        sb.AppendLine("Database Info:" & lblDbInfo.Text)

        My.Computer.Clipboard.SetText(sb.ToString)
        MessageBoxShowInfo("Info copied to clipboard, ready for pasting", Me.Text)
    End Sub




    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Try
            System.Diagnostics.Process.Start("http://www.vendor.example")
        Catch ex As Exception
            ' ignore
        End Try
    End Sub
End Class
