' Holds application-wide settings flags and values behind the ISeltaRenAppSettings interface, as a
' data contract that a serializer can round-trip. Implementing IExtensibleDataObject lets
' DataContractSerializer keep members it does not recognise in ExtensionData and write them back
' out, so settings from a newer contract survive passing through this class.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces

<DataContract()> _
Public Class CoreAppSettings
    Implements ISeltaRenAppSettings
    Implements IExtensibleDataObject

    ''' <summary>
    ''' Backing store for ExtensionData; the serializer fills it on read and reads it on write, and
    ''' nothing else in the class touches it.
    ''' </summary>
    Private ExtensionDataObjectValue As ExtensionDataObject
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements IExtensibleDataObject.ExtensionData
        Get
            Return ExtensionDataObjectValue
        End Get
        Set(ByVal value As ExtensionDataObject)
            ExtensionDataObjectValue = value
        End Set
    End Property

    Public Property AppUserId As Integer Implements ISeltaRenAppSettings.AppUserId
    Public Property AutoLogExceptions As Boolean Implements ISeltaRenAppSettings.AutoLogExceptions
    Public Property ErrorLoggingIsEnabled As Boolean Implements ISeltaRenAppSettings.ErrorLoggingIsEnabled
    ''' <summary>
    ''' Initialised to an empty string rather than Nothing, so a fresh instance can be read without
    ''' a null check.
    ''' </summary>
    Public Property ErrorMessage As String = "" Implements ISeltaRenAppSettings.ErrorMessage
    Public Property IsAuditing As Boolean Implements ISeltaRenAppSettings.IsAuditing
    Public Property UserEmailRequired As Boolean Implements ISeltaRenAppSettings.UserEmailRequired
    Public Property RestartRecommended As Boolean Implements ISeltaRenAppSettings.RestartRecommended
    Public Property SecurityEnabled As Boolean Implements ISeltaRenAppSettings.SecurityEnabled
    ''' <summary>
    ''' Not part of ISeltaRenAppSettings, so it is reachable only through this class.
    ''' </summary>
    Public Property LDAPAuthenticationEnabled As Boolean Implements ISeltaRenAppSettings.LDAPAuthenticationEnabled
End Class
