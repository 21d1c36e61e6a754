' Runs file and folder operations and keeps an HTML page's companion folder (page name plus
' "_files" or ".files") in step with the page. FileSysOperation performs the requested operation.
' For a file delete, copy, move or rename it then calls CheckHtmChildDir, which finds the
' companion folder through GetHtmChildWjj and GetHtmChildExten and applies the matching folder
' operation by calling FileSysOperation again. When the folder's name changes, RenaChildDir
' rewrites the tags of the page file at the target location so that paths to the old folder name
' use the new one. The file also lists files relative to a folder and checks a new file path
' before saving, prompting the user.
Option Strict On

Imports System.IO
Imports System.Windows.Forms
Imports System.Data.SqlServerCe
Imports dllEvrerel_cj.Enums
Imports fenveNo

Public Class modFileSystem

#Region "磁盘文件操作"
    ''' <summary>
    ''' 文件系统操作
    ''' </summary>
    ''' <param name="cSourceF"></param>
    ''' <param name="cTargetF"></param>
    ''' <param name="nDetail"></param>
    ''' <param name="lFlag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FileSysOperation(ByVal cSourceF As String, ByVal cTargetF As String, _
                                     ByVal nDetail As DatumOperDetail, ByVal lFlag As Boolean) As String
        Dim cErr As String

        cErr = ""
        ' Every exception is caught and its message returned, so callers test for a non-empty
        ' string instead of catching; "" means success.
        Try
            Select Case nDetail
                Case DatumOperDetail.DeleteFile
                    ' A missing file or folder is skipped, not reported, so deleting twice is not
                    ' an error.
                    If File.Exists(cSourceF) Then
                        My.Computer.FileSystem.DeleteFile(cSourceF)
                    End If
                Case DatumOperDetail.DeleteFolder
                    If Directory.Exists(cSourceF) Then
                        My.Computer.FileSystem.DeleteDirectory(cSourceF, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                Case DatumOperDetail.CopyFile
                    'CF,源文件，目标文件，覆盖标志
                    My.Computer.FileSystem.CopyFile(cSourceF, cTargetF, lFlag)
                Case DatumOperDetail.CopyFolder
                    'CD,源文件夹，目标文件夹，覆盖标志
                    My.Computer.FileSystem.CopyDirectory(cSourceF, cTargetF, lFlag)
                Case DatumOperDetail.MoveFile
                    'MF,源文件，目标文件，覆盖标志
                    My.Computer.FileSystem.MoveFile(cSourceF, cTargetF, lFlag)
                Case DatumOperDetail.MoveFolder
                    'MD,源文件夹，目标文件夹，覆盖标志
                    My.Computer.FileSystem.MoveDirectory(cSourceF, cTargetF, lFlag)
                Case DatumOperDetail.RenameFile
                    'RF,源文件，目标文件，true
                    My.Computer.FileSystem.RenameFile(cSourceF, cTargetF)
                Case DatumOperDetail.RenameFolder
                    'RD,源文件夹，目标文件夹，true
                    My.Computer.FileSystem.RenameDirectory(cSourceF, cTargetF)
                Case DatumOperDetail.CreateFile
                    ' FileMode.Create truncates an existing file, so this always leaves an empty
                    ' file, closed at once.
                    Dim fHand As New FileStream(cSourceF, FileMode.Create, FileAccess.Write)
                    fHand.Close()
                Case DatumOperDetail.CreateDir
                    My.Computer.FileSystem.CreateDirectory(cSourceF)
            End Select

            ' This runs only after the file operation succeeded. Folder members are not listed, so
            ' the nested call from CheckHtmChildDir stops after one level.
            Select Case nDetail
                Case DatumOperDetail.DeleteFile, DatumOperDetail.CopyFile, _
                    DatumOperDetail.MoveFile, DatumOperDetail.RenameFile

                    cErr = CheckHtmChildDir(cSourceF, cTargetF, nDetail, lFlag)
            End Select
        Catch ex As Exception
            cErr = ex.Message
        End Try

        Return cErr
    End Function

    Private Shared Function CheckHtmChildDir(ByVal cSourceFile As String, _
                                      ByVal cTargetFile As String, _
                                      ByVal nDetail As DatumOperDetail, _
                                      ByVal lFlag As Boolean) As String
        Dim cErr As String
        Dim cSourceWjj, cTargetWjj As String
        Dim cTargetExten As String
        Dim cNameOld, cNameNew As String

        cErr = ""
        ' Empty when the source is not an HTML page or has no companion folder, and then nothing
        ' else is done.
        cSourceWjj = GetHtmChildWjj(cSourceFile)
        If cSourceWjj.Length > 0 AndAlso Directory.Exists(cSourceWjj) Then
            cTargetExten = GetHtmChildExten(cSourceFile)
            ' The target folder is the target path up to its last "." plus the source folder's
            ' suffix, e.g. source "a\page.htm" with "a\page_files" and target "b\new.htm" give
            ' "b\new_files".
            cTargetWjj = fenveNo.namStrings.GetLastFgfLeft(cTargetFile, ".") & cTargetExten
            ' Adding 1 turns the file member into the folder member, which relies on each folder
            ' member directly following its file counterpart in DatumOperDetail.
            cErr = FileSysOperation(cSourceWjj, cTargetWjj, CType(CInt(nDetail) + 1, DatumOperDetail), lFlag)
            ' After a delete no page is left to rewrite, and after a failed folder step the links
            ' are left alone.
            If nDetail <> DatumOperDetail.DeleteFile AndAlso cErr.Length = 0 Then
                cNameOld = System.IO.Path.GetFileName(cSourceWjj)
                cNameNew = System.IO.Path.GetFileName(cTargetWjj)
                ' The comparison ignores case, so copying "page.htm" to another folder under the
                ' same name leaves the page text untouched.
                If cNameOld.ToUpper <> cNameNew.ToUpper Then
                    If nDetail = DatumOperDetail.RenameFile Then
                        ' For a rename cTargetFile is only a name, so it is joined to the source's
                        ' folder; copy and move already give the new file's full path.
                        cTargetFile = Path.GetDirectoryName(cSourceFile) & "\" & cTargetFile
                    End If
                    RenaChildDir(cTargetFile, cNameOld, cNameNew)
                End If
            End If
        End If
        Return cErr
    End Function

    Private Shared Function RenaChildDir(ByVal cSourceF As String, _
                         ByVal cWjjNameOld As String, _
                         ByVal cWjjNameNew As String) As Boolean

        Dim cStri As String
        ' A missing page counts as success, with nothing to rewrite.
        If System.IO.File.Exists(cSourceF) Then
            cStri = fenveNo.namStrings.FileToStr(cSourceF)
        Else
            Return True
        End If
        Dim cTargetTitle, cTargetTmp As String
        Dim cTarget As String
        cTargetTitle = ""
        cTargetTmp = ""
        cTarget = ""
        Dim siLeft As String = "<"
        Dim siRight As String = ">"
        Dim lPass As Boolean
        Dim nLeft, nRight As Integer
        Dim nTimes As Integer
        Dim cJg As String
' Each pass copies the text before the next tag unchanged and sends the tag itself through
' RenaChildDir_a, then repeats on the rest of the text until none is left.
LoadOk:
        nLeft = -1
        nTimes = 0
        ' nTimes steps on through the "<" signs until one is directly followed by an ASCII letter,
        ' so "</", "<!" and "< " are not treated as tag starts.
        Do
            nTimes = nTimes + 1
            nLeft = fenveNo.namStrings.AtC(siLeft, cStri, nTimes)
            If nLeft < 0 Then Exit Do
            Dim cNextChar As Char
            cNextChar = CChar(cStri.Substring(nLeft + 1, 1))
            If Asc(cNextChar) >= Asc("A") And Asc(cNextChar) <= Asc("Z") Then
                GoTo jiancha_ok
            ElseIf Asc(cNextChar) >= Asc("a") And Asc(cNextChar) <= Asc("z") Then
                GoTo jiancha_ok
            End If
        Loop
jiancha_ok:
        nRight = -1
        If nLeft >= 0 Then
            cJg = cStri.Substring(nLeft)
            nRight = cJg.IndexOf(siRight)
            If nRight >= 0 Then
                cTargetTitle = cStri.Substring(0, nLeft)
                ' nRight is counted from nLeft, so this takes "<" through ">" inclusive; e.g.
                ' "ab<img src=x>cd" gives nLeft 2, nRight 10, tag "<img src=x>" and remaining text
                ' "cd" from index 13.
                cTargetTmp = cStri.Substring(nLeft, nRight + 1)
                cTargetTmp = RenaChildDir_a(cTargetTmp, cWjjNameOld, cWjjNameNew)
                cStri = cStri.Substring(nLeft + nRight + 1)
            End If
        End If
        ' With no further tag start or no closing ">", the remainder is copied as it is and the
        ' loop ends.
        If nLeft < 0 OrElse nRight < 0 Then
            cTargetTitle = cStri
            cTargetTmp = ""
            cStri = ""
        End If
        cTarget = cTarget & cTargetTitle & cTargetTmp
        If cStri.Length <> 0 Then GoTo LoadOk

        lPass = False
        ' The page is written back only when the rebuilt text is non-empty; the result of
        ' StrToFile is returned.
        If cTarget.Length > 0 Then
            lPass = fenveNo.namStrings.StrToFile _
                (cTarget, cSourceF, False)
        End If

        Return lPass

    End Function

    Private Shared Function RenaChildDir_a(ByVal cStri As String, _
                                    ByVal cWjjNameOld As String, _
                                    ByVal cWjjNameNew As String) As String
        Dim cReturn As String

        cReturn = cStri
        Dim nFirstHz As Integer
        Dim cJgs As Char
        Dim cJgx As Char
        nFirstHz = cWjjNameOld.Length
        Dim nix As Integer
        ' Only the first occurrence in the tag, found without regard to case, is examined.
        nix = cStri.IndexOf(cWjjNameOld, StringComparison.CurrentCultureIgnoreCase)
        If nix >= 0 Then
            cJgs = CChar(cStri.Substring(nix - 1, 1))
            cJgx = CChar(cStri.Substring(nix + nFirstHz, 1))
            ' The name is replaced only when it starts a path value: preceded by "=" or a quote
            ' and followed by "/" or "\". For example, src="old_files/a.png" becomes
            ' src="new_files/a.png", while "old_files" in plain text is kept.
            If cJgs = "=" OrElse cJgs = ControlChars.Quote Then
                If cJgx = "/" OrElse cJgx = "\" Then
                    cReturn = cStri.Substring(0, nix) _
                                & cWjjNameNew _
                                & cStri.Substring(nix + nFirstHz)
                End If
            End If
        End If
        RenaChildDir_a = cReturn
    End Function

    Public Shared Function GetRelaFiles(ByVal DtSourcePath As String) As Array

        ' Lists every file in the folder and in all its subfolders.
        Return GetRelaFiles(DtSourcePath, "*.*")

    End Function

    Public Shared Function GetRelaFiles(ByVal cDirPath As String, ByVal cSearch As String) As Array

        Return GetRelaFiles(cDirPath, cSearch, SearchOption.AllDirectories)

    End Function

    ''' <summary>
    ''' 获取目录文件的下属项目
    ''' </summary>
    ''' <param name="cDirPath">目标文件夹的绝对路径</param>
    ''' <param name="cSearch"></param>
    ''' <param name="nSearOption"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetRelaFiles(ByVal cDirPath As String, ByVal cSearch As String, ByVal nSearOption As SearchOption) As Array
        Dim aFiles() As String
        Dim nLen As Integer

        aFiles = Nothing
        ' Returns Nothing when the folder does not exist, and an empty array when it holds no
        ' matching files.
        If Directory.Exists(cDirPath) Then
            aFiles = Directory.GetFiles(cDirPath, cSearch, nSearOption)
            If Not (aFiles Is Nothing) AndAlso aFiles.Length > 0 Then
                ' Cuts the folder and one separator off each path, e.g. "C:\data" and
                ' "C:\data\sub\a.txt" give "sub\a.txt"; cDirPath must not end with "\", or one
                ' more character would be lost.
                nLen = (cDirPath & "\").Length
                For nix As Integer = 0 To aFiles.Length - 1
                    '如果有指定目录，则将指定目录去掉，只返回它的下级路径树
                    aFiles(nix) = aFiles(nix).Substring(nLen)
                Next
            End If
        End If

        GetRelaFiles = aFiles

    End Function


    ''' <summary>
    ''' 返回文件类型：目录、html等
    ''' </summary>
    ''' <param name="cExtension"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFileType(ByVal cExtension As String) As FileType
        Return modEvrerelFunc.GetFileType(cExtension)
    End Function

    ''' <summary>
    ''' 判断cHtmFile的文件的伴生目录是否存在，存在则返回其名称，否则返回空。
    ''' </summary>
    ''' <param name="cHtmFile"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 伴生目录示例：G:\100928-LH-InfoManager\100928-LH-InfoManager.files
    ''' </remarks>
    Public Shared Function GetHtmChildWjj(ByVal cHtmFile As String) As String

        Dim cExtension As String
        Dim cReturn As String

        cReturn = ""
        cExtension = IO.Path.GetExtension(cHtmFile)

        ' Only HTML pages have a companion folder; other types return "".
        If GetFileType(cExtension) <> FileType.Html Then Return cReturn

        Dim cHtmChildExten As String

        cHtmChildExten = GetHtmChildExten(cHtmFile)
        If Not (cHtmChildExten Is Nothing) AndAlso cHtmChildExten <> "" Then
            Dim cWjj As String
            Dim cWjjPath As String
            Dim cWjjName As String

            cWjjPath = Path.GetDirectoryName(cHtmFile)
            cWjjName = Path.GetFileNameWithoutExtension(cHtmFile)

            ' Built from the page's folder and base name, e.g. "D:\docs\page.htm" with
            ' "D:\docs\page.files" present gives "D:\docs\page.files".
            cWjj = cWjjPath & "\" & cWjjName & cHtmChildExten
            cReturn = cWjj
        End If

        Return cReturn
    End Function

    ''' <summary>
    ''' 判断cHtmFile的文件的子目录是否存在，存在则返回其后缀类型，否则返回空。
    ''' </summary>
    ''' <param name="cHtmFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetHtmChildExten(ByVal cHtmFile As String) As String

        Dim cFile, cChildWjj As String
        Dim cReturn As String
        Dim cWjjList() As String
        Dim cWjj As String

        cReturn = ""
        cFile = fenveNo.namStrings.GetLastFgfLeft(cHtmFile, ".")   'eg: G:\100928-LH-InfoManager
        ' "_files" is tried first, so it wins when both folders exist. The page's type is not
        ' checked here.
        cWjjList = New String() {"_files", ".files"}

        '检查目录
        For Each cWjj In cWjjList
            '伴生目录示例：G:\100928-LH-InfoManager.files
            cChildWjj = cFile & cWjj
            If Directory.Exists(cChildWjj) Then
                cReturn = cWjj
                Exit For
            End If
        Next
        Return cReturn
    End Function


#End Region


#Region "modEvrerelConfigData.bas"


    ''' <summary>
    ''' 功能：判断该路径是否可正常使用
    ''' </summary>
    ''' <param name="cFPath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function z_NewFileOk(ByVal cFPath As String) As Integer
        Dim cFName As String

        ' The result is 1 when the path may be written and 0 otherwise; most refusals are
        ' explained to the user in a message box before returning.
        Dim nReturn As Integer = 0

        '1,检查是否输入了文件的名称
        If cFPath.Length = 0 Then
            MessageBox.Show("没有输入文件的路径名称！", "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return nReturn
        End If

        '2,检查文件名是否有问题
        cFName = System.IO.Path.GetFileName(cFPath)
        If Not fenveNo.namFiles.FNameOk(cFName, 0, True) Then Return nReturn

        '3,检查文件是否已经存在
        If File.Exists(cFPath) Then
            Dim nDr As DialogResult

            nDr = MessageBox.Show(cFPath & vbCrLf & "该文件已经存在，是否覆盖该文件？", _
                          "提示", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            ' Any answer but Yes leaves the existing file alone and refuses the path.
            If nDr <> Windows.Forms.DialogResult.Yes Then Return nReturn

            Try
                ' Overwriting an html page also deletes its companion folder, because DeleteFile
                ' carries it along.
                ' FileSysOperation returns its error rather than throwing it.
                If FileSysOperation(cFPath, "", DatumOperDetail.DeleteFile, True) <> "" Then Throw New IOException(cFPath)
            Catch ex As Exception
                MessageBox.Show(cFPath & vbCrLf & "该文件正处于调用状态（请查看打开的窗口），不能被新文件覆盖！", _
                              "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return nReturn
            End Try
        Else
            Dim nix As Integer
            Dim cDirPath As String

            '如果目录不存在，则创建，并检查创建状态
            nix = cFPath.LastIndexOf("\")
            ' Only paths with a folder part have that folder checked; a bare file name skips this
            ' step.
            If nix > 0 Then
                cDirPath = cFPath.Substring(0, nix)
                '检查目录是否可用，不能则返回
                If Not fenveNo.namEnvironment.DirWriteOk(cDirPath, True) Then Return nReturn
            End If

        End If
        ' Reached only after every check passed or the old file was removed.
        nReturn = 1
        Return nReturn
    End Function

#End Region

End Class
