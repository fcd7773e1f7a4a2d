Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
''' <summary>
''' All loaders are Shared and build a new DataTable on every call, so no state is kept between
''' loads. Most families offer the same overload set: with or without systemArgs, addItem and
''' deletedDate, for a Control or for a RepositoryItemLookUpEdit.
''' </summary>
Public Class ControlLoadsModule

#Region "Constructor and destructor"

  Public Sub New()
    MyBase.New()
  End Sub

#End Region

#Region "COMMON PROPERTY CONTROL LOADS"
  ''' <summary>
  ''' Builds the LDAP group list here instead of taking a table from the business layer. The Id
  ''' column holds SamAccountName and the Description column holds the group Name, and the extra
  ''' entry from addItem comes first.
  ''' </summary>
  Public Shared Sub CmbLDAPGroupsLoad(sysArgs As Interfaces.ISystemArguments, ctrl As DevExpress.XtraEditors.LookUpEdit, addItem As Constants.addItemIndex)
    Dim dtLDAPGroups As New DataTable("LDAP Groups")
    ' Neither column sets DataType, so both hold String and SamAccountName is stored as written.
    Dim dcId As New DataColumn("Id")
    With dcId
      ' With an empty-string default, rows created by NewRow start with "" in this column instead
      ' of DBNull.
      .DefaultValue = ""
      ' ColumnMapping only controls how the DataSet XML methods write the column. The lookup still
      ' binds to it by name as the ValueMember.
      .ColumnMapping = MappingType.Hidden
    End With
    dtLDAPGroups.Columns.Add(dcId)
    Dim dcDescription As New DataColumn("Description")
    With dcDescription
      .DefaultValue = ""
    End With
    dtLDAPGroups.Columns.Add(dcDescription)
    ' The extra entry is added before any group rows, and Rows.Add below only appends, so it stays
    ' the first row. This call must stay ahead of the line that writes Rows(0) and ahead of the
    ' loop.
    Data.AddItemToDataTable(dtLDAPGroups, addItem)

    ' Rows(0) exists here only when AddItemToDataTable added the extra row, so the assignment runs
    ' only then. The assignment gives that row an empty-string Id, whatever Id the helper wrote
    ' into it.
    If dtLDAPGroups.Rows.Count > 0 Then
      dtLDAPGroups.Rows(0).Item(0) = String.Empty
    End If

    ' DirectCast throws InvalidCastException if ApplicationRegistry is not a Core.AppRegistry.
    ' When LDAP authentication is off, no directory call is made and the lookup holds only the
    ' extra entry.
    If DirectCast(sysArgs.CoreApp.ApplicationRegistry, Core.AppRegistry).LDAPAuthenticationEnabled Then

      Dim ldapGroup As List(Of System.DirectoryServices.AccountManagement.GroupPrincipal) = sysArgs.CoreApp.GetLDAPGroups(String.Empty)
      ' The list is sorted by Name with the default string comparer, which is culture-sensitive,
      ' and a group whose Name is Nothing sorts first. The query runs when the For Each starts, so
      ' the order GetLDAPGroups returns does not matter. A Nothing list makes the query throw
      ' ArgumentNullException.
      Dim ldapGroupSorted = From g In ldapGroup Order By g.Name
      For Each g As System.DirectoryServices.AccountManagement.GroupPrincipal In ldapGroupSorted
        Dim drNewLDAPGroups As DataRow = dtLDAPGroups.NewRow()
        ' The stored value is SamAccountName and the shown text is Name. Two groups with the same
        ' Name therefore look alike in the list but still keep distinct values.
        drNewLDAPGroups(0) = g.SamAccountName
        drNewLDAPGroups(1) = g.Name
        dtLDAPGroups.Rows.Add(drNewLDAPGroups)
      Next
    End If

    With ctrl.Properties
      ' Members are taken by column position. Column 0 must stay the Id and column 1 the
      ' Description, or value and display swap.
      .ValueMember = dtLDAPGroups.Columns(0).ColumnName
      .DisplayMember = dtLDAPGroups.Columns(1).ColumnName
      ' Each call builds a fresh table, so reloading replaces the data source rather than adding
      ' to the old rows.
      .DataSource = dtLDAPGroups
    End With

  End Sub
