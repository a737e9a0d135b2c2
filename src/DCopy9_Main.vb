Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Management

Public Class CYRIBEXPG_Main
	''' <summary>
	''' Pairs a display name with an encoding. ToString returns the name so the object can be listed
	''' directly in a Windows Forms control.
	''' </summary>
	Public Class CYRIBEX_EncodeInfo
        Private Str_Name As String = Nothing
		Private Enc As System.Text.Encoding = Nothing
		Public Sub New(ByVal_Name As String, ByVal_Enc As System.Text.Encoding)
			Try
                Str_Name = ByVal_Name
				Enc = ByVal_Enc
			Catch ex As Exception
			End Try
        End Sub
        ''' <summary>
        ''' Returns the encoding exactly as passed to the constructor, which may be Nothing.
        ''' </summary>
        Public ReadOnly Property Encode As Encoding
            Get
                Return Enc
            End Get
        End Property
        Public Overrides Function ToString() As String
            ' Calls ToString on the stored name, so the name must not be Nothing or a
            ' NullReferenceException is thrown.
            ToString = Str_Name.ToString
        End Function
    End Class
End Class


Public Class CYRIBEXProcess
	Implements IDisposable
    '// -----------------------------------------------
    Private Const MAX_PATH As Integer = 260
    '// -----------------------------------------------
    Private Declare Auto Function EnumProcesses Lib "psapi.dll" (<[In](), Out(), MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.U4)> ByVal processIds() As Integer, ByVal size As Integer, <Out()> ByRef needed As Integer) As Boolean
    <DllImport("kernel32.dll")> Private Shared Function OpenProcess(ByVal dwDesiredAccess As Integer, <MarshalAs(UnmanagedType.Bool)> ByVal bInheritHandle As Boolean, ByVal dwProcessId As Integer) As IntPtr
    End Function
    Declare Auto Function GetModuleFileNameExW Lib "psapi.dll" (ByVal hProcess As IntPtr, ByVal hModule As IntPtr, ByVal ModuleName As String, ByVal nSize As Integer) As Integer
    Declare Auto Function EnumProcessModules Lib "psapi.dll" (ByVal hProcess As IntPtr, ByRef lphModule As IntPtr, ByVal cb As Integer, ByRef cbNeeded As Integer) As Integer
    Private Declare Function GetCurrentProcess Lib "kernel32.dll" () As IntPtr
    Private Declare Function OpenProcessToken Lib "advapi32.dll" (ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Boolean
    Private Declare Function CloseHandle Lib "kernel32.dll" (hHandle As IntPtr) As Boolean
    Private Declare Auto Function LookupPrivilegeValue Lib "advapi32.dll" (ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As Long) As Boolean
    Private Declare Function AdjustTokenPrivileges Lib "advapi32.dll" (ByVal TokenHandle As IntPtr, ByVal DisableAllPrivileges As Boolean, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByVal PreviousState As IntPtr, ByVal ReturnLength As IntPtr) As Boolean
    '// -----------------------------------------------
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Private Structure TOKEN_PRIVILEGES
		''' <summary>
		''' Field order and Pack:=1 must match the native layout: 4 bytes count, 8 bytes LUID, 4
		''' bytes attributes, 16 bytes in all.
		''' </summary>
		Public PrivilegeCount As Integer
		Public Luid As Long
		Public Attributes As Integer
	End Structure
	'// -----------------------------------------------
	Public Class CYRIBEX_ProcessInfo
		Public Caption As String = Nothing
		Public CommandLine As String = Nothing
		Public CreationClassName As String = Nothing
		Public CreationDate As Date = Nothing
		Public CSCreationClassName As String = Nothing
		Public CSName As String = Nothing
		Public Description As String = Nothing
		Public ExecutablePath As String = Nothing
		Public ExecutionState As UShort
		Public Handle As String = Nothing
		Public HandleCount As UInteger
		Public InstallDate As Date = Nothing
		Public KernelModeTime As ULong
		Public MaximumWorkingSetSize As UInteger
		Public MinimumWorkingSetSize As UInteger
		Public Name As String = Nothing
		Public OSCreationClassName As String = Nothing
		Public OSName As String = Nothing
		Public OtherOperationCount As ULong
		Public OtherTransferCount As ULong
		Public PageFaults As UInteger
		Public PageFileUsage As UInteger
		Public ParentProcessId As UInteger
		Public PeakPageFileUsage As UInteger
		Public PeakVirtualSize As ULong
		Public PeakWorkingSetSize As UInteger
		Public Priority As UInteger
		Public PrivatePageCount As ULong
		Public ProcessId As UInteger
		Public QuotaNonPagedPoolUsage As UInteger
		Public QuotaPagedPoolUsage As UInteger
		Public QuotaPeakNonPagedPoolUsage As UInteger
		Public QuotaPeakPagedPoolUsage As UInteger
		Public ReadOperationCount As ULong
		Public ReadTransferCount As ULong
		Public SessionId As UInteger
		Public Status As String = Nothing
		Public TerminationDate As Date = Nothing
		Public ThreadCount As UInteger
		Public UserModeTime As ULong
		Public VirtualSize As ULong
		Public WindowsVersion As String = Nothing
		Public WorkingSetSize As ULong
		Public WriteOperationCount As ULong
		Public WriteTransferCount As ULong
	End Class
	'// -----------------------------------------------
	'// -----------------------------------------------
    Public Enum CYRIBEX_PROCESS As Integer
        PROCESS_TERMINATE = &H1
        PROCESS_CREATE_THREAD = &H2
        PROCESS_SET_SESSIONID = &H4
        PROCESS_VM_OPERATION = &H8
        PROCESS_VM_READ = &H10
        PROCESS_VM_WRITE = &H20
        PROCESS_DUP_HANDLE = &H40
        PROCESS_CREATE_PROCESS = &H80
        PROCESS_SET_QUOTA = &H100
        PROCESS_SET_INFORMATION = &H200
        PROCESS_QUERY_INFORMATION = &H400
        ''' <summary>
        ''' &amp;HF0000 Or &amp;H100000 Or &amp;HFFF gives &amp;H1F0FFF.
        ''' </summary>
        PROCESS_ALL_ACCESS = STANDARD_RIGHTS_REQUIRED Or SYNCHRONIZE Or &HFFF
    End Enum
    '// -----------------------------------------------
    '// -----------------------------------------------
    Private Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
    Private Const SYNCHRONIZE As Integer = &H100000
    '// -----------------------------------------------
    ' https://msdn.microsoft.com/en-us/library/windows/desktop/aa375728(v=vs.85).aspx
    Public Enum CYRIBEX_SE_NO As Integer
		SE_CREATE_TOKEN_NAME = 2
		SE_ASSIGNPRIMARYTOKEN_NAME = 3
		SE_LOCK_MEMORY_NAME = 4
		SE_INCREASE_QUOTA_NAME = 5
		SE_UNSOLICITED_INPUT_NAME = 6
		SE_MACHINE_ACCOUNT_NAME = 7
		SE_TCB_NAME = 8
		SE_SECURITY_NAME = 9
		SE_TAKE_OWNERSHIP_NAME = 10
		SE_LOAD_DRIVER_NAME = 11
		SE_SYSTEM_PROFILE_NAME = 12
		SE_SYSTEMTIME_NAME = 13
		SE_PROF_SINGLE_PROCESS_NAME = 14
		SE_INC_BASE_PRIORITY_NAME = 15
		SE_CREATE_PAGEFILE_NAME = 16
		SE_CREATE_PERMANENT_NAME = 17
		SE_BACKUP_NAME = 18
		SE_RESTORE_NAME = 19
		SE_SHUTDOWN_NAME = 20
		SE_DEBUG_NAME = 21
		SE_AUDIT_NAME = 22
		SE_SYSTEM_ENVIRONMENT_NAME = 23
		SE_CHANGE_NOTIFY_NAME = 24
		SE_REMOTE_SHUTDOWN_NAME = 25
		SE_UNDOCK_NAME = 26
		SE_SYNC_AGENT_NAME = 27
		SE_ENABLE_DELEGATION_NAME = 28
		SE_MANAGE_VOLUME_NAME = 29
		SE_IMPERSONATE_NAME = 30
		SE_CREATE_GLOBAL_NAME = 31
		SE_TRUSTED_CREDMAN_ACCESS_NAME = 32
		SE_RELABEL_NAME = 33
		SE_INC_WORKING_SET_NAME = 34
		SE_TIME_ZONE_NAME = 35
		SE_CREATE_SYMBOLIC_LINK_NAME = 36
	End Enum
	'// -----------------------------------------------
	'// -----------------------------------------------
	'// -----------------------------------------------
	Public Sub Dispose() Implements IDisposable.Dispose

    End Sub
	'// -----------------------------------------------
	Public Function GetProgramProcess(ByRef ClsRef_PInfoList As ArrayList) As Boolean
        GetProgramProcess = False
        Try
            ' A list passed in is appended to, not cleared. Nothing gets a new list, which is
            ' handed back through the ByRef parameter.
            If ClsRef_PInfoList Is Nothing Then ClsRef_PInfoList = New ArrayList
            Using mcs As ManagementClass = New ManagementClass("Win32_Process")
                Dim MOC As ManagementObjectCollection = Nothing
                Try
                    MOC = mcs.GetInstances
                    Dim mo As ManagementObject = Nothing
                    For Each mo In MOC
                        ' https://msdn.microsoft.com/en-us/library/windows/desktop/aa394372(v=vs.85).aspx
                        Dim Str_ExecutablePath As String = CType(mo("ExecutablePath"), String)
                        '// -----------------------
                        Dim CLS_Info As New CYRIBEX_ProcessInfo
						CLS_Info.ExecutablePath = Str_ExecutablePath
						CLS_Info.Caption = CType(mo("Caption"), String)
						CLS_Info.CommandLine = CType(mo("CommandLine"), String)
						CLS_Info.CreationClassName = CType(mo("CreationClassName"), String)
						CLS_Info.CSCreationClassName = CType(mo("CSCreationClassName"), String)
						CLS_Info.CSName = CType(mo("CSName"), String)
						CLS_Info.Description = CType(mo("Description"), String)
						' WMI returns Nothing for properties it cannot read, often for system or
						' other users' processes. CType then gives 0 for numeric fields and
						' Nothing for strings.
						CLS_Info.ExecutionState = CType(mo("ExecutionState"), UShort)
						CLS_Info.Handle = CType(mo("Handle"), String)
						CLS_Info.HandleCount = CType(mo("HandleCount"), UInteger)
						CLS_Info.InstallDate = CType(mo("InstallDate"), Date)
						CLS_Info.KernelModeTime = CType(mo("KernelModeTime"), ULong)
						CLS_Info.MaximumWorkingSetSize = CType(mo("MaximumWorkingSetSize"), UInteger)
						CLS_Info.MinimumWorkingSetSize = CType(mo("MinimumWorkingSetSize"), UInteger)
						CLS_Info.Name = CType(mo("Name"), String)
						CLS_Info.OSCreationClassName = CType(mo("OSCreationClassName"), String)
						CLS_Info.OSName = CType(mo("OSName"), String)
						CLS_Info.OtherOperationCount = CType(mo("OtherOperationCount"), ULong)
						CLS_Info.OtherTransferCount = CType(mo("OtherTransferCount"), ULong)
						CLS_Info.PageFaults = CType(mo("PageFaults"), UInteger)
						CLS_Info.PageFileUsage = CType(mo("PageFileUsage"), UInteger)
						CLS_Info.ParentProcessId = CType(mo("ParentProcessId"), UInteger)
						CLS_Info.PeakPageFileUsage = CType(mo("PeakPageFileUsage"), UInteger)
						CLS_Info.PeakVirtualSize = CType(mo("PeakVirtualSize"), ULong)
						CLS_Info.PeakWorkingSetSize = CType(mo("PeakWorkingSetSize"), UInteger)
						CLS_Info.Priority = CType(mo("Priority"), UInteger)
						CLS_Info.PrivatePageCount = CType(mo("PrivatePageCount"), ULong)
						CLS_Info.ProcessId = CType(mo("ProcessId"), UInteger)
						CLS_Info.QuotaNonPagedPoolUsage = CType(mo("QuotaNonPagedPoolUsage"), UInteger)
						CLS_Info.QuotaPagedPoolUsage = CType(mo("QuotaPagedPoolUsage"), UInteger)
						CLS_Info.QuotaPeakNonPagedPoolUsage = CType(mo("QuotaPeakNonPagedPoolUsage"), UInteger)
						CLS_Info.QuotaPeakPagedPoolUsage = CType(mo("QuotaPeakPagedPoolUsage"), UInteger)
						CLS_Info.ReadOperationCount = CType(mo("ReadOperationCount"), ULong)
						CLS_Info.ReadTransferCount = CType(mo("ReadTransferCount"), ULong)
						CLS_Info.SessionId = CType(mo("SessionId"), UInteger)
						CLS_Info.Status = CType(mo("Status"), String)
						CLS_Info.TerminationDate = CType(mo("TerminationDate"), Date)
						CLS_Info.ThreadCount = CType(mo("ThreadCount"), UInteger)
						CLS_Info.UserModeTime = CType(mo("UserModeTime"), ULong)
						CLS_Info.VirtualSize = CType(mo("VirtualSize"), ULong)
						CLS_Info.WindowsVersion = CType(mo("WindowsVersion"), String)
						CLS_Info.WorkingSetSize = CType(mo("WorkingSetSize"), ULong)
						CLS_Info.WriteOperationCount = CType(mo("WriteOperationCount"), ULong)
						CLS_Info.WriteTransferCount = CType(mo("WriteTransferCount"), ULong)
                        ClsRef_PInfoList.Add(CLS_Info)
                        '// -----------------------
                        mo.Dispose()
                    Next
                Catch ex As Exception
                Finally
                    ' The collection is disposed in Finally, so it is released even when reading a
                    ' process throws.
                    If Not MOC Is Nothing Then
						MOC.Dispose()
						MOC = Nothing
					End If
				End Try
            End Using
            ' This is reached even when the inner Catch has swallowed an error mid-loop, so True
            ' can come with a partial list. False only comes from an error outside that inner
            ' block.
            GetProgramProcess = True
        Catch ex As Exception
        End Try
    End Function
    '// -----------------------------------------------
    Public Function GetModuleFileName(ByVal IntVal_ProcessID As Integer) As String
        Dim RetParamInt As Integer = 0
        Dim RetParamStr As String = Nothing
        Dim HProc As IntPtr = IntPtr.Zero
        Dim ModuleArray(1023) As IntPtr
        Dim cbNeeded As Integer = 0
        Try
            ' Opening can fail for processes of other users or protected processes. The handle
            ' then stays zero and the function returns Nothing.
            HProc = OpenProcess(CYRIBEX_PROCESS.PROCESS_QUERY_INFORMATION Or CYRIBEX_PROCESS.PROCESS_VM_READ, False, IntVal_ProcessID)
            If Not HProc = IntPtr.Zero Then
                ' ModuleArray(0) is passed ByRef so the native call fills the whole array from its
                ' first element. cb is 1024 slots times the pointer size, e.g. 8192 bytes in a
                ' 64-bit process. The first entry is the process's main executable module.
                RetParamInt = EnumProcessModules(HProc, ModuleArray(0), ModuleArray.Length * Marshal.SizeOf(ModuleArray(0)), cbNeeded)
                If Not RetParamInt = 0 Then
                    Dim module_name As String = Space(520)
                    Dim nSize As Integer = MAX_PATH
                    ' nSize is 260 characters while the buffer holds 520. The return value is the
                    ' count of characters copied, so 0 means failure.
                    RetParamInt = GetModuleFileNameExW(HProc, ModuleArray(0), module_name, nSize)
                    If Not RetParamInt = 0 Then
                        ' Only the copied characters are kept; the rest of the space-filled buffer
                        ' is dropped.
                        RetParamStr = module_name.Substring(0, RetParamInt)
                    End If
                End If
            End If
        Catch ex As Exception
        Finally
            ' The handle is closed in Finally so it is released even when a call in between
            ' throws.
            If Not HProc = IntPtr.Zero Then CloseHandle(HProc)
        End Try
        ' The result is Nothing when the process cannot be opened, has no modules listed, or no
        ' file name is returned.
        Return RetParamStr
    End Function
    '// -----------------------------------------------
    Public Function AdjustToken(ByVal IntVal_No As CYRIBEX_SE_NO, Optional IntVal_ProcessID As Integer = 0) As Boolean
        AdjustToken = False
        Try
            Dim HProc As IntPtr = IntPtr.Zero
            ' A process ID of 0 selects the calling process itself.
            If IntVal_ProcessID = 0 Then
                HProc = GetCurrentProcess()
            Else
                ' Query access is enough to open the token. If the open fails, the handle stays
                ' zero, OpenProcessToken fails, and the function returns False.
                HProc = OpenProcess(CYRIBEX_PROCESS.PROCESS_QUERY_INFORMATION, False, IntVal_ProcessID)
            End If
            Dim hToken As IntPtr = IntPtr.Zero
            Try
                ' &H20 is TOKEN_ADJUST_PRIVILEGES and &H8 is TOKEN_QUERY, the access that
                ' AdjustTokenPrivileges needs on the token.
                If OpenProcessToken(HProc, &H20 Or &H8, hToken) Then
                    Dim tp As TOKEN_PRIVILEGES = New TOKEN_PRIVILEGES()
                    ' &H2 is SE_PRIVILEGE_ENABLED, so the one privilege in the structure is
                    ' switched on rather than removed or disabled.
                    tp.Attributes = &H2
                    ' Exactly one entry follows the count, matching the single Luid and Attributes
                    ' pair in the packed structure.
                    tp.PrivilegeCount = 1
                    ' Enum values with no Case here give Nothing.
                    Dim TmpStr As String = GetSpecialPrivilegeName(IntVal_No)
                    ' Nothing as the system name looks the privilege up on the local machine.
                    If LookupPrivilegeValue(Nothing, TmpStr, tp.Luid) Then
                        ' True means only that the call itself succeeded. Windows also reports
                        ' success when the token does not hold the privilege, and signals that
                        ' case only through the last error.
                        AdjustToken = AdjustTokenPrivileges(hToken, False, tp, 0, IntPtr.Zero, IntPtr.Zero)
                    End If
                End If
            Catch ex As Exception
            Finally
                If hToken <> IntPtr.Zero Then CloseHandle(hToken)
                ' Only a handle from OpenProcess is closed. The value from GetCurrentProcess is a
                ' pseudo-handle and is not closed.
                If IntVal_ProcessID <> 0 AndAlso HProc <> IntPtr.Zero Then CloseHandle(HProc)
            End Try
        Catch ex As Exception
        End Try
    End Function
    '// https://msdn.microsoft.com/en-us/library/windows/desktop/aa375728(v=vs.85).aspx
    Public Function GetSpecialPrivilegeName(ByVal IntVal_No As CYRIBEX_SE_NO) As String
        GetSpecialPrivilegeName = Nothing
        Try
            Select Case IntVal_No
                Case CYRIBEX_SE_NO.SE_ASSIGNPRIMARYTOKEN_NAME : GetSpecialPrivilegeName = "SeAssignPrimaryTokenPrivilege" ' //Replace a process-level token
                Case CYRIBEX_SE_NO.SE_AUDIT_NAME : GetSpecialPrivilegeName = "SeAuditPrivilege" ' //Generate security audits
                Case CYRIBEX_SE_NO.SE_BACKUP_NAME : GetSpecialPrivilegeName = "SeBackupPrivilege" ' //Back up files and directories 
                Case CYRIBEX_SE_NO.SE_CHANGE_NOTIFY_NAME : GetSpecialPrivilegeName = "SeChangeNotifyPrivilege" ' //Bypass traverse checking
                Case CYRIBEX_SE_NO.SE_CREATE_GLOBAL_NAME : GetSpecialPrivilegeName = "SeCreateGlobalPrivilege" ' //Create global objects
                Case CYRIBEX_SE_NO.SE_CREATE_PAGEFILE_NAME : GetSpecialPrivilegeName = "SeCreatePagefilePrivilege" ' //Create a pagefile
                Case CYRIBEX_SE_NO.SE_CREATE_PERMANENT_NAME : GetSpecialPrivilegeName = "SeCreatePermanentPrivilege" ' //Create permanent shared objects
                Case CYRIBEX_SE_NO.SE_CREATE_SYMBOLIC_LINK_NAME : GetSpecialPrivilegeName = "SeCreateSymbolicLinkPrivilege" ' //Create symbolic links
                Case CYRIBEX_SE_NO.SE_CREATE_TOKEN_NAME : GetSpecialPrivilegeName = "SeCreateTokenPrivilege" ' //Create a token object
                Case CYRIBEX_SE_NO.SE_DEBUG_NAME : GetSpecialPrivilegeName = "SeDebugPrivilege" ' //Debug programs
                Case CYRIBEX_SE_NO.SE_ENABLE_DELEGATION_NAME : GetSpecialPrivilegeName = "SeEnableDelegationPrivilege" ' //Enable computer and user accounts to be trusted for delegation
                Case CYRIBEX_SE_NO.SE_IMPERSONATE_NAME : GetSpecialPrivilegeName = "SeImpersonatePrivilege" ' //Impersonate a client after authentication
                Case CYRIBEX_SE_NO.SE_INC_BASE_PRIORITY_NAME : GetSpecialPrivilegeName = "SeIncreaseBasePriorityPrivilege" ' //Increase scheduling priority
                Case CYRIBEX_SE_NO.SE_INCREASE_QUOTA_NAME : GetSpecialPrivilegeName = "SeIncreaseQuotaPrivilege" ' //Adjust memory quotas for a process
                Case CYRIBEX_SE_NO.SE_INC_WORKING_SET_NAME : GetSpecialPrivilegeName = "SeIncreaseWorkingSetPrivilege" ' //Increase a process working set
                Case CYRIBEX_SE_NO.SE_LOAD_DRIVER_NAME : GetSpecialPrivilegeName = "SeLoadDriverPrivilege" ' //Load and unload device drivers
                Case CYRIBEX_SE_NO.SE_LOCK_MEMORY_NAME : GetSpecialPrivilegeName = "SeLockMemoryPrivilege" ' //Lock pages in memory
                Case CYRIBEX_SE_NO.SE_MACHINE_ACCOUNT_NAME : GetSpecialPrivilegeName = "SeMachineAccountPrivilege" ' //Add workstations to domain
                Case CYRIBEX_SE_NO.SE_MANAGE_VOLUME_NAME : GetSpecialPrivilegeName = "SeManageVolumePrivilege" ' //Manage the files on a volume
                Case CYRIBEX_SE_NO.SE_PROF_SINGLE_PROCESS_NAME : GetSpecialPrivilegeName = "SeProfileSingleProcessPrivilege" ' //Profile single process
                Case CYRIBEX_SE_NO.SE_RELABEL_NAME : GetSpecialPrivilegeName = "SeRelabelPrivilege" ' //Modify an object label
                Case CYRIBEX_SE_NO.SE_REMOTE_SHUTDOWN_NAME : GetSpecialPrivilegeName = "SeRemoteShutdownPrivilege" ' //Force shutdown from a remote system
                Case CYRIBEX_SE_NO.SE_RESTORE_NAME : GetSpecialPrivilegeName = "SeRestorePrivilege" ' //Restore files and directories
                Case CYRIBEX_SE_NO.SE_SECURITY_NAME : GetSpecialPrivilegeName = "SeSecurityPrivilege" ' //Manage auditing and security log
                Case CYRIBEX_SE_NO.SE_SHUTDOWN_NAME : GetSpecialPrivilegeName = "SeShutdownPrivilege" ' //Shut down the system
                Case CYRIBEX_SE_NO.SE_SYNC_AGENT_NAME : GetSpecialPrivilegeName = "SeSyncAgentPrivilege" ' //Synchronize directory service data
                Case CYRIBEX_SE_NO.SE_SYSTEM_ENVIRONMENT_NAME : GetSpecialPrivilegeName = "SeSystemEnvironmentPrivilege" ' //Modify firmware environment values
                Case CYRIBEX_SE_NO.SE_SYSTEM_PROFILE_NAME : GetSpecialPrivilegeName = "SeSystemProfilePrivilege" ' //Profile system performance
                Case CYRIBEX_SE_NO.SE_SYSTEMTIME_NAME : GetSpecialPrivilegeName = "SeSystemtimePrivilege" ' //Change the system time
                Case CYRIBEX_SE_NO.SE_TAKE_OWNERSHIP_NAME : GetSpecialPrivilegeName = "SeTakeOwnershipPrivilege" ' //Take ownership of files or other objects
                Case CYRIBEX_SE_NO.SE_TCB_NAME : GetSpecialPrivilegeName = "SeTcbPrivilege" ' //Act as part of the operating system 
                Case CYRIBEX_SE_NO.SE_TIME_ZONE_NAME : GetSpecialPrivilegeName = "SeTimeZonePrivilege" ' //Change the time zone
                Case CYRIBEX_SE_NO.SE_TRUSTED_CREDMAN_ACCESS_NAME : GetSpecialPrivilegeName = "SeTrustedCredManAccessPrivilege" ' //Access Credential Manager as a trusted caller
                Case CYRIBEX_SE_NO.SE_UNDOCK_NAME : GetSpecialPrivilegeName = "SeUndockPrivilege" ' //Remove computer from docking station
                Case CYRIBEX_SE_NO.SE_UNSOLICITED_INPUT_NAME : GetSpecialPrivilegeName = "SeUnsolicitedInputPrivilege" ' //Reserved for future use
            End Select
        Catch ex As Exception
        End Try
    End Function
    '// -----------------------------------------------
    Private Function GetManagementObjectSearcher(ByVal StrVal_ComputerName As String, ByVal StrVal_DomainName As String, ByVal StrVal_UserName As String, ByVal StrVal_Password As String, ByVal StrVal_Query As String, Optional ByVal BlnVal_EnablePrivileges As Boolean = False) As ManagementObjectSearcher
        ' Returns Nothing when the remote connection fails or any step throws.
        GetManagementObjectSearcher = Nothing
		Try
            Dim CO As ConnectionOptions = GetConnectionOptions(StrVal_DomainName, StrVal_UserName, StrVal_Password, BlnVal_EnablePrivileges)
            Dim BlnConnectErr As Boolean
            Dim MS As ManagementScope = GetManagementScope(StrVal_ComputerName, CO, BlnConnectErr)
            If BlnConnectErr = False Then
                Dim OQ As ObjectQuery = New ObjectQuery(StrVal_Query)
                If MS Is Nothing Then
                    ' With no computer name the scope is Nothing, and the searcher runs against
                    ' the default local namespace.
                    GetManagementObjectSearcher = New ManagementObjectSearcher(OQ)
                Else
                    GetManagementObjectSearcher = New ManagementObjectSearcher(MS, OQ)
                End If
            End If
        Catch ex As Exception
		End Try
	End Function
	'#########################################################################################################################################
	Private Function GetManagementScope(ByVal StrVal_ComputerName As String, ByRef CO As ConnectionOptions, ByRef BlnRef_ConnectErr As Boolean) As ManagementScope
		GetManagementScope = Nothing
        Try
            BlnRef_ConnectErr = False
            ' An empty computer name leaves the scope Nothing with no error flagged, which callers
            ' treat as the local machine.
            If Not String.IsNullOrEmpty(StrVal_ComputerName) Then
                Try
                    If Not CO Is Nothing Then
                        ' For computer name S the path is "\\S\root\cimv2".
                        GetManagementScope = New ManagementScope("\\" + StrVal_ComputerName + "\root\cimv2", CO)
                    Else
                        GetManagementScope = New ManagementScope("\\" + StrVal_ComputerName + "\root\cimv2")
                    End If
                    ' Connect is called here so that an unreachable machine or refused credentials
                    ' fail now rather than at the first query.
                    GetManagementScope.Connect()
                Catch ex As Exception
                    ' The scope is dropped and the error flag set when it could not be built or
                    ' Connect left it unconnected.
                    If GetManagementScope Is Nothing OrElse GetManagementScope.IsConnected = False Then
                        GetManagementScope = Nothing
                        BlnRef_ConnectErr = True
                    End If
                End Try
            End If
        Catch ex As Exception
        End Try
    End Function
    '#########################################################################################################################################
    Private Function GetConnectionOptions(ByVal StrVal_Domain As String, ByVal StrVal_UserName As String, ByVal StrVal_PassWord As String, Optional ByVal BlnVal_EnablePrivileges As Boolean = False) As ConnectionOptions
        ' Returns Nothing when no user name is given and privileges are not requested, so the
        ' connection uses the caller's own identity.
        GetConnectionOptions = Nothing
        Try
            Dim TmpStr As String = Nothing
            If Not String.IsNullOrEmpty(StrVal_UserName) Then
                ' With domain D and user U the user name becomes "D\U". Without a domain it is U
                ' alone.
                If Not String.IsNullOrEmpty(StrVal_Domain) Then TmpStr = StrVal_Domain + "\"
                TmpStr += StrVal_UserName
                GetConnectionOptions = New ConnectionOptions
                GetConnectionOptions.Username = TmpStr
                ' An empty password is not assigned, leaving the default of ConnectionOptions in
                ' place.
                If Not String.IsNullOrEmpty(StrVal_PassWord) Then GetConnectionOptions.Password = StrVal_PassWord
                If BlnVal_EnablePrivileges Then
                    ' Impersonate level with EnablePrivileges lets WMI use privileges the caller's
                    ' token holds, which some WMI methods require.
                    GetConnectionOptions.Impersonation = ImpersonationLevel.Impersonate
                    GetConnectionOptions.EnablePrivileges = True
                End If
            Else
                If BlnVal_EnablePrivileges Then
                    GetConnectionOptions = New ConnectionOptions
                    GetConnectionOptions.Impersonation = ImpersonationLevel.Impersonate
                    GetConnectionOptions.EnablePrivileges = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Function
    '#########################################################################################################################################
End Class
