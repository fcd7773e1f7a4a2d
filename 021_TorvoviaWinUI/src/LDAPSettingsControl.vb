''' <summary>
''' Settings page that edits the LDAP sign-in options kept in AppRegistry: an on/off switch, a
''' server domain-and-port, a secure flag, and a users path and a groups path, each picked from a
''' tree of the directory's organizational units. LoadSettings builds that tree into both tree
''' lookups before it sets the paths, because the path setters can only select a row once a data
''' source exists. SaveSettings writes the values back and asks the core app to reset its LDAP state
''' when a path or the server has changed. The sync and group-refresh buttons save first and then
''' call the core app, which fills the results box or the group and member grids with LdapItem rows.
''' </summary>
Public Class LDAPSettingsControl
    Inherits BaseSettingsControl

    ''' <summary>
    ''' Factory used through the base type; it hands the same system arguments to a new page.
    ''' </summary>
    Public Overrides Function CreateInstance(sysArgs As Torvovia.Interfaces.ISystemArguments) As ISettingsUI
        Return New LDAPSettingsControl(sysArgs)
    End Function

    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "LDAP"
        End Get
    End Property

#Region "Public Properties"
    ''' <summary>
    ''' Row type for the group and member grids, copied from a directory principal's name fields.
    ''' </summary>
    Private Class LdapItem
        Private _SamAccountName As String, _Name As String, _DistinguishedName As String

        ''' <summary>
        ''' Browsable(False) keeps the account name out of grids and designers that honor the
        ''' attribute, though it is still read when a group row is focused.
        ''' </summary>
        <ComponentModel.Browsable(False)>
        Public Property SamAccountName() As String
            Get
                Return _SamAccountName
            End Get
            Set(value As String)
                _SamAccountName = value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(value As String)
                _Name = value
            End Set
        End Property
        Public Property DistinguishedName() As String
            Get
                Return _DistinguishedName
            End Get
            Set(value As String)
                _DistinguishedName = value
            End Set
        End Property
    End Class
#End Region

#Region "Public Members"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
        InitializeComponent()
    End Sub
#End Region

#Region "ISettingsUI Implementation"
    Private Sub SettingsControl_evtLoadLookupControls() Handles Me.evtLoadLookupControls

    End Sub
#End Region

#Region "Control/Variable Read/Write"
    ''' <summary>
    ''' Reads and writes the check box directly, so the value is never cached apart from the
    ''' control.
    ''' </summary>
    Public Property LDAPAuthenticationEnabled As Boolean
        Get
            Return ChkLDAPAuthenticationEnabled.Checked
        End Get
        Set(value As Boolean)
            ChkLDAPAuthenticationEnabled.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Turns the selected tree node into its stored Path. No selection, or any failure such as a
    ''' node that cannot be found, gives an empty string. Picking the blank root row (ID Guid.Empty,
    ''' Path "") also gives "".
    ''' </summary>
    Public Property LDAPUsersPath As String
        Get
            Try
                With TrLstLookUpADUsers
                    If .EditValue Is Nothing Then
                        Return String.Empty
                    Else
                        Return CStr(.Properties.TreeList.FindNodeByKeyID(.EditValue).GetValue("Path"))
                    End If
                End With
            Catch
                Return String.Empty
            End Try
        End Get
        Set(value As String)
            With TrLstLookUpADUsers
                If Not .Properties.DataSource Is Nothing Then
                    ' Single quotes are doubled for the DataTable filter, so O'Brien becomes
                    ' Path='OU=O''Brien,DC=x'. Nothing becomes "", which matches the blank root
                    ' row. When no tree is loaded, the setter changes nothing at all.
                    Dim datRows() As DataRow = CType(.Properties.DataSource, DataTable).Select(String.Format("Path='{0}'", If(value, String.Empty).Replace("'", "''")))
                    If datRows.Length > 0 Then
                        ' Of several rows with the same Path, only the first is selected.
                        .EditValue = datRows(0).Item("ID")
                    Else
                        .EditValue = Nothing
                    End If
                End If
            End With
        End Set
    End Property
    ''' <summary>
    ''' Same lookup-and-select logic as LDAPUsersPath, applied to the groups tree.
    ''' </summary>
    Public Property LDAPGroupsPath As String
        Get
            Try
                With TrLstLookUpADGroups
                    If .EditValue Is Nothing Then
                        Return String.Empty
                    Else
                        Return CStr(.Properties.TreeList.FindNodeByKeyID(.EditValue).GetValue("Path"))
                    End If
                End With
            Catch
                Return String.Empty
            End Try
        End Get
        Set(value As String)
            With TrLstLookUpADGroups
                If Not .Properties.DataSource Is Nothing Then
                    Dim datRows() As DataRow = CType(.Properties.DataSource, DataTable).Select(String.Format("Path='{0}'", If(value, String.Empty).Replace("'", "''")))
                    If datRows.Length > 0 Then
                        .EditValue = datRows(0).Item("ID")
                    Else
                        .EditValue = Nothing
                    End If
                End If
            End With
        End Set
    End Property

    Public Property LDAPDomainNameAndPort As String
        Get
            Return TxLDAPDomainNameAndPort.Text
        End Get
        Set(value As String)
            TxLDAPDomainNameAndPort.Text = value
        End Set
    End Property

    Public Property UseSecure As Boolean
        Get
            Return ChkUseSecure.Checked
        End Get
        Set(value As Boolean)
            ChkUseSecure.Checked = value
        End Set
    End Property

    Private Sub ActiveDirControlsLoad()
        Dim datAD As DataTable = GetActiveDirectoryAsDataTableForTreeList()

        ' Each lookup gets its own copy, so the two controls never share one DataTable.
        ActiveDirTreeListLoad(TrLstLookUpADUsers, datAD.Copy)
        ActiveDirTreeListLoad(TrLstLookUpADGroups, datAD.Copy)
    End Sub

#End Region

#Region "Save/Load"
    Public Overrides Function LoadSettings() As Boolean
        With AppRegistry
            ' ActiveDirControlsLoad must come before the two path setters: they return without
            ' selecting anything while the lookups have no data source.
            LDAPAuthenticationEnabled = .LDAPAuthenticationEnabled

            ActiveDirControlsLoad()
            LDAPUsersPath = .LdapUsersPath
            LDAPGroupsPath = .LdapGroupsPath
            LDAPDomainNameAndPort = .LdapDomainNameAndPort
            UseSecure = .LDAPUseSecure

        End With

        ' The groups panel is shown only to super admin users.
        PnlADGroups.Visible = mSysArgs.IsSuperAdminUser

        Return True
    End Function

    Public Overrides Function SaveSettings() As Boolean
        With AppRegistry
            Dim LDAPPathChanged As Boolean
            .LDAPAuthenticationEnabled = LDAPAuthenticationEnabled
            ' When LDAP is switched off, only the switch is stored and the other fields keep their
            ' saved values.
            If .LDAPAuthenticationEnabled = False Then Return True

            ' Only the two paths and the server mark the settings as changed; a change to
            ' UseSecure is saved without triggering the reset below.
            If .LdapUsersPath <> LDAPUsersPath Then
                LDAPPathChanged = True
                .LdapUsersPath = LDAPUsersPath
            End If

            If .LdapGroupsPath <> LDAPGroupsPath Then
                LDAPPathChanged = True
                .LdapGroupsPath = LDAPGroupsPath
            End If

            If .LdapDomainNameAndPort <> LDAPDomainNameAndPort Then
                LDAPPathChanged = True
                .LdapDomainNameAndPort = LDAPDomainNameAndPort
            End If

            .LDAPUseSecure = UseSecure
            ' LDAPSettingsReset runs at most once, however many of the three values changed.
            If LDAPPathChanged Then mSysArgs.CoreApp.LDAPSettingsReset()
        End With

        Return True
    End Function

    Public Overrides Function ValidateSettings(showWarnings As Boolean) As Boolean
        ' Accepts any input; showWarnings is not read.
        Return True
    End Function

    Public Overrides Sub AfterSaveSettings()
        mSysArgs.CoreApp.CachedSettingsRefresh()
    End Sub

    Private Sub BtnSyncUsers_Click(sender As Object, e As EventArgs) Handles BtnSyncUsers.Click
        With CType(sender, DevExpress.XtraEditors.SimpleButton)
            Try
                ' Saving first means the sync runs with the values now on the page. The Exit Sub
                ' still passes through Finally, so the button ends up enabled.
                If SaveSettings() = False Then Exit Sub
                .Enabled = False
                SyncUsers()
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            Finally
                .Enabled = True
            End Try
        End With
    End Sub
    Private Sub SyncUsers()
        Dim bld As New System.Text.StringBuilder
        ' The text returned by SyncLDAP(False) is shown as is in the results box.
        bld.Append(mSysArgs.CoreApp.SyncLDAP(False))
        MEdtResults.Text = bld.ToString
    End Sub
#End Region

#Region "Active Directory Listing"
    Private Sub ADGroupListRefresh()
        With GrdADGroups
            ' An empty groups path clears the grid instead of querying the directory.
            If LDAPGroupsPath.Length = 0 Then
                .DataSource = Nothing
            Else
                Dim grpList As List(Of System.DirectoryServices.AccountManagement.GroupPrincipal) = mSysArgs.CoreApp.GetAllLDAPGroups()
                ' The group principals are projected into LdapItem rows sorted by Name, so the
                ' grid binds to plain properties.
                Dim itmList = From p As System.DirectoryServices.AccountManagement.GroupPrincipal In grpList
                              Select New LdapItem With {.SamAccountName = p.SamAccountName,
                                                        .Name = p.Name,
                                                        .DistinguishedName = p.DistinguishedName} Order By Name

                .DataSource = itmList
                GrdVwADGroups.BestFitColumns()
            End If
        End With
    End Sub

    Private Sub GrdVwADGroups_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GrdVwADGroups.FocusedRowChanged
        Try
            Dim itm As Object = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView).GetFocusedRow
            If TypeOf itm Is LdapItem Then
                ' Focusing a group row reloads the member grid for that group's account name. Any
                ' other kind of row is ignored.
                ADUserListRefresh(CType(itm, LdapItem).SamAccountName)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub ADUserListRefresh(userSamAccountName As String)
        With GrdADUsers

            ' This checks the groups path, not the argument, so an empty path clears the members
            ' even when a group is given.
            If LDAPGroupsPath.Length = 0 Then
                .DataSource = Nothing
            Else
                Dim userList As New List(Of System.DirectoryServices.AccountManagement.Principal)
                mSysArgs.CoreApp.CollectLDAPUsersForLDAPGroup(userSamAccountName, userList, 0)

                Dim itmList = From p As System.DirectoryServices.AccountManagement.Principal In userList
                              Select New LdapItem With {.SamAccountName = p.SamAccountName,
                                                        .Name = p.Name,
                                                        .DistinguishedName = p.DistinguishedName} Order By Name

                .DataSource = itmList
                GrdVwADUsers.BestFitColumns()
            End If
        End With
    End Sub

    Private Sub BtnActDirGroupsRefresh_Click(sender As Object, e As EventArgs) Handles BtnActDirGroupsRefresh.Click
        Try
            ' SaveSettings may also reset the core app's LDAP state before the groups are listed.
            If SaveSettings() = False Then Exit Sub
            ADGroupListRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub BtnGuessLDAPPath_Click(sender As Object, e As EventArgs)
        Try
            ' Sets the users path through its setter, so it only takes effect when some tree row
            ' has that exact Path.
            LDAPUsersPath = mSysArgs.CoreApp.GetLDAPRootDSEPath
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub BtnGuessLDAPGroupsPath_Click(sender As Object, e As EventArgs)
        Try
            LDAPGroupsPath = mSysArgs.CoreApp.GetLDAPRootDSEPath
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

#Region "Tree List"
    Private Sub ActiveDirTreeListLoad(treelst As DevExpress.XtraEditors.TreeListLookUpEdit, datTable As DataTable)
        With treelst.Properties
            .DataSource = datTable
            .DisplayMember = "Name"
            .ValueMember = "ID"
            With .TreeList
                .KeyFieldName = "ID"
                .ParentFieldName = "Parent_ID"
            End With
        End With
    End Sub

    ''' <summary>
    ''' The table has one root row: ID Guid.Empty, a fresh random Parent_ID and empty Name and Path.
    ''' It gives an empty choice that maps back to an empty path.
    ''' </summary>
    Private Function GetActiveDirectoryAsDataTableForTreeList() As DataTable
        ' Create new DataTable instance.
        Dim datTable As New DataTable
        With datTable
            .Columns.Add(New DataColumn("ID", System.Type.GetType("System.Guid")))
            .Columns.Add(New DataColumn("Parent_ID", System.Type.GetType("System.Guid")))
            .Columns.Add(New DataColumn("Name", System.Type.GetType("System.String")))
            .Columns.Add(New DataColumn("Path", System.Type.GetType("System.String")))

            datTable.Rows.Add(Guid.Empty, Guid.NewGuid, String.Empty, String.Empty)

            ActiveDirectoryDataTableAddItems(datTable)

        End With

        Return datTable
    End Function

    Private Sub ActiveDirectoryDataTableAddItems(datTable As DataTable)
        Dim parent As String = Nothing   'for local machines name goes here
        ' A domain and port on this page name the server: the tree starts at its default naming context.
        If AppRegistry.LdapDomainNameAndPort.Length > 0 Then parent = "LDAP://" & AppRegistry.LdapDomainNameAndPort & "/" & mSysArgs.CoreApp.GetLDAPRootDSEPath
        Dim objParent As New DirectoryServices.DirectoryEntry(parent)
        Try
            ' Any failure during the walk shows a message box. Rows added before the failure stay
            ' in the table.
            AddChildRows(datTable, objParent)
        Catch
            MsgBox(Err.Description)
        Finally
            objParent = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Walks the children depth-first and adds only organizationalUnit entries. Entries of any
    ''' other class are skipped together with everything beneath them.
    ''' </summary>
    Private Sub AddChildRows(datTable As DataTable, parentEntry As System.DirectoryServices.DirectoryEntry)
        For Each childEntry As System.DirectoryServices.DirectoryEntry In parentEntry.Children
            Select Case childEntry.SchemaClassName
                Case "organizationalUnit"
                    ' The path keeps the distinguished name only, without the provider and any server name.
                    datTable.Rows.Add(EntryGuid(childEntry), EntryGuid(parentEntry), childEntry.Name, childEntry.Path.Substring(childEntry.Path.LastIndexOf("/"c) + 1))
                    Try
                        ' A failure below one unit keeps that unit's row but drops its children,
                        ' and the loop goes on with the next sibling.
                        AddChildRows(datTable, childEntry)
                    Catch ex As Exception
                        'Suppress the error and do not add any child nodes for this entry  
                    End Try
            End Select
        Next
    End Sub
    ''' <summary>
    ''' The entry's GUID; Mono's DirectoryEntry has none (NotImplementedException), so there one is made from its path.
    ''' </summary>
    Private Shared Function EntryGuid(entry As System.DirectoryServices.DirectoryEntry) As Guid
        Try
            Return entry.Guid
        Catch ex As NotImplementedException
            Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
                ' MD5 gives the 16 bytes the Guid constructor needs, and the same path always
                ' gives the same Guid. This keeps Parent_ID links consistent, because a parent is
                ' hashed again for each of its children.
                Return New Guid(md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(entry.Path)))
            End Using
        End Try
    End Function
    Private Sub BtnTreeListRefresh_Click(sender As Object, e As EventArgs) Handles BtnTreeListRefresh.Click
        Try
            ' Rebuilds both trees from the directory with fresh table copies.
            ActiveDirControlsLoad()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

    Private Sub ChkLDAPAuthenticationEnabled_EditValueChanged(sender As Object, e As EventArgs) Handles ChkLDAPAuthenticationEnabled.EditValueChanged
        ' Unchecking the switch disables the whole settings panel but does not clear its values.
        PnlSettings.Enabled = LDAPAuthenticationEnabled
    End Sub
End Class
