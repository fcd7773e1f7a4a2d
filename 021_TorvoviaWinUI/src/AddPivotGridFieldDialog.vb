''' <summary>
''' Dialog that gathers a name, an unbound data type and a target pivot area for a new pivot field.
''' Each button sets DialogResult, which closes the form when it is shown modally, so callers read
''' the properties after an OK result. The properties read and write the controls directly and keep
''' no state of their own.
''' </summary>
Public Class AddPivotGridFieldDialog

  Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
  End Sub

  Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
  End Sub

  Public Property FieldName() As String
    Get
      Return Me.TxtName.Text
    End Get
    Set(ByVal value As String)
      Me.TxtName.Text = value
    End Set
  End Property

  Public Property UnboundType() As DevExpress.Data.UnboundColumnType
    Get
      ' Radio index 0 maps to enum value 1, so the items must follow the enum order starting after
      ' its zero member; the setter subtracts the same offset.
      Return CType(Me.RgDataType.SelectedIndex + 1, DevExpress.Data.UnboundColumnType)
    End Get
    Set(ByVal value As DevExpress.Data.UnboundColumnType)
      Me.RgDataType.SelectedIndex = CInt(value) - 1
    End Set
  End Property ' UnboundType As DevExpress.Data.UnboundColumnType

  Public Property AddToArea() As DevExpress.XtraPivotGrid.PivotArea
    Get
      ' The index is used as the enum value with no offset, so the radio items must list the areas
      ' in PivotArea order.
      Return CType(Me.RgArea.SelectedIndex, DevExpress.XtraPivotGrid.PivotArea)
    End Get
    Set(ByVal value As DevExpress.XtraPivotGrid.PivotArea)
      Me.RgArea.SelectedIndex = value
    End Set
  End Property ' AddToArea As DevExpress.XtraPivotGrid.PivotArea
End Class
