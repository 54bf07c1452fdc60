Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Calls the operating-system helpers on the machine running the tests, so several expectations,
''' such as the printer names, the version text and the drive table file, hold only on a machine set
''' up that way.
''' </summary>
Public Class OpSysTests

    <Fact>
    Public Sub GetUserNameGivesTheLoginName()
        Assert.Equal(Environment.UserName, ssOpSysServices.GetUserName())
    End Sub

    <Fact>
    Public Sub ShellOpenAndPrintReportTheirResult()
        Dim strFile As String = Path.GetTempFileName()
        File.WriteAllText(strFile, "FenbeNix.Net print test")
        Try
            ' Both shell calls return 1 on success and a missing file gives -1; the temp file is
            ' deleted in Finally either way.
            Assert.Equal(1, ssOpSysServices.ssShellOpen(strFile))
            Assert.Equal(1, ssOpSysServices.ssShellPrint(strFile))
            Assert.Equal(-1, ssOpSysServices.ssShellOpen(strFile & ".missing"))
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub NetworkDrivesMapAndUnmap()
        ' The drive letter is passed as a Char here and as a String to RemoveNetworkDrive.
        ssNetworkConnection.MapNetworkDrive("\\server\share", "P"c, False)
        ssNetworkConnection.RemoveNetworkDrive("P", True)
        ' Removing a letter that is not mapped throws a Win32Exception carrying the native code,
        ' rather than returning a flag.
        Dim ex = Assert.Throws(Of Win32Exception)(Sub() ssNetworkConnection.RemoveNetworkDrive("Q", True))
        Assert.Equal(2250, ex.NativeErrorCode)
    End Sub

    <Fact>
    Public Sub SubstMapsAndUnmapsADrive()
        Dim strTable As String = Path.Combine(If(Environment.GetEnvironmentVariable("TMPDIR"), "/tmp"), "subst-drives")
        ' The share is given without its leading backslashes, and the table shows it with them
        ' added.
        Assert.True(ssOpSysServices.ssMapDrive("S", "nas01\Scanned Docs"))
        ' The one-second pauses give the change time to reach the table file before it is read.
        Threading.Thread.Sleep(1000)
        Assert.Contains("S: => \\nas01\Scanned Docs", File.ReadAllText(strTable))
        Assert.True(ssOpSysServices.ssUnMapDrive("S"))
        Threading.Thread.Sleep(1000)
        Assert.DoesNotContain("S: =>", File.ReadAllText(strTable))
    End Sub

    <Fact>
    Public Sub BringWindowToFrontShowsNoMessage()
        Using closer As New DialogCloser()
            ' Bringing this process's own window forward shows no message.
            ssOpSysServices.ssBringWindowToFront(Process.GetCurrentProcess().ProcessName)
            Application.DoEvents()
            Assert.Equal(0, closer.Closed)
        End Using
    End Sub

    <Fact>
    Public Sub PrintersComeFromThePrintServer()
        Using cbo As New ComboBox()
            ' The return value counts printers only, while the "<Select Printer>" entry makes
            ' three items; the items are sorted here because their order is not asserted.
            Assert.Equal(2, CInt(ssOpSysServices.PopulatePrintersCombo(cbo)))
            Assert.Equal({"<Select Printer>", "FenbeNixPrinter1", "FenbeNixPrinter2"}, cbo.Items.Cast(Of String).OrderBy(Function(s) s))
        End Using
        Assert.Equal("FenbeNixPrinter1", ssOpSysServices.GetDefaultPrinter())
        Assert.True(ssOpSysServices.PrinterExistsOnSystem("FenbeNixPrinter2"))
        Assert.False(ssOpSysServices.PrinterExistsOnSystem("NoSuchPrinter"))
    End Sub

    <Fact>
    Public Sub ProcessesAreFoundAndStarted()
        Dim strSelf As String = Process.GetCurrentProcess().ProcessName
        ' With False a name is matched on its leading characters, so the first three letters of
        ' this process's name find it.
        Assert.True(ssOpSysServices.ssCheckProcessRunning(strSelf.Substring(0, 3), False, ""))
        Dim strCurrent As String = Environment.CurrentDirectory
        Using closer As New DialogCloser()
            ' With True and a program that cannot start, one dialog appears and the result is
            ' False.
            Assert.False(ssOpSysServices.ssCheckProcessRunning("FenbeNixNoSuchProcess", True, "FenbeNixNoSuchProgram.exe"))
            Application.DoEvents()
            Assert.Equal(1, closer.Closed)
        End Using
        ' Even after starting a program the result is False, since no process of that name runs;
        ' the current directory must be unchanged afterwards.
        Assert.False(ssOpSysServices.ssCheckProcessRunning("FenbeNixNoSuchProcess", True, "/bin/true"))
        Assert.Equal(strCurrent, Environment.CurrentDirectory)
        ' No window with that title gives 0, and closing it raises no exception.
        Assert.Equal(0, ssOpSysServices.GetProcessIDForWindowTitle("FenbeNix window that is not open"))
        ssOpSysServices.CloseProcessForWindowTitle("FenbeNix window that is not open")
    End Sub

    <Fact>
    Public Sub WindowsVersionAndDomainAreRead()
        ' On this machine the version reads as "0" with an unknown name, and the numeric form must
        ' be one of four values.
        Assert.Equal("0", ssOpSysServices.GetWindowsVersionNumber())
        Assert.Equal("Unknown Windows Version", ssOpSysServices.GetWindowsVersionName())
        Assert.True({0.0, 7.0, 8.0, 10.0}.Contains(ssOpSysServices.GetWindowsVersionNumberAsDouble()))
        Dim strHost As String = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName()).HostName
        ' The domain is the host name to the right of a dot, split as ssRightOfChar does it.
        Assert.Equal(ssStrings.ssRightOfChar(strHost, "."), ssOpSysServices.GetFullDomainName())
    End Sub

    <Fact>
    Public Sub SpecialFoldersAreFound()
        Assert.Equal(Path.GetTempPath(), ssOpSysServices.ssFolderUserTemp())
        Dim strDocs As String = ssOpSysServices.ssFolderMyDocuments()
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), strDocs)
        ' True adds a trailing backslash to the Documents path.
        Assert.Equal(strDocs & "\", ssOpSysServices.ssFolderMyDocuments(True))
        Assert.EndsWith("\Downloads\", ssOpSysServices.ssFolderDownloads())
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), ssOpSysServices.ssFolderProgramData())
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), ssOpSysServices.ssFolderAppData())
        ' The plain Common Files helper gives the same folder as the x86 one.
        Assert.Equal(ssOpSysServices.ssFolderCommonFilesx86(), ssOpSysServices.ssFolderCommonFiles())
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles), ssOpSysServices.ssFolderCommonFilesx64())
        ' The log folder is a fixed subfolder of Documents and exists after the call.
        Dim strLogs As String = ssOpSysServices.ssFolderMyLogFiles()
        Assert.Equal(strDocs & "\Melviza Logfiles", strLogs)
        Assert.True(Directory.Exists(strLogs))
        ' The per-application folder is created by the call and removed by the test afterwards.
        Dim strAppData As String = ssOpSysServices.ssFolderAppDataMelviza("FenbeNixTests")
        Assert.True(Directory.Exists(strAppData))
        Directory.Delete(strAppData)
    End Sub

    <Fact>
    Public Sub FontsAreListed()
        Dim strFirst As String = Drawing.FontFamily.Families(0).Name
        Assert.True(ssOpSysServices.ssIsFontInstalled(strFirst))
        Assert.False(ssOpSysServices.ssIsFontInstalled("No Such Font FenbeNix"))
        Using lst As New ListBox(), cbo As New ComboBox()
            Dim intCount As Integer = ssOpSysServices.ssPopulateFontList(lst)
            Assert.Equal(Drawing.FontFamily.Families.Length, intCount)
            Assert.Contains(strFirst, lst.Items.Cast(Of String))
            ' The combo also holds "<Select Font>" at index 0, but the return value counts only
            ' the fonts.
            Assert.Equal(intCount, CInt(ssOpSysServices.ssPopulateFontCombo(cbo)))
            Assert.Equal("<Select Font>", cbo.Items(0))
        End Using
    End Sub

    <Fact>
    Public Sub IllegalCharactersAreRefusedWithAWarning()
        Using closer As New DialogCloser()
            ' A hyphen passes when either the first or the third flag is True, and plain text
            ' passes; none of these show a warning.
            Assert.False(ssOpSysServices.ssContainsIllegalCharacters("a-b", True))
            Assert.False(ssOpSysServices.ssContainsIllegalCharacters("a-b", False, True))
            Assert.False(ssOpSysServices.ssContainsIllegalCharacters("plain text", False))
            Application.DoEvents()
            Assert.Equal(0, closer.Closed)
            ' Each refused string shows one warning: a hyphen with both flags off, an underscore
            ' with the first flag, and an apostrophe with the third, three dialogs in all.
            Assert.True(ssOpSysServices.ssContainsIllegalCharacters("a-b", False))
            Assert.True(ssOpSysServices.ssContainsIllegalCharacters("pass_word", True))
            Assert.True(ssOpSysServices.ssContainsIllegalCharacters("O'Neil", False, True))
            Application.DoEvents()
            Assert.Equal(3, closer.Closed)
        End Using
    End Sub

    <Fact>
    Public Sub MachineRulesKnowOnlyTheNamedMachines()
        ' This machine is outside every named group, so each rule answers False or "", and
        ' UseTestMode shows no dialog.
        Assert.False(ssTesting.AllowTestMode())
        Assert.False(ssTesting.AllowPseudoTestMode())
        Using closer As New DialogCloser()
            Assert.False(ssTesting.UseTestMode())
            Assert.Equal(0, closer.Closed)
        End Using
        Assert.Equal("", ssTesting.ssFolderDropbox())
        Assert.True(ssTesting.ssOnOurServers("SSDEVL03\SQLEXPRESS"))
        Assert.False(ssTesting.ssOnOurServers("office02"))
        Assert.True(ssTesting.UserIsMelviza("melviza\JANE.DOE"))
        Assert.False(ssTesting.UserIsMelviza("jane.doe"))
        Assert.False(ssTesting.ComputerRunsOldOffice())
        Assert.False(ssTesting.BlockOutgoingEmails("OTHER"))
        Assert.False(ssTesting.WorkingOnLaptop())
        ' For this pair of machine names the template path comes back unchanged.
        Assert.Equal("X:\Old\Letter.docx", ssTesting.FixTemplateLocation("X:\Old\Letter.docx", "OFFICE02", "SSPSFTEST"))
    End Sub

    <Fact>
    Public Sub WaitKeepsFormsResponsive()
        Dim intTicks As Integer = 0
        ' A Forms timer ticks only while messages are pumped, so ticks during the 300 ms wait show
        ' that Wait keeps the message loop running; the elapsed time must be at least 300 ms and
        ' under 5 seconds.
        Using tmr As New Timer() With {.Interval = 20}
            AddHandler tmr.Tick, Sub() intTicks += 1
            tmr.Start()
            Dim sw As Stopwatch = Stopwatch.StartNew()
            ssCommonCode.Wait(300)
            Assert.InRange(sw.ElapsedMilliseconds, 300L, 5000L)
        End Using
        Assert.True(intTicks > 0)
    End Sub

End Class
