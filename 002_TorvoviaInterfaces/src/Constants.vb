''' <summary>
''' Values and enumerations shared by the Torvovia parts and the applications built on them.
''' Enumeration values marked as stored are written to or compared with database columns, so
''' they must not change.
''' </summary>
Public Class Constants

#Region "Dates and keys"

  ''' <summary>
  ''' The DeletedDate of a record that is not deleted (stored as '2099-12-31').
  ''' </summary>
  Public Const EmptyDateValue As Date = #12/31/2099#

  ''' <summary>
  ''' A filter value meaning "the server's date": the WHERE builder writes GETDATE() in its place.
  ''' </summary>
  Public Const ServerGetDateValue As Date = #1/1/1801#

  Public Shared ReadOnly EmptyGuidValue As Guid = Guid.Empty

  ''' <summary>
  ''' An unset filter value.
  ''' </summary>
  Public Const EmptyValue As Integer = -1

  ''' <summary>
  ''' Returned by find-by functions when no record matches.
  ''' </summary>
  Public Const InvalidValueForID As Integer = -1

#End Region

#Region "Operators and text"

  Public Const EqualsOperator As String = "="
  Public Const EQUALS_OPERATOR As String = EqualsOperator
  Public Const EqualCondition As String = EqualsOperator
  Public Const EqualsArithmaticOperatorSymbol As String = EqualsOperator
  Public Const NotEqualsOperator As String = "<>"
  Public Const CommaSpace As String = ", "
  Public Const Symbol_Copyright As String = "©"
  Public Const OperationNameSaveAndClose As String = "SaveAndClose"

  Public Class ArithmaticOperator
    Public Const EqualTo As String = "="
    Public Const NotEqualTo As String = "<>"
    Public Const GreaterThanOrEqualTo As String = ">="
  End Class

#End Region

#Region "Users, groups and registry keys"

  ''' <summary>
  ''' Compared with the lower-cased logon name.
  ''' </summary>
  Public Const TORVOVIA_USER_NAME As String = "torvovia"
  Public Const ADMIN_USER_NAME As String = "admin"
  Public Const ADMIN_USER_GROUP_NAME As String = "Administrators"
  Public Const TRANSLATOR_GROUP_NAME As String = "Translators"

  Public Const SECTION_General As String = "General"
  Public Const KEY_General_StatisticsCanvasRefreshTime As String = "StatisticsCanvasRefreshTime"
  Public Const SECTION_MailSettings As String = "MailSettings"
  Public Const KEY_MailSettings_SmtpServer As String = "SmtpServer"
  Public Const KEY_MailSettings_SmtpUserName As String = "SmtpUserName"
  Public Const KEY_MailSettings_SmtpPassword As String = "SmtpPassword"
  Public Const KEY_MailSettings_MRUSentTo As String = "MRUSentTo"
  Public Const KEY_MailSettings_BCCMeOnSentEmails As String = "BCCMeOnSentEmails"

#End Region

#Region "List items"

  ''' <summary>
  ''' Which extra item, if any, a list or combo gets in front of its data. Names on the same value
  ''' mean the same item.
  ''' </summary>
  Enum addItemIndex
    None = 0
    NoItem = None
    NoAddition = None
    UseDefaultSetting = None
    [Default] = None
    DefaultProperty = None
    ''' <summary>"&lt; Any &gt;"</summary>
    selectAny = 1
    All = selectAny
    AllItem = selectAny
    AddAll = selectAny
    addAllItem = selectAny
    SelectAll = selectAny
    addItemSelectAll = selectAny
    ddlCaptionAllOption = selectAny
    Any = selectAny
    AnySelection = selectAny
    AddAnyItem = selectAny
    AllNonCreator = selectAny
    addItemLast = selectAny
    AddToEndOfList = selectAny
    AfterFirstItem = selectAny
    First = selectAny
    Second = selectAny
    Top = selectAny
    Yes = selectAny
    ''' <summary>"&lt; Select &gt;"</summary>
    selectItem = 2
    PleaseSelect = selectItem
    ShowPleaseSelect = selectItem
    AddDefaultPleaseSelect = selectItem
    addItemSelect = selectItem
    UserSelect = selectItem
    SelectIndex = selectItem
    SelectItemString = selectItem
    SelectDefaultItem = selectItem
    eFirstBestReal = selectItem
    indexAddItem = selectItem
    Insert = selectItem
    kAddItemAtIndexZero = selectItem
    ''' <summary>"&lt; None &gt;"</summary>
    selectNone = 3
    NoneSelect = selectNone
    NotSpecified = selectNone
    nullItem = selectNone
    Null = selectNone
    AddNullItem = selectNone
    ShowNone = selectNone
    IncludeNone = selectNone
    NoneItemString = selectNone
    AddItemIndex = selectNone
    FHString = selectNone
    ''' <summary>"&lt; New &gt;"</summary>
    selectNew = 4
    rowadded = selectNew
    ''' <summary>" - "</summary>
    SpaceHyphenSpace = 5
    SHOW = SpaceHyphenSpace
    ''' <summary>An empty item.</summary>
    Blank = 6
    BlankItem = Blank
    BlankRow = Blank
    WithBlank = Blank
    addItemBlank = Blank
    AddBlank = Blank
    ShowBlank = Blank
    AfterEmpty = Blank
    AddEmptyItemToListAtIndexOne = Blank
    AddNullRecordToListAtIndexOne = Blank
    LastBlank = Blank
    ''' <summary>An item with the name only.</summary>
    NameOnly = 7
  End Enum

  ''' <summary>
  ''' The display text of the extra list item; "" for None.
  ''' </summary>
  Public Shared Function GetNullItemTextByIndex(ByVal addItem As addItemIndex) As String
    Select Case addItem
      Case addItemIndex.selectAny : Return "< Any >"
      Case addItemIndex.selectItem : Return "< Select >"
      Case addItemIndex.selectNone : Return "< None >"
      Case addItemIndex.selectNew : Return "< New >"
      Case addItemIndex.SpaceHyphenSpace : Return " - "
      Case Else : Return String.Empty
    End Select
  End Function

  ''' <summary>
  ''' What UI control data is built for, passed as GetUIControlData's gap between controls: grid columns for
  ''' printing are not laid out, so they take no gap.
  ''' </summary>
  Enum CtrlType
    PrintGridCols = 0
  End Enum

