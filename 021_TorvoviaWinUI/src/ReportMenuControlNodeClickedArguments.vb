' Carries a single read-write Boolean flag, Handled, and no other data.
#Region " Option Statements "
Option Explicit On
Option Strict On
Option Infer Off
#End Region

#Region "Imports statements"

Imports System


#End Region

Public Class ReportMenuControlNodeClickedArguments

    ''' <summary>
    ''' Starts as False until something assigns the property.
    ''' </summary>
    Private _Handled As Boolean
    Public Property Handled() As Boolean
        Get
            Return _Handled
        End Get
        Set(ByVal value As Boolean)
            _Handled = value
        End Set
    End Property

End Class
