Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Public Class ssStrings
    Public Shared Function ssUserCancelledString() As String
        Return "FHum59uxjcLL" ' just a random string that (hopefully) a user would never type, deliberately or accidentally
    End Function
    Public Shared Function ssEncryptionKey() As String
        Return "ENCRYPTION_KEY_PLACEHOLDER"
    End Function
    Public Shared Function FolderFromFileName(FileFullPath As String) As String
        ' gets the folder out of a path and filename string,
        ' returning the path and folder with trailing backslash
        Dim intLength As Integer
        intLength = FileFullPath.LastIndexOfAny("\")
        intLength += 1
        Return FileFullPath.Substring(0, intLength)
    End Function
    Public Shared Function NameOnlyFromFullPath(FileFullPath As String) As String
        ' Returns just the name of a file from a full path and filename string
        ' eg: mypathandfolder\myname.ext retrieves "myname.ext"
        Dim intLength As Integer
        intLength = FileFullPath.LastIndexOfAny("\")
        intLength += 1
        Return FileFullPath.Substring(intLength, Len(FileFullPath) - intLength)
    End Function
    Public Shared Function ssReplaceNullString(strText As String, strReplacement As String) As String
        ' checks if passed string is only spaces or an empty string
        ' if so, replaces with passed replacement string
        Dim strOut As String = strText
        Try
            If Len(Replace(Trim(strText), " ", "")) = 0 Then strOut = strReplacement
        Catch ex As Exception

        End Try
        Return strOut
    End Function
    Public Shared Function ssReplaceChr13(strIn As String) As String
        ' removes breaks added to paste text in Windows 7 
        ' !!NOTE: Keeps breaks in Windows 8
        Dim strOut As String = strIn
        Try
            strOut = Replace(strIn, Chr(13), "")
        Catch ex As Exception

        End Try
        Return strOut
    End Function
    Public Shared Function ssStripQuotes(strIn As String) As String
        Dim strTest As String = ""
        If InStr(1, strIn, Chr(34)) > 0 Or InStr(1, strIn, "'") > 0 Then
            Dim intIndex As Short
            For intIndex = 1 To Len(strIn)
                If Asc(Mid(strIn, intIndex, 1)) = 34 Then
                    ' nothing
                ElseIf Asc(Mid(strIn, intIndex, 1)) = 39 Then

                Else
                    strTest = strTest & Mid(strIn, intIndex, 1)
                End If
            Next
        Else
            strTest = strIn
        End If
        Return strTest
    End Function
    Public Shared Function ssStripBrackets(strIn As String) As String
        Dim strTest As String = ""
        If InStr(1, strIn, "(") > 0 Or InStr(1, strIn, ")") > 0 Then
            Dim intIndex As Short
            For intIndex = 1 To Len(strIn)
                If Asc(Mid(strIn, intIndex, 1)) = 40 Then
                    ' nothing
                ElseIf Asc(Mid(strIn, intIndex, 1)) = 41 Then

                Else
                    strTest = strTest & Mid(strIn, intIndex, 1)
                End If
            Next
        Else
            strTest = strIn
        End If
        Return strTest
    End Function
    Public Shared Function ssStripPercentAndQuestion(strIn As String) As String
        Dim strTest As String = ""
        If InStr(1, strIn, "%") > 0 Or InStr(1, strIn, "?") > 0 Then
            Dim intIndex As Short
            For intIndex = 1 To Len(strIn)
                If Asc(Mid(strIn, intIndex, 1)) = 37 Then
                    ' nothing
                ElseIf Asc(Mid(strIn, intIndex, 1)) = 63 Then

                Else
                    strTest = strTest & Mid(strIn, intIndex, 1)
                End If
            Next
        Else
            strTest = strIn
        End If
        Return strTest
    End Function
    Public Shared Function ssStripTildeAndStar(strIn As String) As String
        Dim strTest As String = ""
        If InStr(1, strIn, "~") > 0 Or InStr(1, strIn, "*") > 0 Then
            Dim intIndex As Short
            For intIndex = 1 To Len(strIn)
                If Asc(Mid(strIn, intIndex, 1)) = 126 Then
                    ' nothing
                ElseIf Asc(Mid(strIn, intIndex, 1)) = 42 Then

                Else
                    strTest = strTest & Mid(strIn, intIndex, 1)
                End If
            Next
        Else
            strTest = strIn
        End If
        Return strTest
    End Function
    Public Shared Function ssSuperTrim(strIn As String) As String
        Dim strOut As String = strIn
        Try
            strOut = Trim(strIn)
            While InStr(strOut, " ") <> 0
                strOut = strOut.Replace(" ", "")
            End While
        Catch ex As Exception

        End Try
        Return strOut
    End Function
    Public Shared Function ssChangeSep(strIn As String, NewSep As String, Optional OldSep As String = "") As String
        Dim strOut As String = ""

        If strIn = "" Or IsDBNull(strIn) = True Then
            Return strOut
        Else
            If OldSep = "" Or IsDBNull(OldSep) = True Then
                OldSep = Chr(13)
            End If
            If InStr(1, strIn, OldSep) = 0 Then
                Return strIn
            End If

            Dim intPos As Short
            For intPos = 1 To Len(strIn)
                If Mid(strIn, intPos, 1) = OldSep Then
                    Mid(strIn, intPos, 1) = NewSep
                End If
            Next
        End If
        Return strIn
    End Function
    Public Shared Function ssSpaceSep(strIn As String) As String
        Dim intLoop As Short = 1
        Dim intPos As Short

        Do
            intPos = InStr(1, strIn, CStr(intLoop))
            If intPos > 0 Then
                Mid(strIn, intPos) = " "
            End If
            intLoop += 1
        Loop While intLoop <= 4

        Return strIn
    End Function
    Public Shared Function ssReplace(strInput As String, strFindEvery As String, strReplaceWith As String) As String
        ' my version of replace to take the pleasure out of keying it constantly
        Dim strOut As String

        strOut = Replace(strInput, strFindEvery, strReplaceWith)

        Return strOut
    End Function
    Public Shared Function ssStringCleanse(ByVal strIn As String, ByVal iChr As Short)
        ' Purpose   : steps through a string, removing all occurrences of a particular character
        ' Inputs    : strIn - string with characters
        '             iChr - AppsChar of character to be removed
        ' Outputs   : Original string without character passed
        ' Note      : Needed because I'm sick of the times I've accidentally copied
        '             a Chr(10) line feed across

        Dim strOut As String = ""
        Dim intIndex As Integer

        If InStr(1, strIn, Chr(iChr)) > 0 Then
            For intIndex = 1 To Len(strIn)
                If Asc(Mid(strIn, intIndex, 1)) = iChr Then
                    '
                Else
                    strOut = strOut & Mid(strIn, intIndex, 1)
                End If
            Next intIndex
            Return strOut
        Else
            Return strIn
        End If

    End Function
    Public Shared Function ssSuperCleanse(strIn As String, strReplacementChar As String, blnIncDot As Boolean) As String
        ' replaces/removes apps hates from a filename
        ' 02 October 2017
        Dim strOut As String = strIn
        strOut = strOut.Replace("<", strReplacementChar)
        strOut = strOut.Replace(">", strReplacementChar)
        strOut = strOut.Replace(":", strReplacementChar)
        strOut = strOut.Replace(";", strReplacementChar)
        strOut = strOut.Replace("/", strReplacementChar)
        strOut = strOut.Replace("\", strReplacementChar)
        strOut = strOut.Replace("|", strReplacementChar)
        strOut = strOut.Replace("?", strReplacementChar)
        strOut = strOut.Replace("*", strReplacementChar)
        strOut = strOut.Replace(",", strReplacementChar)
        If blnIncDot Then strOut = strOut.Replace(".", strReplacementChar)
        strOut = strOut.Replace("""", "")
        strOut = strOut.Replace("'", "")

        Return strOut
    End Function
    Public Shared Function ssFileNameFriendly(strIn As String) As String
        ' replaces/removes apps hates from a filename
        Dim strOut As String = strIn
        strOut = ssSuperCleanse(strOut, "", False)
        strOut = strOut.Replace("[", "")
        strOut = strOut.Replace("]", "")
        strOut = strOut.Replace("}", "")
        strOut = strOut.Replace("{", "")

        Return strOut
    End Function
    Public Shared Function ssExcelTabFriendly(strIn As String) As String
        Dim strOut As String = strIn
        strOut = ssSuperCleanse(strOut, "", False)
        strOut = strOut.Replace("[", "")
        strOut = strOut.Replace("]", "")


        Return strOut
    End Function
    Public Shared Function ssGetDoubleFromString(strIn As String, ByRef intSubSorter As Integer) As Integer
        ' in 1.2.94 began commenting
        ' converts the numbers to the left of any leading punctuation
        ' or delimiter to a whole integer
        ' these integers can then be used for sorting purposes

        Dim strTest As String = strIn
        Dim lngOut As Integer = 0

        ' remove unwanted punctuation
        strTest = strTest.Replace(";", "")
        strTest = strTest.Replace("?", "")
        strTest = strTest.Replace("*", "")
        strTest = strTest.Replace("[", "")
        strTest = strTest.Replace("]", "")
        strTest = strTest.Replace("(", "")
        strTest = strTest.Replace(")", "")
        strTest = strTest.Replace("_", "")
        strTest = strTest.Replace("\", "")

        ' handle the full stop
        If strTest.Contains(".") Then
            Try
                intSubSorter = Convert.ToInt32(ssRightOfChar(strTest, "."))
            Catch ex As Exception
                intSubSorter = 0
            End Try
            strTest = ssLeftOfChar(strTest, ".")
        End If

        ' handle dash
        If strTest.Contains("-") Then
            Try
                intSubSorter = Convert.ToInt32(ssRightOfChar(strTest, "-"))
            Catch ex As Exception
                intSubSorter = 0
            End Try
            strTest = ssLeftOfChar(strTest, "-")
        End If

        ' handle forward slash
        If strTest.Contains("/") Then
            Try
                intSubSorter = Convert.ToInt32(ssRightOfChar(strTest, "/"))
            Catch ex As Exception
                intSubSorter = 0
            End Try
            strTest = ssLeftOfChar(strTest, "/")
        End If

        ' remove the letters from the test string
        ' this could be done with multiple string replaces, maybe it'd be faster
        For intLoop As Int16 = 65 To 90 ' upper case
            strTest = strTest.Replace(Chr(intLoop), "")
        Next
        For intLoop As Int16 = 97 To 122 'lower case
            strTest = strTest.Replace(Chr(intLoop), "")
        Next

        ' get the number
        Try
            lngOut = Convert.ToDouble(strTest)
        Catch ex As Exception

        End Try

        Return lngOut
    End Function
    Public Shared Function ssStripCurrencySymbols(strIn As String) As Double
        '// 17.11.2007  in Stringlib.VB
        '// always converts to double, even no symbols, to avoid big code to check
        '//   whether symbol contained and action
        Dim strOut As String

        strOut = strIn
        strOut = strOut.Replace("$", "")
        strOut = strOut.Replace("£", "")
        strOut = strOut.Replace("€", "")

        Return Convert.ToDouble(strOut)

    End Function
    Public Shared Function ssStripNonNumbers(strIn As String) As Double
        Dim strOut As String = ""

        For intLoop As Int16 = 0 To strIn.Length - 1
            Dim chrAtIndex As Char = strIn(intLoop)
            If Char.IsDigit(chrAtIndex) Then
                strOut = strOut & chrAtIndex.ToString
            End If
            If Mid(strIn, intLoop + 1, 1) = "." Then
                strOut = strOut & "."
            End If
        Next
        Return Convert.ToDouble(strOut)
    End Function
    Public Shared Function ssSplitLongString(strIn As String, intLimit As Short) As String()
        Dim strOut() As String
        If strIn.Length <= intLimit Then
            ReDim Preserve strOut(0)
            strOut(0) = strIn
        Else
            ReDim Preserve strOut(1)
            ' split at last space possible in intLimit length
            Dim strWords() As String
            strWords = strIn.Split(" ")
            Dim intSplitAt As Short
            Dim Line1 As String = ""
            While Line1.Length < intLimit - strWords.GetUpperBound(0)
                If intSplitAt > 0 Then
                    Line1 += " "
                End If
                Line1 += strWords(intSplitAt)
                intSplitAt += 1
            End While
            Line1 = Trim(Line1)
            strOut(0) = Line1
            Dim Line2 As String = Trim(Microsoft.VisualBasic.Right(strIn, strIn.Length - strOut(0).Length))
            If Line2.Length > intLimit Then
                ReDim Preserve strOut(2)
                Line1 = ""
                While Line1.Length < intLimit - strWords.GetUpperBound(0)
                    If intSplitAt > 0 Then
                        Line1 += " "
                    End If
                    Line1 += strWords(intSplitAt)
                    intSplitAt += 1
                End While
                Line1 = Trim(Line1)
                strOut(1) = Line1
                Line2 = Trim(Microsoft.VisualBasic.Right(Line2, Line2.Length - strOut(1).Length))
                strOut(2) = Line2
            Else
                strOut(1) = Line2
            End If
        End If

        Return strOut
    End Function
    Public Shared Function ssRepeatString(strToRepeat As String, intHowMany As Short) As String
        ' repeats a string intHowMany times
        ' if somehow it's passed zero or less, returns an empty string
        Dim strOut As String = ""
        If intHowMany >= 1 Then
            For intLoop As Int16 = 1 To intHowMany
                strOut = strOut & strToRepeat
            Next
        End If
        Return strOut
    End Function
    Public Shared Function ssCleanseStringFromDelimitedFile(strIn As String) As String
        ' used to filter out strings that only contain a tab and a space, or simply a tab, when
        ' bringing in delimited data (such as from Excel)
        Dim strOut As String = strIn
        Dim strTest As String

        strTest = Replace(strIn, " ", "")
        strTest = Replace(strTest, vbTab, "")

        If strTest = "" Then
            strOut = ""
        End If
        Return strOut
    End Function
    Public Shared Function ssReverseString(strText As String) As String
        'https://stackoverflow.com/questions/3309451/why-does-stringbuilder-reverse-on-a-string-produce-an-incorrect-value-on-vb-net
        Dim charArray() As Char
        charArray = strText.ToCharArray()
        Array.Reverse(charArray)
        Return New String(charArray)
    End Function
    Public Shared Function ssStringConvert(varIn As Object) As String
        If IsDBNull(varIn) Then
            Return ""
        End If
        Return Convert.ToString(varIn)
    End Function
    Public Shared Function ssLeftOfChar(strIn As String, strChar As String) As String
        ' added 5 May 2014
        ' returns the characters before the first instance of the passed char
        Dim strOut As String = strIn
        If InStr(1, strIn, strChar) > 0 Then strOut = Trim(Microsoft.VisualBasic.Left(strIn, InStr(1, strIn, strChar) - 1))
        Return strOut
    End Function
    Public Shared Function ssRightOfChar(strIn As String, strChar As String) As String
        ' added Mar 2018
        ' returns the characters AFTER the first instance of the passed char
        Dim strOut As String = strIn
        If InStr(1, strIn, strChar) > 0 Then strOut = Trim(Microsoft.VisualBasic.Mid(strIn, InStr(1, strIn, strChar) + 1, Len(strIn) - InStr(1, strIn, strChar) + 1))
        Return strOut
    End Function
    Public Shared Function ssBetweenTwoChars(ByVal strIn As String, ByVal strChar As String) As String
        ' added 5 May 2014
        ' returns the characters BETWEEN the first and second instances of the passed char 
        '  eg TESTER, T 
        ' returns ES
        Dim strOut As String = strIn
        Dim intPos As Short
        Dim intFirstPos As Short

        If InStr(1, strOut, strChar) > 0 Then
            intFirstPos = InStr(strIn, strChar)
            intPos = intFirstPos + 1
            If InStr(intPos, strIn, strChar) > 0 Then
                strOut = Trim(Mid(strOut, InStr(1, strOut, strChar) + 1, Len(strOut) - InStr(1, strOut, strChar) + 1))
                strOut = Trim(Microsoft.VisualBasic.Left(strOut, (InStr(1, strOut, strChar)) - 1))
            End If
        End If

        Return strOut

    End Function
    Public Shared Function ssRightOfTwoChars(strIn As String, strChar As String) As String
        ' returns the characters after the SECOND instance of 'char'
        ' eg  passed ssRightOfTwoChars("-$55.00 excessive",".")
        ' returns '00 excessive'

        Dim strOut As String = ""
        If InStr(1, strIn, strChar) > 0 Then strOut = Trim(Mid(strIn, InStr(1, strIn, strChar) + 1, Len(strIn) - InStr(1, strIn, strChar) + 1))
        If InStr(1, strOut, strChar) > 0 Then strOut = Trim(Mid(strOut, InStr(1, strOut, strChar) + 1, Len(strOut) - InStr(1, strOut, strChar) + 1))

        Return strOut
    End Function
    Public Shared Function ssClearBetweenChars(strIn As String, strChar1 As String, strChar2 As String) As String
        ' intended to help sort SA addresses back into enquiry lines
        ' removes the text from the first strChar1 up to the first strChar2
        ' and joins what is left either side with a single space
        ' there is probably a string call that does this but take me 15 minutes to
        ' write this as opposed to find the right it.
        ' added 22 October 2020
        If InStr(1, strIn, strChar1) = 0 Then Return strIn
        If InStr(1, strIn, strChar2) = 0 Then Return strIn

        ' first find test enclosed in strChar1
        Dim strDoneSoFar As String
        strDoneSoFar = ssLeftOfChar(strIn, strChar1)
        strDoneSoFar &= " "
        strDoneSoFar &= ssRightOfChar(strIn, strChar2)
        ' replace any double spaces with singles
        Dim strOut As String
        strOut = Replace(strDoneSoFar, "  ", " ")


        Return strOut
    End Function
    Public Shared Function ssTextAddTabs(strIn As String) As String
        ' added 13 Jan 2014
        ' adds tabs after every line break,
        ' converts text from notepad to a value that
        ' can be put in to a single 255 char memo field in Access
        ' uses this to create the string, then pastes CHR(9)
        ' as the tab character

        Dim strOut As String = strIn
        Dim intPos As Short

        If InStr(1, strOut, Chr(13)) > 0 Then
            For intPos = 1 To Len(strOut)
                If Mid(strOut, intPos, 1) = Chr(13) Then
                    Mid(strOut, intPos, 1) = Chr(9)
                End If
            Next
        End If

        Return strOut
    End Function
    Public Shared Function ssLeftOfCharInstance(strIn As String, strChars As String, intInstance As String) As String
        ' This code found at below link  5 MAy 2014
        'http://www.codeproject.com/Tips/470614/View-Return-Occurrences-Position-in-String-VB
        Dim strOut As String = strIn
        Dim s As String = "|"
        Dim newStr As String
        Dim count As Integer = 0
        Dim index As Integer
        Dim i As Integer

        Try
            newStr = Replace(strIn, strChars, s)
            ' Loop through the text
            For i = 0 To newStr.Length - 1
                If newStr(i) = s Then
                    count += 1
                    ' This set of code blocks detect the 'Instance' required
                    If count = 1 Then index = i + 1
                    If count = intInstance Then
                        Exit For
                    End If
                End If
            Next
            strOut = Replace(Trim(Microsoft.VisualBasic.Mid(newStr, index + 1, i - index)), s, strChars)
        Catch ex As Exception

        End Try

        Return strOut
    End Function
    Public Shared Function ssRemoveFinalChar(strIn As String, Optional intRemoveHowMany As Int32 = 1, Optional strReplaceWith As String = "") As String
        Dim strOut As String = strIn
        If strIn.Length > 0 Then
            strOut = Microsoft.VisualBasic.Left(strIn, Len(strIn) - intRemoveHowMany)
        End If
        If strReplaceWith = "" Then

        Else
            strOut &= strReplaceWith
        End If

        Return strOut
    End Function
    Public Shared Function ssStackTraceLastEntry(strIn As String) As String
        Dim strOut As String = strIn
        Try
            strOut = ssLeftOfCharInstance(strIn, "at ", 2)
        Catch ex As Exception

        End Try


        Return strOut
    End Function
    Public Shared Function ssFrontPad(strIn As String, strPadChar As String, intLength As Integer) As String
        ' pads string on left/FRONT until passee length achieved
        Dim strOut As String = strIn
        If strIn.Length < intLength And strPadChar <> "" Then
            While strOut.Length < intLength
                strOut = strPadChar & strOut
            End While
        End If
        Return strOut
    End Function
    Public Shared Function CapitaliseFieldName(strIn As String, Optional blnReplaceSpacesAnyway As Boolean = False) As String
        ' 1.0.3
        ' takes all-caps and underscored text and (if passed true for latter)
        ' converts to sentence case
        ' eg SPEC_NO would be changed to SpecNo
        ' added 29 Mar 2017
        ' take 'id' forward as is, move underscore conversion to top of sub (line 4)

        Dim strOut As String = strIn
        ' if there is no underscore
        If InStr(strOut, "_") = 0 Then
            ' if there's no lcase letters in the passed string
            If strOut = UCase(strOut) Then
                ' capitalise first letter and lowercase the rest
                strOut = ssCapitaliseFirstLetter(strOut, False)
            Else
                ' if there are some lcase letters}'
                ' capitalise just  first letter and leave the rest as they are
                strOut = ssCapitaliseFirstLetter(strOut, True)
            End If
            ' jump over underscore replacing
            If blnReplaceSpacesAnyway Then
                ' replace any spaces with sentence case
            Else
                GoTo NoSpacesToReplace
            End If
        End If

        ' replace the underscore with a space
        strOut = Replace(strOut, "_", " ")
        ' convert to sentence case
        strOut = ssSentenceCase(strOut, True)
        ' get rid of the spaces again
        strOut = Replace(strOut, " ", "")

NoSpacesToReplace:

        If Right(strOut, 2) = "Id" Then
            strOut = Left(strOut, Len(strOut) - 2) & "ID"
        End If
        If Right(strOut, 2) = "id" Then
            strOut = Left(strOut, Len(strOut) - 2) & "ID"
        End If

        strOut = Replace(strOut, "Xml", "XML")


        Return strOut
    End Function
    Public Shared Function ssCapitaliseFirstLetter(strIn As String, Optional blnleaveRestAsAre As Boolean = False, Optional blnCapitaliseTrailingID As Boolean = False) As String
        ' 1.0.3
        ' takes a string and capitalises the first letter
        ' then lowercases the rest

        Dim strOut As String = strIn
        If Trim(strIn) = "" Then

        Else
            strOut = UCase(Microsoft.VisualBasic.Left(strIn, 1))
            If blnleaveRestAsAre = True Then
                strOut &= Microsoft.VisualBasic.Right(strIn, Len(strIn) - 1)
            Else
                strOut &= LCase(Microsoft.VisualBasic.Right(strIn, Len(strIn) - 1))
            End If
        End If
        If blnCapitaliseTrailingID Then
            If Microsoft.VisualBasic.Right(strOut.ToUpper, 2) = "ID" Then
                ' if passed ObjectId, make that ObjectID
                strOut = Microsoft.VisualBasic.Left(strOut, Len(strOut) - 2) & "ID"
            End If
        End If

        Return strOut
    End Function
    Public Shared Function ssSentenceCase(strOrig As String, blnCapitaliseAllWords As Boolean, Optional blnleaveRestAsAre As Boolean = False, Optional blnCapitaliseTrailingID As Boolean = False, Optional blnLeaveLittleWords As Boolean = False) As String
        Dim strOut As String = strOrig
        If Trim(strOrig) = "" Then
            Return strOut
        End If
        If blnCapitaliseAllWords Then
            Dim strSplit() As String
            strSplit = Split(strOrig, " ")
            If UBound(strSplit) = 0 Then
                strOut = ssCapitaliseFirstLetter(strOrig, blnleaveRestAsAre, blnCapitaliseTrailingID)
            Else
                strOut = ""
                For intLoop As Int32 = 0 To UBound(strSplit)
                    If blnLeaveLittleWords Then
                        Select Case strSplit(intLoop).ToUpper
                            Case "OR", "AND", "OF", "IN", "AT", "IS"
                                strSplit(intLoop) = strSplit(intLoop).ToLower
                                GoTo NoCapitalise
                            Case Else
                                ' capitalise it
                        End Select
                    End If
                    ' capitalise if reach this line
                    strSplit(intLoop) = ssCapitaliseFirstLetter(strSplit(intLoop), blnleaveRestAsAre, blnCapitaliseTrailingID)
NoCapitalise:
                    strOut = strOut & " " & strSplit(intLoop)
                Next
                ' chop off leading space
                strOut = LTrim(strOut)
            End If
        Else
            strOut = UCase(Microsoft.VisualBasic.Left(strOrig, 1))
            strOut &= LCase(Microsoft.VisualBasic.Right(strOrig, Len(strOrig) - 1))
        End If

        Return strOut
    End Function
    Public Shared Function ssNameCase(strOrig As String) As String
        ' version adds the case change for hyphenated surnames
        ' i.e: Wood-larter gets captial W
        ' NOT: capital lower-case L

        Dim strOut As String = strOrig
        If Trim(strOrig) = "" Then Return strOut

        Dim strTempSent As String = ssSentenceCase(strOrig, True)
        If Left(strTempSent, 3) = "Mac" Then
            strTempSent = Left(strTempSent, 3) & UCase(Mid(strTempSent, 4, 1)) & Mid(strTempSent, 5)
        End If
        If Left(strTempSent, 2) = "Mc" Then
            strTempSent = Left(strTempSent, 2) & UCase(Mid(strTempSent, 3, 1)) & Mid(strTempSent, 4)
        End If

        Dim intCharPos As Integer = InStr(1, strTempSent, "-")
        If intCharPos > 0 Then
            strTempSent = Left(strTempSent, intCharPos) & UCase(Mid(strTempSent, intCharPos + 1, 1)) & Mid(strTempSent, intCharPos + 2)
        End If

        intCharPos = InStr(1, strTempSent, "'")
        If intCharPos > 0 Then
            strTempSent = Left(strTempSent, intCharPos) & UCase(Mid(strTempSent, intCharPos + 1, 1)) & Mid(strTempSent, intCharPos + 2)
        End If
        strOut = strTempSent

        Return strOut
    End Function
    Public Shared Function ssContainsCurrencyChars(strIn As String) As String
        If strIn.Contains("£") Then Return True
        If strIn.Contains("$") Then Return True
        If strIn.Contains("€") Then Return True
        Return False
    End Function
    Public Shared Function ssStringMeetsDatabaseFieldCriteria(strToTest As String, strFromDatabase As String, Optional strDatabaseSeparator As String = "", Optional blnTestForNoWildcard As Boolean = False) As Boolean
        ' if strFromDatabase has no wilcards *?% matches if strToTest is the same
        ' blnTestForNoWildcard will prevent those without wildcards
        ' from being considered a potential match
        ' prevents cross-picking ax matching ex (but allows ex* option)

        ' original function created 8 Jan 2015
        ' version of function uses new ssCurlyComparisons
        ' to (for example) allow x (y\{t,tt,ttt,l})ox 
        ' to compare with x (y\l)ox
        ' Created 15 October 2018 to go along with Super Browse function update
        ' and made to handle import of (t?)
        ' Created 16 October 2018 
        ' to handle import (t*) into Access unit
        ' Created 20 October 2018 to handle Excel import

        Dim blnUseWildcardComparison As Boolean = False
        Dim intGeneralCounter As Short
        Dim strCompare As String
        Dim strComparisons() As String
        Dim intWildcardCounter As Short

        If strDatabaseSeparator <> "" Then
            If strFromDatabase.Contains(strDatabaseSeparator) Then
                Dim strCriteria() As String
                strCriteria = Split(strFromDatabase, strDatabaseSeparator)
                For intGeneralCounter = 0 To strCriteria.GetUpperBound(0)
                    If blnTestForNoWildcard Then
                        strCompare = Replace(strCriteria(intGeneralCounter), "_", "")
                        strCompare = Replace(strCompare, "?", "")
                        strCompare = Replace(strCompare, "*", "")
                        strCompare = Replace(strCompare, "%", "")
                        If strToTest = strCompare Then Return True
                        If strToTest Like strCriteria(intGeneralCounter) Then Return True
                        ' Access is case-insensitive
                        ' but the RegEx comparisons in this function won't recognise
                        ' 'del' as a match to 'Del()' so we must compare to uppercase
                        ' the original database text being imported to the app
                        If strToTest.ToUpper Like strCriteria(intGeneralCounter).ToUpper Then Return True
                        ' handle conflicts between import data like
                        ' FER(ND|NA)\{1,1.2,7,A,A.4,B} and input data like
                        ' FER(ND|NA)A
                        ' (returning true if FERNAA requested [this code split out into
                        ' ssCurlyComparisons function to help the double \ option} )

                        If InStr(strCriteria(intGeneralCounter), "{") > 0 Then
                            strComparisons = ssCurlyComparisons(strCriteria(intGeneralCounter))
                            For intWildcardCounter = 0 To strComparisons.GetUpperBound(0)
                                ' test strToTest for each wildcard, if any match, return True
                                If strToTest Like strComparisons(intWildcardCounter) Then Return True
                            Next
                        End If
                    Else
                        If strToTest Like strCriteria(intGeneralCounter) Then Return True
                    End If
                Next
            Else
                ' if strFromDatabase doesn't contain strDatabaseSeparator
                ' simply compare the single value
                blnUseWildcardComparison = True
            End If
        Else
            ' if strFromDatabase doesn't contain strDatabaseSeparator
            ' simply compare the single value
            blnUseWildcardComparison = True
        End If

        If blnUseWildcardComparison Then
            If Left(strFromDatabase, 1) = "^" Then
                ' may not add $ to end on pull in from eg CSV
                If Right(strFromDatabase, 1) <> "$" Then strFromDatabase &= "$"
                Dim ccEnds As New Regex(strFromDatabase, RegexOptions.IgnoreCase)
                Return ccEnds.IsMatch(strToTest)
            Else
                ' if _ ? % * \ invisible at start then
                ' we do a regular if match, not a regex
                If blnTestForNoWildcard Then
                    ' tighten down obvious wildcard characters
                    strCompare = Replace(strFromDatabase, "_", "")
                    strCompare = Replace(strCompare, "?", "")
                    strCompare = Replace(strCompare, "*", "")
                    strCompare = Replace(strCompare, "%", "")
                    If strToTest = strCompare Then Return True
                    If strToTest Like strFromDatabase Then Return True
                    If strToTest.ToUpper Like strFromDatabase.ToUpper Then Return True
                    ' handle conflicts between import data like
                    ' FER(ND|NA)\{1,1.2,7,A,A.4,B} and input data like
                    ' FER(ND|NA)A

                    ' (returning true if FERNAA requested [this code split out into
                    ' ssCurlyComparisons function to help the double \ option} )
                    If InStr(strFromDatabase, "{") > 0 Then
                        strComparisons = ssCurlyComparisons(strFromDatabase)
                        For intWildcardCounter = 0 To strComparisons.GetUpperBound(0)
                            ' test strToTest for each wildcard, if any match, return True
                            If strToTest Like strComparisons(intWildcardCounter) Then Return True
                        Next
                    End If
                Else
                    ' test keeps crashing out on yes result because of
                    ' this bug ^(let|l)y$ matches Lly
                    ' if NO _ ? % * \ invisible characters then RegEx match for starts with and ends with
                    If strToTest Like strFromDatabase Then Return True
                End If
            End If
        End If

        Return False
    End Function
    Public Shared Function ssCurlyComparisons(strOrig) As String()
        ' added as part of ssStringMeetsDatabaseFieldCriteria function  15 Oct 2018
        ' for each curly bracket option
        ' add two new entries, one for inside the opening curly bracket
        ' the other outside the opening curly bracket - replace { and } with [ ]
        ' so when compared to strtotest the regex square compare is used
        Dim strCompares() As String
        Dim intNumberOfOptions As Int32 = ssCountInstancesInString(strOrig, "{")
        Dim intCounter As Integer
        ' first entry is without options
        Dim intArrayTerminator As Int32 = 0
        ReDim Preserve strCompares(intArrayTerminator)
        strCompares(intArrayTerminator) = ssRemoveBraces(strOrig, "{", "}")
        intArrayTerminator += 1
        ReDim Preserve strCompares(intArrayTerminator)
        strCompares(intArrayTerminator) = ssChangeCurlyBracesToSquares(strOrig)
        intArrayTerminator += 1

        If intNumberOfOptions > 1 Then
            Dim intBracketOpenPos As Integer
            Dim intBracketClosePos As Integer
            Dim strTempString As String

            For intCounter = 1 To intNumberOfOptions
                intBracketOpenPos = ssGetNthInstanceInString(strOrig, "{", intCounter)
                intBracketClosePos = ssGetNthInstanceInString(strOrig, "}", intCounter)
                strTempString = Left(strOrig, intBracketOpenPos - 1)
                If intBracketClosePos < strOrig.Length Then
                    strTempString &= Microsoft.VisualBasic.Right(strOrig, strOrig.length - intBracketClosePos)

                End If
                ReDim Preserve strCompares(intArrayTerminator)
                strCompares(intArrayTerminator) = ssChangeCurlyBracesToSquares(strTempString)
                intArrayTerminator += 1
                ' if one open option try, if two open and _ and \ try _[1{a}2]\{1,2}
                ' if three opens now handled by the best first entry embedded with lots of other stuff
                If intNumberOfOptions = 3 Then
                    ReDim Preserve strCompares(intArrayTerminator)
                    ' if we have two options only zap outer terminating curly brace
                    ' if we have three zap the center brace
                    strTempString = Microsoft.VisualBasic.Left(strOrig, intBracketOpenPos - 1) & "[" & Mid(strOrig, intBracketOpenPos + 1, intBracketClosePos - intBracketOpenPos - 1) & "]"
                    If intBracketClosePos < strOrig.Length Then
                        strTempString &= Microsoft.VisualBasic.Right(strOrig, strOrig.length - intBracketClosePos)
                    End If
                    strCompares(intArrayTerminator) = ssRemoveBraces(strTempString, "{", "}")
                    intArrayTerminator += 1
                End If

            Next
        End If

        Return strCompares
    End Function
    Public Shared Function ssGetNthInstanceInString(strIn As String, strTest As Char, n As Integer) As Integer
        Dim intMatches As Integer = 0
        For intCounter As Integer = 0 To strIn.Length - 1
            ' compare each character
            If strIn(intCounter) = strTest Then
                intMatches += 1
                If intMatches = n Then Return intCounter + 1
            End If
        Next
        Return -1
    End Function
    Public Shared Function ssCountInstancesInString(strIn As String, strTest As Char) As Integer
        ' added 15 October 2018
        Dim intCount As Integer = 0
        For Each chr As Char In strIn
            If chr = strTest Then
                intCount += 1
            End If
        Next
        Return intCount
    End Function
    Public Shared Function ssRemoveBraces(strOrig As String, strOpen As String, strClose As String, Optional intKeepThisInstance As Integer = 0) As String
        ' added 15 October 2018
        ' designed as a one-off to help the ssStringMeetsDatabaseFieldCriteria
        ' function to handle comparisons to strings with double '\', for optional
        ' characters involved in an upper function
        ' e.g. FER(ND|NA)\{1,1.2,7,A,A.4,B}
        ' optinally opens another string at convervative instance, just in case

        Dim strOut As String = ""
        Dim intCounter As Integer
        Dim blnRemoveChars As Boolean
        For intCounter = 1 To strOrig.Length
            If Mid(strOrig, intCounter, 1) = strOpen Then
                ' open brace
                blnRemoveChars = True
                ' if this is the nth occurance to keep, then set blnRemoveChars to False
                If intCounter = ssGetNthInstanceInString(strOrig, strOpen, intKeepThisInstance) Then
                    blnRemoveChars = False
                    strOut &= Mid(strOrig, intCounter, 1)
                End If
            ElseIf Mid(strOrig, intCounter, 1) = strClose Then
                blnRemoveChars = False
                If intCounter = ssGetNthInstanceInString(strOrig, strClose, intKeepThisInstance) Then
                    strOut &= Mid(strOrig, intCounter, 1)
                End If
            Else
                If blnRemoveChars = False Then strOut &= Mid(strOrig, intCounter, 1)
            End If
        Next
        Return strOut
    End Function
    Public Shared Function ssRemoveNthBracePair(strOrig As String, strOpen As String, strClose As String, intRemoveThisInstance As Integer) As String
        ' added 15 October 2018
        ' designed as a one-off to help the ssStringMeetsDatabaseFieldCriteria
        ' function to handle comparisons to strings with double '\', for optional
        ' characters involved in an upper function

        Dim strOut As String = ""
        Dim intCounter As Integer
        Dim blnRemoveChars As Boolean = False
        For intCounter = 1 To strOrig.Length
            If Mid(strOrig, intCounter, 1) = strOpen Then
                ' open brace
                If intCounter = ssGetNthInstanceInString(strOrig, strOpen, intRemoveThisInstance) Then
                    blnRemoveChars = True
                Else
                    strOut &= Mid(strOrig, intCounter, 1)
                End If
            ElseIf Mid(strOrig, intCounter, 1) = strClose Then
                If intCounter = ssGetNthInstanceInString(strOrig, strClose, intRemoveThisInstance) Then
                    blnRemoveChars = False
                Else
                    strOut &= Mid(strOrig, intCounter, 1)
                End If
            Else
                If blnRemoveChars = False Then strOut &= Mid(strOrig, intCounter, 1)
            End If
        Next
        Return strOut
    End Function
    Public Shared Function ssChangeCurlyBracesToSquares(strIn As String) As String
        ' added 15 Oct 2018

        Dim strOut As String = strIn.Replace("{", "[")
        strOut = strOut.Replace("}", "]")

        Return strOut
    End Function
    Public Shared Function ssCleanseStringArray(strStringArray() As String) As String()
        ' removes blanks from string array
        ' ensures unique values entered in array
        ' returns nothing if nothing passed
        ' properly populated array if something passed

        ' added 30 October 2018

        Dim strOut() As String = Nothing
        Dim intCounter As Short
        Dim intStringArrayPointer As Int32 = -1


        For intCounter = 0 To UBound(strStringArray)
            '      Purpose   : check there are no blanks in the string array
            '                  blanks are anything other than a non-null entry in the array
            If strStringArray(intCounter) IsNot Nothing Then
                ' if anything, even spaces are present, add the search item
                If strOut Is Nothing Then
                    intStringArrayPointer += 1
                    ReDim Preserve strOut(intStringArrayPointer)
                    strOut(intStringArrayPointer) = strStringArray(intCounter)
                Else
                    ' if there are no values in the string yet
                    ' add the value, otherwise only add it if
                    ' not already in the array
                    If ssIsInStringArray(strStringArray(intCounter), strOut) = False Then
                        intStringArrayPointer += 1
                        ReDim Preserve strOut(intStringArrayPointer)
                        strOut(intStringArrayPointer) = strStringArray(intCounter)
                    End If
                End If
            End If
        Next

        Return strOut
    End Function
    Public Shared Function ssIsInStringArray(strTest As String, strStringArray() As String) As Boolean
        ' added 30 October 2018

        Dim blnOut As Boolean = False
        For intCounter As Short = 0 To strStringArray.GetUpperBound(0)
            '   Purpose   : compares a string with a string array for a match
            '                  returns true if match
            If strStringArray(intCounter) = strTest Then blnOut = True
        Next

        Return blnOut
    End Function
    Public Shared Function ssRemoveTrailingBracketedPair(strOrig As String) As String
        ' added 13 October 2020
        ' removes a trailing bracketed pair such as [1] from the end of a name
        Dim strOut As String = strOrig
        If Microsoft.VisualBasic.Right(strOrig, 1) = "]" Then
            If Mid(strOrig, strOrig.Length - 2, 1) = "[" Then
                strOut = Microsoft.VisualBasic.Left(strOrig, strOrig.Length - 3)
            End If
        End If
        Return strOut
    End Function
    Public Shared Function zssCurlyTest(strOrig As String) As String()
        Dim strOut() As String = Nothing

        Dim intNumberOfOptions As Int32 = ssCountInstancesInString(strOrig, "{")
        Dim intCounter As Integer
        Dim intBracketOpenPos() As Integer = Nothing
        Dim intBracketClosePos() As Integer = Nothing
        ReDim Preserve strOut(0)
        If intNumberOfOptions = 0 Then
            strOut(0) = strOrig
        Else
            Dim strTempString As String
            For intCounter = 1 To intNumberOfOptions
                ReDim Preserve intBracketOpenPos(intCounter)
                ReDim Preserve intBracketClosePos(intCounter)
                intBracketOpenPos(intCounter) = ssGetNthInstanceInString(strOrig, "{", intCounter)
                intBracketClosePos(intCounter) = ssGetNthInstanceInString(strOrig, "}", intCounter)
            Next
            ' add only curly brace test
            ReDim Preserve strOut(strOut.GetUpperBound(0) + 1)
            strOut(strOut.GetUpperBound(0)) = ssRemoveBraces(strOrig, "{", "}")
            For intCounter = 1 To intNumberOfOptions
                ' add curly > square - so if strOrig was a_[_b[ez[CY|w}t] then
                ' a_[[_b[ez[CY|w]t]] is added

                strTempString = Microsoft.VisualBasic.Left(strOrig, intBracketOpenPos(intCounter) - 1) & "[" & Mid(strOrig, intBracketOpenPos(intCounter) + 1, intBracketClosePos(intCounter) - intBracketOpenPos(intCounter) - 1) & "]"
                If intBracketClosePos(intCounter) < strOrig.Length Then
                    strTempString &= Microsoft.VisualBasic.Right(strOrig, strOrig.length - intBracketClosePos(intCounter))
                End If
                ' add curly removed only to string array
                ReDim Preserve strOut(strOut.GetUpperBound(0) + 1)
                strOut(strOut.GetUpperBound(0)) = ssRemoveBraces(strTempString, "{", "}")

                Dim strBase As String = strOut(strOut.GetUpperBound(0))

                ' we need to receive back the extended string and then subsequently
                ' add curly removed only to string array
                If intCounter < intNumberOfOptions Then ssAddNextInstances(strOut, strOrig, intBracketOpenPos, intBracketClosePos, intCounter + 1, intNumberOfOptions, strBase)

            Next
        End If

        If strOut IsNot Nothing Then strOut = ssCleanseStringArray(strOut)

        Return strOut
    End Function
    Public Shared Sub ssAddNextInstances(ByRef strSoFar() As String, strOrig As String, intLeft() As Integer, intRight() As Integer, intStart As Integer, intStop As Integer, strThis As String)
        If intStart > intStop Then Exit Sub
        Dim intStart2 As Integer
        Dim strTempString As String
        For intStart2 = intStart To intStop
            strTempString = strThis
            strTempString = strTempString & "[" & Mid(strOrig, intLeft(intStart2) + 1, intRight(intStart2) - intLeft(intStart2) - 1) & "]"
            If (strTempString Is Nothing) Then

            Else
                If strTempString = "" Then

                Else
                    ReDim Preserve strSoFar(strSoFar.GetUpperBound(0) + 1)
                    strSoFar(strSoFar.GetUpperBound(0)) = ssChangeCurlyBracesToSquares(strTempString)
                    ssAddNextInstances(strSoFar, strOrig, intLeft, intRight, intStart2 + 1, intStop, strTempString)
                End If
            End If
        Next
    End Sub
    Public Shared Function zssCurlyOptions(strOrig As String) As String()
        Dim strOut() As String = Nothing
        Dim intNumberOfOptions As Int32 = ssCountInstancesInString(strOrig, "{")
        Dim intCounter As Integer = -1
        Dim intA, intB, intC, intD As Integer
        ' first entry is original with no options
        intCounter += 1
        ReDim Preserve strOut(intCounter)
        strOut(intCounter) = ssChangeCurlyBracesToSquares(strOrig)
        Console.WriteLine("0: " & strOut(intCounter))
        Dim strIntermOne, strIntermTwo, strIntermThree As String

        If intNumberOfOptions > 0 Then
            For intA = intNumberOfOptions To 1 Step -1
                ' wipes just one bracket away
                strIntermOne = ssRemoveNthBracePair(strOrig, "{", "}", intA)
                intCounter += 1
                ReDim Preserve strOut(intCounter)
                strOut(intCounter) = ssChangeCurlyBracesToSquares(strIntermOne)
                Console.WriteLine("1: " & strOut(intCounter))
                ' loops one less than run on primary
                For intB = intNumberOfOptions - 1 To 1 Step -1
                    ' removes primary and next ordered one individually
                    strIntermTwo = ssRemoveNthBracePair(strIntermOne, "{", "}", intB)
                    strIntermThree = strIntermTwo
                    strIntermTwo = ssChangeCurlyBracesToSquares(strIntermTwo)
                    intCounter += 1
                    ReDim Preserve strOut(intCounter)
                    strOut(intCounter) = strIntermTwo
                    Console.WriteLine("2: " & strOut(intCounter))
                    For intC = intB - 1 To 1 Step -1
                        ' removes the next two
                        strIntermTwo = ssRemoveNthBracePair(strIntermThree, "{", "}", intC)
                        Dim strIntermFour As String = strIntermTwo
                        strIntermTwo = ssChangeCurlyBracesToSquares(strIntermTwo)
                        intCounter += 1
                        ReDim Preserve strOut(intCounter)
                        strOut(intCounter) = strIntermTwo
                        Console.WriteLine("3: " & strOut(intCounter))
                        For intD = intC - 1 To 1 Step -1
                            ' removes the next three
                            strIntermTwo = ssRemoveNthBracePair(strIntermFour, "{", "}", intD)
                            strIntermFour = strIntermTwo
                            strIntermTwo = ssChangeCurlyBracesToSquares(strIntermTwo)
                            intCounter += 1
                            ReDim Preserve strOut(intCounter)
                            strOut(intCounter) = strIntermTwo
                            Console.WriteLine("4: " & strOut(intCounter))
                        Next
                    Next
                Next

            Next
        End If

        If strOut IsNot Nothing Then strOut = ssCleanseStringArray(strOut)

        Return strOut
    End Function
    Public Shared Function GetNumberOfValues(strValues() As String) As Integer
        ' used to get a distinct count of values in an array
        ' modified  24 feb 2016 to handle zero values
        ' assumes one to be the cancelling value
        Dim strTestValue As String
        Dim intArrayCounter As Int16 = 0
        Dim strDistinctValues() As String
        ReDim strDistinctValues(intArrayCounter)
        strDistinctValues(intArrayCounter) = ssUserCancelledString()
        For intLoop As Int16 = 0 To strValues.GetUpperBound(0)
            strTestValue = strValues(intLoop)
            If ssIsInStringArray(strTestValue, strDistinctValues) Then
                '  no need to add
            Else
                If intLoop > 0 Then
                    intArrayCounter += 1
                End If
                ReDim Preserve strDistinctValues(intArrayCounter)
                strDistinctValues(intArrayCounter) = strTestValue
            End If
        Next
        GetNumberOfValues = strDistinctValues.GetUpperBound(0) + 1
    End Function
    Public Shared Function ssGetWordCount(ByVal strIn As String) As Integer
        Dim modifiedInput = Regex.Replace(strIn, "\s+", Space(1))
        Dim words = Split(modifiedInput, " ")
        Return words.Length
    End Function
    Public Shared Function ssGetCharCount(ByVal strIn As String, ByVal strChars As String, Optional ByVal blnCaseSensitive As Boolean = False) As Integer
        'FROM http://www.freevbcode.com/ShowCode.Asp?ID=82
        'Count number of a certain character in a string
        'Return how many times an input character occurs in a string.
        Dim intCount, intPos As Integer
        Dim intCharLen As Integer
        Dim strInput As String
        Dim strChar As String
        Dim i As Long
        Dim strCompare As CompareMethod

        intCount = 0

        strInput = strIn

        If strInput = "" Then
            Exit Function
        End If

        'Get length of the string.
        intPos = Len(strInput)
        intCharLen = Len(strChars)

        strCompare = IIf(blnCaseSensitive = True, CompareMethod.Binary, CompareMethod.Text)

        For i = 1 To (intPos - intCharLen + 1)
            'strChar is the character to be compared
            strChar = Mid(strInput, i, intCharLen)
            If StrComp(strChar, strChars, strCompare) = 0 Then
                intCount = intCount + 1
            End If
        Next

        Return intCount

    End Function
    Public Shared Function DocNoInString(strPrefix As String, strList As String) As String
        Dim strIn As String = strList
        If Microsoft.VisualBasic.Right(strIn, 1) = ";" Then strIn = Microsoft.VisualBasic.Left(strIn, Len(strIn) - 1)
        strIn = Replace(strIn, "'", "''")

        Dim strOut As String
        Dim strSeparator As String
        If strPrefix <> "" Then
            strOut = "('" & strPrefix & "."
            strSeparator = "','" & strPrefix & "."
        Else
            strOut = "('"
            strSeparator = "','"
        End If
        strIn = Replace(strIn, ";", strSeparator)
        strOut &= strIn
        strOut &= "')"

        Return strOut
    End Function
    Public Shared Function GetInClauseFromStringArray(strIn() As String) As String
        Dim strOut As String = ""
        If strIn Is Nothing Then Return strOut
        If strIn(0) = "" Then Return strOut
        For intLoop As Int16 = 0 To strIn.GetUpperBound(0)
            strOut = strOut & "'" & Replace(strIn(intLoop), "'", "''") & "',"
        Next
        If Microsoft.VisualBasic.Right(strOut, 1) = "," Then strOut = Microsoft.VisualBasic.Left(strOut, Len(strOut) - 1)
        strOut = strOut & ")"
        Return strOut
    End Function
    Public Shared Function GetABCClauseFromDelimitedString(strIn As String, strDelimiter As String, blnNotIn As Boolean) As String
        Dim strClause As String = ""
        Dim strArray As String()
        Dim blnNoneFound As Boolean = False
        Dim strNONEREMOVED As String = ""
        Dim intCount As Int16

        If strIn = "" Then Return strClause

        strArray = Split(strIn, strDelimiter)

        For intCount = 0 To strArray.GetUpperBound(0)
            If strArray(intCount) = "<NONE>" Then
                blnNoneFound = True
            End If
        Next

        For intCount = 0 To strArray.GetUpperBound(0)
            If strArray(intCount) = "<NONE>" Then
                ' do nothing
            Else
                strNONEREMOVED = strNONEREMOVED & "'"
                strNONEREMOVED = strNONEREMOVED & Replace(strArray(intCount), "'", "''")
                strNONEREMOVED = strNONEREMOVED & "'"
                strNONEREMOVED = strNONEREMOVED & ","
            End If
        Next

        If Microsoft.VisualBasic.Right(strNONEREMOVED, 1) = "," Then
            strNONEREMOVED = Microsoft.VisualBasic.Left(strNONEREMOVED, Len(strNONEREMOVED) - 1)
        End If

        'we now have original string with <NONE> removed
        'if not blnNotIn we're doing a positive selection
        '   if blnNoneFound then we do a check for null values too
        'if BlnNotIn we doing a negative selection
        '   then no need to check for null values

        If blnNotIn Then
            strClause &= " AND I.ABC_CLASS NOT IN "

            strClause &= "("
        Else
            'Positive Selection
            If strNONEREMOVED = "''" Or strNONEREMOVED = "" Then
                If blnNoneFound Then
                    strClause &= " AND I.ABC_CLASS IS NULL"
                    Return strClause
                Else
                    ' there's ABC classes but user obviously wiped ABC
                    ' classes to zero deliberately
                    Return strClause
                End If
            Else
                ' ABC can have as few as one class
                ' but still have <NONE> in addition
                If blnNoneFound Then
                    strClause &= " AND (I.ABC_CLASS IS NULL"
                    strClause &= " OR I.ABC_CLASS IN "
                Else
                    strClause &= " AND I.ABC_CLASS IN "
                End If
                strClause &= "("
            End If
        End If

        strClause &= strNONEREMOVED
        If blnNoneFound And Not blnNotIn Then
            strClause &= ")"
        End If

        strClause &= ")"

        Return strClause
    End Function
    Public Shared Function ssStringContainsOnlyStandardChars(strIn As String, Optional strAlsoAllow As String() = Nothing, Optional blnForceUpper As Boolean = False) As Boolean
        ' this function comes from DeleteUnusedCodeCaveats function in 1.25.96
        ' we check whether string follows our app code convention
        ' also skims out non-coding lines
        ' (code references table type like Counts or Buffer etc, rather than the Counting tool (or whatever)


        ' this is a stronger version of DeleteUnusedCodeCaveats function,
        ' this function checks ALL characters, not just the leading or terminating character
        ' adding 0-9A-Z a-z and disallowing spaces and pretty much everything else
        ' to strAlsoAllow allows additional strings to be passed for test
        ' currently only geared for alpha character test
        Dim blnOut As Boolean = False
        Dim strTestChar As String

        Dim intCount As Int32 = 0
        For charLoop As Integer = 1 To strIn.Length
            strTestChar = Mid(strIn, charLoop, 1)
            If Asc(strTestChar) >= 48 And Asc(strTestChar) <= 57 Then intCount = intCount + 1
            If Asc(strTestChar) >= 65 And Asc(strTestChar) <= 90 Then intCount = intCount + 1
            If blnForceUpper = False Then
                If Asc(strTestChar) >= 97 And Asc(strTestChar) <= 122 Then intCount = intCount + 1
            End If
            If strAlsoAllow Is Nothing Then
                ' nowt
            Else
                For intLoop As Int16 = 0 To strAlsoAllow.GetUpperBound(0)
                    If strTestChar = strAlsoAllow(intLoop) Then intCount = intCount + 1
                Next
            End If
        Next

        If intCount = strIn.Length Then
            ' all chars valid
            blnOut = True
        End If

        Return blnOut
    End Function
    Public Shared Function ssSingleQuote(intHowMany As Integer) As String
        ' creates string of single quotes
        Dim strOut As String = ""
        For intLoop As Int16 = 1 To intHowMany
            strOut &= "'"
        Next

        Return strOut
    End Function
    Public Shared Function ssDoubleQuote(intHowMany As Integer) As String
        ' creates string of double quotes
        Dim strOut As String = ""
        For intLoop As Int16 = 1 To intHowMany
            strOut &= Chr(34)
        Next

        Return strOut
    End Function
    Public Shared Function ssIsValidString(strIn As String) As Boolean
        ' Purpose   : returns true if string is not null like but not an object
        Dim blnOut As Boolean
        Dim blnReturn As Boolean = True

        If strIn = "" Then
            '
        Else
            If Trim(strIn) = "" Then
                '
            Else
                If Trim(strIn) Is Nothing Then
                    '
                Else
                    blnOut = blnReturn
                End If
            End If
        End If

        Return blnOut
    End Function
    Public Shared Function ssStartsWithVowel(strIn As String) As Boolean
        ' Purpose   : returns true if string starts with a vowel
        Dim blnOut As Boolean

        Dim strTestChar As String = UCase(Microsoft.VisualBasic.Left(strIn, 1))
        Select Case strTestChar
            Case "A", "E", "I", "O", "U"
                blnOut = True
            Case Else
                blnOut = False
        End Select

        Return blnOut
    End Function
    Public Shared Function ssInitialsFromString(strOrig As String, blnIncSpace As Boolean) As String
        Dim strOut As String = strOrig
        If Trim(strOrig) = "" Then Return strOut

        Dim strSplit() As String
        strOut = ""
        strSplit = Split(strOrig, " ")

        For intLoop As Int32 = 0 To UBound(strSplit)
            If blnIncSpace Then
                If strOut <> "" Then strOut &= " "
            End If
            strOut &= Microsoft.VisualBasic.Left(strSplit(intLoop), 1).ToUpper
        Next

        strOut = LTrim(strOut)

        Return strOut
    End Function
    Public Shared Function ssTextBeforeDate(strOrig As String) As String
        Dim strOut As String = strOrig
        If Trim(strOrig) = "" Then Return strOut

        Dim strSplit() As String
        strOut = ""
        strSplit = Split(strOrig, " ")

        For intLoop As Int32 = 0 To UBound(strSplit)
            If IsDate(strSplit(intLoop)) Then
                Exit For
            End If
            strOut = strOut & " " & strSplit(intLoop)
        Next

        strOut = Trim(strOut)

        Return strOut
    End Function
    Public Shared Function ssSuperNz(objIn As Object, strDefault As String) As String
        Dim strOut As String
        If objIn Is Nothing Then
            strOut = strDefault
        Else
            strOut = objIn.ToString
        End If
        Return strOut
    End Function
    Public Shared Function ssNz(strIn As String, strDefault As String) As String
        'taken from ADOTool
        Dim stOut As String
        If strIn Is Nothing Then
            stOut = strDefault
        Else
            stOut = strIn
        End If
        ssNz = stOut
    End Function
    Public Shared Function ssNz(dblIn As Double, dblDefault As Double) As Double
        'taken from ADOTool
        Dim dbOut As Double
        Try
            dbOut = dblIn
        Catch ex As Exception
            dbOut = dblDefault
        End Try
        Return dbOut
    End Function
    Public Shared Function ssNullDatarowItemToDouble _
        (
            ByVal objItem As Object
    ) As Double
        Dim stOut As Double = 0
        Try
            stOut = objItem
        Catch ex As Exception
            '
        End Try
        Return stOut
    End Function
    Public Shared Function ssNullDatarowItemToString _
        (
            ByVal objItem As Object
    ) As String
        Dim stOut As String = ""
        Try
            stOut = objItem
        Catch ex As Exception
            '
        End Try
        Return stOut
    End Function
    Public Shared Function ssStringToHex(ByVal strIn As String) As String
        Dim strOut As String = ""
        strIn = LCase(strIn)
        For intLoop As Integer = 0 To strIn.Length - 1
            strOut &= Asc(strIn.Substring(intLoop, 1)).ToString("x2").ToUpper
        Next
        Return strOut
    End Function
    Public Shared Function ssHexToString(ByVal hex As String) As String
        Dim sb As New System.Text.StringBuilder(hex.Length \ 2)
        For x As Integer = 0 To hex.Length - 2 Step 2
            sb.Append(Chr(Convert.ToByte(hex.Substring(x, 2), 16)))
        Next
        Return sb.ToString
    End Function
    Public Shared Function ssSimpleCrypt(strText As String) As String
        ' use simple inverse XOR code to change text
        ' when copying a word list across
        ' we won't want to know what the word list is overall
        ' it can only be read one word at a time
        ' use same function to encrypt and decrypt
        ' one way code
        ' works for letters, not values, symbols, or multi-code

        Dim intCount As Integer
        Dim intLength As Integer
        Dim strNewChar As String = ""

        intLength = Len(strText)
        For intCount = 1 To intLength
            If Asc(Mid(strText, intCount, 1)) < 128 Then
                strNewChar = Asc(Mid(strText, intCount, 1)) + 128
            Else
                If Asc(Mid(strText, intCount, 1)) > 128 Then
                    strNewChar = Asc(Mid(strText, intCount, 1)) - 128
                End If
            End If
            Mid(strText, intCount, 1) = Chr(CInt(strNewChar))
        Next

        Return strText
    End Function
    Public Shared Function ssEncrypt(strIn As String) As String
        ssEncrypt = RotateLeft(strIn, 4)
    End Function
    Public Shared Function ssDecrypt(strIn As String) As String
        ssDecrypt = RotateLeft(strIn, 4)
    End Function
    Public Shared Function RotateLeft(ByVal TheString As String, ByVal nbrPlaces As Byte) As String
        'NbrPlaces is how many bits to shift to left
        'The bits shifted off the left side will fall off
        'This function is for 8-bit characters
        'This function is good for making non-readable trash out of semi-sensitive files
        'Remember that whatever breaks something can repar it, so this isn't super super secret


        Dim CharNum, CurrCharPos As Integer
        Dim NewChar As Integer
        Dim Multiplier As Integer
        Dim NewString As String

        'Length of string
        CurrCharPos = Len(TheString)

        'Set NewString to empty before starting
        NewString = ""

        'Make sure rotations aren't silly
        nbrPlaces = nbrPlaces Mod 8

        'This makes left shifting just a multiply, believe it or not
        Multiplier = 2 ^ nbrPlaces

        CharNum = 1

        While CharNum <= CurrCharPos
            'Go to the next character
            'Loop round it as many times as necessary, depending on the length of the string
            'Get the character number
            NewChar = Asc(Mid(TheString, CharNum, 1))
            'Shift left by NbrPlaces
            NewChar = NewChar * Multiplier
            'Get the carried over part
            NewChar = (NewChar Mod 256) + (NewChar \ 256)
            'Add the new character to NewString
            NewString = NewString + Chr(NewChar)
            CharNum = CharNum + 1
        End While

        'This ends the function and returns the new string
        Return NewString
    End Function
    Public Shared Function ssNetEncrypt(strText As String, strEncrKey As String) As String
        '[https://www.youtube.com/watch?v=rAs_waY1_1w]
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))

            Dim des As New DESCryptoServiceProvider()
            Dim inputByteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(strText)

            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())
        Catch ex As Exception
            ' A failure, such as a key shorter than eight bytes, gives "" and never a message that
            ' could be stored as the cipher text.
            Return ""
        End Try
    End Function
    Public Shared Function ssNetDecrypt(strText As String, sDecrKey As String) As String
        ' https://www.youtube.com/watch?v=rAs_waY1_1w
        Dim byKey() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim inputByteArray(strText.Length) As Byte
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider()
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            cs.FlushFinalBlock()
            Dim enc As Encoding = Encoding.UTF8
            Return enc.GetString(ms.ToArray())
        Catch ex As Exception
            ' A wrong or short key, or damaged input, gives "" rather than a message that could
            ' pass for the plain text.
            Return ""
        End Try
    End Function
    Public Shared Function ssCreateOneWayHash(strIn As String) As String
        ' ['https://www.experts-exchange.com/questions/10278983/Creating-PasswordHash-.html'] 
        Dim strOut As String
        Dim objSHA512 As New SHA512Managed
        Dim byHash As Byte() = objSHA512.ComputeHash(System.Text.Encoding.ASCII.GetBytes(strIn))
        Dim builder = New StringBuilder()
        For A As Integer = 0 To byHash.Length - 1
            builder.Append(byHash(A).ToString("x2"))
        Next
        strOut = builder.ToString()

        Return strOut
    End Function
End Class
