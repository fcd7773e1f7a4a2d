Namespace My.Resources

    ''' <summary>
    ''' Resources of Torvovia.Core: the report menu tree query, the layout registry list query and the
    ''' picture stored for a record that has no image.
    ''' </summary>
    Friend Module Resources

        ''' <summary>
        ''' Report groups (NodeType 1), their report criteria controls (2) and the criteria saved for them (3),
        ''' as ID/ParentID rows for the report menu tree. {0} takes an extra condition on
        ''' Core.ReportCriteriaGroup; @AppUserID and @IsAdmin choose whose saved criteria are listed, and
        ''' criteria saved for no user (AppUserId 0) are listed to everyone.
        ''' </summary>
        Friend ReadOnly Property SQL_ReportMenuControlTreeDataSource As String =
            "SELECT Core.ReportCriteriaGroup.ReportCriteriaGroupID AS ID, NULL AS ParentID, Core.ReportCriteriaGroup.ReportCriteriaGroupName AS ReportName, 1 AS NodeType, Core.ReportCriteriaGroup.ReportCriteriaGroupSortOrder AS SortOrder, 0 AS ImageIndex " &
            "FROM Core.ReportCriteriaGroup WHERE Core.ReportCriteriaGroup.DeletedDate > GETDATE() {0} " &
            "UNION ALL SELECT Core.ReportCriteriaControl.ReportCriteriaControlID, Core.ReportCriteriaControl.ReportCriteriaGroupID, Core.ReportCriteriaControl.ReportTitle, 2, Core.ReportCriteriaControl.ReportCriteriaControlSortOrder, 0 " &
            "FROM Core.ReportCriteriaControl INNER JOIN Core.ReportCriteriaGroup ON Core.ReportCriteriaControl.ReportCriteriaGroupID = Core.ReportCriteriaGroup.ReportCriteriaGroupID " &
            "WHERE Core.ReportCriteriaControl.DeletedDate > GETDATE() {0} " &
            "UNION ALL SELECT Core.ReportCriteriaControlFilterArgument.ReportCriteriaControlFilterArgumentID, Core.ReportCriteriaControlFilterArgument.ReportCriteriaControlID, Core.ReportCriteriaControlFilterArgument.CriteriaName, 3, 0, 0 " &
            "FROM Core.ReportCriteriaControlFilterArgument INNER JOIN Core.ReportCriteriaControl ON Core.ReportCriteriaControlFilterArgument.ReportCriteriaControlID = Core.ReportCriteriaControl.ReportCriteriaControlID " &
            "INNER JOIN Core.ReportCriteriaGroup ON Core.ReportCriteriaControl.ReportCriteriaGroupID = Core.ReportCriteriaGroup.ReportCriteriaGroupID " &
            "WHERE Core.ReportCriteriaControlFilterArgument.DeletedDate > GETDATE() AND (Core.ReportCriteriaControlFilterArgument.AppUserId IN (@AppUserID, 0) OR @IsAdmin = 1) {0} " &
            "ORDER BY NodeType, SortOrder, ReportName"

        ''' <summary>
        ''' The layout registry list with the owner's and the last updater's names.
        ''' </summary>
        Friend ReadOnly Property SQL_LayoutRegistry_FetchList As String =
            "SELECT [Core].[LayoutRegistry].LayoutRegistryID AS [ID], [Core].[AppUser].AppUserId, [Core].[AppUser].AppUserName AS [App User], " &
            "[Core].[LayoutRegistry].LayoutBranchName AS [Branch], [Core].[LayoutRegistry].LayoutKey AS [Key], " &
            "[Core].[LayoutRegistry].LayoutName AS [Layout Name], [Core].[LayoutRegistry].IsPrivate AS [Is Private], [Core].[LayoutRegistry].IsLockedToUser AS [Is Locked To User], " &
            "[AppUser_1].AppUserId AS LastUpdatedByAppUserID, [AppUser_1].AppUserName AS [Updated By], [Core].[LayoutRegistry].CreatedDateTime AS [Created Date Time], " &
            "[Core].[LayoutRegistry].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[LayoutRegistry] INNER JOIN Core.[AppUser] ON " &
            "[Core].[LayoutRegistry].[AppUserID] = Core.[AppUser].[AppUserId] LEFT OUTER JOIN Core.[AppUser] AS AppUser_1 ON " &
            "[Core].[LayoutRegistry].[LastUpdatedByAppUserID] = AppUser_1.[AppUserId]"

        ''' <summary>
        ''' A grey-framed blank picture, drawn on each call.
        ''' </summary>
        Friend ReadOnly Property DefaultNoImage As System.Drawing.Bitmap
            Get
                Dim bmp As New System.Drawing.Bitmap(32, 32)
                Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                    g.Clear(System.Drawing.Color.White)
                    g.DrawRectangle(System.Drawing.Pens.Gray, 0, 0, 31, 31)
                    g.DrawLine(System.Drawing.Pens.Gray, 0, 0, 31, 31)
                    g.DrawLine(System.Drawing.Pens.Gray, 0, 31, 31, 0)
                End Using
                Return bmp
            End Get
        End Property

    End Module

End Namespace
