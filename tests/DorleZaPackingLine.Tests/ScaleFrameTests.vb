Imports System.Text
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Xunit

''' <summary>
''' The packing-line scales: each weight format (HardwarePeripheralIOHandlerFactory ids 1-7) turns the
''' bytes its scale sends into a weight, and reports frames that hold no usable weight as not valid.
''' </summary>
Public Class ScaleFrameTests

    ' Feeds one frame as raw bytes, as the comms handlers deliver it.
    Private Shared Sub Reads(scale As IHardwarePeripheralInputHandler, frame As String, valid As Boolean, weight As Double)
        Dim r = scale.ConsumeInput(Encoding.ASCII.GetBytes(frame))
        Assert.True(r.Valid = valid AndAlso r.Weight = weight, $"{scale.GetType().Name} [{frame.Trim()}]: {r.Valid} {r.Weight}")
    End Sub

    <Fact>
    Public Sub EachScaleFormatReadsItsWeightFrameAndRejectsBadFrames()
        ' 7: "+00012.5kg" after the last comma; negative, overload, other units and empty are invalid.
        Dim andScale As New ANDScale()
        Reads(andScale, "ST,+00012.5kg" & vbCrLf, True, 12.5)
        Reads(andScale, "ST,+00012.5kg" & vbLf, True, 12.5)
        Reads(andScale, "ST,-00001.2kg" & vbCrLf, False, 0)
        Reads(andScale, "OL,+9999999E+19" & vbCrLf, False, 0)
        Reads(andScale, "ST,+00012.5lb" & vbCrLf, False, 0)
        Reads(andScale, "", False, 0)

        ' 3: the 8 characters before " kg".
        Dim brasa As New BrasaZacale()
        Reads(brasa, "ST,GS,+0012.50 kg" & vbCrLf, True, 12.5)
        Reads(brasa, "ST,GS,+0012.50 lb" & vbCrLf, False, 0)
        Reads(brasa, "+0012.50", False, 0)

        ' 1: third comma field of a CR LF line; a chunk without CR LF waits for the rest.
        Dim evrenex As New EvrenexScale()
        Reads(evrenex, "ST,GS,", False, 0)
        Reads(evrenex, "+12.34kg" & vbCrLf, True, 12.34)
        Reads(evrenex, "ST,+12.34kg" & vbCrLf, False, 0)
        Reads(evrenex, "ST,GS,+1x.34kg" & vbCrLf, False, 0)

        ' 4: the word before "KG", frame ended by CR; fragments are joined.
        Dim evvazo As New EvvazoScale()
        Reads(evvazo, "   12", False, 0)
        Reads(evvazo, ".50 KG " & vbCr, True, 12.5)
        Reads(evvazo, "   -1.25 KG " & vbCr, True, -1.25)
        Reads(evvazo, "   --- KG " & vbCr, False, 0)

        ' 5: the number after the last space up to N, frame ended by ETX; fragments are joined.
        Dim ixvinix As New IxvinixScale()
        Reads(ixvinix, "  12", False, 0)
        Reads(ixvinix, ".5N" & Chr(3), True, 12.5)
        Reads(ixvinix, "  7.0N" & Chr(3), True, 7.0)
        Reads(ixvinix, "  OL" & Chr(3), False, 0)

        ' 6: text before the first CR less its two-letter unit.
        Dim elvalin As New ElvalinScale()
        Reads(elvalin, "12.35kg" & vbCrLf, True, 12.35)
        Reads(elvalin, "kg" & vbCr, False, 0)
        Reads(elvalin, "x", False, 0)
        ' This format cannot be listened to; refused before any connection is touched.
        Dim io As New HardwarePeripheralIOHandler With {.InputHandler = elvalin}
        Assert.Equal("Listener not supported by this scale type", Assert.ThrowsAny(Of Exception)(Sub() io.StartListening()).Message)
    End Sub

    <Fact>
    Public Sub PackingStationScaleReportsItsFixedPositionWeightAsValid()
        ' 2: seven characters from position 7 of a CR LF line, "abcdefg0012.50" gives 12.5.
        Dim scale As New PackingStationScale()
        Dim good = scale.ConsumeInput(Encoding.ASCII.GetBytes("abcdefg0012.50" & vbCrLf))

        Assert.Equal(12.5, good.Weight)
        ' A read weight is a valid reading, as for every other format.
        Assert.True(good.Valid, "PackingStationScale returned the weight with Valid = False")
    End Sub

End Class
