' The copy engine: CYRIBEXFile.CYRIBEXCopyFile.CopyFiles, one source to several destinations on a
' background thread, with one end event per copy.
Imports System.Threading
Imports DCopy9
Imports CF = DCopy9.CYRIBEXFile.CYRIBEXCopyFile

''' <summary>
''' These tests drive the engine without Form1 and wait on events, because the end callback is not
''' raised on the test thread.
''' </summary>
Public Class CopyEngineTests

    ''' <summary>Copies StrSource to StrDestinations as Form1 does (overwrite, read-only too), and
    ''' returns the end events. BlnStop sets the data-write event's stop flag.</summary>
    Private Shared Function RunCopy(ByVal StrSource As String, ByVal StrDestinations As String(), ByVal BlnCompare As Boolean,
                                    ByVal BlnStop As Boolean, ByVal ObjTag As Object) As List(Of CF.CYRIBEXFileCopyEventArgs)
        ' End events are added under SyncLock because they are raised off the test thread.
        Dim ClsEnds As New List(Of CF.CYRIBEXFileCopyEventArgs)
        Using ClsDone As New ManualResetEvent(False), ClsCopy As New CF
            ClsCopy.CopyCompare = BlnCompare
            ' The first lambda handles the data-write event and the second the end event; ObjTag
            ' is passed as the callback object, and True means the copy was started.
            Assert.True(ClsCopy.CopyFiles(StrSource, StrDestinations, True, True,
                Sub(s, e) e.SearchStop = BlnStop,
                Sub(s, e)
                    SyncLock ClsEnds
                        ClsEnds.Add(e)
                    End SyncLock
                    ClsDone.Set()
                End Sub, Nothing, ObjTag))
            ' Waits up to 60 seconds for the first end event, so a copy that never ends fails the
            ' test instead of hanging it.
            Assert.True(ClsDone.WaitOne(60000))
            Thread.Sleep(300) ' a second end event would arrive here
        End Using
        Return ClsEnds
    End Function

    ''' <summary>A 3 MB + source (several 1 MB chunks) with a set write time.</summary>
    Private Shared Function MakeSource(ByVal StrDir As String) As String
        Dim StrSource As String = Path.Combine(StrDir, "元データ.bin")
        ' 3 × 1,048,576 + 12,345 = 3,158,073 bytes, so the last chunk is a partial one of 12,345
        ' bytes; the -1 is there because a VB array bound is the upper index.
        Dim BytData(3 * 1048576 + 12345 - 1) As Byte
        ' A fixed seed makes the data the same on every run.
        Call New Random(7).NextBytes(BytData)
        File.WriteAllBytes(StrSource, BytData)
        File.SetLastWriteTimeUtc(StrSource, New DateTime(2020, 1, 2, 3, 4, 5, DateTimeKind.Utc))
        Return StrSource
    End Function

    <Fact>
    Public Sub CopyFiles_ToTwoDestinations_GivesIdenticalBytesAndOneSuccessfulEnd()
        Dim StrDir As String = NewTempDir()
        Dim StrSource As String = MakeSource(StrDir)
        Dim StrDests As String() = {Path.Combine(StrDir, "d1.bin"), Path.Combine(StrDir, "d2.bin")}
        ' The second destination already exists, so overwriting is covered too.
        File.WriteAllText(StrDests(1), "old contents")
        Dim ObjTag As New Object

        Dim ClsEnds = RunCopy(StrSource, StrDests, False, False, ObjTag)

        ' Assert.Single fails unless exactly one end event arrived, which catches a duplicate end.
        Dim ClsEnd As CF.CYRIBEXFileCopyEventArgs = Assert.Single(ClsEnds)
        Assert.Equal(CF.CYRIBEXFileCopy_EndStyle.STYLE_EndPattern_Succeed, ClsEnd.EndStyle)
        ' The callback object must come back as the very same instance.
        Assert.Same(ObjTag, ClsEnd.CallbackObj)
        For Each StrDest As String In StrDests
            Assert.Equal(File.ReadAllBytes(StrSource), File.ReadAllBytes(StrDest))
        Next
    End Sub

    <Fact>
    Public Sub CopyFiles_Stopped_EndsWithTheStopStyle()
        Dim StrDir As String = NewTempDir()
        Dim StrSource As String = MakeSource(StrDir)

        Dim ClsEnds = RunCopy(StrSource, {Path.Combine(StrDir, "s1.bin"), Path.Combine(StrDir, "s2.bin")}, False, True, Nothing)

        Assert.Equal(CF.CYRIBEXFileCopy_EndStyle.STYLE_COPY_STOP, Assert.Single(ClsEnds).EndStyle)
        ' Fewer bytes copied than the source holds shows the stop happened before the end of the
        ' file.
        Assert.True(ClsEnds(0).CopySize < ClsEnds(0).SourceFileSize)
    End Sub

    <Fact>
    Public Sub CopyFiles_WithCopyCompare_ComparesAndStillSucceeds()
        Dim StrDir As String = NewTempDir()
        Dim StrSource As String = MakeSource(StrDir)
        Dim StrDests As String() = {Path.Combine(StrDir, "c1.bin"), Path.Combine(StrDir, "c2.bin")}
        ' New Byte(5 * 1048576) {} holds 5,242,881 bytes, more than the source, so equal bytes
        ' afterwards show the destination was cut to the source's length.
        File.WriteAllBytes(StrDests(0), New Byte(5 * 1048576) {}) ' a longer old file

        Dim ClsEnds = RunCopy(StrSource, StrDests, True, False, Nothing)

        Assert.Equal(CF.CYRIBEXFileCopy_EndStyle.STYLE_EndPattern_Succeed, Assert.Single(ClsEnds).EndStyle)
        For Each StrDest As String In StrDests
            Assert.Equal(File.ReadAllBytes(StrSource), File.ReadAllBytes(StrDest))
        Next
    End Sub

    <Fact>
    Public Sub CopyFiles_AfterAnEndListenerThrows_TheNextCopyStillEnds()
        Dim StrDir As String = NewTempDir()
        Dim StrSource As String = Path.Combine(StrDir, "a.txt")
        File.WriteAllText(StrSource, "a")
        Using ClsFirst As New ManualResetEvent(False), ClsSecond As New ManualResetEvent(False), ClsCopy As New CF
            Assert.True(ClsCopy.CopyFiles(StrSource, {Path.Combine(StrDir, "b.txt")}, True, True, Nothing,
                Sub(s, e)
                    ClsFirst.Set()
                    ' The end listener throws after signalling, to check that the engine survives
                    ' an exception from its listener.
                    Throw New InvalidOperationException()
                End Sub, Nothing, Nothing))
            Assert.True(ClsFirst.WaitOne(60000))
            Thread.Sleep(300)
            Assert.True(ClsCopy.CopyFiles(StrSource, {Path.Combine(StrDir, "c.txt")}, True, True, Nothing,
                Sub(s, e) ClsSecond.Set(), Nothing, Nothing))
            ' A second copy on the same instance must still raise its end event.
            Assert.True(ClsSecond.WaitOne(10000))
        End Using
    End Sub

    <Fact>
    Public Sub CopyFolder_AFailedFileMovesTheBarAndAMissingSourceStillEnds()
        Dim StrDir As String = NewTempDir()
        Directory.CreateDirectory(Path.Combine(StrDir, "src"))
        Dim BlnEnd As Boolean = False
        Using ClsForm As New System.Windows.Forms.Form, ClsBar As New System.Windows.Forms.ProgressBar,
              ClsControl As New CYRIBEXFile.CYRIBEX_Asynchronization_DispControl, ClsCopy As New CYRIBEXFile.CYRIBEXCopyFolder
            ClsForm.Controls.Add(ClsBar)
            ClsForm.Show()
            ' The progress bar is registered with the display control that CopyFolder is given.
            ClsControl.AddProgressBar(ClsBar)
            Assert.True(ClsCopy.CopyFolder(Path.Combine(StrDir, "src"), Path.Combine(StrDir, "dst"), False, Nothing, Nothing, Nothing, Nothing,
                                           Sub(s, e) BlnEnd = True, ClsControl))
            Dim DtLimit As Date = Now.AddSeconds(10)
            ' Window messages are pumped until the end callback sets BlnEnd or 10 seconds pass.
            Do Until BlnEnd OrElse Now > DtLimit
                System.Windows.Forms.Application.DoEvents()
            Loop
            ClsBar.Value = 0
            ClsBar.Maximum = 1
            ' One copied and one failed, while the total counted so far is still larger.
            ClsCopy.SetControl_CopyFolder_Sub(New CYRIBEXFile.CYRIBEXCopyFolder.CYRIBEX_CopyFolderInfo With {.Int_FileCount = 1, .Int_CopyErrFileCount = 1, .Int_AllFileCount = 5})
            ' A ProgressBar rejects a Value above its Maximum, so Value 2 after a Maximum of 1
            ' shows the call also raised Maximum; 2 is the one copied plus the one failed file.
            Assert.Equal(2, ClsBar.Value)
            ' A missing source on the same instance still reports its end.
            BlnEnd = False
            Assert.False(ClsCopy.CopyFolder(Path.Combine(StrDir, "無い"), Path.Combine(StrDir, "dst"), False, Nothing, Nothing, Nothing, Nothing,
                                            Sub(s, e) BlnEnd = True, Nothing))
            ' Checked right after the call, without pumping messages, so the end callback for a
            ' missing source runs before CopyFolder returns False.
            Assert.True(BlnEnd)
        End Using
    End Sub

End Class
