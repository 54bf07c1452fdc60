' Shared helpers that wrap Windows services for a WinForms program: finding, starting and killing
' processes by name or window title, screening text for banned characters, reading the OS version,
' getting user and domain names, opening or printing files through the shell, building
' special-folder paths, mapping drives with subst, and filling lists with fonts and printers. No
' member keeps state between calls, but ssCheckProcessRunning briefly changes the process-wide
' current directory and restores it afterwards. Several members show message boxes to the user
' instead of throwing. The folder helpers build on each other, so the log and AppData subfolder
' paths follow whatever ssFolderMyDocuments and ssFolderAppData return.
Imports System.Drawing
Imports System.Security.Principal
Imports System.Windows.Forms

Public Class ssOpSysServices
    Inherits Object

    ''' <summary>
    ''' ANSI shell call used by ssShellOpen and ssShellPrint. Passing vbNullString for the
    ''' parameters or directory sends a null pointer, so the shell uses no arguments and its default
    ''' working directory.
    ''' </summary>
    Public Declare Function ShellExecuteA Lib "shell32.dll" _
      (ByVal hWnd As IntPtr, _
      ByVal lpOperation As String, _
      ByVal lpFile As String, _
      <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpParameters As String, _
      <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpDirectory As String, _
      ByVal nShowCmd As Integer) As IntPtr
    ''' <summary>
    ''' Values follow the Win32 ShowWindow command numbers, so they can be passed straight to
    ''' ShowWindow and ShellExecuteA. ShowMaximized and Maximize share the value 3.
    ''' </summary>
    Public Enum ShowWindowEnum As Integer
        Hide = 0
        ShowNormal = 1
        ShowMinimized = 2
        ShowMaximized = 3
        Maximize = 3
        ShowNormalNoActivate = 4
        Show = 5
        Minimize = 6
        ShowMinNoActivate = 7
        ShowNoActivate = 8
        Restore = 9
        ShowDefault = 10
        ForceMinimized = 11
    End Enum
    ''' <summary>
    ''' ANSI form of the API. nSize goes in as the buffer length and comes back changed by the call.
    ''' </summary>
    Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
    Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hwnd As Integer) As Integer
    Declare Function ShowWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal flags As ShowWindowEnum) As Boolean
    ''' <summary>
    ''' Two overloads share this name, so a call with an IntPtr, as in ssBringWindowToFront, binds
    ''' to this one rather than the Integer form.
    ''' </summary>
    Declare Function SetForegroundWindow Lib "user32.dll" (ByVal hWnd As IntPtr) As Integer

    ''' <summary>
    ''' Returns whether a matching process was already running, not whether a start succeeded. A
    ''' start is tried only when nothing matched and blnStartIfNot is True.
    ''' </summary>
    Public Shared Function ssCheckProcessRunning(ByVal strProcessName As String, ByVal blnStartIfNot As Boolean, ByVal strProcessFile As String) As Boolean

        'Check whether a process is already running

        Dim blnRunning As Boolean = False
        Dim procList As Process() = Process.GetProcesses
        For Each proc As Process In procList
            ' Prefix match: "note" matches a process named "notepad". The loop does not stop at
            ' the first hit, but the result is the same.
            If proc.ProcessName.StartsWith(strProcessName) Then
                blnRunning = True
            End If
        Next
        ssCheckProcessRunning = blnRunning
        If Not blnRunning Then
            If blnStartIfNot Then                               'start the process
                ' The current directory is process-wide. It is set to the file's folder so the
                ' started program can find files beside it, then reset after the Try, whether or
                ' not the start failed.
                Dim path As String = Environment.CurrentDirectory                   'save current directory
                Try
                    Environment.CurrentDirectory = ssFileServices.ssFilePath(strProcessFile)  'change to program directory
                    'Start a file and let Windows decide what program will open it
                    Process.Start(strProcessFile)
                Catch ex As Exception
                    MessageBox.Show("Your PC cannot open " & strProcessFile, "Process Running Check", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
                Environment.CurrentDirectory = path
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True and shows a message when strIn has a banned character. strIn must not be
    ''' Nothing, because Contains would throw. "*", "?", "%", "~", double quote and apostrophe are
    ''' always banned. In password mode "_" is banned and "-" allowed. Otherwise "-" is banned
    ''' unless blnAllowDash is set. For example, "a-b" with blnPassword False and blnAllowDash False
    ''' returns True.
    ''' </summary>
    Public Shared Function ssContainsIllegalCharacters(ByVal strIn As String, ByVal blnPassword As Boolean, Optional blnAllowDash As Boolean = False) As Boolean

        Dim blnIllegal As Boolean = False

        If strIn.Contains("*") Then
            blnIllegal = True
        End If
        If blnPassword Then
            If strIn.Contains("_") Then
                blnIllegal = True
            End If
        Else
            If blnAllowDash Then

            Else
                If strIn.Contains("-") Then
                    blnIllegal = True
                End If
            End If
        End If
        If strIn.Contains("?") Then
            blnIllegal = True
        End If
        If strIn.Contains("%") Then
            blnIllegal = True
        End If
        If strIn.Contains("~") Then
            blnIllegal = True
        End If
        If strIn.Contains(Chr(34)) Then
            blnIllegal = True
        End If
        If strIn.Contains("'") Then
            blnIllegal = True
        End If
        ' Only one message is shown, however many banned characters were found.
        If blnIllegal Then
            If blnPassword Then
                MessageBox.Show("Your password cannot contain the following characters: * _ ? % ~ " & Chr(34) & " '", "Illegal characters in password", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show("The data you have entered cannot contain the following characters: * - ? % ~ " & Chr(34) & " '", "Illegal characters entered", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
        ssContainsIllegalCharacters = blnIllegal

    End Function

    ''' <summary>
    ''' Returns a short version string, or "0" when no case matches. On NT-family systems with major
    ''' version 5, 6 or 10 it is "major.minor", so version 6.1 gives "6.1". Older systems get fixed
    ''' strings.
    ''' </summary>
    Public Shared Function GetWindowsVersionNumber() As String
        Dim winVersion As String = "0"
        Dim osInfo As System.OperatingSystem = System.Environment.OSVersion
        With osInfo
            Select Case .Platform
                Case PlatformID.Win32Windows
                    '   Windows 95 
                    '   Windows 98
                    '   Windows 98 Second Edition
                    '   Windows ME
                    Select Case .Version.Minor
                        Case 0
                            winVersion = "95.0"
                        Case 10
                            ' The same build test in GetWindowsVersionName gives "Windows 98
                            ' Second Edition" for build 2222, so "98.2" is that release.
                            If .Version.Build = 2222 Then
                                winVersion = "98.2"
                            Else
                                winVersion = "98.1"
                            End If
                        Case 90
                            winVersion = "Me"

                    End Select

                Case PlatformID.Win32NT
                    '   Windows NT 3.51 
                    '   Windows NT 4.0 
                    '   Windows 2000 
                    '   Windows XP 
                    '   Windows Server 2003
                    '   Windows Vista 
                    '   Windows 7 
                    Select Case .Version.Major
                        Case 3
                            winVersion = "3.51"

                        Case 4
                            winVersion = "4.0"

                        Case 5, 6, 10
                            winVersion = .Version.Major.ToString & "." & .Version.Minor.ToString

                    End Select

                Case Else
                    '   Win32s 
                    Exit Select
            End Select
        End With
        GetWindowsVersionNumber = winVersion

    End Function

    ''' <summary>
    ''' Maps the same platform and version fields to a display name. Any combination not listed
    ''' keeps "Unknown Windows Version", for example major 6 with minor 2, or major 5 with minor 3.
    ''' </summary>
    Public Shared Function GetWindowsVersionName() As String
        Dim winVersion As String = "Unknown Windows Version"
        Dim osInfo As System.OperatingSystem = System.Environment.OSVersion
        With osInfo
            Select Case .Platform
                Case PlatformID.Win32Windows
                    '   Windows 95 
                    '   Windows 98
                    '   Windows 98 Second Edition
                    '   Windows ME
                    Select Case .Version.Minor
                        Case 0
                            winVersion = "Windows 95"

                        Case 10
                            If .Version.Build = 2222 Then
                                winVersion = "Windows 98 Second Edition"
                            Else
                                winVersion = "Windows 98"
                            End If

                        Case 90
                            winVersion = "Windows Me"

                    End Select

                Case PlatformID.Win32NT
                    '   Windows NT 3.51 
                    '   Windows NT 4.0 
                    '   Windows 2000 
                    '   Windows XP 
                    '   Windows Server 2003
                    '   Windows Vista 
                    '   Windows 7 
                    Select Case .Version.Major
                        Case 3
                            winVersion = "Windows NT 3.51"
                        Case 4
                            winVersion = "Windows NT 4.0"
                        Case 5
                            If .Version.Minor = 0 Then
                                winVersion = "Windows 2000"
                            ElseIf .Version.Minor = 1 Then
                                winVersion = "Windows XP"
                            ElseIf .Version.Minor = 2 Then
                                winVersion = "Windows Server 2003"
                            Else
                            End If
                        Case 6
                            If .Version.Minor = 0 Then
                                winVersion = "Windows Vista"
                            ElseIf .Version.Minor = 1 Then
                                winVersion = "Windows 7"
                            Else
                            End If
                        Case 10
                            winVersion = "Windows 10"

                    End Select

                Case Else
                    '   Win32s 
                    Exit Select
            End Select
        End With

        GetWindowsVersionName = winVersion
    End Function

    ''' <summary>
    ''' Chooses by build number only: build 7601 gives 7, 9200 gives 8 and 19045 gives 10. Builds
    ''' below 7600 give 0.
    ''' </summary>
    Public Shared Function GetWindowsVersionNumberAsDouble() As Double
        Dim winVersion As Double = 0

        Dim osVersion As Version = System.Environment.OSVersion.Version

        If osVersion.Build >= 10240 Then
            winVersion = 10
        End If

        ' And, not AndAlso: every check runs, and each range is tested on its own.
        If osVersion.Build <= 10000 And osVersion.Build >= 8000 Then
            winVersion = 8
        End If

        If osVersion.Build >= 7600 And osVersion.Build < 8000 Then
            winVersion = 7
        End If

        If osVersion.Build < 7600 Then
            winVersion = 0
        End If

        GetWindowsVersionNumberAsDouble = winVersion

    End Function

    ''' <summary>
    ''' Returns the Id of the last process in enumeration order whose main window title contains
    ''' strWindowName, or 0 if none. The match is case-sensitive. An empty search string matches
    ''' every process that has a title.
    ''' </summary>
    Public Shared Function GetProcessIDForWindowTitle(ByVal strWindowName As String) As Integer
        Dim processID As Integer = 0

        For Each proc As Process In Process.GetProcesses()
            If proc.MainWindowTitle <> String.Empty Then
                If proc.MainWindowTitle.Contains(strWindowName) Then
                    processID = proc.Id
                End If
            End If
        Next proc

        Return processID
    End Function

    ''' <summary>
    ''' Kills every process whose main window title contains the text, not just the first. Processes
    ''' without a title are skipped.
    ''' </summary>
    Public Shared Sub CloseProcessForWindowTitle(ByVal strWindowName As String)

        For Each proc As Process In Process.GetProcesses()
            If proc.MainWindowTitle <> String.Empty Then
                If proc.MainWindowTitle.Contains(strWindowName) Then
                    proc.Kill()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Calls the two-argument API GetUserName declared above. Overload resolution picks the
    ''' Declare, so this function does not call itself. The API writes a null-terminated name into
    ''' the 100-space buffer, and the text before the first Chr(0) is returned. If no Chr(0) is
    ''' present, Substring throws and the Catch leaves the result at "".
    ''' </summary>
    Public Shared Function GetUserName() As String

        ' Name access functions
        GetUserName = ""

        Dim retval As Integer
        Dim strBuff As String
        Dim lngBuffSize As Integer

        Try
            strBuff = New String(Chr(32), 100)
            lngBuffSize = 100
            retval = GetUserName(strBuff, lngBuffSize)
            GetUserName = strBuff.Substring(0, strBuff.IndexOf(Chr(0)))
        Catch
        End Try

    End Function

    Public Shared Function GetDomainUserName() As String
        Dim SIDString As Object
        Dim UserName As String

        SIDString = WindowsIdentity.GetCurrent.User

        UserName = SIDString.Translate(GetType(NTAccount)).Value

        Return UserName

    End Function

    Public Shared Function GetShortDomainName() As String

        Dim SIDString As Object
        Dim UserName As String

        SIDString = WindowsIdentity.GetCurrent.User

        UserName = SIDString.Translate(GetType(NTAccount)).Value

        UserName = ssStrings.ssLeftOfChar(UserName, "\")

        Return UserName
    End Function

    ''' <summary>
    ''' Resolves this machine's host name to its DNS entry and returns the part of the fully
    ''' qualified name after the dot, as ssStrings.ssRightOfChar splits it. Dns calls can throw when
    ''' name resolution fails.
    ''' </summary>
    Public Shared Function GetFullDomainName() As String

        Dim strHostName As String = System.Net.Dns.GetHostName
        Dim ipe As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(strHostName)
        Dim strIPName As String = ipe.HostName
        Dim strFullDomainName As String
        strFullDomainName = ssStrings.ssRightOfChar(strIPName, ".")
        Return strFullDomainName

    End Function

    ''' <summary>
    ''' GetProcessesByName expects the name without ".exe". If no process matches, procs(0) throws.
    ''' The Catch then shows the message, and nothing is raised to the caller.
    ''' </summary>
    Public Shared Sub ssBringWindowToFront(ByVal strProcessName As String)

        'Bring the process to the front
        Dim procs() As Process = Process.GetProcessesByName(strProcessName)

        Try
            ' When several processes share the name, only the first one returned is used.
            Dim hWndMain As IntPtr = procs(0).MainWindowHandle

            If hWndMain = IntPtr.Zero Then
                'process is running in the background
                ShowWindow(procs(0).Handle, ShowWindowEnum.Restore)
            End If

            SetForegroundWindow(procs(0).MainWindowHandle)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The shell returns a value above 32 on success and 32 or less for an error code. That is
    ''' collapsed here to 1 or -1, so the specific error is lost.
    ''' </summary>
    Public Shared Function ssShellOpen(ByVal as_filename As String) As Integer

        ' Open a file
        Dim ll_rc As Long

        ll_rc = CLng(ShellExecuteA(IntPtr.Zero, "Open", as_filename, vbNullString, vbNullString, ShowWindowEnum.ShowNormal))

        If ll_rc > 32 Then
            Return 1
        Else
            Return -1

        End If

    End Function

    ''' <summary>
    ''' Uses the shell "Print" verb, so printing goes through the program registered for the file
    ''' type. The result is mapped to 1 or -1 the same way as in ssShellOpen.
    ''' </summary>
    Public Shared Function ssShellPrint(ByVal as_filename As String) As Integer

        ' Print a file
        Dim ll_rc As Long

        ll_rc = CLng(ShellExecuteA(IntPtr.Zero, "Print", as_filename + vbNullChar, vbNullString, vbNullString, ShowWindowEnum.ShowNormal))

        If ll_rc > 32 Then
            Return 1
        Else
            Return -1

        End If

    End Function

    Public Shared Function ssFolderUserTemp() As String

        'Path.GetTempPath() returns the user's temp folder
        'aka Local Settings/Temp for users
        'aka the C:/Temp folder for service accounts
        'Is usually mapped to
        'Win 2000: "C:\Documents and Settings\user\Local Settings\Temp\"
        'Win 7:    "C:\Users\user\AppData\Local\Temp\"
        'or        "C:\Users\user\AppData\Roaming\Microsoft\Windows\Libraries\"
        'We can change the path using the subst command

        Return System.IO.Path.GetTempPath()

    End Function

    ''' <summary>
    ''' Starts from the system Documents folder. If ssTesting.ssFolderDropbox returns a folder and
    ''' "&lt;that folder&gt;_My Documents" exists, it is used instead. No separator is inserted, so
    ''' a home of "D:\Home\" gives "D:\Home\_My Documents".
    ''' </summary>
    Public Shared Function ssFolderMyDocuments(Optional ByVal blnAddSlash As Boolean = False) As String

        'First get the home directory
        Dim strHomeFolder As String = ssTesting.ssFolderDropbox()
        Dim strFolder As String

        Dim strMyDocs As Environment.SpecialFolder = Environment.SpecialFolder.MyDocuments
        ssFolderMyDocuments = Environment.GetFolderPath(strMyDocs)

        If strHomeFolder <> "" Then
            strFolder = strHomeFolder & "_My Documents"
            If ssFileServices.ssFolderExists(strFolder) Then
                ssFolderMyDocuments = strFolder
            End If
        End If

        ' A trailing backslash is added only on request and never doubled.
        If blnAddSlash Then
            If Right(ssFolderMyDocuments, 1) <> "\" Then
                ssFolderMyDocuments &= "\"
            End If
        End If

    End Function

    Public Shared Function ssFolderDownloads() As String
        ' Built from the profile folder by string concatenation rather than asked from the shell.
        ' The result always ends in a backslash.
        Return Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Downloads\"
    End Function

    Public Shared Function ssFolderProgramData() As String
        ssFolderProgramData = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    End Function

    Public Shared Function ssFolderAppData() As String
        ssFolderAppData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    End Function

    ''' <summary>
    ''' Always the 32-bit Common Files folder. Use ssFolderCommonFilesx64 for the native one.
    ''' </summary>
    Public Shared Function ssFolderCommonFiles() As String
        Return ssFolderCommonFilesx86()
    End Function

    Public Shared Function ssFolderCommonFilesx86() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFilesX86)
    End Function

    Public Shared Function ssFolderCommonFilesx64() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles)
    End Function

    ''' <summary>
    ''' Creates the log subfolder under ssFolderMyDocuments if it is missing. If checking or
    ''' creating throws, the Documents root is returned instead. ssFolderMyDocuments is called again
    ''' for each use, so every call repeats its folder checks.
    ''' </summary>
    Public Shared Function ssFolderMyLogFiles() As String
        Dim strReturn As String = ssOpSysServices.ssFolderMyDocuments()
        Try
            If Not ssFileServices.ssFolderExists(ssOpSysServices.ssFolderMyDocuments() & "\Melviza Logfiles") Then
                ssFileServices.ssAddFolder(ssOpSysServices.ssFolderMyDocuments() & "\Melviza Logfiles")
            End If
            strReturn = ssOpSysServices.ssFolderMyDocuments() & "\Melviza Logfiles"

        Catch ex As Exception

        End Try

        Return strReturn
    End Function

    ''' <summary>
    ''' Creates AppData\Melviza\&lt;strFolder&gt; on first use. On failure it falls back to the
    ''' AppData root.
    ''' </summary>
    Public Shared Function ssFolderAppDataMelviza(Optional strFolder As String = "Morgan") As String
        Dim strReturn As String = ssOpSysServices.ssFolderAppData()
        Try
            If Not ssFileServices.ssFolderExists(ssOpSysServices.ssFolderAppData() & "\Melviza\" & strFolder) Then
                ssFileServices.ssAddFolder(ssOpSysServices.ssFolderAppData() & "\Melviza\" & strFolder)
            End If
            strReturn = ssOpSysServices.ssFolderAppData() & "\Melviza\" & strFolder

        Catch ex As Exception

        End Try
        Return strReturn
    End Function

    ''' <summary>
    ''' subst runs asynchronously, so True only means the command was launched, not that the drive
    ''' exists. Pass the letter without a colon and the path without leading backslashes. For
    ''' example, "X" and "server\share" run subst X: "\\server\share".
    ''' </summary>
    Public Shared Function ssMapDrive(ByVal strDriveLetter As String, ByVal strPath As String) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Shell("subst " & strDriveLetter & ": ""\\" & strPath & """", AppWinStyle.MinimizedFocus)
            blnReturn = True
        Catch ex As Exception

        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Removes a subst mapping with /D. Like ssMapDrive, True only means the command was launched.
    ''' </summary>
    Public Shared Function ssUnMapDrive(ByVal strDriveLetter As String) As Boolean
        Dim blnReturn As Boolean = False
        Try
            Shell("subst " & strDriveLetter & ": /D", AppWinStyle.MinimizedFocus)
            blnReturn = True
        Catch ex As Exception

        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Exact name comparison against every installed family. The loop keeps going after a match.
    ''' </summary>
    Public Shared Function ssIsFontInstalled(ByVal strFontFace As String) As Boolean
        ' Default font
        ssIsFontInstalled = False
        ' Walk font families
        For Each font1 As FontFamily In FontFamily.Families
            If font1.Name = strFontFace Then
                ssIsFontInstalled = True
            End If
        Next

    End Function

    ''' <summary>
    ''' Clears the list and adds every family name. The Object result is the boxed Integer count.
    ''' </summary>
    Public Shared Function ssPopulateFontList(ByVal lstToPop As ListBox) As Object
        ' Default font
        Dim intFontCount As Integer = 0
        lstToPop.Items.Clear()
        For Each font1 As FontFamily In FontFamily.Families
            lstToPop.Items.Add(font1.Name)
            intFontCount += 1
        Next
        Return intFontCount

    End Function

    ''' <summary>
    ''' Puts a "&lt;Select Font&gt;" placeholder at index 0. The returned count leaves out that
    ''' placeholder.
    ''' </summary>
    Public Shared Function ssPopulateFontCombo(ByVal cboToPop As ComboBox) As Object
        ' Default font
        Dim intFontCount As Integer = 0
        cboToPop.Items.Clear()
        cboToPop.Items.Add("<Select Font>")
        For Each fontex As FontFamily In FontFamily.Families
            cboToPop.Items.Add(fontex.Name)
            intFontCount += 1
        Next
        Return intFontCount

    End Function

    ''' <summary>
    ''' Adds the placeholder and then each installed printer. The count leaves out the placeholder,
    ''' so 0 means no printers even though the combo has one item. Index 0, the placeholder, is
    ''' selected.
    ''' </summary>
    Public Shared Function PopulatePrintersCombo(ByVal cboToPop As ComboBox) As Object

        Dim intPrinterCount As Integer = 0
        cboToPop.Items.Clear()
        cboToPop.Items.Add("<Select Printer>")
        For Each strPrinterName As String In Printing.PrinterSettings.InstalledPrinters
            cboToPop.Items.Add(strPrinterName)
            intPrinterCount += 1
        Next
        Try
            cboToPop.SelectedIndex = 0
        Catch ex As Exception
            cboToPop.SelectedIndex = -1
        End Try

        Return intPrinterCount

    End Function

    ''' <summary>
    ''' Same filling as PopulatePrintersCombo, but for a grid cell, whose Value is set to the
    ''' placeholder text. If that fails, Value is set to an empty string.
    ''' </summary>
    Public Shared Function PopulatePrintersGridCombo(ByVal cboToPop As DataGridViewComboBoxCell) As Object  'One specific grid combo-box
        Dim intPrinterCount As Integer = 0
        cboToPop.Items.Clear()
        cboToPop.Items.Add("<Select Printer>")
        For Each strPrinterName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cboToPop.Items.Add(strPrinterName)
            intPrinterCount += 1
        Next

        Try
            cboToPop.Value = "<Select Printer>"
        Catch ex As Exception
            cboToPop.Value = ""
        End Try

        Return intPrinterCount

    End Function

    ''' <summary>
    ''' Builds settings for each installed printer and returns the name flagged as default. Returns
    ''' "" when no printer is installed or none is flagged.
    ''' </summary>
    Public Shared Function GetDefaultPrinter() As String
        GetDefaultPrinter = ""
        For Each strPrinterName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            Dim objPrinter As New System.Drawing.Printing.PrinterSettings()
            objPrinter.PrinterName = strPrinterName
            If objPrinter.IsDefaultPrinter Then
                GetDefaultPrinter = strPrinterName
            End If

        Next
    End Function

    ''' <summary>
    ''' Exact string match against installed printer names. Returns at the first match.
    ''' </summary>
    Public Shared Function PrinterExistsOnSystem(ByVal strPrinterName As String) As Boolean
        For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            If strPrinterName = strPrinter Then
                Return True
            End If
        Next
        Return False
    End Function


End Class
