' Searches the menus of a parent control for entries whose captions contain typed words, lists the
' matches in a results NavBar, and hands the clicked result back to that parent before closing.
' OpenForm must run first, because it stores the parent that both RunSearch and the link-click
' handler read. RunSearch splits the text into words, takes report tree-list matches (only when
' the parent is a ReportMenuControl), then walks the parent's control tree for NavBar items. Each
' match is added as an item in the first result group, in list order.
Imports DevExpress.XtraNavBar

Public Class MenuSearchDialog
    Inherits Torvovia.WinUI.BaseForms.BaseForm
    ''' <summary>
    ''' One search result: the number of search words found in it, the caption to display, and the
    ''' object passed back to the parent when clicked.
    ''' </summary>
    Public Class SearchItem
        Public RelevanceCount As Integer
        Public Caption As String
        Public Tag As Object
    End Class
    ''' <summary>
    ''' Set by OpenForm; RunSearch and the link-click handler both use it, so it must be set before
    ''' either runs.
    ''' </summary>
    Private mParentControl As Control

    Public Sub OpenForm(ByRef parentControl As Control)
        mParentControl = parentControl
        MyBase.Show()
    End Sub

    Sub RunSearch()
        Dim words As List(Of String) = WordsToSearchForToList()

        ' An empty search only warns and leaves the previous results in place.
        If words.Count = 0 Then
            MessageBoxShowWarn("No words typed in to search for.", "")
            Return
        End If
        Dim searchItems As New List(Of SearchItem)()

        ' Tree-list matches are added before NavBar matches. They carry RelevanceCount =
        ' words.Count, which no NavBar match can exceed, so the relevance insert never places a
        ' NavBar result ahead of them.
        NavBarControlResults.Items.Clear()
        AddTreeListItemsWhichMeetCriteriaFromOwnerForm(searchItems, mParentControl, Me.NavBarControlResults, words)
        AddNavBarItemsWhichMeetCriteriaFromOwnerForm(searchItems, mParentControl, Me.NavBarControlResults, words)

        If searchItems.Count > 0 Then
            For Each srchItm As SearchItem In searchItems
                With NavBarControlResults.Groups(0).AddItem().Item
                    .Caption = srchItm.Caption
                    .Tag = srchItm.Tag
                End With
            Next
        End If


    End Sub

    Public Property WordsToSearchFor() As String
        Get
            ' Surrounding spaces are trimmed, so text made only of spaces yields no words.
            Return Trim(Me.TextEditWordsToSearchFor.Text)
        End Get
        Set(ByVal value As String)
            Me.TextEditWordsToSearchFor.Text = value
        End Set
    End Property

    Private Function WordsToSearchForToList() As List(Of String)
        Dim words As New List(Of String)
        Dim ary() As String
        Dim i As Integer

        ' Splits on single spaces only, so repeated spaces give empty entries that are dropped:
        ' "tax  report" becomes ["tax", "", "report"] and then ["tax", "report"]. Tabs stay inside
        ' a word.
        ary = Split(WordsToSearchFor, " ")
        For i = 0 To ary.Length - 1
            If ary(i) <> "" Then words.Add(ary(i))
        Next
        Return words


    End Function

    Private Sub AddNavBarItemsWhichMeetCriteriaFromOwnerForm(ByRef searchItems As List(Of SearchItem), ByRef parentControl As Control, ByRef navCtrlResults As DevExpress.XtraNavBar.NavBarControl, words As List(Of String))
        Dim sControlType As String

        ' Depth-first walk through nested containers. A NavBarControl is not descended into here;
        ' only its control-container groups are examined.
        For Each lCtrl As Control In parentControl.Controls

            sControlType = lCtrl.GetType().ToString()

            ' Comparing the full type name matches only that exact type, so a subclass of
            ' NavBarControl falls to Case Else and is only recursed into.
            Select Case sControlType
                Case "DevExpress.XtraNavBar.NavBarControl"   ' Is for what was called the task pane, which is now a control container.
                    ' AND, is an ordinary NavBar.
                    CheckNavBarGroupsWithControlContainers(searchItems, CType(lCtrl, NavBarControl), navCtrlResults, words)
                    CheckNavBarControlItemsForMatch(searchItems, CType(lCtrl, NavBarControl), navCtrlResults, words)
                    Continue For

                Case Else
                    If lCtrl.Controls.Count > 0 Then
                        AddNavBarItemsWhichMeetCriteriaFromOwnerForm(searchItems, lCtrl, navCtrlResults, words)
                    End If
                    Continue For
            End Select

        Next

    End Sub

    Private Sub AddTreeListItemsWhichMeetCriteriaFromOwnerForm(ByRef searchItems As List(Of SearchItem), ByRef parentControl As Control, ByRef navCtrlResults As DevExpress.XtraNavBar.NavBarControl, words As List(Of String))

        ' Applies only when the parent itself is exactly a ReportMenuControl, and only its direct
        ' TreeList children are searched.
        If parentControl.GetType() Is GetType(ReportMenuControl) Then
            For Each ctrl As Control In parentControl.Controls
                If ctrl.GetType() Is GetType(DevExpress.XtraTreeList.TreeList) Then
                    searchItems.AddRange(SearchTreeList(CType(parentControl, ReportMenuControl), CType(ctrl, DevExpress.XtraTreeList.TreeList), words))
                End If

            Next
        End If

    End Sub

    Private Sub CheckNavBarGroupsWithControlContainers(ByRef searchItems As List(Of SearchItem), ByRef NavBarCtrlToCheck As NavBarControl, ByRef navCtrlResults As DevExpress.XtraNavBar.NavBarControl, words As List(Of String))
        Dim sControlType As String

        ' A hidden NavBar is skipped together with any NavBars nested in its groups.
        If NavBarCtrlToCheck Is Nothing OrElse NavBarCtrlToCheck.Visible = False Then Return
        For Each lGroup As DevExpress.XtraNavBar.NavBarGroup In NavBarCtrlToCheck.Groups
            If lGroup.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer Then          ' Is a control container.
                ' Only direct children of the container that are exactly NavBarControl are
                ' checked; deeper containers are not followed.
                For Each ctrl As Control In lGroup.ControlContainer.Controls
                    sControlType = ctrl.GetType().ToString()
                    Select Case sControlType
                        Case "DevExpress.XtraNavBar.NavBarControl"
                            CheckNavBarControlItemsForMatch(searchItems, CType(ctrl, NavBarControl), navCtrlResults, words)
                            Continue For
                    End Select
                Next

            Else
                ' Not a control container.
            End If
        Next
    End Sub

    Private Sub CheckNavBarControlItemsForMatch(ByRef searchItems As List(Of SearchItem), ByRef NavBarCtrlToCheck As NavBarControl, ByRef navCtrlResults As DevExpress.XtraNavBar.NavBarControl, words As List(Of String))
        Dim iNbrOfMatchesInCaption As Integer
        Dim bInserted As Boolean
        Dim searchItm As SearchItem
        Dim lNavLink As DevExpress.XtraNavBar.NavBarItemLink

        ' Skips a hidden bar, hidden items, and items whose first link or that link's group is
        ' hidden.
        If NavBarCtrlToCheck.Visible = False Then Return
        For Each lNavItem As DevExpress.XtraNavBar.NavBarItem In NavBarCtrlToCheck.Items
            If lNavItem.Visible = False Then Continue For
            If Not lNavItem.Links Is Nothing AndAlso lNavItem.Links.Count > 0 Then
                lNavLink = lNavItem.Links.First
                If lNavLink.Visible = False OrElse (Not lNavLink.Group Is Nothing AndAlso lNavLink.Group.Visible = False) Then
                    Continue For
                End If
            End If
            iNbrOfMatchesInCaption = 0
            For Each sWord As String In words
                ' Case-insensitive substring test, counted once per entry in words: "sales rep"
                ' against "Sales Report" gives 2.
                If InStr(lNavItem.Caption, sWord, CompareMethod.Text) > 0 Then iNbrOfMatchesInCaption += 1
            Next

            If iNbrOfMatchesInCaption > 0 Then  ' Found item
                ' Items without links produce no result, because the caption prefix and the tag
                ' both come from the first link.
                If lNavItem.Links.Count > 0 Then
                    searchItm = New SearchItem()
                    With searchItm
                        .RelevanceCount = iNbrOfMatchesInCaption
                        .Caption = lNavItem.Links(0).Group.Caption & ": " & lNavItem.Caption
                        .Tag = lNavItem.Links(0)
                        Dim indx As Integer = 0
                        bInserted = False
                        ' Inserts before the first existing result with a strictly lower count,
                        ' keeping descending order with ties in arrival order. For example, counts
                        ' [3,2,2,1] plus a new 2 insert at index 3.
                        For Each srchItm In searchItems
                            If searchItm.RelevanceCount > srchItm.RelevanceCount Then
                                searchItems.Insert(indx, searchItm)
                                bInserted = True
                                Exit For
                            End If
                            indx += 1
                        Next
                    End With
                    ' No lower-ranked result exists, so the new one goes at the end.
                    If Not bInserted Then searchItems.Add(searchItm)
                End If

            End If

        Next

    End Sub

    Function SearchTreeList(ByVal reportMenu As ReportMenuControl, ByVal treeList As DevExpress.XtraTreeList.TreeList, ByVal words As List(Of String)) As List(Of SearchItem)
        Dim gList As New List(Of SearchItem)
        Dim srchStr As String, sTreeNodes As String


        ' Builds one lookahead per word, so every word must begin at a word boundary somewhere, in
        ' any order. For example, "sales rep" gives (?=.*\bsales)(?=.*\brep), which matches
        ' "monthly sales report" but not "presales report".
        srchStr = ""
        For Each lStr As String In words
            srchStr += String.Format("(?=.*\b{0})", System.Text.RegularExpressions.Regex.Escape(lStr.ToLower))
        Next

        ' Root nodes (level 0) are excluded, so every examined node has a parent whose name can
        ' prefix the caption.
        For Each curTreeNode As DevExpress.XtraTreeList.Nodes.TreeListNode In treeList.NodesIterator.All.Where(Function(N) N.Level > 0)
            If curTreeNode.Visible = False Then Continue For
            sTreeNodes = CStr(curTreeNode.GetValue(treeList.Columns("ReportName")))

            If System.Text.RegularExpressions.Regex.IsMatch(sTreeNodes.ToLower, srchStr) Then
                ' The shown caption becomes "Parent: Report", both taken from the ReportName
                ' column.
                If curTreeNode.Level > 0 Then sTreeNodes = CStr(curTreeNode.ParentNode.GetValue(treeList.Columns("ReportName"))) & ": " & sTreeNodes

                ' Every word matched, so relevance is the full word count; the tag is the node
                ' info that the report menu's click handling expects.
                gList.Add(New SearchItem() With {.RelevanceCount = words.Count, .Caption = sTreeNodes, .Tag = reportMenu.GetReportNodeInfo(curTreeNode)})
            End If
        Next

        Return gList
    End Function

    Private Sub NavBarControlResults_LinkClicked(sender As Object, e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarControlResults.LinkClicked
        Try
            ' A result with no tag is ignored and the dialog stays open.
            If e.Link.Item.Tag IsNot Nothing Then
                ' A report-menu parent receives the ReportNodeInfo directly. Any other parent must
                ' implement IMenuSearchDialog, otherwise the cast throws and the error is shown
                ' through ShowErr.
                If mParentControl.GetType() Is GetType(ReportMenuControl) Then
                    CType(mParentControl, ReportMenuControl).OnNodeClick(CType(e.Link.Item.Tag, ReportMenuControl.ReportNodeInfo))
                    Me.Close()

                Else
                    CType(mParentControl, Torvovia.Interfaces.IMenuSearchDialog).ProcessMenuSearchDialogClick(e.Link.Item.Tag)
                    Me.Close()
                End If
            End If
        Catch e2 As Exception
            Me.mSysArgs.ShowErr(Me, e2)

        End Try

    End Sub

    Private Sub SimpleButtonSearch_Click(sender As Object, e As EventArgs) Handles SimpleButtonSearch.Click
        Try
            RunSearch()
        Catch e2 As Exception
            Me.mSysArgs.ShowErr(Me, e2)

        End Try

    End Sub

    ''' <summary>
    ''' The error handlers call ShowErr on mSysArgs, so it is assigned here before any event can
    ''' fire.
    ''' </summary>
    Public Sub New(sysArgs As Interfaces.ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' This is SO the Messaging Service will work.
        mSysArgs = sysArgs

    End Sub

    Private Sub SimpleButtonClose_Click(sender As Object, e As EventArgs) Handles SimpleButtonClose.Click
        Try
            Me.Close()
        Catch e2 As Exception
            Me.mSysArgs.ShowErr(Me, e2)

        End Try

    End Sub
End Class
