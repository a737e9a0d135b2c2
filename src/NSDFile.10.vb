' Defines the Win32-style constants, interop structure and callback type that the CYRIBEXFile
' partial class shares for file access, timestamps, sort state and path limits. The access, share,
' disposition and flag enums carry the values the Win32 CreateFile call expects, so they can be
' Or-combined and passed straight to it.
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices.ComTypes
Imports System.Runtime.Serialization.Formatters
Imports System.Management
Imports Microsoft.VisualBasic.Devices
Imports System.Security.AccessControl
Imports System.Security
Imports System.Runtime.InteropServices.Marshal

Partial Public Class CYRIBEXFile
    Implements IDisposable

    Public Enum CYRIBEX_FILE_TIME_KIND
        KIND_CREATE
        KIND_LAST_ACESS
        KIND_LAST_WRITE
    End Enum

    Public Enum CYRIBEX_File_Run_Style
        NotRunning
        Running
    End Enum

    Public Enum CYRIBEX_File_Folder_Style
        Style_UnKnown
        Style_File
        Style_Folder
    End Enum

    Public Enum CYRIBEX_FileList_Sort_Style
        UnKnown = 0
        ''' <summary>
        ''' UnKnown and NotSort both equal 0, so they compare equal and a 0 value may print as
        ''' either name.
        ''' </summary>
        NotSort = 0

        ''' <summary>
        ''' 처리 대상
        ''' </summary>
        SortOn = 1

        ''' <summary>
        ''' 이전 처리 대상
        ''' </summary>
        LastSort = 2
    End Enum

    Public Enum CYRIBEX_FolderList_Sort_Style
        UnKnown = 0
        ''' <summary>
        ''' The same 0 aliasing applies here as in the file-list enum.
        ''' </summary>
        NotSort = 0

        ''' <summary>
        ''' 처리 대상
        ''' </summary>
        SortOn = 1

        ''' <summary>
        ''' 이전 처리 대상
        ''' </summary>
        LastSort = 2
    End Enum

    Public Enum CYRIBEX_FILE_TIME_STYLE
        STYLE_UTC
        STYLE_LOCAL
    End Enum

    ''' <summary>
    ''' 5 is the Win32 error code reported when access is denied.
    ''' </summary>
    Public Enum CYRIBEX_WIN_API_ERR
        ERROR_ACCESS_DENIED = 5
    End Enum

    Public Enum CYRIBEX_FILE_CREATION_DISPOSITION
        CREATE_NEW = 1
        CREATE_ALWAYS = 2
        OPEN_EXISTING = 3
        OPEN_ALWAYS = 4
        TRUNCATE_EXISTING = 5

    End Enum

    Public Enum CYRIBEX_FILE_SHARE
        FILE_SHARE_READ = &H1
        FILE_SHARE_WRITE = &H2
        FILE_SHARE_DELETE = &H4
    End Enum

    Public Enum CYRIBEX_GENERIC
        ''' <summary>
        ''' In VB this hex literal is a negative Int32, but its bit pattern still Ors correctly with
        ''' the other access bits.
        ''' </summary>
        GENERIC_READ = &H80000000
        GENERIC_WRITE = &H40000000
        GENERIC_EXECUTE = &H20000000
        GENERIC_ALL = &H10000000
    End Enum

    ''' <summary>
    ''' Each flag occupies its own bit, so several can be Or-ed together.
    ''' </summary>
    Public Enum CYRIBEX_FILE_FLAG As Int32
        FILE_FLAG_WRITE_THROUGH = &H80000000
        FILE_FLAG_OVERLAPPED = &H40000000
        FILE_FLAG_NO_BUFFERING = &H20000000
        FILE_FLAG_RANDOM_ACCESS = &H10000000
        FILE_FLAG_SEQUENTIAL_SCAN = &H8000000
        FILE_FLAG_DELETE_ON_CLOSE = &H4000000
        FILE_FLAG_BACKUP_SEMANTICS = &H2000000
        FILE_FLAG_POSIX_SEMANTICS = &H1000000
        FILE_FLAG_OPEN_REPARSE_POINT = &H200000
        FILE_FLAG_OPEN_NO_RECALL = &H100000
    End Enum

    ''' <summary>
    ''' Mirrors Win32 SECURITY_ATTRIBUTES; nLength must hold the structure's marshalled size before
    ''' use, and the Boolean marshals as a 4-byte BOOL.
    ''' </summary>
    Private Structure CYRIBEX_SECURITY_ATTRIBUTES
        Public nLength As Integer
        Public lpSecurityDescriptor As IntPtr
        Public bInheritHandle As Boolean
    End Structure

    ''' <summary>
    ''' 260 is the Win32 limit for a full path, and 248 is the shorter limit for a folder path.
    ''' </summary>
    Public Enum CYRIBEX_MAX_PATH
        FullPathLength = 260
        FolderPathLength = 248
    End Enum

    Public Delegate Sub SetControlGetFolderSizeHandler()

End Class
