' Holds one account's delivery address as plain properties with no logic. Display attributes
' supply the labels for the country and both address lines.
Imports System.ComponentModel.DataAnnotations

Public Class DeliveryAddressData

#Region " Properties "

    Public Property Id() As Integer

    Public Property AccountId() As Integer

    <Display(Name:="Country")>
    Public Property CountryId As Integer

    <Display(Name:="Address")>
    Public Property Address() As String

    ''' <summary>
    ''' Both address lines share the display label "Address".
    ''' </summary>
    <Display(Name:="Address")>
    Public Property AddressTwo As String

    Public Property PostCode() As String

    Public Property City As String

#End Region

End Class
