' Exposes application settings as typed properties that read and write fixed section/key pairs
' through the base class's get and set helpers, with a default used when nothing is stored. Most
' settings live in the core section, while the dashboard version, password flag, translation type
' and services URL each use their own section. The default log mode is kept in a shared cache, so
' only the first read goes to the store and later reads return the cached value until a setter
' runs. The second constructor passes a transaction on to the base class with the system
' arguments.
Imports Torvovia.Interfaces

Namespace RegistryWrappers
Public Class AppRegistryWrapper
  Inherits BaseAppRegistryWrapper

  ''' <summary>
  ''' The public constants let other code address the same sections and keys. The private ones are
  ''' reachable only through the properties below.
  ''' </summary>
  Public Const SECTION_Dashboard As String = "Torvovia.Dashboard"
  Public Const KEY_Dashboard_Version As String = "Version"
  Public Const SECTION_TORVOVIA_CORE As String = "Torvovia.Core"
  Public Const SECTION_PASSWORD As String = "Password"
  Private Const KEY_DefaultAppLogMode As String = "DefaultAppLogMode"
  Private Const KEY_TranslationTypeID As String = "TranslationTypeID"
  Public Const KEY_CompanyLogo As String = "CompanyLogo"
  Public Const KEY_DefaultPaperKind As String = "DefaultPaperKind"
  Public Const KEY_AdditionalToolsForReportDesigner As String = "AdditionalToolsForReportDesigner"
  Private Const KEY_EnforceSecurityOnSavingEditForms As String = "EnforceSecurityOnSavingEditForms"
  Private Const KEY_PASSWORD_EncryptEnabled As String = "EncryptEnabled"
  Public Const KEY_EnableDirectXForms As String = "EnableDirectXForms"
  Public Const KEY_UseDatabaseReportIcons As String = "UseDatabaseReportIcons"

  ''' <summary>
  ''' Shared by every instance in the process, whatever sysArgs or transaction it was built with. -1
  ''' means not read yet. After the first read, the stored value is read again only through a
  ''' setter.
  ''' </summary>
  Private Shared mCache_DefaultAppLogMode As Integer = -1


  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  ''' <summary>
  ''' Same as the single-argument constructor, except that the transaction is also handed to the
  ''' base class.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  Public Property DashboardVersion As String
    Get
      ' Returns "0.0" when no version has been stored.
      Return GetValue(SECTION_Dashboard, KEY_Dashboard_Version, "0.0")
    End Get
    Set(value As String)
      SetValue(SECTION_Dashboard, KEY_Dashboard_Version, value)
    End Set
  End Property

  ''' <summary>
  ''' The getter never consults the store, so the entry written by the setter has no effect on what
  ''' is read back here. The Obsolete attribute produces a warning at each use site.
  ''' </summary>
  <Obsolete("Always on, never turn off")>
  Public Property UserPasswordEncryptionEnabled As Boolean
    Get
      Return True
    End Get
    Set(ByVal value As Boolean)
      ' The value passed in is ignored, and 1 is always stored.
      SetInteger(SECTION_PASSWORD, KEY_PASSWORD_EncryptEnabled, 1)
    End Set
  End Property

  ''' <summary>
  ''' Unlike the other properties, this one reads the store at most once per process while the cache
  ''' holds a value.
  ''' </summary>
  Public Property TorvoviaCore_DefaultAppLogMode As Torvovia.Core.Logging.Worker.LoggingModeIndex
    Get
      If mCache_DefaultAppLogMode = -1 Then
        ' A non-numeric stored value throws here and leaves the cache at -1.
        mCache_DefaultAppLogMode = CType(GetValue(SECTION_TORVOVIA_CORE, KEY_DefaultAppLogMode, "0"), Integer)
      End If
      ' The cast does not check the range, so a stored number with no matching enum member is
      ' returned unchanged as that number.
      Return CType(mCache_DefaultAppLogMode, Logging.Worker.LoggingModeIndex)
    End Get
    Set(ByVal value As Torvovia.Core.Logging.Worker.LoggingModeIndex)
      ' The enum is stored as its decimal integer text. For example, a member with value 2 is
      ' saved as "2". The cache is updated only after the write, so if SetValue throws, the cache
      ' keeps its previous value.
      SetValue(SECTION_TORVOVIA_CORE, KEY_DefaultAppLogMode, CType(value, Integer).ToString)
      mCache_DefaultAppLogMode = CType(value, Integer)
    End Set
  End Property

  Public Property CompanyLogo As System.Drawing.Image
    Get
      ' Returns Nothing when no logo is stored, so callers must allow for a missing image.
      Return GetImage(SECTION_TORVOVIA_CORE, KEY_CompanyLogo, Nothing)
    End Get
    Set(ByVal value As System.Drawing.Image)
      SetImage(SECTION_TORVOVIA_CORE, KEY_CompanyLogo, value)
    End Set
  End Property

  Public Property TranslationTypeId As Integer
    Get
      ' Stored under "Settings", not SECTION_TORVOVIA_CORE.
      Return GetInteger("Settings", KEY_TranslationTypeID, "0")
    End Get
    Set(ByVal value As Integer)
      ' Writes to the same "Settings" section that the getter reads, so the two stay paired.
      SetInteger("Settings", KEY_TranslationTypeID, value)
    End Set
  End Property

  Public Property DefaultPaperKind As System.Drawing.Printing.PaperKind
    Get
      ' Defaults to A4. The paper kind is stored as the enum's integer value.
      Return CType(GetInteger(SECTION_TORVOVIA_CORE, KEY_DefaultPaperKind, System.Drawing.Printing.PaperKind.A4), System.Drawing.Printing.PaperKind)
    End Get
    Set(ByVal value As System.Drawing.Printing.PaperKind)
      ' The enum is passed as its integer value, which matches the cast back in the getter.
      SetInteger(SECTION_TORVOVIA_CORE, KEY_DefaultPaperKind, value)
    End Set
  End Property

  ''' <summary>
  ''' This and the three flags below all default to False when their key has not been stored.
  ''' </summary>
  Public Property AdditionalToolsForReportDesigner As Boolean
    Get
      Return GetBoolean(SECTION_TORVOVIA_CORE, KEY_AdditionalToolsForReportDesigner, False)
    End Get
    Set(ByVal value As Boolean)
      SetBoolean(SECTION_TORVOVIA_CORE, KEY_AdditionalToolsForReportDesigner, value)
    End Set
  End Property

  Public Property EnforceSecurityOnSavingEditForms As Boolean
    Get
      Return GetBoolean(SECTION_TORVOVIA_CORE, KEY_EnforceSecurityOnSavingEditForms, False)
    End Get
    Set(ByVal value As Boolean)
      SetBoolean(SECTION_TORVOVIA_CORE, KEY_EnforceSecurityOnSavingEditForms, value)
    End Set
  End Property

  Public Property EnableDirectXForms As Boolean
    Get
      Return GetBoolean(SECTION_TORVOVIA_CORE, KEY_EnableDirectXForms, False)
    End Get
    Set(ByVal value As Boolean)
      SetBoolean(SECTION_TORVOVIA_CORE, KEY_EnableDirectXForms, value)
    End Set
  End Property

  Public Property UseDatabaseReportIcons As Boolean
    Get
      Return GetBoolean(SECTION_TORVOVIA_CORE, KEY_UseDatabaseReportIcons, False)
    End Get
    Set(ByVal value As Boolean)
      SetBoolean(SECTION_TORVOVIA_CORE, KEY_UseDatabaseReportIcons, value)
    End Set
  End Property

  Public Property ServicesUrl As String
    Get
      ' Returns an empty string when no URL is stored.
      Return GetValue("TorvoviaServices", "TorvoviaServicesUrl", String.Empty)
    End Get
    Set(value As String)
      ' The section and key are literals rather than constants, so any other code touching this
      ' entry must repeat them exactly.
      SetValue("TorvoviaServices", "TorvoviaServicesUrl", value)
    End Set
  End Property

End Class
End Namespace
