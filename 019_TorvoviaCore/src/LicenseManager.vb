' Decides the licensing state of the running program by comparing a license file with a
' fingerprint built from the business name, the product name and WMI hardware queries.
' LicenseValidate builds that fingerprint through HardwareIdsCompile, which joins the processor,
' network adapter and C: volume readings. If no file exists it writes a fresh demo file. Otherwise
' it reads the file line by line and checks it against the fingerprint and against the key
' LicenseCommon derives from it. LicenseModeToString turns the resulting LicenseMode into a
' message, and all members are Shared with no stored state.
Imports System.IO
Imports System.Management

Public Class LicenseManager


    Public Enum LicenseMode
        Undefined
        Demonstration
        Licensed
        LicenseMissing
        LicenseCorruptOrInvalid
        LicenseUnregistered
    End Enum


    ''' <summary>
    ''' Undefined and any value outside the listed members fall through to Case Else.
    ''' </summary>
    Public Shared Function LicenseModeToString(ByVal value As LicenseMode) As String
        Dim msg As String
        Select Case value
            Case LicenseMode.Demonstration
                msg = "Demo mode is active."
            Case LicenseMode.Licensed
                msg = "License is valid"
            Case LicenseMode.LicenseMissing
                msg = "Missing License file."
            Case LicenseMode.LicenseCorruptOrInvalid
                msg = "License file is corrupt or invalid."
            Case LicenseMode.LicenseUnregistered
                msg = "License file is unregistered. Please contact your software provider."
            Case Else
                msg = "Undefined License Mode."
        End Select
        Return msg
    End Function


    Public Shared Function LicenseValidate(ByVal LicenseFileName As String,
        ByVal BusinessName As String,
        ByVal ProductName As String,
        ByVal AllowDemoMode As Boolean) As LicenseMode

        Dim fn As String = LicenseFileName
        Dim SecurityKey As String = ""
        Dim hardwareIdsCombined As String = ""
        ' Compile Data
        hardwareIdsCombined = HardwareIdsCompile(BusinessName, ProductName)

        ' If the LicenseFile does not exist, create one in Demo mode
        If (File.Exists(fn) = False) Then
            ' The file is written even when demo mode is refused, and LicenseUnregistered is
            ' returned after it.
            LicenseCommon.LicenseFileCreate(fn, hardwareIdsCombined, "Demo")
            If (AllowDemoMode) Then Return LicenseMode.Demonstration
            Return LicenseMode.LicenseUnregistered
        End If

        ' Read the LicenseFile and validate that all of its conditions are met
        Dim sr As StreamReader = File.OpenText(fn)
        Dim strLine As String

        Dim intlinenumber As Integer = 0
        ' Line index 0 is read but never checked. Index 1 must decode to exactly the current
        ' fingerprint, and every path through index 2 returns. A file with fewer than three lines
        ' leaves the loop without a Return, so the function yields the enum default, Undefined.
        While sr.Peek >= 0 ' Until end of file

            strLine = sr.ReadLine()

            Select Case intlinenumber

                Case 1 ' verifying the Securitykey
                    ' Input hardware ids do not equal those from the license file.
                    If (LicenseCommon.DeCode(strLine) <> hardwareIdsCombined) Then Return LicenseMode.LicenseCorruptOrInvalid

                Case 2 ' Customer

                    SecurityKey = LicenseCommon.DeCode(strLine)
                    ' A "Demo" key never yields Licensed, even on the machine the file was made
                    ' for.
                    If (SecurityKey = "Demo") Then
                        If (AllowDemoMode) Then Return LicenseMode.Demonstration
                        Return LicenseMode.LicenseCorruptOrInvalid
                    End If

                    ' the license key in the LicenseFile does not match the key created from the hardware Ids.
                    If (SecurityKey <> LicenseCommon.LicenseKeyCreate(hardwareIdsCombined)) Then
                        If (AllowDemoMode) Then Return LicenseMode.Demonstration
                        Return LicenseMode.LicenseCorruptOrInvalid
                    End If

                    Return LicenseMode.Licensed

            End Select

            intlinenumber += 1

        End While

        sr.Close()
    End Function

#Region " Enquire / Compile System Information "

    ''' <summary>
    ''' Example: business "Shop" and product "Tool" give "bus:Shop;app:Tool;pro:&lt;name&gt;
    ''' &lt;id&gt;;mac:&lt;address&gt;;dsk:&lt;serial&gt;;". A query with no rows adds an empty
    ''' string, so its segment disappears and the fingerprint changes.
    ''' </summary>
    Private Shared Function HardwareIdsCompile(ByVal BusinessName As String, ByVal ProductName As String) As String
        Return _
            "bus:" & BusinessName & ";app:" & ProductName & ";" &
                    GetFirstProcessorID() & GetFirstMACAddress() & GetDiskVolumeSerialNumber()
    End Function

    Private Shared Function GetFirstProcessorID() As String

        Dim mos As New ManagementObjectSearcher("SELECT * FROM Win32_Processor")
        Dim hwInfo As ManagementObject
        Dim moc As ManagementObjectCollection
        Dim str As String = ""

        moc = mos.Get
        Dim mo As ManagementObject
        For Each mo In moc
            hwInfo = mo
            str &= "pro:" & Trim(CStr(hwInfo("Name"))) & " " & CStr(hwInfo("ProcessorID")) & ";"
            ' Only the first processor row is used, so a machine with several processors still
            ' contributes one entry.
            Exit For
        Next

        Return str

    End Function

    Private Shared Function GetDiskVolumeSerialNumber() As String
        Dim mos As New ManagementObjectSearcher("SELECT * FROM WIN32_logicalDisk WHERE DeviceID=""C:""")
        Dim hwInfo As ManagementObject
        Dim moc As ManagementObjectCollection
        Dim str As String = ""

        moc = mos.Get
        Dim mo As ManagementObject
        For Each mo In moc
            hwInfo = mo
            str &= "dsk:" & CStr(hwInfo("VolumeSerialNumber")) & ";"
        Next

        Return str
    End Function

    Private Shared Function GetFirstMACAddress() As String
        ' Selects the adapter configuration whose Index is 1, not whichever adapter enumerates
        ' first.
        Dim mos As New ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE Index = 1")
        Dim hwInfo As ManagementObject
        Dim moc As ManagementObjectCollection
        Dim str As String = ""

        moc = mos.Get
        Dim mo As ManagementObject
        For Each mo In moc
            hwInfo = mo
            str &= "mac:" & CStr(hwInfo("MacAddress")) & ";"
        Next

        Return str

    End Function


#End Region ' Enquire / Compile System Information

End Class
