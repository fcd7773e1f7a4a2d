' Describes an attempt to show a popup menu over a grid, giving the menu, where it will appear and
' what was hit. Handlers can replace the menu, move it or set ShowPopupMenu to False. The
' valid-row flag can only be set through the constructor.
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.ComponentModel
Imports System.Drawing
Imports DevExpress.XtraGrid.Views.Grid

Public Class ShowPopupMenuEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Leaves the menu and hit info as Nothing, the location at the empty point and IsValidDataRow
    ''' as False.
    ''' </summary>
    Public Sub New()
    End Sub

    ' ========================================================================================================

    Private mMenu As PopupMenu
    Private mMenuLocation As Point
    ''' <summary>
    ''' Defaults to True, so the menu is shown unless a handler turns it off.
    ''' </summary>
    Private mShowPopupMenu As Boolean = True
    Private mGridHitInfo As GridHitInfo
    Private mIsValidDataRow As Boolean


    Public ReadOnly Property IsValidDataRow As Boolean
        Get
            Return mIsValidDataRow
        End Get
    End Property


    ''' <summary>
    ''' Kept out of the property grid and out of designer serialization.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property GridHitInfo As GridHitInfo
        Get
            Return mGridHitInfo
        End Get
        Set(value As GridHitInfo)
            mGridHitInfo = value
        End Set
    End Property


    Public Sub New(menu As PopupMenu, menuLocation As Point, gridHitInfo As GridHitInfo, isValidDataRow As Boolean)
        Me.mMenu = menu
        Me.mMenuLocation = menuLocation
        Me.mGridHitInfo = gridHitInfo
        Me.mIsValidDataRow = isValidDataRow
    End Sub


    Public Property ShowPopupMenu As Boolean
        Get
            Return mShowPopupMenu
        End Get
        Set(value As Boolean)
            mShowPopupMenu = value
        End Set
    End Property

    Public Property MenuLocation As Point
        Get
            Return mMenuLocation
        End Get
        Set(value As Point)
            mMenuLocation = value
        End Set
    End Property

    Public Property Menu As PopupMenu
        Get
            Return mMenu
        End Get
        Set(value As PopupMenu)
            mMenu = value
        End Set
    End Property

End Class
