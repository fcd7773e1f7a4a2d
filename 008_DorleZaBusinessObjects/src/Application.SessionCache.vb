' Gives business objects shared, read-only access to application registry settings, each property
' passing one value through the AppReg wrapper. The wrapper is built from SysArgs, which prefers
' the arguments handed to DisableCache and otherwise falls back to the client's shared arguments.
' While caching is on, one wrapper is kept for the whole process and filled once, so later reads
' do not go back to the registry. After DisableCache, every property read builds a fresh wrapper.
' DefaultExportGradeCode opens a Grade record on every call either way.
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace Application

    ''' <summary>
    ''' Application registry settings read once per session. The desktop client's CoreApplication
    ''' sets BaseBusinessClass.SysArgsCommon, and the first read loads every AppRegistry row through
    ''' it (CacheReadValues). A service calls DisableCache with its own arguments, after which every
    ''' read goes to the registry.
    ''' </summary>
    Public NotInheritable Class SessionCache

        ''' <summary>
        ''' Nothing until DisableCache runs; while it is Nothing, SysArgs falls back to
        ''' BaseBusinessClass.SysArgsCommon.
        ''' </summary>
        Private Shared mSysArgs As ISystemArguments
        Private Shared mCacheDisabled As Boolean
        ''' <summary>
        ''' Single wrapper shared by every property while caching is on; it is cleared by
        ''' DisableCache and not read again after that.
        ''' </summary>
        Private Shared mAppReg As AppRegistryWraper

        ''' <summary>
        ''' Private so no instance can be made; all members are Shared.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Changes shared state for the whole process, and no member turns caching back on, so it
        ''' is meant to run once at service start.
        ''' </summary>
        Public Shared Sub DisableCache(ByVal sysArgs As ISystemArguments)
            mSysArgs = sysArgs
            mCacheDisabled = True
            mAppReg = Nothing
        End Sub

        Private Shared ReadOnly Property SysArgs As ISystemArguments
            Get
                Return If(mSysArgs, BaseBusinessClass.SysArgsCommon)
            End Get
        End Property

        Private Shared ReadOnly Property AppReg As AppRegistryWraper
            Get
                If mCacheDisabled Then
                    ' Builds a new wrapper on each read without CacheReadValues, so two properties
                    ' read one after another each query the registry.
                    Return Registry.AppReg(SysArgs)
                End If
                If mAppReg Is Nothing Then
                    ' Built lazily with whatever SysArgs is at the first read, so SysArgsCommon or
                    ' DisableCache must be set before any setting is read.
                    mAppReg = Registry.AppReg(SysArgs)
                    mAppReg.CacheReadValues()
                End If
                Return mAppReg
            End Get
        End Property

        ''' <summary>
        ''' Packer whose counter Pack.GeneratePackNumbers moves directly when LoadPackerFromCache is
        ''' set; 0 (none) until the session sets it.
        ''' </summary>
        Public Shared Property CachedPackerId As Integer

#Region " Registry settings "

        Public Shared ReadOnly Property PalletsCreatedInPackedStatus As Boolean
            Get
                Return AppReg.PalletsCreatedInPackedStatus
            End Get
        End Property

        Public Shared ReadOnly Property VendorNumber As String
            Get
                Return AppReg.VendorNumber
            End Get
        End Property

        Public Shared ReadOnly Property UseNzGapNumber As Boolean
            Get
                Return AppReg.UseNzGapNumber
            End Get
        End Property

        Public Shared ReadOnly Property UsePackAlias As Boolean
            Get
                Return AppReg.UsePackAlias
            End Get
        End Property

        Public Shared ReadOnly Property ExportYearCode As String
            Get
                Return AppReg.ExportYearCode
            End Get
        End Property

        Public Shared ReadOnly Property ExportPackhouseNo As String
            Get
                Return AppReg.ExportPackHouseNo
            End Get
        End Property

        Public Shared ReadOnly Property UseMarketRequirements As Boolean
            Get
                Return AppReg.UseMarketRequirements
            End Get
        End Property

        Public Shared ReadOnly Property PackingMode As PackingMode.PackingModeIndex
            Get
                ' CType does no range check, so a stored id with no matching PackingModeIndex
                ' member comes back as that bare number.
                Return CType(AppReg.PackingModeId, PackingMode.PackingModeIndex)
            End Get
        End Property

        Public Shared ReadOnly Property UseSeedBatches As Boolean
            Get
                Return AppReg.UseSeedBatches
            End Get
        End Property

        Public Shared ReadOnly Property SetToPackedWhenCopyingFromPackrun As Boolean
            Get
                Return AppReg.SetToPackedWhenCopyingFromPackrun
            End Get
        End Property

        Public Shared ReadOnly Property ProductionAreaOnPackrun As Boolean
            Get
                Return AppReg.ProductionAreaOnPackrun
            End Get
        End Property

        Public Shared ReadOnly Property UsePayments As Boolean
            Get
                Return AppReg.UsePayments
            End Get
        End Property

        Public Shared ReadOnly Property PrintPalletsInOrderDespatched As Boolean
            Get
                Return AppReg.PrintPalletsInOrderDespatched
            End Get
        End Property

        Public Shared ReadOnly Property PreventMixedHandlingUnitTypes As Boolean
            Get
                Return AppReg.PreventMixedHandlingUnitTypes
            End Get
        End Property

        ''' <summary>
        ''' Reads the RemoveChoiceReplacement setting; the property and the setting carry different
        ''' names.
        ''' </summary>
        Public Shared ReadOnly Property OverrideChoiceReplacement As Boolean
            Get
                Return AppReg.RemoveChoiceReplacement
            End Get
        End Property

        Public Shared ReadOnly Property OverrideDalvatroLabelTags As Boolean
            Get
                Return AppReg.OverrideDalvatroLabelTags
            End Get
        End Property

        Public Shared ReadOnly Property EnableTcpIpPrintLogging As Boolean
            Get
                Return AppReg.EnableTcpIpPrintLogging
            End Get
        End Property

        Public Shared ReadOnly Property TcpIpPrintErrorLogFullFilePath As String
            Get
                ' Recomputed on each read by joining the configured folder with the logger's fixed
                ' error file name.
                Return System.IO.Path.Combine(AppReg.TcpIpPrintLogFolder, TcpIpPrintLogger.ErrorLogFileName)
            End Get
        End Property

        Public Shared ReadOnly Property LoadPackerFromCache As Boolean
            Get
                Return AppReg.LoadPackerFromCache
            End Get
        End Property

        Public Shared ReadOnly Property PackingCodeLength As Integer
            Get
                Return AppReg.PackingCodeLength
            End Get
        End Property

        ''' <summary>
        ''' Code of the grade set as DefaultExportGradeId; empty when none is set or found.
        ''' </summary>
        Public Shared ReadOnly Property DefaultExportGradeCode As String
            Get
                ' Uses SysArgs directly, so after DisableCache the grade is opened with the
                ' service's arguments.
                Dim grade As New Grade(SysArgs)
                ' Any result other than Success, such as an unset or deleted grade id, gives an
                ' empty string instead of an error.
                If grade.OpenRecord(AppReg.DefaultExportGradeId).Result = IMethodResult.MethodResultStatus.Success Then
                    Return grade.GradeCode
                End If
                Return String.Empty
            End Get
        End Property

#End Region

    End Class

End Namespace
