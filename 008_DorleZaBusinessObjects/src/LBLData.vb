' Two ILBLData implementations that wrap one grader's positional list of strings (ItemData) and
' read named values out of it by enum position. The Evdania variant reads and writes printer
' number, operation type, label format, output number and a user parameter, and turns operation
' type codes into a StarnetOperationType through a shared string lookup. Its shared BuildItemData
' helpers lay out a list in the same order the ItemDataIndex enum expects. The TcpIp variant reads
' a grader code, drop and value from the list and stamps its construction time so the time spent
' since can be measured. Both hold whatever list they are given without copying it.
Imports System.ComponentModel

Public Class LBLDataEvdania
    Implements ILBLData

    ''' <summary>
    ''' Codes are matched as exact strings, so "01" or " 1" fall through to Unknown; code "21" has
    ''' no enum member of its own and is reported as OnlineLabel.
    ''' </summary>
    Private Const OPERATIONTYPE_ONLINE As String = "1"
    Private Const OPERATIONTYPE_UNPALLETISED As String = "6"
    Private Const OPERATIONTYPE_BINTIP As String = "8"
    Private Const OPERATIONTYPE_NAD_EAN As String = "21"

    Private ReadOnly mGraderID As Integer

    ''' <summary>
    ''' Nothing when the one-argument constructor is used, so every positional accessor below needs
    ''' the list to be set first.
    ''' </summary>
    Private mItemData As List(Of String)

    Public ReadOnly Property DataStructure As ILBLData.LblDataStructure Implements ILBLData.DataStructure
        Get
            Return ILBLData.LblDataStructure.EVDANIA
        End Get
    End Property


    Public ReadOnly Property GraderID As Integer Implements ILBLData.GraderID
        Get
            Return mGraderID
        End Get
    End Property

    Public Property ItemData As List(Of String) Implements ILBLData.ItemData
        Get
            Return Me.mItemData
        End Get
        Set(value As List(Of String))
            mItemData = value
        End Set
    End Property

    Public ReadOnly Property PrinterNumber As String
        Get
            ' The enum member's ordinal is the list index, so a list shorter than that position
            ' throws ArgumentOutOfRangeException.
            Return ItemData(ItemDataIndex.PrinterNumber)
        End Get
    End Property

    Public ReadOnly Property DropCode As String
        Get
            Return ItemData(ItemDataIndex.OutputNumber)
        End Get
    End Property

    Public Property LabelFormat As String
        Get
            Return ItemData(ItemDataIndex.LabelFormat)
        End Get
        Set(value As String)
            ' Writes into the shared list in place, so anyone holding the same list reference sees
            ' the new format.
            ItemData(ItemDataIndex.LabelFormat) = value
        End Set
    End Property

    Public Property OperationTypeValue As String
        Get
            Return ItemData(ItemDataIndex.OperationType)
        End Get
        Set(value As String)
            ItemData(ItemDataIndex.OperationType) = value
        End Set
    End Property

    Public ReadOnly Property Arg As String
        Get
            ' Index 4 is only filled by the five-argument BuildItemData; a list from the
            ' four-argument overload has no such element.
            Return ItemData(ItemDataIndex.UserParam)
        End Get
    End Property

    Public Property OperationType As StarnetOperationType
        Get
            ' For example "6" yields UnPalletisedMode and "21" yields OnlineLabel; writing that
            ' value back stores "1", not "21".
            Return StringToOperationType(Me.OperationTypeValue)
        End Get
        Set(value As StarnetOperationType)
            ' Stores the enum's numeric value as text, e.g. BinTipCommunication becomes "8" and
            ' Unknown becomes "0".
            Me.OperationTypeValue = CInt(value).ToString
        End Set
    End Property

    ''' <summary>
    ''' Ordinals 0 to 4 match the element order produced by BuildItemData.
    ''' </summary>
    Enum ItemDataIndex
        <Description("The job / node number")> PrinterNumber
        <Description("Almost always 1 except for Visy/Humes mode")> OperationType
        <Description("The StarNet label format, not FP Label type")> LabelFormat
        <Description("Drop")> OutputNumber
        UserParam
    End Enum


    Public Enum StarnetOperationType
        Unknown = 0
        OnlineLabel = 1
        UnPalletisedMode = 6
        BinTipCommunication = 8
    End Enum


    Public Sub New(ByVal GraderID As Integer)
        Me.mGraderID = GraderID
    End Sub

    Public Sub New(ByVal graderID As Integer, ByVal itemData As List(Of String))
        Me.mGraderID = graderID
        Me.mItemData = itemData
    End Sub

    Public Shared Function BuildItemData(ByVal printerNumber As Integer, ByVal operationType As Integer, ByVal labelFormat As Integer, ByVal outputNumber As String, ByVal userParam As String) As List(Of String)
        ' BuildItemData(3, 1, 12, "7", "x") gives {"3", "1", "12", "7", "x"}.
        Return {printerNumber.ToString, operationType.ToString, labelFormat.ToString, outputNumber, userParam}.ToList
    End Function

    Public Shared Function BuildItemData(ByVal printerNumber As Integer, ByVal operationType As Integer, ByVal labelFormat As Integer, ByVal outputNumber As String) As List(Of String)
        Return {printerNumber.ToString, operationType.ToString, labelFormat.ToString, outputNumber}.ToList
    End Function

    Public Shared Function StringToOperationType(ByVal value As String) As StarnetOperationType

        ' Cases are tried top to bottom and the first true comparison wins; a Nothing value
        ' compares like an empty string and ends in Unknown.
        Select Case True
            Case value = OPERATIONTYPE_ONLINE

                Return StarnetOperationType.OnlineLabel

            Case value = OPERATIONTYPE_UNPALLETISED

                Return StarnetOperationType.UnPalletisedMode

            Case value = OPERATIONTYPE_BINTIP

                Return StarnetOperationType.BinTipCommunication

            Case value = OPERATIONTYPE_NAD_EAN

                Return StarnetOperationType.OnlineLabel
            Case Else

                Return StarnetOperationType.Unknown

        End Select
    End Function
End Class


Public Class LblDataTcpIp
    Implements ILBLData

    Private mDataStructure As ILBLData.LblDataStructure = ILBLData.LblDataStructure.TCPIP
    Private ReadOnly mGraderID As Integer

    Private mItemData As List(Of String)

    Public ReadOnly Property DataStructure As ILBLData.LblDataStructure Implements ILBLData.DataStructure
        Get
            Return Me.mDataStructure
        End Get
    End Property

    Public ReadOnly Property GraderID As Integer Implements ILBLData.GraderID
        Get
            Return mGraderID
        End Get
    End Property

    Public Property ItemData As List(Of String) Implements ILBLData.ItemData
        Get
            Return Me.mItemData
        End Get
        Set(value As List(Of String))
            mItemData = value
        End Set
    End Property

    Enum ItemDataIndex
        GraderID
        Drop
        Value
    End Enum

    Public ReadOnly Property GraderCode As String
        Get
            ' Returns an empty string rather than throwing when the list is missing or has no
            ' first element.
            If ItemData Is Nothing OrElse ItemData.Count < 1 Then
                Return String.Empty
            Else
                Return ItemData(ItemDataIndex.GraderID)
            End If
        End Get
    End Property

    Public ReadOnly Property DropCode As String
        Get
            ' Needs at least two elements; a one-element list gives an empty drop code.
            If ItemData Is Nothing OrElse ItemData.Count < 2 Then
                Return String.Empty
            Else
                Return ItemData(ItemDataIndex.Drop)
            End If
        End Get
    End Property

    Public ReadOnly Property Value As String
        Get
            ' Unlike the two properties above there is no length check, so a list with fewer than
            ' three elements throws here.
            Return ItemData(ItemDataIndex.Value)
        End Get
    End Property

    Public Property CreatedDateTime As Date

    Public ReadOnly Property ProcessingTimeMs As Double
        Get
            ' Measured in local time from CreatedDateTime, which has a public setter, so
            ' reassigning it changes the reference point.
            Return Now.Subtract(CreatedDateTime).TotalMilliseconds
        End Get
    End Property

    Public Sub New(ByVal GraderID As Integer)
        Me.mGraderID = GraderID
        CreatedDateTime = Now
    End Sub

End Class
