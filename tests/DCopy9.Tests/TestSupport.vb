' Helpers shared by the tests: temporary folders, the program's data folder pointed at one, and
' an answerer for the message boxes a run shows (the trial notice, confirmations, results).
Imports System.Reflection
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestSupport

    Private StrCls_Root As String = Nothing

    ''' <summary>A new empty folder under one temp folder of this test run; the folders of earlier
    ''' runs are removed first, and the file dialogs' state is kept there.</summary>
    Public Function NewTempDir() As String
        If StrCls_Root Is Nothing Then
            For Each StrOld As String In Directory.GetDirectories(Path.GetTempPath(), "dcopy9test_*")
                Try
                    Directory.Delete(StrOld, True)
                Catch ex As Exception
                End Try
            Next
            StrCls_Root = Path.Combine(Path.GetTempPath(), "dcopy9test_" & Guid.NewGuid().ToString("N"))
            ' Mono's file dialogs keep their state (the last folder) in ~/.mono/mwf_config; this
            ' run's dialogs keep theirs in its own temp folder, so earlier runs leave them nothing.
            Dim ClsConfig As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig")
            ClsConfig.GetField("Instance", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing,
                Activator.CreateInstance(ClsConfig.GetNestedType("MWFConfigInstance", BindingFlags.NonPublic), Path.Combine(StrCls_Root, "mwf_config")))
        End If
        Dim StrDir As String = Path.Combine(StrCls_Root, Guid.NewGuid().ToString("N"))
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

    ''' <summary>Form1 created and shown as the program does (Form1_Load runs), its data folder a new
    ''' temporary folder holding a PgInfo.xml of the given settings, if any, and the run flags reset.</summary>
    Public Function StartForm1(Optional ByVal ClsInfo As Cls_Main.CYRIBEXPgInfo = Nothing) As Form1
        UseTempDataFolder()
        If ClsInfo IsNot Nothing Then WriteProgramIni(ClsInfo, Path.Combine(GetPgCommonDataFolder(True, Nothing, Nothing, False, Nothing), "PgInfo.xml"))
        Mdl_Main.ClsPub_PgInfo = New Cls_Main.CYRIBEXPgInfo
        BlnPub_CopyStart = False
        BlnPub_CopyStopFlag = False
        Dim ClsForm As New Form1
        ClsForm.Show()
        Application.DoEvents()
        Return ClsForm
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

''' <summary>
''' While alive, runs an action once on the first visible form of the given type name (a modal
''' dialog that the code under test opens), from that dialog's own message loop, and closes it if
''' the action left it open. Dispose throws when the dialog never showed or the action threw.
''' </summary>
Public Class DialogDriver
    Implements IDisposable

    Private ReadOnly StrCls_TypeName As String
    Private ReadOnly ActCls As Action(Of Form)
    Private ReadOnly ClsTimer As New Timer With {.Interval = 100}
    Private BlnCls_Done As Boolean = False
    Private ClsCls_Error As Exception = Nothing

    Public Sub New(ByVal StrTypeName As String, ByVal ActVal As Action(Of Form))
        StrCls_TypeName = StrTypeName
        ActCls = ActVal
        AddHandler ClsTimer.Tick, AddressOf Tick
        ClsTimer.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        If BlnCls_Done Then Exit Sub
        Dim ClsForm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = StrCls_TypeName)
        If ClsForm Is Nothing Then Exit Sub
        BlnCls_Done = True
        Try
            ActCls(ClsForm)
        Catch ex As Exception
            ClsCls_Error = ex
        End Try
        If ClsForm.Visible AndAlso ClsForm.DialogResult = DialogResult.None Then ClsForm.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>Answers the open or save file dialog (Mono's dialog form) with a file name.</summary>
    Public Shared Function FileDialog(ByVal StrFileName As String) As DialogDriver
        Return New DialogDriver("DialogForm",
            Sub(ClsForm)
                Dim ClsFlags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                Dim ClsDlg As Object = ClsForm.GetType().GetField("owner", ClsFlags).GetValue(ClsForm)
                DirectCast(GetType(FileDialog).GetField("fileNameComboBox", ClsFlags).GetValue(ClsDlg), ComboBox).Text = StrFileName
                DirectCast(GetType(FileDialog).GetField("openSaveButton", ClsFlags).GetValue(ClsDlg), Button).PerformClick()
            End Sub)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ClsTimer.Stop()
        ClsTimer.Dispose()
        If ClsCls_Error IsNot Nothing Then Throw New Exception(StrCls_TypeName & ": " & ClsCls_Error.Message, ClsCls_Error)
        If Not BlnCls_Done Then Throw New Exception(StrCls_TypeName & " was not shown")
    End Sub

End Class

''' <summary>DialogDriver for the program's own dialog class T.</summary>
Public Class ModalDialogDriver(Of T As Form)
    Inherits DialogDriver

    Public Sub New(ByVal ActVal As Action(Of T))
        MyBase.New(GetType(T).Name, Sub(f) ActVal(DirectCast(f, T)))
    End Sub

End Class
