' The settings file (PgInfo.xml / *.DCIF): WriteProgramIni and ReadProgramIni round trip, the
' accounts kept encoded on disk, and the account string of UnionAccount / DivisionAccount.
Imports System.Text
Imports System.Xml.Serialization
Imports DCopy9

Public Class SettingsTests

    ''' <summary>
    ''' These values include non-ASCII characters and a '|' in the password. They check that the
    ''' account string carries them through unchanged.
    ''' </summary>
    Private Const CstUser As String = "山田user"
    Private Const CstPassword As String = "pässワード|1"
    Private Const CstAccountFolder As String = "/srv/共有"

    ''' <summary>
    ''' Builds an account string with UnionAccount. Each part gets the tag as a suffix, so every
    ''' account in the filled object differs.
    ''' </summary>
    Private Shared Function Account(ByVal StrTag As String) As String
        Dim StrAccount As String = Nothing
        Dim ClsMain As New Cls_Main
        ClsMain.UnionAccount(StrAccount, CstUser & StrTag, CstPassword & StrTag, CstAccountFolder & StrTag)
        Return StrAccount
    End Function

    ''' <summary>Folders, flags, enum choices and an account in every mode.</summary>
    Private Shared Function FilledPgInfo() As Cls_Main.CYRIBEXPgInfo
        Dim ClsInfo As New Cls_Main.CYRIBEXPgInfo
        ClsInfo.Int_CopyMode = Cls_Main.CYRIBEX_DIFFERENCE_COPY_MODE.MODE_MIRROR
        With ClsInfo.Cls_DIFF
            .Str_SourceFolder1 = "/tmp/比較元"
            .Str_Account_SourceFolder1 = Account("d1")
            .Str_DestinationFolder = "/tmp/比較先"
            .Str_Account_DestinationFolder = Account("d2")
            .Bln_DestinationSubFolder = True
            .Cls_SourceFolders.Str_Folders = {"/tmp/a", "/tmp/b"}
            ' The second source entry has no account, which checks that a Nothing account survives
            ' the round trip.
            .Cls_SourceFolders.Str_Account_Folders = {Account("d3"), Nothing}
            .Cls_SourceFolders.Bln_Folders = {True, False}
            .Int_CompareStyle = Cls_Main.CYRIBEX_DIFFERENCE_COMPARE_STYLE.STYLE_DESTINATION_FOUND_AND_BOTH
            .Int_GetWay = Cls_Main.CYRIBEX_DIFFERENCE_GET_WAY.GET_SMALL_SIZE
            .Cls_ExName.Int_Get_ExName_Style = Cls_Main.CYRIBEX_DIFFERENCE_GET_EXNAME_STYLE.STYLE_SELECT
            .Cls_ExName.Str_Get_ExName = "TXT,LOG"
            .Cls_Condition.Bln_FileSize = True
            ' A leap day checks that the date round-trips exactly.
            .Cls_Condition.Date_FileTimeStamp_Past_StartDay = New Date(2024, 2, 29)
            ' The encoding object and its code page are set together. After reading, the code page
            ' is checked on the restored encoding.
            .Enc_LogEncodeing = Encoding.Unicode
            .Int_LogEncodeing = Encoding.Unicode.CodePage
        End With
        With ClsInfo.Cls_Copy
            .Str_CopySourceFolder1 = "/tmp/コピー元"
            .Str_Account_CopySourceFolder1 = Account("c1")
            .Cls_CopySourceOne_DestinationFolders.Str_Folders = {"/tmp/x"}
            .Cls_CopySourceOne_DestinationFolders.Str_Account_Folders = {Account("c2")}
            .Cls_CopySourceOne_DestinationFolders.Bln_Folders = {True}
            .Int_CopySourceOverWriteStyle = Cls_Main.CYRIBEX_COPY_OVERWRITE_STYLE.STYLE_SIZE_SMALL
            .Bln_Copy_FileCompare = True
        End With
        With ClsInfo.Cls_Mirror
            .Str_SourceFolder = "/tmp/ミラー元"
            .Str_Account_SourceFolder = Account("m1")
            .Str_DestinationFolder = "/tmp/ミラー先"
            .Str_Account_DestinationFolder = Account("m2")
            .Int_LeaveTermStyle = Cls_Main.CYRIBEX_MIRROR_LEAVE_TERM_STYLE.STYLE_MONTH
            .Int_LeaveTermNo = 3
        End With
        ClsInfo.Cls_Option.Bln_UsedMAXPATH = True
        Return ClsInfo
    End Function

    ''' <summary>The object as XML with its key number cleared, for comparing whole objects.</summary>
    Private Shared Function AsXml(ByVal ClsInfo As Cls_Main.CYRIBEXPgInfo) As String
        ' No is cleared so that objects differing only in their key number serialise the same. It
        ' is restored after serialising, so the caller's object is unchanged.
        Dim IntNo As Integer = ClsInfo.No
        ClsInfo.No = 0
        Using ClsWriter As New StringWriter
            Call New XmlSerializer(GetType(Cls_Main.CYRIBEXPgInfo)).Serialize(ClsWriter, ClsInfo)
            ClsInfo.No = IntNo
            Return ClsWriter.ToString()
        End Using
    End Function

    ''' <summary>
    ''' ReadProgramIni fills an object passed to it rather than returning one. This helper wraps
    ''' that in a fresh object.
    ''' </summary>
    Private Shared Function ReadBack(ByVal StrFile As String) As Cls_Main.CYRIBEXPgInfo
        Dim ClsRead As New Cls_Main.CYRIBEXPgInfo
        ReadProgramIni(StrFile, ClsRead)
        Return ClsRead
    End Function

    ''' <summary>
    ''' The object read back must serialise identically to the original. The raw file must show
    ''' folder paths in plain text but none of the secrets below.
    ''' </summary>
    <Fact>
    Public Sub WriteThenRead_GivesEverythingBackWithNoAccountInPlainText()
        Dim StrFile As String = Path.Combine(NewTempDir(), "PgInfo.xml")
        Dim ClsInfo As Cls_Main.CYRIBEXPgInfo = FilledPgInfo()
        Dim StrExpected As String = AsXml(ClsInfo)

        WriteProgramIni(ClsInfo, StrFile)
        Dim ClsRead As Cls_Main.CYRIBEXPgInfo = ReadBack(StrFile)

        Assert.Equal(StrExpected, AsXml(ClsRead))
        ' The encoding is checked separately by its code page.
        Assert.Equal(Encoding.Unicode.CodePage, ClsRead.Cls_DIFF.Enc_LogEncodeing.CodePage)
        Dim StrDisk As String = File.ReadAllText(StrFile)
        Assert.Contains("/tmp/比較元", StrDisk)
        ' The secrets are the user, password and account folder, the combined account string, and
        ' the Base64 of the user and tag in UTF-8.
        For Each StrSecret As String In {CstUser, CstPassword, CstAccountFolder, Account("d1"),
                                         Convert.ToBase64String(Encoding.UTF8.GetBytes(CstUser & "d1"))}
            Assert.DoesNotContain(StrSecret, StrDisk)
        Next
    End Sub

    <Fact>
    Public Sub SecondWriteOfTheSameObject_StillReadsBackThePlainAccounts()
        ' The live object keeps its accounts encoded after a save; saving it again must not
        ' encode them twice.
        Dim StrFile As String = Path.Combine(NewTempDir(), "PgInfo.xml")
        Dim ClsInfo As Cls_Main.CYRIBEXPgInfo = FilledPgInfo()
        ' The expected XML is taken before any write. If the second write encoded the
        ' already-encoded accounts again, the read-back would differ.
        Dim StrExpected As String = AsXml(ClsInfo)

        WriteProgramIni(ClsInfo, StrFile)
        WriteProgramIni(ClsInfo, StrFile)

        Assert.Equal(StrExpected, AsXml(ReadBack(StrFile)))
    End Sub

    ''' <summary>
    ''' Splitting a combined account gives back the three parts unchanged. Empty input in either
    ''' direction gives Nothing.
    ''' </summary>
    <Fact>
    Public Sub UnionAndDivisionAccount_RoundTripAndEmptyGivesNothing()
        Dim ClsMain As New Cls_Main
        Dim StrAccount As String = Nothing
        Dim StrUser As String = Nothing, StrPassword As String = Nothing, StrFolder As String = Nothing

        ClsMain.UnionAccount(StrAccount, CstUser, CstPassword, CstAccountFolder)
        ClsMain.DivisionAccount(StrAccount, StrUser, StrPassword, StrFolder)
        Assert.Equal({CstUser, CstPassword, CstAccountFolder}, {StrUser, StrPassword, StrFolder})

        ' An empty user with a Nothing password sets the account to Nothing, even though a folder
        ' is given. It overwrites the earlier value.
        ClsMain.UnionAccount(StrAccount, "", Nothing, CstAccountFolder)
        Assert.Null(StrAccount)
        ' Both Nothing and the empty string split into three Nothing parts, overwriting the values
        ' left from the round trip above.
        For Each StrEmpty As String In {Nothing, ""}
            ClsMain.DivisionAccount(StrEmpty, StrUser, StrPassword, StrFolder)
            Assert.Equal({Nothing, Nothing, Nothing}, {StrUser, StrPassword, StrFolder})
        Next
    End Sub

End Class
