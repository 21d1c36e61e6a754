' Stand-in for the program's registration check, which is not in this project. It stays in
' force: IsRegist always answers False, and no key is made or accepted here.
Option Explicit On

Public Class claZchm
    Public Shared Function IsRegist() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' 注册号：shaDefaultPath 下注册文件的第一行；没有时为 ""。
    ''' </summary>
    Public Shared Function GetZCHM1() As String
        Dim cRegFile As String = shaDefaultPath & "\" & conRegFile
        If System.IO.File.Exists(cRegFile) = False Then Return ""
        Dim arrLine() As String = fenveNo.namArrays.FileToArr(cRegFile, True)
        If arrLine.Length = 0 Then Return ""
        Return arrLine(0)
    End Function
End Class
