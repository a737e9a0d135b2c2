Imports System.Threading
Imports System.Globalization
Imports System.Runtime.InteropServices

Public Class CYRIBEXShell
    Implements IDisposable

    Private ObjCls_Shell As Object = Nothing
    Private ObjCls_Folder As Object = Nothing
    Private ObjCls_File As Object = Nothing

    ''' <summary>
    ''' Column titles, indexed the same way as GetValue's argument. They are kept across SetFilePath
    ''' calls, so they come from the first folder opened unless TitleNames is set back to Nothing.
    ''' </summary>
    Private StrCls_TitleName() As String = Nothing

    Public Sub New()

        Dim ClsLoc_CInfo As CultureInfo = Thread.CurrentThread.CurrentCulture

        Try
            ' If creation fails, the shell object stays Nothing, and every later SetFilePath then
            ' fails and returns False.
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

            ObjCls_Shell = CreateObject("Shell.Application")

        Catch ex As Exception
        Finally
            Thread.CurrentThread.CurrentCulture = ClsLoc_CInfo
        End Try

    End Sub

    Public Overridable Overloads Sub Dispose() Implements IDisposable.Dispose

        Try
            StrCls_TitleName = Nothing

            ' The item and folder are released before the shell that produced them, and GC.Collect
            ' runs once, after the last release.
            Call Dispose_FileObject()
            Call Dispose_FolderObject()
            Call Dispose_ShellObject(True)

        Catch ex As Exception
        End Try

    End Sub
    Private Overloads Sub Dispose_FileObject(Optional ByVal BlnVal_GC_Run As Boolean = False)

        Try
            If ObjCls_File Is Nothing = False Then
                Marshal.ReleaseComObject(ObjCls_File)
                ObjCls_File = Nothing
                If BlnVal_GC_Run = True Then GC.Collect()
            End If
        Catch ex As Exception
        End Try

    End Sub
    Private Overloads Sub Dispose_FolderObject(Optional ByVal BlnVal_GC_Run As Boolean = False)

        Try
            If ObjCls_Folder Is Nothing = False Then
                Marshal.ReleaseComObject(ObjCls_Folder)
                ObjCls_Folder = Nothing
                If BlnVal_GC_Run = True Then GC.Collect()
            End If
        Catch ex As Exception
        End Try

    End Sub
    Private Overloads Sub Dispose_ShellObject(Optional ByVal BlnVal_GC_Run As Boolean = False)

        Try
            If ObjCls_Shell Is Nothing = False Then
                Marshal.ReleaseComObject(ObjCls_Shell)
                ObjCls_Shell = Nothing
                If BlnVal_GC_Run = True Then GC.Collect()
            End If
        Catch
        End Try

    End Sub


    Public Property TitleNames As String()
        Set(value As String())
            StrCls_TitleName = value
        End Set
        Get
            Return StrCls_TitleName
        End Get
    End Property

    Public Function SetFilePath(ByVal StrVal_FullPath As String) As Boolean

        Dim ClsLoc_CInfo As CultureInfo = Thread.CurrentThread.CurrentCulture
        Dim BlnLoc_Return As Boolean = False

        Try
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

            Dim ClsLoc_FileInfo As New System.IO.FileInfo(StrVal_FullPath)
            If ClsLoc_FileInfo.Exists = True Then
                ' The old item and folder are released before the new ones are fetched, so a
                ' failure further on leaves both as Nothing.
                Call Dispose_FileObject(True)
                Call Dispose_FolderObject(True)

                ObjCls_Folder = ObjCls_Shell.NameSpace(ClsLoc_FileInfo.Directory.FullName)
                If StrCls_TitleName Is Nothing = True Then

                    ' Probes header indexes 0 to 10000 with a null item and remembers the last
                    ' index that has a non-empty title; empty gaps before it stay as empty
                    ' strings.
                    ReDim StrCls_TitleName(10000)
                    Dim IntLoc_Count As Integer = -1
                    For itKey = 0 To StrCls_TitleName.Length - 1
                        Dim StrLoc_Wk As String = ObjCls_Folder.GetDetailsOf(Nothing, itKey)
                        If String.IsNullOrEmpty(StrLoc_Wk) = False Then IntLoc_Count = itKey
                        StrCls_TitleName(itKey) = StrLoc_Wk
                    Next itKey
                    ' Trims the array to that last index. If index 320 is the last titled column,
                    ' 321 entries remain; if no column has a title, the count stays -1 and the
                    ' array becomes empty.
                    ReDim Preserve StrCls_TitleName(IntLoc_Count)

                End If

                ObjCls_File = ObjCls_Folder.ParseName(ClsLoc_FileInfo.Name)
                BlnLoc_Return = True
            End If

        Catch ex As Exception

        Finally
            Thread.CurrentThread.CurrentCulture = ClsLoc_CInfo
        End Try

        Return BlnLoc_Return

    End Function

    Public Function GetValue(ByVal IntVal_Index As Integer) As Object

        Dim ObjLoc_Val As Object = Nothing
        Dim ClsLoc_CInfo As CultureInfo = Thread.CurrentThread.CurrentCulture

        Try
            Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
            ' Yields Nothing when no folder is open or the call fails. A SetFilePath that found no
            ' file keeps the previous item, so values still come from that file.
            ObjLoc_Val = ObjCls_Folder.GetDetailsOf(ObjCls_File, IntVal_Index)

        Catch ex As Exception
        Finally
            Thread.CurrentThread.CurrentCulture = ClsLoc_CInfo
        End Try

        Return ObjLoc_Val

    End Function

End Class
