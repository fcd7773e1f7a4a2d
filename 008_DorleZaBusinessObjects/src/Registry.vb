Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces

''' <summary>
''' Shared accessors for the DorleZa application, user and computer settings. Each call builds a
''' new wrapper, and nothing is cached here.
''' </summary>
Public NotInheritable Class Registry

    ''' <summary>
    ''' Number of pack numbers loaded per query when packs are fetched by number.
    ''' </summary>
    Public Const PackDBBatchSize As Integer = 500

    ''' <summary>
    ''' The packrun code formats that Packrun chooses between, as values of
    ''' AppReg.PackrunCodeFormatId.
    ''' </summary>
    Public Enum eDefaultFormat
        eDateSupplierCode = PackrunCodeFormat.PackrunCodeFormatIndex.IsODateandSupplierCode
        ePackrun = PackrunCodeFormat.PackrunCodeFormatIndex.IncrementOnly
        eSupplierCodeModule = PackrunCodeFormat.PackrunCodeFormatIndex.SupplierCodeAndModule
    End Enum

    Private Sub New()
    End Sub

    Public Shared Function AppReg(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As System.Data.Common.DbTransaction = Nothing) As AppRegistryWraper
        Return New AppRegistryWraper(sysArgs, transaction)
    End Function

    Public Shared Function UserReg(ByVal sysArgs As ISystemArguments) As UserRegistryWrapper
        Return New UserRegistryWrapper(sysArgs.CoreApp)
    End Function

    Public Shared Function ComputerReg(ByVal sysArgs As ISystemArguments) As ComputerRegistryWrapper
        Return New ComputerRegistryWrapper(sysArgs.CoreApp)
    End Function

#Region " Inner Classes "

    ''' <summary>
    ''' Settings of the current application user. The mail settings and e-mail address are the
    ''' user's own; the others are kept in the user's registry under the DorleZa section.
    ''' </summary>
    Public Class UserRegistryWrapper
        Inherits Torvovia.Core.RegistryWrappers.BaseUserRegistryWrapper

        Private Const SECTION_DorleZa As String = "DorleZa"

        Public Sub New(ByVal radApp As ISeltaRenApplication)
            MyBase.New(radApp)
        End Sub

        Public Property UserDefaultFacilityId As Integer
            Get
                Return GetInteger(SECTION_DorleZa, "UserDefaultFacilityId", -1)
            End Get
            Set(ByVal value As Integer)
                SetInteger(SECTION_DorleZa, "UserDefaultFacilityId", value)
            End Set
        End Property

        Public Property UserDefaultImportPalletTypeId As Integer
            Get
                Return GetInteger(SECTION_DorleZa, "UserDefaultImportPalletTypeId", -1)
            End Get
            Set(ByVal value As Integer)
                SetInteger(SECTION_DorleZa, "UserDefaultImportPalletTypeId", value)
            End Set
        End Property

        Public Property OverridePrinterPalletCardMaps As Boolean
            Get
                Return GetValue(SECTION_DorleZa, "OverridePrinterPalletCardMaps", "False") = Boolean.TrueString
            End Get
            Set(ByVal value As Boolean)
                SetValue(SECTION_DorleZa, "OverridePrinterPalletCardMaps", value.ToString)
            End Set
        End Property

        Public Property PrintInTestMode As Boolean
            Get
                Return GetValue(SECTION_DorleZa, "PrintInTestMode", "False") = Boolean.TrueString
            End Get
            Set(ByVal value As Boolean)
                SetValue(SECTION_DorleZa, "PrintInTestMode", value.ToString)
            End Set
        End Property

        Public ReadOnly Property UserEmail As String
            Get
                Return CType(mRadApp.CurrentAppUser, Torvovia.Core.AppUser).EmailAddress
            End Get
        End Property

        Public ReadOnly Property SmtpUserName As String
            Get
                Return mRadApp.CurrentAppUser.SMTPUserName
            End Get
        End Property

        Public ReadOnly Property SmtpPassword As String
            Get
                Return mRadApp.CurrentAppUser.SMTPPassword
            End Get
        End Property

    End Class

#End Region

End Class
