' Builds a panel of DevExpress editors from ControlProperties descriptions and arranges them in
' two columns. AddControl and AddGroupControl append each entry to LocalControlProperties and
' create its label and editor inside ContainerControl; each created editor is also registered with
' the owning GenericSurface. LocateControls must run after all entries are added. It sizes every
' entry, sets tab order and enabled state, and places narrow fields side by side around
' MiddleLineX. Wide or right-anchored fields get a row of their own. Finally it resizes the
' container to fit.
Imports DevExpress.Utils.Controls
Imports DevExpress.XtraEditors
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Imports Torvovia.Reporting

Namespace WelteLix
  ''' <summary>
  ''' Owns the list of control descriptions for one container and the layout state (tab counter,
  ''' caption margin) shared between the Add methods and LocateControls.
  ''' </summary>
  Public Class GenericContainerControl
    ''' <summary>
    ''' Container width that LocateControls grows to the widest placed editor plus margin. It is
    ''' never reset there, so a larger value set earlier acts as a minimum width.
    ''' </summary>
    Public Width As Integer
    Public ContainerControl As PanelBase
    Private Surface As GenericSurface
    Private SystemArgs As ISystemArguments
    Private _CaptionX As Integer
    ''' <summary>
    ''' Horizontal gap between the widest caption and the left-column editors.
    ''' </summary>
    Private _CaptionToEditorGap As Integer = 12
    Private _TabIndex As Integer
    ''' <summary>
    ''' Order of this list is the layout order, because LocateControls walks it in sequence.
    ''' </summary>
    Public LocalControlProperties As List(Of ControlProperties) = New List(Of ControlProperties)
    ''' <summary>
    ''' With MiddleLineX this leaves 500 pixels for a field placed in the right half. WidthRequired
    ''' above that forces a row of its own.
    ''' </summary>
    Private MaxContainerWidth As Integer = 1000
    ''' <summary>
    ''' X position where the right column starts. Fields with WidthRequired below this count as
    ''' narrow enough to share a row.
    ''' </summary>
    Private MiddleLineX As Integer = 500

    Public Sub New(ByVal gricSurface As GenericSurface, ByVal containerCtrl As PanelBase, ByVal cabSys As ISystemArguments)
      SystemArgs = cabSys
      Surface = gricSurface
      ContainerControl = containerCtrl
    End Sub

    ''' <summary>
    ''' Two passes over LocalControlProperties. The first computes each entry's WidthRequired and
    ''' the widest caption, and sets editor tab order and enabled state. The second positions
    ''' captions and editors, tracking whether a narrow left-column field is waiting for a
    ''' right-column partner (leftSideControlStatus 1, lastLeftSideControl set). initialY is the
    ''' running top of the next row, advanced by the taller control plus 6.
    ''' </summary>
    Public Sub LocateControls()
      Dim minWidth As Integer = MiddleLineX
      Dim initialY As Integer
      Dim lastLeftSideControl As Control = Nothing
      Dim leftSideControlStatus As Integer
      Dim capW As Integer
      Dim x As Integer
      Dim _tw As Integer
      Dim ctrlR As Integer
      Dim tCaption As Control
      Dim tEdit As Control

      ' Resetting the counter makes repeated layouts number tab stops from 0 again.
      _TabIndex = 0
      _CaptionX = 12
      ctrlR = MiddleLineX + 12

      ' A GroupControl draws its caption at the top, so rows start lower to clear it.
      If TypeOf ContainerControl Is DevExpress.XtraEditors.GroupControl Then
        initialY = 34
      Else
        initialY = 12
      End If
      capW = 0
      For Each filter As ControlProperties In LocalControlProperties
        tCaption = CType(filter.CaptionControl, Control)
        tEdit = CType(filter.Control, Control)
        ' Hidden entries have no caption label (AddCaptionControl skips them). WidthRequired 0
        ' makes the second pass skip them.
        If filter.Hidden Then
          filter.WidthRequired = 0
          tEdit.Visible = False
          Continue For
        End If
        If Not tCaption Is Nothing Then
          _tw = tCaption.Width
          filter.WidthRequired = _CaptionX + _tw
          If _tw > capW Then
            capW = _tw
          End If
        End If
        With tEdit
          ' Example: caption width 60 and editor width 100 give 12+60 then +12+100+12+12, so
          ' WidthRequired is 208, under 500, so the field can share a row.
          filter.WidthRequired += _CaptionToEditorGap + .Width + _CaptionX + 12
          ' Editors get tab indexes here in list order; captions are numbered later in the second
          ' pass, so every caption follows all editors in tab order.
          SetControlsTabIndex(tEdit)
          ' Super-admin-only fields are enabled exactly when the current user is a super admin;
          ' otherwise read-only disables the editor, and Enabled is left as is.
          If filter.SuperAdminOnly = True Then
            .Enabled = SystemArgs.IsSuperAdminUser
          Else
            If filter.IsReadOnly = True Then
              .Enabled = False
            End If
          End If
        End With
      Next

      ' capW becomes the X of left-column editors. It is 12 with no captions, else margin plus
      ' widest caption plus gap; e.g. widest caption 90 gives 114, and x becomes 614.
      If capW = 0 Then
        capW = _CaptionX
      Else
        capW = _CaptionX + capW + _CaptionToEditorGap
      End If
      x = MiddleLineX + capW
      Dim rightSideControls As List(Of Control) = New List(Of Control)
      For Each filter As ControlProperties In LocalControlProperties
        System.Console.WriteLine(filter.PropertyName)
        ' Hidden entries (WidthRequired 0) are skipped so they take no row.
        If filter.WidthRequired <= 0 Then
          Continue For
        End If
        tCaption = CType(filter.CaptionControl, Control)
        tEdit = CType(filter.Control, Control)
        ' A right-anchored field first closes any pending left-column row. With the status back at
        ' 0 and AnchorRight true, it then falls to the full-row branch below, and it is later
        ' stretched to the container's right edge.
        If filter.AnchorRight = True Then
          rightSideControls.Add(tEdit)
          If leftSideControlStatus > 0 Then
            leftSideControlStatus = 0
            If Not lastLeftSideControl Is Nothing Then
              initialY += lastLeftSideControl.Height + 6
            End If
          End If
        End If
        If leftSideControlStatus = 0 Then
          ' Narrow, non-anchored field with no pending partner: place it in the left column and
          ' leave initialY unchanged so the next field may sit beside it.
          If filter.WidthRequired < MiddleLineX And Not filter.AnchorRight Then
            leftSideControlStatus = 1
            lastLeftSideControl = tEdit
            If Not tCaption Is Nothing Then
              SetControlsTabIndex(tCaption)
              tCaption.Location = New Point(_CaptionX, initialY)
            End If
            tEdit.Location = New Point(capW, initialY)
          Else
            ' Too wide to share, so it takes a whole row at the left column and the row is closed.
            leftSideControlStatus = 0
            lastLeftSideControl = Nothing

            If Not tCaption Is Nothing Then
              SetControlsTabIndex(tCaption)
              tCaption.Location = New Point(_CaptionX, initialY)
            End If
            tEdit.Location = New Point(capW, initialY)
            initialY += tEdit.Height + 6
          End If
        Else
          ' A pending left field exists but this one exceeds the 500-pixel right half, so the
          ' pending row is closed first and this field starts a new row at the left column.
          If filter.WidthRequired > MaxContainerWidth - MiddleLineX Then
            initialY += lastLeftSideControl.Height + 6
            If Not tCaption Is Nothing Then
              SetControlsTabIndex(tCaption)
              tCaption.Location = New Point(_CaptionX, initialY)
            End If
            tEdit.Location = New Point(capW, initialY)
            If filter.WidthRequired < MiddleLineX And Not filter.AnchorRight Then
              leftSideControlStatus = 1
              lastLeftSideControl = tEdit
            Else
              leftSideControlStatus = 0
              lastLeftSideControl = Nothing
              initialY += tEdit.Height + 6
            End If
          Else
            ' Fits the right half: caption at MiddleLineX+12, editor at x. The row advances by the
            ' taller of the pair.
            If Not tCaption Is Nothing Then
              SetControlsTabIndex(tCaption)
              tCaption.Location = New Point(ctrlR, initialY)
            End If
            tEdit.Location = New Point(x, initialY)
            ' We've Added the right side controls so need to increment
            If lastLeftSideControl.Height > tEdit.Height Then
              initialY += lastLeftSideControl.Height + 6
            Else
              initialY += tEdit.Height + 6
            End If
            leftSideControlStatus = 0
            lastLeftSideControl = Nothing
          End If
        End If

        ' Right edge of this editor plus a 24-pixel margin; e.g. an editor at 614 with width 100
        ' needs 738.
        With tEdit
          minWidth = .Left + .Width + _CaptionX + 12
        End With

        ' Width only grows, so the container fits the widest row.
        If Width < minWidth Then
          Width = minWidth
        End If
      Next

      ' A left-column field left without a partner at the end still needs its row height counted.
      If lastLeftSideControl Is Nothing = False Then
        initialY += lastLeftSideControl.Height + 6
      End If

      ' Width is final only after the loop, so right-anchored editors are stretched afterwards to
      ' end 24 pixels short of the container's right edge.
      ContainerControl.Width = Width
      For Each ctl As Control In rightSideControls
        ctl.Width = Width - 24 - ctl.Left
      Next
      ' 12-pixel bottom margin below the last row.
      ContainerControl.Height = initialY + 12
    End Sub

    ''' <summary>
    ''' Wraps a nested panel in a ControlProperties with no caption, so it lays out like a
    ''' captionless field. No surface handler is attached.
    ''' </summary>
    Public Sub AddGroupControl(ByVal ctrl As PanelBase)
      Dim cp As ControlProperties = New ControlProperties With {
        .Control = ctrl
      }
      LocalControlProperties.Add(cp)
      ContainerControl.Controls.Add(ctrl)
    End Sub

    ''' <summary>
    ''' The entry is appended before dispatch, so layout order follows call order. Each Add method
    ''' fills in CaptionControl and Control. An unsupported type name throws after the entry is
    ''' already in the list.
    ''' </summary>
    Public Sub AddControl(ByVal cp As ControlProperties)
      Dim _type As String
      LocalControlProperties.Add(cp)
      _type = cp.ControlTypeName
      Select Case _type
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
        Case "TextEdit"
          AddTextEdit(cp)
        Case "rsBtnLookUp"
          AddRsBtnLookUp(cp)
        Case Else
          Throw New ApplicationException(String.Format("GenericSurface.AddControl does not support {0}", cp.ControlTypeName))
      End Select
    End Sub

#Region "Add Specific Controls"
    ''' <summary>
    ''' Hidden entries get no label, so CaptionControl stays unset and layout treats them as
    ''' captionless. The label's Tag points back to its description.
    ''' </summary>
    Private Sub AddCaptionControl(ByVal filter As ControlProperties)
      Dim lbl As LabelControl

      If filter.Hidden = True Then
        Exit Sub
      End If
      lbl = New LabelControl
      lbl.Name = String.Format("LblCaption{0}", filter.PropertyName)
      lbl.Text = filter.Caption
      lbl.Tag = filter

      filter.CaptionControl = lbl
      ContainerControl.Controls.Add(lbl)
    End Sub

    Private Sub AddCheckEdit(ByVal filter As ControlProperties)
      Dim ctrl As CheckEdit

      AddCaptionControl(filter)
      ctrl = New CheckEdit
      ctrl.Name = String.Format("Chk{0}", filter.PropertyName)
      ' Three-state check box, so a null initial value can show as indeterminate.
      ctrl.Properties.AllowGrayed = True
      ctrl.Text = String.Empty
      ctrl.Tag = filter

      ctrl.EditValue = filter.InitialValue
      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddColorEdit(ByVal filter As ControlProperties)
      Dim ctrl As ColorEdit

      AddCaptionControl(filter)
      ctrl = New ColorEdit
      ctrl.Name = String.Format("ColrEdt{0}", filter.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = filter

      ctrl.EditValue = filter.InitialValue
      ' Keeps EditValue as an integer color value rather than a Color.
      ctrl.Properties.StoreColorAsInteger = True
      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddColorPickEdit(ByVal filter As ControlProperties)
      Dim ctrl As ColorPickEdit

      AddCaptionControl(filter)
      ctrl = New ColorPickEdit
      ctrl.Name = String.Format("ColrPickEdt{0}", filter.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = filter

      ctrl.EditValue = filter.InitialValue
      ctrl.Properties.StoreColorAsInteger = True
      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddDateEdit(ByVal filter As ControlProperties)
      Dim ctrl As DateEdit

      AddCaptionControl(filter)
      ctrl = New DateEdit
      ctrl.Name = String.Format("DEdt{0}", filter.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = filter

      ctrl.EditValue = filter.InitialValue
      ' Date.MinValue is treated as the empty date.
      ctrl.Properties.NullDate = Date.MinValue
      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddDateTimeEdit(ByVal filter As ControlProperties)
      Dim ctrl As RsDateTimeEdit

      AddCaptionControl(filter)
      ctrl = New RsDateTimeEdit
      ctrl.Name = String.Format("Dte{0}", filter.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = filter

      ctrl.EditValue = filter.InitialValue
      ctrl.NullDate = Date.MinValue
      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddFolderControl(ByVal filter As ControlProperties)
      Dim ctrl As RsFolderControl

      AddCaptionControl(filter)
      ctrl = New RsFolderControl
      ctrl.Name = String.Format("Fldr{0}", filter.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = filter

      ctrl.EditValue = CStr(filter.InitialValue)
      ctrl.AllowSearch = False
      ' Marked right-anchored so LocateControls gives it a full row and stretches it.
      filter.AnchorRight = True
      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddLookUpEdit(ByVal filter As ControlProperties)
      Dim ctrl As LookUpEdit

      AddCaptionControl(filter)
      ctrl = New LookUpEdit
      ctrl.Name = String.Format("Cmb{0}", filter.PropertyName)
      ctrl.Tag = filter


      ' filter.Control is assigned before the data-source refresh, which receives the filter
      ' rather than the editor.
      ctrl.EditValue = filter.InitialValue
      ctrl.Width = 200
      filter.Control = ctrl
      Surface.RefreshControlDataSource(filter, Nothing)
      Surface.AddControlHandler(ctrl)
      ContainerControl.Controls.Add(ctrl)
    End Sub

    Private Sub AddMemoEdit(ByVal filter As ControlProperties)
      Dim ctrl As MemoEdit

      AddCaptionControl(filter)
      ctrl = New MemoEdit
      ctrl.Name = String.Format("MEdt{0}", filter.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = filter


      ctrl.EditValue = filter.InitialValue
      ctrl.Width = 300

      ' MaxLength 0 or 16 leaves the editor's default limit.
      Select Case filter.MaxLength
        Case 0, 16
        Case Else
          ctrl.Properties.MaxLength = filter.MaxLength
      End Select
      filter.AnchorRight = True
      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddSpinEdit(ByVal filter As ControlProperties)
      Dim ctrl As SpinEdit

      AddCaptionControl(filter)
      ctrl = New SpinEdit
      ctrl.Name = String.Format("SpinEdt{0}", filter.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = filter


      ctrl.EditValue = filter.InitialValue
      ctrl.Width = 100

      With ctrl
        ' Bounds apply when at least one limit is given. CDec(Nothing) yields 0, so a missing
        ' limit becomes 0. Integer MinValue switches to whole-number mode with step 1. Any
        ' conversion failure is swallowed, leaving whatever bounds were set before it.
        If Not (filter.MinValue Is Nothing And filter.MaxValue Is Nothing) Then
          Try
            If TypeOf filter.MinValue Is Integer Then
              .Properties.IsFloatValue = False
              .Properties.MinValue = CDec(filter.MinValue)
              .Properties.MaxValue = CDec(filter.MaxValue)
              .Properties.Increment = 1
            Else
              .Properties.MinValue = CDec(filter.MinValue)
              .Properties.MaxValue = CDec(filter.MaxValue)
            End If
          Catch
          End Try
        End If
      End With

      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddPictureEdit(ByVal filter As ControlProperties)
      Dim ctrl As PictureEdit

      AddCaptionControl(filter)
      ctrl = New PictureEdit
      ctrl.Name = String.Format("PicEdt{0}", filter.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = filter


      ctrl.EditValue = filter.InitialValue
      ctrl.Width = 100
      ' Fixed 100x108 thumbnail, stretched to fill, and laid out as a full-width row.
      ctrl.Height = 108
      ctrl.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
      filter.AnchorRight = True
      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddRichEditControl(ByVal filter As ControlProperties)
      Dim ctrl As DevExpress.XtraRichEdit.RichEditControl

      AddCaptionControl(filter)
      ctrl = New DevExpress.XtraRichEdit.RichEditControl
      ctrl.Name = String.Format("RchEdt{0}", filter.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = filter


      ' InitialValue is expected to be RTF text.
      ctrl.RtfText = CStr(filter.InitialValue)
      filter.AnchorRight = True
      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    ''' <summary>
    ''' Shared by both layout passes; each call hands out the next index.
    ''' </summary>
    Public Sub SetControlsTabIndex(ByVal ctrl As Control)
      ctrl.TabIndex = _TabIndex
      _TabIndex += 1
    End Sub

    Private Sub AddRsBtnLookUp(ByVal filter As ControlProperties)
      Dim ctrl As RsBtnLookUp

      AddCaptionControl(filter)
      ctrl = New RsBtnLookUp
      ctrl.Name = String.Format("rsBtnLk{0}", filter.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = filter
      ctrl.EditValue = filter.InitialValue
      ctrl.DataObject = filter.LookUpDataObject
      ctrl.CaptionVisible = False

      ' A non-empty find property name enables typed search on that member.
      If filter.LookUpDataObject.FindFilterArgumentPropertyName().Length > 0 Then
        ctrl.AllowFind = True
        ctrl.FindMember = filter.LookUpDataObject.FindFilterArgumentPropertyName()
        ctrl.UseDataObjectUniqueDescriptionAsDisplay = True
      Else
        ctrl.AllowFind = False
      End If

      If Surface.PropertyGroup = IRGDataObject.PropertyGroupIndex.Group0 Then
        'We'll give a control with no group parameter the ability to clear 
        'the selection. The other controls will have a group parameter and will not 
        'receive a cleared value.
        ctrl.AllowClear = True
        ctrl.AllowAll = False
      Else
        ctrl.AllowClear = False
        'All with group parameter will get the special "<All>" item.
        ctrl.AllowAll = True
      End If

      filter.AnchorRight = True
      ContainerControl.Controls.Add(ctrl)

      filter.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddTextEdit(ByVal cp As ControlProperties)
      Dim ctrl As DevExpress.XtraEditors.TextEdit

      AddCaptionControl(cp)
      ctrl = New DevExpress.XtraEditors.TextEdit
      ctrl.Name = String.Format("Tx{0}", cp.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = cp

      ctrl.EditValue = cp.InitialValue
      If cp.MaxLength > 0 Then
        Dim s As String
        Dim w As Integer

        ctrl.Properties.MaxLength = cp.MaxLength
        ' Width is sized to MaxLength capital X characters in the editor font plus 6 pixels,
        ' capped at 1000. For example, a 10-character limit measuring 70 pixels gives 76. A long
        ' limit can push WidthRequired past 500, giving the field its own row.
        s = New String("X"c, cp.MaxLength)
        Using g As System.Drawing.Graphics = ContainerControl.CreateGraphics
          w = CInt(g.MeasureString(s, ctrl.Font).Width + 6)
        End Using
        If w > 1000 Then
          w = 1000
        End If
        ctrl.Width = w
      End If
      If cp.UpperCase = True Then
        ' Input is forced to upper case as it is typed.
        ctrl.Properties.CharacterCasing = CharacterCasing.Upper
      End If
      ContainerControl.Controls.Add(ctrl)

      cp.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

    Private Sub AddPasswordEdit(ByVal cp As ControlProperties)
      Dim ctrl As RsPasswordEdit

      AddCaptionControl(cp)
      ctrl = New RsPasswordEdit
      ctrl.Name = String.Format("Pe{0}", cp.PropertyName)
      ctrl.Text = String.Empty
      ctrl.Tag = cp

      ctrl.EditValue = cp.InitialValue
      ' Same sizing rule as AddTextEdit: MaxLength X characters plus 6 pixels, at most 1000.
      If cp.MaxLength > 0 Then
        Dim s As String
        Dim w As Integer

        ctrl.MaxLength = cp.MaxLength
        s = New String("X"c, cp.MaxLength)
        Using g As System.Drawing.Graphics = ContainerControl.CreateGraphics
          w = CInt(g.MeasureString(s, ctrl.Font).Width + 6)
        End Using
        If w > 1000 Then
          w = 1000
        End If
        ctrl.Width = w
      End If
      ContainerControl.Controls.Add(ctrl)

      cp.Control = ctrl
      Surface.AddControlHandler(ctrl)
    End Sub

#End Region

  End Class

End Namespace