#End Region

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of AppUsers. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbAppUserIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    ' Overloads without a date pass Today, which is the current date at midnight. Overloads
    ' without addItem pass None.
    CmbAppUserIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of AppUsers. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbAppUserIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                     ByVal addItem As Constants.addItemIndex)
    CmbAppUserIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of AppUsers. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbAppUserIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                     ByVal deletedDate As Date)
    CmbAppUserIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of AppUsers. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbAppUserIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                     ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    ' The full overload fetches a new table, adds the extra entry, then binds. The entry is added
    ' before binding so the table the control receives already holds it.
    Dim dt As DataTable = New Core.AppUser(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  ''' <summary>
  ''' Load Procedure for A RepositoryItemLookupedit Control Containing a List of AppUsers. 
  ''' </summary>
  Public Shared Sub CmbAppUserIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                     ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    ' This loads the same user list as the Control overload above, for a RepositoryItemLookUpEdit.
    Dim dt As DataTable = New Core.AppUser(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  ''' <summary>
  ''' Load Procedure for A RepositoryItemLookupEdit Control Containing a List of AppUsers. 
  ''' </summary>
  Public Shared Sub CmbAppUserIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                     ByVal addItemText As String, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.AppUser(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    ' This overload takes free text for the extra entry instead of an addItemIndex value, through
    ' the String overload of AddItemToDataTable.
    Data.AddItemToDataTable(dt, addItemText)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#Region " AppUserGroup load procedures "

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of AppUserGroup. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbAppUserGroupIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbAppUserGroupIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of AppUserGroup. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbAppUserGroupIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                          ByVal addItem As Constants.addItemIndex)
    CmbAppUserGroupIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of AppUserGroup. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbAppUserGroupIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                          ByVal deletedDate As Date)
    CmbAppUserGroupIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of AppUserGroup. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbAppUserGroupIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                          ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.AppUserGroup(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#End Region

  Public Shared Sub CmbLayoutRegistryIdLoad(sysArgs As Interfaces.ISystemArguments, ctrl As DevExpress.XtraEditors.LookUpEdit,
                                            layoutBranch As String, layoutKey As String, addItem As Constants.addItemIndex)
    ' A LookUpEdit keeps its list settings in Properties, which is a RepositoryItemLookUpEdit. The
    ' standalone editor is therefore filled by the same code as the repository item.
    CmbLayoutRegistryIdLoad(sysArgs, ctrl.Properties, layoutBranch, layoutKey, addItem)
  End Sub

  Public Shared Sub CmbLayoutRegistryIdLoad(sysArgs As Interfaces.ISystemArguments, ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            layoutBranch As String, layoutKey As String, addItem As Constants.addItemIndex)
    ' The list is narrowed by layoutBranch and layoutKey. There is no deleted-date variant for
    ' layouts.
    Dim dt As DataTable = New Core.LayoutRegistry(sysArgs).FetchListForComboControl(layoutBranch, layoutKey)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#Region "Common ObjectSecurityGroup Combo Load Procedures"
  Public Shared Sub CmbObjectSecurityGroupIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbObjectSecurityGroupIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  Public Shared Sub CmbObjectSecurityGroupIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                 ByVal addItem As Constants.addItemIndex)
    CmbObjectSecurityGroupIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  Public Shared Sub CmbObjectSecurityGroupIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                 ByVal deletedDate As Date)
    CmbObjectSecurityGroupIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  Public Shared Sub CmbObjectSecurityGroupIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                 ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.ObjectSecurityGroup(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region


  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of AppUserConnectionActions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbAppUserConnectionActionIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbAppUserConnectionActionIdLoad(systemArgs, ctrl, Constants.addItemIndex.None)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of AppUserConnectionActions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbAppUserConnectionActionIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                     ByVal addItem As Constants.addItemIndex)
    ' This fetch takes no deleted date, so the list does not depend on the date of the call.
    Dim dt As DataTable = New Core.AppUserConnectionAction(systemArgs).FetchListForComboControl
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of PivotReportingTemplateView Items Based on AppUserId. 
  ''' </summary>
  Public Shared Sub CmbPivotReportingMasterTemplateIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                          ByVal addItem As Constants.addItemIndex)
    ' This is the master template list. It uses the same fetch as CmbPivotReportingTemplateIdLoad,
    ' plus the AppUserId filter set below.
    Dim filterArgument As Core.PivotReportingTemplate.FilterArguments = New Core.PivotReportingTemplate.FilterArguments
    ' The indexer key is the comparison operator, so only templates whose AppUserId equals 0 are
    ' listed. No deleted date is passed for this list.
    filterArgument.AppUserId("=") = 0

    Dim dt As DataTable = New Core.PivotReportingTemplate(systemArgs).FetchListForComboControl(filterArgument)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of PivotReportingTemplateView Items Based on AppUserId. 
  ''' </summary>
  Public Shared Sub CmbPivotReportingTemplateIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbPivotReportingTemplateIdLoad(systemArgs, ctrl, Constants.addItemIndex.None)
  End Sub

  Public Shared Sub CmbPivotReportingTemplateIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                    ByVal addItem As Constants.addItemIndex)
    ' No filter arguments are passed, so the AppUserId restriction used for master templates does
    ' not apply here.
    Dim dt As DataTable = New Core.PivotReportingTemplate(systemArgs).FetchListForComboControl()
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  ''' <summary>
  ''' Loads the list of combo box for LookUpEdit
  ''' </summary>
  ''' <param name="ctrl">LookUpEdit which containing the information</param>
  Public Shared Sub CmbDisplayTypeIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByRef ctrl As DevExpress.XtraEditors.LookUpEdit,
                                         ByVal addItem As Constants.addItemIndex)
    ' This forwards Properties so that the LookUpEdit and the repository item share one load path.
    CmbDisplayTypeIdLoad(systemArgs, ctrl.Properties, addItem)
  End Sub

  ''' <summary>
  ''' Loads the list of combo box for RepositoryItemLookUpEdit
  ''' </summary>
  ''' <param name="ctrl">LookUpEdit which containing the information</param>
  Public Shared Sub CmbDisplayTypeIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByRef ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                         ByVal addItem As Constants.addItemIndex)
    '-- Load combo box's datasource
    Dim dt As DataTable = Core.PivotReportingTemplate.GetDisplayTypeDataTable()
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  ''' <summary>
  ''' Loads the list of combo box for LookUpEdit
  ''' </summary>
  ''' <param name="ctrl">LookUpEdit which containing the information</param>
  Public Shared Sub CmbMasterTemplateIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByRef ctrl As DevExpress.XtraEditors.LookUpEdit,
                                            ByVal addItem As Constants.addItemIndex)

    ' This forwards Properties so that the LookUpEdit and the repository item share one load path.
    CmbMasterTemplateIdLoad(systemArgs, ctrl.Properties, addItem)
  End Sub

  ''' <summary>
  ''' Loads the master report criteria list of combo box 
  ''' </summary>
  ''' <param name="ctrl">LookUpEdit which containing the information</param>
  Public Shared Sub CmbMasterTemplateIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByRef ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            ByVal addItem As Constants.addItemIndex)
    ' This master template list comes from ListAsMasterTemplateLookupDataTable, not from the
    ' filtered FetchListForComboControl call in CmbPivotReportingMasterTemplateIdLoad.
    Dim dt As DataTable = New Core.PivotReportingTemplate(systemArgs).ListAsMasterTemplateLookupDataTable()

    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#Region "Common AppUserType Combo Control Loads"

