' Converts between an enum member's name and its integer value for any enum type, returning the
' caller's default when the name or value is not a member of that type.
Option Explicit On

Imports System.Windows.Forms

Namespace Enums
Public Module modEnum

    ''' <summary>
    ''' 取得名叫“cMjmc”的枚举成员的数值（整数）
    ''' </summary>
    ''' <param name="oEnumType"></param>
    ''' <param name="cMjmc"></param>
    ''' <param name="nInit"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 一些函数要求必须以整数为参数，有的枚举成员作为这个整数输入比较困难，
    ''' 就可以使用这个函数，以方便引用枚举函数作为程序设计参数，如ExitWindows
    ''' </remarks>
    Public Function z_GetValue _
        (ByVal oEnumType As System.Type, ByVal cMjmc As String, ByVal nInit As Integer) As Integer
        Dim cNames() As String
        Dim nPosition As Integer
        Dim nReturn As Integer

        nReturn = nInit
        cNames = System.Enum.GetNames(oEnumType)        '获取枚举类型所有枚举成员名
        ' The name match is exact and case-sensitive, so "Reboot" and "reboot" are different names
        ' and an unmatched name yields -1 here.
        nPosition = Array.IndexOf(cNames, cMjmc)        '在这个数组中定位到cMjmc的位置
        If nPosition <> -1 Then
            ' GetNames and GetValues list the members in the same order, so the index found in the
            ' names array picks the matching value.
            Dim aValues As Array = System.Enum.GetValues(oEnumType)         '获得枚举类型的所有对象
            '取出与成员名同一位置的枚举值并返回。
            nReturn = CInt(aValues(nPosition))

        End If
        z_GetValue = nReturn
    End Function

    ''' <summary>
    ''' 取得名叫“nValue”的枚举成员的名（字符串）
    ''' </summary>
    ''' <param name="oEnumType"></param>
    ''' <param name="nValue"></param>
    ''' <param name="cInit"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function z_GetName _
        (ByVal oEnumType As System.Type, ByVal nValue As Integer, ByVal cInit As String) As String
        Dim cReturn As String

        ' GetName gives Nothing when no member has this value, and that case is the only one where
        ' cInit is returned.
        cReturn = System.Enum.GetName(oEnumType, nValue)
        If cReturn Is Nothing Then cReturn = cInit

        z_GetName = cReturn
    End Function

End Module
End Namespace
