' Loads Excel worksheets into DataTables through the ACE OLE DB provider. It also reads and writes
' the Jet and ACE engine registry settings under HKEY_LOCAL_MACHINE that control how many rows are
' sampled when column types are guessed. Registry paths are format templates whose {0} slot is
' filled by Get64bitRegPath, so every lookup builds its path the same way. Writing TypeGuessRows
' opens a writable key and throws if the key is absent. Reading opens keys read-only and returns
' False or an empty string when the key is missing.
Imports System.Data
Imports System.Data.OleDb
Imports System.Linq
Imports System.Xml
Imports Microsoft.Win32
Namespace Helpers
Public Class ExcelHelper
    ''' <summary>
    ''' Chooses which engine's registry key the TypeGuessRows setters write. CreateExcelCnn uses ACE
    ''' regardless of this choice.
    ''' </summary>
    Public Enum ExcelProviderType
        Jet = 0
        Ace = 1
    End Enum
    ''' <summary>
    ''' {0} receives either the Wow6432Node segment or nothing, as returned by Get64bitRegPath.
    ''' </summary>
    Private Const REGKEY_SOFTWAREmicrosoftjet40EnginesExcel As String = "SOFTWARE\{0}microsoft\jet\4.0\Engines\Excel"
    Private Const REGKEY_SOFTWAREMicrosoftOffice120AccessConnectivityEngi As String = "SOFTWARE\{0}Microsoft\Office\12.0\Access Connectivity Engine\Engines\Excel"
    Private Const REGKEY_SOFTWAREmicrosoftjet40EnginesText As String = "SOFTWARE\{0}microsoft\jet\4.0\Engines\Text"
    Private Const STR_TypeGuessRows As String = "TypeGuessRows"
    Private Const STR_ImportMixedTypes As String = "ImportMixedTypes"
    Private Const STR_DisabledExtensions As String = "DisabledExtensions"
    Private Const STR_Wow6432node As String = "wow6432node\"
    Private Const STR_Format As String = "Format"
    ''' <summary>
    ''' {0} is the file path, placed inside double quotes, and {1} is YES or NO for HDR, which
    ''' decides whether the first sheet row supplies the column names.
    ''' </summary>
    Private Const XL_CNN_FORMAT As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=""{0}"";Persist Security Info=False;Extended Properties=""Excel 12.0 Xml;HDR={1}"""

    ''' <summary>
    ''' Opens Excel files, including large xlsx files, through the ACE OLE DB provider
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <param name="firstRowIsColumnHeader"></param>
    Public Shared Function CreateExcelCnn(fileName As String, firstRowIsColumnHeader As Boolean) As OleDbConnection

        Dim excelHas As String = If(firstRowIsColumnHeader, "YES", "NO")

        ' The connection is returned unopened; the caller owns it and must dispose it.
        Return New OleDbConnection(String.Format(XL_CNN_FORMAT, fileName, excelHas).Trim)

    End Function

    Public Shared Function GetTableFromExcel(excelFile As String, firstRowContainsFieldNames As Boolean) As DataTable
        Return GetTableFromExcel(excelFile, firstRowContainsFieldNames, String.Empty)
    End Function

    Public Shared Function GetTableFromExcel(excelFile As String, firstRowContainsFieldNames As Boolean, tableName As String) As DataTable

        Dim dt As New DataTable()
        Using jet As OleDbConnection = CreateExcelCnn(excelFile, firstRowContainsFieldNames)
            jet.Open()
            If String.IsNullOrEmpty(tableName) Then
                ' With no table name given, the first row of the provider's Tables schema is used.
                ' If the workbook reports no tables, Rows(0) throws.
                tableName = CStr(jet.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing).Rows(0)("TABLE_NAME"))
            End If
            ' Closing brackets are doubled so the name stays one bracketed identifier; for
            ' example, Sheet]1$ becomes [Sheet]]1$].
            Using da As New OleDbDataAdapter("select * from [" & tableName.Replace("]", "]]") & "]", jet)
                da.Fill(dt)
            End Using
        End Using
        Return dt

    End Function


    ''' <summary>
    ''' Sets the Registry key TypeGuessRows value for the Excel import to determine the number of rows to scan when guessing data types
    ''' </summary>
    ''' <param name="value">
    ''' 0..16  0 forces reading the complete data set of rows to guess the types. 
    ''' Higher values discorage oledb from reading the complete table depending on other settings
    ''' <see cref="https://msdn.microsoft.com/en-us/library/ee330733%28v=office.11%29.aspx "/>
    ''' </param>
    ''' <param name="excelType"></param>
    Public Shared Sub SetExcelTypeGuessRowsValue(value As Integer, excelType As ExcelProviderType)
        ' Values outside 0 to 16 are rejected before the registry is touched.
        If value < 0 Then Throw New ArgumentOutOfRangeException("value", "min value is 0 means read max of 16384")
        If value > 16 Then Throw New ArgumentOutOfRangeException("value", "max value is 16, set to 0 for all")
        Dim key As RegistryKey = Nothing
        ' An enum value not listed here leaves key as Nothing, which is then reported by the same
        ' exception as a missing registry key.
        Select Case excelType
            Case ExcelProviderType.Jet
                key = GetJetTypeGuessRowsRegKey(True)
                Exit Select
            Case ExcelProviderType.Ace
                key = GetAceTypeGuessRowsRegKey(True)
                Exit Select
        End Select
        If key Is Nothing Then Throw New ApplicationException("reg key for TypeGuessRows not found")
        ' An Integer argument is stored as a REG_DWORD value.
        key.SetValue(STR_TypeGuessRows, value)
        key.Close()
        key.Dispose()
        key = Nothing
    End Sub

    ''' <summary>
    ''' Writes Jet first, then ACE. If the Jet key is missing, the exception stops the call before
    ''' the ACE setting is written.
    ''' </summary>
    Public Shared Sub SetExcelTypeGuessAllRows(guessAll As Boolean)
        SetExcelTypeGuessAllRows(guessAll, ExcelProviderType.Jet)
        SetExcelTypeGuessAllRows(guessAll, ExcelProviderType.Ace)
    End Sub

    Public Shared Sub SetExcelTypeGuessAllRows(guessAll As Boolean, excelProvider As ExcelProviderType)
        If guessAll Then
            SetExcelTypeGuessRowsValue(0, excelProvider)
            Return
        End If

        ' When guessAll is False, the maximum sample of 16 rows is written.
        SetExcelTypeGuessRowsValue(16, excelProvider)
    End Sub

    Public Shared Function IsJetExcelTypeGuessRowsAllOn() As Boolean
        Dim key As RegistryKey = GetJetTypeGuessRowsRegKey(False)
        If key Is Nothing Then
            Return False
        End If
        ' A missing TypeGuessRows value defaults to 0, so the method reports True when the key
        ' exists without that value.
        Dim value As Integer = CInt(key.GetValue(STR_TypeGuessRows, 0))
        Dim importMixed As String = CStr(key.GetValue(STR_ImportMixedTypes, String.Empty))
        key.Close()

        Return value = 0
    End Function

    Private Shared Function GetJetTypeGuessRowsRegKey(writeable As Boolean) As RegistryKey
        Dim _64bit As String = ExcelHelper.Get64bitRegPath()
        Dim regPath As String = String.Format(REGKEY_SOFTWAREmicrosoftjet40EnginesExcel, _64bit)
        ' Returns Nothing when the key does not exist, and every caller checks for that.
        Return Registry.LocalMachine.OpenSubKey(regPath, writeable)
    End Function

    Public Shared Function IsAceExcelTypeGuessRowsAllOn() As Boolean
        Dim key As RegistryKey = GetAceTypeGuessRowsRegKey(False)
        If key Is Nothing Then
            Return False
        End If
        Dim value As Integer = CInt(key.GetValue(STR_TypeGuessRows, 0))
        Dim importMixed As String = CStr(key.GetValue(STR_ImportMixedTypes, String.Empty))
        key.Close()

        Return value = 0
    End Function

    Private Shared Function GetAceTypeGuessRowsRegKey(writeable As Boolean) As RegistryKey
        Dim _64bit As String = ExcelHelper.Get64bitRegPath()
        Dim regPath As String = String.Format(REGKEY_SOFTWAREMicrosoftOffice120AccessConnectivityEngi, _64bit)
        Return Registry.LocalMachine.OpenSubKey(regPath, writeable)
    End Function


    ''' <summary>
    ''' Reads the Text engine's Format value, returning an empty string when the key or the value is
    ''' absent.
    ''' </summary>
    Public Shared Function GetJetTextReadFormat() As String
        Dim _64bit As String = ExcelHelper.Get64bitRegPath()
        Dim regPath As String = String.Format(REGKEY_SOFTWAREmicrosoftjet40EnginesText, _64bit)
        Dim value As String = String.Empty

        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(regPath, False)
            If key Is Nothing Then
                Return String.Empty
            End If
            value = CStr(key.GetValue(STR_Format, String.Empty))
            key.Close()
        End Using
        Return value
    End Function

    Public Shared Function GetJetTextDisabledExtensions() As String
        Dim _64bit As String = ExcelHelper.Get64bitRegPath()
        Dim regPath As String = String.Format(REGKEY_SOFTWAREmicrosoftjet40EnginesText, _64bit)
        Dim value As String = String.Empty

        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(regPath, False)
            If key Is Nothing Then
                Return String.Empty
            End If
            value = CStr(key.GetValue(STR_DisabledExtensions, String.Empty))
            key.Close()
        End Using
        Return value
    End Function

    ''' <summary>
    ''' Adds the Wow6432Node segment whenever the operating system is 64-bit, regardless of whether
    ''' the current process is 32-bit or 64-bit.
    ''' </summary>
    Public Shared Function Get64bitRegPath() As String
        Return If(Environment.Is64BitOperatingSystem, STR_Wow6432node, String.Empty)
    End Function
End Class
End Namespace
