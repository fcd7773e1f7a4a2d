' Helpers for checking Windows elevation and launching elevated programs. RequiresUACPrompt
' combines the OS version check with the admin query. IsUACRestrictedPathForCurrentElevation tests
' a folder by actually writing and deleting a file. SetButtonShield toggles a button's shield icon
' through a native message, and RunElevatedProcess starts a program with the runas verb. The
' private constructor leaves only the shared members usable.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms
Imports System.Security.Principal
Imports Microsoft.Win32
Imports System.Diagnostics

Public Class UACHelper

    Private Sub New() : End Sub

    ''' <summary>
    ''' A prompt is reported only on NT major version 6 or later when the user isn't an admin; older
    ''' systems always return False.
    ''' </summary>
    Public Shared Function RequiresUACPrompt() As Boolean

        If Not IsAtLeastVista() Then

            Return False

        ElseIf UACHelper.IsUserAnAdmin Then

            Return False

        End If

        Return True

    End Function

    Public Shared Function IsUACRestrictedPathForCurrentElevation(ByVal path As String) As Boolean

        ' The name carries the current time to the second, so two probes of one folder within the
        ' same second use the same file name.
        Dim filename As String = IO.Path.Combine(path, "uac_test_file_" & DateAndTime.Now.ToString("yyyy-MM-dd_HHmmss") & ".txt")

        Try

            System.IO.File.WriteAllText(filename, "UAC Test")
            System.IO.File.Delete(filename)

        Catch ex As UnauthorizedAccessException

            Return True

        Catch ex As Exception

            ' Any other failure, such as a missing folder, is also reported as restricted.
            Return True

        End Try

        Return False

    End Function

    Public Shared Function IsAtLeastVista() As Boolean

        Return (Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major >= 6)

    End Function

    'Sends a message to the button overriding the UAC shield
    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Unicode)> _
    Public Shared Function SendMessage(ByVal hWnd As HandleRef, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr : End Function
    Public Shared Sub SetButtonShield(ByVal btn As Button, ByVal showShield As Boolean)

        'Update the button to show or hide the shield
        Const BCM_SETSHIELD As UInteger = &H160CUI

        ' Reading btn.Handle creates the window handle if needed; lParam 1 shows the shield and
        ' zero hides it.
        SendMessage(New HandleRef(btn, btn.Handle), BCM_SETSHIELD, IntPtr.Zero, If(showShield, New IntPtr(1), IntPtr.Zero))

    End Sub

    <DllImport("shell32.dll", EntryPoint:="#680", CharSet:=CharSet.Unicode)> _
    Public Shared Function IsUserAnAdmin() As Boolean : End Function
    Public Shared Function RunElevatedProcess(ByVal processExe As String, ByVal arguments As String) As Int32
        Return RunElevatedProcess(processExe, arguments, Nothing)
    End Function
    Public Shared Function RunElevatedProcess(ByVal processExe As String, ByVal arguments As String, ByVal uiHandle As IntPtr) As Int32

        Dim startInfo As New System.Diagnostics.ProcessStartInfo

        With startInfo

            .ErrorDialog = True
            .ErrorDialogParentHandle = uiHandle
            .FileName = processExe
            ' The runas verb asks Windows to start the program elevated, which brings up the UAC
            ' prompt when one is needed.
            .Verb = "runas"
            .Arguments = arguments

        End With

        ' The started process isn't waited on, so the returned 0 says nothing about its outcome.
        System.Diagnostics.Process.Start(startInfo)

        Return 0

    End Function

End Class
