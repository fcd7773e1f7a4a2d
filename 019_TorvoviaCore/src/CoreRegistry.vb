' Hands out registry wrappers through shared members only. Each AppReg overload falls through to
' the two-argument one, filling in BaseBusinessClass.SysArgsCommon and then a Nothing transaction.
' Every read builds a new AppRegistryWrapper, and each UserReg call builds a new
' UserRegistryWrapper.
Imports Torvovia.Core.RegistryWrappers
Imports Torvovia.Interfaces

Public Class CoreRegistry

    ''' <summary>
    ''' Private so that no instance can be made; callers go through the Shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared ReadOnly Property AppReg As AppRegistryWrapper
        Get
            Return AppReg(BaseBusinessClass.SysArgsCommon)
        End Get
    End Property

    Public Shared ReadOnly Property AppReg(sysArgs As ISystemArguments) As AppRegistryWrapper
        Get
            Return AppReg(sysArgs, Nothing)
        End Get
    End Property

    Public Shared ReadOnly Property AppReg(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction) As AppRegistryWrapper
        Get
            Return New AppRegistryWrapper(sysArgs, transaction)
        End Get
    End Property

    Public Shared Function UserReg(radApp As ISeltaRenApplication) As UserRegistryWrapper
        Return New UserRegistryWrapper(radApp)
    End Function

End Class
