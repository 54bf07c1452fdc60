''' <summary>
''' Checks the string, number, array and data helpers by calling them with small literal inputs and
''' comparing the results against exact expected outputs, so each assertion doubles as a worked
''' example of what the helper returns. Most assertions stand alone. Where one call's output feeds
''' another, such as a cipher, a hash, hex text or a filled DataTable, the test checks a round trip
''' or a lookup. The tests with narrow names pin down single edge cases: separators kept between
''' instances, rounding carries and signs, and hex padding.
''' </summary>
Public Class StringsTests

    <Fact>
    Public Sub TextIsCleanedAndReshaped()
        ' Every character named in each helper is removed wherever it appears, not only at the
        ' ends; ssSuperTrim likewise removes inner spaces, not just leading and trailing ones.
        Assert.Equal("abc", ssStrings.ssStripQuotes("a""b'c"))
        Assert.Equal("ab", ssStrings.ssStripBrackets("(a)b"))
        Assert.Equal("ab", ssStrings.ssStripPercentAndQuestion("a%b?"))
        Assert.Equal("ab", ssStrings.ssStripTildeAndStar("~a*b"))
        Assert.Equal("abc", ssStrings.ssSuperTrim(" a b  c "))
        ' A string of only spaces counts as null here, so the replacement text is returned.
        Assert.Equal("n/a", ssStrings.ssReplaceNullString("   ", "n/a"))
        Assert.Equal("ab", ssStrings.ssReplaceChr13("a" & vbCr & "b"))
        Assert.Equal("a,b", ssStrings.ssChangeSep("a;b", ",", ";"))
        Assert.Equal("ab", ssStrings.ssStringCleanse("a" & vbLf & "b", 10))
        ' Each forbidden character inside the text becomes the given separator, but the trailing
        ' double quote is dropped rather than replaced, giving "a-b-c" with no trailing dash.
        Assert.Equal("a-b-c", ssStrings.ssSuperCleanse("a:b/c""", "-", False))
        ' Brackets, colon and question mark vanish and the result is trimmed, so "[Report]: Q1?"
        ' becomes "Report Q1".
        Assert.Equal("Report Q1", ssStrings.ssFileNameFriendly("[Report]: Q1?"))
        Assert.Equal("Sheet1", ssStrings.ssExcelTabFriendly("Sheet[1]"))
        Assert.Equal("", ssStrings.ssCleanseStringFromDelimitedFile(vbTab & " "))
        Assert.Equal("cba", ssStrings.ssReverseString("abc"))
        Assert.Equal("", ssStrings.ssStringConvert(DBNull.Value))
        Assert.Equal("xyxy", ssStrings.ssRepeatString("xy", 2))
        Assert.Equal("007", ssStrings.ssFrontPad("7", "0", 3))
        ' One character is cut from the end and the third argument is appended in its place.
        Assert.Equal("ab!", ssStrings.ssRemoveFinalChar("abc", 1, "!"))
        Assert.Equal("a" & vbTab & "b", ssStrings.ssTextAddTabs("a" & vbCr & "b"))
        Assert.Equal("C:\Data\", ssStrings.FolderFromFileName("C:\Data\file.txt"))
        Assert.Equal("file.txt", ssStrings.NameOnlyFromFullPath("C:\Data\file.txt"))
        Assert.Equal("Key", ssStrings.ssLeftOfChar("Key : Value", ":"))
        Assert.Equal("Value", ssStrings.ssRightOfChar("Key : Value", ":"))
        ' Both ends are measured from the first and last T of "TESTER", so the text between them
        ' is "ES" even though a third T lies inside the word.
        Assert.Equal("ES", ssStrings.ssBetweenTwoChars("TESTER", "T"))
        ' The text after the dot in "-$55.00 excessive" is expected to be "00 excessive".
        Assert.Equal("00 excessive", ssStrings.ssRightOfTwoChars("-$55.00 excessive", "."))
        Assert.Equal("12 High St", ssStrings.ssClearBetweenChars("12 [flat] High St", "[", "]"))
        ' Text up to the first separator is dropped and text up to the Nth is kept, so instance 2
        ' of "x,a,b,c" gives "a".
        Assert.Equal("a", ssStrings.ssLeftOfCharInstance("x,a,b,c", ",", 2))
        Assert.Equal("Name", ssStrings.ssRemoveTrailingBracketedPair("Name[1]"))
        Assert.Equal("AB[CD]", ssStrings.ssChangeCurlyBracesToSquares("AB{CD}"))
        Assert.Equal("AB", ssStrings.ssRemoveBraces("A{x}B", "{", "}"))
        ' Only the second brace pair is removed; the first, "{x}", is left intact.
        Assert.Equal("A{x}B", ssStrings.ssRemoveNthBracePair("A{x}B{y}", "{", "}", 2))
        ' Returns the text with the braced part removed and the text with the braces turned into
        ' square brackets.
        Assert.Equal({"A", "A[12]"}, ssStrings.ssCurlyComparisons("A{12}"))
        ' Nothing entries and repeats are dropped, and the first occurrence keeps its place.
        Assert.Equal({"a", "b"}, ssStrings.ssCleanseStringArray({"a", Nothing, "b", "a"}))
        Assert.True(ssStrings.ssIsInStringArray("b", {"a", "b"}))
        ' Counts distinct values, so {"a", "b", "a"} gives 2.
        Assert.Equal(2, ssStrings.GetNumberOfValues({"a", "b", "a"}))
        Assert.Equal("''", ssStrings.ssSingleQuote(2))
        Assert.Equal("""""", ssStrings.ssDoubleQuote(2))
        Assert.True(ssStrings.ssIsValidString("x"))
        Assert.False(ssStrings.ssIsValidString("  "))
        Assert.True(ssStrings.ssStartsWithVowel("apple"))
        Assert.Equal("Invoice", ssStrings.ssTextBeforeDate("Invoice 01/02/2026 paid"))
        Assert.True(ssStrings.ssStringContainsOnlyStandardChars("AB_1", {"_"}))
        ' The same lower-case letters that pass elsewhere are expected to fail when the third
        ' argument is True.
        Assert.False(ssStrings.ssStringContainsOnlyStandardChars("ab", Nothing, True))
        Assert.Equal("First.Call()", ssStrings.ssStackTraceLastEntry("at First.Call() at Second.Call()"))
    End Sub

    <Fact>
    Public Sub LongStringsSplitAtSpacesWithinTheLimit()
        Dim strText As String = "the quick brown fox jumps over the lazy dog again"
        Dim strPieces() As String = ssStrings.ssSplitLongString(strText, 20)
        ' Each expected piece is under 20 characters and breaks fall at spaces, with no space left
        ' at either end of a piece; text already within the limit comes back as a single element.
        Assert.Equal({"the quick brown", "fox jumps over", "the lazy dog again"}, strPieces)
        Assert.Equal({"short"}, ssStrings.ssSplitLongString("short", 20))
    End Sub

    <Fact>
    Public Sub CharInstancesKeepTheirSeparator()
        ' With instance 3 the separator between "a" and "b" is kept in the result.
        Assert.Equal("a,b", ssStrings.ssLeftOfCharInstance("x,a,b,c", ",", 3))
    End Sub

    <Fact>
    Public Sub TextIsCased()
        Assert.Equal("Hello world", ssStrings.ssCapitaliseFirstLetter("hELLO WORLD"))
        ' With both flags set, a trailing "Id" is upper-cased along with the first letter.
        Assert.Equal("ObjectID", ssStrings.ssCapitaliseFirstLetter("objectId", True, True))
        Assert.Equal("The cat", ssStrings.ssSentenceCase("THE CAT", False))
        ' With these flags, the small word "of" stays lower case while "London" keeps its capital.
        Assert.Equal("Tower of London", ssStrings.ssSentenceCase("TOWER OF LONDON", True, False, False, True))
        Assert.Equal("McDonald", ssStrings.ssNameCase("mcdonald"))
        Assert.Equal("Wood-Larter", ssStrings.ssNameCase("WOOD-LARTER"))
        Assert.Equal("O'Brien", ssStrings.ssNameCase("o'brien"))
        Assert.Equal("J R T", ssStrings.ssInitialsFromString("john ronald tolkien", True))
        ' Underscores are removed and each part is capitalised, so "SPEC_NO" becomes "SpecNo"; an
        ' ID ending is kept as "ID", as the next test shows.
        Assert.Equal("SpecNo", ssStrings.CapitaliseFieldName("SPEC_NO"))
    End Sub

    <Fact>
    Public Sub FieldNamesEndingInIdKeepID()
        Assert.Equal("SpecID", ssStrings.CapitaliseFieldName("SPEC_ID"))
        Assert.Equal("OrderID", ssStrings.CapitaliseFieldName("ORDERID"))
        Assert.Equal("ProviderID", ssStrings.CapitaliseFieldName("PROVIDERID"))
    End Sub

    <Fact>
    Public Sub QueryAndCriteriaTextIsBuilt()
        ' Embedded single quotes are doubled and Nothing yields an empty string.
        Assert.Equal("'A','O''Neil')", ssStrings.GetInClauseFromStringArray({"A", "O'Neil"}))
        Assert.Equal("", ssStrings.GetInClauseFromStringArray(Nothing))
        Assert.Equal(" AND I.ABC_CLASS IN ('A','B')", ssStrings.GetABCClauseFromDelimitedString("A,B", ",", False))
        ' "<NONE>" stands for a null class. Mixed with real classes it produces an OR with IS NULL
        ' inside parentheses; on its own it yields only the IS NULL test; an empty list yields no
        ' clause at all.
        Assert.Equal(" AND (I.ABC_CLASS IS NULL OR I.ABC_CLASS IN ('A'))", ssStrings.GetABCClauseFromDelimitedString("A,<NONE>", ",", False))
        Assert.Equal(" AND I.ABC_CLASS IS NULL", ssStrings.GetABCClauseFromDelimitedString("<NONE>", ",", False))
        Assert.Equal("", ssStrings.GetABCClauseFromDelimitedString("", ",", False))
        ' Each entry gets the prefix and a dot, and the trailing separator adds no empty entry.
        Assert.Equal("('INV.1','INV.2')", ssStrings.DocNoInString("INV", "1;2;"))
        ' "*" and "?" act as wildcards, a leading "^" switches to a pattern match that is
        ' case-insensitive and anchored at the start, and a separator lets any listed item match.
        Assert.True(ssStrings.ssStringMeetsDatabaseFieldCriteria("abc", "a*"))
        Assert.True(ssStrings.ssStringMeetsDatabaseFieldCriteria("ABC", "^ab.*"))
        Assert.False(ssStrings.ssStringMeetsDatabaseFieldCriteria("xabc", "^ab.*"))
        Assert.True(ssStrings.ssStringMeetsDatabaseFieldCriteria("ax", "x;a?", ";"))
        ' With the last argument True, "{A,B}" offers alternatives, so "FERA" matches, while a
        ' plain "ax" still has to match "ex" exactly.
        Assert.True(ssStrings.ssStringMeetsDatabaseFieldCriteria("FERA", "FER{A,B}", "", True))
        Assert.False(ssStrings.ssStringMeetsDatabaseFieldCriteria("ex", "ax", "", True))
        ' Runs of spaces and tabs count as one break, so four words are found.
        Assert.Equal(4, ssStrings.ssGetWordCount("one  two" & vbTab & "three four"))
        Assert.Equal(2, ssStrings.ssGetCharCount("Banana", "AN"))
        ' "AN" occurs twice in "Banana" when case is ignored; with the third argument True the
        ' count is expected to be 0.
        Assert.Equal(0, ssStrings.ssGetCharCount("Banana", "AN", True))
        Assert.Equal(3, ssStrings.ssCountInstancesInString("banana", "a"c))
        ' The position is 1-based: the second "a" in "banana" is character 4. A missing character
        ' gives -1.
        Assert.Equal(4, ssStrings.ssGetNthInstanceInString("banana", "a"c, 2))
        Assert.Equal(-1, ssStrings.ssGetNthInstanceInString("banana", "z"c, 1))
    End Sub

    <Fact>
    Public Sub CriteriaListsCompareEachItemAndNotInClosesOnce()
        ' Each item in the list is compared on its own, so "ABC*" matches "abc" even though "x"
        ' comes first.
        Assert.True(ssStrings.ssStringMeetsDatabaseFieldCriteria("abc", "x;ABC*", ";", True))
        ' Under NOT IN the "<NONE>" entry is dropped, and the clause carries a single closing
        ' parenthesis with no null test.
        Assert.Equal(" AND I.ABC_CLASS NOT IN ('A','B')", ssStrings.GetABCClauseFromDelimitedString("A,B,<NONE>", ",", True))
    End Sub

    <Fact>
    Public Sub NumbersComeFromTextAndNulls()
        Dim intSub As Integer
        ' The leading number after the letter is returned, and the part after the dash comes back
        ' through the ByRef argument.
        Assert.Equal(12, ssStrings.ssGetDoubleFromString("A12-3", intSub))
        Assert.Equal(3, intSub)
        Assert.Equal(1234.5, ssStrings.ssStripCurrencySymbols("£1234.50"))
        Assert.Equal(12.5, ssStrings.ssStripNonNumbers("ab12.5kg"))
        Assert.Equal("dflt", ssStrings.ssNz(Nothing, "dflt"))
        Assert.Equal(2.5, ssStrings.ssNz(2.5, 0))
        Assert.Equal("dflt", ssStrings.ssSuperNz(Nothing, "dflt"))
        ' ssSuperNz returns text even for a numeric input, so 5 becomes "5".
        Assert.Equal("5", ssStrings.ssSuperNz(5, "dflt"))
        Assert.Equal(0.0, ssStrings.ssNullDatarowItemToDouble(DBNull.Value))
        Assert.Equal(3.5, ssStrings.ssNullDatarowItemToDouble("3.5"))
        Assert.Equal("", ssStrings.ssNullDatarowItemToString(DBNull.Value))
        Assert.Equal(True, CBool(ssStrings.ssContainsCurrencyChars("$5")))
    End Sub

    <Fact>
    Public Sub TextIsEncryptedAndHashed()
        ' Applying ssSimpleCrypt twice restores the input, so the same call both encrypts and
        ' decrypts.
        Assert.Equal("Secret", ssStrings.ssSimpleCrypt(ssStrings.ssSimpleCrypt("Secret")))
        Assert.NotEqual("Secret", ssStrings.ssSimpleCrypt("Secret"))
        Dim strCipher As String = ssStrings.ssEncrypt("Secret")
        Assert.NotEqual("Secret", strCipher)
        Assert.Equal("Secret", ssStrings.ssDecrypt(strCipher))
        ' The expected value matches rotating the 8-bit code of "a", &H61, left by four bits,
        ' which gives &H16.
        Assert.Equal(ChrW(&H16), ssStrings.RotateLeft("a", 4))
        Dim strNet As String = ssStrings.ssNetEncrypt("Pay £5", "k3y-12345")
        Assert.Equal("Pay £5", ssStrings.ssNetDecrypt(strNet, "k3y-12345"))
        Assert.NotEqual("Pay £5", ssStrings.ssNetDecrypt(strNet, "other-key"))
        ' With the 3-character key, both directions are expected to return an empty string, while
        ' the 9-character key round-trips.
        Assert.Equal("", ssStrings.ssNetEncrypt("Pay £5", "k3y"))
        Assert.Equal("", ssStrings.ssNetDecrypt(strNet, "k3y"))
        Dim strHash As String = ssStrings.ssCreateOneWayHash("password")
        ' The hash is 128 hex characters long and the same for every call with the same input, so
        ' stored hashes can be compared directly.
        Assert.Equal(128, strHash.Length)
        Assert.Equal(strHash, ssStrings.ssCreateOneWayHash("password"))
        ' "616263" are the ASCII codes of lower-case a, b and c, so the round trip returns "abc"
        ' rather than "ABC".
        Assert.Equal("616263", ssStrings.ssStringToHex("ABC"))
        Assert.Equal("abc", ssStrings.ssHexToString(ssStrings.ssStringToHex("ABC")))
    End Sub

    <Fact>
    Public Sub HexKeepsTwoDigitsForLowCharacters()
        ' A tab, code 9, is written as "09", keeping two digits per character so the hex can be
        ' split back in pairs.
        Assert.Equal("610962", ssStrings.ssStringToHex("a" & vbTab & "b"))
        Assert.Equal("a" & vbTab & "b", ssStrings.ssHexToString("610962"))
    End Sub

    <Fact>
    Public Sub NumbersAreRoundedAndTested()
        Assert.True(ssNumbers.ssIntIsBetween(5, 1, 5, True))
        Assert.False(ssNumbers.ssIntIsBetween(5, 1, 5, False))
        ' A trailing minus sign makes the value negative, and repeated dots collapse to one
        ' decimal point.
        Assert.Equal(-12.5, ssNumbers.ssNumberFromString("12.50-"))
        Assert.Equal(1.5, ssNumbers.ssNumberFromString("1...5"))
        ' Halves round up: 2.345 becomes 2.35, 1.005 becomes 1.01, and a carry can ripple, as with
        ' 9.999 becoming 10.
        Assert.Equal(2.35, ssNumbers.ssRound2DP(2.345))
        Assert.Equal(2.34, ssNumbers.ssRound2DP(2.344))
        Assert.Equal(3, ssNumbers.ssRoundUp(2.1))
        Assert.Equal(3, ssNumbers.ssRoundUp(3.0))
        ' Rounding up works at the given places: 2.301 becomes 2.31, while 1.1, already exact at
        ' two places, stays 1.1.
        Assert.Equal(2.31, ssNumbers.ssRoundUp(2.301, 2))
        Assert.Equal(32767, ssNumbers.ssConvertToInteger("32767", 16))
        ' "1.5" does not convert to a whole number and yields 0.
        Assert.Equal(0, ssNumbers.ssConvertToInteger("1.5", 32))
        ' 2.995 becomes 3.0 while an exact 2.5 is unchanged, and negatives keep their sign.
        Assert.Equal(3.0, ssNumbers.ssAvoidFloatingPointIssues(2.995))
        Assert.Equal(2.5, ssNumbers.ssAvoidFloatingPointIssues(2.5))
        Assert.Equal("2.5", ssNumbers.ssMinimiseNumber("2.50"))
        Assert.Equal("3", ssNumbers.ssMinimiseNumber("3.000"))
        Assert.True(ssNumbers.ssIsInteger("42"))
        ' A decimal point, even before zeros, makes the text not an integer, while ssIsDecimal
        ' requires one.
        Assert.False(ssNumbers.ssIsInteger("1.0"))
        Assert.True(ssNumbers.ssIsDecimal("5.0"))
        Assert.False(ssNumbers.ssIsDecimal("5"))
        Assert.Equal(0.0, ssNumbers.ssZeroNullValue(DBNull.Value))
        Dim intRandom As Integer = ssNumbers.ssRandomNumber(1, 2)
        Assert.InRange(intRandom, 1, 2)
        Assert.True(ssNumbers.ssIsEvenNumber(4))
        Assert.False(ssNumbers.ssIsEvenNumber(3))
        ' Halves round away from zero (2.5 to 3.0) and -2.7 goes to -3.0. With the arguments 5 and
        ' True, 0.2 is expected to become 1.0.
        Assert.Equal(3.0, ssNumbers.ssCustomRound(2.5))
        Assert.Equal(2.0, ssNumbers.ssCustomRound(2.49))
        Assert.Equal(1.0, ssNumbers.ssCustomRound(0.2, 5, True))
        Assert.Equal("007", ssNumbers.ssPadNumber(7, 3))
        ' A currency symbol and thousands separator are accepted as numeric.
        Assert.True(ssNumbers.ssIsNumeric("£1,234"))
        Assert.False(ssNumbers.ssIsNumeric("abc"))
        Assert.True(ssNumbers.ssIsInIntegerArray(3, {1, 3}))
    End Sub

    <Fact>
    Public Sub RoundingCarriesAndKeepsSignsAndExactValues()
        Assert.Equal(1.01, ssNumbers.ssRound2DP(1.005))
        Assert.Equal(3.0, ssNumbers.ssRound2DP(2.995))
        Assert.Equal(10.0, ssNumbers.ssRound2DP(9.999))
        Assert.Equal(-2.5, ssNumbers.ssAvoidFloatingPointIssues(-2.5))
        Assert.Equal(-3.0, ssNumbers.ssAvoidFloatingPointIssues(-2.995))
        Assert.Equal(1.1, ssNumbers.ssRoundUp(1.1, 2))
        Assert.Equal(-3.0, ssNumbers.ssCustomRound(-2.7))
    End Sub

    <Fact>
    Public Sub ArraysAreJoinedSplitAndSearched()
        Assert.Equal("a,b", ssArrays.ssConcatenateWithChar({"a", "b"}, ","))
        Assert.Equal("b", ssArrays.ssSplitStringOnChar("a,b,c", ",", 1))
        ' Index 1 is zero-based, so "b" is picked. With the fourth argument True the whole list
        ' becomes a quoted, bracketed IN list, giving "()" for empty text, and an index past the
        ' end gives an empty string.
        Assert.Equal("('a','b','c')", ssArrays.ssSplitStringOnChar("a,b,c", ",", 0, True))
        Assert.Equal("('a')", ssArrays.ssSplitStringOnChar("a", ",", 0, True))
        Assert.Equal("()", ssArrays.ssSplitStringOnChar("", ",", 0, True))
        Assert.Equal("", ssArrays.ssSplitStringOnChar("a,b", ",", 5))
        ' With True, the spaces around each piece are trimmed.
        Assert.Equal({"a", "b"}, ssArrays.ssCreateArrayOnChar("a, b", ",", True))
        Assert.True(ssArrays.ssIsInArray("b", {"a", "b"}))
        ' The position is zero-based, and a missing value gives -1.
        Assert.Equal(5, ssArrays.ssGetSequenceFromArray({"a", "b", "c", "d", "e", "f"}, "f"))
        Assert.Equal(-1, ssArrays.ssGetSequenceFromArray({"a"}, "z"))
        ' With a tied maximum, the first index holding it is returned.
        Assert.Equal(1, ssArrays.ssMaxIndexInArray({3, 7, 7}))
        ' Called only to show that it runs without throwing.
        ssArrays.ssPrintIndexAndValues({1, 2})
    End Sub

    <Fact>
    Public Sub DataTablesAreLookedUp()
        ' The first table of the empty dataset takes a code and a description per row, in that
        ' order.
        Dim ds As DataSet = ssData.CreateEmptyDataset()
        Dim dt As DataTable = ds.Tables(0)
        dt.Rows.Add("1", "One")
        dt.Rows.Add("2", "Two")
        dt.Rows.Add("4", "Two")
        ' "Two" appears for codes 2 and 4; the lookup is expected to return 4, the later row. A
        ' Nothing dataset yields 0.
        Assert.Equal(4, ssData.GetIntegerCodeFromDescription(ds, "Two"))
        Assert.Equal("1", ssData.GetStringCodeFromDescription(ds, "One"))
        Assert.Equal(0, ssData.GetIntegerCodeFromDescription(CType(Nothing, DataSet), "One"))
        Assert.Equal("Two", ssData.GetDescriptionFromIntegerCode(dt, 2))
        Assert.Equal("One", ssData.GetDescriptionFromStringCode(dt, "1"))
        ' An unknown code gives an empty description.
        Assert.Equal("", ssData.GetDescriptionFromStringCode(dt, "9"))
        dt.Rows.Add("3", DBNull.Value)
        ' Distinct values keep first-seen order, and a DBNull description is reported as
        ' "[blank]"; an empty table gives Nothing.
        Assert.Equal({"One", "Two", "[blank]"}, ssData.GetDistinctListFromDataset(ds, "Description").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
        Assert.Null(ssData.GetDistinctListFromDataset(ssData.CreateEmptyDataset(), "Code"))
        ' Returns the Short row index of the match, or -1 when none is found.
        Assert.Equal(1S, ssData.StringExistsInDataTableAtPos(dt, 0, "2"))
        Assert.Equal(-1S, ssData.StringExistsInDataTableAtPos(dt, 0, "9"))
        Dim intRow As Integer = -1
        ' The ByRef argument receives the matching row index, here 2.
        Assert.True(ssData.StringExistsInDataTable(dt, 0, "4", intRow))
        Assert.Equal(2, intRow)
        ' Sorting descending on the code column gives "4", "3", "2", "1".
        Assert.Equal({"4", "3", "2", "1"}, ssData.SortDataTable(dt, "Code", False).Rows.Cast(Of DataRow).Select(Function(r) r(0)))
        Dim range As New ssDateRange() With {.dtStartDate = #1/1/2026#, .dtEndDate = #12/31/2026#}
        Assert.True(range.dtEndDate > range.dtStartDate)
    End Sub

End Class
