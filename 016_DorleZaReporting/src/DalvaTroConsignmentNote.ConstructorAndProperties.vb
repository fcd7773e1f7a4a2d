' Constructs the report from the given system arguments and holds its despatch id and pallet
' state; the pallet text starts empty and the flags start false.
Imports Torvovia.Interfaces

Partial Public Class DalvaTroConsignmentNote
    Inherits DevExpress.XtraReports.UI.XtraReport

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    Private _currentPallet As String = ""
    Private _allocatedData As Boolean = False

#Region "Properties"

    ''' <summary>
    ''' Wraps the backing field with no checks, so any integer, including zero or a negative value,
    ''' is accepted.
    ''' </summary>
    Private Property despatchId() As Integer
        Get
            Return _despatchId
        End Get
        Set(ByVal value As Integer)
            _despatchId = value
        End Set
    End Property

    Private _displayAltPalletNumber As Boolean = False

#End Region

End Class
