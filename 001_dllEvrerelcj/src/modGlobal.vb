' Holds program-wide constants (separators, configuration and update file names, group ids,
' sentinel values) and shared run-time settings such as the default folder, database connection
' and a screen-size percentage. It also provides a grid helper that widens DataGridView columns by
' that percentage.
Option Strict On
Option Explicit On

Imports System.Data.SqlServerCe
Imports System.Windows.Forms
Imports dllEvrerel_cj.Enums

Public Class modGlobal

#Region "系统公用"
    Public Const conReleaseName As String = "LH-InfoManager"
    Public Const confgf As String = "~,~"                       '分隔符
    Public Const conFgf_mc As String = ", "
    Public Const conFgf_id As String = ","
    Public Const conDesCry As String = "Evrerel_c"

    Public Const conFzlWjfl As String = "zzzzzz"                '非指令文件分类
    Public Const conRegFile As String = "LhRegister.ini"        '注册文件名

    '服务器
    Public Const conWebSerFN As String = "WebDatumDeal.asmx"     '服务代理的文件名
    Public Const conNoData As String = "--NO"

    '功能：设置数据库连接文件的名称
    Public Const conSjkConnFile0 As String = "SjkConnectStr.ini"
    Public Const conSjkConnFile1 As String = "SjkConnectStr_1.ini"

    Public Const conGroupId_zd As String = "_0123456781"
    Public Const conGroupId_xj As String = "_0123456782"
    Public Const conGroupId_zj As String = "_0123456783"
    Public Const conGroupId_xg As String = "_0123456784"
    Public Const conGroupId_wq As String = "_0123456789"
    ''' <summary>
    ''' The condition is never true, so a query ending in it returns no rows but still keeps its
    ''' columns.
    ''' </summary>
    Public Const conWhereFalse As String = " Where 1=2"

    Public Const conDataOperErr As Integer = -1001

    Public Const conRqsjPre_i As Integer = 5     '日期时间的特征长度(不包含100-499,50000-...等)
    Public Const conNoExist_i As Integer = 9

    Public Const conEvrerelCompressId As String = "EvrerelCompre"        '升级压缩包的前导标志
    Public Const conEvrerelComp_data As String = "EvrerelComp_data"      '下载保存路径

    Public Const conUpdateFolder As String = "EvrerelUpdate_new"      '升级主目录名称
    Public Const conDownOkFile As String = "DownOk_all.cj"

    Public Const conFrameworkId_2 As String = "2"

    Public Const conRegiConnPara_jh As String = ""                 '"连接串"参数

    Public Shared conMaxRecCount As Integer = 1000                         '默认的最大目录层次个数
    Public Const conInitDate As DateTime = #1/1/1900#              '缺省的日期
    ''' <summary>
    ''' Nothing for a Date is DateTime.MinValue, which is distinct from conInitDate.
    ''' </summary>
    Public Const conErroDate As Date = Nothing                     '错误的日期
    ''' <summary>
    ''' Set once, when the class is first used, to the folder of the running application.
    ''' </summary>
    Public Shared shaDefaultPath As String = My.Application.Info.DirectoryPath  '系统默认目录
    Public Shared shaDataConllName As String = ""
    Public Shared shaDataConllPath As String = ""
    Public Shared zo_JLConnObj As SqlCeConnection = Nothing                '数据库对象

    ''' <summary>
    ''' A percentage of normal size, where 100 means no scaling.
    ''' </summary>
    Public Shared shaSysSizeLarge As Integer = 100
#End Region

#Region "基于窗体的系统运行"
    '''<summary>位置布局1：Datagridview</summary>
    '''<remarks>修正datagriview的初始宽度，以使得运行稍大一点的屏幕。</remarks>
    Public Shared Sub z_CtrlsBuju_Grid(ByVal oDataGridV As DataGridView)
        '<- shaSysSizeLarge:默认为100;
        If shaSysSizeLarge < 110 Then Exit Sub
        ' Below 110 nothing changes; at 125 an 80-wide column becomes CInt(80 * 125 / 100) = 100.
        ' Widths are scaled from their current values, so calling this twice on one grid compounds
        ' the growth.
        If oDataGridV.ColumnCount > 0 Then
            For Each DC As DataGridViewColumn In oDataGridV.Columns
                DC.Width = CInt(DC.Width * shaSysSizeLarge / 100)
            Next
        End If
    End Sub

#End Region

End Class
