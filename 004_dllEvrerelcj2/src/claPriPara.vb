Option Strict Off
Option Explicit On

Imports fenveNo
Imports dllEvrerel_cj

Public Class claPriPara
    ''' <summary>
    ''' Base folder for every settings file in this class: each Get/Put pair appends its own .ini
    ''' name to it. As a Shared field initializer it is computed once, when the class is first used,
    ''' so shaDataConllPath must already be assigned by then.
    ''' </summary>
    Private Shared zc_Path As String = shaDataConllPath & "\PriPara"

    '基础库分类组合记录 第3页 之 基础库分 1
    Public Shared Function z_GetXxkFlComb_1() As System.Array
        ' Stays Nothing unless the file exists, so callers must test for Nothing before reading
        ' Length or indexing.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaXxkFlComb_1.ini"
        If System.IO.File.Exists(cFile) = True Then
            ' The existence check comes first so that a missing file gives Nothing rather than
            ' whatever FileToArr does with an absent path.
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        ' The declared return type is System.Array, but the value is a String array (or Nothing),
        ' so callers assign it back to String() under Option Strict Off.
        Return arr1
    End Function
    ''' <summary>
    ''' Saves the array that z_GetXxkFlComb_1 reads back. Both methods build the same
    ''' ParaXxkFlComb_1.ini name, so renaming one without the other breaks the round trip.
    ''' </summary>
    Public Shared Sub z_PutXxkFlComb_1(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaXxkFlComb_1.ini"

        ' Reading passes True as FileToArr's second argument and writing passes False to
        ' ArrToFile. Every pair in this class uses the same flags, so a caller can treat them all
        ' alike.
        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    '基础库分类组合记录 第4页 之 基础库分 2
    Public Shared Function z_GetXxkFlComb_2() As System.Array
        ' Same read pattern as page 1, but on its own file, ParaXxkFlComb_2.ini, so the two pages
        ' keep separate records.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaXxkFlComb_2.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_PutXxkFlComb_2(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaXxkFlComb_2.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    '基础库分类浏览 第1页
    Public Shared Function z_GetFlBrows1() As System.Array
        ' Returns Nothing until z_PutFlBrows1 has written ParaFlBrows1.ini at least once.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaFlBrows1.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_PutFlBrows1(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaFlBrows1.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    '基础库分类浏览 第2页
    Public Shared Function z_GetFlBrows2() As System.Array
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaFlBrows2.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_PutFlBrows2(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaFlBrows2.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    '基础库分类浏览 第8页-销售单
    Public Shared Function z_GetXxkXd() As System.Array
        ' Stored separately from the browse pages in ParaXxkXd.ini. Its paired Put overwrites the
        ' whole file with the given array.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaXxkXd.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_PutXxkXd(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaXxkXd.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    '基础库分类浏览 第3页
    Public Shared Function z_GetFlEdit() As System.Array
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaFlEdit.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_PutFlEdit(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaFlEdit.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub

    ''' <summary>
    ''' No comment labels this pair. Like the others, it maps one file, ParaFlMult.ini, to one
    ''' String array with no merging.
    ''' </summary>
    Public Shared Function z_GetFlMult() As System.Array
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaFlMult.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_PutFlMult(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaFlMult.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub

    '文件搜索-文件名称
    Public Shared Function z_GetSearchFile() As System.Array
        ' File-name search settings. Nothing on first run means there is no saved state yet.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaSearchFile.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_PutSearchFile(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaSearchFile.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub

    'zc_NewFile()
    Public Shared Function z_Get_NewFile() As System.Array
        ' File names from here down use an underscore prefix ("Para_"). The Get and Put of each
        ' pair must keep that exact spelling.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\Para_NewFile.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_Put_NewFile(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\Para_NewFile.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    'zc_FileManage()//901
    Public Shared Function z_Get_FileManage901() As System.Array
        ' The 901 and 902 variants use separate files, so the two settings sets never overwrite
        ' each other.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\Para_FileManage901.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_Put_FileManage901(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\Para_FileManage901.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    'zc_FileManage()//902
    Public Shared Function z_Get_FileManage902() As System.Array
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\Para_FileManage902.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_Put_FileManage902(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\Para_FileManage902.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    'fuChanel.zc_XlsReportFile()- 文件目录
    Public Shared Function z_Get_XlsReport() As System.Array
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\Para_XlsReport.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_Put_XlsReport(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\Para_XlsReport.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    '4-信息库文件处理
    Public Shared Function z_GetFilesIn() As System.Array
        ' Same Nothing-on-missing contract as the other readers in this class.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaFilesIn.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_PutFilesIn(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaFilesIn.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub

    '1 OFFICE 自动生成 WORD 文档
    Public Shared Function z_Get_WordTest() As System.Array
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\Para_WordTest.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_Put_WordTest(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\Para_WordTest.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    'fzh_WordInpu_13.zc_WordInpu_1(),字段参数
    Public Shared Function z_Get_WordInpu_1() As System.Array
        ' Field parameters are kept as one String array per line set in Para_WordInpu_1.ini. The
        ' array's meaning is left entirely to the caller.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\Para_WordInpu_1.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_Put_WordInpu_1(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\Para_WordInpu_1.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    '基础库分类 回归消费单 信息库位置
    Public Shared Function z_Get_XxkWzRegi() As System.Array
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\Para_XxkWzRegi.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_Put_XxkWzRegi(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\Para_XxkWzRegi.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub
    '基础库分类 销售单的文件设置
    Public Shared Function z_Get_WordInpu_xd() As System.Array
        ' Separate from Para_WordInpu_1.ini, so the sales-order file settings do not disturb the
        ' other field parameters.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\Para_WordInpu_xd.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_Put_WordInpu_xd(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\Para_WordInpu_xd.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub

    '-------------------------------------

    Public Shared Function z_GetTreeMult() As System.Array
        ' Reads ParaTreeMult.ini. It follows the same rules as every pair above.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaTreeMult.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_PutTreeMult(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaTreeMult.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub

    Public Shared Function z_GetFileManaChi() As System.Array
        ' The last Get/Put pair, on ParaFileManaChi.ini.
        Dim arr1() As String = Nothing
        Dim cFile As String = zc_Path & "\ParaFileManaChi.ini"
        If System.IO.File.Exists(cFile) = True Then
            arr1 = namArrays.FileToArr(cFile, True)
        End If

        Return arr1
    End Function
    Public Shared Sub z_PutFileManaChi(ByVal arr1() As String)
        Dim cFile As String = zc_Path & "\ParaFileManaChi.ini"

        namArrays.ArrToFile(arr1, cFile, False)
    End Sub


    '2007.02.05
    Public Shared Function z_GetFormSize(ByVal arr1() As String, _
            ByRef nWidth As Integer, ByRef nHeight As Integer) As Boolean

        ' Needs at least two items: arr1(0) is the width and arr1(1) the height. Nothing or a
        ' shorter array returns False and leaves nWidth and nHeight untouched.
        If arr1 IsNot Nothing AndAlso arr1.Length >= 2 Then
            ' Val reads only leading numeric text, so "800px" gives 800 and "abc" gives 0. A 0
            ' then makes the overload below return False.
            nWidth = Val(arr1(0))
            nHeight = Val(arr1(1))
            ' Because the parameters are ByRef, the parsed values are written back even when this
            ' call returns False.
            Return z_GetFormSize(nWidth, nHeight)
        End If

        Return False
    End Function
    '2007.04.17
    Public Shared Function z_GetFormSize(ByRef nWidth As Integer, ByRef nHeight As Integer) As Boolean

        ' Both dimensions must be positive. Otherwise nothing is clamped and False is returned.
        If nWidth > 0 And nHeight > 0 Then
            Dim width As Integer
            Dim height As Integer
            Dim rec As System.Drawing.Rectangle
            ' Uses the working area (screen minus taskbar) of the screen that contains point
            ' (0,0). Other monitors are not considered.
            rec = System.Windows.Forms.Screen.GetWorkingArea( _
                New System.Drawing.Point(0, 0))

            width = rec.Width
            height = rec.Height

            ' Each dimension is clamped on its own, so the aspect ratio is not kept. Example: a
            ' 1920x1080 request on a 1366x728 area becomes 1366x728.
            If width < nWidth Then
                nWidth = width
            End If

            If height < nHeight Then
                nHeight = height
            End If

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Moves the top-left corner back so that the window's right and bottom edges stay inside the
    ''' working area. Only the upper bound is enforced; small or negative nX and nY pass through
    ''' unchanged.
    ''' </summary>
    Public Shared Sub z_GetFormLocation(ByVal nWidth As Integer, ByVal nHeight As Integer, _
        ByRef nX As Integer, ByRef nY As Integer)

        Dim width As Integer
        Dim height As Integer
        Dim rec As System.Drawing.Rectangle
        rec = System.Windows.Forms.Screen.GetWorkingArea(New System.Drawing.Point(0, 0))

        width = rec.Width
        height = rec.Height

        ' Example: nX = 900, nWidth = 500, width = 1280 gives nX = 780. If nWidth exceeded width
        ' the result would be negative, so sizes clamped by z_GetFormSize first keep it at zero or
        ' above.
        If nX > (width - nWidth) Then
            nX = width - nWidth
        End If

        If nY > (height - nHeight) Then
            nY = height - nHeight
        End If

    End Sub

End Class
