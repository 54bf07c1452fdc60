Imports System.Runtime.InteropServices

''' <summary>
''' Each test builds a form with its properties set in an object initializer and shows it
''' modelessly. It pumps messages with Application.DoEvents so load and layout code runs, then
''' drives the form through its buttons and checks control state and DialogResult.
''' </summary>
Public Class ScreensTests

    ''' <summary>
    ''' Searches the whole control tree below ctlParent by name. Single throws when the name matches
    ''' no control or more than one, so each looked-up name must be unique within the form, and the
    ''' cast throws if the control is of another type.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ctlParent As Control, strName As String) As T
        Return CType(ctlParent.Controls.Find(strName, True).Single(), T)
    End Function

    ''' <summary>
    ''' PerformClick raises Click synchronously; the DoEvents that follows lets messages posted by
    ''' the handler, such as a close, be processed before the caller asserts.
    ''' </summary>
    Private Shared Sub Click(frm As Form, strButton As String)
        Find(Of Button)(frm, strButton).PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub DialogIsSetUpThroughItsProperties()
        Dim intActions As Integer = 0
        Using frm As New frmMasterDialog() With {
                .FormCaption = "Choose", .FormComment = "Pick one", .TopBitsVisible = True, .FenbeNixLogoVisible = True,
                .OKButtonVisible = True, .OKButtonText = "&Go", .OKButtonDoubleWidth = True, .ActionButtonVisible = True,
                .ActionButtonText = "&Run", .HelpButtonVisible = True, .WebHelpURL = ""}
            AddHandler frm.TakeActionNow, Sub() intActions += 1
            ' IsLoaded stays False until Show runs the load, and is expected to be False again
            ' once OK has closed the form.
            Assert.False(frm.IsLoaded)
            frm.Show()
            Application.DoEvents()
            Assert.True(frm.IsLoaded)
            Assert.Equal("Choose", frm.Text)
            Assert.Equal("Pick one", Find(Of Label)(frm, "lblComment").Text)
            ' Here the comment is shown in lblComment and the comment button stays hidden, whereas
            ' the second form below, given only a comment, is expected to show the button.
            Assert.False(Find(Of Button)(frm, "btnComment").Visible)
            Assert.True(Find(Of PictureBox)(frm, "picFenbeNix").Visible)
            Assert.NotNull(Find(Of PictureBox)(frm, "picFenbeNix").Image)
            Assert.Equal("&Go", Find(Of Button)(frm, "btnOK").Text)
            ' Double width turns the 60-pixel button into a 120-pixel one; switching it off after
            ' Show resizes the button at once, with no further DoEvents.
            Assert.Equal(120, Find(Of Button)(frm, "btnOK").Width)
            frm.OKButtonDoubleWidth = False
            Assert.Equal(60, Find(Of Button)(frm, "btnOK").Width)
            frm.ActionButtonDoubleWidth = False
            Assert.Equal(60, Find(Of Button)(frm, "btnAction").Width)
            frm.FormComment = "Changed"
            ' RefreshFormComment is called to copy the changed comment into the label before the
            ' label is checked.
            frm.RefreshFormComment()
            Assert.Equal("Changed", Find(Of Label)(frm, "lblComment").Text)
            ' Clicking the action button is expected to raise TakeActionNow exactly once, counted
            ' by the handler added before Show.
            Click(frm, "btnAction")
            Assert.Equal(1, intActions)
            frm.DisableActionButton()
            Assert.False(Find(Of Button)(frm, "btnAction").Enabled)
            frm.EnableActionButton()
            frm.DisableOKButton()
            Assert.False(Find(Of Button)(frm, "btnOK").Enabled)
            frm.EnableOKButton()
            frm.AcceptButtonIsOK()
            Assert.Same(Find(Of Button)(frm, "btnOK"), frm.AcceptButton)
            frm.FocusOnCancel()
            ' With WebHelpURL set to an empty string, the help click is only required to return
            ' without throwing.
            Click(frm, "btnHelp")
            Click(frm, "btnOK")
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.False(frm.IsLoaded)
        End Using
        Using frm As New frmMasterDialog() With {.FormComment = "Read me"}
            frm.Show()
            Assert.True(Find(Of Button)(frm, "btnComment").Visible)
            ' The comment button opens a modal box. The DialogCloser timer ticks inside that box's
            ' message loop, closes it and counts it, so the click returns and one closed dialog is
            ' recorded.
            Using closer As New DialogCloser()
                Click(frm, "btnComment")
                Assert.Equal(1, closer.Closed)
            End Using
            Click(frm, "btnCancel")
            Assert.Equal(DialogResult.Cancel, frm.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub DiaryKeepsItsMinimumSize()
        Dim intActions As Integer = 0
        Using frm As New frmMasterDiary() With {.FormCaption = "Diary", .MasterDiarySize = sseMasterDiarySize.dysMedium,
                                              .ActionButtonVisible = True, .OKButtonVisible = True, .CommentsButtonAlwaysHidden = True,
                                              .WebHelpURL = "https://help.example/diary"}
            AddHandler frm.TakeActionNow, Sub() intActions += 1
            ' The size set before Show is below the dysMedium minimum; once shown, the form is
            ' expected to have grown to at least 840 by 650.
            frm.Size = New Size(300, 200)
            frm.Show()
            Application.DoEvents()
            Assert.Equal("https://help.example/diary", frm.WebHelpURL)
            Assert.True(frm.Width >= 840 AndAlso frm.Height >= 650, frm.Size.ToString())
            Assert.False(Find(Of Button)(frm, "btnComment").Visible)
            frm.MasterDiarySize = sseMasterDiarySize.dysSmall
            ' After the size choice changes, ResizeMasterForm(True) is called to apply it; the
            ' small diary is then expected at exactly 710 by 540, not merely at least that.
            frm.ResizeMasterForm(True)
            Application.DoEvents()
            Assert.Equal(New Size(710, 540), frm.Size)
            Click(frm, "btnAction")
            Assert.Equal(1, intActions)
            Click(frm, "btnOK")
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub GridFormRaisesAddAndEdit()
        Dim strActions As String = ""
        Using frm As New frmMasterGridForm() With {.AddButtonVisible = True, .EditButtonVisible = True, .AddButtonText = "&New"}
            AddHandler frm.TakeAddActionNow, Sub() strActions &= "A"
            AddHandler frm.TakeEditActionNow, Sub() strActions &= "E"
            frm.Show()
            ' AddButtonText from the initializer is expected on btnAdd once shown. The add and
            ' edit handlers append letters, so the string records both which events were raised
            ' and in what order.
            Assert.Equal("&New", Find(Of Button)(frm, "btnAdd").Text)
            Click(frm, "btnAdd")
            Click(frm, "btnEdit")
            Assert.Equal("AE", strActions)
            frm.DisableEditButton()
            Assert.False(Find(Of Button)(frm, "btnEdit").Enabled)
            Click(frm, "btnCancel")
            Assert.Equal(DialogResult.Cancel, frm.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub MessageShowsTheAppAndAnswers()
        Using frm As New frmMasterMessage() With {.FormCaption = "About", .FormAppName = "Stock Control", .FormAppBuild = "Build 42", .EmailButtonVisible = True}
            frm.Show()
            Application.DoEvents()
            Assert.Equal("About", frm.Text)
            Assert.Equal("Stock Control", Find(Of Label)(frm, "lblAppName").Text)
            Assert.Equal("Build 42", Find(Of Label)(frm, "lblAppBuild").Text)
            ' In this form the OK button is expected to leave DialogResult.Cancel, while the
            ' e-mail button on the next instance leaves OK.
            Click(frm, "btnOK")
            Assert.Equal(DialogResult.Cancel, frm.DialogResult)
        End Using
        Using frm As New frmMasterMessage() With {.EmailButtonVisible = True}
            frm.Show()
            Click(frm, "btnEmail")
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub WizardStepsBackNextAndFinish()
        Dim strSteps As String = ""
        Using frm As New frmMasterWizardForm() With {.BackButtonVisible = True, .NextButtonVisible = True, .FinishButtonVisible = True,
                                                   .NextButtonText = "&Onward", .BackButtonEnabled = False}
            AddHandler frm.TakeActionNowBack, Sub() strSteps &= "B"
            AddHandler frm.TakeActionNowNext, Sub() strSteps &= "N"
            frm.Show()
            Assert.Equal("&Onward", Find(Of Button)(frm, "btnNext").Text)
            ' BackButtonEnabled False from the initializer must survive Show; EnableBackButton
            ' then turns it on so the back click can raise TakeActionNowBack.
            Assert.False(Find(Of Button)(frm, "btnBack").Enabled)
            Click(frm, "btnNext")
            frm.EnableBackButton()
            Click(frm, "btnBack")
            Assert.Equal("NB", strSteps)
            frm.DisableFinishButton()
            ' Or evaluates both operands, so the assertion fails if either the FinishButtonEnabled
            ' property or the button itself is still enabled.
            Assert.False(frm.FinishButtonEnabled Or Find(Of Button)(frm, "btnFinish").Enabled)
            frm.EnableFinishButton()
            Click(frm, "btnFinish")
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub WorkFormKeepsItsMinimumSizeOnceShown()
        Dim intActions As Integer = 0
        Using frm As New frmMasterWorkForm() With {.MasterWorkFormSize = sseMasterWorkFormSize.wfsLarge, .ActionButtonVisible = True, .OKButtonVisible = True,
                                                   .WebHelpURL = "https://help.example/work"}
            AddHandler frm.TakeActionNow, Sub() intActions += 1
            frm.Size = New Size(300, 200)
            frm.Show()
            Application.DoEvents()
            Assert.Equal("https://help.example/work", frm.WebHelpURL)
            ' As with the diary, the 300 by 200 size set before Show is raised to the wfsLarge
            ' minimum of at least 1000 by 775 once the form is shown.
            Assert.True(frm.Width >= 1000 AndAlso frm.Height >= 775, frm.Size.ToString())
            frm.MasterWorkFormSize = sseMasterWorkFormSize.wfsFenbeNixWideAndTall
            frm.ResizeMasterForm(True)
            ' No DoEvents comes between the resize and this check, so ResizeMasterForm(True) is
            ' expected to set 1024 by 784 before it returns.
            Assert.Equal(New Size(1024, 784), frm.Size)
            frm.ActionButtonDoubleWidth = False
            Assert.Equal(60, Find(Of Button)(frm, "btnAction").Width)
            frm.OKButtonDoubleWidth = False
            Assert.Equal(60, Find(Of Button)(frm, "btnOK").Width)
            Click(frm, "btnAction")
            Assert.Equal(1, intActions)
            Click(frm, "btnOK")
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.False(frm.IsLoaded)
        End Using
    End Sub

    <Fact>
    Public Sub DummyFormRemembersItsBounds()
        ' The form's registry calls open HKCU\Software, which EnsureSoftwareKeys creates when the
        ' registry lacks it.
        EnsureSoftwareKeys()
        Dim strKey As String = Nothing
        Try
            Using frm As New frmDummy()
                ' The key name is held in a private field and read through reflection, so the
                ' Finally block can delete exactly the key the form used.
                strKey = CStr(GetType(frmDummy).GetField("mstrMyRegistryKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm))
                frm.Show()
                ' The bounds are set after Show, and closing the form is expected to store them
                ' under its key for the next instance.
                frm.Bounds = New Rectangle(40, 30, 500, 400)
                Application.DoEvents()
                frm.Close()
            End Using
            Using frm As New frmDummy()
                frm.Show()
                Application.DoEvents()
                ' A fresh instance is expected to restore the stored bounds, and a normal window
                ' state, when it is shown.
                Assert.Equal(New Rectangle(40, 30, 500, 400), frm.Bounds)
                Assert.Equal(FormWindowState.Normal, frm.WindowState)
                frm.Close()
            End Using
            Assert.EndsWith("\frmDummy", strKey)
            ' Values are stored as text, so the left edge of 40 reads back as the string "40".
            Assert.Equal("40", ssRegistryServices.ssReadKeyInHKCU(strKey, "Left"))
            ' Writing Max as "True" directly is expected to make the next instance open maximized;
            ' the state is checked from that instance's Shown event.
            ssRegistryServices.ssWriteKeyInHKCU(strKey, "Max", "True")
            Using frm As New frmDummy()
                AddHandler frm.Shown, Sub() Assert.Equal(FormWindowState.Maximized, frm.WindowState)
                frm.Show()
                Application.DoEvents()
            End Using
        Finally
            ' The key name is relative to HKCU\Software, hence the prefix. False means a missing
            ' tree raises no error, and Nothing means the first form never got as far as reading
            ' the key.
            If strKey IsNot Nothing Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\" & strKey, False)
        End Try
    End Sub

    ''' <summary>
    ''' Exposes the protected WndProc so a test can feed it a hand-built item-changing notification
    ''' without any parent window sending one.
    ''' </summary>
    Private Class ListViewExUnderTest
        Inherits ListViewEx

        ''' <summary>
        ''' Lays out NMLISTVIEW as the native list view does: NMHDR holds a window handle, a
        ''' pointer-sized id and the code, padded to pointer size; iItem, uNewState and uChanged follow.
        ''' </summary>
        Public Function Notify(intItem As Integer) As IntPtr
            ' The NMHDR part is three pointer-sized slots. On 64-bit the handle and id take 8
            ' bytes each and the 4-byte code is padded to 8, giving 24; on 32-bit each slot is 4
            ' bytes, giving 12. The code sits in the third slot, at 2 * IntPtr.Size.
            Dim intHeader As Integer = 3 * IntPtr.Size
            ' The 128 bytes leave room beyond the fields written. AllocHGlobal does not clear
            ' memory, so a zero array is copied in first, leaving every unwritten field at zero.
            Dim ptr As IntPtr = Marshal.AllocHGlobal(128)
            Try
                Marshal.Copy(New Byte(127) {}, 0, ptr, 128)
                Marshal.WriteInt32(ptr, 2 * IntPtr.Size, LVN_ITEMCHANGING)
                ' Offsets after the header are iItem at 0, iSubItem at 4 (left zero), uNewState at
                ' 8, uOldState at 12 (left zero) and uChanged at 16. On 64-bit, uChanged therefore
                ' lands at byte 40.
                Marshal.WriteInt32(ptr, intHeader, intItem)
                Marshal.WriteInt32(ptr, intHeader + 8, LVIS_SELECTED)
                Marshal.WriteInt32(ptr, intHeader + 16, LVIF_STATE)
                ' OCM_NOTIFY is the reflected form of WM_NOTIFY that a control receives for its
                ' own notifications; lParam points at the structure built above.
                Dim m As Message = Message.Create(Handle, OCM_NOTIFY, IntPtr.Zero, ptr)
                WndProc(m)
                ' Result is read before the Finally block frees the buffer. For an item-changing
                ' notification, a non-zero result refuses the change.
                Return m.Result
            Finally
                Marshal.FreeHGlobal(ptr)
            End Try
        End Function
    End Class

    <Fact>
    Public Sub ListViewExLetsTheHandlerRefuseASelection()
        Using lv As New ListViewExUnderTest()
            Dim intSeen As New List(Of Integer)
            AddHandler lv.SelectedIndexChanging, Sub(sender, e)
                                                     intSeen.Add(e.Index)
                                                     e.Cancel = (e.Index = 2)
                                                 End Sub
            ' The handler sees each index. A zero result lets item 1 through, while setting Cancel
            ' for item 2 is expected to come back as a result of 1.
            Assert.Equal(IntPtr.Zero, lv.Notify(1))
            Assert.Equal(New IntPtr(1), lv.Notify(2))
            Assert.Equal({1, 2}, intSeen)
        End Using
    End Sub

End Class
