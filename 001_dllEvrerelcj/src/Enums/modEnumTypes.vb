Option Explicit On

Namespace Enums

    ''' <summary>服务器参数（代理以整数传送）</summary>
    Public Enum ServerPara
        ''' <summary>
        ''' The values run 0 to 3 in declared order, so inserting or reordering a member changes the
        ''' integers that are sent.
        ''' </summary>
        ServerTime
        IsRegist
        ServerId
        GetFileSize
    End Enum

    ''' <summary>数据表的访问权限</summary>
    Public Enum XmAccessQx
        无 = 0
        只读 = 1
        新建 = 2
        修改自建 = 3
        修改 = 4
        完全 = 5
    End Enum

    ''' <summary>信息库的访问权限</summary>
    Public Enum XxkAccessQx
        无
        只读
        新建
        修改自建
        修改
        完全
        自定义
    End Enum

    ''' <summary>数据库类型：sdf 为 SQL Server Compact（Top 带括号），mdf 为 SQL Server</summary>
    Public Enum SjkTYpe
        sdf
        mdf
    End Enum

    ''' <summary>
    ''' z_XxkIsFull maps the counts 899, 950, 1000 and 2200 to these four members in order.
    ''' </summary>
    Public Enum XxkIsFull
        NoFull
        NearFull
        IsFull
        OverFull
    End Enum

    ''' <summary>文件等级，从0起编号</summary>
    Public Enum Wjdj
        普通
        重要
        秘密
        机密
        绝密
    End Enum

    ''' <summary>文件操作：每个文件夹成员为其文件成员 + 1</summary>
    Public Enum DatumOperDetail
        ''' <summary>
        ''' DeleteFile is 21, so the rest follow as 22 to 30, and CopyFolder is 24. Moving a member
        ''' shifts every value after it.
        ''' </summary>
        DeleteFile = 21
        DeleteFolder
        CopyFile
        CopyFolder
        MoveFile
        MoveFolder
        RenameFile
        RenameFolder
        CreateFile
        CreateDir
    End Enum

    Public Enum FileType
        Other
        Html
    End Enum

End Namespace
