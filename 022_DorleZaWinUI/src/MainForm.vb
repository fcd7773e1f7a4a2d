Imports DevExpress.XtraNavBar
Imports Torvovia.Interfaces.WelteLix

''' <summary>
''' The main window: the framework's nav bar on the left, whose items open their screens through
''' Torvovia.WinUI.Application, and the report menu beside it.
''' </summary>
Public Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly mWinApp As Torvovia.WinUI.Application
    Private ReadOnly mSysArgs As ISystemArguments
    Private WithEvents NavBar As NavBarControl
    Private ReportMenu As ReportMenuControl

    Public Sub New(ByVal winApp As Torvovia.WinUI.Application, ByVal sysArgs As ISystemArguments)
        mWinApp = winApp
        mSysArgs = sysArgs
        Me.Text = System.Windows.Forms.Application.ProductName
        Me.Size = New System.Drawing.Size(1024, 700)

        Dim reportPanel As New System.Windows.Forms.Panel With {.Dock = DockStyle.Fill}
        NavBar = New NavBarControl With {.Dock = DockStyle.Left, .Width = 260}
        Me.Controls.Add(reportPanel)
        Me.Controls.Add(NavBar)

        mWinApp.AddNavControlItems(NavBar)
        mWinApp.AddNavControlItemsForLoggedInUser(NavBar)
        Torvovia.WinUI.Application.AddWelteLixNavControlItems(mSysArgs, mSysArgs.CoreApp, NavBar)

        ReportCriteriaManager.CreateCriteriaControlHandler = AddressOf ReportCriteriaManager.CreateCriteriaControl
        ReportMenu = New ReportMenuControl
        ReportMenu.Init(mSysArgs, reportPanel)
    End Sub

    ''' <summary>
    ''' A key that the Application does not handle is a WelteLix data object's "TypeList" key: it
    ''' opens that type's generic list.
    ''' </summary>
    Private Sub NavBar_LinkClicked(ByVal sender As Object, ByVal e As NavBarLinkEventArgs) Handles NavBar.LinkClicked
        Dim key As String = CStr(e.Link.Item.Tag)
        If mWinApp.ShowByNavControlItemTag(key) Then Exit Sub
        Dim dataObjectType As Type = mSysArgs.CoreApp.GetType().Assembly.GetTypes().FirstOrDefault(
            Function(t) t.Name & "List" = key AndAlso GetType(IRGDataObject).IsAssignableFrom(t))
        If dataObjectType IsNot Nothing Then
            Dim dataObject As Object = Activator.CreateInstance(dataObjectType, Reflection.BindingFlags.CreateInstance Or Reflection.BindingFlags.Public Or
                Reflection.BindingFlags.Instance Or Reflection.BindingFlags.OptionalParamBinding, Nothing, New Object() {mSysArgs}, Nothing)
            Torvovia.WinUI.WelteLix.Generic.ShowListForm(mWinApp, CType(dataObject, IRGDataObject))
        End If
    End Sub

End Class
