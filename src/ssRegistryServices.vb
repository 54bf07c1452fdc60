' Wraps Visual Basic's application settings store and the .NET Registry API in shared helpers that
' create, read, write, list and delete keys under HKEY_CURRENT_USER and HKEY_LOCAL_MACHINE. Each
' call opens its own key from the hive root and closes it before returning, so no state is shared
' between calls. The read helpers fall back to the caller's default when a value is empty or the
' key cannot be opened. The write and delete helpers open the parent key writable and expect it to
' exist, so a create call may need to come first.
Imports Microsoft.Win32

Public Class ssRegistryServices

    ' For Settings---------------------------------------------------
    Public Shared Function ssGetSetting(strAppName As String, strSection As String, strKey As String, Optional strDefault As String = "") As Object
        Dim ret As String
        ' GetSetting already gets strDefault for a missing entry; the check below also maps a
        ' stored empty string to it, so a stored "" with default "5" returns "5".
        ret = GetSetting(strAppName, strSection, strKey, strDefault)
        If ret = "" Then
            ret = strDefault
        End If
        Return ret
    End Function

    Public Shared Sub ssSaveSetting(strAppName As String, strSection As String, strKey As String, Optional strValue As String = "")
        If strValue Is Nothing Then
            strValue = ""
        End If
        Try
            ' Any exception from SaveSetting is caught and dropped, so this sub never raises to
            ' its caller.
            SaveSetting(strAppName, strSection, strKey, strValue)
        Catch ex As Exception

        End Try
    End Sub

    ' For HKCU---------------------------------------------------

    Public Shared Function ssGetSubKeyNameList(strKey As String) As String()
        Dim objReg As RegistryKey
        Dim objKey As RegistryKey
        ' The one-element array lets a missing key still return an array, whose single element is
        ' "".
        Dim tempArray(0) As String

        objReg = Microsoft.Win32.Registry.CurrentUser
        objKey = objReg.OpenSubKey(strKey, False)
        ' This parses as (objKey Is Nothing) = False, that is, the key exists.
        If objKey Is Nothing = False Then
            tempArray = objKey.GetSubKeyNames()
            objKey.Close()
            Return tempArray
        Else
            tempArray(0) = ""
            Return tempArray
        End If
    End Function

    Public Shared Sub ssCreateKeyInHKCU(strKey As String)
        Dim objReg As RegistryKey
        Dim objKey As RegistryKey
        Dim tempKey As RegistryKey
        objReg = Microsoft.Win32.Registry.CurrentUser
        ' Names are relative to HKCU\SOFTWARE; registry names ignore case, so this is the same
        ' parent the other helpers reach as "Software".
        objKey = objReg.OpenSubKey("SOFTWARE", True)
        ' The key is opened read-only just to test whether it exists; the key returned by
        ' CreateSubKey is closed at once.
        tempKey = objKey.OpenSubKey(strKey)
        If tempKey Is Nothing Then
            objKey.CreateSubKey(strKey).Close()
        Else
            tempKey.Close()
        End If
        objKey.Close()
    End Sub
    Public Shared Function ssReadKeyInHKCU(strKey As String, strStringValue As String, Optional strDefault As String = "", Optional blnAllowZLS As Boolean = False) As String
        Dim objKey As RegistryKey
        Dim tempstr As String

        Try
            objKey = Registry.CurrentUser.OpenSubKey("Software\" & strKey, False)
            ' If the key is missing, objKey is Nothing and this call throws, which the Catch turns
            ' into strDefault; an absent value reads as "".
            tempstr = objKey.GetValue(strStringValue, "")
            objKey.Close()
            ' With blnAllowZLS True, an empty or absent value comes back as "" instead of
            ' strDefault.
            If blnAllowZLS = False Then
                If tempstr = "" Then tempstr = strDefault
            End If
            Return tempstr
        Catch ex As Exception
            Return strDefault
        End Try
    End Function
    Public Shared Sub ssWriteKeyInHKCU(strKey As String, strStringValue As String, strValue As String)
        Dim objReg As RegistryKey
        Dim objKey As RegistryKey

        If strValue Is Nothing Then
            strValue = ""
        End If
        objReg = Microsoft.Win32.Registry.CurrentUser
        objKey = objReg.OpenSubKey("Software\" & strKey, True)
        objKey.SetValue(strStringValue, strValue)
        objKey.Close()
    End Sub
    Public Shared Sub ssDeleteKeyInHKCU(strKey As String)
        Dim objReg As RegistryKey
        Dim objKey As RegistryKey
        objReg = Microsoft.Win32.Registry.CurrentUser
        objKey = objReg.OpenSubKey("Software", True)
        ' With False, a missing subkey raises no error, but a subkey that has its own subkeys
        ' makes DeleteSubKey throw.
        objKey.DeleteSubKey(strKey, False)
        objKey.Close()
    End Sub
    Public Shared Function ssGetKeyValueListinHKCU(strKey As String, strStringValue As String) As String()
        Dim objKey As RegistryKey
        Dim strReturn(0) As String
        Dim i As Short
        objKey = Registry.CurrentUser.OpenSubKey("Software\" & strKey, False)
        ' A missing key gives the one-element array holding Nothing.
        If objKey Is Nothing Then Return strReturn
        ' Values are looked up as the prefix plus 1 to ValueCount. For prefix "File" with three
        ' values, slots 1 to 3 hold "File1|…" to "File3|…", and slot 0 stays Nothing.
        For i = 1 To objKey.ValueCount
            ReDim Preserve strReturn(i)
            strReturn(i) = strStringValue & i.ToString & "|" & objKey.GetValue(strStringValue & i.ToString)
        Next
        objKey.Close()
        Return strReturn
    End Function

    ' For HKLM---------------------------------------------------

    Public Shared Sub ssCreateKeyInHKLM(strKey As String)
        Dim objReg As RegistryKey
        Dim objKey As RegistryKey
        Dim tempKey As RegistryKey

        objReg = Microsoft.Win32.Registry.LocalMachine
        objKey = objReg.OpenSubKey("SOFTWARE", True)
        tempKey = objKey.OpenSubKey(strKey)
        If tempKey Is Nothing Then
            objKey.CreateSubKey(strKey).Close()
        Else
            tempKey.Close()
        End If
        objKey.Close()
    End Sub
    Public Shared Function ssReadKeyInHKLM(strKey As String, strStringValue As String, Optional strDefault As String = "") As String
        Dim objKey As RegistryKey
        Dim tempstr As String

        Try
            objKey = Registry.LocalMachine.OpenSubKey("Software\" & strKey, False)
            tempstr = objKey.GetValue(strStringValue, "")
            objKey.Close()
            ' Unlike the HKCU reader, this has no blnAllowZLS, so an empty value always becomes
            ' strDefault.
            If tempstr = "" Then tempstr = strDefault
            Return tempstr
        Catch ex As Exception
            Return strDefault
        End Try
    End Function
    Public Shared Sub ssWriteKeyInHKLM(strKey As String, strStringValue As String, strValue As String)
        Dim objReg As RegistryKey
        Dim objKey As RegistryKey

        ' SetValue rejects Nothing, so it is stored as "", as in ssWriteKeyInHKCU.
        If strValue Is Nothing Then
            strValue = ""
        End If
        objReg = Microsoft.Win32.Registry.LocalMachine
        objKey = objReg.OpenSubKey("Software\" & strKey, True)
        objKey.SetValue(strStringValue, strValue)
        objKey.Close()
    End Sub
    Public Shared Sub ssDeleteKeyInHKLM(strKey As String)
        Dim objReg As RegistryKey
        Dim objKey As RegistryKey

        objReg = Microsoft.Win32.Registry.LocalMachine
        objKey = objReg.OpenSubKey("Software", True)
        objKey.DeleteSubKey(strKey, False)
        objKey.Close()
    End Sub
End Class
