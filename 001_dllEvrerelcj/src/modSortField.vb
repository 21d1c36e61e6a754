Option Explicit On

Imports System.ComponentModel

''' <summary>排序字段及方向</summary>
Public Structure struGridSort
    Public cColName As String
    Public nSortDirection As ListSortDirection
End Structure

Public Module modSortField
    ''' <summary>
    ''' "字段~,~n" 转为排序：n 为 0（或缺）升序，1 降序；"" 得 cColName = ""。
    ''' </summary>
    Public Function BpxzdToSort(ByVal cBpxzd As String) As struGridSort
        Dim oSort As struGridSort
        ' "WJ1_I1~,~1" gives the column WJ1_I1; the left part is trimmed, so surrounding spaces
        ' are dropped.
        oSort.cColName = fenveNo.namStrings.GetFgfLeft(cBpxzd, confgf).Trim
        ' Only a right part whose Val is exactly 1 sorts descending. "0", "", "2" or text all sort
        ' ascending.
        If Val(fenveNo.namStrings.GetFgfRight(cBpxzd, confgf)) = 1 Then
            oSort.nSortDirection = ListSortDirection.Descending
        Else
            oSort.nSortDirection = ListSortDirection.Ascending
        End If
        Return oSort
    End Function
End Module
