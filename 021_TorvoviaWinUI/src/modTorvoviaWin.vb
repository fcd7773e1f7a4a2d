Imports Torvovia.Interfaces
Imports Torvovia.WinUI.SecurityUI

''' <summary>
''' Globals of the WinUI library. Application.NewCommon sets the managers; Forms lists the open
''' forms that register themselves through Application.Forms.
''' </summary>
Public Module modTorvoviaWin

    Public ReadOnly Forms As New FormsCollectionClass

    Public gRadBaseFormManager As BaseFormManager

    Public gWinAppUserSecurityService As WinAppUserSecurityService

    ''' <summary>
    ''' Applies the current user's stored security to a form (the EasyLegislator security system;
    ''' the others are applied by the object walker).
    ''' </summary>
    Public Sub SecurityRun(ByVal frm As Form)
        gWinAppUserSecurityService.FormSecurityApply(frm.GetType.Assembly.GetName.Name, frm)
    End Sub

    ''' <summary>
    ''' Opens the security view of a form for the administrator, for the security system in use.
    ''' </summary>
    Public Sub SecurityAdminViewLoad(ByVal frm As Form)
        Dim assemblyName As String = frm.GetType.Assembly.GetName.Name
        If gRadBaseFormManager.SysArgs.CoreApp.SecuritySystemId = Constants.SecuritySystemIndex.EasyLegislatorSecurity Then
            Call New FormSecurityView(gRadBaseFormManager.SysArgs).OpenForm(assemblyName, frm)
        Else
            Call New FormSecurityViewV2(gRadBaseFormManager.SysArgs).OpenForm(assemblyName, frm)
        End If
    End Sub

End Module
