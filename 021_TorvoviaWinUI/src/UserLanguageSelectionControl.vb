Imports DevExpress.XtraBars
Imports Torvovia.Core
Imports Torvovia.Core.Translation
Imports Torvovia.Interfaces

''' <summary>
''' Designed to allow the user to select a language from an existing language list. The list of languages
''' is populated by the system. This is to allow the translation to be changed while the application is running.
''' Typical Usage:
'''  On 'MainForm':
'''    Call _usrLanguageSelectionControl.LoadLanguageSelectionAsync(sysArgs) in MainForm.Shown event
'''    Dim isTranslating as boolean = mApplication.SysArgs.IsTranslating()
'''    Call mApplication.SysArgs.SetIsTranslating(True)
'''       ' Update the form by calling it's Show() function again, but first set the language of the form:
'''    Call SetTranslationLanguage(mApplication.Translator, mApplication.SysArgs)
'''    Call mApplication.SysArgs.SetIsTranslating(isTranslating)
'''    Reset 
'''
'''
''' </summary>
''' <remarks></remarks>
<System.ComponentModel.ToolboxItem(False)> _
Public Class UserLanguageSelectionControl
    Inherits DevExpress.XtraEditors.XtraUserControl


    ''' <summary>
    ''' Raised only when the translator's previous id was 0, e.g. 0 to 5 raises it, but 5 to 7 or 5
    ''' to 0 does not.
    ''' </summary>
    Public Event TranslationRefreshRequired(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Raised after every list click that does not throw, even when the chosen id equals the
    ''' current one.
    ''' </summary>
    Public Event TranslationChanged(sender As Object, oldTranslationId As Integer, newTranslationId As Integer)
    ''' <summary>
    ''' Set by LoadLanguageSelectionAsync and cleared by Close; every other member reads it, so
    ''' calling them before a load or after Close fails.
    ''' </summary>
    Dim mApp As ISeltaRenApplication

    ''' <summary>
    ''' Close anything that needs to be closed.
    ''' Provided to be called when Mdi Form is closing
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Close()
        ' Only drops the reference; a running load is not cancelled.
        mApp = Nothing
    End Sub
    ''' <summary>
    ''' Writes the translation id to the current users registry key
    ''' Is called after a chnage is made
    ''' OR by the initial load of the dropdown control
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub WriteTranslationIdToUserRegIfUserHasChangedIt()
        ' Only a list click sets this flag, and nothing here clears it.
        If UserTranslationHasBeenChanged Then
            ' Only write the translation setting to user registry if the user has selected a translation from the dropdown:
            WriteTranslationIdToUserReg()
        End If
    End Sub

    ''' <summary>
    ''' Writes unconditionally, including an id of 0 for Default.
    ''' </summary>
    Public Sub WriteTranslationIdToUserReg()
        ' Call the translation function:
        Call TranslationUtil.SetCurrentUserTranslation(mApp.SysArgs, UserTranslatoinId, True)
    End Sub

    Public Sub LoadLanguageSelectionAsync(ByVal app As ISeltaRenApplication)
        ' Assigned before the busy check, so a repeat call while loading replaces the application
        ' but starts no second load.
        mApp = app
        ' RunWorkerAsync throws InvalidOperationException while the worker is busy, so a repeat
        ' call is dropped instead.
        If LoadLanguageSelectionWorker.IsBusy Then
            Exit Sub
        End If
        LoadLanguageSelectionWorker.RunWorkerAsync()

    End Sub

    Private Sub LoadLanguageSelectionWorker_DoWork(sender As Object, e As ComponentModel.DoWorkEventArgs) Handles LoadLanguageSelectionWorker.DoWork
        ' Runs off the UI thread and must not touch controls. The table must carry the id in
        ' column 0 and the caption in column 1.
        e.Result = (New Core.TranslationType(mApp.SysArgs).FetchListForComboControl())
    End Sub

    Private Sub LoadLanguageSelectionWorker_RunWorkerCompleted(sender As Object, e As ComponentModel.RunWorkerCompletedEventArgs) Handles LoadLanguageSelectionWorker.RunWorkerCompleted
        ' Marshals back to the UI thread if the worker was started from a thread with no
        ' synchronization context.
        If Me.InvokeRequired Then
            Dim d As New Action(Sub() LoadLanguageSelectionWorker_RunWorkerCompleted(sender, e))
            Me.Invoke(d)
        Else
            ' Hidden first, so an error, a non-table result or an empty table all leave the button
            ' hidden.
            btnTranslation.Visible = False
            If e.Error IsNot Nothing Then
                ' Load errors are only traced, never shown to the user.
                Trace.WriteLine("Error loading translations: " + e.Error.Message)
            ElseIf e.Result IsNot Nothing AndAlso TypeOf (e.Result) Is DataTable Then
                Try
                    TranslationSelectTable = CType(e.Result, DataTable)
                    ' An empty table exits before Clear, so the previous captions stay in the
                    ' list.
                    If (TranslationSelectTable Is Nothing) OrElse TranslationSelectTable.Rows.Count = 0 Then Exit Sub
                    ' Append a default translation with a value of 0 for if the user wants to see the default:
                    bliTranslations.Strings.Clear()
                    ' Default takes index 0, shifting every table row one place down the list.
                    Call bliTranslations.Strings.Add(DefaultTranslationName)
                    For Each row As DataRow In TranslationSelectTable.Rows
                        ' CStr throws on a DBNull caption, which the Catch below reports.
                        bliTranslations.Strings.Add(CStr(row(1)))
                    Next
                    btnTranslation.Visible = True
                Catch ex As Exception
                    Call mApp.SysArgs.ShowErr(Me, ex)
                End Try
            End If
        End If

    End Sub
    ''' <summary>
    ''' Property sets the value used in the first item of the dropdown list.
    ''' Value is set to 'Default' by the DefaultValue Attribute.
    ''' Otherwise it is populated with the string value from the database
    ''' TranslationItme where TargetString Is Null
    ''' </summary>
    <System.ComponentModel.DefaultValue("Default")> _
    Public Property DefaultTranslationName As String = "Default"
    ''' <summary>
    ''' List of available translations as selected from the DB
    ''' Maps to the Dropdown list by program
    ''' Used to write the value to the db if the user changes it
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property TranslationSelectTable As DataTable
    Private Sub bliTranslations_ListItemClick(sender As Object, e As ListItemClickEventArgs) Handles bliTranslations.ListItemClick
        ' Nothing is selectable until a load has stored a table.
        If TranslationSelectTable Is Nothing Then Exit Sub
        ' Captured before the change so TranslationChanged can report both ids.
        Dim oldTranslationId = UserTranslatoinId
        Try
            ' List index 3 reads table row 2, column 0; an index past the last row yields Nothing
            ' and throws, which the Catch reports.
            If e.Index = 0 Then
                'If the item selected is 'Default', merely set UserTranslationId to 0
                UserTranslatoinId = 0
            Else
                ' The value in the 0'th column of the row selected is the translation id:
                UserTranslatoinId = CInt(TranslationSelectTable.AsEnumerable().ElementAtOrDefault(e.Index - 1)(0))
            End If
            ' Confirm that the current user has changed the listitem:
            UserTranslationHasBeenChanged = True
            ' Call the generic refresh required routine which will check the id against the 
            ' global translation and perform the refresh
            Call OnTranslationRefreshRequired()
            RaiseEvent TranslationChanged(Me, oldTranslationId, UserTranslatoinId)
        Catch ex As Exception
            Call mApp.SysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' TranslationId of the item the user has selected from the dropdown menu
    ''' </summary>
    ''' <remarks>0 indicates the <see cref="Core.GlobalSysArgs.Translator"/> will use the 'null'
    ''' TargetString translation or just revert to the 'Default' language</remarks>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property UserTranslatoinId As Integer = 0
    ''' <summary>
    ''' True if the user has chosen an item from the dropdown control
    ''' Reset to FALSE when this object is initiated
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property UserTranslationHasBeenChanged As Boolean = False
    Private Sub OnTranslationRefreshRequired()

        Dim translationWasTurnedOn = mApp.Translator.TranslationId = 0

        ' Equal ids leave the translator and TranslationUtil untouched and raise no refresh.
        If mApp.Translator.TranslationId = UserTranslatoinId Then Exit Sub   'The Translation has not changed

        mApp.Translator.TranslationId = UserTranslatoinId
        ' Saving the choice for the user is separate, done by WriteTranslationIdToUserReg.
        Call TranslationUtil.SetCurrentTranslation(mApp.SysArgs, UserTranslatoinId)

        If translationWasTurnedOn Then
            RaiseEvent TranslationRefreshRequired(Me, New EventArgs())
        End If
    End Sub
    Private Sub btnTranslation_Click(sender As Object, e As EventArgs) Handles btnTranslation.Click
        ' Opens the list on a click of the main button as well.
        btnTranslation.ShowDropDown()
    End Sub
End Class
