Imports System.Runtime.InteropServices

Public Class CYRIBEXNetWork
    Implements IDisposable
    '----------------------------------------------------------------------------------------------------------------------------------------
    '构造函数、析构函数
    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Each call passes one remembered name, so NetDisConnect cancels every entry equal to it,
    ''' ignoring case. The array is then set to Nothing, so a second Dispose does nothing.
    ''' </summary>
    Public Overridable Sub Dispose() Implements System.IDisposable.Dispose
        Try
            ' The field starts as Dispose_Disconnect, so cancelling connections on Dispose is the
            ' default.
            If Me.IntCls_DisconnectStyle = CYRIBEX_NW_DISCONNECT_STYLE.Dispose_Disconnect Then
                If Me.StrCls_ConnectName IsNot Nothing Then
                    For I As Integer = 0 To Me.StrCls_ConnectName.Length - 1
                        Call NetDisConnect(Me.StrCls_ConnectName(I))
                    Next
                    Me.StrCls_ConnectName = Nothing
                End If
            End If

        Catch Ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Win32 error codes that the WNet functions return; 0 means success.
    ''' </summary>
    Public Enum CYRIBEX_NW_ERROR As Integer
        NO_ERROR = 0
        ERROR_ACCESS_DENIED = 5
        ERROR_ALREADY_ASSIGNED = 85
        ERROR_BAD_DEV_TYPE = 66
        ERROR_BAD_DEVICE = 1200
        ERROR_BAD_NET_NAME = 67
        ERROR_BAD_PROFILE = 1206
        ERROR_BAD_PROVIDER = 1204
        ERROR_BUSY = 170
        ERROR_CANCELLED = 1223
        ERROR_CANNOT_OPEN_PROFILE = 1205
        ERROR_DEVICE_ALREADY_REMEMBERED = 1202
        ERROR_EXTENDED_ERROR = 1208
        ERROR_INVALID_PASSWORD = 86
        ERROR_NO_NET_OR_BAD_PATH = 1203
        ERROR_SESSION_CREDENTIAL_CONFLICT = 1219
        ERROR_NO_NETWORK = 1222
        ERROR_ACCOUNT_DISABLED = 1331
    End Enum
    Public Enum CYRIBEX_NW_DISCONNECT_STYLE As Integer
        Dispose_Disconnect = 0
        Dispose_NotDisconnect = 1
    End Enum
    ''' <summary>
    ''' One enum serves the dwScope, dwType, dwDisplayType and dwUsage fields, so unrelated names
    ''' share values, such as RESOURCE_CONNECTED and RESOURCETYPE_DISK both being 1.
    ''' RESOURCEUSAGE_ALL is &amp;H1 Or &amp;H2 Or &amp;H10 = &amp;H13.
    ''' </summary>
    Public Enum CYRIBEX_NW_RESOURCE As Integer
        RESOURCE_CONNECTED = &H1
        RESOURCE_GLOBALNET = &H2
        RESOURCE_REMEMBERED = &H3
        RESOURCE_RECENT = &H4
        RESOURCE_CONTEXT = &H5
        RESOURCETYPE_ANY = &H0
        RESOURCETYPE_DISK = &H1
        RESOURCETYPE_PRINT = &H2
        RESOURCETYPE_RESERVED = &H8
        RESOURCETYPE_UNKNOWN = &HFFFFFFFF
        RESOURCEUSAGE_CONNECTABLE = &H1
        RESOURCEUSAGE_CONTAINER = &H2
        RESOURCEUSAGE_NOLOCALDEVICE = &H4
        RESOURCEUSAGE_SIBLING = &H8
        RESOURCEUSAGE_ATTACHED = &H10
        RESOURCEUSAGE_ALL = (RESOURCEUSAGE_CONNECTABLE Or RESOURCEUSAGE_CONTAINER Or RESOURCEUSAGE_ATTACHED)
        RESOURCEUSAGE_RESERVED = &H80000000
        RESOURCEDISPLAYTYPE_GENERIC = &H0
        RESOURCEDISPLAYTYPE_DOMAIN = &H1
        RESOURCEDISPLAYTYPE_SERVER = &H2
        RESOURCEDISPLAYTYPE_SHARE = &H3
        RESOURCEDISPLAYTYPE_FILE = &H4
        RESOURCEDISPLAYTYPE_GROUP = &H5
        RESOURCEDISPLAYTYPE_NETWORK = &H6
        RESOURCEDISPLAYTYPE_ROOT = &H7
        RESOURCEDISPLAYTYPE_SHAREADMIN = &H8
        RESOURCEDISPLAYTYPE_DIRECTORY = &H9
        RESOURCEDISPLAYTYPE_TREE = &HA
        RESOURCEDISPLAYTYPE_NDSCONTAINER = &HB
    End Enum
    ''' <summary>
    ''' Bit flags for the dwFlags argument of WNetAddConnection3; NetAddConect uses only
    ''' CONNECT_INTERACTIVE (&amp;H8).
    ''' </summary>
    Public Enum CYRIBEX_NW_CONNECTIONS As Integer
        CONNECT_UPDATE_PROFILE = &H1
        CONNECT_UPDATE_RECENT = &H2
        CONNECT_TEMPORARY = &H4
        CONNECT_INTERACTIVE = &H8
        CONNECT_PROMPT = &H10
        CONNECT_NEED_DRIVE = &H20
        CONNECT_REFCOUNT = &H40
        CONNECT_REDIRECT = &H80
        CONNECT_LOCALDRIVE = &H100
        CONNECT_CURRENT_MEDIA = &H200
        CONNECT_DEFERRED = &H400
        CONNECT_RESERVED = &HFF000000
    End Enum

    ''' <summary>
    ''' Sequential layout matches the native NETRESOURCEW: four 32-bit integers followed by four
    ''' wide-string pointers. Changing the field order or the types would corrupt the call.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
Public Structure NETRESOURCE
    Public dwScope As Integer
    Public dwType As Integer
    Public dwDisplayType As Integer
    Public dwUsage As Integer
    <MarshalAs(UnmanagedType.LPWStr)> Public lpLocalName As String
    <MarshalAs(UnmanagedType.LPWStr)> Public lpRemoteName As String
    <MarshalAs(UnmanagedType.LPWStr)> Public lpComment As String
    <MarshalAs(UnmanagedType.LPWStr)> Public lpProvider As String
End Structure

Private IntCls_DisconnectStyle As CYRIBEX_NW_DISCONNECT_STYLE = CYRIBEX_NW_DISCONNECT_STYLE.Dispose_Disconnect
''' <summary>
''' Names of connections opened successfully, growing by one element per success. It is Nothing
''' before the first success and after Dispose.
''' </summary>
Private StrCls_ConnectName() As String = Nothing
''' <summary>
''' The NETRESOURCE is passed ByRef so the API receives a pointer to it; the result is 0 or a Win32
''' error code.
''' </summary>
<DllImport("mpr.dll", EntryPoint:="WNetAddConnection3W", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, _
    CallingConvention:=CallingConvention.StdCall)> _
    Public Shared Function WNetAddConnection3( _
        ByVal hwndOwner As IntPtr, _
        ByRef lpNetResource As NETRESOURCE, _
        ByVal Password As String, _
        ByVal UserName As String, _
        ByVal Flag As Integer _
    ) As Integer
End Function


<DllImport("mpr.dll", EntryPoint:="WNetCancelConnection2W", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)> _
Public Shared Function WNetCancelConnection2(ByVal lpName As String, ByVal Flag As Integer, ByVal Force As Integer) As Integer
End Function
    ''' <summary>
    ''' Returns True only when the path starts with two separators, has a separator after the server
    ''' name, the user name is non-empty, and the API returns 0. IntVal_Hanlde owns any dialog that
    ''' CONNECT_INTERACTIVE lets the system show.
    ''' </summary>
    Public Function NetAddConect(ByVal StrVal_UserName As String, _
                                 ByVal StrVal_PassWord As String, _
                                 ByVal StrVal_Folder As String, _
                                 ByVal StrVal_Name As String, _
                                 ByVal IntVal_Hanlde As IntPtr) As Boolean
        Dim BlnVal_ReturnValue As Boolean = False
        Try
            Dim StrVal_LocName As String = Nothing
            Dim StrVal_RmtName As String = Nothing
            If Not String.IsNullOrEmpty(StrVal_Folder) AndAlso StrVal_Folder.StartsWith(System.IO.Path.DirectorySeparatorChar & System.IO.Path.DirectorySeparatorChar) Then
                ' Searching from index 2 skips the leading pair. For "\\srv\share\dir" the first
                ' hit is 5 and the next is 11, giving "\\srv\share". For "\\srv\share" there is no
                ' second hit, so the whole string is used. "\\srv" fails this test and the method
                ' returns False.
                Dim IntVal_Stroffset As Integer = StrVal_Folder.IndexOf(System.IO.Path.DirectorySeparatorChar, 2)
                If IntVal_Stroffset <> -1 Then
                    IntVal_Stroffset = StrVal_Folder.IndexOf(System.IO.Path.DirectorySeparatorChar, IntVal_Stroffset + 1)
                    If IntVal_Stroffset = -1 Then
                        StrVal_RmtName = StrVal_Folder & ChrW(0)
                    Else
                        StrVal_RmtName = StrVal_Folder.Substring(0, IntVal_Stroffset) & ChrW(0)
                    End If

                    ' A lone null character is an empty local name, so no drive letter is
                    ' redirected.
                    StrVal_LocName = ChrW(0)
                    ' No connection is attempted without a user name.
                    If Not String.IsNullOrEmpty(StrVal_UserName) Then
                        Dim StrVal_UserName1 As String = StrVal_UserName
                        Dim StrVal_Password1 As String = StrVal_PassWord
                        If String.IsNullOrEmpty(StrVal_Password1) Then
                            ' An empty password becomes a single null character, so it reaches the
                            ' API as an empty string rather than a null pointer.
                            StrVal_Password1 = ChrW(0)
                        End If

                        ' dwScope, dwDisplayType, dwUsage and lpComment keep their default zero or
                        ' Nothing values.
                        Dim NRS As NETRESOURCE
                        NRS.dwType = CYRIBEX_NW_RESOURCE.RESOURCETYPE_ANY
                        NRS.lpLocalName = StrVal_LocName
                        NRS.lpRemoteName = StrVal_RmtName
                        NRS.lpProvider = Nothing
                        Dim IntVal_ReturnValue As Integer = WNetAddConnection3(IntVal_Hanlde, NRS, StrVal_Password1, StrVal_UserName1, CYRIBEX_NW_CONNECTIONS.CONNECT_INTERACTIVE)

                        ' Any non-zero error code is discarded here, and the method returns False.
                        If IntVal_ReturnValue = 0 Then
                            Dim StrVal_ConnectName As String = Nothing
                            ' If the local name comes back empty, the remote name is recorded as
                            ' the connection name.
                            If String.IsNullOrEmpty(NRS.lpLocalName) Then
                                StrVal_ConnectName = NRS.lpRemoteName
                            Else
                                StrVal_ConnectName = NRS.lpLocalName
                            End If

                            Dim IntVal_Size As Integer = 0
                            If StrCls_ConnectName IsNot Nothing Then
                                IntVal_Size = StrCls_ConnectName.Length
                            End If

                            ' Grows the array by one slot. From Nothing, the size is 0 and the
                            ' name lands at index 0; with two names already stored, it lands at
                            ' index 2. Connecting to the same share twice stores it twice.
                            ReDim Preserve StrCls_ConnectName(IntVal_Size)
                            StrCls_ConnectName(IntVal_Size) = StrVal_ConnectName
                            BlnVal_ReturnValue = True
                        End If

                    End If

                End If

            End If

        Catch Ex As Exception

        End Try

        Return BlnVal_ReturnValue
    End Function
    ''' <summary>
    ''' With no name, every recorded connection is cancelled; otherwise only case-insensitive
    ''' matches are. Names are never removed from the array. The result is False when nothing is
    ''' recorded or any cancel fails, and True when a given name matches nothing.
    ''' </summary>
    Public Function NetDisConnect(Optional ByVal StrVal_ConnectName As String = Nothing, _
                                  Optional ByVal IntVal_Flag As Integer = 0, _
                                  Optional ByVal BlnVal_Force As Boolean = False) As Boolean
        Dim BlnVal_ReturnValue As Boolean = False
        Try
            If StrCls_ConnectName IsNot Nothing Then
                Dim BlnVal_CancelError As Boolean = False
                For I As Integer = 0 To StrCls_ConnectName.Length - 1
                    Dim BlnVal_Check As Boolean = False
                    If Not String.IsNullOrEmpty(StrVal_ConnectName) Then
                        If StrCls_ConnectName(I).ToUpper = StrVal_ConnectName.ToUpper Then
                            BlnVal_Check = True
                        End If

                    Else
                        BlnVal_Check = True
                    End If

                    If BlnVal_Check = True Then
                        Dim StrVal_CancelName As String = StrCls_ConnectName(I) & ChrW(0)
                        Dim Val_Force As Integer = 0
                        ' VB True is -1; any non-zero Force value asks the API to cancel even with
                        ' open files.
                        If BlnVal_Force Then
                            Val_Force = -1
                        Else
                            Val_Force = 0
                        End If

                        Dim Val_Reurnvalue As Integer = WNetCancelConnection2(StrVal_CancelName, IntVal_Flag, Val_Force)

                        ' A failure does not stop the loop, so the remaining connections are still
                        ' attempted.
                        If Val_Reurnvalue <> 0 Then
                            BlnVal_CancelError = True
                        End If

                    End If

                Next

                If Not BlnVal_CancelError = True Then
                    BlnVal_ReturnValue = True
                End If

            End If

        Catch Ex As Exception

        End Try

        Return BlnVal_ReturnValue
    End Function

End Class
