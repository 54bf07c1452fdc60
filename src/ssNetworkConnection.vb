Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Maps and unmaps drive letters through mpr.dll. Failures are raised as Win32Exception carrying
''' the returned system error code.
''' </summary>
Public Class ssNetworkConnection
    Public Const NO_ERROR As UInteger = 0
    Public Const RESOURCETYPE_DISK As UInteger = 1
    Public Const CONNECT_UPDATE_PROFILE As UInteger = 1

    ''' <summary>
    ''' The wide-character entry point matches the LPWStr marshalling of the string arguments and of
    ''' the NETRESOURCE fields. The structure is passed ByRef so the native side receives a pointer
    ''' to it.
    ''' </summary>
    <DllImport("mpr.dll", EntryPoint:="WNetAddConnection2W")> _
    Public Shared Function WNetAddConnection2(ByRef lpNetResource As NETRESOURCE, _
        <[In]()> <MarshalAs(UnmanagedType.LPWStr)> ByVal lpPassword As String, _
        <[In]()> <MarshalAs(UnmanagedType.LPWStr)> ByVal lpUserName As String, _
        ByVal dwFlags As UInteger) As UInteger
    End Function

    ''' <summary>
    ''' fForce is marshalled as a 4-byte Win32 BOOL.
    ''' </summary>
    <DllImport("mpr.dll", EntryPoint:="WNetCancelConnection2W")> _
    Public Shared Function WNetCancelConnection2(<[In]()> <MarshalAs(UnmanagedType.LPWStr)> ByVal lpName As String, _
        ByVal dwFlags As UInteger, <MarshalAs(UnmanagedType.Bool)> ByVal fForce As Boolean) As UInteger
    End Function

    ''' <summary>
    ''' Maps a network share to a local drive
    ''' </summary>
    ''' <param name="UncPath">Network share - For example, "\\server\Shared"</param>
    ''' <param name="DriveLetter">Ex: "P" or "P:"</param>
    ''' <param name="Persistent">
    ''' <para>True to reconnect on login;</para> 
    ''' <para>False otherwise</para> 
    ''' </param>
    ''' <param name="ConnectionUsername">required if the current thread is not associated with the output of LogonUser</param>
    ''' <param name="ConnectionPassword">required if the current thread is not associated with the output of LogonUser</param>
    ''' <remarks>This can be used when you do not need to see the drive in the 'My Computer' section</remarks>
    Public Shared Sub MapNetworkDrive(ByVal UncPath As String, ByVal DriveLetter As Char, ByVal Persistent As Boolean, Optional ByVal ConnectionUsername As String = Nothing, Optional ByVal ConnectionPassword As String = Nothing)
        ' Only Nothing or empty text is rejected here. Path format errors come back from the
        ' native call as a Win32Exception.
        If String.IsNullOrEmpty(UncPath) Then
            Throw New ArgumentException("No UNC path specified", "UncPath")
        End If

        ' Only dwType, lpLocalName and lpRemoteName are set. The other fields stay zero or
        ' Nothing, which leaves the choice of network provider to the system.
        Dim nr As NETRESOURCE = New NETRESOURCE()
        nr.dwType = RESOURCETYPE_DISK
        If DriveLetter = "" Then
            nr.lpLocalName = ""
        Else
            ' DriveLetter is a single Char, so "P" becomes "P:".
            nr.lpLocalName = DriveLetter & ":"
        End If
        nr.lpRemoteName = UncPath

        ' With 0 the mapping lasts only for this logon session. CONNECT_UPDATE_PROFILE stores it
        ' in the user profile so it is restored at the next logon.
        Dim flags As UInteger = 0
        If Persistent Then flags = CONNECT_UPDATE_PROFILE

        ' The native order is password first, then user name. Nothing for both connects with the
        ' current user's credentials.
        Dim lpResult As UInteger = WNetAddConnection2(nr, ConnectionPassword, ConnectionUsername, flags)

        If lpResult <> NO_ERROR Then Throw New Win32Exception(Convert.ToInt32(lpResult))
    End Sub

    ''' <summary>
    ''' Removes a mapped network share
    ''' </summary>
    ''' <param name="DriveLetter">Ex: "P" or "P:"</param>
    ''' <param name="Force">True to disconnect regardless of a pending connection; False to honor the pending connection flag</param>
    ''' <remarks>This functions is very picky regarding the DriveLetter parameter: 'P' and 'P:' will both work, but other letters like 'p' will throw an error.</remarks>
    Public Shared Sub RemoveNetworkDrive(ByVal DriveLetter As String, ByVal Force As Boolean)
        Dim lpResult As UInteger

        ' Longer text such as "P:" is passed unchanged, while a single letter gets ":" appended. A
        ' DriveLetter of Nothing throws at Length.
        If DriveLetter.Length > 1 Then
            ' CONNECT_UPDATE_PROFILE also removes the stored profile entry, so the drive is not
            ' reconnected at the next logon.
            lpResult = WNetCancelConnection2(DriveLetter, CONNECT_UPDATE_PROFILE, Force)
        Else
            lpResult = WNetCancelConnection2(DriveLetter & ":", CONNECT_UPDATE_PROFILE, Force)
        End If

        If lpResult <> NO_ERROR Then Throw New Win32Exception(Convert.ToInt32(lpResult))
    End Sub

#Region "Structures for WNetAddConnection2"
    ''' <summary>
    ''' The NETRESOURCE structure contains information about a network resource.
    ''' </summary>
    ''' <remarks>
    ''' More info: http://msdn.microsoft.com/en-us/library/windows/desktop/aa385353(v=vs.85).aspx
    ''' </remarks>
    Public Structure NETRESOURCE
        ''' <summary>
        ''' The scope of the enumeration.
        ''' </summary>
        Public dwScope As UInteger
        ''' <summary>
        ''' The type of resource. This member can be one of the following values: RESOURCETYPE_DISK, RESOURCETYPE_PRINT or RESOURCETYPE_ANY. 
        ''' </summary>
        Public dwType As UInteger
        ''' <summary>
        ''' The display options for the network object in a network browsing user interface.
        ''' </summary>
        Public dwDisplayType As UInteger
        ''' <summary>
        ''' How the resource is used, if the dwType member specifies RESOURCETYPE_ANY.
        ''' </summary>
        Public dwUsage As UInteger
        ''' <summary>
        ''' The name of a local device.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Public lpLocalName As String
        ''' <summary>
        ''' The remote network name
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Public lpRemoteName As String
        ''' <summary>
        ''' Pointer to a comment associated with the network resource at logon. 
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Public lpComment As String
        ''' <summary>
        ''' Pointer to the name of the network provider that owns the network resource.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Public lpProvider As String
    End Structure

#End Region
End Class
