''' <summary>
''' Exercises the shared ssControls helpers against WinForms controls built in memory, judging each
''' call by the values, text and selections it leaves behind. OnForm gives each control a parent
''' form. Small builders (CodeTable, FruitList, BoundList, FruitListView, FruitGrid, PartsGrid) give
''' every test fresh data in a known order, so expected indexes can be read straight off the rows.
''' Checks that report failures run inside a DialogCloser, and the test compares its Closed count
''' with the number of calls expected to fail. Tests that use the registry create their own HKCU key
''' and delete it in a Finally block, so each run starts blank.
''' </summary>
Public Class ControlsTests

    ''' <summary>
    ''' Gives the control a parent form so it inherits a BindingContext, because data-bound list
    ''' controls fill their items only once they have one. The form is never shown or disposed, and
    ''' the control is returned so calls can be chained.
    ''' </summary>
    Private Shared Function OnForm(Of T As Control)(ctl As T) As T
        Dim frm As New Form()
        frm.Controls.Add(ctl)
        Return ctl
    End Function

    ''' <summary>
    ''' Arguments must come in code, description pairs: CodeTable("1","One","2","Two") yields two
    ''' rows with CODE 1 and 2.
    ''' </summary>
    Private Shared Function CodeTable(ParamArray strPairs() As String) As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add("CODE")
        dt.Columns.Add("DESCRIPTION")
        For i As Integer = 0 To strPairs.Length - 1 Step 2
            dt.Rows.Add(strPairs(i), strPairs(i + 1))
        Next
        Return dt
    End Function

    <Fact>
    Public Sub FormsFitTheScreenAndFonts()
        ' GetSizeFromMainForm derives a child size from a 1000x700 main form. Either 942x608 or
        ' 948x616 is accepted, and the actual size becomes the failure message.
        Dim szChild As Size = ssControls.GetSizeFromMainForm(New Size(1000, 700))
        Assert.True(szChild = New Size(942, 608) OrElse szChild = New Size(948, 616), szChild.ToString())
        ' Passing 500 as the second argument fixes the width at exactly that value.
        Assert.Equal(500, ssControls.GetSizeFromMainForm(New Size(1000, 700), 500).Width)

        Using frm As New Form(), pnl As New Panel(), txt As New TextBox(), tc As New TabControl(), btn As New Button()
            ' The magnification only has to be positive, and CheckAndAdjustFormSize is then
            ' expected to return that same factor for the same form.
            Dim sngScale As Single = ssControls.GetWindowsMagnification(frm)
            Assert.True(sngScale > 0)
            Assert.Equal(sngScale, ssControls.CheckAndAdjustFormSize(frm, True, False, "Test"))
            pnl.Controls.Add(txt)
            frm.Controls.Add(pnl)
            ' The TextBox sits inside a Panel, so reaching 12 points shows the font is applied
            ' below the form's direct children.
            ssControls.ApplyFontToForm(frm, "V", 12)
            Assert.Equal(12.0F, txt.Font.Size)
            ' An empty face name is expected to leave the existing 12-point font in place rather
            ' than apply size 20.
            ssControls.ApplyFontToForm(frm, "", 20)
            Assert.Equal(12.0F, txt.Font.Size)
            tc.TabPages.Add(New TabPage() With {.Name = "tpOrders"})
            ' Tabs are looked up by Name and case matters: "tporders" does not match "tpOrders".
            Assert.True(ssControls.TabAlreadyAdded(tc, "tpOrders"))
            Assert.False(ssControls.TabAlreadyAdded(tc, "tporders"))
            ssControls.SetButtonToolTip(btn, "Saves", "Save", True)
        End Using

        EnsureSoftwareKeys()
        ' A private HKCU key holds the font-warning state, so it starts blank and is removed in
        ' Finally whatever the asserts do.
        Dim strKey As String = "FenbeNixTests\FontWarning"
        ssRegistryServices.ssCreateKeyInHKCU(strKey)
        Try
            ' A fresh key is due a warning. SetFontWarning(False) silences it. Overwriting the
            ' stored "flag|date" value with False and an old date makes it due again, and
            ' SetFontWarning(True) silences it once more.
            Assert.True(ssControls.TimeToGiveFontWarning(strKey))
            ssControls.SetFontWarning(False, strKey)
            Assert.False(ssControls.TimeToGiveFontWarning(strKey))
            ssRegistryServices.ssWriteKeyInHKCU(strKey, "Font Warning", "False|01 January 2020")
            Assert.True(ssControls.TimeToGiveFontWarning(strKey))
            ssControls.SetFontWarning(True, strKey)
            Assert.False(ssControls.TimeToGiveFontWarning(strKey))
        Finally
            ssRegistryServices.ssDeleteKeyInHKCU(strKey)
        End Try
    End Sub

    <Fact>
    Public Sub PickListsAreFilled()
        Dim frm As New Form()
        ' fill parents a new ComboBox, runs one Populate call on it, requires at least one item
        ' and returns the box for further asserts.
        Dim fill As Func(Of Action(Of ComboBox), ComboBox) =
            Function(pop)
                Dim cbo As New ComboBox()
                frm.Controls.Add(cbo)
                pop(cbo)
                Assert.NotEqual(0, cbo.Items.Count)
                Return cbo
            End Function
        ' Letters 1 to 3 give A, B, C and numbers 5 to 7 give 5, 6, 7, so index 2 holds the third
        ' entry of each.
        Assert.Equal("C", fill(Sub(c) ssControls.PopulateLetterCombo(c, 1, 3)).Items(2))
        Assert.Equal("7", fill(Sub(c) ssControls.PopulateNumberCombo(c, 5, 7)).Items(2))
        ' With a 30-minute step, 24 x 60 / 30 = 48 slots plus "<Select Time>" and "24 Hours" make
        ' 50 entries, with the slots starting at the given 08:00.
        Dim cboTimes = fill(Sub(c) ssControls.PopulateTimeOfDayCombo(c, 30, "08:00", True))
        Assert.Equal({"<Select Time>", "24 Hours", "08:00", "08:30"}, cboTimes.Items.Cast(Of String).Take(4))
        Assert.Equal(50, cboTimes.Items.Count)
        Dim cboDays = fill(Sub(c) ssControls.PopulateDaysCombo(c, True))
        ' The days are bound through a DataTable, so the rows are read from DataSource. With True,
        ' row 1 holds code "1" for Sunday.
        Assert.Equal("1", cboDays.DataSource.Rows(1)("CODE"))
        Assert.Equal("Sunday", cboDays.DataSource.Rows(1)("DESCRIPTION"))
        ' Two years of months give 24 entries. The selected value is the first day of the last
        ' month in the range, 2026-12-01.
        Dim cboMonths = fill(Sub(c) ssControls.PopulateMonthsCombo(c, 2025, 2026))
        Assert.Equal(24, cboMonths.Items.Count)
        Assert.Equal("2026-12-01", cboMonths.SelectedValue)
        ' With no year range the visible text is January.
        Assert.Equal("January", fill(Sub(c) ssControls.PopulateMonthsCombo(c)).Text)
        fill(Sub(c) ssControls.PopulateRetrievalPeriodsCombo(c))
        fill(Sub(c) ssControls.PopulateDelimiterCombo(c))
        fill(Sub(c) ssControls.PopulateRecordStatusCombo(c, "Inactive"))
        ' The defaults expected are: the date-format list selects "dd/MM/yy", the free-issue list
        ' built with True holds 8 items, and the font-face list selects value "A".
        Assert.Equal("dd/MM/yy", fill(Sub(c) ssControls.PopulateDateFormatCombo(c)).SelectedValue)
        Assert.Equal(8, fill(Sub(c) ssControls.PopulateFreeIssueReasonCombo(c, True)).Items.Count)
        fill(Sub(c) ssControls.PopulateSpacingCombo(c))
        fill(Sub(c) ssControls.PopulatePaymentMethodsCombo(c))
        Assert.Equal("A", fill(Sub(c) ssControls.PopulateFontFacesCombo(c)).SelectedValue)
        fill(Sub(c) ssControls.PopulateFontStylesCombo(c))
        fill(Sub(c) ssControls.PopulateFontColoursCombo(c))
        fill(Sub(c) ssControls.PopulateDetailStatusCombo(c))

        ' With all three flags the codes are U, No, Yes in that order; the call without arguments
        ' gives only Y and N.
        Dim dtYesNo As DataTable = ssControls.GetYesNoDatatable(True, True, True)
        Assert.Equal({"U", "No", "Yes"}, dtYesNo.Rows.Cast(Of DataRow).Select(Function(r) r("CODE")))
        Assert.Equal({"Y", "N"}, ssControls.GetYesNoDatatable().Rows.Cast(Of DataRow).Select(Function(r) r("CODE")))
        ' Numbers 3 to 5 are paired in order with the description array, so row 2 is code "5" with
        ' description "five".
        Dim dtNumbers As DataTable = ssControls.GetNumbersDataTable(3, 5, {"three", "four", "five"})
        Assert.Equal("5", dtNumbers.Rows(2)("CODE"))
        Assert.Equal("five", dtNumbers.Rows(2)("DESCRIPTION"))
        ' Built with True and "Mixed", the gender table has three rows.
        Assert.Equal(3, ssControls.GetGenderDatatable(True, "Mixed").Rows.Count)
        ' Row 2 holds "Beta", the second array entry, so the descriptions start one row after the
        ' table's first row.
        Assert.Equal("Beta", ssControls.GetPricingRuleAppliesToDatatable({"Alpha", "Beta", "Gamma"}).Rows(2)("DESCRIPTION"))
        ' Each of these tables is only required to be non-empty.
        For Each dt As DataTable In {ssControls.GetPrintStatusDatatable(), ssControls.GetCoSChangeOptionsDatatable(),
                ssControls.GetNominalTypeDatatable(True), ssControls.GetModuleDatatable(True), ssControls.GetLedgerTypeDatatable(True),
                ssControls.GetComparisonTypeDatatable(), ssControls.GetFrequencyDatatable(), ssControls.GetActiveInactiveDatatable("Closed", True, True),
                ssControls.GetAccountStatusDatatable(), ssControls.GetVATDirectionDatatable(), ssControls.GetDuplicateColumnOptions(),
                ssControls.GetFontFacesDatatable(), ssControls.GetFontStylesDatatable(), ssControls.GetFontColoursDatatable(),
                ssControls.GetPreferenceDatatable(), ssControls.GetPreferenceDatatableAsIntegers(), ssControls.GetPreferenceDatatableWithIntegers(True),
                ssControls.GetReplaceWhenConditionsDatatable(), ssControls.GetPreSufTypeDatatable(), ssControls.GetOrientationDataTable(),
                ssControls.GetAgeingOptionsDataTable(), ssControls.GetAddressTypeDatatable(True), ssControls.GetMessageTypeDatatable(),
                ssControls.GetMandatoryFieldDatatable(), ssControls.GetSurchargeSenseDatatable()}
            Assert.NotEqual(0, dt.Rows.Count)
        Next
    End Sub

    <Fact>
    Public Sub TimeOfDayComboSelectsTheSlotHoldingNow()
        ' A slot is taken once the next one has not yet begun, so on the hour the previous slot holds.
        Dim strNow As String = Format(If(Date.Now.Minute = 0, Date.Now.AddMinutes(-1), Date.Now), "HH") & ":00"
        Dim cbo = OnForm(New ComboBox())
        ' Builds an hourly list with no starting time. Both calls differ only in the fourth flag,
        ' and each must select the current hour's slot.
        ssControls.PopulateTimeOfDayCombo(cbo, 60, "", False, True)
        Assert.Equal(strNow, cbo.SelectedItem)
        ssControls.PopulateTimeOfDayCombo(cbo, 60, "", True, True)
        Assert.Equal(strNow, cbo.SelectedItem)
    End Sub

    <Fact>
    Public Sub TextBoxesAreChecked()
        Dim txt = OnForm(New TextBox() With {.Text = "Ref: 123"})
        Dim txtTo = OnForm(New TextBox() With {.Text = "31/12/2026"})
        ' With ":" the selection runs from the delimiter to the end, so "Ref: 123" selects ":
        ' 123". With no delimiter the whole text is selected.
        ssControls.SelectTextBoxContents(txt, ":")
        Assert.Equal(": 123", txt.SelectedText)
        ssControls.SelectTextBoxContents(txt)
        Assert.Equal("Ref: 123", txt.SelectedText)
        ' The end position equals the text length, which is 8 for "Ref: 123".
        ssControls.PositionCursorAtEndOfTextBox(txt)
        Assert.Equal(8, txt.SelectionStart)
        ssControls.PositionCursorAtStartOfTextBox(txt)
        Assert.Equal(0, txt.SelectionStart)

        ' All the passing checks in this block must leave closer.Closed at 0.
        Using closer As New DialogCloser()
            txt.Text = "01/02/2026"
            Assert.True(ssControls.CheckValidDateInTextBox(txt, "From", "Test"))
            Dim dtFrom, dtTo As Date
            ' Dates are parsed day-first: "01/02/2026" is 1 February and "31/12/2026" is 31
            ' December, and both are returned through the ByRef dates.
            Assert.True(ssControls.CheckValidDateInTwoTextBoxes(txt, txtTo, "From", "To", dtFrom, dtTo, "Test"))
            Assert.Equal(New Date(2026, 2, 1), dtFrom)
            Assert.Equal(New Date(2026, 12, 31), dtTo)
            ' With True, ValidateDates also rewrites the text in the two-digit-year form
            ' "01/02/26".
            Assert.True(ssControls.ValidateDates(txt, "Test", txtTo, True))
            Assert.Equal("01/02/26", txt.Text)
            txt.Text = "5"
            Assert.True(ssControls.CheckValidNumberInTextBox(txt, "Qty", "Test", True, True))
            Assert.True(ssControls.CheckValidNumberInTextBoxSilently(txt, True, True))
            Assert.True(ssControls.CheckSpecificNumberInTextBox(txt, 5))
            ' A leading currency sign is accepted, and the value compares equal to 12.5.
            txt.Text = "£12.50"
            Assert.True(ssControls.CheckValidNumberInTextBox(txt, "Price", "Test", True, True))
            Assert.True(ssControls.CheckValidNumberInTextBoxSilently(txt, True, True))
            Assert.True(ssControls.CheckValidNumberInTextBoxIfPresent(txt, "Price", "Test", True, True))
            Assert.True(ssControls.CheckSpecificNumberInTextBox(txt, 12.5))
            Assert.Equal(0, closer.Closed)

            ' Six checks below are expected to fail: an unparsable date twice, From after To
            ' twice, an empty To date and the bracketed "(5)". Closed must therefore end at 6, one
            ' per failure.
            txt.Text = "not a date"
            Assert.False(ssControls.CheckValidDateInTextBox(txt, "From", "Test"))
            Assert.False(ssControls.ValidateDates(txt, "Test"))
            txt.Text = "01/01/2027"
            ' 1 January 2027 is after the 31 December 2026 in txtTo, so the pair is rejected;
            ' Nothing stands in for the ByRef dates.
            Assert.False(ssControls.CheckValidDateInTwoTextBoxes(txt, txtTo, "From", "To", Nothing, Nothing, "Test"))
            Assert.False(ssControls.ValidateDates(txt, "Test", txtTo))
            txtTo.Text = ""
            Assert.False(ssControls.ValidateDates(txt, "Test", txtTo, True))
            txt.Text = "(5)"
            Assert.False(ssControls.CheckValidNumberInTextBox(txt, "Qty", "Test", True, True))
            ' Pumps pending window messages before Closed is read.
            Application.DoEvents()
            Assert.Equal(6, closer.Closed)
        End Using
    End Sub

    <Fact>
    Public Sub NumberRulesTakePositiveThenNonNegativeThenNonZero()
        Dim txt = OnForm(New TextBox())
        ' Only the three non-silent calls below are expected to fail and be counted, giving Closed
        ' = 3; the silent and specific-number checks add nothing.
        Using closer As New DialogCloser()
            ' Empty and non-numeric text fail every check, and CheckSpecificNumberInTextBox does
            ' not read empty text as 0.
            For Each strCase In {"", "x"}
                txt.Text = strCase
                Assert.False(ssControls.CheckValidNumberInTextBoxSilently(txt, False, False))
                Assert.False(ssControls.CheckSpecificNumberInTextBox(txt, 0))
            Next
            txt.Text = ""
            ' The IfPresent variant lets an empty box pass.
            Assert.True(ssControls.CheckValidNumberInTextBoxIfPresent(txt, "Qty", "Test", True, True))
            ' Across the "0" and "-2" cases, -2 passes only when the first flag is set, and 0
            ' passes only when the optional third flag is set.
            txt.Text = "0"
            Assert.False(ssControls.CheckValidNumberInTextBoxSilently(txt, False, True))
            Assert.True(ssControls.CheckValidNumberInTextBoxSilently(txt, True, False, True))
            Assert.False(ssControls.CheckValidNumberInTextBoxSilently(txt, True, False))
            Assert.False(ssControls.CheckValidNumberInTextBox(txt, "Qty", "Test", True, False))
            Assert.False(ssControls.CheckValidNumberInTextBoxIfPresent(txt, "Qty", "Test", True))
            txt.Text = "-2"
            Assert.False(ssControls.CheckValidNumberInTextBoxSilently(txt, False, False, True))
            Assert.True(ssControls.CheckValidNumberInTextBoxSilently(txt, True, False))
            Assert.False(ssControls.CheckValidNumberInTextBox(txt, "Qty", "Test", False, False, True))
            ' The comparison is numeric, so "-2.0" matches -2; this TextBox needs no parent form.
            Assert.True(ssControls.CheckSpecificNumberInTextBox(New TextBox() With {.Text = "-2.0"}, -2))
            Application.DoEvents()
            Assert.Equal(3, closer.Closed)
        End Using
        ' Text equal to the Tag placeholder counts as empty, and so does empty text; any other
        ' text does not.
        txt.Tag = "<Enter name>"
        txt.Text = "<Enter name>"
        Assert.True(ssControls.ssTextBoxWithTagIsEmpty(txt))
        txt.Text = ""
        Assert.True(ssControls.ssTextBoxWithTagIsEmpty(txt))
        txt.Text = "Ann"
        Assert.False(ssControls.ssTextBoxWithTagIsEmpty(txt))
    End Sub

    <Fact>
    Public Sub ComboBoxSelectionFollowsText()
        Dim cbo = OnForm(New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDown})
        ' The items use a "code:description" shape, and one has a second colon, so each matching
        ' mode of SetComboText is exercised.
        cbo.Items.AddRange({"A:Apple", "B:Bread:Brown", "C:Cheese"})
        ' Exact text selects index 2. The first flag matches "B" against the code before the
        ' colon, and the second matches "Apple" against the description.
        ssControls.SetComboText(cbo, "C:Cheese")
        Assert.Equal(2, cbo.SelectedIndex)
        ssControls.SetComboText(cbo, "B", True)
        Assert.Equal(1, cbo.SelectedIndex)
        ssControls.SetComboText(cbo, "Apple", False, True)
        Assert.Equal(0, cbo.SelectedIndex)
        ' The third flag lets "B:Bread" select "B:Bread:Brown", and the fourth lets the partial
        ' "C:Ch" select "C:Cheese".
        ssControls.SetComboText(cbo, "B:Bread", False, False, True)
        Assert.Equal(1, cbo.SelectedIndex)
        ssControls.SetComboText(cbo, "C:Ch", False, False, False, True)
        Assert.Equal(2, cbo.SelectedIndex)
        ' Text with no match leaves the previous selection, index 2, in place.
        ssControls.SetComboText(cbo, "Nothing like it")
        Assert.Equal(2, cbo.SelectedIndex)
        ssControls.SetComboTextSimple(cbo, "A:Apple")
        Assert.Equal(0, cbo.SelectedIndex)
        ' Selecting the contents of "A:Apple" gives a selection length of 7.
        ssControls.SelectComboBoxContents(cbo)
        Assert.Equal(7, cbo.SelectionLength)
        ' ResetComboBox goes back to the first item, or leaves -1 when the box has no items.
        ssControls.ResetComboBox(cbo)
        Assert.Equal(0, cbo.SelectedIndex)
        Dim cboEmpty = OnForm(New ComboBox())
        ssControls.ResetComboBox(cboEmpty)
        Assert.Equal(-1, cboEmpty.SelectedIndex)

        Dim cboBound = OnForm(New ComboBox() With {.ValueMember = "CODE", .DisplayMember = "DESCRIPTION"})
        ' The codes include a negative "-5", so numeric matching and text matching of values can
        ' give different results.
        cboBound.DataSource = CodeTable("10", "Ten", "-5", "Discount", "20", "Twenty")
        ' Matching on column 1 (DESCRIPTION) finds "twe" in "Twenty" whatever the case, which is
        ' index 2. "zzz" with the last flag False ends at index 0.
        ssControls.PartialMatchCombo(cboBound, 1, "twe", True, True)
        Assert.Equal(2, cboBound.SelectedIndex)
        ssControls.PartialMatchCombo(cboBound, 1, "zzz", True, False)
        Assert.Equal(0, cboBound.SelectedIndex)
        ' Matching is on column 0 (CODE): "20" is row 2. With True, "-5.0" compares numerically
        ' equal to "-5", which is row 1. Without True the text differs and the call returns False,
        ' as it does for Nothing.
        Assert.True(ssControls.SetComboValueFromColumn(cboBound, 0, "20"))
        Assert.Equal(2, cboBound.SelectedIndex)
        Assert.True(ssControls.SetComboValueFromColumn(cboBound, 0, "-5.0", True))
        Assert.Equal(1, cboBound.SelectedIndex)
        Assert.False(ssControls.SetComboValueFromColumn(cboBound, 0, "-5.0"))
        Assert.False(ssControls.SetComboValueFromColumn(cboBound, 0, Nothing))
        ' Looks the value up in the bound DataTable, after which Text shows the row's
        ' DisplayMember. An Integer 20 likewise finds its row in the typed ID column.
        ssControls.SetComboValueFromColumnUsingDatasource(cboBound, 0, "10")
        Assert.Equal("Ten", cboBound.Text)
        Dim dtIds As New DataTable()
        dtIds.Columns.Add("ID", GetType(Integer))
        dtIds.Columns.Add("NAME")
        dtIds.Rows.Add(7, "Seven")
        dtIds.Rows.Add(20, "Twenty")
        Dim cboIds = OnForm(New ComboBox() With {.ValueMember = "ID", .DisplayMember = "NAME"})
        cboIds.DataSource = dtIds
        ssControls.SetComboValueFromColumnUsingDatasource(cboIds, 0, 20)
        Assert.Equal("Twenty", cboIds.Text)
    End Sub

    <Fact>
    Public Sub GridComboCellTakesTheMatchingItem()
        ' For an unbound grid combo cell, SetDGVComboText sets Value to the matching item and
        ' replaces a Value that is not in Items. With True it matches "B" to "B:Bread" by code.
        Dim cell As New DataGridViewComboBoxCell()
        cell.Items.AddRange("A:Apple", "B:Bread")
        ssControls.SetDGVComboText(cell, "B:Bread")
        Assert.Equal("B:Bread", cell.Value)
        cell.Value = "C:Cheese"
        ssControls.SetDGVComboText(cell, "A:Apple")
        Assert.Equal("A:Apple", cell.Value)
        ssControls.SetDGVComboText(cell, "B", True)
        Assert.Equal("B:Bread", cell.Value)
    End Sub

    ''' <summary>
    ''' An unbound list of code:description items with "&lt;NONE&gt;" as the last item, which gives
    ''' the null-class case of GetListBoxStringForABC.
    ''' </summary>
    Private Shared Function FruitList(Optional eMode As SelectionMode = SelectionMode.MultiSimple) As ListBox
        Dim lst = OnForm(New ListBox() With {.SelectionMode = eMode})
        lst.Items.AddRange({"A:Apple", "B:Bread", "C:Cheese", "<NONE>"})
        Return lst
    End Function

    ''' <summary>
    ''' A data-bound list of codes 1 to 3. ClearSelected is needed because binding a ListBox selects
    ''' its first row, and the tests rely on starting with nothing selected.
    ''' </summary>
    Private Shared Function BoundList(Optional eMode As SelectionMode = SelectionMode.MultiSimple) As ListBox
        Dim lst = OnForm(New ListBox() With {.SelectionMode = eMode})
        lst.DataSource = CodeTable("1", "One", "2", "Two", "3", "Three")
        lst.ValueMember = "CODE"
        lst.DisplayMember = "DESCRIPTION"
        lst.ClearSelected()
        Return lst
    End Function

    <Fact>
    Public Sub ListBoxItemsAreFoundSelectedAndMoved()
        Dim lst = FruitList(SelectionMode.One)
        ' The fourth flag matches "c:cheese" whatever the case, the second matches "Bread" to a
        ' description, and the first matches "A" to a code.
        ssControls.SelectListBoxItem(lst, "c:cheese", False, False, False, True)
        Assert.Equal(2, lst.SelectedIndex)
        ssControls.SelectListBoxItem(lst, "Bread", False, True)
        Assert.Equal(1, lst.SelectedIndex)
        ssControls.SelectListBoxItem(lst, "A", True)
        Assert.Equal(0, lst.SelectedIndex)
        ' Moves the selected item by the offset and keeps it selected: Apple goes from 0 to 1. The
        ' first -1 returns it to 0, and the second leaves it at the top.
        ssControls.MoveListBoxItem(lst, 1)
        Assert.Equal({"B:Bread", "A:Apple"}, lst.Items.Cast(Of String).Take(2))
        Assert.Equal(1, lst.SelectedIndex)
        ssControls.MoveListBoxItem(lst, -1)
        ssControls.MoveListBoxItem(lst, -1)
        Assert.Equal("A:Apple", lst.Items(0))

        Dim lstMulti = FruitList()
        ' A second "B:Bread" at index 4 creates a duplicate. SelectParticularItemInListBox selects
        ' both copies, and FindItemIndexInListBox reports 4, the later one.
        lstMulti.Items.Add("B:Bread")
        ssControls.SelectParticularItemInListBox(lstMulti, "B:Bread")
        Assert.Equal(2, ssControls.GetListBoxCount(lstMulti))
        Assert.Equal(4, ssControls.FindItemIndexInListBox(lstMulti, "B:Bread"))
        Assert.Equal(-1, ssControls.FindItemIndexInListBox(lstMulti, "Z"))
        Assert.True(ssControls.FindItemInListBox(lstMulti, "C:Cheese"))
        ' FindItemInListBox needs the whole item text, so "C" alone is not found.
        Assert.False(ssControls.FindItemInListBox(lstMulti, "C"))
        Assert.True(ssControls.ValueIsInListbox(lstMulti, "A:Apple", False))
        Assert.Equal(1, ssControls.FindItemSelectedStateInListBox(lstMulti, "B:Bread"))
        Assert.Equal(0, ssControls.FindItemSelectedStateInListBox(lstMulti, "A:Apple"))
        ' GetListBoxArray returns the text of the selected items, and Nothing rather than an empty
        ' array once nothing is selected.
        Assert.Equal({"B:Bread", "B:Bread"}, ssControls.GetListBoxArray(lstMulti))
        ssControls.SelectAllOrNoneInListBox(lstMulti, True)
        Assert.Equal(5, ssControls.GetListBoxCount(lstMulti))
        ssControls.SelectAllOrNoneInListBox(lstMulti, False)
        Assert.Null(ssControls.GetListBoxArray(lstMulti))

        Dim lstBound = BoundList()
        ssControls.SelectParticularValueInListBox(lstBound, "3", "CODE")
        ' With True the value is searched beyond the selection, so "2" is found though only "3" is
        ' selected.
        Assert.True(ssControls.ValueIsInListbox(lstBound, "2", True))
        Assert.Equal("3", ssControls.GetListBoxSelectedValueAsString(lstBound, "CODE"))
        Assert.Equal(3, ssControls.GetListBoxSelectedValueAsInteger(lstBound, "CODE"))
        ' Index 1 is the second row, whose CODE is "2".
        Assert.Equal(2, ssControls.GetListBoxItemValueAsInteger(lstBound, "CODE", 1))
        Dim lstItems = OnForm(New ListBox())
        ' An ssListBoxItem is found by its ssName text.
        lstItems.Items.Add(New ssListBoxItem() With {.ssName = "Shown", .ssTag = "T1"})
        Assert.True(ssControls.FindItemInListBox(lstItems, "Shown"))
    End Sub

    <Fact>
    Public Sub ListBoxSelectionsBecomeStringsAndBack()
        Dim lst = FruitList()
        ' Items 0 and 2, A:Apple and C:Cheese, are selected and feed every string form below.
        lst.SetSelected(0, True)
        lst.SetSelected(2, True)
        Assert.Equal("A:Apple,C:Cheese", ssControls.GetListBoxString(lst, False, False))
        ' Flag combinations give the codes before the colon, quoted and bracketed as ('A','C'), or
        ' the quoted descriptions. The last flag lists every item whatever the selection.
        Assert.Equal("('A','C')", ssControls.GetListBoxString(lst, False, True, True))
        Assert.Equal("'Apple','Cheese'", ssControls.GetListBoxString(lst, False, True, False, True, False, True))
        Assert.Equal("A:Apple,B:Bread,C:Cheese,<NONE>", ssControls.GetListBoxString(lst, False, False, False, False, False, False, True))
        Assert.Equal("A|C", ssControls.GenerateDelimitedStringFromListboxSelections(lst, "|", True, True))
        Assert.Equal("A:Apple;C:Cheese", ssControls.GenerateDelimitedStringFromListboxSelections(lst, ";"))
        ' <NONE> stands for a null class. Alongside real codes it is OR'd in brackets with IS
        ' NULL, alone it becomes IS NULL, and with nothing selected the clause is empty.
        Assert.Equal(" AND I.ABC_CLASS IN ('A','C')", ssControls.GetListBoxStringForABC(lst))
        lst.SetSelected(3, True)
        Assert.Equal(" AND (I.ABC_CLASS IS NULL OR I.ABC_CLASS IN ('A','C'))", ssControls.GetListBoxStringForABC(lst))
        ssControls.SelectAllOrNoneInListBox(lst, False)
        lst.SetSelected(3, True)
        Assert.Equal(" AND I.ABC_CLASS IS NULL", ssControls.GetListBoxStringForABC(lst))
        ssControls.SelectAllOrNoneInListBox(lst, False)
        Assert.Equal("", ssControls.GetListBoxStringForABC(lst))
        ' The reverse direction: with the code flags, "B|<NONE>" selects B:Bread and <NONE>;
        ' without them, whole items such as "C:Cheese" are matched.
        ssControls.SelectItemsInListboxFromDelimitedString(lst, "B|<NONE>", "|", True, True)
        Assert.Equal({"B:Bread", "<NONE>"}, ssControls.GetListBoxArray(lst))
        ssControls.SelectAllOrNoneInListBox(lst, False)
        ssControls.SelectItemsInListboxFromDelimitedString(lst, "C:Cheese", "|")
        Assert.Equal({"C:Cheese"}, ssControls.GetListBoxArray(lst))

        Dim lstBound = BoundList()
        lstBound.SetSelected(0, True)
        lstBound.SetSelected(2, True)
        ' For a bound list the strings use the ValueMember codes, either quoted and bracketed or
        ' plain as "1,3". GetListBoxArray returns the display text instead.
        Assert.Equal("('1','3')", ssControls.GetListBoxString(lstBound, True, True))
        Assert.Equal("1,3", ssControls.GetListBoxString(lstBound, True, True, False, False, True, True))
        Assert.Equal({"One", "Three"}, ssControls.GetListBoxArray(lstBound))
        Assert.Equal({"1", "3"}, ssControls.GenerateStringArrayFromListBoxSelectedValues(lstBound, ","))
        Assert.Equal({"1", "3"}, ssControls.GenerateStringArrayFromListBoxSelectedValues(lstBound, ",", True))
        ' This form puts a space after each comma, unlike GetListBoxString.
        Assert.Equal("('1', '3')", ssControls.GenerateSelectStringFromListBoxSelectedValues(lstBound))
        ' Entries are trimmed, "12" and "7" gain the prefix P while "AB" keeps its text, and an
        ' embedded quote is doubled as in SQL literals.
        Assert.Equal("('AB','P12','P7')", ssControls.QueryStringFromList("AB, 12, 7", ",", "P"))
        Assert.Equal("('O''Neil','AB')", ssControls.QueryStringFromList("O'Neil,AB", ","))
    End Sub

    <Fact>
    Public Sub ListBoxStringOfNoSelectionIsEmpty()
        Dim lstBound = BoundList()
        ' With no selection GetListBoxString gives "", but
        ' GenerateSelectStringFromListBoxSelectedValues still gives ('').
        Assert.Equal("", ssControls.GetListBoxString(lstBound, True, True))
        Assert.Equal("", ssControls.GetListBoxString(FruitList(), False, True))
        Assert.Equal("('')", ssControls.GenerateSelectStringFromListBoxSelectedValues(lstBound))
    End Sub

    <Fact>
    Public Sub ListSelectionsAreKeptInSettingsAndRegistry()
        EnsureSoftwareKeys()
        ' Selecting items 0 and 3 is stored as one flag per item: "1|0|0|1".
        Dim strKey As String = "FenbeNixTests\Lists"
        ssRegistryServices.ssCreateKeyInHKCU(strKey)
        Try
            Dim lst = FruitList()
            lst.SetSelected(0, True)
            lst.SetSelected(3, True)
            ' The boolean flips meaning between the two forms, as the reads back show. With an
            ' application/section settings name, False saves and True loads; with an HKCU key,
            ' True saves and False loads.
            ssControls.GetOrSaveListSelections(lst, False, "FenbeNixTests", "Lists", "Fruit", "")
            ssControls.GetOrSaveListSelections(lst, True, strKey, "Fruit")
            Assert.Equal("1|0|0|1", ssRegistryServices.ssGetSetting("FenbeNixTests", "Lists", "Fruit"))
            Assert.Equal("1|0|0|1", ssRegistryServices.ssReadKeyInHKCU(strKey, "Fruit"))
            Dim lstFromSettings = FruitList()
            ssControls.GetOrSaveListSelections(lstFromSettings, True, "FenbeNixTests", "Lists", "Fruit", "")
            Assert.Equal({"A:Apple", "<NONE>"}, ssControls.GetListBoxArray(lstFromSettings))
            Dim lstFromRegistry = FruitList()
            ssControls.GetOrSaveListSelections(lstFromRegistry, False, strKey, "Fruit")
            Assert.Equal({"A:Apple", "<NONE>"}, ssControls.GetListBoxArray(lstFromRegistry))
            Dim lstDefault = FruitList()
            ' A value absent from the key falls back to the default string, and "0|1|0|0" selects
            ' only B:Bread.
            ssControls.GetOrSaveListSelections(lstDefault, False, strKey, "Missing", "0|1|0|0")
            Assert.Equal({"B:Bread"}, ssControls.GetListBoxArray(lstDefault))
        Finally
            ' Both stores are removed here; the second path is where VB's SaveSetting keeps its
            ' values.
            ssRegistryServices.ssDeleteKeyInHKCU(strKey)
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\FenbeNixTests", False)
        End Try
        Dim lstBound = BoundList()
        lstBound.SetSelected(1, True)
        ' Returns the copied text as one CRLF-terminated line per item: only the selected "Two"
        ' with True, and all three descriptions with False.
        Assert.Equal("Two" & vbCrLf, ssControls.CopyListBoxToClipboard(lstBound, True))
        Assert.Equal("One" & vbCrLf & "Two" & vbCrLf & "Three" & vbCrLf, ssControls.CopyListBoxToClipboard(lstBound, False))
    End Sub

    <Fact>
    Public Sub CheckedListBoxesAreTicked()
        Dim clb = OnForm(New CheckedListBox())
        clb.DataSource = CodeTable("a", "Apple", "b", "Bread", "c", "Cheese")
        clb.ValueMember = "CODE"
        clb.DisplayMember = "DESCRIPTION"
        ' With no ticks the result is Nothing rather than an empty array.
        Assert.Null(ssControls.GetCheckedListBoxArray(clb, False))
        ' Entries are ticked by their ValueMember code. Results come back in list order, so
        ' ticking c before a still yields APPLE then CHEESE, upper-cased because of the True flag.
        ssControls.CheckSpecificEntryInCheckedListbox(clb, "c")
        ssControls.CheckSpecificEntryInCheckedListbox(clb, "a")
        Assert.Equal(2, ssControls.GetCheckedListBoxCount(clb))
        Assert.Equal({"APPLE", "CHEESE"}, ssControls.GetCheckedListBoxArray(clb, True))
        ' Ticked pairs become CODE/DESCRIPTION rows. With none ticked the result is an empty
        ' table, not Nothing.
        Dim dt As DataTable = ssControls.GetCheckedListBoxSelectedPairsIntoDatatable(clb)
        Assert.Equal({"a", "c"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r("CODE")))
        Assert.Equal("Cheese", dt.Rows(1)("DESCRIPTION"))
        ssControls.SelectAllOrNoneInCheckedListBox(clb, True)
        Assert.Equal(3, ssControls.GetCheckedListBoxCount(clb))
        ssControls.SelectAllOrNoneInCheckedListBox(clb, False)
        Assert.Equal(0, ssControls.GetCheckedListBoxSelectedPairsIntoDatatable(clb).Rows.Count)
    End Sub

    ''' <summary>
    ''' A two-column details view: Name, and Qty/Box, whose slash shows how column names are changed
    ''' on export.
    ''' </summary>
    Private Shared Function FruitListView() As ListView
        Dim lv = OnForm(New ListView() With {.View = View.Details, .MultiSelect = True})
        lv.Columns.Add("Name")
        lv.Columns.Add("Qty/Box")
        For Each strRow In {"Pear|3", "apple|10", "Fig|2", "Apple|5"}
            lv.Items.Add(New ListViewItem(strRow.Split("|"c)))
        Next
        ' Reading Handle creates the native window, so the ListView behaves as a live control for
        ' sorting and selection.
        lv.Handle.ToInt64()
        Return lv
    End Function

    Private Shared Function ListViewColumn(lv As ListView, intCol As Integer) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(intCol).Text).ToArray()
    End Function

    <Fact>
    Public Sub SortListViewOrdersByTheClickedColumn()
        Dim lv = FruitListView()
        Dim chLast As ColumnHeader = Nothing
        ' The first sort of a column is ascending by text, so "10" comes before "2", and the
        ' header gains "> ".
        ssControls.SortListView(lv, 1, lv.Columns(1), chLast)
        Assert.Equal({"10", "2", "3", "5"}, ListViewColumn(lv, 1))
        Assert.Equal("> Qty/Box", lv.Columns(1).Text)
        ' Sorting the same column again reverses the order and switches the prefix to "< ".
        ssControls.SortListView(lv, 1, lv.Columns(1), chLast)
        Assert.Equal({"5", "3", "2", "10"}, ListViewColumn(lv, 1))
        Assert.Equal("< Qty/Box", lv.Columns(1).Text)
        ' Sorting another column drops the old header's prefix and sorts ascending, so Pear ends
        ' last after apple, Apple and Fig.
        ssControls.SortListView(lv, 0, lv.Columns(0), chLast)
        Assert.Equal("Qty/Box", lv.Columns(1).Text)
        Assert.Equal("> Name", lv.Columns(0).Text)
        Assert.Equal("Pear", lv.Items(3).Text)
        ' With the extra True, the previous header is cleared and column 1 is shown ascending.
        ssControls.SortListView(lv, 1, lv.Columns(1), chLast, True)
        Assert.Equal("Name", lv.Columns(0).Text)
        Assert.Equal("> Qty/Box", lv.Columns(1).Text)
    End Sub

    <Fact>
    Public Sub RemovingTheSortIndicatorForgetsTheColumn()
        Dim lv = FruitListView()
        Dim chLast As ColumnHeader = Nothing
        ssControls.SortListView(lv, 0, lv.Columns(0), chLast)
        ' Clears the header prefix and the item sorter and resets chLast, so the next sort of the
        ' same column starts ascending again instead of toggling.
        ssControls.RemoveListViewSortIndicator(lv, chLast)
        Assert.Equal("Name", lv.Columns(0).Text)
        Assert.Null(lv.ListViewItemSorter)
        ssControls.SortListView(lv, 0, lv.Columns(0), chLast)
        Assert.Equal("> Name", lv.Columns(0).Text)
    End Sub

    <Fact>
    Public Sub ListViewsAreSearchedMovedAndExported()
        Dim lv = FruitListView()
        ' Adds a fifth row with a code:description name and a non-numeric quantity.
        lv.Items.Add(New ListViewItem({"Kiwi:Green", "n/a"}))
        ' With True, "Kiwi" matches the code before the colon. Selections accumulate, so selecting
        ' Fig by its sub-item "2" leaves two rows selected.
        ssControls.SelectListViewItem(lv, "Kiwi", True)
        Assert.True(lv.Items(4).Selected)
        ssControls.SelectListViewSubItem(lv, 1, "2")
        Assert.Equal(2, ssControls.GetSelectedInListView(lv))
        ' The selected names come back quoted and bracketed, in list order.
        Assert.Equal("('Fig','Kiwi:Green')", ssControls.GetListViewString(lv, True))
        ssControls.DeselectAllListViewItems(lv)
        Assert.Equal("", ssControls.GetListViewString(lv, True))
        ssControls.SelectAllListViewItems(lv)
        Assert.Equal(5, ssControls.GetSelectedInListView(lv))
        ssControls.SelectAllOrNoneInListView(lv, False)
        lv.Items(2).Selected = True
        ' With True the selected Fig moves up from index 2 to 1 and carries its sub-items with it.
        ssControls.MoveListViewItem(lv, True)
        Assert.Equal({"Pear", "Fig", "apple"}, ListViewColumn(lv, 0).Take(3))
        Assert.Equal("2", lv.Items(1).SubItems(1).Text)
        ' The column sum skips "n/a": 3+2+10+5 = 20. Replacing Pear's 3 with "£12.50" then gives
        ' 20 - 3 + 12.5 = 29.5.
        Assert.Equal(20.0, ssControls.GetColumnValueFromListView(lv, 1))
        lv.Items(0).SubItems(1).Text = "£12.50"
        Assert.Equal(29.5, ssControls.GetColumnValueFromListView(lv, 1))
        Assert.Equal(0, ssControls.GetZeroBasedSeqInListView(lv, 4, 0, "Apple"))
        Assert.Equal(-1, ssControls.GetZeroBasedSeqInListView(lv, 2, 0, "Apple"))
        ' ValueIsInListView ignores case here.
        Assert.True(ssControls.ValueIsInListView(lv, "KIWI:GREEN"))
        ' Column names are changed, so Qty/Box becomes Qty_Box. An empty ListView gives Nothing
        ' for the table and a DataSet with no tables.
        Dim dt As DataTable = ssControls.DataTableFromListView(lv)
        Assert.Equal("Qty_Box", dt.Columns(1).ColumnName)
        Assert.Equal(5, ssControls.DataSetFromListView(lv).Tables(0).Rows.Count)
        Assert.Null(ssControls.DataTableFromListView(New ListView()))
        Assert.Empty(ssControls.DataSetFromListView(New ListView()).Tables)
    End Sub

    Private Shared Function FruitGrid() As DataGridView
        ' AllowUserToAddRows is False, so the grid holds exactly four rows; the 600 width is used
        ' by the padding test.
        Dim dgv = OnForm(New DataGridView() With {.AllowUserToAddRows = False, .Width = 600})
        ' The columns are a name, a quantity, a 0/1 tick box, an ID from 11 to 14, and a button
        ' column captioned Go.
        ssControls.AddGridColumn(dgv, 0, "Textbox", "colName", "Name/Kind")
        ssControls.AddGridColumn(dgv, 1, "Textbox", "colQty", "Qty")
        ssControls.AddGridColumn(dgv, 2, "Checkbox", "colSel", "Sel")
        ssControls.AddGridColumn(dgv, 3, "Textbox", "colID", "ID")
        ssControls.AddGridColumn(dgv, 4, "Button", "colGo", "Go", Nothing, "", "Go")
        dgv.Rows.Add("pear", 3, 0, 11)
        dgv.Rows.Add("Apple", 10, 1, 12)
        dgv.Rows.Add("FIG", 2, 0, 13)
        dgv.Rows.Add("apple", 5, 1, 14)
        ' Creates the handle so that CurrentCell and row moves act on a live grid.
        dgv.Handle.ToInt64()
        Return dgv
    End Function

    Private Shared Function GridColumn(dgv As DataGridView, intCol As Integer) As Object()
        Return dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(intCol).Value).ToArray()
    End Function

    Private Shared Function PartsGrid() As DataGridView
        ' The default new-row placeholder is left on, so the grid has four rows with the last one
        ' empty; P1's description is Nothing.
        Dim dgv = OnForm(New DataGridView())
        dgv.Columns.Add("colCode", "Code")
        dgv.Columns.Add("colDescription", "Description")
        dgv.Rows.Add("P1", Nothing)
        dgv.Rows.Add("P2", "Socket")
        dgv.Rows.Add("P3", "Plug")
        dgv.Handle.ToInt64()
        Return dgv
    End Function

    <Fact>
    Public Sub GridRowsAreFoundAndMoved()
        Dim dgv = FruitGrid()
        ' The containing search finds "IG" in FIG on row 2, and the exact search finds "Apple" on
        ' row 1.
        Assert.True(ssControls.GoToCellValueContaining(dgv, "IG", 0))
        Assert.Equal(2, dgv.CurrentCell.RowIndex)
        Assert.False(ssControls.GoToCellValueContaining(dgv, "kiwi", 0))
        Assert.True(ssControls.GoToCellValueExact(dgv, "Apple", 0))
        Assert.Equal(1, dgv.CurrentCell.RowIndex)
        ' A row whose description is Nothing does not stop the search from reaching Socket.
        Assert.True(ssControls.GoToCellValueContaining(PartsGrid(), "Socket", 1))
        Assert.False(ssControls.GoToCellValueExact(PartsGrid(), "P9", 0))
        ' Row 1 moves up to row 0, and the moved quantity reads back as the string "10" rather
        ' than the Integer that was added.
        ssControls.MoveGridRow(dgv, 1, True)
        Assert.Equal({"Apple", "pear", "FIG", "apple"}, GridColumn(dgv, 0))
        Assert.Equal("10", dgv.Rows(0).Cells(1).Value)
        ' Row 2 is copied to a string array and pasted over row 3, which becomes FIG, "2", "0",
        ' "13" as strings.
        ssControls.PasteGridRowFromStringArray(dgv, 3, ssControls.CopyGridRowtoStringArray(dgv, 2))
        Assert.Equal({"FIG", "2", "0", "13"}, GridColumn(dgv, 0).Skip(3).Concat({dgv.Rows(3).Cells(1).Value, dgv.Rows(3).Cells(2).Value, dgv.Rows(3).Cells(3).Value}))
        ' FIG now fills rows 2 and 3, so the count is 2 and FindRowForTextInGrid returns 3, the
        ' later row. With True, "Ap" counts only Apple.
        Assert.Equal(2, ssControls.TestTextInGrid(dgv, 0, "FIG"))
        Assert.Equal(1, ssControls.TestTextInGrid(dgv, 0, "Ap", True))
        Assert.Equal(3, ssControls.FindRowForTextInGrid(dgv, 0, "FIG"))
        Assert.Equal(-1, ssControls.FindRowForTextInGrid(dgv, 0, "kiwi"))
        Assert.Equal(1, ssControls.GetZeroBasedSeqInGrid(dgv, 3, 0, "FIG"))
        ' DBNull and "" count as empty cells; 0 and real text do not.
        dgv.Rows(0).Cells(1).Value = DBNull.Value
        Assert.True(ssControls.IsEmptyCell(dgv.Rows(0).Cells(1)))
        Assert.True(ssControls.IsEmptyCell(New DataGridViewTextBoxCell() With {.Value = ""}))
        Assert.False(ssControls.IsEmptyCell(dgv.Rows(0).Cells(0)))
        Assert.False(ssControls.IsEmptyCell(New DataGridViewTextBoxCell() With {.Value = 0}))
    End Sub

    <Fact>
    Public Sub MoveGridRowTestMovesTheCurrentRow()
        Dim dgv = FruitGrid()
        ' Moves the current row: FIG goes up from 2 to 1, then pear goes down from 0 to 1.
        dgv.CurrentCell = dgv.Rows(2).Cells(0)
        ssControls.MoveGridRowTest(dgv, True)
        Assert.Equal({"pear", "FIG", "Apple", "apple"}, GridColumn(dgv, 0))
        dgv.CurrentCell = dgv.Rows(0).Cells(0)
        ssControls.MoveGridRowTest(dgv, False)
        Assert.Equal({"FIG", "pear", "Apple", "apple"}, GridColumn(dgv, 0))
        Dim dgvParts = PartsGrid()
        ' P3 sits just above the new-row placeholder, and moving it down leaves the order
        ' unchanged.
        dgvParts.CurrentCell = dgvParts.Rows(2).Cells(0)
        ssControls.MoveGridRowTest(dgvParts, False)
        Assert.Equal({"P1", "P2", "P3", Nothing}, GridColumn(dgvParts, 0))
    End Sub

    <Fact>
    Public Sub GridTicksAndValuesAreCounted()
        Dim dgv = FruitGrid()
        ' The ticks in the Sel column are 0,1,0,1, so two rows are ticked; filtering on ID "14"
        ' leaves one.
        Assert.Equal(2, ssControls.GetSelectedInGrid(dgv, 2))
        Assert.Equal(1, ssControls.GetSelectedInGrid(dgv, 2, 3, "14"))
        ' Plain string counts are case-sensitive and find only "apple". Adding the quantity filter
        ' "10" excludes it, since apple's quantity is 5. The upper-case variant counts both
        ' spellings.
        Assert.Equal(1, ssControls.GetCountOfStringValuesFromGrid(dgv, 0, "apple"))
        Assert.Equal(0, ssControls.GetCountOfStringValuesFromGrid(dgv, 0, "apple", 1, "10"))
        Assert.Equal(2, ssControls.GetCountOfUCStringValuesFromGrid(dgv, 0, "APPLE"))
        Assert.Equal(1, ssControls.GetCountOfIntegerValuesFromGrid(dgv, 1, 10))
        Assert.Equal(1, ssControls.GetCountOfSequencesFromGrid(dgv, 3, 13))
        ' The ticked rows are Apple (ID 12) and apple (ID 14), and the row-value getters return
        ' the latter: ID 14, name "apple".
        Assert.Equal(14, ssControls.GetSelectedIDFromGridRow(dgv, 2, 3))
        Assert.Equal(14.0, ssControls.GetSelectedNumericFromGridRow(dgv, 2, 3))
        Assert.Equal("apple", ssControls.GetSelectedStringFromGridRow(dgv, 2, 0))
        ' The quantities sum to 3+10+2+5 = 20. Ticked rows alone give 10+5 = 15, and ticked rows
        ' with ID 14 give 5.
        Assert.Equal(20.0, ssControls.GetValueFromGridColumn(dgv, 1))
        Assert.Equal(15.0, ssControls.GetValueFromGridColumn(dgv, 1, 2, "1"))
        Assert.Equal(5.0, ssControls.GetValueFromGridColumn(dgv, 1, 2, "1", 3, "14"))
        ' The largest ID is 14, or 12 among rows named Apple.
        Assert.Equal(14, ssControls.GetMaxIntegerValueFromColumn(dgv, 3))
        Assert.Equal(12, ssControls.GetMaxIntegerValueFromColumn(dgv, 3, 0, "Apple"))
        Assert.Equal(23.0, ssControls.GetBalanceToFromColumns(dgv, 1, 1, 3))
        ' SetSelectedInGrid by text moves CurrentCell to FIG's row 2, and SelectRowInGrid finds ID
        ' 12 on row 1.
        ssControls.SetSelectedInGrid(dgv, 0, "FIG")
        Assert.Equal(2, dgv.CurrentCell.RowIndex)
        ssControls.SelectRowInGrid(dgv, 3, 12)
        Assert.Equal(1, dgv.CurrentCell.RowIndex)
        ' An Integer 1 ticks every row; SetOthersUnSelectedInGrid then leaves one tick, on ID 14.
        ssControls.SetSelectedInGrid(dgv, 2, 1)
        Assert.Equal(4, ssControls.GetSelectedInGrid(dgv, 2))
        ssControls.SetOthersUnSelectedInGrid(dgv, 2, 3, 0)
        Assert.Equal(14, ssControls.GetSelectedIDFromGridRow(dgv, 2, 3))
        Assert.Equal(1, ssControls.GetSelectedInGrid(dgv, 2))
        ' The Boolean forms behave alike: True ticks all four rows, then one tick is left.
        ssControls.SetSelectedInGrid(dgv, 2, True)
        Assert.Equal(4, ssControls.GetSelectedInGridByBoolean(dgv, 2))
        ssControls.SetOthersUnSelectedInGrid(dgv, 2, 0, False)
        Assert.Equal(1, ssControls.GetSelectedInGridByBoolean(dgv, 2))
        ' Clearing the quantity column makes its sum 0.
        ssControls.ClearCellsInColumn(dgv, 1)
        Assert.Equal(0.0, ssControls.GetValueFromGridColumn(dgv, 1))
        ' With no row ticked, the ID getter returns -1.
        ssControls.SetSelectedInGrid(dgv, 2, 0)
        Assert.Equal(-1, ssControls.GetSelectedIDFromGridRow(dgv, 2, 3))
        ' Ticking Apple on row 1 and moving it to row 0 keeps the tick with the row, so its ID
        ' reads 12 and row 1 is now unticked.
        dgv.Rows(1).Cells(2).Value = 1
        ssControls.MoveGridRow(dgv, 1, True)
        Assert.Equal(12.0, ssControls.GetSelectedNumericFromGridRow(dgv, 2, 3))
        Assert.True(ssControls.GetValueFromCellAsBoolean(dgv.Rows(0).Cells(2)))
        Assert.False(ssControls.GetValueFromCellAsBoolean(dgv.Rows(1).Cells(2)))

        ' An empty cell yields the defaults "", -1, -99999 (with True), Date.MinValue and False.
        Dim cell As New DataGridViewTextBoxCell()
        Assert.Equal("", ssControls.GetValueFromCellAsString(cell))
        Assert.Equal(-1, ssControls.GetValueFromCellAsInteger(cell))
        Assert.Equal(-99999.0, ssControls.GetValueFromCellAsDouble(cell, True))
        Assert.Equal(Date.MinValue, ssControls.GetValueFromCellAsDateTime(cell))
        Assert.False(ssControls.GetValueFromCellAsBoolean(cell))
        ' "$12.50" parses as a Double 12.5 but not as a Long, which gives -1. The value 2.5 gives
        ' Integer 2 and counts as True.
        cell.Value = "$12.50"
        Assert.Equal(12.5, ssControls.GetValueFromCellAsDouble(cell))
        Assert.Equal(-1L, ssControls.GetValueFromCellAsLong(cell))
        cell.Value = 2.5
        Assert.Equal(2, ssControls.GetValueFromCellAsInteger(cell))
        Assert.True(ssControls.GetValueFromCellAsBoolean(cell))
        ' Dates are read day-first, and the string form returns the stored text unchanged.
        cell.Value = "31/12/2026"
        Assert.Equal(New Date(2026, 12, 31), ssControls.GetValueFromCellAsDateTime(cell))
        Assert.Equal("31/12/2026", ssControls.GetValueFromCellAsString(cell))
    End Sub

    <Fact>
    Public Sub GridsAreLaidOutAndExported()
        Dim dgv = FruitGrid()
        ' AddGridColumn maps "Checkbox" and "Button" to the matching column types.
        Assert.IsType(Of DataGridViewCheckBoxColumn)(dgv.Columns("colSel"))
        Assert.IsType(Of DataGridViewButtonColumn)(dgv.Columns("colGo"))
        ssControls.AddGridColumn(dgv, 0, "Picture", "colPic", "Pic")
        Assert.Equal(5, dgv.Columns.Count)
        ' The row and column header sizes come from the first two numbers.
        ssControls.SetGridStyle(dgv, 40, 30, 0, False, True)
        Assert.Equal(40, dgv.RowHeadersWidth)
        Assert.Equal(30, dgv.ColumnHeadersHeight)
        ssControls.HideGridColumn(dgv, "colID")
        Dim intVisible As Integer = dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Sum(Function(c) c.Width)
        ' Padding stretches the visible columns to fill the grid: 600 wide less the 40-pixel row
        ' header leaves 560.
        ssControls.PadGridColumns(dgv, 0, True, 0)
        Assert.Equal(600 - 40, dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Sum(Function(c) c.Width))
        ' With the longer argument list, column 0 ends up hidden.
        ssControls.SetGridStyle(dgv, 40, 30, 0, True, True, 10, 5)
        Assert.False(dgv.Columns(0).Visible)
        dgv.Rows(0).Cells(0).Selected = True
        ssControls.DeselectAllCells(dgv)
        Assert.Equal(0, dgv.SelectedCells.Count)
        ' With True the hidden row 2 is left out, so pear, Apple and apple remain. The button
        ' column is not exported, and the slash in Name/Kind becomes an underscore.
        dgv.Rows(2).Visible = False
        Dim dt As DataTable = ssControls.DataSetFromDataGridView(dgv, True).Tables(0)
        Assert.Equal({"Name_Kind", "Qty", "Sel", "ID"}, dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal("apple", dt.Rows(2)(0))
        ' A grid with no rows gives Nothing.
        Assert.Null(ssControls.DataSetFromDataGridView(OnForm(New DataGridView() With {.AllowUserToAddRows = False})))
    End Sub

End Class
