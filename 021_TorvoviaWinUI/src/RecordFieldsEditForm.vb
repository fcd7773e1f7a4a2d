Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Edit form for a record shown as a plain list of its fields: a check box for a Boolean
''' property, a text box for any other. Save validates, stores the record and closes the form.
''' </summary>
Public Class RecordFieldsEditForm
    Inherits BaseForms.BaseEditForm

    Private ReadOnly mFields As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8), .AutoScroll = True}
    Private ReadOnly mEditors As New Dictionary(Of String, Control)

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal businessObject As BaseBusinessClass, ByVal title As String, ByVal fieldNames As String())
        mSysArgs = sysArgs
        DataObject = businessObject
        Text = title
        Size = New Size(520, 120 + 28 * fieldNames.Length)
        mFields.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 140))
        mFields.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        For Each fieldName As String In fieldNames
            Dim editor As Control
            If businessObject.GetType.GetProperty(fieldName).PropertyType Is GetType(Boolean) Then
                editor = New CheckBox With {.AutoSize = True}
            Else
                editor = New TextBox With {.Dock = DockStyle.Fill}
            End If
            mEditors.Add(fieldName, editor)
            mFields.Controls.Add(New Label With {.Text = fieldName, .AutoSize = True, .Anchor = AnchorStyles.Left})
            mFields.Controls.Add(editor)
            AddDataBoundControl(editor, fieldName)
        Next
        Controls.Add(mFields)
        mFields.BringToFront()
    End Sub

    Protected ReadOnly Property Record As BaseBusinessClass
        Get
            Return CType(DataObject, BaseBusinessClass)
        End Get
    End Property

    Public Overrides Function IsNew() As Boolean
        Return Record.IsNew
    End Function

    ''' <summary>
    ''' Opens record id (a new record when 0) and shows the form owned by owner.
    ''' </summary>
    Public Sub OpenForm(ByVal id As Integer, ByVal owner As Form)
        OpenRecord(id)
        Me.Owner = owner
        Show()
    End Sub

    ''' <summary>
    ''' Opens record id, or a new record with defaultValues applied when id is 0.
    ''' </summary>
    Public Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues
        OpenRecord(id)
        Show()
    End Sub

    Private Sub OpenRecord(ByVal id As Integer)
        If id = 0 Then
            Record.AddNew()
            ApplyDefaultValues(Record)
        ElseIf Record.OpenRecord(id).Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(Text & " record " & id & " could not be opened.")
        End If
        Me.Id = Record.ID
        SetUIData()
    End Sub

    Protected Sub SetUIData()
        For Each pair As KeyValuePair(Of String, Control) In mEditors
            Dim value As Object = CallByName(Record, pair.Key, CallType.Get)
            If TypeOf pair.Value Is CheckBox Then
                CType(pair.Value, CheckBox).Checked = CBool(value)
            Else
                pair.Value.Text = CStr(value)
            End If
        Next
    End Sub

    Private Sub GetUIData()
        For Each pair As KeyValuePair(Of String, Control) In mEditors
            If TypeOf pair.Value Is CheckBox Then
                CallByName(Record, pair.Key, CallType.Let, CType(pair.Value, CheckBox).Checked)
            Else
                CallByName(Record, pair.Key, CallType.Let, pair.Value.Text)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the record's validation errors beside its fields; True when there are any.
    ''' </summary>
    Public Function UIHasErrors() As Boolean
        GetUIData()
        ErrorsClear()
        Return AddErrorsToUI(Record.ValidateRecord()).Length > 0
    End Function

    Public Overrides Function SaveRecord() As Boolean
        If UIHasErrors() Then Return False
        Dim result As IMethodResult = Record.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, result)
            Return False
        End If
        Me.Id = Record.ID
        Return True
    End Function

    Private Sub RecordFieldsEditForm_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        If SaveRecord() Then Close()
    End Sub

End Class
