' Shows errors to the user through ShowErr overloads that take an exception, a message, a display
' style, a log flag or an IMethodResult. System.ComponentModel is imported for the Description
' attributes on the display styles.
Imports System.ComponentModel

Public Interface IRenreLorError


    ''' <summary>
    ''' Only three distinct values exist: Default 0, Validation 1 and Information 2. Every later
    ''' name is an alias, so a stored value cannot tell Warning from ErrorOnly, and only the three
    ''' base members carry a Description.
    ''' </summary>
    Enum ErrorDisplayStyle
        <Description("Default")>
        [Default] = 0
        <Description("Data Validation")>
        Validation
        <Description("Information")>
        Information
        Error_Dialog = [Default]
        ErrorAndLog = [Default]
        ErrorWithDetails = [Default]
        FormError = [Default]
        ModalOkError = [Default]
        ShowOnScreen = [Default]
        Displayed = Validation
        ElectronicNotificationOfValidationErrors = Validation
        ErrorOnly = Validation
        PopupToUser = Validation
        Warning = Validation
        Warning_Dialog = Validation
        Information_dialog = Information
        JustText = Information
        SayNothing = Information
    End Enum

    ''' <summary>
    ''' Log error with message of “Unhandled error - standard wording here + "See log entry 12345 for details""
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="ex"></param>
    ''' <remarks></remarks>
    Sub ShowErr(ByVal sender As Object, ByVal ex As System.Exception)
    Sub ShowErr(ByVal sender As Object, ByVal Message As String)
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal errStyle As ErrorDisplayStyle)
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception)
    ''' <summary>
    ''' SendToLog appears only on this overload and the next one.
    ''' </summary>
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception, ByVal SendToLog As Boolean)
    Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As System.Exception, ByVal SendToLog As Boolean, ByVal errStyle As ErrorDisplayStyle)
    Sub ShowErr(ByVal sender As Object, ByVal result As IMethodResult)

End Interface