#End Region

#Region "Scheduling and delivery (stored)"

  Enum SubscriptionTypeIndex
    Undefined = 0
    None = Undefined
    Report = 1
    CustomCriteria = Report
    ReportingType = Report
    Torvovia = Report
    DataDriven = 2
    InternalProcess = 3
  End Enum

  Enum ScheduleLogImportanceIndex
    Information = 1
    Warning = 2
    [Error] = 3
    Error_ = [Error]
    Exception = 4
  End Enum

  Enum DeliveryMethodIndex
    Email = 1
    SendTo_Email = Email
    EmailToRecipient = Email
    FileSystem = 2
    SendTo_FilePath = FileSystem
    FileShare = FileSystem
    WindowsShare = FileSystem
    CopyToFileShare = FileSystem
    Path = FileSystem
    FTP = 3
    SendTo_FTP = FTP
    FTPTransfer = FTP
    FTP_SFTP = FTP
    winsharefile = FTP
  End Enum

  Enum DeliveryFormatIndex
    PDF = 1
    Standard = PDF
    CSV = 2
    Excel = 3
    Xml = 4
  End Enum

  Enum OutputSubscriptionDataFormatIndex
    Generic = 1
    Csv = Generic
    PreSavedReportCriteria = 2
    PdfReport = PreSavedReportCriteria
  End Enum

  Enum ScheduleProcessMonthlyOptionIndex
    DateSelect = 1
    DayOfMonth = DateSelect
    DaySelect = 2
    PedominantDayOfWeekInMonth = DaySelect
  End Enum

  ''' <summary>
  ''' Stored as OutputSubscription.DeliveryStatusId; new output subscriptions start NotDelivered.
  ''' </summary>
  Enum DeliveryStatusIndex
    NotDelivered = 1
    NextRun = 2
  End Enum

#End Region

#Region "Application"

  ''' <summary>
  ''' Stored as ApplicationMetricActivityId.
  ''' </summary>
  Enum ApplicationMetricActivityIndex
    Started = 1
    Shown = 2
    Closed = 3
    UserLoggedIn = 4
    UserLoggedOff = 5
  End Enum

  ''' <summary>
  ''' Stored in the application registry (Security, SystemId); 2 is the default.
  ''' </summary>
  Enum SecuritySystemIndex
    EasyLegislatorSecurity = 1
    AppUserGroupWithPermissionTypes = 2
    HideNone = 3
  End Enum

  Enum ApplicationIndex
    [Default] = 0
    AdminApp = 1
    BuildAppFromFBX = 2
  End Enum

  Enum DataSyncMethod
    Delete = 1
    Append = 2
    MergeFullUpdatesOnly = 3
    MergeWithDeleteAndInserts = 4
  End Enum

  Enum GridSummaryDisplayFormatIndex
    WithoutSuffixes = 0
    WithSuffixes = 1
    SuffixWithSummaryType = WithSuffixes
  End Enum

  Enum DateAndTimeFormatStringIndex
    dateAndHrMin = 1
    Display_Date = dateAndHrMin
    dateHrMinSec = 2
    DateAndTime_ShortWithSecondsAndSpace = dateHrMinSec
  End Enum

  ''' <summary>
  ''' The "Any" choice of a yes/no/any list: the same number as Torvovia.Core.Data.YesNoAnyState.Any,
  ''' which the criteria controls compare it with.
  ''' </summary>
  Enum triStateSelection
    anystate = 2
  End Enum

#End Region

End Class
