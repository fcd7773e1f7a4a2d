Imports DorleZa.Interfaces

''' <summary>
''' Joins serial fragments until one holding ETX (Chr(3)) arrives, then reads the weight from the
''' whole frame.
''' </summary>
Public Class IxvinixScale
    Implements IHardwarePeripheralInputHandler

#Region " Declarations "

#Region " Private "


    '
    ' This is needed as this scale keeps driving stuff randomly 
    '
    Dim _DataBuffer As String
    ''' <summary>
    ''' The buffer lives on the instance and carries over between calls, so fragments from different
    ''' sources sharing one instance would be joined together.
    ''' </summary>
    Private Property DataBuffer As String
        Get
            Return _DataBuffer
        End Get
        Set(ByVal Value As String)
            _DataBuffer = Value
        End Set
    End Property

#End Region

#End Region

#Region " Methods "
    Public Function ConsumeInput(ByVal value() As Byte) As DorleZa.Interfaces.IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput

        Return Me.ConsumeInput(System.Text.ASCIIEncoding.ASCII.GetString(value))

    End Function


    ''' <summary>
    ''' A fragment without ETX is added to the buffer and reported invalid, and the buffer is
    ''' emptied once it passes 50 characters. The buffer is cleared as soon as a fragment holding ETX
    ''' arrives, whether or not the joined frame then parses.
    ''' </summary>
    Public Function ConsumeInput(ByVal value As String) As DorleZa.Interfaces.IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput

        Try

            ' Throw an error if the weight is an empty string ot we have a null value (non serial data)
            If String.IsNullOrEmpty(value) = True Then Throw New Exception

            '
            ' Chek if we are building a Data buffer
            '
            If value.Contains(Chr(3)) = True Then
                '
                ' we have an ETX char , analyze the complete Data
                '
                value = DataBuffer & value
                DataBuffer = String.Empty
            Else
                '
                ' No ETX Data , keep loading stuff in the Data buffer 
                '
                DataBuffer = DataBuffer & value

                '
                ' Kill stuff in the Data Buffer if it is hugely big 
                '
                If Len(DataBuffer) > 50 Then DataBuffer = String.Empty

                '
                ' Waiting for the Weight Data to come 
                '
                Throw New Exception

            End If


            ' Throw an error if the weight is an empty string (non serial data)
            If String.IsNullOrEmpty(value) = True Then Throw New Exception

            ' The weight as scented on the serial port will have the format "abcde" e is 1/10 of a kilo
            If Len(value) = 0 Then Throw New Exception

            ' Convert weight to an array
            Dim carray() As Char
            carray = value.ToCharArray

            '
            ' Find a space before the weight value
            '
            Dim lcList As New List(Of String)

            '
            ' The weight can be found after the blank spaces
            ' The considerations above assume the weight number is more than a Digit 
            '
            Dim firstblankFound As Integer = value.LastIndexOf(" ") + 1

            ' Reads from just after the last space, or from the start if there is none, up to the
            ' first N or M. ETX has to follow that N or M, otherwise it is taken in and the parse
            ' fails. For example "  12.5N" followed by ETX gives 12.5.
            For i As Integer = firstblankFound To value.Length - 1
                If carray(i) = "N" OrElse carray(i) = "M" Then Exit For
                lcList.Add(carray(i))
            Next

            Dim lcValue As String = String.Join("", lcList)

            Dim weight As Double
            If Not Double.TryParse(lcValue, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, weight) Then Throw New Exception

            ' RawInput holds the full joined frame, not just the last fragment.
            Return New IHardwarePeripheralInputHandler.InputResult With {.Weight = weight, .Valid = True, .RawInput = value}

        Catch ex As Exception

            Return New IHardwarePeripheralInputHandler.InputResult With {.Weight = CDbl(0), .Valid = False, .RawInput = value}

        End Try

    End Function

#End Region

End Class

''' <summary>
''' Uses the same buffering as IxvinixScale, but the frame ends at CR (Chr(13)) and the weight is
''' the word before "KG".
''' </summary>
Public Class EvvazoScale
    Implements IHardwarePeripheralInputHandler

#Region " Declarations "

#Region " Private "


    '
    ' This is needed as this scale keeps driving stuff randomly 
    '
    Dim _DataBuffer As String
    Private Property DataBuffer As String
        Get
            Return _DataBuffer
        End Get
        Set(ByVal Value As String)
            _DataBuffer = Value
        End Set
    End Property

#End Region

#End Region

#Region " Methods "
    Public Function ConsumeInput(ByVal value() As Byte) As DorleZa.Interfaces.IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput

        Return Me.ConsumeInput(System.Text.ASCIIEncoding.ASCII.GetString(value))

    End Function


    Public Function ConsumeInput(ByVal value As String) As DorleZa.Interfaces.IHardwarePeripheralInputHandler.InputResult Implements IHardwarePeripheralInputHandler.ConsumeInput

        Try

            ' Throw an error if the weight is an empty string ot we have a null value (non serial data)
            If String.IsNullOrEmpty(value) = True Then Throw New Exception

            '
            ' Chek if we are building a Data buffer
            '
            If value.Contains(Chr(13)) = True Then
                '
                ' we have an Chr(13) char , analyze the complete Data
                '
                value = DataBuffer & value
                DataBuffer = String.Empty
            Else
                '
                ' No Chr(13) Data , keep loading stuff in the Data buffer 
                '
                DataBuffer = DataBuffer & value

                '
                ' Kill stuff in the Data Buffer if it is hugely big 
                '
                If Len(DataBuffer) > 50 Then DataBuffer = String.Empty

                '
                ' Waiting for the Weight Data to come 
                '
                Throw New Exception

            End If


            ' Throw an error if the weight is an empty string (non serial data)
            If String.IsNullOrEmpty(value) = True Then Throw New Exception

            If Len(value) = 0 Then Throw New Exception

            ' Find the weight
            ' format : -2 -1 0 KG Chr(13)
            Dim lcWords() As String
            ' The split is on single spaces, so "KG" must stand alone, and "KG" followed directly
            ' by CR is a different word that is not found. With several "KG" words the last one
            ' wins. "KG" as the first word reads index -1 and the reading is invalid. If no "KG"
            ' is found, the whole frame is tested as the number.
            lcWords = value.Split(" ")
            '
            ' The weight can be found on the second element of the array ( 0 based) 
            ' located before "KG" 
            ' The considerations above assume the weight number is more than a Digit 
            '
            ' search the Word KG
            For lnX = 0 To lcWords.Length - 1
                If lcWords(lnX) = "KG" Then
                    ' Get the weight 
                    value = lcWords(lnX - 1)
                End If
            Next

            Dim weight As Double
            If Not Double.TryParse(value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, weight) Then Throw New Exception

            Return New IHardwarePeripheralInputHandler.InputResult With {.Weight = weight, .Valid = True}

        Catch ex As Exception

            Return New IHardwarePeripheralInputHandler.InputResult With {.Weight = CDbl(0), .Valid = False}

        End Try


    End Function

#End Region

End Class
