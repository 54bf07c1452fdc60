' Shared helpers for Windows Forms: sizing forms against screen DPI, applying a font choice to a
' control tree, filling combo and list controls, checking text box input, and finding, selecting,
' moving and totalling entries in list boxes, list views and DataGridViews. Nothing is kept
' between calls; each routine works on the controls passed in, except for the font-warning pair,
' which share one stored value through ssRegistryServices. Many of the list builders return or
' bind a two-column table, CODE and DESCRIPTION, which combos use as ValueMember and
' DisplayMember. Some routines build on others: GetListBoxString saves and restores a selection
' through the delimited-string pair, MoveGridRow goes through CopyGridRowtoStringArray and
' PasteGridRowFromStringArray, and the date checks call SelectTextBoxContents.
Imports System.Xml
Imports System.Text.RegularExpressions

Public Class ssControls

    ''' <summary>
    ''' Returns a size smaller than the main form by fixed margins. For example, a 1000x700 main
    ''' form gives 942x608 when the major OS version is above 5, and 948x616 otherwise. A non-zero
    ''' intKeepExistingWidth is used as the width unchanged, so only the height then follows the
    ''' parent.
    ''' </summary>
    Public Shared Function GetSizeFromMainForm(ByVal szMainForm As System.Drawing.Size, Optional ByVal intKeepExistingWidth As Integer = 0) As Size
        'Purpose: generic function to set possible child form sizes based on parent main win form size
        Dim szThis As New System.Drawing.Size
        ' The branch depends on the major OS version, so Windows Vista (6) and later, 10 included,
        ' take the first pair of margins.
        If Environment.OSVersion.Version.Major > 5 Then
            ' Zero is the sentinel for "derive the width from the parent"; any other value,
            ' negative ones included, is copied as it is.
            If intKeepExistingWidth = 0 Then
                szThis.Width = szMainForm.Width - 58
            Else
                szThis.Width = intKeepExistingWidth
            End If
            szThis.Height = szMainForm.Height - 92
        Else
            ' Same sentinel test, paired with the smaller margins of the older branch.
            If intKeepExistingWidth = 0 Then
                szThis.Width = szMainForm.Width - 52
            Else
                szThis.Width = intKeepExistingWidth
            End If
            szThis.Height = szMainForm.Height - 84
        End If
        Return szThis
    End Function

    ''' <summary>
    ''' Builds a Graphics from the form and divides its horizontal DPI by 96, so 144 DPI returns
    ''' 1.5. Only DpiX is read, so a screen with a different vertical DPI would not show up here.
    ''' The Graphics is disposed before the value is returned.
    ''' </summary>
    Public Shared Function GetWindowsMagnification(ByVal frm As Form) As Single
        Dim g As System.Drawing.Graphics
        Dim sngVModifier As Single = 1.0
        g = frm.CreateGraphics
        sngVModifier = sngVModifier * g.DpiX / 96  '96 = 100% (1), 120 = 125% (1.25) etc.
        g.Dispose()
        Return sngVModifier
    End Function

    ''' <summary>
    ''' Works out the same DPI ratio as GetWindowsMagnification, then chooses a case by that ratio.
    ''' If blnAdjust is set, the form is sized from a base of 508x464: 1.25 gives 635x580, 1.5 gives
    ''' 762x696, and 1.75 (168 DPI) gives 889x812. Unless blnSilent is set, a warning is shown. The
    ''' ratio is returned in every case, including when nothing was changed.
    ''' </summary>
    Public Shared Function CheckAndAdjustFormSize(ByVal frm As Form, ByVal blnSilent As Boolean, ByVal blnAdjust As Boolean, ByVal strAppAndVersion As String) As Single
        Dim g As System.Drawing.Graphics
        Dim sngVModifier As Single = 1.0
        g = frm.CreateGraphics
        sngVModifier = sngVModifier * g.DpiX / 96  '96 = 100% (1), 120 = 125% (1.25) etc.
        g.Dispose()
        ' Select Case compares Single values for equality, so only DPIs that divide to exactly
        ' 1.0, 1.25 or 1.5 (96, 120, 144) reach those branches. For example, 110 DPI gives about
        ' 1.146 and goes to Case Else, and 72 DPI gives 0.75 and shrinks the form to 381x348
        ' there.
        Select Case sngVModifier
            Case 1.0
                ' Don't adjust size at all
            Case 1.25
                If blnAdjust Then
                    ' Convert.ToInt16 rounds to the nearest whole number and keeps the result in
                    ' the range of a Short, which is far above any usable form size.
                    frm.Width = Convert.ToInt16(508 * sngVModifier)
                    frm.Height = Convert.ToInt16(464 * sngVModifier)
                    ' Only this branch switches AutoScaleMode to Dpi; the 1.5 branch and Case Else
                    ' resize the form without changing its scaling mode.
                    frm.AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi
                End If
                If Not blnSilent Then MessageBox.Show("Your selected font size (125%) may make this screen look very untidy. Consider reducing the font size to 100%  and changing your resolution settings instead...", strAppAndVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case 1.5
                If blnAdjust Then
                    frm.Width = Convert.ToInt16(508 * sngVModifier)
                    frm.Height = Convert.ToInt16(464 * sngVModifier)
                End If
                If Not blnSilent Then MessageBox.Show("Your selected font size (150%) may prevent this screen from being usable. Please reduce the font size to 125% or less. Better still change your resolution settings not your screen font size...", strAppAndVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case Else
                If blnAdjust Then
                    ' Convert.ToInt16 rounds halves to even. For example, a ratio of 1.125 (108
                    ' DPI) gives 508*1.125 = 571.5, which becomes 572.
                    frm.Width = Convert.ToInt16(508 * sngVModifier)
                    frm.Height = Convert.ToInt16(464 * sngVModifier)
                End If
                ' CStr of the ratio times 100 gives a whole number for round DPIs, for example 175
                ' for 168 DPI. For others it gives a long decimal, for example about 114.58 for
                ' 110 DPI.
                If Not blnSilent Then MessageBox.Show("Your selected font size (" & CStr(sngVModifier * 100) & "%) may prevent this screen from being usable. Please set the font size to 100% (ideally) or 125% (=if you must). Better still change your resolution settings not your screen font size...", strAppAndVersion, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Select
        Return sngVModifier
    End Function

    ''' <summary>
    ''' Stores the flag and today's date, formatted 'dd MMMM yyyy' and joined by a pipe, under the
    ''' value name "Font Warning". TimeToGiveFontWarning reads the same value back and splits it at
    ''' that pipe. The month name follows the current culture, so the date is read back under the
    ''' culture it was written in.
    ''' </summary>
    Public Shared Sub SetFontWarning(ByVal blnOK As Boolean, ByVal strRegKey As String)
        ssRegistryServices.ssWriteKeyInHKCU(strRegKey, "Font Warning", blnOK.ToString & "|" & Format(Date.Today, "dd MMMM yyyy"))
    End Sub

    Public Shared Function TimeToGiveFontWarning(ByVal strRegKey As String) As Boolean
        Dim blnGiveFontWarning As Boolean = False
        Dim dtGiveFontWarningAfter As Date
        Dim strFontWarningDate As String = ""
        ' When nothing is stored yet, the default text reads as False with a date long past, so
        ' the first check gives True.
        strFontWarningDate = ssRegistryServices.ssReadKeyInHKCU(strRegKey, "Font Warning", "False|01 January 1970", False)
        ' A stored value that does not split or parse makes Convert.ToDateTime throw. The empty
        ' catch swallows it, so the function returns False and no warning is shown.
        Try
            ' Only a stored False can lead to a warning. A stored True stops all warnings until
            ' SetFontWarning writes False again.
            If ssStrings.ssLeftOfChar(strFontWarningDate, "|") = "False" Then
                dtGiveFontWarningAfter = Convert.ToDateTime(ssStrings.ssRightOfChar(strFontWarningDate, "|"))
                ' DateDiff with DateInterval.Day counts day boundaries crossed. A date 31 days
                ' back gives 31 and returns True; a date exactly 30 days back gives 30 and returns
                ' False.
                If DateDiff(DateInterval.Day, dtGiveFontWarningAfter, Date.Today) > 30 Then
                    blnGiveFontWarning = True
                End If
            End If
        Catch ex As Exception
        End Try
        Return blnGiveFontWarning
    End Function

    ''' <summary>
    ''' An empty font code leaves every control as it is. Any other code, even one it does not know,
    ''' goes on to ApplyFontToControl, which then falls back to Microsoft Sans Serif.
    ''' </summary>
    Public Shared Sub ApplyFontToForm(ByVal frm As Form, ByVal strFontCode As String, ByVal dblFontSize As Double)
        'Purpose: takes the selected font and size and applies it to all controls on the main form if the user has a chosen font
        If strFontCode <> "" Then
            ' ApplyFontToControl changes the children of the control it is given, so passing the
            ' form reaches its top-level controls and everything inside them.
            ApplyFontToControl(frm, strFontCode, dblFontSize)
        End If
    End Sub

    ''' <summary>
    ''' Maps the short code to a family name, then gives every descendant of ctl a new Font,
    ''' recursing into containers. The codes are the same ones GetFontFacesDatatable puts in its
    ''' CODE column. The control passed in keeps its own font; only the controls inside it change.
    ''' </summary>
    Public Shared Sub ApplyFontToControl(ByVal ctl As Control, ByVal strFontCode As String, ByVal dblFontSize As Double)
        'Purpose: takes the selected font and size and applies it to a specified control
        Dim strFontName As String = ""
        Select Case strFontCode
            Case "A"
                strFontName = "Arial"
            Case "C"
                strFontName = "Calibri"
            Case "MS"
                strFontName = "MS Sans Serif"
            Case "T"
                strFontName = "Tahoma"
            Case "TNR"
                strFontName = "Times New Roman"
            Case "TR"
                strFontName = "Trebuchet MS"
            Case "V"
                strFontName = "Verdana"
            Case Else
                strFontName = "Microsoft Sans Serif"
        End Select
        ' The Select Case runs again on each recursive call; the code and size are passed down
        ' unchanged, so every level resolves the same family.
        For Each inctl As Control In ctl.Controls
            ' The Font(String, Single) constructor gives regular style, so a control that was bold
            ' or italic loses that style. dblFontSize is narrowed to Single and taken as a point
            ' size.
            inctl.Font = New Font(strFontName, dblFontSize)
            ' Recursion only descends into controls that hold others, such as panels, group boxes
            ' and tab pages, so the whole tree is reached.
            If inctl.HasChildren = True Then
                ApplyFontToControl(inctl, strFontCode, dblFontSize)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Compares each TabPage's Name, not its caption Text, with case counting. The search stops at
    ''' the first match; an empty tab control returns False.
    ''' </summary>
    Public Shared Function TabAlreadyAdded(ByVal tcControl As TabControl, ByVal strTabName As String) As Boolean
        Dim tpThisTabPage As TabPage
        For Each tpThisTabPage In tcControl.TabPages
            If tpThisTabPage.Name = strTabName Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' A new ToolTip component is created on each call and attached to the button. ShowAlways lets
    ''' the tip appear even when the button's form is not the active window.
    ''' </summary>
    Public Shared Sub SetButtonToolTip(ByVal btn As Windows.Forms.Button, ByVal strText As String, Optional ByVal strTitle As String = Nothing, Optional ByVal blnIsBalloon As Boolean = False)
        'Purpose: generic routine to display a tooltip for a button on hover, with an optional title and ballon shape
        Dim tipMyToolTip As New System.Windows.Forms.ToolTip() With {.ShowAlways = True}
        ' In VB, comparing a String with Nothing treats Nothing as an empty string. So an empty
        ' title is skipped just like an omitted one, and ToolTipTitle keeps its default.
        If strTitle <> Nothing Then
            tipMyToolTip.ToolTipTitle = strTitle
        End If
        ' Balloon or rectangular shape is set before SetToolTip, so the first hover already uses
        ' it.
        tipMyToolTip.IsBalloon = blnIsBalloon
        tipMyToolTip.SetToolTip(btn, strText)
    End Sub

    ''' <summary>
    ''' Index 1 maps to "A" through Chr(i + 64): 1 to 26 gives A to Z, and 3 to 5 gives C, D, E. The
    ''' list is cleared first and left with no selection, so the combo shows blank until the user
    ''' picks.
    ''' </summary>
    Public Shared Sub PopulateLetterCombo(ByVal ctlToPop As ComboBox, ByVal intStart As Int16, ByVal intEnd As Int16)
        'Purpose: populates the letters A-Z into a specified combo
        Dim i As Integer
        ctlToPop.Items.Clear()
        ' If intStart is larger than intEnd the loop does not run and the combo stays empty.
        For i = intStart To intEnd
            ctlToPop.Items.Add(Chr(i + 64).ToString())
        Next
        ctlToPop.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Adds each whole number from intStart to intEnd inclusive, as text, after clearing the list.
    ''' A start above the end leaves the combo empty. SelectedIndex -1 leaves nothing chosen.
    ''' </summary>
    Public Shared Sub PopulateNumberCombo(ByVal ctlToPop As ComboBox, ByVal intStart As Int16, ByVal intEnd As Int16)
        'Purpose: populates the numbers 1-n (start configured by user) into a specified combo
        Dim i As Integer
        ctlToPop.Items.Clear()
        For i = intStart To intEnd
            ctlToPop.Items.Add(i.ToString())
        Next
        ctlToPop.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Builds "HH:mm" entries, starting at strStartTime and stepping by intIntervalInMins. It adds
    ''' at most 1440 / interval entries, so 30 minutes gives up to 48 and 60 gives 24. "&lt;Select
    ''' Time&gt;" always comes first, and "24 Hours" second when blnInc24Hr is set. With blnSetNow,
    ''' the entry chosen by the now-comparison below is selected.
    ''' </summary>
    Public Shared Sub PopulateTimeOfDayCombo(ByVal ctlToPop As ComboBox, ByRef intIntervalInMins As Int16, Optional ByRef strStartTime As String = "", Optional ByVal blnInc24Hr As Boolean = False, Optional ByVal blnSetNow As Boolean = False, Optional ByVal blnStopAtMidnight As Boolean = False)
        'Purpose: populates a time of day combo using 30 or 60 minute intervals
        Dim strBaseDate As String
        Dim dtStartTime As Date
        Dim b As Integer
        Dim t As Int16 = 0
        Dim dtThis As Date
        ctlToPop.Items.Clear()
        ' strStartTime is appended to a fixed base date and must be a time Convert.ToDateTime
        ' accepts, for example "08:30"; other text makes the conversion throw. Using a fixed day
        ' means only the time part matters.
        If strStartTime <> "" Then
            strBaseDate = "01/01/2000 " & strStartTime
        Else
            strBaseDate = "01/01/2000 00:00"
        End If
        dtStartTime = Convert.ToDateTime(strBaseDate)
        ' The header items sit at index 0, and at 1 when "24 Hours" is added, so the first time
        ' entry's index depends on blnInc24Hr.
        ctlToPop.Items.Add("<Select Time>")
        If blnInc24Hr Then ctlToPop.Items.Add("24 Hours")
        ' The bound is a Double division. An interval that does not divide 1440, such as 45, gives
        ' 32 entries, because b stops once 32 >= 32. Starting at 08:30 with a 60-minute step and
        ' no midnight stop, the list wraps round through 00:00 and ends at 07:30.
        Do Until b >= 1440 / intIntervalInMins
            If blnStopAtMidnight Then
                ' With blnStopAtMidnight, reaching 00:00 ends the list, so a start of 20:00 with a
                ' 60-minute step gives 20:00 to 23:00. A start of 00:00 ends at once, which leaves
                ' only the header items.
                If Format(dtStartTime, "HH:mm") = "00:00" Then Exit Do
            End If
            ctlToPop.Items.Add(Format(dtStartTime, "HH:mm"))
            dtStartTime = DateAdd(DateInterval.Minute, intIntervalInMins, dtStartTime)
            ' t is set once, for the first entry where ssDatesAndTimes.ssDate1IsBeforeDate2
            ' returns False for the following time against now. Count - 1 is the index of the
            ' entry just added, so it stays right when "24 Hours" shifts the items.
            If t = 0 Then
                ' Now is rebuilt on the same fixed base date, so the comparison looks only at
                ' hours and minutes, whatever today's date is.
                dtThis = Convert.ToDateTime("01/01/2000 " & Format(Date.Now, "HH:mm"))
                If Not ssDatesAndTimes.ssDate1IsBeforeDate2(dtStartTime, dtThis) Then
                    t = ctlToPop.Items.Count - 1
                End If
            End If
            b += 1
        Loop
        ' If no entry met the test, t is still 0, so the "<Select Time>" header is selected.
        If blnSetNow Then
            ctlToPop.SelectedIndex = t
        End If
    End Sub

    ''' <summary>
    ''' Binds a table that starts with "&lt;Select Day&gt;" coded -1, followed by seven weekday
    ''' rows. With blnUsevbDays the codes run 1 to 7; otherwise they run 0 to 6. The names always
    ''' start from Sunday, because GetDayName gets 0 to 6, so Sunday has code 1 or 0.
    ''' </summary>
    Public Shared Sub PopulateDaysCombo(ByVal ctlToPop As ComboBox, ByVal blnUsevbDays As Boolean)
        'Purpose: populates the days of the week into a specified combo, either Sun-Sat or Mon-Sun as per blnUsevbDays
        Dim dtDays As New Data.DataTable
        Dim strRowData(1) As String
        dtDays.Columns.Add("CODE")
        dtDays.Columns.Add("DESCRIPTION")
        ' The row buffer is a String array and the columns have no type, so CODE holds the text
        ' "-1" and the day codes are text too.
        strRowData(0) = -1
        strRowData(1) = "<Select Day>"
        dtDays.Rows.Add(strRowData)
        ' The same two-element array is reused for every row. Rows.Add copies its values into a
        ' new row, so overwriting the array afterwards does not change rows already added. Every
        ' table builder below relies on this.
        For i As Integer = 0 To 6
            If blnUsevbDays Then
                strRowData(0) = i + 1
            Else
                strRowData(0) = i
            End If
            ' A new DateTimeFormatInfo is culture-independent, so the day names are English
            ' whatever culture the user runs.
            Dim dtfi As New Globalization.DateTimeFormatInfo
            strRowData(1) = dtfi.GetDayName(i)
            dtDays.Rows.Add(strRowData)
        Next
        ctlToPop.DataSource = dtDays
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' Binds months newest first, from December of intEndYear back to January of intStartYear, with
    ''' no placeholder row. CODE is year-month-01 with the month not padded, so January's code ends
    ''' "-1-01" and December's "-12-01". DESCRIPTION is the English month name and the year.
    ''' </summary>
    Public Shared Sub PopulateMonthsCombo(ByVal ctlToPop As ComboBox, ByVal intStartYear As Int32, ByVal intEndYear As Int32)
        'Purpose: used to create list of months over the period specified into the combo, normally in reverse so most recent data is at the top
        Dim dtMonths As New Data.DataTable
        Dim strRowData(1) As String
        dtMonths.Columns.Add("CODE")
        dtMonths.Columns.Add("DESCRIPTION")
        ' If intStartYear is later than intEndYear, the outer loop does not run and the combo is
        ' bound to an empty table.
        For y As Int16 = intEndYear To intStartYear Step -1
            For m As Int16 = 12 To 1 Step -1
                strRowData(0) = y.ToString & "-" & m.ToString & "-01"
                Dim dtfi As New Globalization.DateTimeFormatInfo
                ' Month names come from a culture-independent DateTimeFormatInfo, so they are
                ' English.
                strRowData(1) = dtfi.GetMonthName(m) & " " & y.ToString
                dtMonths.Rows.Add(strRowData)
            Next m
        Next y
        ctlToPop.DataSource = dtMonths
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' CODE holds the month number as text, "1" to "12", and DESCRIPTION the English month name, in
    ''' calendar order with no placeholder.
    ''' </summary>
    Public Shared Sub PopulateMonthsCombo(ByVal ctlToPop As ComboBox)
        'Purpose: used to create list of months into the combo
        Dim dtMonths As New Data.DataTable
        Dim strRowData(1) As String
        dtMonths.Columns.Add("CODE")
        dtMonths.Columns.Add("DESCRIPTION")
        For m As Int16 = 1 To 12
            strRowData(0) = CStr(m)
            Dim dtfi As New Globalization.DateTimeFormatInfo
            strRowData(1) = dtfi.GetMonthName(m)
            dtMonths.Rows.Add(strRowData)
        Next m
        ctlToPop.DataSource = dtMonths
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' The codes are single characters, including "6" for six months, and "X" marks the placeholder
    ''' row, so code tests never need to compare descriptions.
    ''' </summary>
    Public Shared Sub PopulateRetrievalPeriodsCombo(ByVal ctlToPop As ComboBox)
        'Purpose: populates retrieval periods combo list for terms of plans, pay reviews, real time exports, etc.
        Dim dtPeriods As New Data.DataTable
        Dim strRowData(1) As String
        dtPeriods.Columns.Add("CODE")
        dtPeriods.Columns.Add("DESCRIPTION")
        strRowData(0) = "X"
        strRowData(1) = "<Select Period>"
        dtPeriods.Rows.Add(strRowData)
        strRowData(0) = "M"
        strRowData(1) = "One Month"
        dtPeriods.Rows.Add(strRowData)
        strRowData(0) = "Q"
        strRowData(1) = "One Quarter"
        dtPeriods.Rows.Add(strRowData)
        strRowData(0) = "6"
        strRowData(1) = "Six Months"
        dtPeriods.Rows.Add(strRowData)
        strRowData(0) = "Y"
        strRowData(1) = "One Year"
        dtPeriods.Rows.Add(strRowData)
        ctlToPop.DataSource = dtPeriods
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ' DATAGRIDVIEW VERSIONS

    Public Shared Sub PopulateDataGridView(ByVal strQ1 As String, ByVal strQ2 As String, ByVal intHideIDcols As Integer)
        'NOT USED YET!
    End Sub

    ''' <summary>
    ''' Row order: an optional "&lt;?&gt;" row coded "U", then Yes and No, with No moved in front of
    ''' Yes when blnNoFirst is set. Codes are "Y"/"N", or "Yes"/"No" with blnUseWords; the
    ''' descriptions are always "Yes"/"No". For example, all three flags True gives U, No, Yes with
    ''' word codes.
    ''' </summary>
    Public Shared Function GetYesNoDatatable(Optional blnUseWords As Boolean = False, Optional blnSelect As Boolean = False, Optional blnNoFirst As Boolean = False) As Data.DataTable
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        If blnSelect Then
            r(0) = "U"
            r(1) = "<?>"
            d.Rows.Add(r)
        End If
        ' With blnNoFirst, No is added here and the block after Yes is skipped, so No appears
        ' exactly once either way.
        If blnNoFirst Then
            If blnUseWords Then
                r(0) = "No"
            Else
                r(0) = "N"
            End If
            r(1) = "No"
            d.Rows.Add(r)
        End If
        If blnUseWords Then
            r(0) = "Yes"
        Else
            r(0) = "Y"
        End If
        r(1) = "Yes"
        d.Rows.Add(r)
        If Not blnNoFirst Then
            If blnUseWords Then
                r(0) = "No"
            Else
                r(0) = "N"
            End If
            r(1) = "No"
            d.Rows.Add(r)
        End If
        Return d
    End Function

    ''' <summary>
    ''' Returns the table unbound. "Any" uses code "B", so it stays separate from the "A" and "U"
    ''' status codes, and "X" marks the placeholder.
    ''' </summary>
    Public Shared Function GetPrintStatusDatatable() As Data.DataTable
        'Purpose: returns a datatable of print status options
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "X"
        r(1) = "<Select Status>"
        d.Rows.Add(r)
        r(0) = "B"
        r(1) = "Any"
        d.Rows.Add(r)
        r(0) = "A"
        r(1) = "Authorised"
        d.Rows.Add(r)
        r(0) = "U"
        r(1) = "Unauthorised"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Unbound table with placeholder "X", so the caller chooses where to bind it.
    ''' </summary>
    Public Shared Function GetCoSChangeOptionsDatatable() As Data.DataTable
        'Purpose: returns datatable of options as to when to change the currency symbol, eg in pricing proformas
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "X"
        r(1) = "<Select When>"
        d.Rows.Add(r)
        r(0) = "N"
        r(1) = "Never"
        d.Rows.Add(r)
        r(0) = "B"
        r(1) = "When Blank"
        d.Rows.Add(r)
        r(0) = "A"
        r(1) = "Always"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' With blnIncSelect the placeholder's code is the empty string rather than a letter. The VAT
    ''' row uses "X", which the other tables often give to their placeholder.
    ''' </summary>
    Public Shared Function GetNominalTypeDatatable(Optional blnIncSelect As Boolean = False) As Data.DataTable
        'Purpose: returns datatable containing the three nominal ledger account types
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        If blnIncSelect Then
            r(0) = ""
            r(1) = "<Select>"
            d.Rows.Add(r)
        End If
        r(0) = "T"
        r(1) = "Trading"
        d.Rows.Add(r)
        r(0) = "B"
        r(1) = "Balance Sheet"
        d.Rows.Add(r)
        r(0) = "X"
        r(1) = "VAT"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Two-letter module codes; the optional placeholder has an empty code, as in the nominal type
    ''' table.
    ''' </summary>
    Public Shared Function GetModuleDatatable(Optional blnIncSelect As Boolean = False) As Data.DataTable
        'Purpose: returns datatable containing job costing modules
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        If blnIncSelect Then
            r(0) = ""
            r(1) = "<Select>"
            d.Rows.Add(r)
        End If
        r(0) = "PU"
        r(1) = "Purchase"
        d.Rows.Add(r)
        r(0) = "ST"
        r(1) = "Stock"
        d.Rows.Add(r)
        r(0) = "SA"
        r(1) = "Sales"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Same optional empty-code placeholder, followed by the four ledger codes.
    ''' </summary>
    Public Shared Function GetLedgerTypeDatatable(Optional blnIncSelect As Boolean = False) As Data.DataTable
        'Purpose: returns a datatable containing available ledger types
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        If blnIncSelect Then
            r(0) = ""
            r(1) = "<Select>"
            d.Rows.Add(r)
        End If
        r(0) = "S"
        r(1) = "Sales"
        d.Rows.Add(r)
        r(0) = "P"
        r(1) = "Purchase"
        d.Rows.Add(r)
        r(0) = "Y"
        r(1) = "Analysis"
        d.Rows.Add(r)
        r(0) = "X"
        r(1) = "VAT"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Two fixed rows and no placeholder, so a bound combo shows "Starts With" first.
    ''' </summary>
    Public Shared Function GetComparisonTypeDatatable() As Data.DataTable
        'Purpose: returns a datatable containing available comparison types
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "S"
        r(1) = "Starts With"
        d.Rows.Add(r)
        r(0) = "M"
        r(1) = "Matches"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' The codes are letters, not the delimiter characters: "A" for comma, "T" for tab, "S" for the
    ''' broken bar. The bound SelectedValue is therefore a letter, not the separator itself.
    ''' </summary>
    Public Shared Sub PopulateDelimiterCombo(ByVal ctlToPop As ComboBox)
        'Purpose: populate combo list containing various delimiters
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "X"
        r(1) = "<Select Delimiter>"
        d.Rows.Add(r)
        r(0) = "A"
        r(1) = "Comma ( , )"
        d.Rows.Add(r)
        r(0) = "T"
        r(1) = "Tab ( -> )"
        d.Rows.Add(r)
        r(0) = "P"
        r(1) = "Pipe ( | )"
        d.Rows.Add(r)
        r(0) = "M"
        r(1) = "Semi colon ( ; )"
        d.Rows.Add(r)
        r(0) = "N"
        r(1) = "Colon ( : )"
        d.Rows.Add(r)
        r(0) = "S"
        r(1) = "Semi-pipe ( ¦ )"
        d.Rows.Add(r)
        ctlToPop.DataSource = d
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' Male and female always come first. The "X" row is added only on request, and its description
    ''' is whatever strMixedDesc holds, which is empty by default.
    ''' </summary>
    Public Shared Function GetGenderDatatable(Optional blnIncMixed As Boolean = False, Optional strMixedDesc As String = "") As Data.DataTable
        'Purpose: return list of genders as datatable, optionally setting a mixed value with customised description also
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "M"
        r(1) = "Male"
        d.Rows.Add(r)
        r(0) = "F"
        r(1) = "Female"
        d.Rows.Add(r)
        If blnIncMixed Then
            r(0) = "X"
            r(1) = strMixedDesc
            d.Rows.Add(r)
        End If
        Return d
    End Function

    ''' <summary>
    ''' Declared As Object even though it returns a DataTable. With strDisplayValues, element 0
    ''' describes intStart, element 1 the next number, and so on. For example, 5 to 7 with
    ''' {"Low","Mid","High"} gives 5/Low, 6/Mid, 7/High. The array needs at least intEnd - intStart
    ''' + 1 elements, or indexing it throws.
    ''' </summary>
    Public Shared Function GetNumbersDataTable(ByVal intStart As Int16, ByVal intEnd As Int16, Optional ByVal strDisplayValues() As String = Nothing) As Object
        'Purpose: returns datatable of numbers from specified start value to desired end, optionally setting different descriptions in an array
        Dim i As Integer
        Dim dt As New Data.DataTable
        Dim strRowData(1) As String
        ' n starts at -1 and is increased before use, so the first number reads element 0.
        Dim n As Int16 = -1
        dt.Columns.Add("CODE")
        dt.Columns.Add("DESCRIPTION")
        For i = intStart To intEnd
            strRowData(0) = i.ToString
            If strDisplayValues IsNot Nothing Then
                n += 1
                strRowData(1) = strDisplayValues(n)
            Else
                strRowData(1) = i.ToString
            End If
            dt.Rows.Add(strRowData)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Three fixed rows, with no placeholder.
    ''' </summary>
    Public Shared Function GetFrequencyDatatable() As Data.DataTable
        'Purpose: returns a datatable containing frequency values, eg D, W, M
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "D"
        r(1) = "Daily"
        d.Rows.Add(r)
        r(0) = "W"
        r(1) = "Weekly"
        d.Rows.Add(r)
        r(0) = "M"
        r(1) = "Monthly"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Active and the customised inactive row always come first. Pending is added before System
    ''' when both flags are set, so both True gives A, I, P, S.
    ''' </summary>
    Public Shared Function GetActiveInactiveDatatable(ByVal strInactiveName As String, Optional ByVal blnIncludeSystem As Boolean = False, Optional ByVal blnIncludePending As Boolean = False) As Data.DataTable
        'Purpose: returns datatable of active/inactive(/etc.) codes for a customisable description
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "A"
        r(1) = "Active"
        d.Rows.Add(r)
        r(0) = "I"
        r(1) = strInactiveName
        d.Rows.Add(r)
        If blnIncludePending Then
            r(0) = "P"
            r(1) = "Pending"
            d.Rows.Add(r)
        End If
        If blnIncludeSystem Then
            r(0) = "S"
            r(1) = "System"
            d.Rows.Add(r)
        End If
        Return d
    End Function

    ''' <summary>
    ''' The placeholder uses the two-letter code "XX", which differs from the one-letter status
    ''' codes that follow.
    ''' </summary>
    Public Shared Function GetAccountStatusDatatable() As Data.DataTable
        'Purpose: returns datatable of account status values
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "XX"
        r(1) = "<Select>"
        d.Rows.Add(r)
        r(0) = "O"
        r(1) = "OK"
        d.Rows.Add(r)
        r(0) = "W"
        r(1) = "Warning"
        d.Rows.Add(r)
        r(0) = "S"
        r(1) = "Stop"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Inputs and outputs are coded "Y" and "N" rather than by direction letters, after the "X"
    ''' placeholder.
    ''' </summary>
    Public Shared Function GetVATDirectionDatatable() As Data.DataTable
        'Purpose: returns datatable of VAT Direction options
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "X"
        r(1) = "<Select In/Out>"
        d.Rows.Add(r)
        r(0) = "Y"
        r(1) = "VAT Inputs"
        d.Rows.Add(r)
        r(0) = "N"
        r(1) = "VAT Outputs"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' After the placeholder and the lowercase "reference" row, a loop adds "REFERENCE_1" to
    ''' "REFERENCE_6" with descriptions "Reference 1" to "Reference 6", eight rows in all.
    ''' </summary>
    Public Shared Function GetDuplicateColumnOptions() As Data.DataTable
        'Purpose: returns a datatable of duplication column options for the invoice header
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "X"
        r(1) = "<Select Column>"
        d.Rows.Add(r)
        r(0) = "reference"
        r(1) = "Document Reference"
        d.Rows.Add(r)
        For x As Integer = 1 To 6
            r(0) = "REFERENCE_" & x.ToString
            r(1) = "Reference " & x.ToString
            d.Rows.Add(r)
        Next
        Return d
    End Function

    ''' <summary>
    ''' Declared As Object, so PopulateFontFacesCombo casts it back with CType. Its seven codes are
    ''' the ones ApplyFontToControl maps, so a value chosen from this list can go straight to
    ''' ApplyFontToForm.
    ''' </summary>
    Public Shared Function GetFontFacesDatatable() As Object
        'Purpose: returns datatable of font face options
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "A"
        r(1) = "Arial"
        d.Rows.Add(r)
        r(0) = "C"
        r(1) = "Calibri"
        d.Rows.Add(r)
        r(0) = "MS"
        r(1) = "MS Sans Serif"
        d.Rows.Add(r)
        r(0) = "T"
        r(1) = "Tahoma"
        d.Rows.Add(r)
        r(0) = "TNR"
        r(1) = "Times New Roman"
        d.Rows.Add(r)
        r(0) = "TR"
        r(1) = "Trebuchet MS"
        d.Rows.Add(r)
        r(0) = "V"
        r(1) = "Verdana"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' The codes combine letters, so "BI" stands for bold plus italic rather than a separate style.
    ''' </summary>
    Public Shared Function GetFontStylesDatatable() As Data.DataTable
        'Purpose: returns datatable of font style options
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "N"
        r(1) = "Normal"
        d.Rows.Add(r)
        r(0) = "B"
        r(1) = "Bold"
        d.Rows.Add(r)
        r(0) = "I"
        r(1) = "Italic"
        d.Rows.Add(r)
        r(0) = "BI"
        r(1) = "Bold Italic"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Six fixed rows; the two custom entries are coded "C1" and "C2".
    ''' </summary>
    Public Shared Function GetFontColoursDatatable() As Data.DataTable
        'Purpose: returns datatable of font colour options
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "A"
        r(1) = "Automatic"
        d.Rows.Add(r)
        r(0) = "G"
        r(1) = "Grey (50%)"
        d.Rows.Add(r)
        r(0) = "B"
        r(1) = "Blue"
        d.Rows.Add(r)
        r(0) = "R"
        r(1) = "Red"
        d.Rows.Add(r)
        r(0) = "C1"
        r(1) = "Custom Colour 1"
        d.Rows.Add(r)
        r(0) = "C2"
        r(1) = "Custom Colour 2"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Uses GetActiveInactiveDatatable with neither Pending nor System. DataSource is cleared first
    ''' so the old binding goes before the new table is attached. ValueMember and DisplayMember are
    ''' set after DataSource.
    ''' </summary>
    Public Shared Sub PopulateRecordStatusCombo(ByVal ctlToPop As ComboBox, ByVal strInactiveName As String)
        'Purpose: populates combo as per active/inactive setting based on a user-specified inactive name
        Dim dt As Data.DataTable = GetActiveInactiveDatatable(strInactiveName)
        ctlToPop.DataSource = Nothing
        ctlToPop.DataSource = dt
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' Each CODE is a format string and its DESCRIPTION is today's date in that format, so the user
    ''' chooses by example. In .NET custom formats "/" is replaced by the culture's date separator,
    ''' so under a culture that uses "." the first rows display with dots while their codes keep
    ''' "/".
    ''' </summary>
    Public Shared Sub PopulateDateFormatCombo(ByVal ctlToPop As ComboBox)
        'Purpose: populates the date formats as shown in the datasource property of the specified combo with an example being today's date 
        Dim r(1) As String
        Dim dt As New Data.DataTable
        Dim d As DateTime
        d = Date.Today
        dt.Columns.Add("CODE")
        dt.Columns.Add("DESCRIPTION")
        r(0) = "dd/MM/yy"
        ' The same buffer element is read as the format and written with the result, so r(0) must
        ' be set before each Format call.
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "dd/MM/yyyy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "dd/MMM/yyyy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "d MMMM yy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "d MMMM yyyy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "dd MMMM yy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "dd MMMM yyyy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "dd-MM-yy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "dd-MMM-yy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "dd-MMM-yyyy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "dd.MM.yy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "dd.MMM.yy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        r(0) = "dd.MMM.yyyy"
        r(1) = Format(d, r(0))
        dt.Rows.Add(r)
        ctlToPop.DataSource = dt
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' Codes II01 to II06 are always present; SR01 "Returned to Supplier" is added only when
    ''' blnIncSR is set. The placeholder code "XXXX" has four characters, like the real codes.
    ''' </summary>
    Public Shared Sub PopulateFreeIssueReasonCombo(ByVal ctlToPop As ComboBox, ByVal blnIncSR As Boolean)
        'Purpose: populates the free issue reasons combo list
        Dim r(1) As String
        Dim dt As New Data.DataTable
        dt.Columns.Add("CODE")
        dt.Columns.Add("DESCRIPTION")
        r(0) = "XXXX"
        r(1) = "<Select Reason>"
        dt.Rows.Add(r)
        r(0) = "II01"
        r(1) = "Complimentary"
        dt.Rows.Add(r)
        r(0) = "II02"
        r(1) = "Shop Use"
        dt.Rows.Add(r)
        r(0) = "II03"
        r(1) = "Missing"
        dt.Rows.Add(r)
        r(0) = "II04"
        r(1) = "Damaged"
        dt.Rows.Add(r)
        r(0) = "II05"
        r(1) = "Defective"
        dt.Rows.Add(r)
        r(0) = "II06"
        r(1) = "Thrown Away"
        dt.Rows.Add(r)
        If blnIncSR Then
            r(0) = "SR01"
            r(1) = "Returned to Supplier"
            dt.Rows.Add(r)
        End If
        ctlToPop.DataSource = dt
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' Codes are stored as text and listed in display order, not numeric order: "-2" Listed sits
    ''' between "0" and "-1".
    ''' </summary>
    Public Shared Function GetPreferenceDatatable() As Data.DataTable
        'Purpose: return list of supplier preferences as datatable
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "1"
        r(1) = "Preferred"
        d.Rows.Add(r)
        r(0) = "0"
        r(1) = "Approved"
        d.Rows.Add(r)
        r(0) = "-2"
        r(1) = "Listed"
        d.Rows.Add(r)
        r(0) = "-1"
        r(1) = "Blocked"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' CODE is an untyped column and r is a String array, so the integers are stored as text, for
    ''' example "-3" for the placeholder and "1" for Preferred.
    ''' </summary>
    Public Shared Function GetPreferenceDatatableAsIntegers() As Data.DataTable
        'Purpose: return list of supplier preferences as datatable, with integers
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = -3
        r(1) = "<Select>"
        d.Rows.Add(r)
        r(0) = 1
        r(1) = "Preferred"
        d.Rows.Add(r)
        r(0) = 0
        r(1) = "Approved"
        d.Rows.Add(r)
        r(0) = -2
        r(1) = "Listed"
        d.Rows.Add(r)
        r(0) = -1
        r(1) = "Blocked"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Unlike the two tables above, CODE is typed Int16, so a bound SelectedValue comes back as a
    ''' Short and compares with integers directly. Each row is added to the table first and its
    ''' fields set afterwards.
    ''' </summary>
    Public Shared Function GetPreferenceDatatableWithIntegers(Optional ByVal blnIncSelect As Boolean = False) As Data.DataTable
        'Purpose: return list of supplier preferences as datatable, with integers
        Dim d As New Data.DataTable
        Dim r(1) As String
        ' Type.GetType with a full type name resolves to Short; DESCRIPTION is typed String.
        d.Columns.Add("CODE", System.Type.GetType("System.Int16"))
        d.Columns.Add("DESCRIPTION", System.Type.GetType("System.String"))
        ' The placeholder, -3, comes first only when blnIncSelect is set.
        If blnIncSelect Then
            Dim row As DataRow = d.NewRow()
            d.Rows.Add(row)
            row.Item("CODE") = -3
            row.Item("DESCRIPTION") = "<Select>"
        End If
        ' i only picks which fixed pair goes into the row; the resulting order is 1, 0, -2, -1.
        For i As Int16 = 0 To 3
            Dim row As DataRow = d.NewRow()
            d.Rows.Add(row)
            Select Case i
                Case 0
                    row.Item("CODE") = 1
                    row.Item("DESCRIPTION") = "Preferred"
                Case 1
                    row.Item("CODE") = 0
                    row.Item("DESCRIPTION") = "Approved"
                Case 2
                    row.Item("CODE") = -2
                    row.Item("DESCRIPTION") = "Listed"
                Case 3
                    row.Item("CODE") = -1
                    row.Item("DESCRIPTION") = "Blocked"
            End Select
        Next
        Return d
    End Function

    ''' <summary>
    ''' Seven fixed rows, with no placeholder, so a bound combo starts on "All products".
    ''' </summary>
    Public Shared Function GetReplaceWhenConditionsDatatable() As Data.DataTable
        'Purpose: returns a datatable of valid replace when code options
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "A"
        r(1) = "All products"
        d.Rows.Add(r)
        r(0) = "K"
        r(1) = "Kits only"
        d.Rows.Add(r)
        r(0) = "N"
        r(1) = "Not kits"
        d.Rows.Add(r)
        r(0) = "M"
        r(1) = "Metric kits only"
        d.Rows.Add(r)
        r(0) = "O"
        r(1) = "Non-metric kits only"
        d.Rows.Add(r)
        r(0) = "G"
        r(1) = "Metric glands only"
        d.Rows.Add(r)
        r(0) = "S"
        r(1) = "Non-metric glands only"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' strElements needs at least three entries. Their texts become the descriptions for codes E1
    ''' to E3, between the fixed "Stem" and "StemEnd" rows; a shorter array throws.
    ''' </summary>
    Public Shared Function GetPricingRuleAppliesToDatatable(ByVal strElements() As String) As Data.DataTable
        'Purpose: returns datatable of elements for the Pricing Rules screen
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "Stem"
        r(1) = "Item Type (Stem)"
        d.Rows.Add(r)
        r(0) = "E1"
        r(1) = strElements(0)
        d.Rows.Add(r)
        r(0) = "E2"
        r(1) = strElements(1)
        d.Rows.Add(r)
        r(0) = "E3"
        r(1) = strElements(2)
        d.Rows.Add(r)
        r(0) = "StemEnd"
        r(1) = "Add to end of Stem"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Numbers go into a String array, so CODE holds their text in the current culture. 1.15
    ''' becomes "1.15", or "1,15" where the comma is the decimal separator, and 1.0 and 2.0 become
    ''' "1" and "2".
    ''' </summary>
    Public Shared Sub PopulateSpacingCombo(ByVal ctlToPop As ComboBox)
        'Purpose: populates combo of document spacings - not used in prostat.net yet
        Dim r(1) As String
        Dim dt As New Data.DataTable
        dt.Columns.Add("CODE")
        dt.Columns.Add("DESCRIPTION")
        r(0) = 1.0
        r(1) = "1.0"
        dt.Rows.Add(r)
        r(0) = 1.15
        r(1) = "1.15"
        dt.Rows.Add(r)
        r(0) = 1.5
        r(1) = "1.5"
        dt.Rows.Add(r)
        r(0) = 2.0
        r(1) = "2.0"
        dt.Rows.Add(r)
        r(0) = 2.5
        r(1) = "2.5"
        dt.Rows.Add(r)
        r(0) = 3.0
        r(1) = "3.0"
        dt.Rows.Add(r)
        ctlToPop.DataSource = dt
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' CODE holds the longer text and DESCRIPTION the short label. After binding, the first row is
    ''' selected, so the combo never starts blank.
    ''' </summary>
    Public Shared Sub PopulatePaymentMethodsCombo(ByVal ctlToPop As ComboBox)
        'Purpose: populates the payment methods combo list
        Dim r(1) As String
        Dim dt As New Data.DataTable
        dt.Columns.Add("CODE")
        dt.Columns.Add("DESCRIPTION")
        r(0) = "BACS payment received"
        r(1) = "BACS Receipt"
        dt.Rows.Add(r)
        r(0) = "Cheque received"
        r(1) = "Cheque Receipt"
        dt.Rows.Add(r)
        r(0) = "Internet payment"
        r(1) = "Internet:"
        dt.Rows.Add(r)
        ctlToPop.DataSource = dt
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
        ctlToPop.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Same rebinding order as PopulateRecordStatusCombo: clear DataSource, attach the table, then
    ''' set the members.
    ''' </summary>
    Public Shared Sub PopulateFontFacesCombo(ByVal ctlToPop As ComboBox)
        'Purpose: populates the combo list with the available font options
        Dim dt As Data.DataTable = CType(GetFontFacesDatatable(), Data.DataTable)
        ctlToPop.DataSource = Nothing
        ctlToPop.DataSource = dt
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' Same rebinding sequence, using the font styles table.
    ''' </summary>
    Public Shared Sub PopulateFontStylesCombo(ByVal ctlToPop As ComboBox)
        'Purpose: populates the combo list with the available font style options
        Dim dt As Data.DataTable = GetFontStylesDatatable()
        ctlToPop.DataSource = Nothing
        ctlToPop.DataSource = dt
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' Same rebinding sequence, using the font colours table.
    ''' </summary>
    Public Shared Sub PopulateFontColoursCombo(ByVal ctlToPop As ComboBox)
        'Purpose: populates the combo list with the available font colour options
        Dim dt As Data.DataTable = GetFontColoursDatatable()
        ctlToPop.DataSource = Nothing
        ctlToPop.DataSource = dt
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ''' <summary>
    ''' Two fixed rows and no placeholder.
    ''' </summary>
    Public Shared Function GetPreSufTypeDatatable() As Data.DataTable
        'Purpose: returns datatable of prefix/suffix options
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "P"
        r(1) = "Prefix"
        d.Rows.Add(r)
        r(0) = "S"
        r(1) = "Suffix"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Two fixed rows; the parentheses around the return value change nothing.
    ''' </summary>
    Public Shared Function GetOrientationDataTable() As Data.DataTable
        'Purpose: returns a datatable containing values for page orientation
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "P"
        r(1) = "Portrait"
        d.Rows.Add(r)
        r(0) = "L"
        r(1) = "Landscape"
        d.Rows.Add(r)
        Return (d)
    End Function

    ''' <summary>
    ''' Each code is the number of periods its description names (2, 3 and 8), stored as text.
    ''' </summary>
    Public Shared Function GetAgeingOptionsDataTable() As Data.DataTable
        'Purpose: returns a datatable containing values for ageing options
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = 2
        r(1) = "Future/Due"
        d.Rows.Add(r)
        r(0) = 3
        r(1) = "Future/Current/Due"
        d.Rows.Add(r)
        r(0) = 8
        r(1) = "Eight periods"
        d.Rows.Add(r)
        Return (d)
    End Function

    ''' <summary>
    ''' An optional "X" placeholder, then "Any" coded "A" ahead of the two specific types.
    ''' </summary>
    Public Shared Function GetAddressTypeDatatable(Optional blnIncSelect As Boolean = False) As Data.DataTable
        'Purpose: returns a datatable containing available address types
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        If blnIncSelect Then
            r(0) = "X"
            r(1) = "<Select Type>"
            d.Rows.Add(r)
        End If
        r(0) = "A"
        r(1) = "Any"
        d.Rows.Add(r)
        r(0) = "D"
        r(1) = "Delivery"
        d.Rows.Add(r)
        r(0) = "I"
        r(1) = "Invoice"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' Two fixed rows with no placeholder.
    ''' </summary>
    Public Shared Function GetMessageTypeDatatable() As Data.DataTable
        'Purpose: returns a datatable containing available job message types
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "E"
        r(1) = "Email"
        d.Rows.Add(r)
        r(0) = "W"
        r(1) = "Word"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' The first row always has an empty code labelled "&lt;not set&gt;", so an unset field maps to
    ''' the empty string.
    ''' </summary>
    Public Shared Function GetMandatoryFieldDatatable() As Data.DataTable
        'Purpose: returns a datatable containing mandatory field options
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = ""
        r(1) = "<not set>"
        d.Rows.Add(r)
        r(0) = "N"
        r(1) = "Not Mandatory"
        d.Rows.Add(r)
        r(0) = "H"
        r(1) = "Header Only"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' "S" is the code for Less; there are only two rows and no placeholder.
    ''' </summary>
    Public Shared Function GetSurchargeSenseDatatable() As Data.DataTable
        'Purpose: returns a datatable containing surcharge/discount options
        Dim d As New Data.DataTable
        Dim r(1) As String
        d.Columns.Add("CODE")
        d.Columns.Add("DESCRIPTION")
        r(0) = "A"
        r(1) = "Add"
        d.Rows.Add(r)
        r(0) = "S"
        r(1) = "Less"
        d.Rows.Add(r)
        Return d
    End Function

    ''' <summary>
    ''' "*" is the code for All, ahead of six single-letter states.
    ''' </summary>
    Public Shared Sub PopulateDetailStatusCombo(ByVal ctlToPop As ComboBox)
        'Purpose: Populates the detail state combo in clientprintlines
        Dim dt As New Data.DataTable
        Dim r(1) As String
        dt.Columns.Add("CODE")
        dt.Columns.Add("DESCRIPTION")
        r(0) = "*"
        r(1) = "All"
        dt.Rows.Add(r)
        r(0) = "O"
        r(1) = "Open"
        dt.Rows.Add(r)
        r(0) = "P"
        r(1) = "Paid"
        dt.Rows.Add(r)
        r(0) = "N"
        r(1) = "Null"
        dt.Rows.Add(r)
        r(0) = "H"
        r(1) = "Held"
        dt.Rows.Add(r)
        r(0) = "D"
        r(1) = "Disputed"
        dt.Rows.Add(r)
        r(0) = "R"
        r(1) = "Registered"
        dt.Rows.Add(r)
        ctlToPop.DataSource = dt
        ctlToPop.ValueMember = "CODE"
        ctlToPop.DisplayMember = "DESCRIPTION"
    End Sub

    ' TEXTBOXES

    Public Shared Sub SelectTextBoxContents(ByVal ctlTxt As TextBox, Optional ByVal strSelectMeOnly As String = "")
        'Purpose: to select the contents of the textbox; optionally only those to the right of a specified string
        Dim n As Integer
        ' InStr is 1-based, so n - 1 is the zero-based start, and the selection runs to the end of
        ' the text, including the search string itself. For example, "Ref: ABC" with ": " gives n
        ' = 4 and selects 5 characters from index 3, ": ABC". InStr is case-sensitive here; when
        ' nothing is found the selection stays as it was.
        If strSelectMeOnly <> "" Then
            n = InStr(ctlTxt.Text, strSelectMeOnly)
            If n > 0 Then
                ctlTxt.Select(n - 1, ctlTxt.Text.Length - n + 1)
            Else
                'do nothing
            End If
        Else
            ' Selects the whole text. The date checks below call this after a failure so the user
            ' can type over the entry at once.
            ctlTxt.Select(0, ctlTxt.Text.Length)
        End If
    End Sub

    Public Shared Sub PositionCursorAtStartOfTextBox(ByVal ctlTxt As TextBox)
        'Purpose: self-explanatory
        ctlTxt.SelectionStart = 0
    End Sub

    ''' <summary>
    ''' Text.Length puts the caret after the last character with nothing selected.
    ''' </summary>
    Public Shared Sub PositionCursorAtEndOfTextBox(ByVal ctlTxt As TextBox)
        'Purpose: self-explanatory
        ctlTxt.SelectionStart = ctlTxt.Text.Length
    End Sub

    ''' <summary>
    ''' Rejects empty text, then anything IsDate refuses. Each failure shows a warning naming
    ''' strLabel, moves focus to the box and returns False; otherwise the result is True.
    ''' </summary>
    Public Shared Function CheckValidDateInTextBox(ByVal txtCtrl As TextBox, ByVal strLabel As String, ByVal strMessageBoxHeader As String, Optional ByVal tpTab As TabControl = Nothing, Optional ByVal tpTabPage As TabPage = Nothing) As Boolean
        If txtCtrl.Text = "" Then
            MessageBox.Show("You must enter a date in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCtrl.Focus()
            Return (False)
        End If
        ' IsDate follows the current culture's day and month order, so text that is valid under
        ' one order can fail under another.
        If Not IsDate(txtCtrl.Text) Then
            MessageBox.Show("You must enter a valid date in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCtrl.Focus()
            Return (False)
        End If
        Dim blnContinue As Boolean = True
        If Not blnContinue Then
            tpTab.SelectedTab = tpTabPage
        End If
        Return (blnContinue)
    End Function

    ''' <summary>
    ''' Both ByRef dates are reset first, so after any failure they hold the default Date. The first
    ''' box is required; the second is optional, but if filled in it must be a date no earlier than
    ''' the first. On success dtToDate keeps the default Date when the second box is empty.
    ''' </summary>
    Public Shared Function CheckValidDateInTwoTextBoxes(ByVal txtCtrl1 As TextBox, ByVal txtCtrl2 As TextBox, ByVal strLabel1 As String, ByVal strLabel2 As String, ByRef dtFromDate As Date, ByRef dtToDate As Date, ByVal strMessageBoxHeader As String, Optional ByVal tpTab As TabControl = Nothing, Optional ByVal tpTabPage As TabPage = Nothing) As Boolean
        dtFromDate = Nothing
        dtToDate = Nothing
        If txtCtrl1.Text = "" Then
            MessageBox.Show("You must enter a date in the '" & strLabel1 & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCtrl1.Focus()
            SelectTextBoxContents(txtCtrl1)
            Return (False)
        End If
        If Not IsDate(txtCtrl1.Text) Then
            MessageBox.Show("You must enter a valid date in the '" & strLabel1 & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCtrl1.Focus()
            SelectTextBoxContents(txtCtrl1)
            Return (False)
        End If
        ' The first date is set only after both of its checks have passed, so a failure on the
        ' second box still leaves dtFromDate filled in.
        dtFromDate = Convert.ToDateTime(txtCtrl1.Text)
        If txtCtrl2.Text <> "" Then
            If Not IsDate(txtCtrl2.Text) Then
                MessageBox.Show("You must enter a valid date in the '" & strLabel2 & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCtrl2.Focus()
                SelectTextBoxContents(txtCtrl2)
                Return (False)
            End If
            ' DateValue drops the time of day, so two times on the same day pass. The comparison
            ' parses both texts again rather than using dtFromDate.
            If DateValue(txtCtrl2.Text) < DateValue(txtCtrl1.Text) Then
                MessageBox.Show("You cannot enter an earlier date in the '" & strLabel2 & "' box than in the '" & strLabel1 & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCtrl2.Focus()
                SelectTextBoxContents(txtCtrl2)
                Return (False)
            End If
            dtToDate = Convert.ToDateTime(txtCtrl2.Text)
        End If
        Dim blnContinue As Boolean = True
        If Not blnContinue Then
            tpTab.SelectedTab = tpTabPage
        End If
        Return (blnContinue)
    End Function

    ''' <summary>
    ''' A valid From date is rewritten in its box as "dd/MM/yy", so the text changes even if a later
    ''' check fails. If txtTo is given, it must hold a date: an empty To box fails with the "not a
    ''' valid date" message unless blnRequireToDate reports it first as blank. blnRequireToDate
    ''' needs txtTo to be supplied.
    ''' </summary>
    Public Shared Function ValidateDates(ByVal txtFrom As TextBox, ByVal strMessageBoxHeader As String, Optional ByVal txtTo As TextBox = Nothing, Optional ByVal blnRequireToDate As Boolean = False) As Boolean
        If Not IsDate(txtFrom.Text) Then
            MessageBox.Show("Your FROM date is not a valid date.", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtFrom.Focus()
            SelectTextBoxContents(txtFrom)
            Return (False)
        End If
        ' The range comparison below works on the reformatted texts, so both dates go through the
        ' same "dd/MM/yy" round trip before they are compared.
        txtFrom.Text = Format(Convert.ToDateTime(txtFrom.Text), "dd/MM/yy")
        If blnRequireToDate Then
            If txtTo.Text = "" Then
                MessageBox.Show("Your TO date cannot be left blank.", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtTo.Focus()
                Return (False)
            End If
        End If
        If txtTo IsNot Nothing Then
            If Not IsDate(txtTo.Text) Then
                MessageBox.Show("Your TO date is not a valid date.", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtTo.Focus()
                SelectTextBoxContents(txtTo)
                Return (False)
            Else
                ' The To box is reformatted before the order check, which then compares the two
                ' rewritten texts by DateValue.
                txtTo.Text = Format(Convert.ToDateTime(txtTo.Text), "dd/MM/yy")
                If DateValue(txtTo.Text) < DateValue(txtFrom.Text) Then
                    MessageBox.Show("Your date range is the wrong way round!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtTo.Focus()
                    SelectTextBoxContents(txtTo)
                    Return (False)
                End If
            End If
        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Returns False, with no message, for empty text, for text that is not numeric, or when the
    ''' sign rule fails. The sign rules are checked in priority order: blnRequirePositive first,
    ''' then blnRequireNonNegative, and blnRequireNonZero only when both are False. For example, "0"
    ''' with positive False, non-negative True and non-zero True passes.
    ''' </summary>
    Public Shared Function CheckValidNumberInTextBoxSilently(ByVal txtCtrl As TextBox, ByVal blnRequireNonZero As Boolean, ByVal blnRequirePositive As Boolean, Optional ByVal blnRequireNonNegative As Boolean = False) As Boolean
        If txtCtrl.Text = "" Then
            Return (False)
        End If
        ' IsNumeric and CDbl both parse by the current culture, so the same text is accepted by
        ' one and converted by the other.
        If Not IsNumeric(txtCtrl.Text) Then
            Return (False)
        End If
        If blnRequirePositive Then
            If CDbl(txtCtrl.Text) <= 0 Then
                Return (False)
            End If
        Else
            If blnRequireNonNegative Then
                If CDbl(txtCtrl.Text) < 0 Then
                    Return (False)
                End If
            Else
                If blnRequireNonZero Then
                    If CDbl(txtCtrl.Text) = 0 Then
                        Return (False)
                    End If
                End If
            End If
        End If
        Dim blnContinue As Boolean = True
        Return (blnContinue)
    End Function

    ''' <summary>
    ''' Same checks in the same order as the silent version, but each failure shows a warning naming
    ''' strLabel and moves focus to the box. Unlike the date checks, the text is not selected.
    ''' </summary>
    Public Shared Function CheckValidNumberInTextBox(ByVal txtCtrl As TextBox, ByVal strLabel As String, ByVal strMessageBoxHeader As String, ByVal blnRequireNonZero As Boolean, ByVal blnRequirePositive As Boolean, Optional ByVal blnRequireNonNegative As Boolean = False) As Boolean
        If txtCtrl.Text = "" Then
            MessageBox.Show("You must enter a number in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCtrl.Focus()
            Return (False)
        End If
        If Not IsNumeric(txtCtrl.Text) Then
            MessageBox.Show("You must enter a valid number in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCtrl.Focus()
            Return (False)
        End If
        ' Positive already excludes zero and negatives, so the later flags are not looked at when
        ' it is set.
        If blnRequirePositive Then
            If CDbl(txtCtrl.Text) <= 0 Then
                MessageBox.Show("You must enter a positive number in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCtrl.Focus()
                Return (False)
            End If
        Else
            If blnRequireNonNegative Then
                If CDbl(txtCtrl.Text) < 0 Then
                    MessageBox.Show("You must enter zero or a positive number in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtCtrl.Focus()
                    Return (False)
                End If
            Else
                If blnRequireNonZero Then
                    If CDbl(txtCtrl.Text) = 0 Then
                        MessageBox.Show("You must enter a non-zero number in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtCtrl.Focus()
                        Return (False)
                    End If
                End If
            End If
        End If
        Dim blnContinue As Boolean = True
        Return (blnContinue)
    End Function

    ''' <summary>
    ''' Empty text counts as valid, so the box can be left blank. All sign rules default to off, so
    ''' a call with only the required arguments checks the number format alone.
    ''' </summary>
    Public Shared Function CheckValidNumberInTextBoxIfPresent(ByVal txtCtrl As TextBox, ByVal strLabel As String, ByVal strMessageBoxHeader As String, Optional ByVal blnRequireNonZero As Boolean = False, Optional ByVal blnRequirePositive As Boolean = False, Optional ByVal blnRequireNonNegative As Boolean = False) As Boolean
        If txtCtrl.Text = "" Then
            Return (True)
        End If
        If Not IsNumeric(txtCtrl.Text) Then
            MessageBox.Show("You must enter a valid number in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCtrl.Focus()
            Return (False)
        End If
        If blnRequirePositive Then
            If CDbl(txtCtrl.Text) <= 0 Then
                MessageBox.Show("You must enter a positive number in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCtrl.Focus()
                Return (False)
            End If
        Else
            If blnRequireNonNegative Then
                If CDbl(txtCtrl.Text) < 0 Then
                    MessageBox.Show("You must enter zero or a positive number in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtCtrl.Focus()
                    Return (False)
                End If
            Else
                If blnRequireNonZero Then
                    If CDbl(txtCtrl.Text) = 0 Then
                        MessageBox.Show("You must enter a non-zero number in the '" & strLabel & "' box!", strMessageBoxHeader, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtCtrl.Focus()
                        Return (False)
                    End If
                End If
            End If
        End If
        Dim blnContinue As Boolean = True
        Return (blnContinue)
    End Function

    ''' <summary>
    ''' Compares as Double, so "2.50" matches 2.5. Empty or non-numeric text gives False rather than
    ''' an error.
    ''' </summary>
    Public Shared Function CheckSpecificNumberInTextBox(ByVal txtCtrl As TextBox, ByVal dblNumberToCheck As Double) As Boolean
        If txtCtrl.Text = "" Then
            Return (False)
        End If
        If Not IsNumeric(txtCtrl.Text) Then
            Return (False)
        End If
        If Not CDbl(txtCtrl.Text) = dblNumberToCheck Then
            Return (False)
        End If
        Dim blnContinue As Boolean = True
        Return (blnContinue)
    End Function

    ''' <summary>
    ''' Treats the box as empty when its text equals its Tag, for example a hint text stored in Tag
    ''' and shown in the box, or when the text is empty. Tag is an Object, so the comparison is
    ''' late-bound.
    ''' </summary>
    Public Shared Function ssTextBoxWithTagIsEmpty(ByVal ctlTxt As TextBox) As Boolean
        If ctlTxt.Text = ctlTxt.Tag Then
            Return (True)
        ElseIf ctlTxt.Text = "" Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

    ' COMBO BOXES

    Public Shared Sub ResetComboBox(ByVal cbo As ComboBox)
        'Purpose: This sub resets a given combo (which has previously been populated) to the first position or to nothing if not populated
        Try
            ' Setting index 0 on an empty combo throws ArgumentOutOfRangeException; the catch then
            ' clears the selection instead.
            cbo.SelectedIndex = 0
        Catch ex As Exception
            cbo.SelectedIndex = -1
        End Try
    End Sub

    ''' <summary>
    ''' Only the DropDown style has editable text to highlight, so DropDownList and Simple combos
    ''' are left alone.
    ''' </summary>
    Public Shared Sub SelectComboBoxContents(ByVal cbo As ComboBox)
        'Purpose: to select the contents of the combo (only for DropDown styles)
        If cbo.DropDownStyle = ComboBoxStyle.DropDown Then
            cbo.Select(0, cbo.Text.Length)
        End If
    End Sub

    ''' <summary>
    ''' Walks the items in order, selects the first one that passes any enabled test, and stops.
    ''' Without blnPartialMatch: when strFormat is set, the formatted test is the only one;
    ''' otherwise exact ToString comes first, then the left, right and left-pair tests. If nothing
    ''' matches, the current selection is kept.
    ''' </summary>
    Public Shared Sub SetComboText(ByVal cbo As ComboBox, ByVal strText As String, Optional ByRef blnLeft As Boolean = False, Optional ByRef blnRight As Boolean = False, Optional ByVal blnLeftPair As Boolean = False, Optional ByVal blnPartialMatch As Boolean = False, Optional ByVal strFormat As String = "")
        'Purpose: For a given combo and text, find it in the combo and make that the selected text
        '         blnLeft means the text before the first ":" can be compared for a match
        '         blnRight means the text after the first ":" can be compared for a match
        Dim i As Integer
        Dim n As Int16
        For i = 0 To cbo.Items.Count - 1
            If blnPartialMatch Then
                ' Partial matching compares only the first strText.Length characters, so "AB"
                ' matches "ABC: Widget". blnLeftPair and strFormat play no part in this mode.
                n = strText.Length
                If Left(cbo.Items.Item(i).ToString, n) = strText Then
                    cbo.SelectedIndex = i
                    Exit For
                Else
                    If blnLeft Then
                        ' The left and right tests take ssStrings' split of the item text at ":"
                        ' and compare the start of that part with strText.
                        If Left(ssStrings.ssLeftOfChar(cbo.Items.Item(i).ToString, ":"), n) = strText Then
                            cbo.SelectedIndex = i
                            Exit For
                        End If
                    End If
                    If blnRight Then
                        If Left(ssStrings.ssRightOfChar(cbo.Items.Item(i).ToString, ":"), n) = strText Then
                            cbo.SelectedIndex = i
                            Exit For
                        End If
                    End If
                End If
            Else
                If strFormat <> "" Then
                    ' Format is applied to the item object itself, so number or date items can be
                    ' matched by their formatted text. For example, a Double item 5 with strFormat
                    ' "0.00" matches "5.00".
                    If Format(cbo.Items.Item(i), strFormat) = strText Then
                        cbo.SelectedIndex = i
                        Exit For
                    End If
                Else
                    If cbo.Items.Item(i).ToString = strText Then
                        cbo.SelectedIndex = i
                        Exit For
                    Else
                        If blnLeft Then
                            Console.WriteLine(cbo.Items.Item(i).ToString)
                            If ssStrings.ssLeftOfChar(cbo.Items.Item(i).ToString, ":") = strText Then
                                cbo.SelectedIndex = i
                                Exit For
                            End If
                        End If
                        If blnRight Then
                            If ssStrings.ssRightOfChar(cbo.Items.Item(i).ToString, ":") = strText Then
                                cbo.SelectedIndex = i
                                Exit For
                            End If
                        End If
                        If blnLeftPair Then
                            ' Compares strText with three pieces joined together: the left part, a
                            ' colon, and what ssBetweenTwoChars returns for ":".
                            If ssStrings.ssLeftOfChar(cbo.Items.Item(i).ToString, ":") & ":" & ssStrings.ssBetweenTwoChars(cbo.Items.Item(i).ToString, ":") = strText Then
                                cbo.SelectedIndex = i
                                Exit For
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The first exact ToString match wins; with no match the selection stays as it was. Items
    ''' bound from a DataTable report their type name from ToString, so this routine matches combos
    ''' filled with plain strings.
    ''' </summary>
    Public Shared Sub SetComboTextSimple(ByVal cbo As ComboBox, ByVal strText As String)
        'Purpose: For a given combo and text, find it in the combo and make that the selected text
        '         This is a simplified form of the above procedure, meant purely for populated combos (eg not for generation of number ranges)
        Dim i As Integer
        For i = 0 To cbo.Items.Count - 1
            If cbo.Items.Item(i).ToString = strText Then
                cbo.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Items must be DataRowViews. The chosen column's text is cut to the length of strText and
    ''' compared without regard to case, so "ab12" matches "AB12/3". The first hit is selected. With
    ''' no hit and blnResetOnMissing, the selection goes to -1 or to 0. Any exception is swallowed,
    ''' leaving the selection as it was.
    ''' </summary>
    Public Shared Sub PartialMatchCombo(ByVal cbo As ComboBox, ByVal intCol As Integer, ByVal strText As String, ByVal blnResetOnMissing As Boolean, ByVal blnResetToMinusOne As Boolean)
        'Purpose: used for exact batch matching, but is soft in that if exact match not found then try to match first segment before the slash
        Try
            Dim i As Integer
            Dim drv As Data.DataRowView
            Dim n As Int16
            Dim strLeft As String
            For i = 0 To cbo.Items.Count - 1
                drv = cbo.Items.Item(i)
                n = strText.Length
                ' Left returns the whole text when it is shorter than strText, so a shorter cell
                ' matches only when it equals strText apart from case.
                strLeft = Left(drv.Row.Item(intCol).ToString, n)
                Console.WriteLine(strLeft)
                If strLeft.ToUpper = strText.ToUpper Then
                    ' DataSource is read late-bound, so it must have a Rows collection, as a
                    ' DataTable does; otherwise the outer catch ends the search with no change.
                    If cbo.DataSource.rows.count > 0 Then
                        cbo.SelectedIndex = i
                        Exit Sub
                    End If
                End If
            Next
            If blnResetOnMissing Then
                If blnResetToMinusOne Then
                    cbo.SelectedIndex = -1
                Else
                    cbo.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Selects the first row whose given column equals strText and returns True. Nothing clears the
    ''' selection and returns the default False through Exit Function. In discount mode both sides
    ''' are compared as Double, so "-5" matches a cell holding -5.00. Otherwise the column's text
    ''' must match exactly, with case counting.
    ''' </summary>
    Public Shared Function SetComboValueFromColumn(ByVal cbo As ComboBox, ByVal intColumnZeroBased As Integer, ByVal strText As String, Optional ByVal blnDiscountMode As Boolean = False) As Boolean
        'Purpose: If in discount mode then the percentages might be negative, so pos/neg value matching is used
        Dim i As Integer
        Dim drv As Data.DataRowView
        Try
            If strText Is Nothing Then
                cbo.SelectedIndex = -1
                Exit Function
            End If
            For i = 0 To cbo.Items.Count - 1
                drv = cbo.Items.Item(i)
                If blnDiscountMode Then
                    Try
                        If Convert.ToDouble(drv.Row.Item(intColumnZeroBased)) = Convert.ToDouble(strText) Then
                            cbo.SelectedIndex = i
                            Return True
                        End If
                    Catch ex As Exception
                    End Try
                Else
                    If drv.Row.Item(intColumnZeroBased).ToString = strText Then
                        cbo.SelectedIndex = i
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Scans the DataTable behind the combo for a row whose column equals intValue, and only then
    ''' sets SelectedValue. A value that is absent therefore leaves the selection alone instead of
    ''' clearing it. Setting SelectedValue raises the combo's usual change events, which is the
    ''' point of this route.
    ''' </summary>
    Public Shared Sub SetComboValueFromColumnUsingDatasource(ByVal cbo As ComboBox, ByVal intColumnZeroBased As Integer, ByVal intValue As Integer)
        'Purpose: If the datasource is set and the selectedvalue needs to be set outside of a function 
        '         call, then this can be used to trigger the change instead
        Dim i As Integer
        Dim dr As Data.DataRow
        Try
            For i = 0 To cbo.DataSource.Rows.Count - 1
                dr = cbo.DataSource.Rows(i)
                ' The = is late-bound on Object, so a text cell "5" equals 5 after VB conversion.
                ' A cell that cannot be converted throws, and the catch ends the scan.
                If dr.Item(intColumnZeroBased) = intValue Then
                    cbo.SelectedValue = intValue
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' String overload: same flow, with the late-bound comparison done as text.
    ''' </summary>
    Public Shared Sub SetComboValueFromColumnUsingDatasource(ByVal cbo As ComboBox, ByVal intColumnZeroBased As Integer, ByVal strValue As String)
        'Purpose: If the datasource is set and the selectedvalue needs to be set outside of a function 
        '         call, then this can be used to trigger the change instead
        Dim i As Integer
        Dim dr As Data.DataRow
        Try
            For i = 0 To cbo.DataSource.Rows.Count - 1
                dr = cbo.DataSource.Rows(i)
                If dr.Item(intColumnZeroBased) = strValue Then
                    cbo.SelectedValue = strValue
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ' DATAGRIDVIEW VERSIONS

    Public Shared Sub SetDGVComboText(ByVal cbo As DataGridViewComboBoxCell, ByVal strText As String, Optional ByRef blnLeft As Boolean = False, Optional ByRef blnRight As Boolean = False, Optional ByVal blnLeftPair As Boolean = False)
        'Purpose: For a given combo and text, find it in the combo and make that the selected text
        '         blnLeft means the text before the first ":" can be compared for a match
        '         blnRight means the text after the first ":" can be compared for a match
        Dim i As Integer
        ' For a grid combo cell, the first item that matches exactly, or by the left, right or
        ' left-pair parts around ":", becomes the cell's Value. The exact, right and left-pair
        ' matches store the item's text, while the left match stores the item object itself.
        Dim dt As Data.DataTable
        dt = cbo.DataSource
        For i = 0 To cbo.Items.Count - 1
            If cbo.Items(i).ToString = strText Then
                cbo.Value = cbo.Items(i).ToString
                Exit For
            Else
                If blnLeft Then
                    If ssStrings.ssLeftOfChar(cbo.Items.Item(i).ToString, ":") = strText Then
                        cbo.Value = cbo.Items.Item(i)
                        Exit For
                    End If
                End If
                If blnRight Then
                    If ssStrings.ssRightOfChar(cbo.Items.Item(i).ToString, ":") = strText Then
                        cbo.Value = cbo.Items(i).ToString
                        Exit For
                    End If
                End If
                If blnLeftPair Then
                    If ssStrings.ssLeftOfChar(cbo.Items.Item(i).ToString, ":") & ":" & ssStrings.ssBetweenTwoChars(cbo.Items.Item(i).ToString, ":") = strText Then
                        cbo.Value = cbo.Items(i).ToString
                        Exit For
                    End If
                End If
            End If
        Next
    End Sub

    ' LISTBOXES

    Public Shared Sub SelectListBoxItem(ByVal ctlLB As ListBox, ByVal strTest As String, Optional ByRef blnLeft As Boolean = False, Optional ByRef blnRight As Boolean = False, Optional ByVal blnLeftPair As Boolean = False, Optional ByVal blnToUpper As Boolean = False)
        'Purpose: used to select a listbox item based on its contents
        Dim i As Integer
        ' Tests each item in turn: an exact match, or without regard to case with blnToUpper, then
        ' the optional left, right and left-pair parts. The first hit selects the item and stops
        ' the scan. The part tests always compare with case counting.
        For i = 0 To ctlLB.Items.Count - 1
            If blnToUpper Then
                If ctlLB.Items.Item(i).ToString.ToUpper = strTest.ToUpper Then
                    ctlLB.SelectedIndex = i
                    Exit For
                End If
            Else
                If ctlLB.Items.Item(i).ToString = strTest Then
                    ctlLB.SelectedIndex = i
                    Exit For
                End If
            End If
            If blnLeft Then
                If ssStrings.ssLeftOfChar(ctlLB.Items.Item(i).ToString, ":") = strTest Then
                    ctlLB.SelectedIndex = i
                    Exit For
                End If
            End If
            If blnRight Then
                If ssStrings.ssRightOfChar(ctlLB.Items.Item(i).ToString, ":") = strTest Then
                    ctlLB.SelectedIndex = i
                    Exit For
                End If
            End If
            If blnLeftPair Then
                If ssStrings.ssLeftOfChar(ctlLB.Items.Item(i).ToString, ":") & ":" & ssStrings.ssBetweenTwoChars(ctlLB.Items.Item(i).ToString, ":") = strTest Then
                    ctlLB.SelectedIndex = i
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Works from the first selected index. A move that would leave the list, up from index 0 or
    ''' down from the last item, does nothing. The item is put back as its ToString text, so an
    ''' object item becomes a plain string, and it stays selected at its new place. With nothing
    ''' selected, SelectedIndices.Item(0) throws, and the catch turns the call into a no-op.
    ''' </summary>
    Public Shared Sub MoveListBoxItem(ByRef ctlLB As ListBox, ByVal intDirection As Integer)
        'Purpose: To move items up the list or down it by one: "-1" is up, "+1" is down
        Try
            Dim n As Integer
            Dim strText As String
            With ctlLB
                If .SelectedIndices.Item(0) + intDirection < 0 Or .SelectedIndices.Item(0) + intDirection > .Items.Count - 1 Then Exit Sub
                n = .SelectedIndices.Item(0)
                strText = .Items.Item(.SelectedIndices.Item(0)).ToString
                ' Removing first and inserting at n + intDirection puts the item exactly one place
                ' over, because the indices after n shift down by one.
                .Items.RemoveAt(n)
                .Items.Insert(n + intDirection, strText)
                .SelectedIndex = n + intDirection
            End With
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Selects every item whose display text equals strTest, working from the end. Matches are
    ''' added to any existing selection rather than replacing it.
    ''' </summary>
    Public Shared Sub SelectParticularItemInListBox(ByVal ctlList As ListBox, ByVal strTest As String)
        'Purpose: selects a particular item in the listbox (eg one read from the registry)
        Dim i As Integer
        With ctlList
            For i = .Items.Count - 1 To 0 Step -1
                If .GetItemText(.Items.Item(i)) = strTest Then
                    .SetSelected(i, True)
                End If
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Reads the bound table's rows by position, so the DataSource must be a DataTable whose row
    ''' order matches the items, for example not sorted through its default view. Every matching row
    ''' is selected.
    ''' </summary>
    Public Shared Sub SelectParticularValueInListBox(ByVal ctlList As ListBox, ByVal strTest As String, ByVal strFieldName As String)
        'Purpose: selects a particular item in the listbox (eg one read from the registry)
        Dim s As Int16
        Dim dr As Data.DataRow
        For s = 0 To ctlList.Items.Count - 1
            dr = ctlList.DataSource.rows(s)
            If dr.Item(strFieldName).ToString = strTest Then
                ctlList.SetSelected(s, True)
            End If
        Next s
    End Sub

    ''' <summary>
    ''' Compares display text from GetItemText, so bound items are matched on their DisplayMember.
    ''' The loop runs to the end even after a hit.
    ''' </summary>
    Public Shared Function FindItemInListBox(ByVal ctlList As ListBox, ByVal strTest As String) As Boolean
        'Purpose: determine whether a particular item is present in a listbox
        Dim i As Integer
        Dim blnFound As Boolean = False
        With ctlList
            For i = 0 To .Items.Count - 1
                If .GetItemText(.Items.Item(i)) = strTest Then
                    blnFound = True
                End If
            Next i
        End With
        Return (blnFound)
    End Function

    ''' <summary>
    ''' The scan carries on after a hit, so the last matching index is returned: items A, B, A with
    ''' "A" give 2. The result is -1 when the text is absent.
    ''' </summary>
    Public Shared Function FindItemIndexInListBox(ByVal ctlList As ListBox, ByVal strTest As String) As Integer
        'Purpose: determine whether an item is present in a listbox and return the index if so
        Dim i As Integer
        Dim intReturn As Integer = -1
        With ctlList
            For i = 0 To .Items.Count - 1
                If .GetItemText(.Items.Item(i)) = strTest Then
                    intReturn = i
                End If
            Next i
        End With
        Return (intReturn)
    End Function

    ''' <summary>
    ''' With blnCodeAndDesc, the items must be DataRowViews and the first column is compared with
    ''' strTest; otherwise each item's ToString is compared. The search stops at the first match.
    ''' </summary>
    Public Shared Function ValueIsInListbox(ByVal ctlLB As ListBox, ByVal strTest As String, ByVal blnCodeAndDesc As Boolean) As Boolean
        Dim i As Integer
        Dim rw As Data.DataRowView
        Dim blnReturn As Boolean = False
        For i = 0 To ctlLB.Items.Count - 1
            If blnCodeAndDesc Then
                rw = ctlLB.Items.Item(i)
                ' rw.Item(0) is an Object, so the = is late-bound and a numeric code is compared
                ' with strTest numerically.
                If rw.Item(0) = strTest Then
                    blnReturn = True
                    Exit For
                End If
            Else
                If ctlLB.Items.Item(i).ToString = strTest Then
                    blnReturn = True
                    Exit For
                End If
            End If
        Next i
        Return (blnReturn)
    End Function

    ''' <summary>
    ''' Returns 1 only when a matching item is also selected, and 0 otherwise, including when the
    ''' item is present but not selected.
    ''' </summary>
    Public Shared Function FindItemSelectedStateInListBox(ByVal ctlList As ListBox, ByVal strTest As String) As Integer
        'Purpose: determine whether a particular item is present in or is selected in a listbox
        Dim i As Integer
        Dim iReturn As Integer = 0
        With ctlList
            For i = 0 To .Items.Count - 1
                If .GetItemText(.Items.Item(i)) = strTest Then
                    If .GetSelected(i) Then
                        iReturn = 1
                    End If
                End If
            Next i
        End With
        Return (iReturn)
    End Function

    ''' <summary>
    ''' Goes from the last index down, setting one item per call. In a single-selection list,
    ''' "select all" therefore ends with only index 0 selected, because each SetSelected replaces
    ''' the previous one.
    ''' </summary>
    Public Shared Sub SelectAllOrNoneInListBox(ByVal ctlList As ListBox, ByVal blnSelected As Boolean)
        'Purpose: selects all or deselects all items in the listbox
        Dim i As Integer
        With ctlList
            For i = .Items.Count - 1 To 0 Step -1
                .SetSelected(i, blnSelected)
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Asks GetSelected for every index and counts the True answers; an empty list or no selection
    ''' gives 0.
    ''' </summary>
    Public Shared Function GetListBoxCount(ByVal ctlList As ListBox) As Integer
        'Purpose: returns number of selected items in the listbox
        Dim i As Integer
        Dim iCount As Integer = 0
        With ctlList
            For i = .Items.Count - 1 To 0 Step -1
                If .GetSelected(i) = True Then
                    iCount += 1
                End If
            Next i
        End With
        Return (iCount)
    End Function

    ''' <summary>
    ''' Builds a comma-joined list of items, optionally quoted and wrapped for an SQL IN clause.
    ''' With blnMultiSelectWithValues, each selected item's SelectedValue is read. Otherwise its
    ''' display text is used, or the left or right part around ":", from selected items or from all
    ''' items with blnIgnoreSelection. For example, "A" and "B" with blnForInClause give ('A','B'),
    ''' numeric values give (1,2), and nothing gives "".
    ''' </summary>
    Public Shared Function GetListBoxString(ByVal ctlList As ListBox, ByVal blnMultiSelectWithValues As Boolean, ByVal blnForInClause As Boolean, Optional ByVal blnLeft As Boolean = False, Optional ByVal blnRight As Boolean = False, Optional ByVal blnValuesAreNumeric As Boolean = False, Optional ByVal blnInWithoutBrackets As Boolean = False, Optional ByVal blnIgnoreSelection As Boolean = False) As String
        'Purpose: returns a comma-delimited string of selected items in the listbox with or without in() clause enclosers
        Dim i As Integer
        Dim strTemp As String = ""
        Dim strTemp2 As String = ""
        Dim intList(0) As Integer
        Dim strList As String
        Dim shtN As Int16
        Dim blnNullFound As Boolean = False
        With ctlList
            If blnMultiSelectWithValues Then
                ' Saves the current selection as a pipe-joined list of display texts before the
                ' mode change below clears it. The list is restored afterwards by matching texts,
                ' so items that share a text all come back selected.
                strList = GenerateDelimitedStringFromListboxSelections(ctlList, "|", True, False)
                shtN = -1
                ' Collects the selected indices into intList first, because the selection is gone
                ' once SelectionMode changes.
                For i = 0 To .Items.Count - 1
                    If .GetSelected(i) = True Then
                        shtN += 1
                        ReDim Preserve intList(shtN)
                        intList(shtN) = i
                    End If
                Next i
                ' In single-selection mode each SetSelected makes one item the selection, so
                ' SelectedValue reports that item's ValueMember value.
                ctlList.SelectionMode = SelectionMode.One
                For i = 0 To shtN
                    .SetSelected(intList(i), True)
                    If blnForInClause Then
                        If Not blnValuesAreNumeric Then
                            strTemp2 &= "'"
                        End If
                    End If
                    strTemp2 &= .SelectedValue.ToString
                    If blnForInClause Then
                        If Not blnValuesAreNumeric Then
                            strTemp2 &= "'"
                        End If
                    End If
                    strTemp2 &= ","
                Next i
                ' The list is left in MultiSimple mode afterwards, whatever mode it had before,
                ' and then its selection is cleared and restored from the saved text.
                ctlList.SelectionMode = SelectionMode.MultiSimple
                SelectAllOrNoneInListBox(ctlList, False)
                SelectItemsInListboxFromDelimitedString(ctlList, strList, "|", True, False)
            Else
                For i = 0 To .Items.Count - 1
                    If Not blnIgnoreSelection Then
                        ' GoTo NextI skips the item without adding anything, acting as a Continue.
                        If .GetSelected(i) = False Then GoTo NextI
                    End If
                    If blnForInClause Then
                        If Not blnValuesAreNumeric Then
                            strTemp2 &= "'"
                        End If
                    End If
                    If blnLeft Then
                        strTemp2 &= ssStrings.ssLeftOfChar(.GetItemText(.Items.Item(i)), ":")
                    Else
                        If blnRight Then
                            strTemp2 &= ssStrings.ssRightOfChar(.GetItemText(.Items.Item(i)), ":")
                        Else
                            strTemp2 &= .GetItemText(.Items.Item(i))
                        End If
                    End If
                    If blnForInClause Then
                        If Not blnValuesAreNumeric Then
                            strTemp2 &= "'"
                        End If
                    End If
                    strTemp2 &= ","
NextI:
                Next i
            End If
        End With
        ' Drops the trailing comma left by the last item.
        If Right(strTemp2, 1) = "," Then
            strTemp2 = Left(strTemp2, strTemp2.Length - 1)
        End If
        If blnForInClause Then
            If Not blnInWithoutBrackets Then
                ' An empty result, or just the quotes of one empty item, returns "" rather than an
                ' empty "()" clause. With blnInWithoutBrackets the list is returned without
                ' brackets but still quoted.
                If strTemp2 = "''" Or strTemp2 = "" Then
                    Return (strTemp)
                Else
                    strTemp &= "("
                    strTemp &= strTemp2
                    strTemp &= ")"
                End If
            Else
                strTemp = strTemp2
            End If
        Else
            strTemp = strTemp2
        End If
        Return (strTemp)
    End Function

    ''' <summary>
    ''' Builds an SQL condition on I.ABC_CLASS from the selected items, quoting the part of each
    ''' item before ":". A selected "&lt;NONE&gt;" adds an IS NULL alternative. If the selected
    ''' parts are A and B plus "&lt;NONE&gt;", the result is " AND (I.ABC_CLASS IS NULL OR
    ''' I.ABC_CLASS IN ('A','B'))". "&lt;NONE&gt;" alone gives " AND I.ABC_CLASS IS NULL", and
    ''' nothing at all gives "".
    ''' </summary>
    Public Shared Function GetListBoxStringForABC(ByVal ctlList As ListBox) As String
        'Purpose: returns a comma-delimited string of selected ABC items in the listbox with letters in in() clause and if <NONE> selected then equates to meaning NULL
        Dim i As Integer
        Dim strTemp As String = ""
        Dim strTemp2 As String = ""
        Dim blnNullFound As Boolean = False
        With ctlList
            ' The first pass only notes whether "<NONE>" is selected; the second pass builds the
            ' quoted list and leaves "<NONE>" out of it.
            For i = 0 To .Items.Count - 1
                If .GetItemText(.Items.Item(i)) = "<NONE>" Then
                    If .GetSelected(i) = True Then
                        blnNullFound = True
                    End If
                End If
            Next i
        End With
        With ctlList
            For i = 0 To .Items.Count - 1
                If .GetItemText(.Items.Item(i)) = "<NONE>" Then GoTo NextI
                If .GetSelected(i) = False Then GoTo NextI
                strTemp2 &= "'"
                strTemp2 &= ssStrings.ssLeftOfChar(.GetItemText(.Items.Item(i)), ":")
                strTemp2 &= "'"
                strTemp2 &= ","
NextI:
            Next i
        End With
        If Right(strTemp2, 1) = "," Then
            strTemp2 = Left(strTemp2, strTemp2.Length - 1)
        End If

        If strTemp2 = "''" Or strTemp2 = "" Then
            If blnNullFound Then
                strTemp &= " AND I.ABC_CLASS IS NULL"
                Return (strTemp)
            Else
                Return (strTemp)
            End If
        Else
            ' The IS NULL form opens a bracket, so the OR covers both alternatives when it is
            ' appended to other AND conditions.
            If blnNullFound Then
                strTemp &= " AND (I.ABC_CLASS IS NULL"
                strTemp &= " OR I.ABC_CLASS IN "
            Else
                strTemp &= " AND I.ABC_CLASS IN "
            End If
            strTemp &= "("
            strTemp &= strTemp2
            ' This extra closing bracket balances the one opened before IS NULL.
            If blnNullFound Then
                strTemp &= ")"
            End If
            strTemp &= ")"
            Return (strTemp)
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty array, when nothing is selected. Otherwise it returns the
    ''' display texts in list order, growing the array one slot at a time with ReDim Preserve.
    ''' </summary>
    Public Shared Function GetListBoxArray(ByVal ctlList As ListBox) As String()
        'Purpose: returns an array of the selected listbox items
        Dim i As Integer
        Dim intCounter As Int16 = 0
        Dim strArray() As String = Nothing
        With ctlList
            For i = 0 To .Items.Count - 1
                If .GetSelected(i) Then
                    ReDim Preserve strArray(intCounter)
                    strArray(intCounter) = .GetItemText(.Items.Item(i))
                    intCounter += 1
                End If
            Next i
        End With
        Return (strArray)
    End Function

    ''' <summary>
    ''' Both paths read SelectedItems by the running count, so the nth selected index is paired with
    ''' the nth selected item. Each item must be a DataRowView with a CODE column. With nothing
    ''' selected, the array still has one element, and that element is Nothing.
    ''' </summary>
    Public Shared Function GenerateStringArrayFromListBoxSelectedValues(ByVal ctlList As ListBox, ByVal strDelimiter As String, Optional ByVal blnMultiSelectWithValues As Boolean = False) As String()
        'Purpose: returns an array of the selected listbox items using the code/key fields in the datasource table
        Dim i As Int16
        Dim intCount As Integer = -1
        Dim row As Data.DataRowView
        Dim strArray(0) As String
        If blnMultiSelectWithValues Then
            For i = 0 To ctlList.Items.Count - 1
                If ctlList.GetSelected(i) = True Then
                    intCount += 1
                    ReDim Preserve strArray(intCount)
                    row = ctlList.SelectedItems.Item(intCount)
                    strArray(intCount) = row.Item("CODE").ToString
                End If
            Next i
        Else
            For Each i In ctlList.SelectedIndices
                intCount += 1
                ReDim Preserve strArray(intCount)
                row = ctlList.SelectedItems.Item(intCount)
                strArray(intCount) = row.Item("CODE").ToString
            Next i
        End If
        Return (strArray)
    End Function

    ''' <summary>
    ''' Produces a quoted list of CODE values separated by comma and space, so codes A and B give
    ''' ('A', 'B'). The first entry is recognised by strText still being exactly the opening "('".
    ''' </summary>
    Public Shared Function GenerateSelectStringFromListBoxSelectedValues(ByVal ctlList As ListBox) As String
        'Purpose: returns a string of the selected listbox items using the code/key fields in the datasource table
        Dim i As Int16
        Dim intCount As Integer = -1
        Dim row As Data.DataRowView
        Dim strText As String
        strText = "('"
        For i = 0 To ctlList.Items.Count - 1
            If ctlList.GetSelected(i) = True Then
                intCount += 1
                row = ctlList.SelectedItems.Item(intCount)
                If strText = "('" Then
                    strText &= row.Item("CODE").ToString & "'"
                Else
                    strText &= ", '" & row.Item("CODE").ToString & "'"
                End If
            End If
        Next i
        ' With nothing selected the quote is closed, so the result is ('').
        If strText = "('" Then strText &= "'"
        strText &= ")"
        Return (strText)
    End Function

    ''' <summary>
    ''' Joins the display texts of the selected items with strDelimiter, or only their part before
    ''' ":" with blnUseLeft. No selection gives "". Because the first-entry test checks for an empty
    ''' result, a leading empty text is absorbed: texts "" and "B" give "B", not "|B".
    ''' </summary>
    Public Shared Function GenerateDelimitedStringFromListboxSelections(ByVal ctlList As ListBox, ByVal strDelimiter As String, Optional ByVal blnMultiSelectWithValues As Boolean = False, Optional ByVal blnUseLeft As Boolean = False) As String
        'Purpose: used to prepare list of selected items delimited by a specified delimiter eg comma or pipe
        Dim i As Int16
        Dim strEntry As String
        Dim strReturn As String = ""
        ' This branch checks every index with GetSelected; the other walks SelectedIndices. Both
        ' produce the texts in index order.
        If blnMultiSelectWithValues Then
            For i = 0 To ctlList.Items.Count - 1
                If ctlList.GetSelected(i) = True Then
                    If blnUseLeft Then
                        strEntry = ssStrings.ssLeftOfChar(ctlList.GetItemText(ctlList.Items.Item(i)), ":")
                    Else
                        strEntry = ctlList.GetItemText(ctlList.Items.Item(i))
                    End If
                    If strReturn = "" Then
                        strReturn = strEntry
                    Else
                        strReturn &= strDelimiter & strEntry
                    End If
                End If
            Next i
        Else
            For Each i In ctlList.SelectedIndices
                If blnUseLeft Then
                    strEntry = ssStrings.ssLeftOfChar(ctlList.GetItemText(ctlList.Items.Item(i)), ":")
                Else
                    strEntry = ctlList.GetItemText(ctlList.Items.Item(i))
                End If
                If strReturn = "" Then
                    strReturn = strEntry
                Else
                    strReturn &= strDelimiter & strEntry
                End If
            Next i
        End If
        Return (strReturn)
    End Function

    ''' <summary>
    ''' The reverse of GenerateDelimitedStringFromListboxSelections: splits strIn and selects every
    ''' item whose text, or part before ":", equals one of the pieces. Selections are only added,
    ''' never cleared, so GetListBoxString clears the list before calling this. An empty strIn
    ''' splits into one empty piece, which selects only items with empty text.
    ''' </summary>
    Public Shared Sub SelectItemsInListboxFromDelimitedString(ByVal ctlList As ListBox, ByVal strIn As String, ByVal strDelimiter As String, Optional ByVal blnMultiSelectWithValues As Boolean = False, Optional ByVal blnUseLeft As Boolean = False)
        'Purpose: Used to read a delimited string and point out the applicable items in the listbox 
        Dim strArray() As String = Split(strIn, strDelimiter)
        Dim i As Integer, s As Int16
        If blnMultiSelectWithValues Then
            For i = 0 To UBound(strArray)
                ' Each piece is checked against every item, so a piece that matches several items
                ' selects all of them.
                For s = 0 To ctlList.Items.Count - 1
                    If blnUseLeft Then
                        If ssStrings.ssLeftOfChar(ctlList.GetItemText(ctlList.Items.Item(s)), ":") = strArray(i) Then
                            ctlList.SetSelected(s, True)
                        End If
                    Else
                        If ctlList.GetItemText(ctlList.Items.Item(s)) = strArray(i) Then
                            ctlList.SetSelected(s, True)
                        End If
                    End If
                Next s
            Next i
        Else
            ' This branch compares ToString rather than GetItemText and adds through
            ' SelectedIndices, so bound items, whose ToString is their type name, are not matched.
            For i = 0 To UBound(strArray)
                For s = 0 To ctlList.Items.Count - 1
                    If blnUseLeft Then
                        If ssStrings.ssLeftOfChar(ctlList.Items.Item(s).ToString, ":") = strArray(i) Then
                            ctlList.SelectedIndices.Add(s)
                        End If
                    Else
                        If ctlList.Items.Item(s).ToString = strArray(i) Then
                            ctlList.SelectedIndices.Add(s)
                        End If
                    End If
                Next s
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Reads the bound DataTable row at each selected index. When several are selected the last one
    ''' wins; with none selected the result is "".
    ''' </summary>
    Public Shared Function GetListBoxSelectedValueAsString(ByVal ctlList As ListBox, ByVal strFieldName As String) As String
        Dim s As Int16
        Dim dr As Data.DataRow
        Dim strReturn As String = ""
        For s = 0 To ctlList.Items.Count - 1
            If ctlList.GetSelected(s) Then
                dr = ctlList.DataSource.rows(s)
                strReturn = dr.Item(strFieldName)
            End If
        Next s
        Return (strReturn)
    End Function

    ''' <summary>
    ''' Same walk as the string version; 0 when nothing is selected, and the field must convert to
    ''' Integer.
    ''' </summary>
    Public Shared Function GetListBoxSelectedValueAsInteger(ByVal ctlList As ListBox, ByVal strFieldName As String) As Integer
        Dim s As Int16
        Dim dr As Data.DataRow
        Dim intReturn As Integer = 0
        For s = 0 To ctlList.Items.Count - 1
            If ctlList.GetSelected(s) Then
                dr = ctlList.DataSource.rows(s)
                intReturn = dr.Item(strFieldName)
            End If
        Next s
        Return (intReturn)
    End Function

    ''' <summary>
    ''' Reads one row by position straight from the DataSource, whether it is selected or not;
    ''' intRow must be within the table's rows.
    ''' </summary>
    Public Shared Function GetListBoxItemValueAsInteger(ByVal ctlList As ListBox, ByVal strFieldName As String, ByVal intRow As Integer) As Integer
        Dim dr As Data.DataRow = ctlList.DataSource.rows(intRow)
        Dim intReturn As Integer = dr.Item(strFieldName)
        Return (intReturn)
    End Function

    ''' <summary>
    ''' Builds CRLF-separated text from the second column of each DataRowView item, taking all items
    ''' or only selected ones. A CRLF is added at the end when the text is not empty. The clipboard
    ''' is cleared here and the text returned to the caller.
    ''' </summary>
    Public Shared Function CopyListBoxToClipboard(ByVal ctlLB As ListBox, ByVal blnSelectedOnly As Boolean) As String
        Dim strHold As String = ""
        For i As Int32 = 0 To ctlLB.Items.Count - 1
            If blnSelectedOnly Then
                If ctlLB.GetSelected(i) Then
                    If strHold <> "" Then strHold &= vbCrLf
                    Dim drv As Data.DataRowView = ctlLB.Items.Item(i)
                    strHold &= drv.Item(1)
                End If
            Else
                If strHold <> "" Then strHold &= vbCrLf
                Dim drv As Data.DataRowView = ctlLB.Items.Item(i)
                strHold &= drv.Item(1)
            End If
        Next i
        If strHold <> "" Then strHold &= vbCrLf
        Clipboard.Clear()
        Return (strHold)
    End Function

    ''' <summary>
    ''' Each part is trimmed and quoted, so "A,B" with "," gives ('A','B'). With
    ''' strPrefixNumbersWith "X", a part "12" becomes 'X12'. An empty strIn gives ('').
    ''' An apostrophe in a part is doubled, so "O'Neil" becomes 'O''Neil'.
    ''' </summary>
    Public Shared Function QueryStringFromList(ByVal strIn As String, ByVal strSeparator As String, Optional ByVal strPrefixNumbersWith As String = "") As String
        Dim i As Int32
        Dim strReturn As String = "("
        Dim strArray() As String = Split(strIn, strSeparator)
        For i = 0 To strArray.GetUpperBound(0)
            ' The prefix goes only on parts that IsNumeric accepts, which also covers forms such
            ' as "-3" or "1.5", giving 'X-3' and 'X1.5'.
            If strPrefixNumbersWith <> "" Then
                If IsNumeric(strArray(i)) Then
                    strArray(i) = strPrefixNumbersWith & Trim(strArray(i))
                End If
            End If
            ' Replace doubles each apostrophe after trimming, so every quoted part stays a single
            ' SQL literal.
            strReturn &= "'" & Replace(Trim(strArray(i)), "'", "''") & "'"
            If i < strArray.GetUpperBound(0) Then
                strReturn &= ","
            End If
        Next i
        strReturn &= ")"
        Return (strReturn)
    End Function

    ''' <summary>
    ''' Stores one flag per item, "1" for selected and "0" for not, joined with pipes: three items
    ''' with the middle one selected give "0|1|0". Reading back sets each item from the flag at the
    ''' same position. The default holds five flags, so for a longer list indexing past the array
    ''' throws, and the catch ends the restore after the flags that exist.
    ''' </summary>
    Public Shared Sub GetOrSaveListSelections(ByVal ctlList As ListBox, ByVal blnGet As Boolean, ByVal strAppTitle As String, ByVal strSection As String, ByVal strKey As String, Optional ByVal strDefault As String = "")
        'Purpose: Stores multi-select listbox options to the registry and optionally reads them back
        Dim i As Int32
        Dim strHold As String
        Dim strList() As String
        Try
            If blnGet Then
                ' An empty strDefault is replaced by five zeros, so a list of up to five items
                ' with no stored value comes back with nothing selected.
                If strDefault = "" Then strDefault = "0|0|0|0|0"
                strHold = ssRegistryServices.ssGetSetting(strAppTitle, strSection, strKey, strDefault)
                strList = Split(strHold, "|")
                For i = 0 To ctlList.Items.Count - 1
                    If strList(i) = "1" Then
                        ctlList.SetSelected(i, True)
                    Else
                        ctlList.SetSelected(i, False)
                    End If
                Next i
            Else
                ' strList starts with one empty slot, so an empty list joins to "". For other
                ' lists, ReDim Preserve grows it to one slot per item.
                ReDim strList(0)
                strList(0) = ""
                For i = 0 To ctlList.Items.Count - 1
                    ReDim Preserve strList(i)
                    If ctlList.GetSelected(i) Then
                        strList(i) = "1"
                    Else
                        strList(i) = "0"
                    End If
                Next i
                strHold = Join(strList, "|")
                ssRegistryServices.ssSaveSetting(strAppTitle, strSection, strKey, strHold)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same pipe format as the overload above, but it goes through ssWriteKeyInHKCU and
    ''' ssReadKeyInHKCU with a key path and value name. The flag's meaning is reversed between the
    ''' two overloads: blnSaveToRegistry True saves here, while blnGet True reads there.
    ''' </summary>
    Public Shared Sub GetOrSaveListSelections(ByVal ctlList As ListBox, ByVal blnSaveToRegistry As Boolean, ByVal strRegistryKey As String, ByVal strStringValue As String, Optional ByVal strDefault As String = "")
        'Purpose: Stores multi-select listbox options to the registry and optionally reads them back
        Dim i As Int32
        Dim strHold As String
        Dim strList() As String
        Try
            If blnSaveToRegistry Then
                ReDim strList(0)
                strList(0) = ""
                For i = 0 To ctlList.Items.Count - 1
                    ReDim Preserve strList(i)
                    If ctlList.GetSelected(i) Then
                        strList(i) = "1"
                    Else
                        strList(i) = "0"
                    End If
                Next i
                strHold = Join(strList, "|")
                ssRegistryServices.ssWriteKeyInHKCU(strRegistryKey, strStringValue, strHold)
            Else
                ' Same five-zero default and the same early stop, through the catch, when the list
                ' has more items than stored flags.
                If strDefault = "" Then strDefault = "0|0|0|0|0"
                strHold = ssRegistryServices.ssReadKeyInHKCU(strRegistryKey, strStringValue, strDefault, False)
                strList = Split(strHold, "|")
                For i = 0 To ctlList.Items.Count - 1
                    If strList(i) = "1" Then
                        ctlList.SetSelected(i, True)
                    Else
                        ctlList.SetSelected(i, False)
                    End If
                Next i
            End If
        Catch ex As Exception
        End Try
    End Sub

    ' CHECKEDLISTBOXES

    Public Shared Sub SelectAllOrNoneInCheckedListBox(ByVal ctlList As CheckedListBox, ByVal blnSelected As Boolean)
        'Purpose: selects all or deselects all items in the listbox
        Dim i As Integer
        ' Changes the check marks only; the highlighted selection is left as it is.
        With ctlList
            For i = .Items.Count - 1 To 0 Step -1
                .SetItemChecked(i, blnSelected)
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Counts checked items, ignoring which ones are highlighted.
    ''' </summary>
    Public Shared Function GetCheckedListBoxCount(ByVal ctlList As CheckedListBox) As Integer
        'Purpose: returns number of selected items in the checked listbox
        Dim i As Integer
        Dim iCount As Integer = 0
        With ctlList
            For i = 0 To .Items.Count - 1
                If .GetItemChecked(i) Then
                    iCount += 1
                End If
            Next i
        End With
        Return (iCount)
    End Function

    ''' <summary>
    ''' Returns Nothing when nothing is checked. blnConvertToUpper applies UCase to each display
    ''' text; the order follows the list.
    ''' </summary>
    Public Shared Function GetCheckedListBoxArray(ByVal ctlList As CheckedListBox, ByVal blnConvertToUpper As Boolean) As String()
        'Purpose: returns an array of the selected checked listbox items
        Dim i As Integer
        Dim intCount As Integer = 0
        Dim intCounter As Int16 = 0
        Dim strArray() As String = Nothing
        With ctlList
            For i = 0 To .Items.Count - 1
                If .GetItemChecked(i) Then
                    ReDim Preserve strArray(intCounter)
                    If blnConvertToUpper Then
                        strArray(intCounter) = UCase(.GetItemText(.Items.Item(i)))
                    Else
                        strArray(intCounter) = .GetItemText(.Items.Item(i))
                    End If
                    intCounter += 1
                End If
            Next i
        End With
        Return (strArray)
    End Function

    ''' <summary>
    ''' Reads CODE and DESCRIPTION from the bound DataTable rows at each checked index, in
    ''' CheckedIndices order. When nothing is checked, the table is empty but still has both
    ''' columns.
    ''' </summary>
    Public Shared Function GetCheckedListBoxSelectedPairsIntoDatatable(ByVal ctlList As CheckedListBox) As Data.DataTable
        'Purpose: returns a datatable of the selected (and therefore also ticked) checked listbox items
        Dim dtSelections As New Data.DataTable
        Dim strRowData(1) As String
        dtSelections.Columns.Add("CODE")
        dtSelections.Columns.Add("DESCRIPTION")
        If ctlList.CheckedIndices.Count > 0 Then
            Dim i As Integer
            Dim dr As Data.DataRow
            For Each i In ctlList.CheckedIndices
                dr = ctlList.DataSource.rows(i)
                strRowData(0) = dr.Item("CODE")
                strRowData(1) = dr.Item("DESCRIPTION")
                dtSelections.Rows.Add(strRowData)
            Next
        End If
        Return (dtSelections)
    End Function

    ''' <summary>
    ''' Checks and highlights every row whose CODE equals strValue; checks already set are kept. The
    ''' = is late-bound, so a numeric CODE is compared numerically.
    ''' </summary>
    Public Shared Sub CheckSpecificEntryInCheckedListbox(ByVal ctlList As CheckedListBox, ByVal strValue As String)
        Dim i As Integer
        With ctlList
            For i = 0 To .Items.Count - 1
                Dim dr As Data.DataRow = ctlList.DataSource.rows(i)
                If dr.Item("CODE") = strValue Then
                    .SetItemChecked(i, True)
                    .SetSelected(i, True)
                End If
            Next i
        End With
    End Sub

    ' LISTVIEWS

    Public Shared Sub SortListView(ByVal lvToSort As ListView, ByVal intColToSort As Integer, ByVal chNewSortingCol As ColumnHeader, ByRef chLastSortingCol As ColumnHeader, Optional ByVal blnOverrideLast As Boolean = False)
        ' Purpose: determine sort order by examining the new and last sorting columns
        Dim eOrder As SortOrder
        ' Tracks the sort column through the ByRef chLastSortingCol, whose header carries a
        ' two-character prefix: "> " for ascending, "< " for descending. Sorting the same column
        ' again flips the order; a new column, or blnOverrideLast, starts ascending. The prefix
        ' comes off the old header before it goes on the new one, so a header never gets two.
        ' chLastSortingCol must be Nothing or a header this routine prefixed, because Substring(2)
        ' removes two characters whatever they are.
        If blnOverrideLast Then
            eOrder = SortOrder.Ascending
            If Not chLastSortingCol Is Nothing Then
                ' Remove the old sort indicator.
                chLastSortingCol.Text = chLastSortingCol.Text.Substring(2)
            End If
        Else
            If chLastSortingCol Is Nothing Then
                eOrder = SortOrder.Ascending
            Else
                ' Equals is reference equality for ColumnHeader, so "same column" means the same
                ' header object.
                If chNewSortingCol.Equals(chLastSortingCol) Then
                    If chLastSortingCol.Text.StartsWith("> ") Then
                        eOrder = SortOrder.Descending
                    Else
                        eOrder = SortOrder.Ascending
                    End If
                Else
                    eOrder = SortOrder.Ascending
                End If
                ' Remove the old sort indicator.
                chLastSortingCol.Text = chLastSortingCol.Text.Substring(2)
            End If
        End If
        ' Display the new sort order.
        chLastSortingCol = chNewSortingCol
        ' The new header is read after the old prefix was removed, so re-sorting the same column
        ' turns "> Name" into "< Name" rather than "< > Name".
        If eOrder = SortOrder.Ascending Then
            chLastSortingCol.Text = "> " & chLastSortingCol.Text
        Else
            chLastSortingCol.Text = "< " & chLastSortingCol.Text
        End If
        ' Create a comparer.
        lvToSort.ListViewItemSorter = New ListViewComparer(intColToSort, eOrder)
        ' intColToSort is passed separately from the header, so it must be chNewSortingCol's index
        ' for the marker and the sort order to agree.
        lvToSort.Sort()
    End Sub

    ''' <summary>
    ''' Strips the "&gt; " or "&lt; " prefix, clears the caller's reference through ByRef, and
    ''' removes the sorter, so items added later are not sorted. If no column was marked, nothing
    ''' happens.
    ''' </summary>
    Public Shared Sub RemoveListViewSortIndicator(ByVal lvToSort As ListView, ByRef chLastSortingCol As ColumnHeader)
        ' Purpose: removes the sort indicator from the last sorting column and clears the sorter
        If Not chLastSortingCol Is Nothing Then
            chLastSortingCol.Text = chLastSortingCol.Text.Substring(2)
            chLastSortingCol = Nothing
            lvToSort.ListViewItemSorter = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Checks every item's Selected flag and counts those that are set.
    ''' </summary>
    Public Shared Function GetSelectedInListView(ByVal lvToCheck As ListView) As Integer
        'Purpose: count the selected items in a listview
        Dim i As Int32
        Dim intCount As Integer = 0
        With lvToCheck
            For i = 0 To .Items.Count - 1
                If .Items.Item(i).Selected Then
                    intCount += 1
                End If
            Next i
        End With
        Return (intCount)
    End Function

    ''' <summary>
    ''' The first item matching by Text, or by the left, right or left-pair parts around ":", is
    ''' selected and the scan stops. Other items stay selected, and only the first column, Text, is
    ''' searched.
    ''' </summary>
    Public Shared Sub SelectListViewItem(ByVal ctlLV As ListView, ByVal strTest As String, Optional ByRef blnLeft As Boolean = False, Optional ByRef blnRight As Boolean = False, Optional ByVal blnLeftPair As Boolean = False)
        'Purpose: used to select a listview item based on its contents
        Dim i As Integer
        For i = 0 To ctlLV.Items.Count - 1
            If ctlLV.Items.Item(i).Text = strTest Then
                ctlLV.Items.Item(i).Selected = True
                Exit For
            End If
            If blnLeft Then
                If ssStrings.ssLeftOfChar(ctlLV.Items.Item(i).Text, ":") = strTest Then
                    ctlLV.Items.Item(i).Selected = True
                    Exit For
                End If
            End If
            If blnRight Then
                If ssStrings.ssRightOfChar(ctlLV.Items.Item(i).Text, ":") = strTest Then
                    ctlLV.Items.Item(i).Selected = True
                    Exit For
                End If
            End If
            If blnLeftPair Then
                If ssStrings.ssLeftOfChar(ctlLV.Items.Item(i).Text, ":") & ":" & ssStrings.ssBetweenTwoChars(ctlLV.Items.Item(i).Text, ":") = strTest Then
                    ctlLV.Items.Item(i).Selected = True
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' intCol indexes SubItems, where 0 is the item's own text. An item with fewer subitems throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Sub SelectListViewSubItem(ByVal ctlLV As ListView, ByVal intCol As Int16, ByVal strTest As String)
        'Purpose: special listview select for working versus master list. based on its contents
        Dim i As Integer
        For i = 0 To ctlLV.Items.Count - 1
            If ctlLV.Items.Item(i).SubItems.Item(intCol).Text = strTest Then
                ctlLV.Items.Item(i).Selected = True
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves a row by swapping the text of each subitem with the neighbouring row, not by moving
    ''' the ListViewItem, so Tag, images and check state stay where they were. At least one item
    ''' must be selected. The neighbour is then selected, but the original row is not deselected
    ''' here.
    ''' </summary>
    Public Shared Sub MoveListViewItem(ByRef ctlLV As ListView, ByVal moveUp As Boolean)
        'Purpose: used to move a selected item up or down a listview based on the cursor position

        With ctlLV
            Dim j As Integer
            Dim tmp As String
            Dim selIdx As Integer

            selIdx = .SelectedItems(0).Index

            If moveUp Then
                ' Get the selected index, ensure not at top.
                If selIdx = 0 Then
                    Exit Sub
                Else
                    ' The loop runs over the selected row's subitem count, so the neighbour must
                    ' have at least as many subitems.
                    For j = 0 To .Items(selIdx).SubItems.Count() - 1
                        tmp = .Items(selIdx - 1).SubItems(j).Text
                        .Items(selIdx - 1).SubItems(j).Text = .Items(selIdx).SubItems(j).Text
                        .Items(selIdx).SubItems(j).Text = tmp
                    Next
                    .Items(selIdx - 1).Selected = True
                    .Refresh()
                    .Focus()
                End If
            Else

                ' Get the selected index, ensure not at bottom.
                If selIdx = (.Items.Count() - 1) Then
                    Exit Sub
                Else
                    For j = 0 To .Items(selIdx).SubItems.Count() - 1
                        tmp = .Items(selIdx + 1).SubItems(j).Text
                        .Items(selIdx + 1).SubItems(j).Text = .Items(selIdx).SubItems(j).Text
                        .Items(selIdx).SubItems(j).Text = tmp
                    Next
                    .Items(selIdx + 1).Selected = True
                    .Refresh()
                    .Focus()
                End If
            End If
        End With
    End Sub

    Public Shared Sub SelectAllListViewItems(ByVal ctlLV As ListView)
        'Purpose: Selects all rows in the ListView
        Dim i As Int32
        For i = 0 To ctlLV.Items.Count - 1
            ctlLV.Items.Item(i).Selected = True
        Next i
    End Sub

    ''' <summary>
    ''' Sets Selected on each item to the same value, covering both the select-all and the clear-all
    ''' cases of the two routines around it.
    ''' </summary>
    Public Shared Sub SelectAllOrNoneInListView(ByVal ctlLV As ListView, ByVal blnSelected As Boolean)
        'Purpose: Selects all rows or clears all rows in the ListView
        Dim i As Int32
        For i = 0 To ctlLV.Items.Count - 1
            ctlLV.Items.Item(i).Selected = blnSelected
        Next i
    End Sub

    Public Shared Sub DeselectAllListViewItems(ByVal ctlLV As ListView)
        'Purpose: Deselects all rows in the ListView
        Dim i As Int32
        For i = 0 To ctlLV.Items.Count - 1
            ctlLV.Items.Item(i).Selected = False
        Next i
    End Sub

    ''' <summary>
    ''' Counts matches in rows 0 to intRowIndex inclusive and subtracts one, giving the occurrence
    ''' number of that row's value. For texts A, B, A, A and row 3 with "A", the result is 2; a
    ''' value not present gives -1. Column 0 means the item's Text; other indices read subitems.
    ''' </summary>
    Public Shared Function GetZeroBasedSeqInListView(ByVal ctlLV As ListView, ByVal intRowIndex As Integer, ByVal intSubItemIndex As Integer, ByVal strValue As String) As Integer
        'Purpose: determine the instances of a value in a listview and return the current sequence (after 0 adjustment)
        '         Used to sequence prostat.net packitem entries in EstimatingDetailsForm_Saved
        Dim i As Integer
        Dim intReturn As Integer = 0
        With ctlLV
            For i = 0 To intRowIndex
                If intSubItemIndex = 0 Then
                    If .Items.Item(i).Text = strValue Then
                        intReturn += 1
                    End If
                Else
                    If .Items.Item(i).SubItems.Item(intSubItemIndex).Text = strValue Then
                        intReturn += 1
                    End If
                End If
            Next i
        End With
        intReturn -= 1      'make zero-based
        Return (intReturn)
    End Function

    ''' <summary>
    ''' Adds up the column, skipping cells that IsNumeric rejects, so blanks and text count as 0.
    ''' </summary>
    Public Shared Function GetColumnValueFromListView(ByVal lvToCheck As ListView, ByVal intColumn As Int16) As Double
        'Purpose: count up the value of a specified column in a listview
        Dim i As Int32
        Dim dblReturn As Double = 0
        With lvToCheck
            For i = 0 To .Items.Count - 1
                If intColumn = 0 Then
                    If IsNumeric(.Items.Item(i).Text) Then
                        dblReturn += CDbl(.Items.Item(i).Text)
                    End If
                Else
                    If IsNumeric(.Items.Item(i).SubItems.Item(intColumn).Text) Then
                        dblReturn += CDbl(.Items.Item(i).SubItems.Item(intColumn).Text)
                    End If
                End If
            Next i
        End With
        Return (dblReturn)
    End Function

    ''' <summary>
    ''' Same format as GetListBoxString's display-text path, built from each selected item's Text:
    ''' ('A','B') for an IN clause, or "" when nothing is selected.
    ''' </summary>
    Public Shared Function GetListViewString(ByVal ctlLvw As ListView, ByVal blnForInClause As Boolean, Optional ByVal blnValuesAreNumeric As Boolean = False) As String
        'Purpose: Returns a comma-delimited string of selected items in the listview with in() clause set around them if applicable
        Dim i As Int32
        Dim strList(0) As String
        Dim strTemp As String = ""
        Dim strTemp2 As String = ""
        Dim blnNullFound As Boolean = False
        With ctlLvw
            For i = 0 To .Items.Count - 1
                If .Items.Item(i).Selected = False Then GoTo NextI
                If blnForInClause Then
                    If Not blnValuesAreNumeric Then
                        strTemp2 &= "'"
                    End If
                End If
                strTemp2 &= .Items.Item(i).Text
                If blnForInClause Then
                    If Not blnValuesAreNumeric Then
                        strTemp2 &= "'"
                    End If
                End If
                strTemp2 &= ","
NextI:
            Next i
        End With
        If Right(strTemp2, 1) = "," Then
            strTemp2 = Left(strTemp2, strTemp2.Length - 1)
        End If
        If blnForInClause Then
            If strTemp2 = "''" Or strTemp2 = "" Then
                Return (strTemp)
            Else
                strTemp &= "("
                strTemp &= strTemp2
                strTemp &= ")"
            End If
        Else
            strTemp = strTemp2
        End If
        Return (strTemp)
    End Function

    ''' <summary>
    ''' Returns Nothing for an empty list view, not an empty table. Column names are the header
    ''' texts with "/", "\" and "|" turned into "_" and apostrophes removed. Each row starts with
    ''' the item's Text and then subitems 1 onward. Two headers that clean to the same text make
    ''' Columns.Add throw DuplicateNameException; an empty header gets a default column name.
    ''' </summary>
    Public Shared Function DataTableFromListView(ByVal lvwControl As ListView) As System.Data.DataTable
        'Purpose: takes a listview and turns its contents into a datatable (primarily used for InfoGrid submissions on behalf of prostat.net users)
        Dim dtListView As System.Data.DataTable = Nothing   'return value
        Dim dtTemp As New System.Data.DataTable       'temp datatable
        Dim r As Int32
        Dim c, ColCounter As Int16
        ColCounter = 0
        If lvwControl.Items.Count = 0 Then Return (dtListView)
        For c = 0 To lvwControl.Columns.Count - 1
            ColCounter += 1
            Dim sCol As String = lvwControl.Columns.Item(c).Text
            ' Take out any chars that can't be col-names (DataTable())
            sCol = Replace(sCol, "/", "_")              ' "/" -> "_"
            sCol = Replace(sCol, "\", "_")              ' "\" -> "_"
            sCol = Replace(sCol, "|", "_")              ' "|" -> "_"
            sCol = Replace(sCol, "'", "")               ' "'" -> nothing
            dtTemp.Columns.Add(sCol)
        Next
        For r = 0 To lvwControl.Items.Count - 1
            Dim rwlvw As New ArrayList
            rwlvw.Add(lvwControl.Items.Item(r).Text)
            For c = 1 To lvwControl.Columns.Count - 1
                Try
                    ' A missing subitem throws ArgumentOutOfRangeException, which is turned into
                    ' "", so every row has one value per column.
                    rwlvw.Add(lvwControl.Items.Item(r).SubItems.Item(c).Text)
                Catch ex As Exception
                    rwlvw.Add("")
                End Try
            Next
            dtTemp.Rows.Add(rwlvw.ToArray)
        Next
        dtListView = dtTemp
        Return (dtListView)
    End Function

    ''' <summary>
    ''' Wraps the table from DataTableFromListView in a new DataSet as its only table.
    ''' </summary>
    Public Shared Function DataSetFromListView(ByVal lvwControl As ListView) As System.Data.DataSet
        'Purpose: takes a listview and turns its contents into a dataset (primarily used for InfoGrid submissions on behalf of prostat.net users)
        Dim dsData As New System.Data.DataSet
        Dim dtTemp As New System.Data.DataTable
        dtTemp = DataTableFromListView(lvwControl)
        ' An empty list view gives no table, so the data set is returned empty.
        If dtTemp IsNot Nothing Then dsData.Tables.Add(dtTemp)
        Return (dsData)
    End Function

    ''' <summary>
    ''' Upper-cases both sides, so the match ignores case; only the first column is searched, and
    ''' the scan stops at the first hit.
    ''' </summary>
    Public Shared Function ValueIsInListView(ByVal ctlLVW As ListView, ByVal strTest As String) As Boolean
        'Purpose: use to determine if a value is present in a list view
        Dim i As Int32
        Dim blnReturn As Boolean = False
        With ctlLVW
            For i = 0 To .Items.Count - 1
                If .Items.Item(i).Text.ToUpper = strTest.ToUpper Then
                    blnReturn = True
                    Exit For
                End If
            Next i
        End With
        Return (blnReturn)
    End Function

    ' DATAGRIDVIEWS

    Public Shared Function GoToCellValueContaining(ByVal dgvToSearch As DataGridView, ByVal strSearchFor As String, ByVal intColIndex As Integer) As Boolean
        'Purpose: Moves to a cell in a DGV that contains the searchterm
        Dim blnFound As Boolean = False
        With dgvToSearch
            For Each row As DataGridViewRow In .Rows()
                ' Like with "*" on both sides is a pattern match, so "?", "#" or "[" in
                ' strSearchFor act as wildcards. The second test upper-cases only the search term,
                ' so "abc" finds "xABCx" and "xabcx" but not "xAbcx".
                If Convert.ToString(row.Cells(intColIndex).Value) Like "*" & strSearchFor & "*" Or Convert.ToString(row.Cells(intColIndex).Value) Like "*" & strSearchFor.ToUpper & "*" Then
                    row.Selected = True
                    .CurrentCell = row.Cells(intColIndex)
                    ' Selects the row, makes the cell current and scrolls that row to the top of
                    ' the visible area.
                    .FirstDisplayedScrollingRowIndex = row.Index
                    blnFound = True
                    Exit For
                End If
            Next
        End With
        Return (blnFound)
    End Function

    ''' <summary>
    ''' Moves the current cell's row object itself, so its cells and Tag go with it. Moving down
    ''' stops at the last row and also just above the new-row placeholder, which stays last.
    ''' Removing and inserting DataGridView rows is not allowed on a grid bound through DataSource.
    ''' </summary>
    Public Shared Sub MoveGridRowTest(ByVal ctlDGV As DataGridView, ByVal blnUp As Boolean)
        'Purpose: used to move a selected grid row, up or down,  based on the position of the cursor
        Dim i As Int32
        With ctlDGV
            i = .CurrentCell.RowIndex
            Dim rowMoved As DataGridViewRow = .Rows(i)
            If blnUp Then
                If i = 0 Then Exit Sub
                .Rows.Remove(rowMoved)
                .Rows.Insert(i - 1, rowMoved)
                .Refresh()
                .Focus()
            Else
                If i = .Rows.Count - 1 OrElse i + 1 = .NewRowIndex Then Exit Sub
                .Rows.Remove(rowMoved)
                .Rows.Insert(i + 1, rowMoved)
                .Refresh()
                .Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Swaps two rows by copying cell values through string arrays; the row objects stay where they
    ''' are. intRowIndex + sInc must be a valid row. Values become strings on the way, so a number 5
    ''' comes back as "5".
    ''' </summary>
    Public Shared Sub MoveGridRow(ByVal ctlDGV As DataGridView, ByVal intRowIndex As Integer, ByVal blnUp As Boolean)
        'Purpose: used to move a selected grid row, up or down, based on a set row index
        Dim sInc As Short = 1
        Dim strRowData1() As String
        Dim strRowData2() As String
        If blnUp Then
            sInc = -1
        End If
        strRowData1 = CopyGridRowtoStringArray(ctlDGV, intRowIndex)
        strRowData2 = CopyGridRowtoStringArray(ctlDGV, intRowIndex + sInc)
        PasteGridRowFromStringArray(ctlDGV, intRowIndex, strRowData2)
        PasteGridRowFromStringArray(ctlDGV, intRowIndex + sInc, strRowData1)
    End Sub

    ''' <summary>
    ''' Each column's value is read inside its own Try, so a failing cell, DBNull included, becomes
    ''' "". ReDim Preserve grows the array to one slot per column. Assigning Value to a String uses
    ''' VB conversion, so True becomes "True".
    ''' </summary>
    Public Shared Function CopyGridRowtoStringArray(ByVal ctlDGV As DataGridView, ByVal intRowIndex As Integer) As String()
        'Purpose: takes a given row from a grid and returns its contents as a string array
        Dim strRowData() As String
        ReDim strRowData(0)
        Try
            Dim i As Integer
            For i = 0 To ctlDGV.Columns.Count - 1
                ReDim Preserve strRowData(i)
                Try
                    strRowData(i) = ctlDGV.Rows.Item(intRowIndex).Cells(i).Value
                Catch ex As Exception
                    strRowData(i) = ""
                End Try
            Next i
        Catch ex As Exception
            ReDim strRowData(0)
            strRowData(0) = "Error"
        End Try
        Return (strRowData)
    End Function

    ''' <summary>
    ''' Writes strData(i) into column i. An array too short for the columns, or a value the cell
    ''' rejects, leaves "" in that cell.
    ''' </summary>
    Public Shared Sub PasteGridRowFromStringArray(ByVal ctlDGV As DataGridView, ByVal intRowIndex As Integer, ByVal strData() As String)
        'Purpose: takes a string array and copies its contents into the row specified in the grid
        Try
            Dim i As Integer
            For i = 0 To ctlDGV.Columns.Count - 1
                Try
                    ctlDGV.Rows.Item(intRowIndex).Cells(i).Value = strData(i)
                Catch ex As Exception
                    ctlDGV.Rows.Item(intRowIndex).Cells(i).Value = ""
                End Try
            Next i
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Tests in turn for Nothing, DBNull, an empty string and Date.MinValue. Each test has its own
    ''' Try, because a late-bound = against the wrong type throws: a Boolean or number compared with
    ''' "" fails to convert and is simply not treated as empty.
    ''' </summary>
    Public Shared Function IsEmptyCell(ByVal dgvCell As DataGridViewCell) As Boolean
        'Purpose: Examines a cell and returns true if it is empty
        Try
            If dgvCell.Value Is Nothing Then Return (True)
        Catch ex As Exception
        End Try
        Try
            If dgvCell.Value Is DBNull.Value Then Return (True)
        Catch ex As Exception
        End Try
        Try
            If dgvCell.Value = "" Then Return (True)
        Catch ex As Exception
        End Try
        Try
            If dgvCell.Value = Date.MinValue Then Return (True)
        Catch ex As Exception
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Returns Nothing when the grid has no rows. Otherwise it returns a DataSet with one table
    ''' holding the text, combo and check box columns only, leaving out others such as button
    ''' columns. Combo cells contribute their stored Value, for example a CODE, not the description
    ''' shown. With blnSkipHiddenRows, invisible rows are left out; an editable grid's new-row
    ''' placeholder counts as a row.
    ''' </summary>
    Public Shared Function DataSetFromDataGridView(ByVal grdGrid As DataGridView, Optional ByVal blnSkipHiddenRows As Boolean = False, Optional ByVal blnZeroDPs As Boolean = False) As System.Data.DataSet
        'Purpose: takes a datagridview and turns its contents into a dataset (primarily used for InfoGrid submissions on behalf of prostat.net users)

        Dim dsData As System.Data.DataSet = Nothing
        Dim dsTemp As New System.Data.DataSet
        Dim dtTemp As New System.Data.DataTable
        Dim r As Int32
        Dim c, ColCounter As Int16
        Dim lstTableCols As New List(Of Int16)
        ColCounter = 0
        If grdGrid.Rows.Count = 0 Then Return (dsData)
        For c = 0 To grdGrid.ColumnCount - 1
            Dim sCol As String
            If TypeOf (grdGrid.Columns(c)) Is DataGridViewTextBoxColumn Then
                ColCounter += 1
                sCol = grdGrid.Columns(c).HeaderText
            ElseIf TypeOf (grdGrid.Columns(c)) Is DataGridViewComboBoxColumn Then
                ColCounter += 1
                sCol = grdGrid.Columns(c).HeaderText
            ElseIf TypeOf (grdGrid.Columns(c)) Is DataGridViewCheckBoxColumn Then
                ColCounter += 1
                sCol = grdGrid.Columns(c).HeaderText
            Else
                Continue For
            End If
            ' lstTableCols records the grid index of each kept column, so each row below reads
            ' just those cells, in the same order as the table columns.
            lstTableCols.Add(c)
            ' Take out any chars that can't be col-names (DataTable())
            sCol = Replace(sCol, "/", "_")              ' "/" -> "_"
            sCol = Replace(sCol, "\", "_")              ' "\" -> "_"
            sCol = Replace(sCol, "|", "_")              ' "|" -> "_"
            sCol = Replace(sCol, "'", "")               ' "'" -> nothing
            dtTemp.Columns.Add(sCol)
        Next
        For r = 0 To grdGrid.Rows.Count - 1
            If blnSkipHiddenRows Then
                If Not grdGrid.Rows(r).Visible Then Continue For
            End If
            Dim rwgrd As New ArrayList
            ' Only the columns that became table columns above give values.
            For Each c In lstTableCols
                Try
                    rwgrd.Add(grdGrid.Rows.Item(r).Cells(c).Value)
                Catch ex As Exception
                    rwgrd.Add("")
                End Try
            Next
            dtTemp.Rows.Add(rwgrd.ToArray)
        Next
        dsTemp.Tables.Add(dtTemp)
        dsData = dsTemp
        Return (dsData)
    End Function

    ''' <summary>
    ''' Works out the spare width as the grid width minus the visible columns and the row header. An
    ''' 800-wide grid with 40-wide row headers and visible columns totalling 600 leaves 160. Without
    ''' blnAllowShrink a negative figure ends the call. The spare width, plus intAdjust, goes to one
    ''' column with blnGrowOneColumn; otherwise each visible column gains newWidth divided by the
    ''' number of all columns, hidden ones included, plus intAdjust.
    ''' </summary>
    Public Shared Sub PadGridColumns(ByVal dgvToPop As DataGridView, ByVal intAdjust As Integer, ByVal blnGrowOneColumn As Boolean, Optional ByVal intColumnToGrow As Integer = 0, Optional ByVal blnAllowShrink As Boolean = False)
        'Purpose: Procedure to extend (or fix the size of) the dataGridView columns so that the widths are always 100%
        Dim col As DataGridViewColumn
        Dim i As Integer = 0
        Dim gridWidth As Integer = 0
        Dim colWidth() As Integer
        For Each col In dgvToPop.Columns
            ReDim Preserve colWidth(i)
            ' Hidden columns leave a zero in colWidth and add nothing to gridWidth, but i still
            ' counts them.
            If col.Visible = True Then colWidth(i) = col.Width : gridWidth += colWidth(i)
            i += 1
        Next
        Dim newWidth As Integer
        newWidth = dgvToPop.Width - gridWidth
        If dgvToPop.RowHeadersVisible Then newWidth -= dgvToPop.RowHeadersWidth
        If Not blnAllowShrink Then
            If newWidth < 0 Then Exit Sub
        End If
        If blnGrowOneColumn Then
            ' The grown column gets the spare width and intAdjust only if it is visible; a hidden
            ' one is left unchanged.
            If dgvToPop.Columns.Item(intColumnToGrow).Visible Then dgvToPop.Columns.Item(intColumnToGrow).Width += newWidth
            If dgvToPop.Columns.Item(intColumnToGrow).Visible Then dgvToPop.Columns.Item(intColumnToGrow).Width += intAdjust
        Else
            For Each col In dgvToPop.Columns
                ' newWidth / i is a Double and the sum is assigned back to an Integer width, which
                ' VB rounds half to even: a 100-wide column plus 50/4 = 12.5 becomes 112.
                If col.Visible = True Then col.Width += newWidth / i
            Next
            For Each col In dgvToPop.Columns
                If col.Visible = True Then col.Width += intAdjust
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fixes the row header width and column header height so the user cannot resize them, and
    ''' optionally sets the height of rows created afterwards and hides column 0. It then sizes
    ''' columns to all cell contents, shrinks visible columns by intShrinkAllCols percent and widens
    ''' them by intAddToWidth pixels, in that order. A 200-wide column with 10 percent shrink and 5
    ''' added ends at 185.
    ''' </summary>
    Public Shared Sub SetGridStyle(ByVal dgvToPop As DataGridView, ByVal intRowHeadersWidth As Integer, ByVal intColumnHeadersHeight As Integer, Optional ByVal intRowTemplateHeight As Integer = 0, Optional ByVal blnHideCol0 As Boolean = False, Optional ByVal blnDontResize As Boolean = False, Optional ByVal intShrinkAllCols As Integer = 0, Optional ByVal intAddToWidth As Integer = 0)
        'Purpose: standard formatting for datagridview
        dgvToPop.RowHeadersWidth = intRowHeadersWidth
        dgvToPop.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgvToPop.ColumnHeadersHeight = intColumnHeadersHeight
        dgvToPop.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        If intRowTemplateHeight > 0 Then dgvToPop.RowTemplate.Height = intRowTemplateHeight
        If blnHideCol0 Then dgvToPop.Columns.Item(0).Visible = False
        If Not blnDontResize Then
            ' Auto-sizing runs before the shrink and add steps, so those steps work on the
            ' content-fitted widths.
            dgvToPop.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End If
        If intShrinkAllCols > 0 Then
            Dim col As DataGridViewColumn
            For Each col In dgvToPop.Columns
                ' (100 - intShrinkAllCols) / 100 is a Double, so the product is rounded back to a
                ' whole width.
                If col.Visible = True Then col.Width = col.Width * ((100 - intShrinkAllCols) / 100)
            Next
        End If
        If intAddToWidth > 0 Then
            Dim col As DataGridViewColumn
            For Each col In dgvToPop.Columns
                If col.Visible = True Then col.Width = col.Width + intAddToWidth
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears each selected cell one at a time; the current cell itself is not moved.
    ''' </summary>
    Public Shared Sub DeselectAllCells(ByVal dgvToPop As DataGridView)
        'Purpose: deselects all cells in a dgv grid (bug fudge)
        For Each c As DataGridViewCell In dgvToPop.SelectedCells
            c.Selected = False
        Next
    End Sub

    ''' <summary>
    ''' strType picks one of four column kinds by exact, case-sensitive text; any other value adds
    ''' nothing. The column is inserted at intPos, shifting later columns right. Combo columns bind
    ''' CODE as value and DESCRIPTION as display, matching the tables above. Combo and check box
    ''' columns bind DataPropertyName to strName when none is given, while text columns are then
    ''' left unbound.
    ''' </summary>
    Public Shared Sub AddGridColumn(ByVal dgvToPop As DataGridView, ByVal intPos As Integer, ByVal strType As String, ByVal strName As String, ByVal strHeaderText As String, Optional ByVal dtComboSource As DataTable = Nothing, Optional ByVal strUnusedPlaceholder As String = "", Optional ByVal strButtonColumnText As String = "", Optional ByVal intColWidth As Integer = 0, Optional ByVal strDataPropertyName As String = "", Optional ByVal blnReadOnly As Boolean = False, Optional ByVal blnSortable As Boolean = True, Optional ByVal blnRightAlign As Boolean = False, Optional ByVal blnValueIsInt32 As Boolean = False, Optional ByVal blnDisplayStyleCurrentCellOnly As Boolean = False, Optional ByVal blnCheckBoxIsYN As Boolean = False, Optional ByVal blnReversedYN As Boolean = False)
        'Purpose: adds a textbox/combobox column to a grid and sets some basic settings
        Select Case strType
            Case "Textbox"
                Dim co As New DataGridViewTextBoxColumn With {
                    .Name = strName,
                    .HeaderText = strHeaderText,
                    .ReadOnly = blnReadOnly
                }
                If intColWidth > 0 Then co.Width = intColWidth
                If strDataPropertyName <> "" Then co.DataPropertyName = strDataPropertyName
                If Not blnSortable Then
                    co.SortMode = DataGridViewColumnSortMode.NotSortable
                Else
                    co.SortMode = DataGridViewColumnSortMode.Automatic
                End If
                ' Right alignment is applied to both the cells and the header, so the header text
                ' lines up with the figures below it.
                If blnRightAlign Then
                    co.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    co.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                Else
                    co.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    co.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If
                dgvToPop.Columns.Insert(intPos, co)
            Case "Combobox"
                Dim co As New DataGridViewComboBoxColumn With {
                    .Name = strName,
                    .HeaderText = strHeaderText,
                    .ReadOnly = blnReadOnly
                }
                If strDataPropertyName <> "" Then
                    co.DataPropertyName = strDataPropertyName
                Else
                    co.DataPropertyName = strName
                End If
                ' The combo column's DataSource must be a table with CODE and DESCRIPTION columns,
                ' such as those built by the Get...Datatable functions.
                co.DataSource = dtComboSource
                co.DisplayStyleForCurrentCellOnly = blnDisplayStyleCurrentCellOnly
                co.ValueMember = "CODE"
                co.DisplayMember = "DESCRIPTION"
                If intColWidth > 0 Then co.Width = intColWidth
                If Not blnSortable Then
                    co.SortMode = DataGridViewColumnSortMode.NotSortable
                Else
                    co.SortMode = DataGridViewColumnSortMode.Automatic
                End If
                dgvToPop.Columns.Insert(intPos, co)
            Case "Checkbox"
                Dim co As New DataGridViewCheckBoxColumn With {
                    .Name = strName,
                    .HeaderText = strHeaderText,
                    .ReadOnly = blnReadOnly
                }
                If strDataPropertyName <> "" Then
                    co.DataPropertyName = strDataPropertyName
                Else
                    co.DataPropertyName = strName
                End If
                ' With blnCheckBoxIsYN the cell stores the text "Y" or "N", swapped with
                ' blnReversedYN so that a ticked box means "N". Otherwise it stores 1 and 0, and
                ' an indeterminate box also reads as 0.
                If blnCheckBoxIsYN Then
                    If blnReversedYN Then
                        co.TrueValue = "N"
                        co.FalseValue = "Y"
                    Else
                        co.TrueValue = "Y"
                        co.FalseValue = "N"
                    End If
                    co.IndeterminateValue = ""
                    co.ValueType = Type.GetType("System.String")
                Else
                    co.TrueValue = 1
                    co.FalseValue = 0
                    co.IndeterminateValue = 0
                End If
                If intColWidth > 0 Then co.Width = intColWidth
                co.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                If Not blnSortable Then
                    co.SortMode = DataGridViewColumnSortMode.NotSortable
                Else
                    co.SortMode = DataGridViewColumnSortMode.Automatic
                End If
                dgvToPop.Columns.Insert(intPos, co)
            ' UseColumnTextForButtonValue shows strButtonColumnText on every button instead of the
            ' cell values.
            Case "Button"
                Dim co As New DataGridViewButtonColumn With {
                    .Name = strName,
                    .HeaderText = strHeaderText,
                    .ReadOnly = blnReadOnly,
                    .Text = strButtonColumnText,
                    .UseColumnTextForButtonValue = True
                }
                If intColWidth > 0 Then co.Width = intColWidth
                co.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                If Not blnSortable Then
                    co.SortMode = DataGridViewColumnSortMode.NotSortable
                Else
                    co.SortMode = DataGridViewColumnSortMode.Automatic
                End If
                dgvToPop.Columns.Insert(intPos, co)
        End Select
    End Sub

    ''' <summary>
    ''' The name lookup returns Nothing for a name the grid lacks, so setting Visible then throws
    ''' NullReferenceException.
    ''' </summary>
    Public Shared Sub HideGridColumn(ByVal dgvToPop As DataGridView, ByVal strColName As String)
        'Purpose: self-explanatory
        dgvToPop.Columns(strColName).Visible = False
    End Sub

    ''' <summary>
    ''' Counts rows whose cell equals strTest, or starts with it when blnPartial is set. Cells are
    ''' compared late-bound as Object.
    ''' </summary>
    Public Shared Function TestTextInGrid(ByVal dgvToCheck As DataGridView, ByVal shtColIndex As Short, ByVal strTest As String, Optional ByVal blnPartial As Boolean = False) As Integer
        'Purpose: determine whether a particular piece of text is present in a grid column and return a count if so
        Dim i As Integer
        Dim iReturn As Integer = 0
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                ' "= Nothing" on an Object compares against the other side's default, so it is
                ' True for Nothing and also for "", 0 and False, and such cells are skipped. The
                ' grid functions below use the same test.
                If Not (.Rows.Item(i).Cells(shtColIndex).Value = Nothing) Then
                    If blnPartial Then
                        If Left(.Rows.Item(i).Cells(shtColIndex).Value, strTest.Length) = strTest Then
                            iReturn += 1
                        End If
                    Else
                        If .Rows.Item(i).Cells(shtColIndex).Value = strTest Then
                            iReturn += 1
                        End If
                    End If
                End If
            Next i
        End With
        Return (iReturn)
    End Function

    ''' <summary>
    ''' Same skip rule as TestTextInGrid; returns the last matching row index, or -1 when there is
    ''' none.
    ''' </summary>
    Public Shared Function FindRowForTextInGrid(ByVal dgvToCheck As DataGridView, ByVal shtColIndex As Short, ByVal strTest As String) As Integer
        'Purpose: determine whether a particular piece of text is present in a grid column and return its row index if so
        Dim i As Integer
        Dim iReturn As Integer = -1
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If Not (.Rows.Item(i).Cells(shtColIndex).Value = Nothing) Then
                    If .Rows.Item(i).Cells(shtColIndex).Value = strTest Then
                        iReturn = i
                    End If
                End If
            Next i
        End With
        Return (iReturn)
    End Function

    ''' <summary>
    ''' Counts cells equal to True. The late-bound comparison converts text, so a cell holding
    ''' "True" counts too.
    ''' </summary>
    Public Shared Function GetSelectedInGridByBoolean(ByVal dgvToCheck As DataGridView, ByVal shtSelColIndex As Short) As Integer
        'Purpose: count the ticked boxes in a dataGridView column - bool version
        Dim i As Integer
        Dim iReturn As Integer = 0
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If Not (.Rows.Item(i).Cells(shtSelColIndex).Value = Nothing) Then
                    If .Rows.Item(i).Cells(shtSelColIndex).Value = True Then
                        iReturn += 1
                    End If
                End If
            Next i
        End With
        Return (iReturn)
    End Function

    ''' <summary>
    ''' Counts rows whose selection cell is greater than 0, optionally only where the secondary
    ''' column equals strSecondaryValue. An index of 0 means "no secondary test", so column 0 cannot
    ''' serve as the secondary column. The test suits columns holding 1 and 0, such as check box
    ''' columns built by AddGridColumn without Y/N; True/False columns are counted by
    ''' GetSelectedInGridByBoolean.
    ''' </summary>
    Public Shared Function GetSelectedInGrid(ByVal dgvToCheck As DataGridView, ByVal shtSelColIndex As Short, Optional ByVal shtSecondaryColIndex As Short = 0, Optional ByVal strSecondaryValue As String = "") As Integer
        'Purpose: count the ticked boxes (with any secondary matches) in a dataGridView column
        Dim i As Integer
        Dim iReturn As Integer = 0
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If Not (.Rows.Item(i).Cells(shtSelColIndex).Value = Nothing) Then
                    If shtSecondaryColIndex > 0 Then
                        If .Rows.Item(i).Cells(shtSecondaryColIndex).Value = strSecondaryValue Then
                            If .Rows.Item(i).Cells(shtSelColIndex).Value > 0 Then
                                iReturn += 1
                            End If
                        End If
                    Else
                        If .Rows.Item(i).Cells(shtSelColIndex).Value > 0 Then
                            iReturn += 1
                        End If
                    End If
                End If
            Next i
        End With
        Return (iReturn)
    End Function

    ''' <summary>
    ''' Counts exact string matches, optionally with the secondary filter. Rows with a Nothing cell
    ''' are passed over, and a comparison that throws for a cell's type is skipped by the catch.
    ''' </summary>
    Public Shared Function GetCountOfStringValuesFromGrid(ByVal dgvToCheck As DataGridView, ByVal shtSelColIndex As Short, ByVal strValueToCheck As String, Optional ByVal shtSecondaryColIndex As Short = 0, Optional ByVal strSecondaryValue As String = "") As Integer
        'Purpose: returns the number of times a specific string has been encountered in a datagridview
        Dim i As Integer
        Dim iReturn As Integer = 0
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If .Rows.Item(i).Cells(shtSelColIndex).Value IsNot Nothing Then
                    Try
                        If .Rows.Item(i).Cells(shtSelColIndex).Value = strValueToCheck Then
                            If shtSecondaryColIndex > 0 Then
                                If .Rows.Item(i).Cells(shtSecondaryColIndex).Value = strSecondaryValue Then
                                    iReturn += 1
                                End If
                            Else
                                iReturn += 1
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next i
        End With
        Return (iReturn)
    End Function

    ''' <summary>
    ''' Upper-cases the cell through a late-bound ToUpper, so a non-string cell, such as a number,
    ''' throws and the catch skips it. The match ignores case.
    ''' </summary>
    Public Shared Function GetCountOfUCStringValuesFromGrid(ByVal dgvToCheck As DataGridView, ByVal shtSelColIndex As Short, ByVal strValueToCheck As String) As Integer
        'Purpose: returns the number of times a specific string has been encountered in a datagridview
        Dim i As Integer
        Dim iReturn As Integer = 0
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If .Rows.Item(i).Cells(shtSelColIndex).Value IsNot Nothing Then
                    Try
                        If .Rows.Item(i).Cells(shtSelColIndex).Value.toupper = strValueToCheck.ToUpper Then
                            iReturn += 1
                        End If
                    Catch ex As Exception
                    End Try

                End If
            Next i
        End With
        Return (iReturn)
    End Function

    ''' <summary>
    ''' Compares late-bound with an Integer, so a text cell "3" equals 3 after conversion; text that
    ''' is not a number throws and the catch skips it.
    ''' </summary>
    Public Shared Function GetCountOfIntegerValuesFromGrid(ByVal dgvToCheck As DataGridView, ByVal shtSelColIndex As Short, ByVal intValueToCheck As Integer) As Integer
        'Purpose: returns the number of times a specific integer has been encountered in a datagridview
        Dim i As Integer
        Dim iReturn As Integer = 0
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If .Rows.Item(i).Cells(shtSelColIndex).Value IsNot Nothing Then
                    Try
                        If .Rows.Item(i).Cells(shtSelColIndex).Value = intValueToCheck Then
                            iReturn += 1
                        End If
                    Catch ex As Exception
                    End Try

                End If
            Next i
        End With
        Return (iReturn)
    End Function

    ''' <summary>
    ''' Same comparison and skipping as GetCountOfIntegerValuesFromGrid, applied to a sequence
    ''' column.
    ''' </summary>
    Public Shared Function GetCountOfSequencesFromGrid(ByVal dgvToCheck As DataGridView, ByVal shtSelColIndex As Short, ByVal intValueToCheck As Integer) As Integer
        'Purpose: returns the number of times a specific sequence has been encountered in a datagridview
        Dim i As Integer
        Dim iReturn As Integer = 0
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If .Rows.Item(i).Cells(shtSelColIndex).Value IsNot Nothing Then
                    Try
                        If .Rows.Item(i).Cells(shtSelColIndex).Value = intValueToCheck Then
                            iReturn += 1
                        End If
                    Catch ex As Exception
                    End Try

                End If
            Next i
        End With
        Return (iReturn)
    End Function

    ''' <summary>
    ''' Returns the ID from the last row whose selection cell is above 0, or -1 when there is none.
    ''' With several ticked rows, earlier ones are overwritten.
    ''' </summary>
    Public Shared Function GetSelectedIDFromGridRow(ByVal dgvToCheck As DataGridView, ByVal shtSelColIndex As Short, ByVal shtIDColIndex As Short) As Integer
        'Purpose: return value from the primary key value from the currently selected row
        Dim i As Integer
        Dim iReturn As Integer = -1
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If Not (.Rows.Item(i).Cells(shtSelColIndex).Value = Nothing) Then
                    If .Rows.Item(i).Cells(shtSelColIndex).Value > 0 Then
                        iReturn = .Rows.Item(i).Cells(shtIDColIndex).Value
                    End If
                End If
            Next i
        End With
        Return (iReturn)
    End Function

    ''' <summary>
    ''' Same rule as GetSelectedIDFromGridRow, returning the value as a Double.
    ''' </summary>
    Public Shared Function GetSelectedNumericFromGridRow(ByVal dgvToCheck As DataGridView, ByVal shtSelColIndex As Short, ByVal shtIDColIndex As Short) As Double
        'Purpose: return value from the primary key value from the currently selected row
        Dim i As Integer
        Dim dblReturn As Double = -1
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If Not (.Rows.Item(i).Cells(shtSelColIndex).Value = Nothing) Then
                    If .Rows.Item(i).Cells(shtSelColIndex).Value > 0 Then
                        dblReturn = .Rows.Item(i).Cells(shtIDColIndex).Value
                    End If
                End If
            Next i
        End With
        Return (dblReturn)
    End Function

    ''' <summary>
    ''' Same rule, returning the value column's text; "" when no row is ticked.
    ''' </summary>
    Public Shared Function GetSelectedStringFromGridRow(ByVal dgvToCheck As DataGridView, ByVal shtSelColIndex As Short, ByVal shtValColIndex As Short) As String
        'Purpose: return selected text from the currently selected row
        Dim i As Integer
        Dim strReturn As String = ""
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If Not (.Rows.Item(i).Cells(shtSelColIndex).Value = Nothing) Then
                    If .Rows.Item(i).Cells(shtSelColIndex).Value > 0 Then
                        strReturn = .Rows.Item(i).Cells(shtValColIndex).Value.ToString
                    End If
                End If
            Next i
        End With
        Return (strReturn)
    End Function

    ''' <summary>
    ''' Sums the column with a late-bound +=, so a text cell such as "2.5" is converted and added,
    ''' while text that is not a number throws. Cells that fail the Nothing test, 0 among them, are
    ''' skipped, which leaves the sum unchanged.
    ''' </summary>
    Public Shared Function GetValueFromGridColumn(ByVal dgvToCheck As DataGridView, ByVal shtColIndex As Short) As Double
        'Purpose: It must be rare that a modern programming language will permit you to add a text string to a numeric value without protest... :-)
        Dim i As Integer
        Dim dblReturn As Double = 0
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If Not (.Rows.Item(i).Cells(shtColIndex).Value = Nothing) Then dblReturn += .Rows.Item(i).Cells(shtColIndex).Value
            Next i
        End With
        Return (dblReturn)
    End Function

    ''' <summary>
    ''' Adds the column only in rows whose compare column equals strCompareValue and, when a
    ''' secondary index above 0 is given, whose secondary column equals strSecondaryValue.
    ''' </summary>
    Public Shared Function GetValueFromGridColumn(ByVal dgvToCheck As DataGridView, ByVal shtColIndex As Short, ByVal shtColIndexCompare As Short, ByVal strCompareValue As String, Optional ByVal shtSecondaryColIndex As Short = 0, Optional ByVal strSecondaryValue As String = "") As Double
        'Purpose: It must be rare that a modern programming language will permit you to add a text string to a numeric value without protest... :-)
        Dim i As Integer
        Dim dblReturn As Double = 0
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If Not (.Rows.Item(i).Cells(shtColIndex).Value = Nothing) Then
                    If .Rows.Item(i).Cells(shtColIndexCompare).Value = strCompareValue Then
                        If shtSecondaryColIndex > 0 Then
                            If .Rows.Item(i).Cells(shtSecondaryColIndex).Value = strSecondaryValue Then dblReturn += .Rows.Item(i).Cells(shtColIndex).Value
                        Else
                            dblReturn += .Rows.Item(i).Cells(shtColIndex).Value
                        End If
                    End If
                End If
            Next i
        End With
        Return (dblReturn)
    End Function

    ''' <summary>
    ''' Every matching row in turn becomes the current cell, so the last match ends up current.
    ''' </summary>
    Public Shared Sub SetSelectedInGrid(ByVal dgvToCheck As DataGridView, ByVal intColIndex As Integer, ByVal strValue As String)
        'Purpose: find the cell in a dataGridView column showing a certain value and make it the current cell
        Dim i As Integer
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If .Rows.Item(i).Cells(intColIndex).Value = strValue Then
                    .CurrentCell = .Rows.Item(i).Cells(intColIndex)
                End If
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Writes intValue into the column for every row, so it works as a "set all" rather than a
    ''' selection.
    ''' </summary>
    Public Shared Sub SetSelectedInGrid(ByVal dgvToCheck As DataGridView, ByVal intColIndex As Integer, ByVal intValue As Integer)
        'Purpose: sets every cell in a dataGridView column to the value specified
        Dim i As Integer
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                .Rows.Item(i).Cells(intColIndex).Value = intValue
            Next i
        End With
    End Sub

    Public Shared Sub SetSelectedInGrid(ByVal dgvToCheck As DataGridView, ByVal intColIndex As Integer, ByVal blnValue As Boolean)
        'Purpose: sets every cell in a dataGridView column to the value specified
        Dim i As Integer
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                .Rows.Item(i).Cells(intColIndex).Value = blnValue
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Writes intValue into every row except the one at intOmitRow, for example to untick all rows
    ''' but the one just ticked.
    ''' </summary>
    Public Shared Sub SetOthersUnSelectedInGrid(ByVal dgvToCheck As DataGridView, ByVal intColIndex As Integer, ByVal intOmitRow As Integer, ByVal intValue As Integer)
        'Purpose: sets all but one row to value specified
        Dim i As Integer
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If Not i = intOmitRow Then .Rows.Item(i).Cells(intColIndex).Value = intValue
            Next i
        End With
    End Sub

    Public Shared Sub SetOthersUnSelectedInGrid(ByVal dgvToCheck As DataGridView, ByVal intColIndex As Integer, ByVal intOmitRow As Integer, ByVal blnValue As Boolean)
        'Purpose: sets all but one row to value specified
        Dim i As Integer
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If Not i = intOmitRow Then .Rows.Item(i).Cells(intColIndex).Value = blnValue
            Next i
        End With
    End Sub

    ''' <summary>
    ''' For each row whose column equals intValue, scrolls to it, moves the current cell to column 1
    ''' and selects the row; with several matches, the last one wins. Column 1 must exist and be
    ''' visible for CurrentCell to be set.
    ''' </summary>
    Public Shared Sub SelectRowInGrid(ByVal dgvToCheck As DataGridView, ByVal intColIndex As Integer, ByVal intValue As Integer)
        Dim i As Integer
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                If .Rows.Item(i).Cells(intColIndex).Value = intValue Then
                    .FirstDisplayedScrollingRowIndex = i
                    .CurrentCell = .Rows.Item(i).Cells(1)
                    .Rows.Item(i).Selected = True
                End If
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Same counting as GetZeroBasedSeqInListView: values A, B, A with row 2 and "A" give 1, and a
    ''' value not present gives -1.
    ''' </summary>
    Public Shared Function GetZeroBasedSeqInGrid(ByVal dgvToCheck As DataGridView, ByVal intRowIndex As Integer, ByVal intColIndex As Integer, ByVal strValue As String) As Integer
        'Purpose: determine the instances of a value in a grid and return the current sequence (after 0 adjustment)
        Dim i As Integer
        Dim intCount As Integer = 0
        With dgvToCheck
            For i = 0 To intRowIndex
                If .Rows.Item(i).Cells(intColIndex).Value = strValue Then
                    intCount += 1
                End If
            Next i
        End With
        intCount -= 1      'make zero-based
        Return (intCount)
    End Function

    ''' <summary>
    ''' Sets each value to Nothing rather than "" or DBNull; IsEmptyCell and the GetValueFromCellAs
    ''' functions treat Nothing as empty.
    ''' </summary>
    Public Shared Sub ClearCellsInColumn(ByVal dgvToCheck As DataGridView, ByVal intColIndex As Integer)
        'Purpose: clear down cells in a column, eg when driving spread of prices due down
        Dim i As Integer
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                .Rows.Item(i).Cells(intColIndex).Value = Nothing
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Sums cells intFromCol to intToCol inclusive in one row. A cell that fails to convert to
    ''' Double, such as DBNull or text that is not a number, counts as 0.
    ''' </summary>
    Public Shared Function GetBalanceToFromColumns(ByVal dgv As DataGridView, ByVal intRow As Integer, ByVal intFromCol As Integer, ByVal intToCol As Integer) As Double
        Dim intCount As Integer
        Dim dblReturn As Double = 0
        Dim dbl As Double = 0
        With dgv
            For intCount = intFromCol To intToCol
                Try
                    dbl = .Rows.Item(intRow).Cells(intCount).Value
                Catch ex As Exception
                    dbl = 0
                End Try
                dblReturn += dbl
            Next intCount
        End With
        Return (dblReturn)
    End Function

    ''' <summary>
    ''' Nothing and DBNull both give ""; any other value gives its CStr text.
    ''' </summary>
    Public Shared Function GetValueFromCellAsString(ByVal c As DataGridViewCell) As String
        Dim strValue As Object = c.Value
        If strValue Is Nothing Then Return ("")
        If strValue Is DBNull.Value Then Return ("")
        If strValue.ToString = "" Then Return (CStr(strValue))
        Return (CStr(strValue))
    End Function

    ''' <summary>
    ''' Only numeric values are converted: 1 or -1 gives True and 0 gives False. The text "True"
    ''' fails IsNumeric and gives False.
    ''' </summary>
    Public Shared Function GetValueFromCellAsBoolean(ByVal c As DataGridViewCell) As Boolean
        Dim bValue As Object = c.Value
        If bValue Is Nothing Then Return (False)
        If bValue Is DBNull.Value Then Return (False)
        If bValue.ToString = "" Then Return (False)
        If Not IsNumeric(bValue) Then Return (False)
        Return (CBool(bValue))
    End Function

    ''' <summary>
    ''' -1 stands for "no usable value", so a cell that really holds -1 gives the same result as a
    ''' blank one.
    ''' </summary>
    Public Shared Function GetValueFromCellAsInteger(ByVal c As DataGridViewCell) As Integer
        Dim iValue As Object = c.Value
        If iValue Is Nothing Then Return (-1)
        If iValue Is DBNull.Value Then Return (-1)
        If iValue.ToString = "" Then Return (-1)
        If Not IsNumeric(iValue) Then Return (-1)
        Return (Convert.ToInt32(iValue))
    End Function

    ''' <summary>
    ''' Same rules as the Integer version, converting to a 64-bit value.
    ''' </summary>
    Public Shared Function GetValueFromCellAsLong(ByVal c As DataGridViewCell) As Long
        Dim iValue As Object = c.Value
        If iValue Is Nothing Then Return (-1)
        If iValue Is DBNull.Value Then Return (-1)
        If iValue.ToString = "" Then Return (-1)
        If Not IsNumeric(iValue) Then Return (-1)
        Return (Convert.ToInt64(iValue))
    End Function

    ''' <summary>
    ''' Three currency characters, "$" and two given by character code, are stripped from the text
    ''' first, so "$12.50" gives 12.5. Blank or non-numeric cells give -1, or -99999 with
    ''' blnBlankIs999.
    ''' </summary>
    Public Shared Function GetValueFromCellAsDouble(ByVal c As DataGridViewCell, Optional ByVal blnBlankIs999 As Boolean = False) As Double
        Dim dValue As Object = c.Value
        Dim strCurrency As String = ""
        Dim intReturn As Integer = -1
        If blnBlankIs999 Then intReturn = -99999
        If dValue Is Nothing Then Return (intReturn)
        For n As Int16 = 0 To 2
            If n = 0 Then strCurrency = ChrW(163)
            If n = 1 Then strCurrency = "$"
            If n = 2 Then strCurrency = ChrW(8364)
            ' Stripping turns the value into a String only when a currency character was found;
            ' DBNull's text is empty, so DBNull reaches its own check unchanged.
            If dValue.ToString.Contains(strCurrency) Then dValue = dValue.ToString.Replace(strCurrency, "")
        Next n

        If dValue Is DBNull.Value Then Return (intReturn)
        If dValue.ToString = "" Then Return (intReturn)
        If Not IsNumeric(dValue) Then Return (intReturn)
        Return (Convert.ToDouble(dValue))
    End Function

    ''' <summary>
    ''' Returns Nothing, which for a Date is Date.MinValue, for blank or unparseable cells;
    ''' IsEmptyCell treats that value as empty too.
    ''' </summary>
    Public Shared Function GetValueFromCellAsDateTime(ByVal c As DataGridViewCell) As DateTime
        Dim dtValue As Object = c.Value
        If dtValue Is Nothing Then Return (Nothing)
        If dtValue Is DBNull.Value Then Return (Nothing)
        If dtValue.ToString = "" Then Return (Nothing)
        If Not IsDate(dtValue) Then Return (Nothing)
        Return (Convert.ToDateTime(dtValue))
    End Function

    ''' <summary>
    ''' An exact comparison of the cell text with case counting; the first match is selected, made
    ''' current and scrolled to the top.
    ''' </summary>
    Public Shared Function GoToCellValueExact(ByVal dgV As DataGridView, ByVal strSearchFor As String, ByVal intColIndex As Integer) As Boolean
        'Purpose: Moves to a cell in a DGV that contains the searchterm
        Dim blnFound As Boolean = False
        With dgV
            For Each row As DataGridViewRow In .Rows()
                If Convert.ToString(row.Cells(intColIndex).Value) = strSearchFor Then
                    row.Selected = True
                    .CurrentCell = row.Cells(intColIndex)
                    .FirstDisplayedScrollingRowIndex = row.Index
                    blnFound = True
                    Exit For
                End If
            Next
        End With
        Return (blnFound)
    End Function

    ''' <summary>
    ''' Starts from 0, so the result is 0 for an empty column or one holding only negatives. Each
    ''' cell is converted to Integer by assignment: Nothing becomes 0, while DBNull throws.
    ''' </summary>
    Public Shared Function GetMaxIntegerValueFromColumn(ByVal dgvToCheck As DataGridView, ByVal intColIndex As Integer) As Integer
        'Purpose: traverse column and return highest value
        Dim i As Integer, intReturn As Integer = 0, intValue As Integer
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                intValue = .Rows.Item(i).Cells(intColIndex).Value
                If intValue > intReturn Then
                    intReturn = intValue
                End If
            Next i
        End With
        Return (intReturn)
    End Function

    ''' <summary>
    ''' Same maximum search, limited to rows whose check column equals strCheckValue; the check cell
    ''' is converted to String by assignment.
    ''' </summary>
    Public Shared Function GetMaxIntegerValueFromColumn(ByVal dgvToCheck As DataGridView, ByVal intColIndex As Integer, ByVal intCheckColIndex As Integer, ByVal strCheckValue As String) As Integer
        'Purpose: traverse column and return highest value
        Dim i As Integer, intReturn As Integer = 0, intValue As Integer
        Dim strValue As String
        With dgvToCheck
            For i = 0 To .Rows.Count - 1
                strValue = .Rows.Item(i).Cells(intCheckColIndex).Value
                If strValue = strCheckValue Then
                    intValue = .Rows.Item(i).Cells(intColIndex).Value
                    If intValue > intReturn Then
                        intReturn = intValue
                    End If
                End If
            Next i
        End With
        Return (intReturn)
    End Function

End Class
