CREATE SCHEMA [Core]
GO
CREATE TABLE [Core].[AppRegistry] (
  [AppRegistryID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppRegistryBranchName] NVARCHAR(100) DEFAULT '',
  [KeyName] NVARCHAR(100) DEFAULT '', [KeyValue] NVARCHAR(255) DEFAULT '', [XMLValue] NVARCHAR(MAX) NULL,
  [AppImage] VARBINARY(MAX) NULL, [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ComputerRegistry] (
  [ComputerRegistryID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ComputerName] NVARCHAR(100) DEFAULT '',
  [BranchName] NVARCHAR(100) DEFAULT '', [KeyName] NVARCHAR(100) DEFAULT '', [KeyValue] NVARCHAR(255) DEFAULT '',
  [XMLValue] NVARCHAR(MAX) NULL, [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppUserRegistry] (
  [AppUserRegistryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppUserId] INT DEFAULT 0,
  [BranchName] NVARCHAR(100) DEFAULT '', [KeyName] NVARCHAR(100) DEFAULT '', [KeyValue] NVARCHAR(255) DEFAULT '',
  [XMLValue] NVARCHAR(MAX) NULL, [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[LayoutRegistry] (
  [LayoutRegistryID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppUserID] INT DEFAULT -1,
  [LayoutBranchName] NVARCHAR(100) DEFAULT '', [LayoutKey] NVARCHAR(100) DEFAULT '',
  [LayoutName] NVARCHAR(100) DEFAULT '', [LayoutXML] NVARCHAR(MAX) NULL, [IsPrivate] BIT DEFAULT 0,
  [IsLockedToUser] BIT DEFAULT 0, [LastUpdatedDateTime] DATETIME DEFAULT '20991231',
  [LastUpdatedByAppUserID] INT DEFAULT -1, [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppUser] (
  [AppUserId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppUserName] NVARCHAR(100) DEFAULT '',
  [LogonName] NVARCHAR(100) DEFAULT '', [Password] NVARCHAR(255) NULL, [AppUserTypeId] INT DEFAULT 0,
  [IsProtected] BIT DEFAULT 0, [EmailAddress] NVARCHAR(255) DEFAULT '', [ActivationGuid] UNIQUEIDENTIFIER NULL,
  [UseEnterKeyAsTab] BIT DEFAULT 0, [Activated] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [PasswordChangedDate] DATETIME DEFAULT '20991231', [AccountLockedDate] DATETIME DEFAULT '20991231',
  [PasswordHistory] NVARCHAR(MAX) DEFAULT '', [AuthenticationStrikeCount] INT DEFAULT 0,
  [LastLoginAttempt] DATETIME DEFAULT '20991231', [IsLdapUser] BIT DEFAULT 0, [AllowStatisticsAccess] BIT DEFAULT 0,
  [Supervisor] BIT DEFAULT 0, [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppUserType] (
  [AppUserTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppUserTypeName] NVARCHAR(50) DEFAULT '',
  [IsProtected] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppUserGroup] (
  [AppUserGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppUserGroupName] NVARCHAR(100) DEFAULT '',
  [LDAPSamAccountName] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppUserToAppUserGroup] (
  [AppUserToAppUserGroupID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppUserId] INT DEFAULT 0,
  [AppUserGroupId] INT DEFAULT 0, [IsProtected] BIT DEFAULT 0, [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppUserConnection] (
  [AppUserConnectionID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppUserID] INT DEFAULT 0,
  [ComputerName] NVARCHAR(100) DEFAULT '', [AppUserConnectionActionID] INT DEFAULT 0, [LastActivity] DATETIME NULL,
  [Information] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppUserConnectionAction] (
  [AppUserConnectionActionID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AppUserConnectionActionName] NVARCHAR(50) DEFAULT '', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppAuthenticate] (
  [AppAuthenticateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ExeName] NVARCHAR(255) DEFAULT '',
  [CommandLineSecret] NVARCHAR(255) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AzureActiveDirectoryApplication] (
  [AzureActiveDirectoryApplicationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [AzureActiveDirectoryApplicationName] NVARCHAR(100) DEFAULT '', [ApplicationID] NVARCHAR(100) DEFAULT '',
  [ReplyUrl] NVARCHAR(1000) DEFAULT '', [Notes] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppLog] (
  [AppLogID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppLogType] NVARCHAR(50) DEFAULT '',
  [AppLogKey] NVARCHAR(100) DEFAULT '', [AppLogMessage] NVARCHAR(MAX) DEFAULT '',
  [ExecutionTimeSeconds] DECIMAL(18,4) DEFAULT 0, [IsFlagged] BIT DEFAULT 0, [AppUserID] INT DEFAULT 0,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ErrorLog] (
  [ErrorLogId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ErrorTime] DATETIME DEFAULT GETDATE(), [AppUserId] INT NULL,
  [UserName] NVARCHAR(100) NULL, [MachineName] NVARCHAR(100) NULL, [ApplicationVersion] NVARCHAR(50) NULL,
  [ExceptionType] NVARCHAR(255) NULL, [ErrorMessage] NVARCHAR(MAX) DEFAULT '', [StackTraceText] NVARCHAR(MAX) NULL,
  [Submitted] BIT DEFAULT 0, [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[Audit] (
  [AuditId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ObjectType] NVARCHAR(100) DEFAULT '', [AuditActionId] INT NULL,
  [EventDate] DATETIME DEFAULT GETDATE(), [ObjectState] NVARCHAR(MAX) NULL, [AppUserId] INT NULL,
  [DeviceName] NVARCHAR(126) NULL, [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AuditAction] (
  [AuditActionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AuditActionName] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppObjectAuditActionToRecord] (
  [AppObjectAuditActionToRecordId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppObjectName] NVARCHAR(100) DEFAULT '',
  [AuditActionId] INT DEFAULT 0, [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ApplicationMetricActivity] (
  [ApplicationMetricActivityId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ActivityName] NVARCHAR(100) DEFAULT '',
  [Active] BIT DEFAULT 1, [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ApplicationMetric] (
  [ApplicationMetricId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [MachineName] NVARCHAR(100) DEFAULT '',
  [UserName] NVARCHAR(100) DEFAULT '', [ProductName] NVARCHAR(255) DEFAULT '', [SessionId] UNIQUEIDENTIFIER NULL,
  [Dated] DATETIME DEFAULT '20991231', [ApplicationMetricActivityId] INT DEFAULT 0,
  [ObjectName] NVARCHAR(255) DEFAULT '', [OptionalDetail] NVARCHAR(MAX) DEFAULT '', [FormId] UNIQUEIDENTIFIER NULL,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[SubscriptionType] (
  [SubscriptionTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubscriptionTypeCode] NVARCHAR(10) DEFAULT '',
  [SubscriptionTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[Subscription] (
  [SubscriptionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubscriptionName] NVARCHAR(100) DEFAULT '',
  [SubscriptionTypeId] INT DEFAULT 0, [RadProcessID] UNIQUEIDENTIFIER NULL, [LogEnabled] BIT DEFAULT 0,
  [Information] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ScheduleProcess] (
  [ScheduleProcessId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubscriptionId] INT DEFAULT 0,
  [ScheduleTimeIntervalId] INT DEFAULT 0, [IntervalLength] INT DEFAULT 0, [ProcessEnabled] BIT DEFAULT 1,
  [StartDateTime] DATETIME DEFAULT GETDATE(), [NextDue] DATETIME NULL, [ExpiryDateTime] DATETIME DEFAULT '20991231',
  [LastRun] DATETIME NULL, [NumberOfRetries] INT DEFAULT 0, [SelectedDaysOfWeek] NVARCHAR(255) DEFAULT '',
  [SelectedWeeksOfMonth] NVARCHAR(255) DEFAULT '', [SelectedDaysOfMonth] NVARCHAR(255) DEFAULT '',
  [SelectedMonthsOfYear] NVARCHAR(255) DEFAULT '', [RepeatTaskEnabled] BIT DEFAULT 0,
  [RepeatTimeUnitId] INT DEFAULT 0, [RepeatTaskEvery] INT DEFAULT 0, [RepeatDuration] INT DEFAULT 0,
  [RepeatDurationTimeUnitId] INT DEFAULT 0, [CreatedByAppUserId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ScheduleLog] (
  [ScheduleLogId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Dated] DATETIME DEFAULT GETDATE(),
  [SubscriptionName] NVARCHAR(100) DEFAULT '', [ScheduleProcessId] INT DEFAULT 0,
  [ScheduleLogImportanceId] INT DEFAULT 0, [WorkStationName] NVARCHAR(100) DEFAULT '',
  [ApplicationName] NVARCHAR(100) DEFAULT '', [Information] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ScheduleLogImportance] (
  [ScheduleLogImportanceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ScheduleLogImportanceCode] NVARCHAR(10) DEFAULT '', [ScheduleLogImportanceDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ScheduleTimeInterval] (
  [ScheduleTimeIntervalId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ScheduleTimeIntervalName] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ScheduleTimeUnit] (
  [ScheduleTimeUnitId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ScheduleTimeUnitCode] NVARCHAR(10) DEFAULT '',
  [ScheduleTimeUnitPluralCode] NVARCHAR(10) DEFAULT '', [ScheduleTimeUnitDescription] NVARCHAR(50) DEFAULT '',
  [ScheduleTimeUnitPluralDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ScheduleDaysOfMonth] (
  [ScheduleDaysOfMonthId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ScheduleDaysOfMonthDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ScheduleDaysOfWeek] (
  [ScheduleDaysOfWeekId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ScheduleDaysOfWeekCode] NVARCHAR(10) DEFAULT '',
  [ScheduleDaysOfWeekDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ScheduleWeeksOfMonth] (
  [ScheduleWeeksOfMonthId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ScheduleWeeksOfMonthCode] NVARCHAR(10) DEFAULT '', [ScheduleWeeksOfMonthDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ScheduleMonthsOfYear] (
  [ScheduleMonthsOfYearId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ScheduleMonthsOfYearCode] NVARCHAR(10) DEFAULT '', [ScheduleMonthsOfYearDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[SubscriberQueryExample] (
  [SubscriberQueryExampleId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [SubscriberQueryExampleName] NVARCHAR(100) DEFAULT '', [SubscriberQuery] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[OutputSubscription] (
  [OutputSubscriptionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubscriptionId] INT DEFAULT 0,
  [DeliveryMethodId] INT DEFAULT 0, [DataFormatId] INT DEFAULT 0, [DeliveryFormatId] INT DEFAULT 0,
  [FilenameFormat] NVARCHAR(255) DEFAULT '', [CustomCriteria] NVARCHAR(MAX) DEFAULT '',
  [DeliveryPath] NVARCHAR(1000) DEFAULT '', [EmailAddress] NVARCHAR(MAX) DEFAULT '',
  [SubscriberQuery] NVARCHAR(MAX) DEFAULT '', [DeliveryStatusId] INT DEFAULT 0,
  [ReportCriteriaControlFilterArgumentID] UNIQUEIDENTIFIER NULL,
  [SubscriberColumnEmailAddress] NVARCHAR(100) DEFAULT '', [SubscriberFilterMatchData] NVARCHAR(MAX) DEFAULT '',
  [FTPAccessId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[OutputSubscriptionDataFormat] (
  [OutputSubscriptionDataFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [OutputSubscriptionDataFormatCode] NVARCHAR(10) DEFAULT '',
  [OutputSubscriptionDataFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[CriteriaMethod] (
  [CriteriaMethodId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CriteriaMethodName] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[DeliveryFormat] (
  [DeliveryFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DeliveryFormatCode] NVARCHAR(10) DEFAULT '',
  [DeliveryFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[DeliveryMethodMode] (
  [DeliveryMethodModeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DeliveryMethodModeName] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[DeliveryMethod] (
  [DeliveryMethodId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DeliveryMethodCode] NVARCHAR(10) DEFAULT '',
  [DeliveryMethodDescription] NVARCHAR(50) DEFAULT '', [DeliveryMethodModeId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[DeliveryStatus] (
  [DeliveryStatusId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DeliveryStatusCode] NVARCHAR(10) DEFAULT '',
  [DeliveryStatusDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ObjectSecurity] (
  [ObjectSecurityId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ObjectSecurityName] NVARCHAR(255) DEFAULT '',
  [AssemblyName] NVARCHAR(255) DEFAULT '', [ParentName] NVARCHAR(255) DEFAULT '',
  [ParentTypeName] NVARCHAR(255) DEFAULT '', [ChildName] NVARCHAR(255) DEFAULT '',
  [ChildTypeName] NVARCHAR(255) DEFAULT '', [KeyName] NVARCHAR(255) NULL, [IsProtected] BIT DEFAULT 0,
  [InheritingName] NVARCHAR(255) DEFAULT '', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ObjectSecurityGroup] (
  [ObjectSecurityGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ObjectSecurityGroupName] NVARCHAR(100) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ObjectSecurityMap] (
  [ObjectSecurityMapId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ObjectSecurityGroupId] INT DEFAULT 0,
  [ObjectSecurityId] INT DEFAULT 0, [PropertyName] NVARCHAR(100) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[AppUserGroupToObjectSecurityGroup] (
  [AppUserGroupToObjectSecurityGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppUserGroupId] INT DEFAULT 0,
  [ObjectSecurityGroupId] INT DEFAULT 0, [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ReportCriteriaGroup] (
  [ReportCriteriaGroupID] UNIQUEIDENTIFIER NOT NULL PRIMARY KEY DEFAULT NEWID(),
  [ReportCriteriaGroupName] NVARCHAR(100) DEFAULT '', [ReportCriteriaGroupSortOrder] INT DEFAULT 0,
  [DateLastModified] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ReportCriteriaControl] (
  [ReportCriteriaControlID] UNIQUEIDENTIFIER NOT NULL PRIMARY KEY DEFAULT NEWID(),
  [ReportTitle] NVARCHAR(255) DEFAULT '', [ProcessAssemblyName] NVARCHAR(255) DEFAULT '',
  [ProcessTypeName] NVARCHAR(255) DEFAULT '', [ReportCriteriaGroupID] UNIQUEIDENTIFIER NULL,
  [ReportCriteriaControlSortOrder] INT DEFAULT 0, [TableOrViewName] NVARCHAR(255) DEFAULT '',
  [DateLastModified] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ReportCriteriaControlFilterArgument] (
  [ReportCriteriaControlFilterArgumentID] UNIQUEIDENTIFIER NOT NULL PRIMARY KEY DEFAULT NEWID(),
  [ReportCriteriaControlID] UNIQUEIDENTIFIER NULL, [AppUserID] INT DEFAULT 0, [AppUserGroupID] INT DEFAULT 0,
  [AppUserOwnerId] INT DEFAULT 0, [CriteriaName] NVARCHAR(255) DEFAULT '',
  [CriteriaDescription] NVARCHAR(MAX) DEFAULT '', [SettingsXml] NVARCHAR(MAX) NULL,
  [GridLayoutXml] NVARCHAR(MAX) NULL, [PivotGridLayoutXml] NVARCHAR(MAX) NULL, [Locked] BIT DEFAULT 0,
  [DateLastModified] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[FTPAccessDirection] (
  [FTPAccessDirectionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FTPAccessDirectionName] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[FTPAccess] (
  [FTPAccessId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FTPAccessDirectionId] INT DEFAULT -1,
  [FTPAddress] NVARCHAR(255) DEFAULT '', [Active] BIT DEFAULT 1, [FTPUsername] NVARCHAR(100) DEFAULT '',
  [FTPPassword] NVARCHAR(255) DEFAULT '', [FTPWildCardFetch] NVARCHAR(255) DEFAULT '',
  [SourceOrDestinationFolder] NVARCHAR(1000) DEFAULT '', [RepeatEveryNDays] INT DEFAULT 0,
  [RepeatEveryNHours] INT DEFAULT 0, [RepeatEveryNMinutes] INT DEFAULT 0, [LastSendOrReceive] DATETIME NULL,
  [NextRun] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[FTPAccessLogType] (
  [FTPAccessLogTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FTPAccessLogTypeCode] NVARCHAR(10) DEFAULT '',
  [FTPAccessLogTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[FTPAccessLog] (
  [FTPAccessLogId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FTPAccessId] INT DEFAULT 0,
  [FTPAccessLogTypeId] INT DEFAULT 0, [Dated] DATETIME DEFAULT '20991231', [Details] NVARCHAR(MAX) DEFAULT '',
  [MachineName] NVARCHAR(100) DEFAULT '', [ExeName] NVARCHAR(255) DEFAULT '', [AppUserId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[TextToken] (
  [TextTokenId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TextTokenName] NVARCHAR(100) DEFAULT '',
  [ReplacementValue] NVARCHAR(MAX) DEFAULT '', [IsProtected] BIT DEFAULT 0, [Comments] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[TranslatableControl] (
  [TranslatableControlID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ControlType] NVARCHAR(255) DEFAULT '',
  [ChildControlsProperty] NVARCHAR(100) DEFAULT '', [TextProperty] NVARCHAR(100) DEFAULT '',
  [EnabledProperty] NVARCHAR(100) DEFAULT '', [VisibleProperty] NVARCHAR(100) DEFAULT '',
  [KeyValueMember] NVARCHAR(100) DEFAULT '', [NameProperty] NVARCHAR(100) DEFAULT '', [IsUserControl] BIT DEFAULT 0,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[TranslationType] (
  [TranslationTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TranslationTypeDescription] NVARCHAR(50) DEFAULT '',
  [CultureName] NVARCHAR(20) DEFAULT '', [TranslatePivotReports] BIT DEFAULT 0,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[TranslationText] (
  [TranslationTextID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FindText] NVARCHAR(1000) DEFAULT '',
  [ReplaceText] NVARCHAR(MAX) DEFAULT '', [TranslationTypeID] INT DEFAULT 0, [IsEnumMessage] BIT DEFAULT 0,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[PivotReportingDisplayType] (
  [PivotReportingDisplayTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PivotReportingDisplayTypeName] NVARCHAR(50) DEFAULT '', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[PivotReportingTemplateGroup] (
  [PivotReportingTemplateGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [GroupName] NVARCHAR(100) DEFAULT '',
  [GroupColour] INT DEFAULT 0, [SortOrder] INT DEFAULT 0, [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimestamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[PivotReportingTemplate] (
  [PivotReportingTemplateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Title] NVARCHAR(100) DEFAULT '',
  [Description] NVARCHAR(MAX) NULL, [SqlQueryString] NVARCHAR(MAX) DEFAULT '', [LayoutStringXML] NVARCHAR(MAX) NULL,
  [ParameterInfoXML] NVARCHAR(MAX) NULL, [IsCustomQuery] BIT DEFAULT 0, [AppUserId] INT DEFAULT -1,
  [DisplayTypeId] INT DEFAULT 0, [MasterTemplateId] INT NULL, [PivotReportingTemplateGroupId] INT DEFAULT -1,
  [TableOrViewName] NVARCHAR(255) DEFAULT '', [UseLinqDataSource] BIT DEFAULT 0,
  [UseCurrentConnection] BIT DEFAULT 0, [AlternativeConnectionString] NVARCHAR(1000) DEFAULT '',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimestamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[StatisticType] (
  [StatisticTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [StatisticTypeName] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[Statistic] (
  [StatisticId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Title] NVARCHAR(100) DEFAULT '',
  [Description] NVARCHAR(255) DEFAULT '', [Version] NVARCHAR(10) DEFAULT '', [StatisticType] INT DEFAULT 0,
  [Query] NVARCHAR(MAX) DEFAULT '', [DrillDownStatisticId] INT NULL, [ExpiresAfterNMinutes] INT DEFAULT 0,
  [WhereCondition] NVARCHAR(1000) DEFAULT '', [LayoutXML] NVARCHAR(MAX) DEFAULT '',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[StatisticBaseFilter] (
  [StatisticBaseFilterId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [StatisticBaseFilterName] NVARCHAR(100) DEFAULT '',
  [StatisticId] INT DEFAULT 0, [Description] NVARCHAR(255) DEFAULT '',
  [TableName] NVARCHAR(255) DEFAULT '', [FieldName] NVARCHAR(255) DEFAULT '', [FilterSQLDataTypeId] INT DEFAULT 0,
  [UserCanSpecify] BIT DEFAULT 0, [LookUpTableName] NVARCHAR(255) DEFAULT '', [LookUpValueFieldName] NVARCHAR(255) DEFAULT '',
  [LookUpDisplayFieldName] NVARCHAR(255) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[StatisticFilter] (
  [StatisticFilterId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [StatisticId] INT DEFAULT 0,
  [StatisticBaseFilterId] INT DEFAULT 0, [FilterOperatorId] INT DEFAULT 0, [Value] NVARCHAR(MAX) DEFAULT '', [Description] NVARCHAR(MAX) DEFAULT '',
  [AppUserId] INT DEFAULT 0, [UserCanSpecify] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[StatisticCanvasLayout] (
  [StatisticCanvasLayoutId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [StatisticCanvasLayoutName] NVARCHAR(100) DEFAULT '', [Layout] NVARCHAR(MAX) NULL, [AppUserId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[StatisticCanvasLayoutToPanel] (
  [StatisticCanvasLayoutToPanelId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [StatisticCanvasLayoutId] INT DEFAULT 0,
  [StatisticId] INT DEFAULT 0, [PanelName] NVARCHAR(100) DEFAULT '', [Pinned] BIT DEFAULT 0,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[FilterDataType] (
  [FilterDataTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FilterDataTypeName] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[FilterSQLDataType] (
  [FilterSQLDataTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FilterSQLDataTypeName] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[FilterOperator] (
  [FilterOperatorId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FieldDataType] NVARCHAR(10) DEFAULT '',
  [FilterOperatorName] NVARCHAR(50) DEFAULT '', [SQL] NVARCHAR(100) DEFAULT '', [ValueRequired] BIT DEFAULT 0,
  [ValueDataType] NVARCHAR(10) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[PurgeTableType] (
  [PurgeTableTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PurgeTableTypeName] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[PurgeTable] (
  [PurgeTableID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PurgeTableName] NVARCHAR(255) DEFAULT '',
  [PurgeTablePrimaryKey] NVARCHAR(255) DEFAULT '', [PurgeTableTypeID] INT DEFAULT 0, [SortOrder] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[MapLayerType] (
  [MapLayerTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [MapLayerTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[MapProvider] (
  [MapProviderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [MapProviderCode] NVARCHAR(50) DEFAULT '',
  [MapProviderDescription] NVARCHAR(100) DEFAULT '', [APIKey] NVARCHAR(255) DEFAULT '', [Active] BIT DEFAULT 1,
  [DiskCacheFolder] NVARCHAR(1000) DEFAULT '', [DefaultMapLayerId] INT DEFAULT 0,
  [Attribution] NVARCHAR(1000) DEFAULT '', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[MapProviderLayer] (
  [MapProviderLayerId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [MapProviderId] INT DEFAULT 0,
  [MapLayerTypeId] INT DEFAULT 0, [LayerDescription] NVARCHAR(100) DEFAULT '',
  [URLFormatString] NVARCHAR(1000) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[EmailBacklog] (
  [EmailBacklogId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DateEmailed] DATETIME DEFAULT '20991231',
  [FromAddress] NVARCHAR(255) DEFAULT '', [ToAddress] NVARCHAR(MAX) DEFAULT '', [CcAddress] NVARCHAR(MAX) DEFAULT '',
  [BccAddress] NVARCHAR(MAX) DEFAULT '', [Subject] NVARCHAR(1000) DEFAULT '', [Body] NVARCHAR(MAX) DEFAULT '',
  [BodyIsHtml] BIT DEFAULT 0, [EmailBacklogStatus] INT DEFAULT 0, [SendResult] NVARCHAR(MAX) DEFAULT '',
  [ReportTypeId] INT DEFAULT 0, [ReportId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[EmailBacklogAttachment] (
  [EmailBacklogAttachmentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EmailBacklogId] INT DEFAULT 0,
  [AttachmentPath] NVARCHAR(1000) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[InstallRequirement] (
  [InstallRequirementID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InstallRequirementName] NVARCHAR(100) DEFAULT '',
  [InstallRequirementDescription] NVARCHAR(MAX) DEFAULT '', [InstallRequirementStep] INT DEFAULT 0,
  [InstallRequirementSQLCheck] NVARCHAR(MAX) DEFAULT '', [InstallRequirementNavigation] NVARCHAR(255) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [Core].[ModuleLicense] (
  [LicenseId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ModuleKey] NVARCHAR(100) DEFAULT '',
  [ModuleName] NVARCHAR(100) DEFAULT '', [ValidationKey] INT DEFAULT 0, [LicenseInfo] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE VIEW [Core].[vw_AppLog] AS
SELECT L.AppLogID, L.CreatedDateTime, L.AppLogType, L.AppLogKey, L.AppUserID AS AppUserId, U.AppUserName,
  L.ExecutionTimeSeconds, L.IsFlagged, L.AppLogMessage
FROM [Core].[AppLog] AS L LEFT OUTER JOIN [Core].[AppUser] AS U ON L.AppUserID = U.AppUserId
GO
CREATE VIEW [Core].[vw_ErrorLog] AS
SELECT E.ErrorLogId, E.AppUserId, U.LogonName, U.AppUserName, E.ErrorTime, E.UserName, E.MachineName,
  E.ApplicationVersion, E.ExceptionType, E.ErrorMessage, E.StackTraceText, E.Submitted
FROM [Core].[ErrorLog] AS E LEFT OUTER JOIN [Core].[AppUser] AS U ON E.AppUserId = U.AppUserId
GO
CREATE VIEW [Core].[Vw_AppMetrics] AS
SELECT M.ApplicationMetricId, M.ProductName, M.FormId, M.Dated, M.MachineName, M.UserName, M.ApplicationMetricActivityId,
  A.ActivityName, M.ObjectName, M.OptionalDetail, M.SessionId
FROM [Core].[ApplicationMetric] AS M LEFT OUTER JOIN [Core].[ApplicationMetricActivity] AS A
  ON M.ApplicationMetricActivityId = A.ApplicationMetricActivityId
GO
CREATE VIEW [Core].[Vw_PivotReportingTemplateList] AS
SELECT T.PivotReportingTemplateId AS [ID], T.Title, T.Description, T.IsCustomQuery AS [Is Custom Query], T.AppUserId,
  U.AppUserName AS [App User], T.DisplayTypeId, D.PivotReportingDisplayTypeName AS [Display Type], T.MasterTemplateId,
  M.Title AS [Master Template], T.PivotReportingTemplateGroupId, G.GroupName AS [Group], G.GroupColour AS [Group Colour],
  T.TableOrViewName, T.CreatedDateTime, T.ConcurTimestamp AS [Concur Timestamp]
FROM [Core].[PivotReportingTemplate] AS T
  LEFT OUTER JOIN [Core].[AppUser] AS U ON T.AppUserId = U.AppUserId
  LEFT OUTER JOIN [Core].[PivotReportingDisplayType] AS D ON T.DisplayTypeId = D.PivotReportingDisplayTypeId
  LEFT OUTER JOIN [Core].[PivotReportingTemplate] AS M ON T.MasterTemplateId = M.PivotReportingTemplateId
  LEFT OUTER JOIN [Core].[PivotReportingTemplateGroup] AS G ON T.PivotReportingTemplateGroupId = G.PivotReportingTemplateGroupId
GO
CREATE VIEW [Core].[vw_SubscriptionMostRecentScheduleLog] AS
SELECT P.SubscriptionId, MAX(L.ScheduleLogId) AS MostRecentScheduleLogId
FROM [Core].[ScheduleLog] AS L INNER JOIN [Core].[ScheduleProcess] AS P ON L.ScheduleProcessId = P.ScheduleProcessId
GROUP BY P.SubscriptionId
GO
INSERT INTO [Core].[AppRegistry] ([AppRegistryBranchName], [KeyName], [KeyValue])
VALUES ('CoreDatabase', 'ModVersion', '6.617'), ('Settings', 'PasswordUpdateRequired', '0');
INSERT INTO [Core].[AppUserType] ([AppUserTypeName], [IsProtected]) VALUES ('User', 1);
INSERT INTO [Core].[AppUserGroup] ([AppUserGroupName]) VALUES ('Administrators');
INSERT INTO [Core].[AppUser] ([AppUserName], [LogonName], [Password], [AppUserTypeId], [IsProtected], [Activated], [PasswordChangedDate])
VALUES ('admin', 'admin', '$2a$14$FSNAkKk8/LlgP7wFllJpx.rY8d8c4aPX7q.HTsWC3AtHk0UgJbeVG', 1, 1, 1, GETDATE()),
  ('torvovia', 'torvovia', '$2a$14$pp4wAtX7NastVdxT7ZtQ8OrMd9qNceUDtMZEDoaMotCnC/1oJizSy', 1, 1, 1, GETDATE());
INSERT INTO [Core].[AppUserToAppUserGroup] ([AppUserId], [AppUserGroupId], [IsProtected]) VALUES (1, 1, 1), (2, 1, 1);
INSERT INTO [Core].[SubscriptionType] ([SubscriptionTypeCode], [SubscriptionTypeDescription])
VALUES ('RPT', 'Report'), ('DD', 'Data Driven'), ('IP', 'Internal Process');
INSERT INTO [Core].[ScheduleLogImportance] ([ScheduleLogImportanceCode], [ScheduleLogImportanceDescription])
VALUES ('INFO', 'Information'), ('WARN', 'Warning'), ('ERR', 'Error'), ('EXC', 'Exception');
INSERT INTO [Core].[DeliveryMethod] ([DeliveryMethodCode], [DeliveryMethodDescription])
VALUES ('EMAIL', 'Email'), ('FILE', 'File System'), ('FTP', 'FTP');
INSERT INTO [Core].[DeliveryFormat] ([DeliveryFormatCode], [DeliveryFormatDescription])
VALUES ('PDF', 'PDF'), ('CSV', 'CSV'), ('XLS', 'Excel'), ('XML', 'Xml');
INSERT INTO [Core].[OutputSubscriptionDataFormat] ([OutputSubscriptionDataFormatCode], [OutputSubscriptionDataFormatDescription])
VALUES ('GEN', 'Generic'), ('PRE', 'Pre-saved Report Criteria');
INSERT INTO [Core].[ApplicationMetricActivity] ([ActivityName])
VALUES ('Started'), ('Shown'), ('Closed'), ('User Logged In'), ('User Logged Off');
INSERT INTO [Core].[AppUserConnectionAction] ([AppUserConnectionActionName]) VALUES ('Login'), ('Logout');
INSERT INTO [Core].[FTPAccessDirection] ([FTPAccessDirectionName])
VALUES ('Up'), ('Down'), ('Up No Source Folder'), ('Other Email File Write'), ('Torvovia Customer Care');
INSERT INTO [Core].[FTPAccessLogType] ([FTPAccessLogTypeCode], [FTPAccessLogTypeDescription]) VALUES ('INFO', 'Info'), ('ERR', 'Error');
INSERT INTO [Core].[PurgeTableType] ([PurgeTableTypeName]) VALUES ('Inventory Table');
INSERT INTO [Core].[ScheduleTimeInterval] ([ScheduleTimeIntervalName]) VALUES ('One Time'), ('Daily'), ('Weekly'), ('Monthly');
INSERT INTO [Core].[ScheduleTimeUnit] ([ScheduleTimeUnitCode], [ScheduleTimeUnitPluralCode], [ScheduleTimeUnitDescription], [ScheduleTimeUnitPluralDescription])
VALUES ('min', 'mins', 'Minute', 'Minutes'), ('hr', 'hrs', 'Hour', 'Hours'), ('day', 'days', 'Day', 'Days'), ('wk', 'wks', 'Week', 'Weeks');
INSERT INTO [Core].[ScheduleDaysOfWeek] ([ScheduleDaysOfWeekCode], [ScheduleDaysOfWeekDescription])
VALUES ('Sun', 'Sunday'), ('Mon', 'Monday'), ('Tue', 'Tuesday'), ('Wed', 'Wednesday'), ('Thu', 'Thursday'), ('Fri', 'Friday'), ('Sat', 'Saturday');
INSERT INTO [Core].[ScheduleWeeksOfMonth] ([ScheduleWeeksOfMonthCode], [ScheduleWeeksOfMonthDescription])
VALUES ('1st', 'First'), ('2nd', 'Second'), ('3rd', 'Third'), ('4th', 'Fourth'), ('5th', 'Fifth');
INSERT INTO [Core].[ScheduleDaysOfMonth] ([ScheduleDaysOfMonthDescription]) VALUES ('1'), ('2'), ('3'), ('4'), ('5'), ('6'), ('7'), ('8'), ('9'), ('10'), ('11'), ('12'), ('13'), ('14'), ('15'), ('16'), ('17'), ('18'), ('19'), ('20'), ('21'), ('22'), ('23'), ('24'), ('25'), ('26'), ('27'), ('28'), ('29'), ('30'), ('31');
INSERT INTO [Core].[ScheduleMonthsOfYear] ([ScheduleMonthsOfYearCode], [ScheduleMonthsOfYearDescription])
VALUES ('Jan', 'January'), ('Feb', 'February'), ('Mar', 'March'), ('Apr', 'April'), ('May', 'May'), ('Jun', 'June'), ('Jul', 'July'), ('Aug', 'August'), ('Sep', 'September'), ('Oct', 'October'), ('Nov', 'November'), ('Dec', 'December');
INSERT INTO [Core].[AuditAction] ([AuditActionName])
VALUES ('Added'), ('Modified'), ('Removed'), ('RemoveAll'), ('Logon'), ('LogonOff'), ('UnhandledError'), ('Custom'), ('FailedLogin'), ('Deactivate'), ('BulkDeactivate');
INSERT INTO [Core].[ReportCriteriaGroup] ([ReportCriteriaGroupID], [ReportCriteriaGroupName], [ReportCriteriaGroupSortOrder])
VALUES ('5C1E0B6A-2F4D-4E8B-9A3C-7D1F2E3B4A50', 'Core Reports', 1);
INSERT INTO [Core].[ReportCriteriaControl] ([ReportCriteriaControlID], [ReportTitle], [ProcessAssemblyName], [ProcessTypeName], [ReportCriteriaGroupID], [ReportCriteriaControlSortOrder])
VALUES ('02253F45-0B48-4D4A-8DA5-B2D24EC7B41E', 'Application Log', 'TorvoviaWinUI', 'Torvovia.WinUI.AppLogReportCriteria', '5C1E0B6A-2F4D-4E8B-9A3C-7D1F2E3B4A50', 1),
  ('81E74927-8AE6-442F-B23D-7EFF7C36159D', 'Error Log', 'TorvoviaWinUI', 'Torvovia.WinUI.ErrorLogReportCriteria', '5C1E0B6A-2F4D-4E8B-9A3C-7D1F2E3B4A50', 2),
  ('DE87C9A1-5EE5-4875-BFCB-574085C1BF7E', 'Application Metrics', 'TorvoviaWinUI', 'Torvovia.WinUI.ApplicationMetricsCriteria', '5C1E0B6A-2F4D-4E8B-9A3C-7D1F2E3B4A50', 3);
GO