#Region "AppUserTypeIdLoad"
  Public Shared Sub CmbAppUserTypeIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbAppUserTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Date.Today)
  End Sub

  Public Shared Sub CmbAppUserTypeIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                         ByVal addItem As Constants.addItemIndex)
    CmbAppUserTypeIdLoad(systemArgs, ctrl, addItem, Date.Today)
  End Sub

  Public Shared Sub CmbAppUserTypeIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                         ByVal deletedDate As Date)
    CmbAppUserTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  Public Shared Sub CmbAppUserTypeIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                         ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.AppUserType(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#End Region

#Region "Common AuditAction Combo Control Loads"

#Region "AuditActionIdLoad"
  Public Shared Sub CmbAuditActionIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbAuditActionIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  Public Shared Sub CmbAuditActionIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                         ByVal addItem As Constants.addItemIndex)
    CmbAuditActionIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  Public Shared Sub CmbAuditActionIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                         ByVal deletedDate As Date)
    CmbAuditActionIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  Public Shared Sub CmbAuditActionIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                         ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.AuditAction(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  Public Shared Sub CmbAuditActionIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                         ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.AuditAction(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#End Region

#Region "Common ReportCriteriaControl Combo Control Loads"

#Region "Synchronisation"

#Region "ReportCriteriaControlIdLoad"
  Public Shared Sub CmbReportCriteriaControlIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    ' Overloads without system arguments use Core.BaseBusinessClass.SysArgsCommon in their place.
    CmbReportCriteriaControlIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  Public Shared Sub CmbReportCriteriaControlIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    ' Repository overloads without a date pass Now, which includes the time of day. The Control
    ' overloads pass Today, the current date at midnight.
    CmbReportCriteriaControlIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Now)
  End Sub

  ''' <summary>
  ''' ReportCriteriaControlIdLoad
  ''' </summary>
  Public Shared Sub CmbReportCriteriaControlIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                   ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.ReportCriteriaControl(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub
  Public Shared Sub CmbReportCriteriaControlIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbReportCriteriaControlIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  Public Shared Sub CmbReportCriteriaControlIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbReportCriteriaControlIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  Public Shared Sub CmbReportCriteriaControlIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                   ByVal addItem As Constants.addItemIndex)
    CmbReportCriteriaControlIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  Public Shared Sub CmbReportCriteriaControlIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                   ByVal deletedDate As Date)
    CmbReportCriteriaControlIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' <summary>
  ''' ReportCriteriaControlIdLoad
  ''' </summary>
  Public Shared Sub CmbReportCriteriaControlIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                   ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.ReportCriteriaControl(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)

    Data.AddItemToDataTable(dt, addItem)
    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#End Region

#End Region

#Region "Common PurgeTableType Combo Control Loads"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of PurgeTableTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbPurgeTableTypeIdLoad(ByVal ctrl As System.Windows.Forms.Control)

    ' Without system arguments this uses SysArgsCommon and Today.
    CmbPurgeTableTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A repositry edit Control Containing a List of PurgeTableTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbPurgeTableTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    ' The repository variant passes Date.Now rather than Today.
    CmbPurgeTableTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub
  ''' <summary>
  ''' Load Procedure for A Repository Control containing list of PurgeTableTypes.
  ''' </summary>
  Public Shared Sub CmbPurgeTableTypeIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.PurgeTableType(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)

  End Sub

  ''' <summary>
  ''' Load Procedure for A Repository Control containing list of PurgeTableTypes.
  ''' </summary>
  Public Shared Sub CmbPurgeTableTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbPurgeTableTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Interfaces.Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of PurgeTableTypes. 
  ''' </summary>
  Public Shared Sub CmbPurgeTableTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbPurgeTableTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Date.Today)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of PurgeTableTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbPurgeTableTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal deletedDate As Date)
    CmbPurgeTableTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of PurgeTableTypes. 
  ''' </summary>
  Public Shared Sub CmbPurgeTableTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal addItem As Constants.addItemIndex)
    CmbPurgeTableTypeIdLoad(systemArgs, ctrl, addItem, Date.Today)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of PurgeTableTypes. 
  ''' </summary>
  Public Shared Sub CmbPurgeTableTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.PurgeTableType(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#End Region

#Region "Common TranslationType Combo Control Loads"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of TranslationTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbTranslationTypeIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbTranslationTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of TranslationTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbTranslationTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbTranslationTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None)
  End Sub

  Public Shared Sub CmbTranslationTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal addItem As Constants.addItemIndex)
    CmbTranslationTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, addItem)
  End Sub

  Public Shared Sub CmbTranslationTypeIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                             ByVal addItem As Constants.addItemIndex)
    ' Translation types are fetched without a deleted date, so this family has no date overloads.
    Dim dt As DataTable = New Core.TranslationType(sysArgs).FetchListForComboControl()
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.BindBaseLookupEditToDataTable(dt, ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of TranslationTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbTranslationTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbTranslationTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of TranslationTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbTranslationTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                             ByVal addItem As Constants.addItemIndex)
    Dim dt As DataTable = New Core.TranslationType(systemArgs).FetchListForComboControl()
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#End Region

#Region "Common DeliveryMethodMode Combo Control Loads"

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing the List of DeliveryMethodModes
  ''' </summary>
  Public Shared Sub CmbDeliveryMethodModeIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbDeliveryMethodModeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Today)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing the List of DeliveryMethodModes
  ''' </summary>
  Public Shared Sub CmbDeliveryMethodModeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbDeliveryMethodModeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Now)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing the List of DeliveryMethodModes
  ''' </summary>
  Public Shared Sub CmbDeliveryMethodModeIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.DeliveryMethodMode(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)

  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing the List of DeliveryMethodModes
  ''' </summary>
  Public Shared Sub CmbDeliveryMethodModeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbDeliveryMethodModeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing the List of the existing  DeliveryMethodModes. 
  ''' </summary>
  Public Shared Sub CmbDeliveryMethodModeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbDeliveryMethodModeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Date.Today)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryMethodModes. 
  ''' </summary>
  Public Shared Sub CmbDeliveryMethodModeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                ByVal deletedDate As Date)
    CmbDeliveryMethodModeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)

  End Sub
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryMethodModes. 
  ''' </summary>
  Public Shared Sub CmbDeliveryMethodModeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                ByVal addItem As Constants.addItemIndex)
    CmbDeliveryMethodModeIdLoad(systemArgs, ctrl, addItem, Date.Today)

  End Sub
  Public Shared Sub CmbDeliveryMethodModeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.DeliveryMethodMode(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#End Region
#Region "Common DeliveryMethod Combo Control Loads"
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryMethodIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbDeliveryMethodIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryMethodIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbDeliveryMethodIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryMethods. 
  ''' </summary>
  Public Shared Sub CmbDeliveryMethodIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.DeliveryMethod(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryMethodIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbDeliveryMethodIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryMethodIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbDeliveryMethodIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryMethodIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex)
    CmbDeliveryMethodIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryMethodIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal deletedDate As Date)
    CmbDeliveryMethodIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryMethodIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.DeliveryMethod(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)

  End Sub
