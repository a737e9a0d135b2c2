' Helpers shared by the tests: temporary folders, the program's data folder pointed at one, and
' an answerer for the message boxes a run shows (the trial notice, confirmations, results).
Imports System.Reflection
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestSupport

    ''' <summary>A new empty folder under the system temp folder.</summary>
    Public Function NewTempDir() As String
        Dim StrDir As String = Path.Combine(Path.GetTempPath(), "dcopy9test_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(StrDir)
        Return StrDir
    End Function

    ''' <summary>Points ApplicationData (Mono: XDG_CONFIG_HOME), and so the program's data folder
    ''' with PgInfo.xml, at a new temporary folder, and returns that folder.</summary>
    Public Function UseTempDataFolder() As String
        Dim StrDir As String = NewTempDir()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", StrDir)
        Return StrDir
    End Function

    Public Sub WriteFile(ByVal StrPath As String, ByVal StrText As String)
        Directory.CreateDirectory(Path.GetDirectoryName(StrPath))
        File.WriteAllText(StrPath, StrText)
    End Sub

End Module

''' <summary>
''' While alive, answers every message box on this thread's message loop (Yes for Yes/No, OK for
''' OK) and records its text in Texts.
''' </summary>
Public Class MsgBoxAnswerer
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Public Answer As DialogResult = DialogResult.Yes
    Private ReadOnly ClsTimer As New Timer With {.Interval = 100}

    Public Sub New()
        AddHandler ClsTimer.Tick, AddressOf Tick
        ClsTimer.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each ClsForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If ClsForm.GetType().Name = "MessageBoxForm" AndAlso ClsForm.Visible Then
                Dim ClsField As FieldInfo = ClsForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Texts.Add(CStr(ClsField.GetValue(ClsForm)))
                Dim ClsButtons As MessageBoxButtons = CType(ClsForm.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ClsForm), MessageBoxButtons)
                ClsForm.DialogResult = If(ClsButtons = MessageBoxButtons.OK, DialogResult.OK, Answer)
            End If
        Next
    End Sub

    ''' <summary>True when a recorded message contains the text.</summary>
    Public Function Saw(ByVal StrText As String) As Boolean
        Return Texts.Any(Function(s) s IsNot Nothing AndAlso s.Contains(StrText))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ClsTimer.Stop()
        ClsTimer.Dispose()
    End Sub

End Class
