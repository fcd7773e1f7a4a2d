' Reads and writes per-computer settings through the application's ComputerRegistry, addressing
' each value by computer name, section and key. The constructors chain down to one that requires
' an application and falls back to the local machine name when no computer name is given.
' CurrentComputerName can be changed later to target another machine's settings.
Imports Torvovia.Interfaces

Namespace RegistryWrappers
Public Class BaseComputerRegistryWrapper

  Private Const KEY_PrinterSetup_ReportPrinterName As String = "ReportPrinterName"
  Private Const SECTION_PrinterSetup As String = "PrinterSetup"

  Protected mRadApp As ISeltaRenApplication
  Protected mCurrentComputerName As String

  Public Sub New()
    Me.New(BaseBusinessClass.SysArgsCommon.CoreApp)
  End Sub

  Public Sub New(radApp As ISeltaRenApplication)
    Me.New(radApp, My.Computer.Name)
  End Sub

  Public Sub New(radApp As ISeltaRenApplication, currentComputerName As String)
    If radApp Is Nothing Then
      Throw New ArgumentNullException("radApp")
    End If
    mRadApp = radApp
    mCurrentComputerName = currentComputerName
    ' Both Nothing and empty fall back to the local machine name, but the CurrentComputerName
    ' setter has no such fallback.
    If String.IsNullOrEmpty(mCurrentComputerName) Then
      mCurrentComputerName = My.Computer.Name
    End If
  End Sub

  Public Function GetValue(ByVal sectionName As String, ByVal key As String, ByVal ifNull As String) As String
    Return mRadApp.ComputerRegistry.GetValue(CurrentComputerName, sectionName, key, ifNull)
  End Function

  Public Sub SetValue(ByVal sectionName As String, ByVal key As String, ByVal value As String)
    mRadApp.ComputerRegistry.SetValue(CurrentComputerName, sectionName, key, value)
  End Sub

  Public Property CurrentComputerName As String
    Get
      Return mCurrentComputerName
    End Get
    Set(value As String)
      mCurrentComputerName = value
    End Set
  End Property

  Public Property ReportPrinterNameBase As String
    Get
      ' Returns empty text when no printer name is stored.
      Return GetValue(SECTION_PrinterSetup, KEY_PrinterSetup_ReportPrinterName, "")
    End Get
    Set(value As String)
      SetValue(SECTION_PrinterSetup, KEY_PrinterSetup_ReportPrinterName, value)
    End Set
  End Property


End Class
End Namespace
