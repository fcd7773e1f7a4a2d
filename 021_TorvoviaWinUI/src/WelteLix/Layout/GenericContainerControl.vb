' Builds DevExpress editors from ControlProperties entries, places them on a parent container and
' in a layout group, and then arranges them in a one- or two-column grid. AddControl and
' AddGroupControl append entries to LocalControlProperties in call order. Each editor-building
' method creates the control, links it to its entry through Tag and Control, registers a
' LayoutControlItem and hands the control to the surface. LocateControls runs once all entries are
' added: it measures every entry, walks them again to set locations, tab order and the container
' Width, and finally fills LcgMain with the collected layout items.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraRichEdit
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix

Namespace WelteLix.Layout
    Public Class GenericContainerControl
        ' Determines the horizontal gap between the right hand edge of caption and left hand edge of editing control.
        Private _CaptionToEditorGap As Integer = 12

        ' Specifies the Horizontal distance between left edge of container and where container caption is to be placed.
        Private _CaptionX As Integer

        ''' <summary>
        ''' Running counter handed out by SetControlsTabIndex; LocateControls resets it to 0, so tab
        ''' order follows the order in which that method visits controls.
        ''' </summary>
        Private _TabIndex As Integer
        ''' <summary>
        ''' Largest editor right edge seen by LocateControls plus 24 pixels of margin. It is only
        ''' ever raised and never reset here, so a later layout keeps the largest earlier value.
        ''' </summary>
        Public Width As Integer

        ''' <summary>
        ''' Receives every created editor through AddControlHandler, and supplies lookup data and
        ''' the PropertyGroup that controls the lookup button options.
        ''' </summary>
        Private Surface As GenericSurface
        Private _CabSys As ISystemArguments
        Public ParentContainerControl As ContainerControl
        Private LcgMain As LayoutControlGroup
        ''' <summary>
        ''' Caps widths measured from sample text, and with MiddleLineX defines the right column: an
        ''' entry needing more than 1000 - 400 = 600 pixels cannot share a row with a left-column
        ''' entry.
        ''' </summary>
        Private MaxContainerWidth As Integer = 1000
        ''' <summary>
        ''' Entries needing less than this width may sit in the left column; right-column captions
        ''' start at this x plus the caption gap.
        ''' </summary>
        Public MiddleLineX As Integer = 400
        ''' <summary>
        ''' Placement order for LocateControls is the order of this list, and group entries are
        ''' mixed in at the point they were added.
        ''' </summary>
        Public LocalControlProperties As New List(Of ControlProperties)
        ''' <summary>
        ''' Layout items collected by the Add methods; LocateControls copies them into LcgMain only
        ''' when that group is still empty.
        ''' </summary>
        Private LcgMainBaseLayoutItems As New List(Of BaseLayoutItem)
        Private lcMain As LayoutControl

        Public Sub New(ByVal gricSurface As GenericSurface, ByVal parentContainerControl As ContainerControl, ByVal lcg As LayoutControlGroup, ByVal cabSys As ISystemArguments)
            _CabSys = cabSys
            Surface = gricSurface
            Me.ParentContainerControl = parentContainerControl
            LcgMain = lcg
        End Sub

        ''' <summary>
        ''' Runs in two passes over LocalControlProperties. The first pass fills WidthRequired,
        ''' numbers the editors for tabbing, applies enabled rules and finds the widest caption. The
        ''' second pass assigns rows: a narrow entry takes the left slot and leaves the row open,
        ''' the next entry that fits the right half joins that row, and anything else starts a
        ''' full-width row. Row height is the taller control plus 6 pixels.
        ''' </summary>
        Public Sub LocateControls()
            Dim rightPartXOffset As Integer = MiddleLineX
            Dim locY As Integer
            Dim prevCtrl As Control = Nothing
            _TabIndex = 0
            _CaptionX = 12
            ' Right-column captions start at 400 + 12 = 412.
            Dim editorX As Integer = MiddleLineX + _CaptionToEditorGap
            Dim captionWidth As Integer = 0
            Dim leftPartCaptionWidth As Integer
            Dim leftPartEditorX As Integer

            ' Loop through all the filters and work out what the
            ' width of the left part captions are.
            For Each poProp As ControlProperties In LocalControlProperties
                ' Group positions and locY set in this first pass are superseded, because locY is
                ' reset to 0 and groups are located again in the second pass.
                If TypeOf (poProp.Control) Is LayoutControlGroup Then
                    Dim lcg As LayoutControlGroup = CType(poProp.Control, LayoutControlGroup)
                    lcg.Location = New Point(_CaptionX, locY)
                    locY += lcg.MinSize.Height + 6
                    lcg = Nothing
                    Continue For
                End If

                Dim prCaption = CType(poProp.CaptionControl, Control)
                Dim prEditor As Control = poProp.Control

                ' Hidden controls must be checked before any setting of values - otherwise control values
                ' would be saved in the SAVE ALL operation (on the dataobject) - leading to many problems
                ' with fields not being updated.
                If poProp.Hidden Then
                    ' Zero width marks the entry so that the second pass skips it and gives it no
                    ' location.
                    poProp.WidthRequired = 0
                    prEditor.Visible = False
                    Continue For
                End If

                poProp.WidthRequired = 0
                If prCaption IsNot Nothing Then
                    leftPartCaptionWidth = prCaption.Width
                    ' Example: an 80 pixel caption and a 200 pixel editor give 12 + 80, then 12 +
                    ' 200 + 24 below, for a WidthRequired of 328. That is under 400, so the entry
                    ' qualifies for the left column.
                    poProp.WidthRequired = 12 + leftPartCaptionWidth

                    If leftPartCaptionWidth > captionWidth Then captionWidth = leftPartCaptionWidth
                End If
                With prEditor
                    poProp.WidthRequired += _CaptionToEditorGap + .Width + 12 + 12
                    ' Editors are numbered in this pass and captions only in the second pass, so
                    ' every visible editor gets a lower tab index than any caption.
                    SetControlsTabIndex(prEditor)
                    ' SuperAdminOnly takes priority over IsReadOnly. When neither flag is set,
                    ' Enabled is left as it was.
                    If poProp.SuperAdminOnly Then
                        .Enabled = _CabSys.IsSuperAdminUser
                    ElseIf poProp.IsReadOnly Then
                        .Enabled = False
                    End If

                End With
            Next

            ' Converts the widest caption into the editor x for the left column. Example: widest
            ' caption 80 gives 12 + 80 + 12 = 104; with no captions, editors start at 12.
            If captionWidth = 0 Then
                captionWidth = _CaptionX
            Else
                captionWidth = _CaptionX + captionWidth + _CaptionToEditorGap
            End If

            ' Right-column editors start after the middle line plus the same caption allowance,
            ' for example 400 + 104 = 504.
            leftPartEditorX = MiddleLineX + captionWidth

            ' Now loop through all the filters and locate them correctly on the container control.
            Dim buttonHasBeenPlaced As Integer = 0   ' As soon as a button has been placed the other filters must be in a new row.
            Dim controlsToAnchor As New List(Of Control)
            locY = 0

            For Each poProp As ControlProperties In LocalControlProperties
                Console.WriteLine(poProp.PropertyName)
                If TypeOf (poProp.Control) Is LayoutControlGroup Then
                    Dim lcg As LayoutControlGroup = CType(poProp.Control, LayoutControlGroup)
                    lcg.Location = New Point(_CaptionX, locY)
                    locY += lcg.MinSize.Height + 6
                    lcg = Nothing
                    Continue For
                End If

                ' Skips hidden entries, whose WidthRequired was set to 0 in the first pass.
                If poProp.WidthRequired <= 0 Then Continue For

                Dim prCaption = CType(poProp.CaptionControl, Control)
                Dim prEditor As Control = poProp.Control

                ' A right-anchored entry never shares a row. If a left entry is waiting for a
                ' partner, that row is closed using the waiting editor's height before this entry
                ' is placed.
                If poProp.AnchorRight Then
                    controlsToAnchor.Add(prEditor)
                    If buttonHasBeenPlaced > 0 Then
                        buttonHasBeenPlaced = 0
                        If prevCtrl IsNot Nothing Then
                            locY += prevCtrl.Height + 6
                        End If
                    End If
                End If

                If buttonHasBeenPlaced = 0 Then
                    ' Both conditions are needed: narrow width alone does not allow a
                    ' right-anchored entry to take only the left slot.
                    If poProp.WidthRequired < MiddleLineX And Not poProp.AnchorRight Then
                        ' Filter width is less than middle line so this can be placed on the left part of the screen.
                        ' Set flag so next time a new locY is added.
                        buttonHasBeenPlaced = 1
                        ' locY is not advanced here; prevCtrl remembers this editor so the row
                        ' height can be settled when the row closes.
                        prevCtrl = prEditor
                        If prCaption IsNot Nothing Then
                            SetControlsTabIndex(prCaption)
                            prCaption.Location = New Point(_CaptionX, locY)
                        End If
                        prEditor.Location = New Point(captionWidth, locY)
                    Else
                        ' Wide or right-anchored entry: it takes the whole row, and locY moves
                        ' below it at once.
                        buttonHasBeenPlaced = 0
                        prevCtrl = Nothing
                        If prCaption IsNot Nothing Then
                            SetControlsTabIndex(prCaption)
                            prCaption.Location = New Point(_CaptionX, locY)
                        End If
                        prEditor.Location = New Point(captionWidth, locY)
                        locY += prEditor.Height + 6
                    End If
                Else
                    ' A left slot is occupied but this entry needs more than 600 pixels. The
                    ' pending row is closed and the entry starts its own row.
                    If poProp.WidthRequired > (MaxContainerWidth - MiddleLineX) Then
                        ' Completed Panel can not have both left and right filters.
                        locY += prevCtrl.Height + 6
                        If prCaption IsNot Nothing Then
                            SetControlsTabIndex(prCaption)
                            prCaption.Location = New Point(_CaptionX, locY)
                        End If
                        prEditor.Location = New Point(captionWidth, locY)
                        If poProp.WidthRequired < MiddleLineX And Not poProp.AnchorRight Then
                            ' Filter needs to be placed on the left part of the screen.
                            buttonHasBeenPlaced = 1
                            prevCtrl = prEditor
                        Else
                            buttonHasBeenPlaced = 0
                            prevCtrl = Nothing
                            locY += prEditor.Height + 6
                        End If
                    Else
                        ' Fits the right half of the open row: caption at 412, editor at
                        ' leftPartEditorX, both on the same y as the left entry.
                        If prCaption IsNot Nothing Then
                            SetControlsTabIndex(prCaption)
                            prCaption.Location = New Point(editorX, locY)
                        End If
                        prEditor.Location = New Point(leftPartEditorX, locY)
                        ' The row advances by the taller of the two editors so neither overlaps
                        ' the next row.
                        If prevCtrl.Height > prEditor.Height Then
                            locY += prevCtrl.Height + 6
                        Else
                            locY += prEditor.Height + 6
                        End If
                        buttonHasBeenPlaced = 0
                        prevCtrl = Nothing
                    End If
                End If
                With prEditor
                    ' Example: an editor at x 104 with width 200 gives 104 + 200 + 24 = 328, which
                    ' raises Width if it was smaller.
                    rightPartXOffset = .Left + .Width + 12 + 12
                    If Width < rightPartXOffset Then
                        Width = rightPartXOffset
                    End If
                End With

                ' TypeOf is false for group entries, whose LayoutCtrlItem is never set, so only
                ' editor layout items are moved.
                If TypeOf poProp.LayoutCtrlItem Is LayoutControlItem Then
                    CType(poProp.LayoutCtrlItem, LayoutControlItem).Location = prEditor.Location
                End If
            Next

            If prevCtrl IsNot Nothing Then
                locY += prevCtrl.Height + 6
            End If

            ' LcgMain is filled only while it has no items, so repeated calls do not add the same
            ' layout items twice.
            If LcgMainBaseLayoutItems.Count > 0 And LcgMain.Items.Count = 0 Then
                LcgMain.Items.AddRange(LcgMainBaseLayoutItems.ToArray())
            End If
        End Sub

        ''' <summary>
        ''' A group entry carries only Control, so LocateControls recognizes it by type and stacks
        ''' it without caption, width or tab handling.
        ''' </summary>
        Public Sub AddGroupControl(ByVal ctrl As LayoutControlGroup)
            LocalControlProperties.Add(New ControlProperties With {.Control = ctrl})
            LcgMainBaseLayoutItems.Add(ctrl)
        End Sub

        ''' <summary>
        ''' The entry is appended before dispatch, so placement order matches call order. Any type
        ''' name not listed raises ApplicationException.
        ''' </summary>
        Public Sub AddControl(ByVal cp As ControlProperties)
            LocalControlProperties.Add(cp)
            Select Case cp.ControlTypeName
                Case "CheckEdit"
                    AddCheckEdit(cp)

                Case "ColorEdit"
                    AddColorEdit(cp)

                Case "ColorPickEdit"
                    AddColorPickEdit(cp)

                Case "DateEdit"
                    AddDateEdit(cp)

                Case "DateTimeEdit"
                    AddDateTimeEdit(cp)

                Case "FolderControl"
                    AddFolderControl(cp)

                Case "LookUpEdit"
                    AddLookUpEdit(cp)

                Case "MemoEdit"
                    AddMemoEdit(cp)

                Case "SpinEdit"
                    AddSpinEdit(cp)

                Case "PasswordEdit"
                    AddPasswordEdit(cp)

                Case "PictureEdit"
                    AddPictureEdit(cp)

                Case "RichEditControl"
                    AddRichEditControl(cp)

                Case "rsBtnLookUp"
                    AddRsBtnLookUp(cp)

                Case "TextEdit"
                    AddTextEdit(cp)

                Case Else
                    Throw New ApplicationException(String.Format("GenericSurface.AddControl does not support {0}", cp.ControlTypeName))
            End Select
        End Sub

        ''' <summary>
        ''' Requires cp.Control to be set already, which is why every Add method assigns it just
        ''' before this call. The editor joins the parent's Controls, and its layout item is stored
        ''' on cp and in the shared list for LocateControls.
        ''' </summary>
        Private Sub AddLayoutControlItem(ByVal cp As ControlProperties)
            Dim prEditor As Control = cp.Control
            ParentContainerControl.Controls.Add(prEditor)

            Dim lcItem As New LayoutControlItem With {
                .Name = String.Format("Lci{0}", prEditor.Name),
                .Control = prEditor,
                .Text = cp.Caption,
                .Location = New Point(prEditor.Location.X, prEditor.Location.Y),
                .Padding = New DevExpress.XtraLayout.Utils.Padding(2, 12, 4, 4)
            }

            If TypeOf prEditor Is BaseEdit Then
                CType(prEditor, BaseEdit).StyleController = lcMain
            End If

            ' Switches on the runtime class name, not on ControlTypeName, so editors built from
            ' derived classes such as RsDateTimeEdit fall into Case Else.
            Select Case prEditor.GetType().Name
                Case "CheckEdit"
                    ' Height is fixed while a maximum width of 0 leaves the width unrestricted.
                    ' The item text is hidden because the check box shows the caption itself.
                    prEditor.MinimumSize = New Size(prEditor.Width, prEditor.Height)
                    prEditor.MaximumSize = New Size(0, prEditor.Height)
                    lcItem.TextSize = New Size(0, 0)
                    lcItem.TextVisible = False

                Case "MemoEdit", "PictureEdit", "RichEditControl"
                    ' Only a minimum size is set, so these editors can grow, and their caption
                    ' sits above them.
                    prEditor.MinimumSize = New Size(prEditor.Width, prEditor.Height)
                    lcItem.TextLocation = DevExpress.Utils.Locations.Top
                Case Else
                    ' Other editors are held at their current size, and captions get a fixed 115
                    ' by 13 area.
                    prEditor.MaximumSize = New Size(prEditor.Width, prEditor.Height)
                    prEditor.MinimumSize = New Size(prEditor.Width, prEditor.Height)
                    lcItem.TextSize = New Size(115, 13)
            End Select

            cp.LayoutCtrlItem = lcItem
            LcgMainBaseLayoutItems.Add(lcItem)
        End Sub

        Private Sub AddCheckEdit(ByVal filter As ControlProperties)
            Dim chkEdit As New CheckEdit With {
                .Name = String.Format("Chk{0}", filter.PropertyName)
            }
            ' Grayed state lets the check box show a third, indeterminate value.
            chkEdit.Properties.AllowGrayed = True
            chkEdit.Text = filter.Caption
            chkEdit.Tag = filter
            chkEdit.EditValue = filter.InitialValue
            ' Width is estimated by measuring one X per caption character plus 20 pixels for the
            ' box. For example, a 6 character caption measures "XXXXXX". The result is capped at
            ' 1000.
            Dim sampleText As String = New String("X"c, filter.Caption.Length)
            Dim ctrlWidth As Integer
            Using g As Graphics = ParentContainerControl.CreateGraphics()
                ctrlWidth = CInt(g.MeasureString(sampleText, chkEdit.Font).Width + 20)
            End Using
            If ctrlWidth > MaxContainerWidth Then ctrlWidth = MaxContainerWidth
            chkEdit.Width = ctrlWidth
            filter.Control = chkEdit
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(chkEdit)
        End Sub

        Private Sub AddColorEdit(ByVal filter As ControlProperties)
            Dim clrEdit As New ColorEdit With {
                .Name = String.Format("ColrEdt{0}", filter.PropertyName)
            }
            clrEdit.Text = String.Empty
            clrEdit.Tag = filter
            clrEdit.EditValue = filter.InitialValue
            ' The chosen color is kept in EditValue as an integer rather than as a Color.
            clrEdit.Properties.StoreColorAsInteger = True
            filter.Control = clrEdit
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(clrEdit)
        End Sub

        Private Sub AddColorPickEdit(ByVal filter As ControlProperties)
            Dim colorpickedit1 As New ColorPickEdit With {
                .Name = String.Format("ColrPickEdt{0}", filter.PropertyName)
            }
            colorpickedit1.Text = String.Empty
            colorpickedit1.Tag = filter
            colorpickedit1.EditValue = filter.InitialValue
            ' The Properties object is cast to the color edit repository type to set the same
            ' integer storage as AddColorEdit.
            CType(colorpickedit1.Properties, DevExpress.XtraEditors.Repository.RepositoryItemColorEdit).StoreColorAsInteger = True
            filter.Control = colorpickedit1
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(colorpickedit1)
        End Sub

        Private Sub AddDateEdit(ByVal filter As ControlProperties)
            Dim dtEdit As New DateEdit With {
                .Name = String.Format("DEdt{0}", filter.PropertyName)
            }
            dtEdit.Text = String.Empty
            dtEdit.Tag = filter
            dtEdit.EditValue = filter.InitialValue
            ' Date.MinValue is treated as the empty date by the editor.
            dtEdit.Properties.NullDate = Date.MinValue
            filter.Control = dtEdit
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(dtEdit)
        End Sub

        Private Sub AddDateTimeEdit(ByVal filter As ControlProperties)
            Dim dte As New RsDateTimeEdit With {
                .Name = String.Format("Dte{0}", filter.PropertyName)
            }
            dte.Text = String.Empty
            dte.Tag = filter
            dte.EditValue = filter.InitialValue
            dte.NullDate = Date.MinValue
            filter.Control = dte
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(dte)
        End Sub

        Private Sub AddFolderControl(ByVal filter As ControlProperties)
            Dim fldr As New RsFolderControl With {
               .Name = String.Format("Fldr{0}", filter.PropertyName)
            }
            fldr.Text = String.Empty
            fldr.Tag = filter
            fldr.EditValue = CStr(filter.InitialValue)
            fldr.AllowSearch = False
            ' Right-anchoring makes LocateControls give this control a full row of its own; the
            ' same applies to memo, picture, rich edit and lookup button entries.
            filter.AnchorRight = True
            filter.Control = fldr
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(fldr)
        End Sub

        Private Sub AddLookUpEdit(ByVal filter As ControlProperties)
            Dim lkpEdit As New LookUpEdit With {
                .Name = String.Format("Cmb{0}", filter.PropertyName),
                .Tag = filter,
                .EditValue = filter.InitialValue,
                .Width = 200
            }

            filter.Control = lkpEdit
            AddLayoutControlItem(filter)
            ' The data source is refreshed after the layout item exists and before handlers are
            ' attached.
            Surface.RefreshControlDataSource(filter, Nothing)
            Surface.AddControlHandler(lkpEdit)
        End Sub

        Private Sub AddMemoEdit(ByVal filter As ControlProperties)
            Dim pMemoEdit As New MemoEdit With {
                .Name = String.Format("MEdt{0}", filter.PropertyName)
            }
            pMemoEdit.Text = String.Empty
            pMemoEdit.Tag = filter
            pMemoEdit.EditValue = filter.InitialValue
            pMemoEdit.Width = 300
            ' MaxLength values 0 and 16 leave the editor's own limit unchanged; any other value is
            ' applied.
            Select Case filter.MaxLength
                Case 0, 16
                Case Else
                    pMemoEdit.Properties.MaxLength = filter.MaxLength
            End Select
            filter.AnchorRight = True
            filter.Control = pMemoEdit
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(pMemoEdit)
        End Sub

        Private Sub AddSpinEdit(ByVal filter As ControlProperties)
            Dim pSpinEdit As New SpinEdit With {
                .Name = String.Format("SpinEdt{0}", filter.PropertyName)
            }
            pSpinEdit.Text = String.Empty
            pSpinEdit.Tag = filter
            pSpinEdit.EditValue = filter.InitialValue
            pSpinEdit.Width = 100

            With pSpinEdit
                ' Without bounds, the editor keeps its defaults.
                If filter.MinValue Is Nothing And filter.MaxValue Is Nothing Then
                    ' Do nothing.
                Else
                    Try
                        ' A boxed Integer minimum switches the editor to whole numbers with step
                        ' 1; any other type sets only decimal bounds.
                        If TypeOf filter.MinValue Is Integer Then
                            .Properties.IsFloatValue = False
                            .Properties.MinValue = CDec(filter.MinValue)
                            .Properties.MaxValue = CDec(filter.MaxValue)
                            .Properties.Increment = 1
                        Else
                            .Properties.MinValue = CDec(filter.MinValue)
                            .Properties.MaxValue = CDec(filter.MaxValue)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End With

            filter.Control = pSpinEdit
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(pSpinEdit)
        End Sub

        Private Sub AddPictureEdit(ByVal filter As ControlProperties)
            Dim pPictureEdit As New PictureEdit With {
                .Name = String.Format("PicEdt{0}", filter.PropertyName)
            }
            pPictureEdit.Text = String.Empty
            pPictureEdit.Tag = filter
            pPictureEdit.EditValue = filter.InitialValue
            pPictureEdit.Width = 100
            pPictureEdit.Height = 108
            ' A fixed 100 by 108 area with Stretch scales any image to fill the box.
            pPictureEdit.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
            filter.AnchorRight = True
            filter.Control = pPictureEdit
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(pPictureEdit)
        End Sub

        Private Sub AddRichEditControl(ByVal filter As ControlProperties)
            Dim pRichEditControl As New RichEditControl With {
                .Name = String.Format("RchEdt{0}", filter.PropertyName)
            }
            pRichEditControl.Text = String.Empty
            pRichEditControl.Tag = filter
            ' The initial value is loaded as RTF text rather than through EditValue.
            pRichEditControl.RtfText = CStr(filter.InitialValue)
            filter.AnchorRight = True
            filter.Control = pRichEditControl
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(pRichEditControl)
        End Sub

        ''' <summary>
        ''' Hands out the next number and advances the counter, so indices follow call order.
        ''' </summary>
        Public Sub SetControlsTabIndex(ByVal ctrl As Control)
            ctrl.TabIndex = _TabIndex
            _TabIndex += 1
        End Sub

        Private Sub AddRsBtnLookUp(ByVal filter As ControlProperties)
            Dim pRsBtnLookUp As New RsBtnLookUp With {
                .Name = String.Format("rsBtnLk{0}", filter.PropertyName)
            }
            pRsBtnLookUp.Text = String.Empty
            pRsBtnLookUp.Tag = filter
            pRsBtnLookUp.EditValue = filter.InitialValue
            pRsBtnLookUp.DataObject = filter.LookUpDataObject
            pRsBtnLookUp.CaptionVisible = False

            ' Only add 'Find' button if the data object allows a find to be done.
            If filter.LookUpDataObject.FindFilterArgumentPropertyName().Length > 0 Then
                pRsBtnLookUp.AllowFind = True
                pRsBtnLookUp.FindMember = filter.LookUpDataObject.FindFilterArgumentPropertyName()
                pRsBtnLookUp.UseDataObjectUniqueDescriptionAsDisplay = True
            Else
                pRsBtnLookUp.AllowFind = False
            End If

            ' On the Properties group the button offers Clear but not All; on any other group it
            ' offers All but not Clear.
            If Surface.PropertyGroup = IRGDataObject.PropertyGroupIndex.Properties Then
                pRsBtnLookUp.AllowClear = True
                pRsBtnLookUp.AllowAll = False
            Else
                pRsBtnLookUp.AllowClear = False
                pRsBtnLookUp.AllowAll = True
            End If

            filter.AnchorRight = True
            filter.Control = pRsBtnLookUp
            AddLayoutControlItem(filter)
            Surface.AddControlHandler(pRsBtnLookUp)
        End Sub

        Private Sub AddTextEdit(ByVal cp As ControlProperties)
            Dim pTextEdit As New TextEdit With {
                .Name = String.Format("Tx{0}", cp.PropertyName)
            }
            pTextEdit.Text = String.Empty
            pTextEdit.Tag = cp
            pTextEdit.EditValue = cp.InitialValue

            ' With a positive MaxLength, the width comes from measuring that many X characters
            ' plus 6 pixels, capped at 1000. For example, MaxLength 10 measures "XXXXXXXXXX".
            ' Otherwise the default width stays.
            If cp.MaxLength > 0 Then
                pTextEdit.Properties.MaxLength = cp.MaxLength
                Dim sampleText As String = New String("X"c, cp.MaxLength)
                Dim ctrlWidth As Integer
                Using g As Graphics = ParentContainerControl.CreateGraphics()
                    ctrlWidth = CInt(g.MeasureString(sampleText, pTextEdit.Font).Width + 6)
                End Using
                If ctrlWidth > MaxContainerWidth Then ctrlWidth = MaxContainerWidth
                pTextEdit.Width = ctrlWidth
            End If

            ' Upper casing converts typed characters to capitals.
            If cp.UpperCase Then pTextEdit.Properties.CharacterCasing = CharacterCasing.Upper

            cp.Control = pTextEdit
            AddLayoutControlItem(cp)
            Surface.AddControlHandler(pTextEdit)
        End Sub

        Private Sub AddPasswordEdit(cp As ControlProperties)
            Dim pwdEdt As New RsPasswordEdit With {
                .Name = String.Format("Pe{0}", cp.PropertyName)
            }
            pwdEdt.Text = String.Empty
            pwdEdt.Tag = cp
            pwdEdt.EditValue = cp.InitialValue
            ' Sized the same way as TextEdit, but the limit is set on the control itself rather
            ' than on Properties.
            If cp.MaxLength > 0 Then
                pwdEdt.MaxLength = cp.MaxLength
                Dim sampleText As String = New String("X"c, cp.MaxLength)
                Dim ctrlWidth As Integer
                Using g As Graphics = ParentContainerControl.CreateGraphics()
                    ctrlWidth = CInt(g.MeasureString(sampleText, pwdEdt.Font).Width + 6)
                End Using
                If ctrlWidth > MaxContainerWidth Then ctrlWidth = MaxContainerWidth
                pwdEdt.Width = ctrlWidth
            End If
            cp.Control = pwdEdt
            AddLayoutControlItem(cp)
            Surface.AddControlHandler(pwdEdt)
        End Sub
    End Class
End Namespace
