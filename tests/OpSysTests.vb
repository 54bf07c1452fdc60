Imports System.ComponentModel
Imports System.IO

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
            Assert.Equal(1, ssOpSysServices.ssShellOpen(strFile))
            Assert.Equal(1, ssOpSysServices.ssShellPrint(strFile))
            Assert.Equal(-1, ssOpSysServices.ssShellOpen(strFile & ".missing"))
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub NetworkDrivesMapAndUnmap()
        ssNetworkConnection.MapNetworkDrive("\\server\share", "P"c, False)
        ssNetworkConnection.RemoveNetworkDrive("P", True)
        Dim ex = Assert.Throws(Of Win32Exception)(Sub() ssNetworkConnection.RemoveNetworkDrive("Q", True))
        Assert.Equal(2250, ex.NativeErrorCode)
    End Sub

    <Fact>
    Public Sub SubstMapsAndUnmapsADrive()
        Assert.True(ssOpSysServices.ssMapDrive("S", "server\share"))
        Threading.Thread.Sleep(500)
        Assert.True(ssOpSysServices.ssUnMapDrive("S"))
    End Sub

    <Fact>
    Public Sub BringWindowToFrontShowsNoMessage()
        Using closer As New DialogCloser()
            ssOpSysServices.ssBringWindowToFront(Process.GetCurrentProcess().ProcessName)
            Application.DoEvents()
            Assert.Equal(0, closer.Closed)
        End Using
    End Sub

    <Fact>
    Public Sub PrintersComeFromThePrintServer()
        Using cbo As New ComboBox()
            Assert.Equal(2, CInt(ssOpSysServices.PopulatePrintersCombo(cbo)))
            Assert.Equal({"<Select Printer>", "FenbeNixPrinter1", "FenbeNixPrinter2"}, cbo.Items.Cast(Of String).OrderBy(Function(s) s))
        End Using
        Assert.Equal("FenbeNixPrinter1", ssOpSysServices.GetDefaultPrinter())
        Assert.True(ssOpSysServices.PrinterExistsOnSystem("FenbeNixPrinter2"))
        Assert.False(ssOpSysServices.PrinterExistsOnSystem("NoSuchPrinter"))
    End Sub

End Class
