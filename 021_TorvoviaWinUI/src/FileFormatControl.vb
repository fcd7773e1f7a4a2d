' Lets the user pick a delivery format and edit a file name, with a list of replacement tokens
' that can be inserted into the name by double-clicking. Init fills the format combo, defaults it
' to Standard, then binds the token list from TokenListSQL. FileType builds a DeliveryFormat
' object on first access and reloads it whenever the combo's id differs from the loaded record's
' id. Edits to the name or the format call DirtyChanged.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Interfaces

<ToolboxItem(True)> _
Public Class FileFormatControl
    Inherits BaseUserControl

    Private mDeliveryFormat As DeliveryFormat

    Private _TokenListSQL As String = String.Empty
    Private _ShowTokenList As Boolean = True

#Region " Public interface Methods \ Properties \ Events \ Fields "
    ''' <summary>
    ''' The base Init is called before the list loads because both of them read mSysArgs.
    ''' </summary>
    Public Overloads Overrides Sub Init(ByVal sysArgs As ISystemArguments)
        MyBase.Init(sysArgs)
        LoadListControls()
        TokenListRefresh()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property FileTypeId() As DeliveryFormatIndex
        Get
            Return CmbDeliveryFormatId.EditValue
        End Get
        Set(ByVal value As Torvovia.Interfaces.Constants.DeliveryFormatIndex)
            CmbDeliveryFormatId.EditValue = value
        End Set
    End Property

    Public ReadOnly Property FileType() As DeliveryFormat
        Get
            ' On first access a new record is created, and the id comparison below then decides
            ' whether a saved record must be opened instead.
            If mDeliveryFormat Is Nothing Then
                mDeliveryFormat = New DeliveryFormat(mSysArgs)
                mDeliveryFormat.AddNew()
            End If
            With mDeliveryFormat
                ' Reloads when the combo selection no longer matches the loaded record. For
                ' example, if record 3 is loaded and the combo shows 5, record 5 is opened. An id
                ' of 0 starts a new, unsaved format.
                If CInt(.ID) <> FileTypeId Then
                    If FileTypeId = 0 Then
                        .AddNew()
                    Else
                        Dim MR As IMethodResult = .OpenRecord(FileTypeId)
                        If MR.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cached object on failure means the next access starts
                            ' from a fresh record rather than a half-opened one.
                            mDeliveryFormat = Nothing
                            Throw New ApplicationException("Unable to open DeliveryFormat record. " & MR.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mDeliveryFormat
        End Get
    End Property

    Public Property FileName() As String
        Get
            Return TxtFilename.Text
        End Get
        Set(ByVal value As String)
            TxtFilename.Text = value
        End Set
    End Property

    ''' <summary>
    ''' SQL used to populate the list of available replacment tokens
    ''' </summary>
    Public Property TokenListSQL() As String
        Get
            Return _TokenListSQL
        End Get
        Set(ByVal value As String)
            ' Rebinds only on an actual change, so assigning the same SQL again runs no query.
            If _TokenListSQL <> value Then
                _TokenListSQL = value
                TokenListRefresh()
            End If
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property ShowTokenList() As Boolean
        Get
            Return _ShowTokenList
        End Get
        Set(ByVal value As Boolean)
            _ShowTokenList = value
            PanelControlTokenList.Visible = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property TokenListControl() As DevExpress.XtraEditors.ListBoxControl
        Get
            Return ListBoxControlFileNameReplacementTokens
        End Get
    End Property

    Public Sub SetTokenListDataSource(ByVal datTable As DataTable)
        UIHelper.ListBoxControlBindDataTable(ListBoxControlFileNameReplacementTokens, datTable, String.Empty)
    End Sub

#End Region

    Private Sub LoadListControls()
        ControlLoadsModule.CmbDeliveryFormatIdLoad(mSysArgs, CmbDeliveryFormatId, 1, mSysArgs.GetServerDate)
        ' This may raise EditValueChanged on the combo and so call DirtyChanged.
        FileTypeId = Constants.DeliveryFormatIndex.Standard
    End Sub

    Private Sub TokenListRefresh()
        ' Does nothing during initialization, before system arguments exist, or while no SQL is
        ' set. Init calls it again, so SQL assigned before Init still takes effect.
        If IsInitializing OrElse mSysArgs Is Nothing OrElse String.IsNullOrEmpty(TokenListSQL) Then Exit Sub
        UIHelper.ListBoxControlBindData(ListBoxControlFileNameReplacementTokens, mSysArgs, Me.TokenListSQL, String.Empty)
    End Sub

    Private Sub TxtFilename_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFilename.EditValueChanged
        DirtyChanged()
    End Sub

    Private Sub CmbDeliveryFormatId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbDeliveryFormatId.EditValueChanged
        DirtyChanged()
    End Sub

    Private Sub ListBoxControlFileNameReplacementTokens_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxControlFileNameReplacementTokens.DoubleClick

        Try
            With ListBoxControlFileNameReplacementTokens
                If .SelectedIndex > -1 Then
                    Dim Tok As String = .SelectedValue
                    ' A token value such as "Date" becomes "_<Date>". An empty value inserts
                    ' nothing.
                    If Tok.Length > 0 Then Tok = "_<" & Tok & ">"
                    If TxtFilename.Text.Length = 0 Then
                        TxtFilename.Text = Tok
                        TxtFilename.SelectionStart = Tok.Length
                    Else
                        ' The token goes in at the caret. With text "Report" and the caret at 6,
                        ' inserting "_<Date>" gives "Report_<Date>" and moves the caret to 13.
                        Dim Offset As Integer = TxtFilename.SelectionStart
                        TxtFilename.Text = TxtFilename.Text.Insert(Offset, Tok)
                        TxtFilename.SelectionStart = Offset + Tok.Length
                    End If
                End If
            End With

        Catch ex As Exception
            ' Errors are shown through the system arguments instead of escaping the event handler.
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
End Class
