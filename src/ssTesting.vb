Imports System.Windows.Forms

''' <summary>
''' Machine names are upper-cased before most comparisons here, so constants compared that way must
''' stay upper case or they stop matching.
''' </summary>
Public Class ssTesting

    'Variables:
    'Creating your own user credentials class for logon details
    'should aid/ simplify easy porting to/ embedding of FenbeNix.Net

    'Constants:
    Public Const ssSupportURL As String = "https://www.melviza.example"
    Public Const ssSupportPhone As String = "01632 960123"
    Public Const ssSupportEmail As String = "helpdesk@melviza.example"

    Public Const ssDomainName As String = "melviza.example"
    Public Const ssDomainNameEU As String = "lanvano.example"

    Public Const ssOurName As String = "Melviza"
    Public Const ssLicenceName As String = "Melviza Ltd"

    Public Const ssLicenceNameSTITCH As String = "Melviza"
    Public Const ssLicenceNameDUG As String = "Riverside Members Forum"

    Public Const ssOfficeServer As String = "OFFICE02"
    Public Const ssOfficeServerIP As String = "192.168.200.105"


    Public Const ssAzureWebServer As String = "ssAzureServer01"

    Public Const ssAzureServer As String = "sssqlazure01"
    Public Const ssAzureUserName As String = "jane.doe"
    Public Const ssAzurePassword As String = "<azure-password>"

    Public Const ssAzurePasswordDSDBA As String = "<azure-dsdba-password>"
    Public Const ssAzurePasswordPhoenixAdmin As String = "<azure-phoenix-admin-password>"

    Public Const ssCadAzureServer As String = "cad-azuresql"
    Public Const ssCadAzureDatabaseLM As String = "EnergyBilling_LM"
    Public Const ssCadAzureDatabaseDM As String = "EnergyBilling_DM"

    Public Const ssCadAzureUserName As String = "energybilling"
    Public Const ssCadAzurePassword As String = "<cad-azure-password>"

    Public Const ssCadTestAzureServer As String = "tracking-test"
    Public Const ssCadTestAzureUserName As String = "energybillingtest"
    Public Const ssCadTestAzurePassword As String = "<cad-test-azure-password>"

    Public Const ssDevPCOld As String = "SSDEV02"
    Public Const ssDevPC As String = "SSDEV05"
    Public Const ssRetirementPC As String = "SSDEV21"
    Public Const ssTestPC As String = "SSDEV01"
    Public Const ssWebPC As String = "WEB06PC"

    Public Const ssDevLaptopOld As String = "SSDEVL03"
    Public Const ssDevLaptopOldAtEU As String = "SSLAPTOP"
    Public Const ssDevLaptop As String = "SSDEVL06"
    Public Const ssDevLaptopAtEU As String = "SSLAPTOP2"

    Public Const ssDevLaptopNew As String = "SSDEVL07"

    Public Const ssDevLaptopOldSQL As String = "SSDEVL03\SQLEXPRESS"
    Public Const ssDevLaptopNewSQL As String = "SSDEVL07\SQLEXPRESS"

    Public Const ssUserJohnAtSS As String = "MELVIZA\jane.doe"
    Public Const ssUserJohnAtEU As String = "LANVANO\JaneD"

    Public Const ssUserJohnOnOldLaptop As String = "SSDEVL03\Jane"
    Public Const ssUserJohnOnOldLaptopAtEU As String = "SSLAPTOP\Jane"

    Public Const ssUserJohnOnLaptop As String = "SSDEVL06\Jane"
    Public Const ssUserJohnOnLaptopAtEU As String = "SSLAPTOP2\Jane"

    Public Const ssUserJohnOnLaptopNew As String = "SSDEVL07\Jane"


    Public Const ssPSFDatabase As String = "SSPSF"
    Public Const ssPSFDemoDatabase As String = "DEMOSS"

    Public Const ssFenbeNixDatabase As String = "SUDDEN"

    Public Const ssDUGDatabase As String = "DUG"
    Public Const ssSystemDatabase As String = "Melviza"

    Public Const ssStandardDropboxFolder As String = "C:\Users\Public\Dropbox\"
    Public Const ssServerDropboxFolder As String = "D:\Users\Administrator\Dropbox\"


    'Procedures:


    Public Shared Function AllowTestMode() As Boolean
        'Only allow TestMode on named dev PCs & folks
        'By default we are off and this can be overriden
        'locally via the Dev Console
        'Enforce system administration of this here too!

        Dim bAllowTestMode As Boolean = False

        ' The domain is lower-cased and compared with lower-case constants. Any other domain falls
        ' to the last branch, where only the Azure web server may use test mode.
        If ssOpSysServices.GetFullDomainName().ToLower = ssDomainName Then

            Dim strPC As String = My.Computer.Name.ToUpper

            If strPC = ssRetirementPC Or _
               strPC = ssDevLaptopNew Then

                bAllowTestMode = True

            ElseIf strPC = ssDevPC Or _
                   strPC = ssDevLaptop Or _
                   strPC = ssOfficeServer Or _
                   strPC = ssOfficeServerIP Then

                bAllowTestMode = True

            End If

        ElseIf ssOpSysServices.GetFullDomainName().ToLower = ssDomainNameEU Then

            Dim strPC As String = My.Computer.Name.ToUpper

            If strPC = ssDevLaptopOldAtEU Or _
               strPC = ssDevLaptopAtEU Then

                bAllowTestMode = True

            End If

        Else

            Dim strPC As String = My.Computer.Name.ToUpper

            ' This constant is mixed case, so it is upper-cased to match the upper-cased machine
            ' name.
            If strPC = ssAzureWebServer.ToUpper Then

                bAllowTestMode = True

            End If

        End If

        Return bAllowTestMode

    End Function


    Public Shared Function AllowPseudoTestMode() As Boolean
        'Only allow PseudoTestMode on named dev PCs & folks
        'By default we are off and this can be overriden
        'locally via the Dev Console
        'Enforce system administration of this here too!

        Dim bAllowPseudoTestMode As Boolean = False

        ' Pseudo test mode is only ever allowed inside ssDomainName; every other domain returns
        ' False.
        If ssOpSysServices.GetFullDomainName().ToLower = ssDomainName Then

            Dim strPC As String = My.Computer.Name.ToUpper

            If strPC = ssTestPC Then

                bAllowPseudoTestMode = True

            ElseIf strPC = ssDevLaptopOld Then

                bAllowPseudoTestMode = True

            ElseIf strPC = ssDevPCOld Then

                bAllowPseudoTestMode = True

            End If

        Else

        End If

        Return bAllowPseudoTestMode

    End Function


    ''' <summary>
    ''' Only the machine name is checked here, not the domain. Unlisted machines get "", which
    ''' callers read as no Dropbox folder. Both folder constants end in a backslash so sub-paths can
    ''' be appended directly.
    ''' </summary>
    Public Shared Function ssFolderDropbox() As String
        'Only allow certain folks to have access to Dropbox on the server
        'Enforce system administration of this here

        'Best is to have this as a registry entry and consolidate on that

        Dim strReturn As String = ""

        Dim strPC As String = My.Computer.Name.ToUpper

        If strPC = ssOfficeServer Or _
           strPC = ssOfficeServerIP Then

            'MELVIZA - Office Server

            strReturn = ssServerDropboxFolder

        ElseIf strPC = ssRetirementPC Or _
           strPC = ssDevLaptopNew Then

            'MELVIZA - Retirement Dev

            strReturn = ssStandardDropboxFolder

        ElseIf strPC = ssDevPC.ToUpper Or _
           strPC = ssDevLaptop.ToUpper Or _
            strPC = ssDevLaptopAtEU.ToUpper Then

            'MELVIZA - Customisable Dev PC

            'LANVANO - Customisable Dev Laptop

            strReturn = ssStandardDropboxFolder

        ElseIf strPC = ssTestPC.ToUpper Then

            'MELVIZA - Proactis Testing PC

            strReturn = ssStandardDropboxFolder

        ElseIf strPC = ssDevLaptopOld.ToUpper Or _
               strPC = ssDevLaptopOldAtEU.ToUpper Then

            'MELVIZA - Old Laptop

            'LANVANO - Old LANVANO Laptop

            strReturn = ssStandardDropboxFolder

        ElseIf strPC = ssDevPCOld.ToUpper Then

            'MELVIZA - Old Dev PC

            strReturn = ssStandardDropboxFolder

        Else

            'Who are you?

        End If


        Return strReturn

    End Function


    Public Shared Function ssOnOurServers(ByVal strServer As String) As Boolean

        'Deem the SERVER which we are connecting to as Our Server
        'if it is one of our own named machines or SQL instances

        Dim bOurServer As Boolean = False

        Select Case strServer

            ' Matches the names exactly as written, with no upper-casing, so the caller must pass
            ' the server in the same form. SQL instances only match when the whole
            ' "machine\instance" string is listed.
            Case ssOfficeServer, ssOfficeServerIP, ssDevPC, ssDevLaptop, ssDevLaptopAtEU, ssTestPC, ssDevLaptopOldSQL

                bOurServer = True

            Case Else

        End Select


        Return bOurServer

    End Function


    Public Shared Function UserIsMelviza(ByVal strUser As String) As Boolean
        'Only allow our developer to use the system settings on live servers msgbox currently
        'User is expected to be Network Login programmed
        'So straight mapping on strUser to object User Account is in order
        'Enforce system administration of this here too!

        'Note there are now other ways that a live connection can be
        'established, so looking to deprecate this in the future
        'for a field within the specific database or setting of a hidden file
        'or registry value...

        Dim bMelvizaOnTheClient As Boolean = False

        ' A Nothing strUser throws here. Both sides are upper-cased, so case does not matter, but
        ' the domain or machine prefix before the backslash must be present.
        Dim strUsername As String = strUser.ToUpper

        If strUsername = ssUserJohnAtSS.ToUpper Or _
           strUsername = ssUserJohnAtEU.ToUpper Or _
           strUsername = ssUserJohnOnLaptop.ToUpper Or _
           strUsername = ssUserJohnOnLaptopAtEU.ToUpper Or _
           strUsername = ssUserJohnOnOldLaptop.ToUpper Or _
           strUsername = ssUserJohnOnOldLaptopAtEU.ToUpper Then

            bMelvizaOnTheClient = True

        ElseIf strUsername = ssUserJohnOnLaptopNew.ToUpper Then

            bMelvizaOnTheClient = True

        Else

        End If

        Return bMelvizaOnTheClient

    End Function


    Public Shared Function ComputerRunsOldOffice() As Boolean
        'Enforce system administration of this here too!

        Dim bComputerRunsOldOffice As Boolean = False

        ' The name is not upper-cased here, so this only matches if the machine reports its name
        ' in the constant's case.
        Select Case My.Computer.Name

            Case ssDevPCOld

                bComputerRunsOldOffice = True

            Case Else

        End Select

        Return bComputerRunsOldOffice

    End Function


    Public Shared Function BlockOutgoingEmails(ByVal strDatabase As String) As Boolean
        'On our dev machines outgoing emails are blocked unless
        'we are working on one of our own databases.
        'Everywhere else emails are not blocked.

        Dim bBlockOutgoingEmails As Boolean = True

        ' The flag starts as True, but any machine not in this list ends up unblocked. Only the
        ' listed dev machines can block mail.
        Dim strPC As String = My.Computer.Name.ToUpper


        If strPC = ssDevPC Or _
            strPC = ssTestPC Or _
            strPC = ssDevPCOld Or _
            strPC = ssDevLaptopOld Or _
            strPC = ssDevLaptop Or _
            strPC = ssWebPC Then

            Select Case strDatabase

                ' Database names must match exactly. On SSDEV05, "SSPSF" sends mail and any other
                ' database is blocked; on an unlisted PC both send.
                Case ssPSFDatabase, ssFenbeNixDatabase, ssPSFDemoDatabase, ssDUGDatabase

                    bBlockOutgoingEmails = False

                Case Else

            End Select

        Else

            bBlockOutgoingEmails = False

        End If

        Return bBlockOutgoingEmails

    End Function


    Public Shared Function WorkingOnLaptop() As Boolean
        'Only allow the developer's old laptop to use the laptop settings
        'Enforce system administration of this here too!

        Dim bComputerRunsOnLaptop As Boolean = False

        ' The name is not upper-cased, so it must match the constant's case.
        Select Case My.Computer.Name

            Case ssDevLaptopOld

                bComputerRunsOnLaptop = True

            Case Else

        End Select

        Return bComputerRunsOnLaptop

    End Function


    Public Shared Function UseTestMode() As Boolean
        'Only allow TestMode on named dev PCs & folks
        'By default we are off but this can be overriden
        'locally via the Dev Console
        'Enforce system administration of this here too!

        Dim bUseTestMode As Boolean = False

        ' Machines not allowed test mode get False with no prompt. Allowed machines are asked on
        ' every call.
        If AllowTestMode() Then


            If MessageBox.Show("Use test mode?", _
                               "Testing on " & My.Computer.Name, _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                            DialogResult.Yes Then

                bUseTestMode = True

            End If

        End If

        Return bUseTestMode

    End Function


    Public Shared Function FixTemplateLocation(ByVal strIn As String, _
                                               ByVal strServer As String, _
                                               ByVal strDatabase As String) As String
        'The path to a template will seldom be stored 100% correctly in a database
        'field against it, so where a Dropbox folder is known on this machine
        'the path is rebuilt from that folder and the database name.

        'As a (justifiably) quick fix, just extract the end file and hope that it is the same EVERYWHERE!


        Dim strFix As String = strIn
        Dim bNeedsFix As Boolean = False
        Dim strExt As String = ""
        Dim strBasePath As String = ""

        ' A database named exactly "TEST", in any case, is kept whole so it does not become empty.
        ' P2TEST is removed before TEST, otherwise "P2TESTSSPSF" would become "P2SSPSF". Replace
        ' only matches upper case, so "SSPSFTRAINING" becomes "SSPSF".
        If UCase(strDatabase) <> "TEST" Then
            strDatabase = Replace(strDatabase, "P2TEST", "")
            strDatabase = Replace(strDatabase, "TEST", "")
            strDatabase = Replace(strDatabase, "TRAINING", "")
        End If

        'Set the template folder from the Dropbox folder on this pc, if there is one

        Dim FolderDropbox As String
        FolderDropbox = ssFolderDropbox()

        If FolderDropbox <> "" Then
            ' On a standard machine with database "SSPSF" the base is
            ' "C:\Users\Public\Dropbox\Application Files\Proactis UDO\SSPSF\".
            strBasePath = FolderDropbox & "Application Files\Proactis UDO\" & strDatabase & "\"
            bNeedsFix = True
        End If

        'Having determined the new path, just extract the end part from the path given

        Dim sInStart As Int16

        If bNeedsFix Then

            ' The first backslash in the reversed string is the last one in the path, so its
            ' position less one is the file-name length. "X:\Old\Letter.docx" gives 12 - 1 = 11,
            ' which is "Letter.docx". With no backslash this gives 0 - 1, so the whole string is
            ' kept. The length must fit in Int16.
            sInStart = InStr(StrReverse(strIn), "\") - 1
            If sInStart < 0 Then sInStart = Len(strIn)
            strExt = Right(strIn, sInStart)

            strFix = strBasePath & strExt


        Else

        End If


        ' When no Dropbox folder is known, strIn comes back unchanged.
        Return strFix

    End Function

End Class
