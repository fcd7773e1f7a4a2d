Imports System.Threading

Public Class CheckDigit

    ''' <summary>
    ''' True only when the input is exactly nine characters plus the digit the prime-weighted Mod 11
    ''' gives them. Fewer than nine characters makes Substring throw.
    ''' </summary>
    Public Shared Function Mod11_IsOkay(strMod11 As String) As Boolean
        Return CalculateMod11CheckDigitFor10DigitNumber(strMod11.Substring(0, 9)) = strMod11
    End Function


    ''' <summary>
    ''' Calculates the check digit for 10 digit numbers. The check digit of the nine first input digits 
    ''' concatenated to the ten-digit number will be one of the digits 0 through 9 (right-most digit).
    ''' See: <see href="http://www.orderinfo.ch/php/pascal-check/18.php">Check digits and CRCs</see>
    ''' </summary>
    ''' <param name="newNumber">The new number.</param>
    ''' <returns>The 10 digit number, with its Mod11 checksum.</returns>
    Public Shared Function CalculateMod11CheckDigitFor10DigitNumber(newNumber As String) As String
        If (Len(newNumber) > 9) Then Throw New ArgumentException("newNumber must be less than 9 numeric characters")

        'we can live with numbers with less than 9 digits because we pad them left with zeros.
        newNumber = newNumber.PadLeft(9, "0"c)
        'then we make sure to take the 9 last characters
        newNumber = newNumber.Substring(Len(newNumber) - 9, 9)
        ' we need seed of 29,23,19,17,13,7,5,3,2 
        Dim seedArray() As Integer = {29, 23, 19, 17, 13, 7, 5, 3, 2, 0} 'total only good up to 9 characters

        ' Weights 29 down to 2 apply from left to right, and the trailing 0 is never reached with
        ' nine digits. Example: 000000001 gives 1*2 = 2, 2 Mod 11 = 2, returning 0000000012.
        Return CalculateMod11CheckDigit(seedArray, newNumber)

    End Function


    ''' <summary>
    ''' Calculates the mod 11 check digit based on the seed value.
    ''' </summary>
    ''' <param name="arSeed">The mod 11 seed.</param>
    ''' <param name="newNumber">The number to validate.</param>
    ''' <returns>Validated Mod 11 number</returns>
    Private Shared Function CalculateMod11CheckDigit(arSeed() As Integer, newNumber As String) As String
        ' arSeed needs at least one weight per character or the loop runs out of range. Returns
        ' the input with the digit appended, not the digit alone.
        Dim sum As Integer = 0
        Dim i As Integer = 0
        Dim calcDigit As Integer = 0
        'get the sum of all the digits
        For i = 0 To Len(newNumber) - 1
            ' Val returns a Double and reads a non-digit as 0, so letters add nothing instead of
            ' failing.
            sum = CInt(sum + arSeed(i) * Val(newNumber.Substring(i, 1)))
        Next

        'divide the sum by Mod 11
        calcDigit = (sum Mod 11)
        'if the remainder is 10, the digit is 0
        If calcDigit = 10 Then calcDigit = 0
        'Set final check digit result in the string.
        newNumber = newNumber & calcDigit.ToString
        'Return final result with check digit
        Return newNumber
    End Function

    ''' <summary>
    ''' Returns only the check digit. Weights start at 1 on the leftmost digit, so this follows
    ''' EAN-13 only for a 12-digit body. Example: 400638133393 sums to 89, 89 Mod 10 = 9, digit 10 -
    ''' 9 = 1. A non-digit makes CInt throw.
    ''' </summary>
    Shared Function CalculateEAN13CheckDigit(number As String) As String
        Const FACTOR_A As Int32 = 1
        Const FACTOR_B As Int32 = 3
        Const DIVISOR As Int32 = 10

        '1) Sum the values with correct Factor
        Dim sumValue As Int32 = 0
        Dim useFactor_B As Boolean = False
        For i As Int32 = 0 To number.Length - 1
            Dim c As Int32 = CInt(number.Substring(i, 1))

            If (useFactor_B) Then
                sumValue += c * FACTOR_B
            Else
                sumValue += c * FACTOR_A
            End If

            useFactor_B = (useFactor_B = False)
        Next

        Dim modValue As Int32 = (sumValue Mod DIVISOR)

        Dim resultDigit As String
        If (modValue = 0) Then
            resultDigit = "0"
        Else
            resultDigit = CStr(DIVISOR - modValue)
        End If

        Return resultDigit
    End Function

    ''' <summary>
    ''' The last character is the given digit. A single character is checked against the digit of an
    ''' empty body, which is 0.
    ''' </summary>
    Shared Function IsSSCCValid(number As String) As Boolean
        If String.IsNullOrEmpty(number) Then Return False

        Dim givenDigit As String = Right(number, 1)
        'Calculate the correct Check Digit of the given value...

        'Test if the given Check Digit is equal to the calculated Check Digit,
        Return CalculateSSCCCheckDigit(number.Substring(0, number.Length - 1)) = givenDigit
    End Function

    ''' <summary>
    ''' Weights run from the right: the rightmost digit times 3, the next times 1, alternating.
    ''' Example: 12 gives 2*3 + 1 = 7, so the check digit is 10 - 7 = 3. Val reads non-digits as 0.
    ''' </summary>
    Shared Function CalculateSSCCCheckDigit(number As String) As String
        Dim i As Int32

        Dim oddSum As Int32 = 0 'The sum of all odd digits
        Dim oddTimesThree As Int32 = 0 'The oddSum times three
        Dim evenSum2 As Int32 = 0 'The sum of all even digits (partially calculated)
        Dim totalSum As Int32 = 0 'The total sum, oddTimesThree + evenSum
        Dim roundDiff As Int32 = 0 'The difference between total sum and nearest rounded-up number, divisible by ten
        Dim checkNumber As Int32 = 0 'The final check number...

        i = number.Length

        'Start by taking every odd digit, and sum them.
        i -= 1
        While i >= 0
            oddSum += Val(number.Substring(i, 1))
            i -= 2
        End While

        'Then take that sum and multiply it with three.
        oddTimesThree = oddSum * 3

        'Then take every even digit, and sum them.
        i = number.Length - 2
        While (i >= 0)
            evenSum2 += Val(number.Substring(i, 1))
            i -= 2
        End While

        'Then add the oddTimesThree and the evenSum together
        totalSum = oddTimesThree + evenSum2

        'Then you calculate what number you must add to the totalSum to make it divisible by ten.
        roundDiff = 10 - (totalSum Mod 10)

        'If the roundDiff is 10, the checkNumber is 0.
        If (roundDiff = 10) Then
            checkNumber = 0
        Else
            checkNumber = roundDiff
        End If

        Return CStr(checkNumber)
    End Function

    Overloads Shared Function AppendSSCCCheckDigit(number As String) As String
        Return number & CalculateSSCCCheckDigit(number)
    End Function

    'alternate title: Checksum
    Shared Function IsMod11Valid(number As String) As Boolean
        If String.IsNullOrEmpty(number) Then Return False

        Dim givenDigit As String = Right(number, 1)

        ' Uses the 2-to-7 weighted Mod 11 below, not the prime-weighted one behind Mod11_IsOkay,
        ' and the two can disagree on the same number.
        Return CalculateMod11CheckDigit(number.Substring(0, number.Length - 1)) = givenDigit
    End Function

    ''' <summary>
    ''' Weights cycle 2 through 7 starting at the rightmost digit. Char.GetNumericValue gives -1 for
    ''' a non-digit, which subtracts that weight instead of failing.
    ''' </summary>
    Shared Function CalculateMod11CheckDigit(number As String) As String
        Dim sum As Int32 = 0
        Dim weight As Int32 = 2

        For i As Int32 = number.Length - 1 To 0 Step -1
            sum += CInt(Math.Truncate(Char.GetNumericValue(number.Chars(i)))) * weight
            If Interlocked.Increment(weight) = 8 Then weight = 2
        Next

        ' Mod binds tighter than minus, so this is 11 - (sum Mod 11), in 1 to 11. Example: 12 sums
        ' to 2*2 + 1*3 = 7, giving 4. Results 10 and 11 both become 0.
        Dim result As String = (11 - sum Mod 11).ToString

        Select Case result
            Case "11"
                Return "0"
            Case "10"
                Return "0"
            Case Else
                Return result
        End Select

    End Function

    Shared Function AppendMod11CheckDigit(number As String) As String
        Return number & CalculateMod11CheckDigit(number)
    End Function

    ''' <summary>
    ''' Returns the padded number with its check digit appended, not the digit alone. PadLeft never
    ''' shortens, so longer input keeps its length.
    ''' </summary>
    Shared Function CalculateMod10CheckDigit(NewNumber As String, NonCheckDigitLength As Integer) As String
        Return AppendMod10CheckDigit(NewNumber.PadLeft(NonCheckDigitLength, CChar("0")))
    End Function

    Shared Function AppendMod10CheckDigit(number As String) As String
        Return number & CalculateMod10CheckDigit(number)
    End Function

    Shared Function IsMod10Valid(number As String) As Boolean
        If (String.IsNullOrEmpty(number)) Then Return False

        Dim givenDigit As String = Right(number, 1)

        Return CalculateMod10CheckDigit(number.Substring(0, number.Length - 1)) = givenDigit
    End Function

    ''' <summary>
    ''' The rightmost digit and every second one leftward are weighted 3, the rest 1. Example: 123
    ''' gives (3 + 1)*3 + 2 = 14, so the digit is 10 - 4 = 6. CInt throws on a non-digit.
    ''' </summary>
    Shared Function CalculateMod10CheckDigit(number As String) As String
        'Parity
        Dim ParityDigitOdd As Integer = 0
        For iOdd As Integer = number.Length - 1 To 0 Step -2
            ParityDigitOdd += CInt(number.Substring(iOdd, 1))
        Next

        Dim ParityDigitEven As Integer = 0
        For iEven As Integer = number.Length - 2 To 0 Step -2
            ParityDigitEven += CInt(number.Substring(iEven, 1))
        Next

        Dim ParityCheck As Integer = 0
        ParityCheck += ParityDigitOdd * 3
        ParityCheck += ParityDigitEven


        Dim LastDigitString As String = ParityCheck.ToString.Substring(ParityCheck.ToString.Length - 1, 1)
        Dim WorkValue As Integer = 0

        ' A last digit of 0 becomes 10 so the result is 0, not 10, keeping the digit within 0 to
        ' 9.
        If (CInt(LastDigitString) = 0) Then
            WorkValue = 10
        Else
            WorkValue = CInt(LastDigitString)
        End If

        Dim CheckDigit As Integer = 0

        CheckDigit = 10 - WorkValue

        Return CheckDigit.ToString
    End Function

    Public Shared Function ISBNAppendCheckSum(value As String) As String
        '*************************************************************
        'To call:   value = ISBNAppendCheckSum(value)
        Dim i As Integer

        ' The candidate is the last character, which CalculateISBN10Checksum leaves out of the
        ' sum, so the loop and the X check after it stop at the one character that method returns.
        For i = 0 To 9
            If ISBN_IsOkay(value & i.ToString) = True Then
                Return value & i.ToString
            End If
        Next
        If ISBN_IsOkay(value & "X") = True Then
            Return value & "X"
        End If

        Return value & "?" 'can't figure out check sum
    End Function

    ''' <summary>
    ''' Returns False when the digits differ. The last character is compared as given, so a trailing
    ''' lowercase x or punctuation never matches.
    ''' </summary>
    Public Shared Function ISBN_IsOkay(strISBN As String) As Boolean
        '********************************************************
        'this function returns true if the isbn is valid
        '********************************************************

        If CalculateISBN10Checksum(strISBN) = Right(strISBN, 1) Then
            Return True
        End If
    End Function

    Public Shared Function CalculateISBN10Checksum(strISBN As String) As String
        Dim lngTotal As Long = 0
        Dim lngPosition As Long = 0

        ' Hyphens and parentheses are removed before weighting so they do not shift the positions.
        strISBN = Replace(strISBN, "-", "")
        strISBN = Replace(strISBN, "(", "")
        strISBN = Replace(strISBN, ")", "")


        ' The weight is the 1-based position, and the last character is left out as the check
        ' place. Example: 030640615 followed by 2 sums to 145, and 145 Mod 11 = 2.
        For lngPosition = 1 To Len(strISBN) - 1
            lngTotal = lngTotal + (lngPosition * Val(Mid(strISBN, lngPosition, 1)))
        Next

        ' A remainder of 10 is returned as X.
        If lngTotal Mod 11 = 10 Then
            Return "X"
        Else
            Return Trim(CStr(lngTotal Mod 11))
        End If

    End Function


End Class