#End Region
#Region "Common DeliveryFormat Combo Control Loads"
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryFormats. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryFormatIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbDeliveryFormatIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryFormats. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryFormatIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbDeliveryFormatIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  ''' <summary>
  ''' Load Procedure for A  Combo Control Containing a list of DeliveryFormats.
  ''' </summary>
  Public Shared Sub CmbDeliveryFormatIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.DeliveryFormat(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryFormats. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryFormatIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbDeliveryFormatIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryFormats. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryFormatIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbDeliveryFormatIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryFormats. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryFormatIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex)
    CmbDeliveryFormatIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryFormats. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryFormatIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal deletedDate As Date)
    CmbDeliveryFormatIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryFormats. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryFormatIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.DeliveryFormat(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)

  End Sub
#End Region
#Region "Common DeliveryStatus Combo Control Loads"
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryStatus. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryStatusIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbDeliveryStatusIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryStatus. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryStatusIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbDeliveryStatusIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  ''' <summary>
  ''' Load Procedure for A LookUp Edit Containing a List of DeliveryStatus.
  ''' </summary>
  Public Shared Sub CmbDeliveryStatusIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.DeliveryStatus(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryStatus. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryStatusIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbDeliveryStatusIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryStatus. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryStatusIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbDeliveryStatusIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryStatus. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryStatusIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex)
    CmbDeliveryStatusIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryStatus. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryStatusIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal deletedDate As Date)
    CmbDeliveryStatusIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of DeliveryStatus. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbDeliveryStatusIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.DeliveryStatus(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)

  End Sub
#End Region

#Region "Common Schedule Combo Control Loads"

#Region "Synchronisation"

