''' <summary>
''' Tests modFileSystem, FileSysOperation and the attachment helpers of DatumDea_ on files created
''' under the inherited folder zc_Dir. HTML pages are built with a companion folder, so copy,
''' rename, move and delete can be seen to carry that folder along and to rewrite the page's links
''' to it. Folder operations, relative file listings, file sizes and the z_FjOperat1/2 rights checks
''' follow the same pattern: make the call, expect "" on success, a message on failure or Nothing
''' when refused, and then inspect the disk.
''' </summary>
Public Class FileTests
    Inherits TempDirTest

    Private Function MakePage(ByVal cName As String) As String
        Dim cPage As String = zc_Dir & "\" & cName & ".htm"
        ' The page refers to its folder twice, once quoted with a slash and once unquoted with a
        ' backslash, so both forms of reference must be rewritten.
        File.WriteAllText(cPage, "<html><body><img src=""" & cName & "_files/a.png""><a href=" & cName & "_files\b.htm>b</a></body></html>")
        Directory.CreateDirectory(zc_Dir & "\" & cName & "_files")
        File.WriteAllText(zc_Dir & "\" & cName & "_files\a.png", "png")
        Return cPage
    End Function

    <Fact>
    Public Sub FileOperationsCarryTheHtmlCompanionFolder()
        Dim cPage As String = MakePage("p")
        ' The companion folder is the page path without its extension plus "_files".
        Assert.Equal(zc_Dir & "\p_files", modFileSystem.GetHtmChildWjj(cPage))
        Assert.Equal("_files", modFileSystem.GetHtmChildExten(cPage))
        Assert.Equal(FileType.Html, modFileSystem.GetFileType(".HTML"))
        Assert.Equal(FileType.Other, modFileSystem.GetFileType(".txt"))

        ' Success is ""; the last argument allows overwriting.
        Assert.Equal("", FileSysOperation(cPage, zc_Dir & "\q.htm", DatumOperDetail.CopyFile, True))
        Assert.True(File.Exists(zc_Dir & "\q_files\a.png"))
        ' Only the copy's references change from p_files to q_files; the source page keeps its
        ' own.
        Assert.Equal("<html><body><img src=""q_files/a.png""><a href=q_files\b.htm>b</a></body></html>", File.ReadAllText(zc_Dir & "\q.htm"))
        Assert.Contains("""p_files/a.png", File.ReadAllText(cPage))

        ' For a rename the target is a bare name in the source's folder, and the companion folder
        ' is renamed along with the page.
        Assert.Equal("", FileSysOperation(zc_Dir & "\q.htm", "r.htm", DatumOperDetail.RenameFile, True))
        Assert.False(Directory.Exists(zc_Dir & "\q_files"))
        Assert.True(File.Exists(zc_Dir & "\r_files\a.png"))
        Assert.Contains("""r_files/a.png", File.ReadAllText(zc_Dir & "\r.htm"))

        Directory.CreateDirectory(zc_Dir & "\sub")
        ' A move takes the companion folder to the new directory and renames it after the new
        ' page.
        Assert.Equal("", FileSysOperation(zc_Dir & "\r.htm", zc_Dir & "\sub\s.htm", DatumOperDetail.MoveFile, True))
        Assert.False(File.Exists(zc_Dir & "\r.htm"))
        Assert.True(File.Exists(zc_Dir & "\sub\s_files\a.png"))
        Assert.Contains("""s_files/a.png", File.ReadAllText(zc_Dir & "\sub\s.htm"))

        ' Deleting a page also removes its companion folder.
        Assert.Equal("", FileSysOperation(zc_Dir & "\sub\s.htm", "", DatumOperDetail.DeleteFile, True))
        Assert.False(Directory.Exists(zc_Dir & "\sub\s_files"))
        ' Deleting a file that does not exist still reports success.
        Assert.Equal("", FileSysOperation(zc_Dir & "\none.htm", "", DatumOperDetail.DeleteFile, True))

        ' A page with a ".files" companion folder keeps that suffix.
        File.WriteAllText(zc_Dir & "\t.html", "<p>t</p>")
        Directory.CreateDirectory(zc_Dir & "\t.files")
        Assert.Equal(".files", modFileSystem.GetHtmChildExten(zc_Dir & "\t.html"))
        Assert.Equal("", FileSysOperation(zc_Dir & "\t.html", zc_Dir & "\u.html", DatumOperDetail.CopyFile, True))
        Assert.True(Directory.Exists(zc_Dir & "\u.files"))
        ' Without overwrite, a companion folder that is already at the target is an error.
        Directory.CreateDirectory(zc_Dir & "\v_files")
        File.WriteAllText(zc_Dir & "\v_files\a.png", "v")
        Assert.NotEqual("", FileSysOperation(cPage, zc_Dir & "\v.htm", DatumOperDetail.CopyFile, False))
        ' A non-HTML path has no companion folder and gives "".
        Assert.Equal("", modFileSystem.GetHtmChildWjj(zc_Dir & "\x.txt"))
    End Sub

    <Fact>
    Public Sub FolderAndPlainFileOperations()
        Dim cDir As String = zc_Dir & "\d1"
        ' CreateDir and CreateFile take only the source path; the target is "".
        Assert.Equal("", FileSysOperation(cDir, "", DatumOperDetail.CreateDir, True))
        Assert.Equal("", FileSysOperation(cDir & "\a.txt", "", DatumOperDetail.CreateFile, True))
        Assert.Equal(0, New FileInfo(cDir & "\a.txt").Length)
        Assert.Equal("", FileSysOperation(cDir, zc_Dir & "\d2", DatumOperDetail.CopyFolder, True))
        Assert.True(File.Exists(zc_Dir & "\d2\a.txt"))
        ' RenameFolder, like RenameFile, takes a bare new name inside the same parent folder.
        Assert.Equal("", FileSysOperation(zc_Dir & "\d2", "d3", DatumOperDetail.RenameFolder, True))
        ' After MoveFolder the contents are under d4 and d3 is gone.
        Assert.Equal("", FileSysOperation(zc_Dir & "\d3", zc_Dir & "\d4", DatumOperDetail.MoveFolder, True))
        Assert.True(File.Exists(zc_Dir & "\d4\a.txt"))
        Assert.False(Directory.Exists(zc_Dir & "\d3"))
        Assert.Equal("", FileSysOperation(zc_Dir & "\d4", "", DatumOperDetail.DeleteFolder, True))
        Assert.False(Directory.Exists(zc_Dir & "\d4"))
        ' A missing source returns a non-empty message instead of throwing, even when overwriting
        ' is allowed.
        Assert.NotEqual("", FileSysOperation(zc_Dir & "\none.txt", zc_Dir & "\x.txt", DatumOperDetail.CopyFile, True))
    End Sub

    <Fact>
    Public Sub FilesUnderAFolder()
        Directory.CreateDirectory(zc_Dir & "\sub")
        File.WriteAllText(zc_Dir & "\a.txt", "abc")
        File.WriteAllText(zc_Dir & "\sub\b.dat", "x")
        ' Path.Combine uses this platform's separator, which is the one the listing returns.
        Dim cSubFile As String = Path.Combine("sub", "b.dat")

        ' The default pattern and search option go into sub, and the paths are relative to zc_Dir.
        ' Their order is not fixed, so they are sorted before comparing.
        Dim aAll As String() = CType(modFileSystem.GetRelaFiles(zc_Dir), String())
        Assert.Equal(New String() {"a.txt", cSubFile}, aAll.OrderBy(Function(c) c).ToArray())
        Assert.Equal(New String() {"a.txt"}, modFileSystem.GetRelaFiles(zc_Dir, "*.txt"))
        Assert.Equal(New String() {"a.txt"}, modFileSystem.GetRelaFiles(zc_Dir, "*", SearchOption.TopDirectoryOnly))
        ' A missing folder gives Nothing, not an empty array.
        Assert.Null(modFileSystem.GetRelaFiles(zc_Dir & "\none"))

        ' Mode 0 lists one relative path per CRLF-ended line.
        Dim aLines As String() = DatumDea_.GetRelaFiles(zc_Dir, 0).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(New String() {"a.txt", cSubFile}, aLines.OrderBy(Function(c) c).ToArray())
        Dim cStamp As String = fenveNo.namDates.DateToStr_s(File.GetLastWriteTime(zc_Dir & "\a.txt"))
        ' Mode 1 adds ~,~ and the last-write time formatted by DateToStr_s after each path.
        Assert.Contains("a.txt~,~" & cStamp & vbCrLf, DatumDea_.GetRelaFiles(zc_Dir, 1))
        ' This line form gives "" for a missing folder, where modFileSystem gives Nothing.
        Assert.Equal("", DatumDea_.GetRelaFiles(zc_Dir & "\none", 0))

        ' "abc" is 3 bytes; a missing file is reported as -1.
        Assert.Equal(3L, DatumDea_.GetFileSize(zc_Dir & "\a.txt"))
        Assert.Equal(-1L, DatumDea_.GetFileSize(zc_Dir & "\none.txt"))
    End Sub

    <Fact>
    Public Sub NewFileAllowedAtAPath()
        ' The folder part in this machine's form, as DirWriteOk compares it with its full path.
        Assert.Equal(1, modFileSystem.z_NewFileOk(zc_Dir & "/new\x.txt"))
        Assert.True(Directory.Exists(zc_Dir & "\new"))
        Assert.Equal(1, modFileSystem.z_NewFileOk(zc_Dir & "\y.txt"))
    End Sub

    <Fact>
    Public Sub AttachmentsUnderAUsersRights()
        ' Attachments sit under Slwl_fj\Ljwj_ plus the table number; z_GetBmc reads 001 from such
        ' a path.
        Dim cFjDir As String = zc_Dir & "\Slwl_fj\Ljwj_001"
        Directory.CreateDirectory(cFjDir)
        File.WriteAllText(cFjDir & "\a.txt", "a")
        File.WriteAllText(zc_Dir & "\b.txt", "b")

        ' The path and the new name travel as one string joined by ~,~; 修改自建 may rename inside the
        ' attachment folder.
        Assert.Equal("", DatumDea_.z_FjOperat1(XmAccessQx.修改自建, cFjDir & "\a.txt~,~c.txt", DatumOperDetail.RenameFile))
        Assert.True(File.Exists(cFjDir & "\c.txt"))
        ' Nothing means refused: 只读 may not delete.
        Assert.Null(DatumDea_.z_FjOperat1(XmAccessQx.只读, cFjDir & "\c.txt", DatumOperDetail.DeleteFile))
        ' Below 完全, a file outside an attachment folder is refused, and a ".." path that climbs
        ' out counts as outside, which is why b.txt survives.
        Assert.Null(DatumDea_.z_FjOperat1(XmAccessQx.修改, zc_Dir & "\b.txt", DatumOperDetail.DeleteFile))
        Assert.Null(DatumDea_.z_FjOperat1(XmAccessQx.修改, cFjDir & "\..\..\b.txt", DatumOperDetail.DeleteFile))
        Assert.True(File.Exists(zc_Dir & "\b.txt"))
        ' Even 完全 is refused CopyFile in this single-path form.
        Assert.Null(DatumDea_.z_FjOperat1(XmAccessQx.完全, cFjDir & "\c.txt", DatumOperDetail.CopyFile))
        ' 完全 may delete outside attachment folders.
        Assert.Equal("", DatumDea_.z_FjOperat1(XmAccessQx.完全, zc_Dir & "\b.txt", DatumOperDetail.DeleteFile))
        Assert.False(File.Exists(zc_Dir & "\b.txt"))
        Assert.Equal("", DatumDea_.z_FjOperat1(XmAccessQx.修改, cFjDir & "\c.txt", DatumOperDetail.DeleteFile))
        Assert.False(File.Exists(cFjDir & "\c.txt"))
        ' An empty path returns "".
        Assert.Equal("", DatumDea_.z_FjOperat1(XmAccessQx.完全, "", DatumOperDetail.DeleteFile))

        File.WriteAllText(cFjDir & "\d.txt", "d")
        ' z_FjOperat2 takes the source rights and then the target rights. A copy passes with 只读 on
        ' the source and 修改自建 on the target.
        Assert.Equal("", DatumDea_.z_FjOperat2(XmAccessQx.只读, XmAccessQx.修改自建, cFjDir & "\d.txt", zc_Dir & "\e.txt", DatumOperDetail.CopyFile))
        Assert.True(File.Exists(zc_Dir & "\e.txt"))
        ' A move with only 只读 on the source is refused.
        Assert.Null(DatumDea_.z_FjOperat2(XmAccessQx.只读, XmAccessQx.完全, cFjDir & "\d.txt", zc_Dir & "\f.txt", DatumOperDetail.MoveFile))
        ' 新建 on the target is refused even when the source has 完全.
        Assert.Null(DatumDea_.z_FjOperat2(XmAccessQx.完全, XmAccessQx.新建, cFjDir & "\d.txt", zc_Dir & "\f.txt", DatumOperDetail.CopyFile))
        ' 无 on the source refuses even a copy.
        Assert.Null(DatumDea_.z_FjOperat2(XmAccessQx.无, XmAccessQx.完全, cFjDir & "\d.txt", zc_Dir & "\f.txt", DatumOperDetail.CopyFile))
        Assert.Equal("", DatumDea_.z_FjOperat2(XmAccessQx.修改自建, XmAccessQx.修改自建, cFjDir & "\d.txt", zc_Dir & "\f.txt", DatumOperDetail.MoveFile))
        Assert.True(File.Exists(zc_Dir & "\f.txt"))
        Assert.False(File.Exists(cFjDir & "\d.txt"))
    End Sub
End Class
