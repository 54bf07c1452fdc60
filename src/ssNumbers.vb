' Shared helpers for range checks, rounding, pulling numbers out of text, type tests and padding.
' Several rounding methods turn the number into text and split it at a decimal point.
' ssConvertToInteger, ssZeroNullValue and ssIsNumeric catch conversion failures and return 0 or
' False instead. Only ssRandomNumber keeps state, one Random created on its first call.
Imports System.Math
Public Class ssNumbers
    ''' <summary>
    ''' Inclusive mode widens each bound by one so the strict comparisons admit the end points: (5,
    ''' 1, 5, True) tests 0 &lt; 5 &lt; 6 and returns True, while with False it returns False.
    ''' </summary>
    Public Shared Function ssIntIsBetween(ByVal intIn As Integer, ByVal intLower As Integer, ByVal intHigher As Integer, ByVal blnInclusive As Boolean) As Boolean
        Dim blnResult As Boolean = False

        If blnInclusive Then
            intLower = intLower - 1
            intHigher = intHigher + 1
        End If

        If intIn > intLower Then
            If intIn < intHigher Then
                blnResult = True
            End If
        End If

        Return blnResult
    End Function

    Public Shared Function ssGetNumberFromLetter() As Double

    End Function

    ''' <summary>
    ''' A minus sign at either end makes the result negative; all characters but digits and points
    ''' are dropped and runs of points shrink to one before Val reads the rest, so "-£1,234.50"
    ''' returns -1234.5.
    ''' </summary>
    Public Shared Function ssNumberFromString(ByVal strIN As String) As Double
        Dim intNegative As Short
        If Left$(strIN, 1) = "-" Or Right$(strIN, 1) = "-" Then
            intNegative = -1
        Else
            intNegative = 1
        End If

        Dim intCount As Short
        Dim strNumeric As String = ""

        For intCount = 1 To Len(strIN)
            If IsNumeric(Mid$(strIN, intCount, 1)) Or Mid$(strIN, intCount, 1) = "." Then
                strNumeric = strNumeric & Mid$(strIN, intCount, 1)
            End If
        Next

        If InStr(strNumeric, "..") > 0 Then
            Do Until InStr(strNumeric, "..") = 0
                strNumeric = Replace(strNumeric, "..", ".", 1, 1)
            Loop

        End If

        Return Val(strNumeric) * intNegative
    End Function

    Public Shared Function ssRound2DP(ByVal dblIn As Double) As Double
        Dim strNumber As String = Str(dblIn)
        Dim intLength As Short = Len(strNumber)
        Dim intPointLoc As Short = InStr(strNumber, ".")

        ' No point, or only one or two digits after it, means the value already has at most two
        ' places, so it is returned unchanged.
        Select Case intPointLoc
            Case 0, intLength - 1, intLength - 2
                Return dblIn
        End Select

        Dim strBeforePoint, strAfterPoint, strHundreds As String

        If intPointLoc = 1 Then
            strBeforePoint = "0"
        Else
            strBeforePoint = Trim(Left(strNumber, InStr(1, strNumber, ".") - 1))
        End If

        strAfterPoint = Mid(strNumber, intPointLoc + 1, 3)
        strHundreds = Left(strAfterPoint, 2)

        ' The third decimal digit decides: 2.344 keeps "34" and gives 2.34, while 2.345 gives (234
        ' + 1) / 100 = 2.35 and -2.345 gives (-234 - 1) / 100 = -2.35.
        Select Case Right(strAfterPoint, 1)
            Case "0", "1", "2", "3", "4"
                ' Rounds down: the hundredths stay as they are.
            Case "5", "6", "7", "8", "9"
                ' Counted in whole hundredths, so the carry reaches the units: 2.995 gives 3.
                Return (Val(strBeforePoint & strHundreds) + Math.Sign(dblIn)) / 100
        End Select

        Dim strReconstitute As String = strBeforePoint & "." & strHundreds
        Return Val(strReconstitute)
    End Function

    Public Shared Function ssRoundUp(ByVal dblIn As Double) As Integer
        Dim intRound As Integer = CInt(Fix(dblIn))
        ' One is added whenever Fix cut off a fraction, so 2.3 gives 3 and 2.0 stays 2.
        If intRound + 1 <> dblIn + 1 Then intRound = intRound + 1

        Return intRound
    End Function

    Public Shared Function ssConvertToInteger(ByVal strIn As String, ByVal intPrecision As Short) As Integer
        Dim intResult As Integer = 0
        Try
            If IsNumeric(strIn) Then
                ' Only 16, 32 and 64 pick a converter, and other precisions return 0. "12.5"
                ' passes IsNumeric but fails integer conversion, and values beyond the Integer
                ' range fail on assignment; both are caught and give 0.
                Select Case intPrecision
                    Case 16
                        intResult = Convert.ToInt16(strIn)
                    Case 32
                        intResult = Convert.ToInt32(strIn)
                    Case 64
                        intResult = Convert.ToInt64(strIn)
                End Select
            End If
        Catch ex As Exception
        End Try

        Return intResult
    End Function

    Public Shared Function ssAvoidFloatingPointIssues(ByVal dblIn As Double, Optional ByVal intPrecision As Short = 2) As Double
        Dim dblResult As Double = 0
        Dim dblFraction As Double = Math.Abs(dblIn Mod 1) 'Isolate digits after point

        ' Near-whole values snap to the nearest whole number: at precision 2, 2.9995 gives 3 and
        ' 4.004 gives 4, but 2.95 is returned as it is. Precisions outside 1 to 4 never snap.
        Select Case intPrecision
            Case 1
                If dblFraction > 0.91 Or dblFraction < 0.09 Then dblResult = Convert.ToDouble(Convert.ToInt64(dblIn))
            Case 2
                If dblFraction > 0.991 Or dblFraction < 0.009 Then dblResult = Convert.ToDouble(Convert.ToInt64(dblIn))
            Case 3
                If dblFraction > 0.9991 Or dblFraction < 0.0009 Then dblResult = Convert.ToDouble(Convert.ToInt64(dblIn))
            Case 4
                If dblFraction > 0.99991 Or dblFraction < 0.00009 Then dblResult = Convert.ToDouble(Convert.ToInt64(dblIn))
        End Select

        If dblResult = 0 Then dblResult = dblIn
        Return dblResult
    End Function

    ''' <summary>
    ''' Example, if a mathematical calculation returns a value of 3.00000 then the value 3 is returned.
    ''' </summary>
    ''' <param name="strIn">String to process. MUST be the string version of a number, including the decimal point</param>
    ''' <returns>As above</returns>
    Public Shared Function ssMinimiseNumber(ByVal strIn As String) As String
        Dim strTemp As String = strIn
        ' Zeros are cut from the end one at a time until another digit or the point appears; a
        ' bare trailing point goes too, so "3.000" gives "3" and "2.50" gives "2.5".
        Do
            If Right(strTemp, 1) = "0" Then
                strTemp = Left(strTemp, Len(strTemp) - 1)
                If Right(strTemp, 1) = "." Then
                    strTemp = Left(strTemp, Len(strTemp) - 1)
                    Return strTemp
                End If
            Else
                Return strTemp
            End If
        Loop

        Return strTemp
    End Function

    Public Shared Function ssIsInteger(ByVal strIn As String) As Boolean
        Dim blnResult As Boolean = False

        Dim intTemp As Integer = 0
        ' TryParse rejects text with a point or beyond the 32-bit range, so "12.0" and
        ' "3000000000" give False.
        If Int32.TryParse(strIn, intTemp) Then Return True

        Return blnResult
    End Function

    Public Shared Function ssIsDecimal(ByVal strIN As String) As Boolean
        Dim blnResult As Boolean = False

        If IsNumeric(strIN) Then
            ' Numeric text counts as decimal only when ssStrings.ssGetCharCount reports exactly
            ' one point.
            If ssStrings.ssGetCharCount(strIN, ".", False) = 1 Then Return True
        End If

        Return blnResult
    End Function

    Public Shared Function ssZeroNullValue(ByVal aValue As Object) As Double
        Dim dblResult As Double = 0
        Try
            dblResult = Convert.ToDouble(aValue)
        Catch ex As Exception
        End Try

        Return dblResult
    End Function

    Public Shared Function ssRandomNumber(ByVal intMin As Integer, ByVal intMax As Integer) As Integer
        ' Static keeps one generator for every call. Next excludes its upper bound, hence intMax +
        ' 1, so that intMax itself can be drawn.
        Static objRandomNumber As New Random

        Dim intResult As Integer = objRandomNumber.Next(intMin, intMax + 1)
        Return intResult
    End Function

    ''' <returns>True or False</returns>
    Public Shared Function ssIsEvenNumber(ByVal intIn As Integer) As Boolean
        If intIn Mod 2 = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Rounds to a whole number, rounding up when the digits after the point are at least intDownLimit / 10.
    ''' </summary>
    ''' <param name="dblIn">Value to compute</param>
    Public Shared Function ssCustomRound(ByVal dblIn As Double, Optional ByVal intDownLimit As Integer = 5, Optional ByVal blnReturn1ForLT1 As Boolean = False) As Double
        ' Zero and values whose invariant text has no point return at once; with blnReturn1ForLT1,
        ' any value under 1, negatives included, returns 1.
        If dblIn = 0 Then Return 0.0
        If dblIn.ToString(Globalization.CultureInfo.InvariantCulture).Contains(".") = False Then Return dblIn

        If blnReturn1ForLT1 Then
            If dblIn < 1 Then Return 1.0
        End If

        Dim strBeforePoint, strAfterPoint As String
        strBeforePoint = ssStrings.ssLeftOfChar(dblIn.ToString(Globalization.CultureInfo.InvariantCulture), ".")
        strAfterPoint = "." & ssStrings.ssRightOfChar(dblIn.ToString(Globalization.CultureInfo.InvariantCulture), ".")

        Dim dblAfterPoint As Double = Convert.ToDouble(strAfterPoint, Globalization.CultureInfo.InvariantCulture)

        ' With the default limit of 5, 2.5 gives 3 and 2.49 gives 2. Negatives round away from
        ' zero in the same way, so -2.7 gives -3.
        If dblAfterPoint >= (intDownLimit / 10) Then
            ' A higher limit moves the cut-off: with intDownLimit 7, 2.65 gives 2 and 2.7 gives 3.
            Return Convert.ToInt64(strBeforePoint) + Math.Sign(dblIn)
        Else
            Return Convert.ToInt64(strBeforePoint)
        End If
    End Function

    ''' <summary>
    ''' Ceiling rounds toward positive infinity, so negatives move toward zero: (-2.309, 2) gives
    ''' -2.3.
    ''' </summary>
    Public Shared Function ssRoundUp(ByVal dblIn As Double, ByVal intDPs As Short) As Double
        ' For example, (2.301, 2) gives Ceiling(230.1) / 100 = 2.31.
        ' Decimal keeps exact values exact: 1.1 * 100 is 110 there, not 110.00000000000001.
        Return CDbl(Ceiling(CDec(dblIn) * CDec(10 ^ intDPs)) / CDec(10 ^ intDPs))
    End Function

    ''' <summary>
    ''' Zeros go in front until the length reaches intPadTo, so (7, 3) gives "007"; longer numbers
    ''' come back unchanged.
    ''' </summary>
    Public Shared Function ssPadNumber(ByVal intNumber As Integer, ByVal intPadTo As Integer) As String
        Dim strResult As String = intNumber.ToString
        Dim intNumLength As Integer = intNumber.ToString.Length

        If intNumLength < intPadTo Then
            Do Until intNumLength = intPadTo
                strResult = "0" & strResult
                intNumLength = intNumLength + 1
            Loop
        End If

        Return strResult
    End Function

    Public Shared Function ssIsNumeric(ByVal strIn As String) As Boolean
        Try
            strIn = strIn.Replace("£", "")
            strIn = strIn.Replace("$", "")
            strIn = strIn.Replace("€", "")
            strIn = strIn.Replace(",", "")
            strIn = strIn.Replace("-", "")
            strIn = strIn.Replace("+", "")

            Dim dblTest As Double = Convert.ToDouble(strIn)

            Return True
        Catch ex As Exception

        End Try

        Return False
    End Function

    Public Shared Function ssIsInIntegerArray(ByVal intTest As Integer, ByVal intArray() As Integer) As Boolean
        Dim blnResult As Boolean = False

        ' Every element is visited with no early exit; an empty array has upper bound -1, so the
        ' loop never runs and False is returned.
        For index As Int16 = 0 To intArray.GetUpperBound(0)
            If intArray(index) = intTest Then blnResult = True
        Next

        Return blnResult
    End Function
End Class
