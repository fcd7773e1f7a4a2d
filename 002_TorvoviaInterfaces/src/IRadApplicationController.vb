Option Explicit On
Option Strict On

Imports System.Collections.ObjectModel

''' <summary>
''' Maintain a collection of RadApps. Allowing datObjects to be created from
''' any module.
''' </summary>
Public Interface IRadApplicationController

    ''' <summary>
    ''' Registers an application; later lookups reach it by passing its ModuleKey as moduleKey.
    ''' </summary>
    Sub AddApplication(ByVal app As IRadApplication)
    Function GetDataObject(ByVal moduleKey As String, ByVal dataObjectName As String) As IDataObject
    Function GetObject(ByVal moduleKey As String, ByVal dataObjectName As String) As Object

End Interface
