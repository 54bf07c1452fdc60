Imports System.IO

Public Class ssFileServices

#Region " CONSTANTS "

    Private Const IC_MAXSIZE As Integer = 45

#End Region

#Region " FOLDER METHODS "

    Public Shared Function ssFolderExists(strFolder As String) As Boolean
        Return (System.IO.Directory.Exists(strFolder))
    End Function

    ''' <summary>
    ''' Returns False when the folder already exists, so False does not mean the folder is missing.
    ''' </summary>
    Public Shared Function ssAddFolder(strFolder As String) As Boolean
        'Add a folder on disk if it does not exist
        Dim objException As System.Exception
        Dim blnReturn As Boolean = False

        Try
            If Not ssFolderExists(strFolder) Then
                System.IO.Directory.CreateDirectory(strFolder)
                If ssFolderExists(strFolder) Then blnReturn = True
            End If
        Catch objException
            'Pass
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' strNewname is a bare name in the same parent folder. RenameDirectory rejects a value that
    ''' contains a path.
    ''' </summary>
    Public Shared Function ssRenameFolder(strFolder As String, strNewname As String) As Boolean
        Dim objException As System.Exception
        Dim blnReturn As Boolean = False

        Try
            FileIO.FileSystem.RenameDirectory(strFolder, strNewname)
            blnReturn = True
        Catch objException
            'Pass
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' A missing folder counts as success. Without blnRecursive, a folder that still has contents
    ''' makes Delete throw, and the call returns False.
    ''' </summary>
    Public Shared Function ssDeleteFolder(strFolder As String, Optional blnRecursive As Boolean = False) As Boolean
        'Delete the specified folder
        Dim objException As System.Exception
        Dim blnReturn As Boolean = False

        Try
            If System.IO.Directory.Exists(strFolder) Then
                System.IO.Directory.Delete(strFolder, blnRecursive)
            End If
            blnReturn = True
        Catch objException
            'Pass
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Directory.Delete is non-recursive here, so only an empty folder is replaced. A non-empty one
    ''' returns False and stays as it was. A missing folder returns True and is not created.
    ''' </summary>
    Public Shared Function ssReplaceFolder(strFolder As String) As Boolean
        'Delete and recreate the specified folder
        Dim objException As System.Exception
        Dim blnReturn As Boolean = False

        Try
            If System.IO.Directory.Exists(strFolder) Then
                Directory.Delete(strFolder)
                Directory.CreateDirectory(strFolder)
            End If
            blnReturn = True
        Catch objException
            'Pass
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' The current folder is process-wide, so this changes how relative paths resolve everywhere in
    ''' the application.
    ''' </summary>
    Public Shared Function ssSetCurrentFolder(strFolder As String) As Boolean
        Dim objException As System.Exception
        Dim blnReturn As Boolean = False

        Try
            System.IO.Directory.SetCurrentDirectory(strFolder)
            blnReturn = True
        Catch objException
            'Pass
        End Try
        Return blnReturn
    End Function

    Public Shared Function ssGetCurrentFolder() As String
        Dim objException As System.Exception
        Dim strReturn As String = ""

        Try
            strReturn = System.IO.Directory.GetCurrentDirectory()
        Catch objException
            'Pass
        End Try
        Return strReturn
    End Function

    Public Shared Function ssGetFolderName(strDialogTitle As String, Optional strRootFolder As String = "",
                                           Optional blnNewFolderOption As Boolean = False) As String
        'Open a dialog to select a valid folder and return the full Folder Path
        'If the strRootFolder string is not set, the initial folder selected in 
        'My Documents. blnNewFolderOption, if true, allows the user to add a folder
        'To the parent folder. If no variables are selected or no folder selected, 
        'The call returns ""
        Dim strFolderPath As String
        Dim strReturn As String = ""
        Dim objFolderDialog As New System.Windows.Forms.FolderBrowserDialog

        objFolderDialog.ShowNewFolderButton = blnNewFolderOption
        objFolderDialog.Description = strDialogTitle
        If strRootFolder = "" Then
            objFolderDialog.SelectedPath = ssOpSysServices.ssFolderMyDocuments(False) & "\"
        Else
            objFolderDialog.SelectedPath = strRootFolder
        End If

        'Show the dialog and get path
        If objFolderDialog.ShowDialog() <> DialogResult.OK Then objFolderDialog.SelectedPath = ""
        strFolderPath = objFolderDialog.SelectedPath
        'Ensure that the foldername ends in a \ unless it is an empty string
        If strFolderPath <> "" Then
            If Right(strFolderPath, 1) <> "\" Then strFolderPath = strFolderPath & "\"
            strReturn = strFolderPath
        End If

        'Release resources
        objFolderDialog = Nothing
        Return strReturn
    End Function

    ''' <summary>
    ''' Only files directly in strFolder are deleted; subfolders stay. Files that cannot be deleted
    ''' are skipped, and the call still returns True.
    ''' </summary>
    Public Shared Function ssEmptyFolder(strFolder As String) As Boolean
        'Deletes all files in a given folder
        Dim strFile As String
        Dim objException As System.Exception
        Dim blnReturn As Boolean = False

        Try
            If System.IO.Directory.Exists(strFolder) Then
                For Each strFile In System.IO.Directory.GetFiles(strFolder)
                    Try
                        System.IO.File.Delete(strFile)
                    Catch objException
                        'Pass
                    End Try
                Next
            End If
            blnReturn = True
        Catch objException
            'Pass
        End Try
        Return blnReturn
    End Function

#End Region

#Region "FILESIZE METHODS"

    ''' <summary>
    ''' dblFileSize is in KB: 3,072,000 bytes gives 3000 and triggers the 2000 KB message.
    ''' FileInfo.Length throws if the file is missing, and nothing here catches it. Unknown
    ''' strCheckType values return True with an empty message.
    ''' </summary>
    Public Shared Function ssCheckFileSize(strFileAndPath As String, strCheckType As String,
                                           ByRef dblFileSize As Double, ByRef strMessage As String) As Boolean
        'Provides feedback if the file total size is above values given, depending on
        'The print type and whether or not there is some problem with the file
        Dim lngFileSize As Long
        Dim blnOKFile As Boolean = True
        Dim objFileInfo As New IO.FileInfo(strFileAndPath)

        lngFileSize = objFileInfo.Length
        dblFileSize = CDbl(lngFileSize) / 1024
        strMessage = ""

        Select Case strCheckType
            Case "Z"
                If lngFileSize = 0 Then
                    strMessage = "File " & strFileAndPath & " is a zero-size file."
                    blnOKFile = False
                End If
            Case "UDO"
                'User Defined Object monitoring
                If dblFileSize > 2000 Then
                    strMessage = "The file size for this print is " & Format(dblFileSize, "0") & " Kb!"
                    strMessage = strMessage & vbCrLf & "This is above the limit (2000Kb) for fast processing. Continue?"
                    blnOKFile = False
                End If
                ' This check runs after the 2000 KB one so that above 4000 KB its message replaces
                ' the first. Both set False, so only the message text tells them apart.
                If dblFileSize > 4000 Then
                    strMessage = "The file size for this print is " & Format(dblFileSize, "0") & " Kb!"
                    strMessage = strMessage & vbCrLf & "This is too far above the limit (4000Kb) For fast processing " &
                                 "to allow it to print."
                    blnOKFile = False
                End If
            Case Else
                'No check
        End Select
        Return blnOKFile
    End Function


