Imports System.Windows.Forms
Imports DCopy9

Public Class StartTests

    ''' <summary>
    ''' Writes PgInfo.xml to the temporary data folder, then shows Form1. Copy mode must select tab
    ''' 1, and folders saved for the other modes must still fill their boxes.
    ''' </summary>
    <Fact>
    Public Sub Form1_LoadsTheSavedSettings()
        Dim StrData As String = UseTempDataFolder()
        ' True creates the data folder, as the data-folder test shows, so the write below has a
        ' folder to go into.
        Dim StrPgInfo As String = Path.Combine(GetPgCommonDataFolder(True, Nothing, Nothing, False, Nothing), "PgInfo.xml")
        Assert.StartsWith(StrData, StrPgInfo)
        Dim ClsInfo As New Cls_Main.CYRIBEXPgInfo
        ClsInfo.Int_CopyMode = Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_COPY
        ClsInfo.Cls_DIFF.Str_SourceFolder1 = "/tmp/比較元"
        ClsInfo.Cls_Mirror.Str_DestinationFolder = "/tmp/mirror"
        WriteProgramIni(ClsInfo, StrPgInfo)

        ' The shared settings are cleared, so only the saved file can supply the values checked
        ' below.
        Mdl_Main.ClsPub_PgInfo = New Cls_Main.CYRIBEXPgInfo
        Using ClsForm As New Form1
            ClsForm.Show()
            Application.DoEvents()
            Assert.Equal(1, ClsForm.TabControl1.SelectedIndex)
            Assert.Equal("/tmp/比較元", ClsForm.Txt_Mode01_01_01.Text)
            Assert.Equal("/tmp/mirror", ClsForm.Txt_Mode03_02.Text)
            ' The form has three tab pages, and copy mode's tab is at index 1.
            Assert.Equal(3, ClsForm.TabControl1.TabPages.Count)
        End Using
    End Sub

End Class