#Region "ScheduleTimeIntervalIdLoad"
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeIntervals. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeIntervalIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleTimeIntervalIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeIntervals. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeIntervalIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbScheduleTimeIntervalIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  ''' <summary>
  ''' Description: Load the repository control lookup edit with schedule time interval
  ''' </summary>
  ''' <param name="sysArgs">Contains the system arguments</param>
  ''' <param name="ctrl">LookUpEdit which containing the information</param>
  ''' <param name="addItem">Add item type </param>
  ''' <param name="deletedDate">Contains the deleted date</param>
  Public Shared Sub CmbScheduleTimeIntervalIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                  ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.ScheduleTimeInterval(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeIntervals. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeIntervalIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                  ByVal deletedDate As Date)
    CmbScheduleTimeIntervalIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeIntervals.
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeIntervalIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleTimeIntervalIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeIntervals.
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeIntervalIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                  ByVal addItem As Constants.addItemIndex)
    CmbScheduleTimeIntervalIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeIntervals.
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeIntervalIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                  ByVal deletedDate As Date)
    CmbScheduleTimeIntervalIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeIntervals.
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeIntervalIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                  ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.ScheduleTimeInterval(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#Region "ScheduleProcessIdLoad"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleProcess. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleProcessIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleProcessIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleProcess. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleProcessIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbScheduleProcessIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleProcess. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleProcessIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbScheduleProcessIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' <summary>
  ''' Load Procedure for A combo control containing list of schedule processes.
  ''' </summary>
  Public Shared Sub CmbScheduleProcessIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                             ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.ScheduleProcess(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleProcess. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleProcessIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleProcessIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleProcess. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleProcessIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                             ByVal addItem As Constants.addItemIndex)
    CmbScheduleProcessIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleProcess. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleProcessIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                             ByVal deletedDate As Date)
    CmbScheduleProcessIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleProcess. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleProcessIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                             ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.ScheduleProcess(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#End Region

#Region "ScheduleLogImportanceIdLoad"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleLogImportance. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleLogImportanceIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleLogImportanceIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleLogImportance. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleLogImportanceIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbScheduleLogImportanceIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  Public Shared Sub CmbScheduleLogImportanceIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                   ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.ScheduleLogImportance(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleLogImportance. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleLogImportanceIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                   ByVal deletedDate As Date)
    CmbScheduleLogImportanceIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleLogImportance. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleLogImportanceIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleLogImportanceIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleLogImportance. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleLogImportanceIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                   ByVal addItem As Constants.addItemIndex)
    CmbScheduleLogImportanceIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleLogImportance. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleLogImportanceIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                   ByVal deletedDate As Date)
    CmbScheduleLogImportanceIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleLogImportance. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleLogImportanceIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                   ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.ScheduleLogImportance(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#Region "ScheduleDaysOfWeekIdLoad"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfWeeks. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfWeekIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleDaysOfWeekIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfWeeks. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfWeekIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbScheduleDaysOfWeekIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  Public Shared Sub CmbScheduleDaysOfWeekIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.ScheduleDaysOfWeek(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfWeeks. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfWeekIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                ByVal deletedDate As Date)
    CmbScheduleDaysOfWeekIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfWeeks. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfWeekIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleDaysOfWeekIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfWeeks. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfWeekIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                ByVal addItem As Constants.addItemIndex)
    CmbScheduleDaysOfWeekIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfWeeks. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfWeekIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                ByVal deletedDate As Date)
    CmbScheduleDaysOfWeekIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfWeeks. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfWeekIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.ScheduleDaysOfWeek(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#Region "ScheduleWeeksOfMonthIdLoad"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleWeeksOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleWeeksOfMonthIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleWeeksOfMonthIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleWeeksOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleWeeksOfMonthIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbScheduleWeeksOfMonthIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  Public Shared Sub CmbScheduleWeeksOfMonthIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                  ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.ScheduleWeeksOfMonth(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleWeeksOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleWeeksOfMonthIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                  ByVal deletedDate As Date)
    CmbScheduleWeeksOfMonthIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleWeeksOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleWeeksOfMonthIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleWeeksOfMonthIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleWeeksOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleWeeksOfMonthIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                  ByVal addItem As Constants.addItemIndex)
    CmbScheduleWeeksOfMonthIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleWeeksOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleWeeksOfMonthIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                  ByVal deletedDate As Date)
    CmbScheduleWeeksOfMonthIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleWeeksOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleWeeksOfMonthIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                  ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.ScheduleWeeksOfMonth(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#Region "ScheduleDaysOfMonthIdLoad"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfMonthIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleDaysOfMonthIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfMonthIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbScheduleDaysOfMonthIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  Public Shared Sub CmbScheduleDaysOfMonthIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                 ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.ScheduleDaysOfMonth(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfMonthIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                 ByVal deletedDate As Date)
    CmbScheduleDaysOfMonthIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfMonthIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleDaysOfMonthIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfMonthIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                 ByVal addItem As Constants.addItemIndex)
    CmbScheduleDaysOfMonthIdLoad(systemArgs, ctrl, addItem, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfMonthIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                 ByVal deletedDate As Date)
    CmbScheduleDaysOfMonthIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleDaysOfMonths. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleDaysOfMonthIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                 ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.ScheduleDaysOfMonth(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#Region "ScheduleMonthsOfYearIdLoad"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleMonthsOfYears. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleMonthsOfYearIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleMonthsOfYearIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleMonthsOfYears. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleMonthsOfYearIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbScheduleMonthsOfYearIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  Public Shared Sub CmbScheduleMonthsOfYearIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                  ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.ScheduleMonthsOfYear(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleMonthsOfYears. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleMonthsOfYearIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                  ByVal deletedDate As Date)
    CmbScheduleMonthsOfYearIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleMonthsOfYears. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleMonthsOfYearIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleMonthsOfYearIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleMonthsOfYears. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleMonthsOfYearIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal addItem As Constants.addItemIndex)
    CmbScheduleMonthsOfYearIdLoad(systemArgs, ctrl, addItem, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleMonthsOfYears. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleMonthsOfYearIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                  ByVal deletedDate As Date)
    CmbScheduleMonthsOfYearIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleMonthsOfYears. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleMonthsOfYearIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                  ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.ScheduleMonthsOfYear(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#Region "ScheduleTimeUnitIdLoad"

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeUnits. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeUnitIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleTimeUnitIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Today, False)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeUnits. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeUnitIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbScheduleTimeUnitIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now, False)
  End Sub

  Public Shared Sub CmbScheduleTimeUnitIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                              ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date, Optional includeNegativeOneRecord As Boolean = False)
    ' The repository path forwards includeNegativeOneRecord as well. The parameterless and
    ' date-only overloads pass False.
    UIHelper.BindBaseLookupEditToDataTable(New Core.ScheduleTimeUnit(sysArgs).FetchListForComboControlByDeletedDate(deletedDate, includeNegativeOneRecord), ctrl)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeUnits. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeUnitIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                              ByVal deletedDate As Date)
    CmbScheduleTimeUnitIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate, False)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeUnits. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeUnitIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbScheduleTimeUnitIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today, False)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ScheduleTimeUnits. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbScheduleTimeUnitIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                              ByVal addItem As Constants.addItemIndex)
    CmbScheduleTimeUnitIdLoad(systemArgs, ctrl, addItem, Today, False)

  End Sub

  Public Shared Sub CmbScheduleTimeUnitIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                              ByVal deletedDate As Date)
    CmbScheduleTimeUnitIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate, False)
  End Sub

  Public Shared Sub CmbScheduleTimeUnitIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                              ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date, Optional includeNegativeOneRecord As Boolean = False)
    ' includeNegativeOneRecord goes straight to the fetch. Every shorter overload in this family
    ' passes False.
    Dim dt As DataTable = New Core.ScheduleTimeUnit(systemArgs).FetchListForComboControlByDeletedDate(deletedDate, includeNegativeOneRecord)
    Data.AddItemToDataTable(dt, addItem)
    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region
#End Region

#End Region

#Region "Application Global Combo Control Loads"

  ''' <summary>
  ''' Combos for CB combos 
  ''' </summary>
  ''' <param name="ctrl">ctrl</param>
  Public Shared Sub CmbReportCriteriaControlFilterArgumentIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbReportCriteriaControlFilterArgumentIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' <summary>
  ''' Combos for CB combos 
  ''' </summary>
  ''' <param name="ctrl">ctrl</param>
  Public Shared Sub CmbReportCriteriaControlFilterArgumentIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbReportCriteriaControlFilterArgumentIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  ''' <summary>
  ''' Combos for CB combos 
  ''' </summary>
  ''' <param name="sysArgs">args</param>
  ''' <param name="ctrl">The ctrl.</param>
  ''' <param name="addItem">add item</param>
  Public Shared Sub CmbReportCriteriaControlFilterArgumentIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                                 ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    ' the combo box only contains a sorted single select list. no DB handling.
    UIHelper.BindBaseLookupEditToDataTable(New Core.ReportCriteriaControlFilterArgument(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub


  ''' <summary>
  ''' Combos for CB combos 
  ''' </summary>
  ''' <param name="ctrl">ctrl</param>
  Public Shared Sub CmbReportCriteriaControlFilterArgumentIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbReportCriteriaControlFilterArgumentIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub
  ''' <summary>
  ''' Combos for CB combos 
  ''' </summary>
  ''' <param name="systemArgs">args</param>
  ''' <param name="ctrl">The ctrl.</param>
  Public Shared Sub CmbReportCriteriaControlFilterArgumentIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbReportCriteriaControlFilterArgumentIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)

  End Sub

  ''' <summary>
  ''' Combos for CB combos
  ''' </summary>
  ''' <param name="systemArgs">args</param>
  ''' <param name="ctrl">The ctrl.</param>
  ''' <param name="addItem">add item</param>
  Public Shared Sub CmbReportCriteriaControlFilterArgumentIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal addItem As Constants.addItemIndex)
    CmbReportCriteriaControlFilterArgumentIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' <summary>
  ''' Combos for CB combos
  ''' </summary>
  ''' <param name="systemArgs">args</param>
  ''' <param name="ctrl">The ctrl.</param>
  ''' <param name="deletedDate">The deleted date.</param>
  Public Shared Sub CmbReportCriteriaControlFilterArgumentIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal deletedDate As Date)
    CmbReportCriteriaControlFilterArgumentIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' <summary>
  ''' Controls the Cmb report criteriaControl filterArgumentId load.
  ''' </summary>
  ''' <param name="systemArgs">The args.</param>
  ''' <param name="ctrl">The ctrl.</param>
  ''' <param name="addItem">The add item.</param>
  ''' <param name="deletedDate">The deleted date.</param>
  Public Shared Sub CmbReportCriteriaControlFilterArgumentIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                                 ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.ReportCriteriaControlFilterArgument(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
  ''' <summary>
  ''' Controls the Cmb report criteriaControl filterArgumentId load by reportCriteriaControlID.
  ''' </summary>
  ''' <param name="systemArgs">The args.</param>
  ''' <param name="ctrl">The ctrl.</param>
  ''' <param name="value">The report criteriaControl id.</param>
  Public Shared Sub CmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal value As Guid,
                                                                                          ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    ' For Guid.Empty no fetch is made and the combo is bound with no data source.
    ' AddItemToDataTable does not run in that branch, so the extra entry does not appear either.
    If value = Guid.Empty Then
      UIHelper.ComboBoxBindNoDatasource(ctrl)
    Else
      ' The list is narrowed by both the report criteria control id and deletedDate.
      Dim dt As DataTable = New Core.ReportCriteriaControlFilterArgument(systemArgs).FetchListForComboControlByReportCriteriaControlId(value, deletedDate)
      Data.AddItemToDataTable(dt, addItem)
      UIHelper.ComboBoxBindDataTable(dt, ctrl)
    End If
  End Sub

  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of CriteriaMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbCriteriaMethodIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbCriteriaMethodIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Today)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of CriteriaMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbCriteriaMethodIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbCriteriaMethodIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Now)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of CriteriaMethods. 
  ''' </summary>
  Public Shared Sub CmbCriteriaMethodIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.CriteriaMethod(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of CriteriaMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbCriteriaMethodIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbCriteriaMethodIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of CriteriaMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbCriteriaMethodIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbCriteriaMethodIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Date.Today)
  End Sub
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of CriteriaMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbCriteriaMethodIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex)
    CmbCriteriaMethodIdLoad(systemArgs, ctrl, addItem, Date.Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of CriteriaMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbCriteriaMethodIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal deletedDate As Date)
    CmbCriteriaMethodIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of CriteriaMethods. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbCriteriaMethodIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.CriteriaMethod(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub


  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of OutputSubscriptions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbOutputSubscriptionIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    ' This subscription load has only the full overload. It always adds the "< New Subscription >"
    ' row, even when addItem is None.
    Dim dt As DataTable = New Core.OutputSubscription(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    ' The placeholder row with Id -2 is inserted before AddItemToDataTable runs, so the helper
    ' sees a table that already holds it. Swapping the two calls can change which of the two rows
    ' comes first.
    Data.InsertGenericDataRow(dt, -2, "< New Subscription >", 0)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of SubscriptionTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionTypeIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbSubscriptionTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of SubscriptionTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbSubscriptionTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Now)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of SubscriptionTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionTypeIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                              ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.SubscriptionType(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of SubscriptionTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbSubscriptionTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of SubscriptionTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbSubscriptionTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of SubscriptionTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex)
    CmbSubscriptionTypeIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of SubscriptionTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal deletedDate As Date)
    CmbSubscriptionTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Repository Combo Control Containing a List of SubscriptionTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.SubscriptionType(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Subscriptions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbSubscriptionIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Subscriptions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbSubscriptionIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Now)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Subscriptions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                          ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.Subscription(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Subscriptions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbSubscriptionIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Subscriptions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbSubscriptionIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Subscriptions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex)
    CmbSubscriptionIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Subscriptions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal deletedDate As Date)
    CmbSubscriptionIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Subscriptions. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriptionIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.Subscription(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)
    UIHelper.ComboBoxBindDataTable(dt, ctrl)

  End Sub

  ''' <summary>
  ''' Combos for CB combos 
  ''' </summary>
  ''' <param name="ctrl">ctrl</param>
  Public Shared Sub CmbRadProcessIdLoad(ByVal ctrl As System.Windows.Forms.Control, Optional addItemText As String = "")
    ' The extra entry is built inside RenreLorSchedule from addItemText, and Data.AddItemToDataTable
    ' is not called. The list takes neither systemArgs nor a deleted date.
    UIHelper.ComboBoxBindDataTable(RenreLorSchedule.GetRadProcessObjectsAsDataTable(addItemText, Constants.SubscriptionTypeIndex.None), ctrl)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of SubscriberQueryExamples. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriberQueryExampleIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbSubscriberQueryExampleIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of SubscriberQueryExamples. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriberQueryExampleIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbSubscriberQueryExampleIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  ''' <summary>
  ''' Repo combo lookup control
  ''' </summary>
  ''' <param name="sysArgs">The currtent arguments.</param>
  ''' <param name="ctrl">The ctrl.</param>
  ''' <param name="addItem">The add item.</param>
  Public Shared Sub CmbSubscriberQueryExampleIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                             ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.SubscriberQueryExample(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of SubscriberQueryExamples. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriberQueryExampleIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbSubscriberQueryExampleIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of SubscriberQueryExamples. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriberQueryExampleIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbSubscriberQueryExampleIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of SubscriberQueryExamples. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriberQueryExampleIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                    ByVal addItem As Constants.addItemIndex)
    CmbSubscriberQueryExampleIdLoad(systemArgs, ctrl, addItem, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of SubscriberQueryExamples. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriberQueryExampleIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                   ByVal deletedDate As Date)
    CmbSubscriberQueryExampleIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of SubscriberQueryExamples. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbSubscriberQueryExampleIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                    ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.SubscriberQueryExample(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  Public Shared Sub ListBoxCtrlSubscriberQueryExampleIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.ListBoxControl,
                                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    ' This is the same list as CmbSubscriberQueryExampleIdLoad, bound to a ListBoxControl instead
    ' of a combo.
    Dim dt As DataTable = New Core.SubscriberQueryExample(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    ' attention this variant does not hande DB data and postback data
    ' it is just for a filled SORTED listboxcontrol with a single select
    UIHelper.ListBoxControlBindDataTable(ctrl, dt, String.Empty)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ObjectSecurities. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbObjectSecurityIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbObjectSecurityIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ObjectSecurities. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbObjectSecurityIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbObjectSecurityIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ObjectSecurities. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbObjectSecurityIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            ByVal addItem As Constants.addItemIndex)
    CmbObjectSecurityIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, addItem)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ObjectSecurities. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbObjectSecurityIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            ByVal addItem As Constants.addItemIndex)
    ' Object securities are fetched without a deleted date, so this family has no date overloads.
    Dim dt As DataTable = New Core.ObjectSecurity(sysArgs).FetchListForComboControl()
    Data.AddItemToDataTable(dt, addItem)
    UIHelper.BindBaseLookupEditToDataTable(dt, ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ObjectSecurities. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbObjectSecurityIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbObjectSecurityIdLoad(systemArgs, ctrl, Constants.addItemIndex.None)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of ObjectSecurities. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbObjectSecurityIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex)
    Dim dt As DataTable = New Core.ObjectSecurity(systemArgs).FetchListForComboControl()
    Data.AddItemToDataTable(dt, addItem)
    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#Region "Statistic Configuration Combo Control Loads"
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Statistics. 
  ''' </summary>
  Public Shared Sub CmbStatisticIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbStatisticIdLoad(systemArgs, ctrl, Constants.addItemIndex.None)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Statistics. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbStatisticIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                       ByVal addItem As Constants.addItemIndex)
    ' Statistics are fetched without a deleted date, so both overloads take only addItem.
    Dim dt As DataTable = New Core.Statistic(systemArgs).FetchListForComboControl()
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Statistic Canvas Layouts. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbStatisticCanvasLayoutIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbStatisticCanvasLayoutIdLoad(systemArgs, ctrl, Constants.addItemIndex.None)
  End Sub

  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of Statistic Canvas Layouts. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbStatisticCanvasLayoutIdLoad(ByRef systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                       ByVal addItem As Constants.addItemIndex)
    ' Canvas layouts are fetched without a deleted date, so both overloads take only addItem.
    Dim dt As DataTable = New Core.StatisticCanvasLayout(systemArgs).FetchListForComboControl()
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of StatisticTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbStatisticTypeIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbStatisticTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None,
                           Date.Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of StatisticTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbStatisticTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbStatisticTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None,
                           Date.Now)
  End Sub

  ''' <summary>
  ''' StatisticTypes list to be fed into the given control
  ''' </summary>
  ''' <param name="sysArgs">system arguments</param>
  ''' <param name="ctrl">given control</param>
  ''' <param name="addItem">addItem Parameter</param>
  ''' <param name="deletedDate">deleted date parameter</param>
  Public Shared Sub CmbStatisticTypeIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                           ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.StatisticType(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub
  ''' <summary>
  ''' StatisticTypes list to be fed into the given control
  ''' </summary>
  ''' <param name="ctrl">given control</param>
  ''' <param name="deletedDate">deleted date parameter</param>
  Public Shared Sub CmbStatisticTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbStatisticTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)

  End Sub

  ''' <summary>
  ''' StatisticTypes list to be fed into the given control
  ''' </summary>
  ''' <param name="systemArgs">system arguments</param>
  ''' <param name="ctrl">given control</param>
  Public Shared Sub CmbStatisticTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbStatisticTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' <summary>
  ''' StatisticTypes list to be fed into the given control
  ''' </summary>
  ''' <param name="systemArgs">system arguments</param>
  ''' <param name="ctrl">given control</param>
  ''' <param name="addItem">addItem Value</param>
  Public Shared Sub CmbStatisticTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                           ByVal addItem As Constants.addItemIndex)
    CmbStatisticTypeIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  ''' <summary>
  ''' StatisticTypes list to be fed into the given control
  ''' </summary>
  ''' <param name="systemArgs">system arguments</param>
  ''' <param name="ctrl">given control</param>
  ''' <param name="deletedDate">deleted date</param>
  Public Shared Sub CmbStatisticTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                           ByVal deletedDate As Date)
    CmbStatisticTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' <summary>
  ''' StatisticTypes list to be fed into the given control
  ''' </summary>
  ''' <param name="systemArgs">system arguments</param>
  ''' <param name="ctrl">given control</param>
  ''' <param name="addItem">addItem value</param>
  ''' <param name="deletedDate">deleted date</param>
  Public Shared Sub CmbStatisticTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                           ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.StatisticType(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#End Region

#Region "Common FilterOperator Combo Control Load"

#Region "FilterOperatorIdLoad"
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterOperators. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterOperatorIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbFilterOperatorIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterOperators. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterOperatorIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbFilterOperatorIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  Public Shared Sub CmbFilterOperatorIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.FilterOperator(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterOperators. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterOperatorIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                  ByVal deletedDate As Date)
    CmbFilterOperatorIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterOperators. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterOperatorIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbFilterOperatorIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterOperators. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterOperatorIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex)
    CmbFilterOperatorIdLoad(systemArgs, ctrl, addItem, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterOperators. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterOperatorIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal deletedDate As Date)
    CmbFilterOperatorIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterOperators. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterOperatorIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.FilterOperator(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region
  ''' <summary>
  ''' Loads Cmb Filter Operator Id based on the FieldDataType of the Filter Argument
  ''' </summary>
  ''' <param name="systemArgs">Comes from the BaseForm or BaseUserControl that's calling it.</param>
  ''' <param name="ctrl">The combo box that needs to be loaded.</param>
  ''' <param name="fieldDataType">The field data type of this particular filter argument.</param>
  ''' <param name="addItem">Determines if the items contained with this select list control should contain an AddAll item or anything else.</param>
  Public Shared Sub CmbFilterOperatorIdLoadByFieldDataType(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control, ByVal fieldDataType As String, ByVal addItem As Constants.addItemIndex)

    systemArgs.GetServerDate()
    Dim filterOperatorCore As Core.FilterOperator = New Core.FilterOperator(systemArgs)
    ' Both lists come from the same ListAsDataTableByFieldDataType call on one instance. Merge
    ' lines their columns up by name, so the two schemas must stay alike.
    Dim dt As DataTable = filterOperatorCore.ListAsDataTableByFieldDataType(fieldDataType)
    ' The "nullable" operators are fetched separately and merged in, so every field data type also
    ' offers them.
    Dim dtNullable As DataTable = filterOperatorCore.ListAsDataTableByFieldDataType("nullable")

    ' When the tables have no primary key, Merge appends the nullable rows after the type-specific
    ' ones. When they do have one, a row whose key is already in dt is overwritten rather than
    ' added twice.
    dt.Merge(dtNullable)

    ' The extra entry is added after the merge, so it goes into the combined list once.
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#End Region

#Region "Common FilterDataType Combo Control Loads"

#Region "FilterDataTypeIdLoad"
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterDataTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterDataTypeIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbFilterDataTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterDataTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterDataTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbFilterDataTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  Public Shared Sub CmbFilterDataTypeIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.FilterDataType(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub
  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterDataTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterDataTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                   ByVal deletedDate As Date)
    CmbFilterDataTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterDataTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterDataTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbFilterDataTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterDataTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterDataTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex)
    CmbFilterDataTypeIdLoad(systemArgs, ctrl, addItem, Today)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterDataTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterDataTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                  ByVal deletedDate As Date)
    CmbFilterDataTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)

  End Sub

  ''' -----------------------------------------------------------------------------
  ''' <summary>
  ''' Load Procedure for A Combo Control Containing a List of filterDataTypes. 
  ''' </summary>
  ''' -----------------------------------------------------------------------------
  Public Shared Sub CmbFilterDataTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.FilterDataType(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub
#End Region

#End Region

#Region "Common StatisticBaseFilter Combo Control Loads"

#Region "StatisticBaseFilterIdLoad"
  Public Shared Sub CmbStatisticBaseFilterIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbStatisticBaseFilterIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub
  Public Shared Sub CmbStatisticBaseFilterIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbStatisticBaseFilterIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub

  Public Shared Sub CmbStatisticBaseFilterIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                            ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.StatisticBaseFilter(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub
  Public Shared Sub CmbStatisticBaseFilterIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbStatisticBaseFilterIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)

  End Sub
  Public Shared Sub CmbStatisticBaseFilterIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbStatisticBaseFilterIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)

  End Sub

  Public Shared Sub CmbStatisticBaseFilterIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                 ByVal addItem As Constants.addItemIndex)
    CmbStatisticBaseFilterIdLoad(systemArgs, ctrl, addItem, Today)

  End Sub

  Public Shared Sub CmbStatisticBaseFilterIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                            ByVal deletedDate As Date)
    CmbStatisticBaseFilterIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)

  End Sub

  Public Shared Sub CmbStatisticBaseFilterIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                 ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.StatisticBaseFilter(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#End Region

#End Region

#Region "Common FilterSQLDataType Combo Control Loads"

#Region "FilterSQLDataTypeIdLoad"

  Public Shared Sub CmbFilterSQLDataTypeIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbFilterSQLDataTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Today)
  End Sub
  Public Shared Sub CmbFilterSQLDataTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbFilterSQLDataTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, Date.Now)
  End Sub
  Public Shared Sub CmbFilterSQLDataTypeIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                               ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    UIHelper.BindBaseLookupEditToDataTable(New Core.FilterSQLDataType(sysArgs).FetchListForComboControlByDeletedDate(deletedDate), ctrl)
  End Sub
  Public Shared Sub CmbFilterSQLDataTypeIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal deletedDate As Date)
    CmbFilterSQLDataTypeIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  Public Shared Sub CmbFilterSQLDataTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbFilterSQLDataTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, Today)
  End Sub

  Public Shared Sub CmbFilterSQLDataTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                               ByVal addItem As Constants.addItemIndex)
    CmbFilterSQLDataTypeIdLoad(systemArgs, ctrl, addItem, Today)
  End Sub

  Public Shared Sub CmbFilterSQLDataTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                               ByVal deletedDate As Date)
    CmbFilterSQLDataTypeIdLoad(systemArgs, ctrl, Constants.addItemIndex.None, deletedDate)
  End Sub

  Public Shared Sub CmbFilterSQLDataTypeIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                               ByVal addItem As Constants.addItemIndex, ByVal deletedDate As Date)
    Dim dt As DataTable = New Core.FilterSQLDataType(systemArgs).FetchListForComboControlByDeletedDate(deletedDate)
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#End Region

