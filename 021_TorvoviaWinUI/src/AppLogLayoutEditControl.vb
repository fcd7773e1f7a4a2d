' Edits one AppLog record with DevExpress editors: each public property maps one editor control to
' a field of the record, and RadPropertyKey attributes tag it with a table, field and control
' name. Init loads the user lookup, SetUIData pushes the record held in DataObject into the
' editors, and GetUIData copies the editor values back into that same record. Every editor change
' sets IsDirty, and every editor's Validated event reruns UiHasErrors. The concurrency timestamp
' lives in a field rather than a control, so it passes from SetUIData to GetUIData unchanged.
Imports DevExpress.XtraEditors
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class AppLogLayoutEditControl

    ' The tracked business object property
    ' - for load of lookups and original state
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As Torvovia.Core.AppLog
        Get
            ' TryCast yields Nothing when DataObject is absent or not an AppLog, so GetUIData and
            ' SetUIData need an AppLog to be set first; their With blocks would fail on Nothing.
            Return TryCast(DataObject, Torvovia.Core.AppLog)
        End Get
        Set(value As Torvovia.Core.AppLog)
            DataObject = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Id As Integer
        Get
            ' A record with no RecordId reads as 0; for example, a new, unsaved record gives Id =
            ' 0.
            Return If(RecordId Is Nothing, 0, CInt(RecordId))
        End Get
        Set(value As Integer)
            RecordId = value
        End Set
    End Property

    ' Codeless data bound properties
    <RadPropertyKey("[Core].[AppLog]", "CreatedDateTime", "DtpCreatedDateTime")>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property CreatedDateTime As DateTime
        Get
            ' SetUIData fills this editor, but GetUIData does not copy it back, so edits to the
            ' date stay in the control.
            Return DtpCreatedDateTime.EditValue
        End Get
        Set(value As DateTime)
            DtpCreatedDateTime.EditValue = value
        End Set
    End Property

    <RadPropertyKey("[Core].[AppLog]", "IsFlagged", "ChkIsFlagged")>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property IsFlagged As Boolean
        Get
            Return ChkIsFlagged.Checked
        End Get
        Set(value As Boolean)
            ChkIsFlagged.Checked = value
        End Set
    End Property

    <RadPropertyKey("[Core].[AppLog]", "AppLogType", "TxtAppLogType")>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppLogType As String
        Get
            ' A value that cannot convert to String, such as DBNull, is caught and returned as an
            ' empty string instead of raising.
            Try
                Return TxtAppLogType.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Nothing and the empty string both become an empty string in the editor; for example,
            ' AppLogType = Nothing leaves TxtAppLogType holding "".
            If String.IsNullOrEmpty(value) Then
                TxtAppLogType.EditValue = ""
            Else
                TxtAppLogType.EditValue = value
            End If
        End Set
    End Property

    <RadPropertyKey("[Core].[AppLog]", "AppLogKey", "TxtAppLogKey")>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppLogKey As String
        Get
            ' Same guard as AppLogType: a value that cannot convert to String reads as an empty
            ' string.
            Try
                Return TxtAppLogKey.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            ' A Nothing key is stored as an empty string, so the editor never receives Nothing
            ' through this setter.
            If String.IsNullOrEmpty(value) Then
                TxtAppLogKey.EditValue = ""
            Else
                TxtAppLogKey.EditValue = value
            End If
        End Set
    End Property

    <RadPropertyKey("[Core].[AppLog]", "AppUserID", "CmbAppUserId")>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppUserId As Integer
        Get
            ' This getter has no Try block, unlike the string properties, so a value that cannot
            ' convert to Integer raises to the caller.
            Return CmbAppUserId.EditValue
        End Get
        Set(value As Integer)
            CmbAppUserId.EditValue = value
        End Set
    End Property

    <RadPropertyKey("[Core].[AppLog]", "ExecutionTimeSeconds", "TxtExecutionTimeSeconds")>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ExecutionTimeSeconds As Decimal
        Get
            Try
                Return TxtExecutionTimeSeconds.EditValue
            Catch
                ' Nothing converted to Decimal is 0, so a value that cannot convert reads as 0
                ' seconds.
                Return Nothing
            End Try
        End Get
        Set(value As Decimal)
            TxtExecutionTimeSeconds.EditValue = value
        End Set
    End Property

    <RadPropertyKey("[Core].[AppLog]", "AppLogMessage", "MEdtAppLogMessage")>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppLogMessage As String
        Get
            Try
                ' The multi-line message follows the same rule as the other text fields: a value
                ' that cannot convert reads as an empty string.
                Return MEdtAppLogMessage.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            If String.IsNullOrEmpty(value) Then
                MEdtAppLogMessage.EditValue = ""
            Else
                MEdtAppLogMessage.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attribute sits on the private field because no control shows the timestamp; the value
    ''' only passes through this class.
    ''' </summary>
    <RadPropertyKey("[Core].[AppLog]", "ConcurTimeStamp", "ConcurTimeStamp")>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Private _wConcurTimeStamp As Byte()

    Public Property ConcurTimeStamp As Byte()
        Get
            ' The same array reference that SetUIData stored is handed back to GetUIData, so the
            ' record's timestamp returns to it unchanged.
            Return _wConcurTimeStamp
        End Get
        Set(value As Byte())
            _wConcurTimeStamp = value
        End Set
    End Property

    Public Overrides Sub Init(datObject As IDataObject)

        MyBase.Init(datObject)

        ' Runs after base initialization so that CmbAppUserId has its list of users before any
        ' record values are assigned to it.
        LoadListControls()

    End Sub

    Public Overrides Sub Close()

        MyBase.Close()


    End Sub

    Public Sub LoadListControls()

        ' I combos
        UIHelper.ComboBoxBind(CmbAppUserId, New Torvovia.Core.AppUser(SysArgs), Torvovia.Interfaces.Constants.addItemIndex.First, Nothing)

    End Sub

    Public Overrides Sub GetUIData()

        ' Copies every editor except CreatedDateTime back into the record, and restores the
        ' timestamp held since SetUIData.
        With BusinessObject
            .IsFlagged = Me.IsFlagged
            .AppLogType = Me.AppLogType
            .AppLogKey = Me.AppLogKey
            .AppUserID = Me.AppUserId
            .ExecutionTimeSeconds = Me.ExecutionTimeSeconds
            .AppLogMessage = Me.AppLogMessage
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

    End Sub

    Public Overrides Sub SetUIData()

        Dim localObject As Torvovia.Core.AppLog
        localObject = BusinessObject
        ' Each assignment that changes an editor's value raises that editor's EditValueChanged
        ' handler below, which sets IsDirty to True.
        With localObject
            CreatedDateTime = .CreatedDateTime
            IsFlagged = .IsFlagged
            AppLogType = .AppLogType
            AppLogKey = .AppLogKey
            AppUserId = .AppUserID
            ExecutionTimeSeconds = .ExecutionTimeSeconds
            AppLogMessage = .AppLogMessage
            ' Keeps the record's timestamp so that GetUIData can return it to the record later.
            ConcurTimeStamp = .ConcurTimeStamp
        End With

    End Sub

    ''' <summary>
    ''' These lifecycle overrides do nothing extra for AppLog records.
    ''' </summary>
    Public Overrides Sub AfterAddNew()

    End Sub

    Public Overrides Sub AfterOpenRecord()

    End Sub

    Public Overrides Sub AfterSaveRecord()


    End Sub

    Private Sub DtpCreatedDateTime_EditValueChanged(sender As Object, e As EventArgs) Handles DtpCreatedDateTime.EditValueChanged
        ' Register change
        Try
            ' Any change to the date marks the form as having unsaved changes; a failure while
            ' setting the flag is shown to the user with the control that raised it.
            IsDirty = True
        Catch ex As Exception

            MessageBoxShowErr(ex, sender)

        End Try
    End Sub

    Private Sub DtpCreatedDateTime_Validated(sender As Object, e As EventArgs) Handles DtpCreatedDateTime.Validated
        ' Validate control
        UiHasErrors()
    End Sub

    Private Sub ChkIsFlagged_EditValueChanged(sender As Object, e As EventArgs) Handles ChkIsFlagged.EditValueChanged
        ' Register change
        Try
            IsDirty = True
        Catch ex As Exception

            MessageBoxShowErr(ex, sender)

        End Try
    End Sub

    Private Sub ChkIsFlagged_Validated(sender As Object, e As EventArgs) Handles ChkIsFlagged.Validated
        ' Validate control
        UiHasErrors()
    End Sub

    Private Sub TxtAppLogType_EditValueChanged(sender As Object, e As EventArgs) Handles TxtAppLogType.EditValueChanged
        ' Register change
        Try
            IsDirty = True
        Catch ex As Exception

            MessageBoxShowErr(ex, sender)

        End Try
    End Sub

    Private Sub TxtAppLogType_Validated(sender As Object, e As EventArgs) Handles TxtAppLogType.Validated
        ' Validate control
        UiHasErrors()
    End Sub

    Private Sub TxtAppLogKey_EditValueChanged(sender As Object, e As EventArgs) Handles TxtAppLogKey.EditValueChanged
        ' Register change
        Try
            IsDirty = True
        Catch ex As Exception

            MessageBoxShowErr(ex, sender)

        End Try
    End Sub

    Private Sub TxtAppLogKey_Validated(sender As Object, e As EventArgs) Handles TxtAppLogKey.Validated
        ' Validate control
        UiHasErrors()
    End Sub

    Private Sub CmbAppUserId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbAppUserId.EditValueChanged
        ' Register change
        Try
            ' Selecting a different user, or SetUIData assigning one, marks the record as changed.
            IsDirty = True
        Catch ex As Exception

            MessageBoxShowErr(ex, sender)

        End Try
    End Sub

    Private Sub CmbAppUserId_Validated(sender As Object, e As EventArgs) Handles CmbAppUserId.Validated
        ' Validate control
        UiHasErrors()
    End Sub

    Private Sub TxtExecutionTimeSeconds_EditValueChanged(sender As Object, e As EventArgs) Handles TxtExecutionTimeSeconds.EditValueChanged
        ' Register change
        Try
            ' Typing in the seconds editor marks the record as changed even before the value is
            ' validated.
            IsDirty = True
        Catch ex As Exception

            MessageBoxShowErr(ex, sender)

        End Try
    End Sub

    Private Sub TxtExecutionTimeSeconds_Validated(sender As Object, e As EventArgs) Handles TxtExecutionTimeSeconds.Validated
        ' Validate control
        UiHasErrors()
    End Sub

    Private Sub MEdtAppLogMessage_EditValueChanged(sender As Object, e As EventArgs) Handles MEdtAppLogMessage.EditValueChanged
        ' Register change
        Try
            ' Each edit of the message sets IsDirty again; repeated changes keep it True.
            IsDirty = True
        Catch ex As Exception

            MessageBoxShowErr(ex, sender)

        End Try
    End Sub

    Private Sub MEdtAppLogMessage_Validated(sender As Object, e As EventArgs) Handles MEdtAppLogMessage.Validated
        ' Validate control
        UiHasErrors()
    End Sub
End Class
