Option Explicit On

Imports dllEvrerel_cj.Enums

Public Module modEvrerelFunc
    ''' <summary>
    ''' 由扩展名返回文件类型：".htm"、".html"（不分大小写）为 Html。
    ''' </summary>
    Public Function GetFileType(ByVal cExtension As String) As FileType
        ' The leading dot is required: "htm" gives Other, while ".HTML" matches after ToLower.
        Select Case cExtension.ToLower
            Case ".htm", ".html"
                Return FileType.Html
        End Select
        Return FileType.Other
    End Function
End Module