#End Region

#Region "Common PivotReportingTemplateGroup Combo Control Loads"

#Region "PivotReportingTemplateGroupIdLoad"

  Public Shared Sub CmbPivotReportingTemplateGroupIdLoad(ByVal ctrl As System.Windows.Forms.Control)
    CmbPivotReportingTemplateGroupIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None)
  End Sub

  Public Shared Sub CmbPivotReportingTemplateGroupIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)
    CmbPivotReportingTemplateGroupIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, Constants.addItemIndex.None)

  End Sub
  Public Shared Sub CmbPivotReportingTemplateGroupIdLoad(ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit, ByVal addItem As Constants.addItemIndex)
    CmbPivotReportingTemplateGroupIdLoad(Core.BaseBusinessClass.SysArgsCommon, ctrl, addItem)

  End Sub

  Public Shared Sub CmbPivotReportingTemplateGroupIdLoad(ByVal sysArgs As Interfaces.ISystemArguments, ByVal ctrl As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit,
                                                         ByVal addItem As Constants.addItemIndex)
    ' Template groups are fetched without a deleted date, so this family has no date overloads.
    Dim dt As DataTable = New Core.PivotReportingTemplateGroup(sysArgs).FetchListForComboControl()
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.BindBaseLookupEditToDataTable(dt, ctrl)
  End Sub

  Public Shared Sub CmbPivotReportingTemplateGroupIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control)
    CmbPivotReportingTemplateGroupIdLoad(systemArgs, ctrl, Constants.addItemIndex.None)
  End Sub

  Public Shared Sub CmbPivotReportingTemplateGroupIdLoad(ByVal systemArgs As Interfaces.ISystemArguments, ByVal ctrl As System.Windows.Forms.Control,
                                                         ByVal addItem As Constants.addItemIndex)
    Dim dt As DataTable = New Core.PivotReportingTemplateGroup(systemArgs).FetchListForComboControl()
    Data.AddItemToDataTable(dt, addItem)

    UIHelper.ComboBoxBindDataTable(dt, ctrl)
  End Sub

#End Region

#End Region

End Class
