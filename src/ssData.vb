' Static helpers for Code/Description lookup tables held in ADO.NET DataSets and DataTables, plus
' a plain start/end date pair. The DataSet overloads of the code-from-description lookups take the
' first table and pass it to the matching DataTable overload, and CreateEmptyDataset builds an
' empty table of that Code/Description shape. Each lookup scans rows one by one and falls back to
' "" or 0 when nothing matches. Other helpers build a distinct-values table, find the row holding
' a string, and return a sorted copy of a table.
Imports System
Imports System.Data

Public Class ssData

    Public Shared Function GetIntegerCodeFromDescription(ByVal dsIn As DataSet, ByVal strTest As String) As Integer
        ' Zero doubles as the not-found value, so a genuine code of 0 cannot be told apart from a
        ' miss.
        Dim intReturn As Integer = 0 'not found
        If Not (dsIn Is Nothing) Then
            ' at the moment only handles single table data sets
            Dim dtIn As DataTable = dsIn.Tables(0)
            ' dtIn is typed DataTable, so this resolves to the DataTable overload further down
            ' rather than recursing.
            intReturn = GetIntegerCodeFromDescription(dtIn, strTest)
        End If
        Return intReturn
    End Function

    Public Shared Function GetStringCodeFromDescription(ByVal dsIn As DataSet, ByVal strTest As String) As String
        Dim strReturn As String = "" 'not found
        If Not (dsIn Is Nothing) Then
            ' at the moment only handles single table data sets
            Dim dtIn As DataTable = dsIn.Tables(0)
            strReturn = GetStringCodeFromDescription(dtIn, strTest)
        End If
        Return strReturn
    End Function

    ''' <summary>
    ''' Columns are added without a type and so hold strings; the lookups below address them as
    ''' "CODE" and "DESCRIPTION", which DataTable column lookup resolves without regard to case.
    ''' </summary>
    Public Shared Function CreateEmptyDataset() As DataSet
        Dim dsOut As New DataSet()
        Dim dtCurrent As New DataTable
        dtCurrent.Columns.Add("Code")
        dtCurrent.Columns.Add("Description")
        dsOut.Tables.Add(dtCurrent)
        Return dsOut
    End Function

    ''' <summary>
    ''' Accepts a dataset and a field name and returns a datatable (or null) constructed to contain the distinct values for that field 
    ''' in the dataset.
    ''' </summary>
    ''' <param name="dsIn"></param>
    ''' <param name="strFieldName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDistinctListFromDataset(ByVal dsIn As DataSet, ByVal strFieldName As String) As DataTable
        ' Stays Nothing when the first table has no rows, so callers get Nothing rather than an
        ' empty table.
        Dim dtReturn As DataTable = Nothing
        Dim dtLookup As New DataTable
        Dim dwCurrentOriginalRow As DataRow
        Dim intCountOriginal As Integer
        Dim strVal As String
        Dim dwSearch As DataRow
        Dim intCountSearch As Integer
        Dim bFound As Boolean
        ' One array is reused for every added row; Rows.Add copies its values into a new row, so
        ' later writes do not disturb earlier rows.
        Dim aRow(0) As String
        dtLookup.Columns.Add("UniqueValue")
        For intCountOriginal = 0 To dsIn.Tables(0).Rows.Count - 1
            dwCurrentOriginalRow = dsIn.Tables(0).Rows(intCountOriginal)
            ' Null fields collapse into the "[blank]" marker, so nulls and a literal "[blank]"
            ' value share one entry.
            If dwCurrentOriginalRow.IsNull(strFieldName) Then
                strVal = "[blank]"
            Else
                strVal = CStr(dwCurrentOriginalRow(strFieldName))
            End If
            bFound = False
            ' Linear scan of the values kept so far, so first-seen order is preserved: A, null, A,
            ' B gives A, [blank], B.
            For intCountSearch = 0 To dtLookup.Rows.Count - 1
                dwSearch = dtLookup.Rows(intCountSearch)
                If dwSearch(0) = strVal Then
                    bFound = True
                End If
            Next
            If Not bFound Then
                aRow(0) = strVal
                dtLookup.Rows.Add(aRow)
            End If
        Next
        If dtLookup.Rows.Count > 0 Then
            dtReturn = dtLookup
        End If
        Return dtReturn
    End Function

    ''' <summary>
    ''' Tests if a string exists in a datatable, returning the row index position if found. Returns -1 no matches.
    ''' </summary>
    ''' <param name="dtIn">Datatable to be tested</param>
    ''' <param name="intColumn">Column to test against</param>
    ''' <param name="strTest">String to test for</param>
    ''' <returns>Index position or -1</returns>
    Public Shared Function StringExistsInDataTableAtPos(ByVal dtIn As DataTable, ByVal intColumn As Integer, ByVal strTest As String) As Short
        Dim intAnswer As Short = -1
        ' The counter is a Short, so the loop only works for tables of up to 32767 rows; beyond
        ' that the increment overflows.
        Dim intCount As Short
        Dim dwCurrent As DataRow
        For intCount = 0 To dtIn.Rows.Count - 1
            dwCurrent = dtIn.Rows(intCount)
            ' Exit For makes the first matching row win, unlike the Get lookups below, which scan
            ' every row.
            If dwCurrent.Item(intColumn) = strTest Then
                intAnswer = intCount
                Exit For
            End If
        Next
        Return intAnswer
    End Function

    ''' <summary>
    ''' intRow is only written on a match, so on a miss the caller's variable keeps whatever it held
    ''' before, or -1 when the argument is omitted.
    ''' </summary>
    Public Shared Function StringExistsInDataTable(ByVal dtIn As DataTable, ByVal intColumn As Integer, ByVal strTest As String, Optional ByRef intRow As Integer = -1) As Boolean 'True if found, false if not
        Dim bStringExists As Boolean = False
        Dim intCount As Short
        Dim dwCurrent As DataRow
        For intCount = 0 To dtIn.Rows.Count - 1
            dwCurrent = dtIn.Rows(intCount)
            If dwCurrent.Item(intColumn) = strTest Then
                intRow = intCount
                bStringExists = True
                Exit For
            End If
        Next
        Return bStringExists
    End Function

    Public Shared Function GetDescriptionFromIntegerCode(ByVal dtIn As DataTable, ByVal intTest As Integer) As String
        Dim strReturn As String = ""
        Dim intCount As Short
        Dim dwCurrent As DataRow
        For intCount = 0 To dtIn.Rows.Count - 1
            dwCurrent = dtIn.Rows(intCount)
            ' The loop has no exit, so when several rows share a code the last one's description
            ' is returned.
            If dwCurrent.Item("CODE") = intTest Then
                strReturn = CStr(dwCurrent.Item("DESCRIPTION"))
            End If
        Next
        Return strReturn
    End Function

    Public Shared Function GetDescriptionFromStringCode(ByVal dtIn As DataTable, ByVal strTest As String) As String
        Dim strReturn As String = ""
        Dim intCount As Short
        Dim dwCurrent As DataRow
        For intCount = 0 To dtIn.Rows.Count - 1
            dwCurrent = dtIn.Rows(intCount)
            If dwCurrent.Item("CODE") = strTest Then
                strReturn = CStr(dwCurrent.Item("DESCRIPTION"))
            End If
        Next
        Return strReturn
    End Function

    ''' <summary>
    ''' As with the other Get lookups, the last row whose description matches decides the result,
    ''' and 0 means no match.
    ''' </summary>
    Public Shared Function GetIntegerCodeFromDescription(ByVal dtIn As DataTable, ByVal strTest As String) As Integer
        Dim intReturn As Integer = 0
        Dim intCount As Short
        Dim dwCurrent As DataRow
        For intCount = 0 To dtIn.Rows.Count - 1
            dwCurrent = dtIn.Rows(intCount)
            If dwCurrent.Item("DESCRIPTION") = strTest Then
                ' CInt throws if the matching row's code is not numeric.
                intReturn = CInt(dwCurrent.Item("CODE"))
            End If
        Next
        Return intReturn
    End Function

    Public Shared Function GetStringCodeFromDescription(ByVal dtIn As DataTable, ByVal strTest As String) As String
        Dim strReturn As String = ""
        Dim intCount As Short
        Dim dwCurrent As DataRow
        For intCount = 0 To dtIn.Rows.Count - 1
            dwCurrent = dtIn.Rows(intCount)
            If dwCurrent.Item("DESCRIPTION") = strTest Then
                strReturn = CStr(dwCurrent.Item("CODE"))
            End If
        Next
        Return strReturn
    End Function

    ''' <summary>
    ''' Returns a new sorted table built by DataView.ToTable; dTable itself keeps its row order.
    ''' </summary>
    Public Shared Function SortDataTable(ByVal dTable As DataTable, ByVal ColumnName As String, Optional ByVal OrderByAsc As Boolean = True) As DataTable
        Dim dt As DataTable
        Dim dv As New DataView(dTable)
        If OrderByAsc Then
            ' ColumnName goes into the sort expression as given, so a name containing spaces or
            ' special characters must already be bracketed by the caller.
            dv.Sort = ColumnName & " " & "ASC"
        Else
            dv.Sort = ColumnName & " " & "DESC"
        End If
        dt = dv.ToTable
        Return dt
    End Function

End Class

''' <summary>
''' Holds two public DateTime fields with no constructor or validation, so nothing here ensures the
''' start comes before the end.
''' </summary>
Public Class ssDateRange

    Public dtStartDate As DateTime
    Public dtEndDate As DateTime

End Class