#End Region

    ''' <summary>
    ''' strFolder must end with "\" because the test name is appended to it directly. ssCreateFile
    ''' uses FileMode.Create, so a file already carrying the generated name would be truncated and
    ''' then deleted. The random number from 1 to 20000 makes such a clash unlikely.
    ''' </summary>
    Public Shared Function ssFolderWriteAccessOK(strFolder As String) As Boolean
        'Determine if the current user has write access to a known folder
        'by creating a test file and destroying it
        Dim strTestfile As String
        Dim objException As System.Exception
        Dim blnReturn As Boolean

        strTestfile = strFolder & "Test" & ssNumbers.ssRandomNumber(1, 20000).ToString & ".txt"
        Try
            blnReturn = ssCreateFile(strTestfile)
            If blnReturn Then ssDeleteFile(strTestfile)
        Catch objException
            blnReturn = False
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' Read-only mode only needs to open a reader. Read-write mode also opens with FileShare.None,
    ''' which fails while any other handle is open, so True there means no other handle held the
    ''' file at that moment.
    ''' </summary>
    Public Shared Function ssFileAccessible(strFile As String, blnReadWrite As Boolean) As Boolean
        Dim objException As System.Exception

        'Test the file to see if it is in use by any application
        'For readWrite permissions, open and write to verify usage exclusivity
        Try
            Using objReader As New IO.StreamReader(strFile)
                objReader.Close()
                If Not blnReadWrite Then
                    ' Returning inside Using still disposes the reader.
                    Return True
                End If
            End Using
            If blnReadWrite Then
                Using objStream As FileStream = System.IO.File.Open(strFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    objStream.Close()
                    Return True
                End Using
            End If
        Catch objException
            Return False
        End Try
    End Function

#Region "FILE METHODS"

    ''' <summary>
    ''' GetFiles throws if strFolder does not exist. A pattern with a three-character extension such
    ''' as "*.xls" also matches longer ones such as ".xlsx".
    ''' </summary>
    Public Shared Function ssFileCount(strFolder As String, strPattern As String) As Integer
        Dim objFile As FileInfo
        Dim objDir As DirectoryInfo
        Dim intFileCount As Integer = 0

        objDir = New DirectoryInfo(strFolder)
        For Each objFile In objDir.GetFiles(strPattern)
            intFileCount += 1
        Next
        objDir = Nothing
        Return (intFileCount)
    End Function

    Public Shared Function ssCreateFile(strFile As String) As Boolean
        Dim objException As System.Exception
        Dim objFileToCreate As System.IO.FileStream
        Dim blnReturn As Boolean = False

        Try
            objFileToCreate = New System.IO.FileStream(strFile, FileMode.Create)
            objFileToCreate.Close()
            blnReturn = True
        Catch objException
            'Pass
        End Try
        Return blnReturn
    End Function

    Public Shared Function ssFileExists(strFile As String) As Boolean
        Return (System.IO.File.Exists(strFile))
    End Function

    ''' <summary>
    ''' strNewname is a name only, not a path; RenameFile rejects a path.
    ''' </summary>
    Public Shared Function ssRenameFile(strFile As String, strNewname As String) As Boolean
        Dim objException As System.Exception
        Dim blnReturn As Boolean = False

        Try
            FileIO.FileSystem.RenameFile(strFile, strNewname)
            blnReturn = True
        Catch objException
            'Pass
        End Try
        Return blnReturn
    End Function

    ''' <summary>
    ''' File.Move never overwrites, so without a suffix or blnOverwrite an existing target returns
    ''' False before the move. A missing source returns False. Exceptions from Move are not caught
    ''' and reach the caller.
    ''' </summary>
    Public Shared Function ssMoveFile(strFile As String, strNewFile As String, blnAddSuffix As Boolean,
                                      Optional blnExcelFriendly As Boolean = False,
                                      Optional blnOverwrite As Boolean = False) As Boolean
        'Move the fully-pathed, fully-named file to a destination file.
        'If blnaddsuffix is TRUE, the new file name will have a suffix added
        'to make the file name unique in the target folder. (If there is
        'no possibility of duplication, this flag should be set to FALSE).
        'If the flag is false, and the target file exists, the target will be
        'overwritten if blnOverwrite is true; if not, the call will fail.
        Dim blnReturn As Boolean = False

        If System.IO.File.Exists(strFile) Then
            If (blnAddSuffix) Then
                'Use a destination file with unique suffix- may be the original
                If System.IO.File.Exists(strNewFile) Then
                    ' The suffix is only added when the target exists; otherwise the requested
                    ' name is used as given.
                    strNewFile = ssAddFreeSuffix(strNewFile, blnExcelFriendly)
                End If
                System.IO.File.Move(strFile, strNewFile)
                blnReturn = True
            Else
                'No suffix
                If System.IO.File.Exists(strNewFile) Then
                    'File exists here thus Move may fail
                    If blnOverwrite Then
                        ' ssDeleteFile swallows its own errors, so if the target cannot be deleted
                        ' the following Move throws.
                        ssDeleteFile(strNewFile)
                    Else
                        Return blnReturn
                    End If
                End If
                System.IO.File.Move(strFile, strNewFile)
                blnReturn = True
            End If
        End If
        Return blnReturn
    End Function

    ''' <summary>
    ''' Same rules as ssMoveFile. Exceptions from File.Copy reach the caller.
    ''' </summary>
    Public Shared Function ssCopyFile(strFile As String, strNewFile As String, blnAddSuffix As Boolean,
                                      Optional blnExcelFriendly As Boolean = False,
                                      Optional blnOverWriteIfExists As Boolean = False) As Boolean
        Dim blnReturn As Boolean = False

        'Copy the fully-pathed, fully-named file to a destination file.
        'If blnaddsuffix is TRUE, the target file name will have a suffix added
        'To make the file name unique in the target folder. If there is
        'No possibility of duplication, this flag may be set to FALSE.
        'If blnaddsuffix is false, and the target exists, it will be
        'Overwritten if blnoverwriteifexists is TRUE. If neither of these
        'Is true, the copy will fail.
        If System.IO.File.Exists(strFile) Then
            If (blnAddSuffix) Then
                'Use a destination with file with unique suffix- may be the original
                If System.IO.File.Exists(strNewFile) Then
                    strNewFile = ssAddFreeSuffix(strNewFile, blnExcelFriendly)
                End If
                System.IO.File.Copy(strFile, strNewFile)
                blnReturn = True
            Else
                'No suffix
                If System.IO.File.Exists(strNewFile) Then
                    'If the target exists, it may be deleted before copying
                    If (blnOverWriteIfExists) Then
                        ' Copy with overwrite set to True replaces the target in one call.
                        System.IO.File.Copy(strFile, strNewFile, True)
                    Else
                        'Otherwise, the copy fails
                        Return blnReturn
                    End If
                Else
                    'If the target file does not exist, Copy may be called with true
                    'Or false for overwrite, whatever.
                    System.IO.File.Copy(strFile, strNewFile)
                End If
                blnReturn = True
            End If
        End If
        Return blnReturn
    End Function

    ''' <summary>
    ''' The backup keeps the source file name. Passing True to ssAddFreeSuffix selects the {n}
    ''' counter form when that name is already taken in strNewPath.
    ''' </summary>
    Public Shared Function ssBackupFile(strFile As String, strNewPath As String) As Boolean
        Dim strBackupFileAndPath As String
        Dim blnReturn As Boolean = False

        'If the file exists in the source folder, copy to the new folder and rename
        'incrementally if the file exists in the target folder
        If Right(strNewPath, 1) <> "\" Then strNewPath &= "\"
        ' ssFileName returns "" for a file that does not exist, but this value is only used inside
        ' the existence check below.
        strBackupFileAndPath = strNewPath & ssFileName(strFile, True)
        If System.IO.File.Exists(strFile) Then
            If System.IO.File.Exists(strBackupFileAndPath) Then
                strBackupFileAndPath = ssAddFreeSuffix(strBackupFileAndPath, True)
            End If
            System.IO.File.Copy(strFile, strBackupFileAndPath)
            blnReturn = True
        End If
        Return blnReturn
    End Function

    Public Shared Function ssDeleteFile(strFile As String) As Boolean
        Dim objException As System.Exception
        Dim blnReturn As Boolean = False

        If System.IO.File.Exists(strFile) Then
            Try
                System.IO.File.Delete(strFile)
                blnReturn = True
            Catch objException
                'Pass
            End Try
        End If
        Return blnReturn
    End Function

    ''' <summary>
    ''' The same GetFiles pattern rule applies, so "*.xls" deletes ".xlsx" files too. Files that
    ''' cannot be deleted are skipped without notice.
    ''' </summary>
    Public Shared Sub ssDeleteFilesMatchingPattern(strFolder As String, strPattern As String)
        Dim objFile As FileInfo
        Dim objDir As DirectoryInfo
        Dim strFileAndPath As String

        objDir = New DirectoryInfo(strFolder)
        For Each objFile In objDir.GetFiles(strPattern)
            strFileAndPath = objFile.FullName
            ssDeleteFile(strFileAndPath)
        Next
    End Sub

    ''' <summary>
    ''' Builds a name that does not exist yet by inserting a counter before the extension. With no
    ''' forcing and no existing file, the input comes back unchanged. The counter is {n} when
    ''' blnExcelFriendly is set, _n when blnRalraniaFriendly is set, and [n] otherwise; Excel wins
    ''' if both are set.
    ''' </summary>
    Public Shared Function ssAddFreeSuffix(strFileName As String, Optional blnExcelFriendly As Boolean = False,
                                           Optional blnRalraniaFriendly As Boolean = False,
                                           Optional blnForceIfFileMayNotExist As Boolean = False) As String
        'Returns a filename with a free suffix in form [#] if the file
        'exists, or just the original string
        Dim strReversedName As String
        Dim strPathAndName As String
        Dim strExtension As String
        Dim intCount As Integer = 1

        ssAddFreeSuffix = strFileName

        If blnForceIfFileMayNotExist Then
            'Do not test- skip to force suffix code
            GoTo ForceSuffix
        End If
        While Dir(ssAddFreeSuffix, FileAttribute.Normal) <> ""
ForceSuffix:
            ' Each pass rebuilds from the original strFileName rather than the last candidate, so
            ' counters replace each other instead of piling up. The loop tries 1, 2, 3 and so on
            ' until Dir finds no file of that name.
            strReversedName = ssStrings.ssReverseString(strFileName)
            strPathAndName = ssStrings.ssRightOfChar(strReversedName, ".")
            strExtension = ssStrings.ssLeftOfChar(strReversedName, ".")
            strPathAndName = ssStrings.ssReverseString(strPathAndName)
            strExtension = ssStrings.ssReverseString(strExtension)
            If blnExcelFriendly Then
                ssAddFreeSuffix = strPathAndName & "{" & intCount.ToString & "}." & strExtension
            ElseIf blnRalraniaFriendly Then
                ssAddFreeSuffix = strPathAndName & "_" & intCount.ToString & "." & strExtension
            Else
                ssAddFreeSuffix = strPathAndName & "[" & intCount.ToString & "]." & strExtension
            End If
            If blnForceIfFileMayNotExist Then Exit While
            intCount += 1
        End While
    End Function

#End Region

#Region "PATH METHODS"

    ''' <summary>
    ''' Returns "" for a missing file. The result has no trailing "\".
    ''' </summary>
    Public Shared Function ssFilePath(strFile As String) As String
        'Given a fully pathed file name, return the path
        Dim strReturn As String = ""

        If System.IO.File.Exists(strFile) Then
            strReturn = System.IO.Path.GetDirectoryName(strFile)
        End If
        Return (strReturn)
    End Function

    ''' <summary>
    ''' Returns "" for a missing file.
    ''' </summary>
    Public Shared Function ssPathRoot(strFile As String) As String
        'Given a fully pathed file name, return the path root
        Dim strReturn As String = ""

        If System.IO.File.Exists(strFile) Then
            strReturn = System.IO.Path.GetPathRoot(strFile)
        End If
        Return (strReturn)
    End Function

    ''' <summary>
    ''' Returns "" when the file does not exist, even though the name could be read from the string.
    ''' </summary>
    Public Shared Function ssFileName(strFileAndPath As String, blnWithExtension As Boolean) As String
        'Given a fully pathed file name, return the file name with or without
        'THE EXTENSION
        Dim strReturn As String = ""

        If File.Exists(strFileAndPath) Then
            If blnWithExtension Then
                strReturn = System.IO.Path.GetFileName(strFileAndPath)
            Else
                strReturn = System.IO.Path.GetFileNameWithoutExtension(strFileAndPath)
            End If
        End If
        Return (strReturn)
    End Function

    Public Shared Function ssFileExtension(strFile As String) As String
        'Given a fully pathed file name, return the extension.
        Dim strReturn As String = ""

        If File.Exists(strFile) Then
            strReturn = System.IO.Path.GetExtension(strFile)
        End If
        Return (strReturn)
    End Function

    ''' <summary>
    ''' Returns the folder one level above the folder that holds the file, with a trailing "\". For
    ''' "C:\A\B\file.txt" the reversed text is "txt.elif\B\A\:C". Dropping the 8 name characters and
    ''' the leading "\" leaves "B\A\:C", dropping "B" leaves "\A\:C", and reversing gives "C:\A\".
    ''' </summary>
    Public Shared Function ssGetParentFolder(strFileandPath As String) As String
        'Return the parent folder of the given file
        Dim strFile_Path As String
        Dim iPosn As Integer

        'NOTE: The above call can also be implemented using
        'The .NET call System.IO.Directory.GetParent(...). This
        'Should be used if it is compatible with the target environment

        'Reverse the file path and find the first \
        strFile_Path = StrReverse(strFileandPath)
        ' With no "\" at all, the whole input is returned with "\" appended.
        iPosn = InStr(strFile_Path, "\")
        If iPosn < 1 Then
            strFile_Path = strFileandPath
            GoTo ExitPoint
        End If
        'Extract off file name and first \
        iPosn = iPosn - 1
        strFile_Path = Microsoft.VisualBasic.Right(strFile_Path, Len(strFile_Path) - iPosn)

        'If we have more than 1 \\ we are in a UNC thing; remove the extra
        iPosn = InStr(strFile_Path, "\")
        If iPosn = 1 Then
            strFile_Path = Microsoft.VisualBasic.Right(strFile_Path, Len(strFile_Path) - 1)
        End If

        'Is there a parent folder?
        iPosn = InStr(strFile_Path, "\")
        ' For "C:\file.txt" only ":C" remains here, and the result is "C:\".
        If iPosn < 1 Then
            'String has been reversed and root folder
            'name remains
            strFile_Path = StrReverse(strFile_Path)
            GoTo ExitPoint
        End If
        'We have a parent folder; return it from the string
        iPosn = iPosn - 1
        strFile_Path = Microsoft.VisualBasic.Right(strFile_Path, Len(strFile_Path) - iPosn)
        strFile_Path = StrReverse(strFile_Path)
ExitPoint:
        If Right(strFile_Path, 1) <> "\" Then strFile_Path &= "\"
        'Return string
        ssGetParentFolder = strFile_Path
        Exit Function
    End Function

    Public Shared Function ssLocateFile(strDialogTitle As String, strFileType As String,
                                        blnCheckFileExists As Boolean, Optional strExistingPath As String = "",
                                        Optional strExistingFileAndPath As String = "",
                                        Optional strFileOptions As String = "") As String
        'Open a dialog to select a given file type and returns the file
        'Name with path, or "" if no file selected
        'NOTE: THE strFileOptions variable, when present, overides all existing
        'strFileType options;and should use syntax according to given VB function
        'For instance:
        'JPG Graphic (*.JPG)|*.JPG|JPEG Graphic (*.jpeg)|*.jpeg|PNG Graphic (*.PNG)|*.PNG - Picture file extensions
        'Reports (*.rdlc)|*.rdlc - SSRS Reports
        'PDF Documents (*.pdf)|*.pdf - PDF Documents
        'Word Documents (*.doc)|*.doc - Word Documents filter
        'Word Documents (*.docx)|*.docx|Word 97-2003 Documents (*.doc)|*.doc - Word Documents filter
        'All Word Documents (*.docx;*.docm;*.doc)|*.docx;*.docm;*.doc - Word Documents filter
        'Rich Text Documents (*.rtf)|*.rtf - RTF Documents filter
        'Excel Workbooks (*.xls)|*.xls - EXCEL filter
        'Text Files (*.txt)|*.txt - Text file
        'HTML Files (*.html)|*.html  - HTML extensions
        'CSV Files (*.csv)|*.csv  - CSV Files extensions
        'Excel Theme Files (*.thmx)|*.thmx - Excel Theme Files extensions
        'Excel Template Files (*.xltx)|*.xltx - Excel Template Files extensions
        Dim strFileandPath As String
        Dim strReturnVal As String = ""
        Dim objFileDialog As New System.Windows.Forms.OpenFileDialog
        Dim strFilter As String

        ' Select Case compares with =, so "DOC*" and "XLS*" match only those literal codes, not as
        ' wildcards. Only the XLSX case reads strFileOptions; every other code ignores it. "*" and
        ' any unknown code both give the all-files filter.
        Select Case strFileType.ToUpper
            Case "PIC"
                strFilter = "JPG Graphic (*.jpg)|*.jpg|JPEG Graphic (*.jpeg)|*.jpeg|Portable Network Graphic (*.png)|*.png"
            Case "RDLC"
                strFilter = "SSRS Reports (*.rdlc)|*.rdlc"
            Case "PDF"
                strFilter = "PDF Documents (*.pdf)|*.pdf"
            Case "DOC"
                strFilter = "Word Documents (*.doc)|*.doc"
            Case "DOCX"
                strFilter = "Word Documents (*.docx)|*.docx|Word 97-2003 Documents (*.doc)|*.doc"
            Case "DOC*"
                strFilter = "All Word Documents (*.docx;*.docm;*.doc)|*.docx;*.docm;*.doc|Word Documents (*.docx)|" &
                            "*.docx|Word 97-2003 Documents (*.doc)|*.doc"
            Case "RTF"
                strFilter = "Rich Text Documents (*.rtf)|*.rtf"
            Case "XLS"
                strFilter = "Excel Workbooks (*.xls)|*.xls"
            Case "XLSX"
                If strFileOptions <> "" Then
                    strFilter = strFileOptions
                Else
                    strFilter = "Excel Workbook (*.xlsx)|*.xlsx|Excel 97-2003 Workbook (*.xls)|*.xls"
                End If
            Case "XLS*"
                strFilter = "All Excel Documents (*.xlsx;*.xlsm;*.xls)|*.xlsx;*.xlsm;*.xls|Excel Workbook (*.xlsx)|" &
                            "*.xlsx|Excel 97-2003 Workbook (*.xls)|*.xls"
            Case "TXT"
                strFilter = "Text Files (*.txt)|*.txt"
            Case "XML"
                strFilter = "XML Files (*.xml)|*.xml"
            Case "HTML"
                strFilter = "HTML Files (*.html)|*.html|HTM Files (*.htm)|*.htm"
            Case "CSV"
                strFilter = "CSV Files (*.csv)|*.csv"
            Case "THMX"
                strFilter = "Excel Theme Files (*.thmx)|*.thmx"
            Case "XLTX"
                strFilter = "Excel Template Files (*.xltx)|*.xltx"
            Case "*"
                strFilter = "All Files (*.*)|*.*"
            Case Else
                strFilter = "All Files (*.*)|*.*"
        End Select
        ' The starting folder is chosen in this order: strExistingPath, then the folder of
        ' strExistingFileAndPath if that file exists, then My Documents.
        If strExistingPath <> "" Then
            objFileDialog.InitialDirectory = strExistingPath
        ElseIf strExistingFileAndPath = "" Then
            objFileDialog.InitialDirectory = ssOpSysServices.ssFolderMyDocuments(False)
        Else
            If ssFileExists(strExistingFileAndPath) Then
                objFileDialog.InitialDirectory = ssFilePath(strExistingFileAndPath)
            Else
                objFileDialog.InitialDirectory = ssOpSysServices.ssFolderMyDocuments(False)
            End If
        End If

        'Build dialog
        objFileDialog.Title = strDialogTitle
        objFileDialog.Filter = strFilter
        objFileDialog.FilterIndex = 1
        ' RestoreDirectory puts the process current folder back after the dialog, so browsing does
        ' not change what relative paths resolve against.
        objFileDialog.RestoreDirectory = True
        objFileDialog.CheckPathExists = True
        objFileDialog.CheckFileExists = blnCheckFileExists

        'Show the dialog and get filename
        If objFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            strFileandPath = objFileDialog.FileName
            strReturnVal = strFileandPath
        End If
        objFileDialog = Nothing
        Return (strReturnVal)
    End Function

    ''' <summary>
    ''' OpenShare.LockReadWrite makes the open fail while another handle holds the file. Any
    ''' failure, access denial included, is reported as in use. A missing file gives False.
    ''' </summary>
    Public Shared Function ssFileInUse(strFile As String) As Boolean
        Dim blnReturnValue As Boolean = False
        Dim iFileHandle As Short

        If File.Exists(strFile) Then
            Try
                iFileHandle = FreeFile()
                FileOpen(iFileHandle, strFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)
                FileClose(iFileHandle)
            Catch
                blnReturnValue = True
            End Try
        End If
        Return blnReturnValue
    End Function

    ''' <summary>
    ''' Searches the files of a folder before its subfolders, depth first, and returns the first
    ''' match. Each file name is upper-cased before it is compared with strFileName as given, so the
    ''' caller must pass the name in upper case.
    ''' </summary>
    Public Shared Function ssFindFileRecursively(strStartFolder As String, strFileName As String) As String
        '-----------------------------------------------------------------------------------------
        '- Purpose:  Recursively locates a specific file in a given start folder
        '-
        '- Inputs:   strStartFolder = folder in which to recur to start search
        '-
        '- Returns:  fully pathed file name in start folder or below. If not found or any
        '-           error occurs, returns ""
        '-----------------------------------------------------------------------------------------
        Dim objFileInfo As FileInfo
        Dim objFolderInfo As New DirectoryInfo(strStartFolder)

        For Each objFileInfo In objFolderInfo.GetFiles("*.*")
            If objFileInfo.Name.ToUpper = strFileName Then Return (objFileInfo.FullName)
        Next

        Dim objDirectoryInfo As DirectoryInfo
        Dim strTemp As String

        For Each objDirectoryInfo In objFolderInfo.GetDirectories
            strTemp = ssFindFileRecursively(objDirectoryInfo.FullName, strFileName)
            If strTemp <> "" Then Return (strTemp)
        Next
        strTemp = ""
        Return (strTemp)
    End Function

    ''' <summary>
    ''' strFileNameLike uses VB Like wildcards on upper-cased text, so the match ignores case. Rows
    ''' hold names only, not full paths.
    ''' </summary>
    Public Shared Function ssListFiles(strStartFolder As String, strExtension As String, strFileNameLike As String) As DataTable
        'Given a file extension and a wildcard file spec for the name sought,
        'returns a datatable with column [FileName] of all files matching
        'the given criteria. If no files found, returns a zero-record datatable.
        Dim objFileInfo As FileInfo
        Dim objFolderInfo As New DirectoryInfo(strStartFolder)
        Dim objReturnTable As DataTable = New DataTable()
        Dim objInnerTable As DataTable = New DataTable()
        Dim objRowToAdd As DataRow

        objInnerTable.Columns.Add("FileName")
        For Each objFileInfo In objFolderInfo.GetFiles("*." & strExtension)
            If objFileInfo.Name.ToUpper Like strFileNameLike.ToUpper Then
                objRowToAdd = objInnerTable.NewRow
                objRowToAdd(0) = objFileInfo.Name
                objInnerTable.Rows.Add(objRowToAdd)
            End If
        Next
        ' When nothing matches, the returned table is a new one without the FileName column, so
        ' callers must test Rows.Count before reading that column.
        If objInnerTable.Rows.Count > 0 Then objReturnTable = objInnerTable
        Return objReturnTable
    End Function

    ''' <summary>
    ''' Appends "\" unless it is already present. The file does not need to exist.
    ''' </summary>
    Public Shared Function ssFilePathNewFile(strFile As String) As String
        'Given a fully pathed file name, return the path
        'Do not check to see if file exists- as this is used
        'For Read-Only developmental functions
        Dim strReturn As String

        strReturn = System.IO.Path.GetDirectoryName(strFile)
        If Microsoft.VisualBasic.Right(strReturn, 1) <> "\" Then strReturn = strReturn & "\"
        Return (strReturn)
    End Function

    Public Shared Function ssFileNameFromPathString(strFileandPath As String, Optional blnRemoveExtension As Boolean = False) As String
        'Given a fully pathed file name in string format, return the file name
        'Do not check to see if file exists- as this is used
        'For Read-Only developmental functions
        Dim strFile_Name As String
        Dim iPosn As Integer

        'Reverse the file path and find the first \
        strFile_Name = StrReverse(strFileandPath)
        iPosn = InStr(strFile_Name, "\")
        If iPosn < 1 Then
            strFile_Name = strFileandPath
        Else
            'Extract off first \ and parent folder above it
            iPosn = iPosn - 1
            strFile_Name = Microsoft.VisualBasic.Left(strFile_Name, iPosn)

            'Restore string
            strFile_Name = StrReverse(strFile_Name)
        End If

        'Return string
        If blnRemoveExtension Then strFile_Name = ssStrings.ssReverseString(ssStrings.ssRightOfChar(ssStrings.ssReverseString(strFile_Name), "."))
        ssFileNameFromPathString = strFile_Name
        Exit Function
    End Function

    ''' <summary>
    ''' Needs no file on disk and keeps the trailing "\": "C:\A\file.txt" gives "C:\A\". Input with
    ''' no "\" comes back unchanged, without a "\" appended.
    ''' </summary>
    Public Shared Function ssFilePathFromPathString(strFileandPath As String) As String
        'Given a fully pathed file name in string format, return the path
        'Do not check to see if file exists- as this is used
        'For Read-Only developmental functions
        Dim strFile_Path As String
        Dim iPosn As Integer

        'NOTE: The above call can also be implemented using
        'The .NET call System.IO.Directory.GetParent(...). This
        'Should be used if it is compatible with the target environment

        'Reverse the file path and find the first \
        strFile_Path = StrReverse(strFileandPath)
        iPosn = InStr(strFile_Path, "\")
        If iPosn < 1 Then
            ssFilePathFromPathString = strFileandPath
            Exit Function
        End If

        'Extract off first \ and parent folder above it
        iPosn = iPosn - 1
        strFile_Path = Microsoft.VisualBasic.Right(strFile_Path, Len(strFile_Path) - iPosn)

        'Restore string
        strFile_Path = StrReverse(strFile_Path)

        'Return string
        ssFilePathFromPathString = strFile_Path
        Exit Function
    End Function

    Public Shared Function ssFileNameFromURLString(strFileandPath As String) As String
        'Given a fully pathed file name in url string format, return the file name
        'Do not check to see if file exists- as this is used
        'For Read-Only developmental functions
        Dim strFile_Name As String
        Dim iPosn As Integer

        'Reverse the file path and find the first /
        strFile_Name = StrReverse(strFileandPath)
        iPosn = InStr(strFile_Name, "/")
        If iPosn < 1 Then
            ssFileNameFromURLString = strFileandPath
            Exit Function
        End If

        'Extract off file name and first /
        iPosn = iPosn - 1
        strFile_Name = Microsoft.VisualBasic.Left(strFile_Name, iPosn)

        strFile_Name = StrReverse(strFile_Name)
        ssFileNameFromURLString = strFile_Name
    End Function

    ''' <summary>
    ''' A missing file gives a one-element array holding "". An empty file also gives one element,
    ''' which holds Nothing because the loop never runs. ASCII decoding turns bytes above 127 into
    ''' "?".
    ''' </summary>
    Public Shared Function ssReadTextFileToArray(strFile As String, blnASCII As Boolean) As String()
        'Reads a sequential text file into a string array
        Dim strFileArray() As String
        Dim i As Integer = 0
        Dim tr As StreamReader

        'In the present version, the array is dynamically redimmed during assignment
        'Of the content lines read from the file. In essence, the array is
        'Dimensioned and given contents whose length is the length of content, 
        'Not equal to some max allocation based on "what might be needed"
        ReDim Preserve strFileArray(i)
        If File.Exists(strFile) Then
            If blnASCII Then
                tr = New StreamReader(strFile, System.Text.Encoding.ASCII)
            Else
                tr = New StreamReader(strFile, System.Text.Encoding.UTF8)
            End If
            ' Peek returns -1 only at end of file, so a last line without a line break is still
            ' read.
            Do While tr.Peek <> -1
                ReDim Preserve strFileArray(i)
                strFileArray(i) = tr.ReadLine
                i += 1
            Loop
            tr.Close()
        Else
            'File not available
            strFileArray(0) = ""
        End If

        Return strFileArray
    End Function

    ''' <summary>
    ''' Any read error is swallowed and gives "".
    ''' </summary>
    Public Shared Function GetTextFromFile(strFile As String, blnASCII As Boolean) As String
        'Returns a string buffer with the contents of a text file or ""
        Dim strFileAsString As String = ""

        If ssFileExists(strFile) Then
            Try
                Dim obj_File As System.IO.TextReader
                If blnASCII Then
                    obj_File = My.Computer.FileSystem.OpenTextFileReader(strFile, System.Text.Encoding.ASCII)
                Else
                    obj_File = My.Computer.FileSystem.OpenTextFileReader(strFile, System.Text.Encoding.UTF8)
                End If
                strFileAsString = obj_File.ReadToEnd()
                obj_File.Close()
            Catch ex As Exception
                'Pass
            End Try
        End If
        Return strFileAsString
    End Function

    ''' <summary>
    ''' Returns 1 after a read and 0 when the file is missing, leaving as_data untouched. blnDefault
    ''' takes precedence over blnASCII; Encoding.Default is the system ANSI code page. Read errors
    ''' are not caught.
    ''' </summary>
    Public Shared Function ssStreamReadTextFile(as_FileName As String, ByRef as_data As String,
                                                blnASCII As Boolean, blnDefault As Boolean) As Integer
        Dim obj_File As System.IO.TextReader

        If Not ssFileExists(as_FileName) Then
            Return 0
        Else
            If blnDefault Then
                obj_File = My.Computer.FileSystem.OpenTextFileReader(as_FileName, System.Text.Encoding.Default)
            ElseIf blnASCII Then
                obj_File = My.Computer.FileSystem.OpenTextFileReader(as_FileName, System.Text.Encoding.ASCII)
            Else
                obj_File = My.Computer.FileSystem.OpenTextFileReader(as_FileName, System.Text.Encoding.UTF8)
            End If
            as_data = obj_File.ReadToEnd()
            obj_File.Close()
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Returns 1 on success, and 0 on failure with the message in strError. blnDefault takes
    ''' precedence over blnASCII. With blnDeleteFirst, blnAppend has no effect because the file
    ''' starts new.
    ''' </summary>
    Public Shared Function ssStreamWriteTextFile(strFile As String, strData As String,
                                                blnDeleteFirst As Boolean, blnAppend As Boolean,
                                                blnASCII As Boolean, blnDefault As Boolean,
                                                Optional ByRef strError As String = "") As Integer
        'Write a string to a text file, optionally deleting it first or appending
        Dim intReturn As Integer = 0
        Dim obj_File As System.IO.TextWriter

        Try
            If blnDeleteFirst Then
                If File.Exists(strFile) Then File.Delete(strFile)
            End If
            If blnDefault Then
                obj_File = My.Computer.FileSystem.OpenTextFileWriter(strFile, blnAppend, System.Text.Encoding.Default)
            ElseIf blnASCII Then
                obj_File = My.Computer.FileSystem.OpenTextFileWriter(strFile, blnAppend, System.Text.Encoding.ASCII)
            Else
                ' Encoding.UTF8 writes a byte-order mark at the start of a new file.
                obj_File = My.Computer.FileSystem.OpenTextFileWriter(strFile, blnAppend, System.Text.Encoding.UTF8)
            End If
            obj_File.Write(strData)
            obj_File.Close()
            intReturn = 1
        Catch objException As Exception
            strError = objException.Message
        End Try
        Return intReturn
    End Function

#End Region

End Class
