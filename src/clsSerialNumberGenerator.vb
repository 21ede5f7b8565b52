''' ----------------------------------------------------------------------------------------------------
''' <summary>
''' This class is used to create/check serial numbers that are given to users.
''' </summary>
''' ----------------------------------------------------------------------------------------------------
Public Class clsSerialNumberGenerator
    ''' <summary>
    ''' Digit alphabet for both base conversions: each character's position is its digit value,
    ''' giving 35 digits. It contains no 9, which is why 9 can pad generated serials and is stripped
    ''' before validation.
    ''' </summary>
    Const m_DIGITS As String = "X1K2N3T468ABCDWEZFGHIJ0LM7OPQRYS5UV"
    ''' <summary>
    ''' Each half of a valid serial's 18-digit decimal form must be an exact multiple of its
    ''' divisor. The generator builds the halves that way and IsSerialNumberValid checks it.
    ''' </summary>
    Private m_1stNumberDivisible As Integer = 9437173
    Private m_2ndNumberDivisible As Integer = 8893216

    ''' <summary>
    ''' Rethrows the caught exception; the function name is not added to it.
    ''' </summary>
    Private Sub ErrorHandlerPrivate(ByVal a_ex As Exception, ByVal a_functionName As String)
        Throw a_ex
    End Sub

    ''' <summary>
    ''' Regenerates until the candidate passes IsSerialNumberValid, so every returned serial
    ''' satisfies the same checks callers use.
    ''' </summary>
    Public Function GenerateSerialNumber() As String
        Dim l_serialNumber As String
        l_serialNumber = GenerateSerialNumberPrivate()
        While IsSerialNumberValid(l_serialNumber) <> True
            l_serialNumber = GenerateSerialNumberPrivate()
        End While
        Return l_serialNumber
    End Function

    Private Function GenerateSerialNumberPrivate() As String
        Const l_base As Short = 35

        ' The largest multiplier that keeps each product within nine digits: 999999999 \ 9437173
        ' is 105 and 999999999 \ 8893216 is 112, so the random factors lie in 1..105 and 1..112.
        Dim l_1stMaxNumber As Integer = 999999999 \ m_1stNumberDivisible
        Dim l_2ndMaxNumber As Integer = 999999999 \ m_2ndNumberDivisible

        Dim l_1stNumber As Integer
        Dim l_2ndNumber As Integer
        l_1stNumber = m_1stNumberDivisible * GetRandomInteger(1, l_1stMaxNumber)
        l_2ndNumber = m_2ndNumberDivisible * GetRandomInteger(1, l_2ndMaxNumber)

        Dim l_inputString As String
        Dim l_base10Id As String
        Dim l_base35Id As String
        ' Both multiples are zero-padded to nine digits and joined into one 18-digit decimal
        ' string, the layout IsSerialNumberValid splits apart again.
        l_inputString = FormatString(l_1stNumber.ToString, 9, "0", "R") _
            & FormatString(l_2ndNumber.ToString, 9, "0", "R")
        l_base10Id = DecimalToBase(l_inputString, l_base)
        ' Pads on the left with 9s, a character absent from the alphabet, to exactly 12
        ' characters, which are then grouped as XXXX-XXXX-XXXX.
        l_base35Id = FormatString(l_base10Id, 12, "9", "R")

        Dim l_outputString As String
        l_outputString = l_base35Id.Substring(0, 4) & "-" & l_base35Id.Substring(4, 4) _
            & "-" & l_base35Id.Substring(8, 4)

        Return l_outputString
    End Function

    ''' <summary>
    ''' Reverses the generator. It drops dashes, requires 12 characters, drops the 9 padding and
    ''' requires at least 10 alphabet digits. It then converts back to decimal, re-pads to 18 digits
    ''' and tests both nine-digit halves for divisibility. Any exception yields False instead of
    ''' propagating.
    ''' </summary>
    Public Function IsSerialNumberValid(ByVal a_serialNumber As String) As Boolean
        Try
            If String.IsNullOrEmpty(a_serialNumber) = True Then
                Return False
            End If

            a_serialNumber = a_serialNumber.Replace("-", "")

            'Make sure we have a string of the correct length
            If a_serialNumber.Length <> 12 Then
                Return False
            End If

            'Remove all the 9 characters
            a_serialNumber = a_serialNumber.Replace("9", "")

            'Make sure there are enough characters left
            If a_serialNumber.Length < 10 Then
                Return False
            End If

            'Check that all remaining characters are in the DIGITS constant
            For x As Integer = 0 To a_serialNumber.Length - 1
                If m_DIGITS.Contains(a_serialNumber.Substring(x, 1)) = False Then
                    Return False
                End If
            Next

            Dim l_startingBase As Short = 35
            Dim l_base10Id As String

            'Convert to Base 10 Id
            l_base10Id = BaseToDecimal(a_serialNumber, l_startingBase)
            If IsNumeric(l_base10Id) = False Then
                Return False
            End If
            ' Zero padding restores the leading zeros lost in conversion, so the split falls at
            ' the same place as in the generator.
            l_base10Id = FormatString(l_base10Id, 18, "0", "R")

            Dim l_1stNumber As String
            Dim l_2ndNumber As String

            l_1stNumber = l_base10Id.Substring(0, 9)
            l_2ndNumber = l_base10Id.Substring(9, 9)

            ' A nine-digit half always fits in an Integer, so ValInteger converts it without
            ' overflow.
            If ValInteger(l_1stNumber) Mod m_1stNumberDivisible <> 0 Then
                Return False
            End If
            If ValInteger(l_2ndNumber) Mod m_2ndNumberDivisible <> 0 Then
                Return False
            End If

            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds the smallest power of the base above the number, then emits one digit per lower power
    ''' while the remainder is at least 1e-11. For 73 in base 35, the powers stop at 2. That gives
    ''' digit 2 (K) for 35^1 with remainder 3, then digit 3 (2), so the result is K2.
    ''' </summary>
    Private Function DecimalToBase(ByVal a_number As String, ByVal a_base As Short) As String
        'Converts a decimal value to the given base (2-35)
        Dim mypow As Integer
        Dim remaining As Decimal

        'Validate
        If IsNumeric(a_number) = False Then
            Throw New ArgumentException("The value to be converted must be a number")
        End If
        If Val(a_number) < 0 Then
            Throw New ArgumentException("The value to be converted must be positive")
        End If
        If a_base < 2 Or
     a_base > 35 Then
            Throw New ArgumentException("Base must be in range 2-35")
        End If

        mypow = -1
        'Find largest power of base that goes into init value
        Do
            mypow = mypow + 1
        Loop While (CDec(a_base ^ mypow) <= CDec(a_number))


        remaining = a_number

        Dim l_workingLocation As Integer
        Dim sb As New System.Text.StringBuilder

        'work from left to right
        Do
            mypow = mypow - 1
            If mypow = -1 Then
                sb.Append(".")
            End If 'radix point
            l_workingLocation = Math.Truncate(remaining / (a_base ^ mypow))
            ' A truncated quotient equal to the base is written with the zero digit.
            If l_workingLocation = a_base Then
                sb.Append(m_DIGITS.Chars(0))
            Else
                sb.Append(m_DIGITS.Chars(l_workingLocation))
            End If
            remaining = remaining - (l_workingLocation * CDec(a_base ^ mypow))
        Loop Until remaining < 0.00000000001
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Reads digits left to right, giving the first digit the highest power; with a radix point,
    ''' the exponent starts at one less than the number of digits before it. K2 in base 35 gives 2 x
    ''' 35 + 3 = 73, the inverse of DecimalToBase.
    ''' </summary>
    Private Function BaseToDecimal(ByRef a_number As String, ByRef a_base As Short) As String
        'Converts a value (up to base 35) to a decimal value.
        'Validate
        If a_base < 2 Or
     a_base > 35 Then
            Throw New ArgumentException("The base is out of range 2-35.")
        End If

        Dim multiplier As Integer
        If InStr(a_number, ".") Then
            multiplier = InStr(a_number, ".") - 2
        Else
            multiplier = Len(a_number) - 1
        End If
        Dim l_digit As Decimal = 0
        Dim working As Integer
        For i As Integer = 1 To a_number.Length
            If Mid(a_number, i, 1) = "." Then Continue For
            working = m_DIGITS.IndexOf(Mid(a_number, i, 1))
            ' A character outside the alphabet throws. IsSerialNumberValid filters such characters
            ' earlier and treats any throw as invalid.
            If working < 0 Then
                Throw New ArgumentException("The number is not stored in the correct base.")
            End If
            l_digit = l_digit + (working * CDec(a_base ^ multiplier))
            multiplier = multiplier - 1
        Next
        Return l_digit.ToString
    End Function

    Private r As Random

    Private Function GetRandomInteger(ByVal a_low As Integer, ByVal a_high As Integer) As Integer
        Try
            ' One Random is created on first use and reused, so repeated draws in
            ' GenerateSerialNumber come from the same sequence.
            If r Is Nothing Then
                r = New Random()
            End If
            ' Random.Next excludes its upper bound, so adding 1 makes a_high inclusive.
            Return r.Next(a_low, a_high + 1)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetRandomNumber(low,high)")
        End Try
    End Function
    Private Function GetRandomInteger() As Integer

        Try
            GetRandomInteger(0, 2147483646)
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "GetRandomNumber")
        End Try
    End Function

    ''' <summary>
    ''' Right justification pads or cuts on the left, any other value on the right. ("123", 5, "0",
    ''' "R") gives 00123 and ("1234567", 5, "0", "R") gives 34567.
    ''' </summary>
    Private Function FormatString(ByVal a_value As String, ByVal a_length As Integer, ByVal a_fillChar As String, Optional a_justify As String = "") As String
        'Makes a_value a_length chars long - cuts or adds fillChar depending on justify

        Try
            a_value = a_value.Trim()

            If a_justify.ToUpper.StartsWith("R") = True Then
                a_value = StrDup(a_length, a_fillChar) & a_value
                Return a_value.Substring(a_value.Length - a_length)
            Else
                a_value = a_value & StrDup(a_length, a_fillChar)
                Return a_value.Substring(0, a_length)
            End If
        Catch ex As Exception
            ErrorHandlerPrivate(ex, "FormatString")
            Return ""
        End Try
    End Function

    ''' ----------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Converts a value to an Integer value.  If the a_value cannot be converted to an integer
    ''' the function will return the a_errorValue value.
    ''' </summary>
    ''' <param name="a_value">An Object value that will be converted to an Integer.</param>
    ''' <param name="a_errorReturn">The value to return if a_value cannot be converted to an Integer.</param>
    ''' <returns>An Integer value.</returns>
    ''' <remarks>
    ''' Created : 1-Apr-05
    ''' Modified: 1-Apr-05
    ''' </remarks>
    ''' ----------------------------------------------------------------------------------------------------
    Private Function ValInteger(ByVal a_value As Object, Optional ByVal a_errorReturn As Integer = 0) As Integer
        Try
            ' Non-numeric text returns a_errorReturn, and so does a number outside the Integer
            ' range, because CInt throws on it.
            If IsNumeric(a_value) Then
                Return CInt(a_value)
            Else
                Return a_errorReturn
            End If
        Catch
            Return a_errorReturn
        End Try
    End Function 'ValInteger

End Class
