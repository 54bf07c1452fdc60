Imports VB = Microsoft.VisualBasic
Public Class ssArrays
    Public Shared Sub ssPrintIndexAndValues(ByVal myArray As Array)
        Dim sidxCounter As Integer
        For sidxCounter = myArray.GetLowerBound(0) To myArray.GetUpperBound(0)
        Next
    End Sub
    ' function that concatenates an array with a character specified 
    Public Shared Function ssConcatenateWithChar(ByVal arrIn As Array, ByVal strChar As String) As String
        Dim sidxCounter As Integer
        Dim strTemp As String
        strTemp = ""
        For sidxCounter = 0 To UBound(arrIn, 1)
            strTemp = strTemp & arrIn(sidxCounter) & strChar
        Next
        ' Drops the trailing separator: {"a","b"} with "," builds "a,b," and returns "a,b". The
        ' check keeps Left from getting a negative length.
        If Len(strTemp) >= Len(strChar) Then
            strTemp = VB.Left(strTemp, Len(strTemp) - Len(strChar))
        End If
        ssConcatenateWithChar = strTemp
    End Function
    Public Shared Function ssSplitStringOnChar(ByVal strIn As String, _
                                               ByVal strChar As String, _
                                               ByVal intIndex As Integer, _
                                               Optional ByVal blnForInClause As Boolean = False) As String
        Dim arrTemp() As String
        Dim sidxCounter As Integer
        ssSplitStringOnChar = ""
        If strIn = "" Then
            ' to handle Is Nothing and Is Empty
            If blnForInClause Then
                ssSplitStringOnChar = "()"
            End If
            Exit Function
        End If
        Try
            arrTemp = VB.Split(strIn, strChar)
            ' if there is no character found, then return the string back
            If InStr(strIn, strChar) = 0 Then
                If blnForInClause Then
                    ' No separator, so sidxCounter is still 0 and the whole input is the single
                    ' item, e.g. ('a').
                    ssSplitStringOnChar = "('" & arrTemp(sidxCounter) & "')"
                Else
                    ssSplitStringOnChar = arrTemp(sidxCounter)
                End If

                Exit Function
            End If
            ' concatenate all the values into a string and return
            ' return empty string if no value is found in the array
            ' to handle scenarios that the intIndex is beyond the upper limit of the dim
            If blnForInClause Then
                For sidxCounter = 0 To UBound(arrTemp)
                    ' add opening parentheses and single quotes if sidxCounter = 0
                    ' close parentheses and single quotes if sidxCounter = UBound(arrTemp)
                    Select Case sidxCounter
                        Case 0
                            ' The separator was found, so there are at least two items and Case 0
                            ' never meets Case UBound; "a,b,c" gives ('a','b','c').
                            ssSplitStringOnChar = "('" & arrTemp(sidxCounter) & "',"
                        Case UBound(arrTemp)
                            ssSplitStringOnChar = ssSplitStringOnChar & "'" & arrTemp(sidxCounter) & "')"
                        Case Else
                            ssSplitStringOnChar = ssSplitStringOnChar & "'" & arrTemp(sidxCounter) & "',"
                    End Select
                Next
            Else
                ' An intIndex outside the array throws, and the catch leaves the empty result set
                ' above.
                ssSplitStringOnChar = arrTemp(intIndex)
            End If
        Catch ex As Exception
        End Try

    End Function
    Public Shared Function ssCreateArrayOnChar(ByVal strIn As String, _
                                                ByVal strChar As String, _
                                                ByVal blnRemoveSpaces As Boolean) As String()
        Dim arrTemp() As String
        ssCreateArrayOnChar = Nothing
        Try
            If blnRemoveSpaces Then
                ' Spaces go before splitting, so "a, b" gives {"a","b"}.
                strIn = Replace(strIn, " ", "")
            End If
            arrTemp = VB.Split(strIn, strChar)
            ssCreateArrayOnChar = arrTemp
        Catch ex As Exception
        End Try
    End Function

    Public Shared Function ssIsInArray(ByVal strTest As String, ByVal strArray As Array) As Boolean
        Dim intCounter As Short
        ssIsInArray = False
        ' Scans the whole array without stopping at the first match.
        For intCounter = 0 To UBound(strArray)
            If strArray(intCounter) = strTest Then
                ssIsInArray = True
            End If
        Next
    End Function
    Public Shared Function ssGetSequenceFromArray(ByVal strArray As Array, ByVal strTest As String) As Integer
        Dim sidxCounter As Integer
        ' Returns the index of the first match, or -1 when there is none.
        ssGetSequenceFromArray = -1
        For sidxCounter = 0 To UBound(strArray)
            If strArray(sidxCounter) = strTest Then
                ssGetSequenceFromArray = sidxCounter
                Exit For
            End If
        Next
    End Function
    Public Shared Function ssMaxIndexInArray(ByVal intIn() As Integer) As Integer
        Dim intCounter As Short
        Dim intMaxValue As Integer
        ssMaxIndexInArray = 0
        ' The running maximum starts below every value, so negatives can win; the strict > keeps
        ' the first of equal maxima, {3,7,7} gives 1.
        intMaxValue = Integer.MinValue
        For intCounter = 0 To intIn.GetUpperBound(0)
            If intIn(intCounter) > intMaxValue Then
                intMaxValue = intIn(intCounter)
                ssMaxIndexInArray = intCounter
            End If
        Next
    End Function
End Class
