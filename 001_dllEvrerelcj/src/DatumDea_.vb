Imports System.IO

Imports fenveNo.namStrings
Imports fenveNo.namDates
Imports fenveNo.namArrays
Imports fenveNo.namEnvironment

Imports dllEvrerel_cj.Enums
Imports System.ComponentModel


''' <summary>
''' Shared helpers that mostly build or check SQL text for the YhCode, wj1_, wj1b, wj1d and wj2
''' tables, plus a few file-system helpers; there is no instance state. A combined credential string
''' is split by z_SplitXxkMm and then used by z_AccessOk2, z_XxkMmCahnge and GetGroupId_CommStr,
''' each of which quotes values through SqlQuote before pasting them into SQL. Group ids become
''' access levels through z_GroupIdToXxkQx and z_XxkqxToXmQx, and those levels gate the statements
''' checked by z_IsOk2, z_AccessOk2 and z_IsWj1Change and the file operations in z_FjOperat1 and
''' z_FjOperat2. A stored search setting is parsed by z_GetJstjVal into the five values that
''' GetWj1SqlComm_tj takes. GetWj1SqlComm_tj turns each setting into a bracketed clause through
''' GetWj1SqlComm_1 and joins the clauses, and the result can serve as the where text for the paging
''' query from GetWj1SqlComm_00. z_RqsjEncry appends a "_n" permission suffix that z_GetWjnrQx later
''' reads back.
''' </summary>
Public Class DatumDea_

#Region "基本分割"

    ''' <summary>
    ''' 分割密码
    ''' </summary>
    ''' <param name="cXxkMm">传入组合密码</param>
    ''' <param name="cYhName"></param>
    ''' <param name="cAccessMm"></param>
    ''' <remarks></remarks>
    Public Shared Sub z_SplitXxkMm(ByVal cXxkMm As String, ByRef cYhName As String, ByRef cAccessMm As String)

        ' The user name is the GetFgfLeft part of the combined string, and the access password is
        ' the GetFgfLeft part of whatever GetFgfRight leaves, so only the first two
        ' confgf-delimited fields are returned.
        cYhName = GetFgfLeft(cXxkMm, confgf)
        Dim cRem As String = GetFgfRight(cXxkMm, confgf)
        cAccessMm = GetFgfLeft(cRem, confgf)

    End Sub

    ''' <summary>
    ''' 分割密码
    ''' </summary>
    ''' <param name="cXxkMm"></param>
    ''' <param name="nFlag">1时,分割后换返回用户名,2时,分割后换返回访问密码,其他返回第3项</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function z_SplitXxkMm(ByVal cXxkMm As String, ByVal nFlag As Integer) As String

        Dim retu_s As String = Nothing
        ' nFlag 1 and 2 take the same two fields as the ByRef overload; any other value, including
        ' 0 or a negative number, goes to GetLastFgfRight instead of stepping past a second
        ' separator.
        Select Case nFlag
            Case 1
                retu_s = GetFgfLeft(cXxkMm, confgf)
            Case 2
                Dim cRem As String = GetFgfRight(cXxkMm, confgf)
                retu_s = GetFgfLeft(cRem, confgf)
            Case Else
                retu_s = GetLastFgfRight(cXxkMm, confgf)
        End Select

        Return retu_s
    End Function

#End Region

#Region "服务器参数"
    ''' <summary>
    ''' Returns a String for the time, registration and server-id requests and a Long for
    ''' GetFileSize; any other enum value returns Nothing. cPara1 is read only by the file-size
    ''' request.
    ''' </summary>
    Public Shared Function ServerPara(ByVal enServerPara As Enums.ServerPara, ByVal cPara1 As String) As Object

        Select Case enServerPara
            Case Enums.ServerPara.ServerTime
                Return DateToStr_s(Now)
            Case Enums.ServerPara.IsRegist
                Return claZchm.IsRegist().ToString
            Case Enums.ServerPara.ServerId
                Dim cZchm1 As String = claZchm.GetZCHM1()
                Dim bIsRegist As Boolean = claZchm.IsRegist()
                ' The id and the registration flag are joined with the same confgf separator used
                ' for credential strings, so the caller splits them the same way.
                Return cZchm1 & confgf & bIsRegist.ToString

            Case Enums.ServerPara.GetFileSize
                ' Gives -1 when the file does not exist; see GetFileSize.
                Return GetFileSize(cPara1)
        End Select

        Return Nothing

    End Function
#End Region

#Region "访问密码及相关操作"

    ''' <summary>
    ''' Permits a query on YhCode only when everything after " From YhCode" is exactly the where
    ''' clause built from the caller's own name and access password. Statements that do not touch
    ''' YhCode pass whenever nXmQx is above 0.
    ''' </summary>
    Public Shared Function z_AccessOk2(ByVal cXxkMm As String, ByVal nXmQx As XmAccessQx, ByVal selCommandStr As String) As Boolean
        If nXmQx <= 0 Then Return False

        Dim cField As String = " From YhCode"
        Dim nIndex As Integer = selCommandStr.IndexOf(cField, StringComparison.CurrentCultureIgnoreCase)
        ' The search is case-insensitive under the current culture, so " from yhcode" also counts
        ' as a YhCode query.
        If nXmQx = XmAccessQx.完全 OrElse nIndex < 0 Then Return True

        ' If "YhCode" is followed directly by another character, as in " From YhCodeX", the table
        ' is a different one and the statement is allowed. A statement that ends right at "YhCode"
        ' is not let through here; it then fails the comparison below because its tail is "".
        If selCommandStr.Length <> nIndex + cField.Length AndAlso selCommandStr.Substring(nIndex + cField.Length, 1) <> " " Then Return True

        Dim cYhName As String = "", cAccessMm As String = ""
        z_SplitXxkMm(cXxkMm, cYhName, cAccessMm)
        Dim cWhere As String = " Where Yhname='" & SqlQuote(cYhName) & "' and AccessMm='" & SqlQuote(cAccessMm) & "' and IsForbid_i=0"
        ' Example: with the name "a" and the password "b", only the tail " Where Yhname='a' and
        ' AccessMm='b' and IsForbid_i=0" passes. An extra condition, another user or a changed
        ' order of conditions returns False.
        If String.Compare(selCommandStr.Substring(nIndex + cField.Length), cWhere, StringComparison.CurrentCultureIgnoreCase) <> 0 Then Return False

        Return True
    End Function
    ''' <summary>
    ''' 操作Wj1_，Wj1d_时所用权限与用户所拥有权限一致
    ''' </summary>
    ''' <param name="nXmQx">用户权限,如新建时,应新建时向Wj1_插入数据及更新Slwl_kz</param>
    ''' <param name="selCommandStr">操作Wj1_，Wj1d_的语句</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function z_IsOk2(ByVal nXmQx As XmAccessQx, ByVal selCommandStr As String) As Boolean
        ' Values at or below 1 are refused before any statement text is examined. This includes
        ' the -1 that z_XxkqxToXmQx gives for 自定义.
        If nXmQx <= 1 Then Return False

        ' Each test matches the prefix at position 0 only, so "Insert Into wj1_001c" passes as
        ' well as "Insert Into wj1_001". A leading space makes the statement fail.
        If nXmQx = XmAccessQx.新建 Then
            Dim cField As String = "Insert Into wj1_"
            If selCommandStr.IndexOf(cField, StringComparison.CurrentCultureIgnoreCase) = 0 Then Return True

            Return False
        ElseIf nXmQx = XmAccessQx.修改自建 OrElse nXmQx = XmAccessQx.修改 Then
            Dim cField1 As String = "Insert Into wj1_"
            Dim cField2 As String = "Update wj1_"
            Dim cField3 As String = "Delete From wj1_"
            If selCommandStr.IndexOf(cField1, StringComparison.CurrentCultureIgnoreCase) = 0 Then Return True
            If selCommandStr.IndexOf(cField2, StringComparison.CurrentCultureIgnoreCase) = 0 Then Return True
            If selCommandStr.IndexOf(cField3, StringComparison.CurrentCultureIgnoreCase) = 0 Then Return True

            Return False
        ElseIf nXmQx = XmAccessQx.完全 Then
            Return True
        End If

        Return False
    End Function

#Region "用户密码相关"

#Region "用户密码及相关"
    ''' <summary>
    ''' Splits the old combined string and delegates, so the old name and password must sit in the
    ''' first two fields.
    ''' </summary>
    Public Shared Function z_XxkMmCahnge(ByVal cXxkMm_old As String, ByVal cAccessMm_new As String) As String
        Dim cYhName_old As String = "", cAccessMm_old As String = ""
        z_SplitXxkMm(cXxkMm_old, cYhName_old, cAccessMm_old)
        Return z_XxkMmCahnge(cYhName_old, cAccessMm_old, cAccessMm_new)
    End Function
    Public Shared Function z_XxkMmCahnge(ByVal cYhName_old As String, ByVal cAccessMm_old As String, ByVal cAccessMm_new As String) As String
        ' Nothing yields Nothing rather than a statement, so callers can tell that no update is
        ' wanted.
        If cAccessMm_new Is Nothing Then Return Nothing

        ' The old password in the where clause means a wrong old password updates zero rows
        ' instead of raising an error; rows with Yhcan_i other than 1 are never changed.
        Dim cWhere As String = " Where Yhname='" & SqlQuote(cYhName_old) & "' and AccessMm='" & SqlQuote(cAccessMm_old) & "' and Yhcan_i=1"
        Return "Update YhCode Set AccessMm='" & SqlQuote(cAccessMm_new) & "'" & cWhere
    End Function

    ''' <summary>
    ''' 字符串值写入sql语句时,单引号加倍
    ''' </summary>
    Private Shared Function SqlQuote(ByVal cVal As String) As String
        ' Nothing becomes "" so the caller's quotes still form an empty literal; "a'b" becomes
        ' "a''b".
        If cVal Is Nothing Then Return ""
        Return cVal.Replace("'", "''")
    End Function
#End Region

#Region "密码访问权限"
    ''' <summary>
    ''' Nothing maps to 无, while "" and any unrecognised id map to 自定义.
    ''' </summary>
    Public Shared Function z_GroupIdToXxkQx(ByVal cGroupId As String) As Enums.XxkAccessQx
        If cGroupId Is Nothing Then Return XxkAccessQx.无
        Select Case cGroupId
            Case conGroupId_zd
                Return XxkAccessQx.只读
            Case conGroupId_xj
                Return XxkAccessQx.新建
            Case conGroupId_zj
                Return XxkAccessQx.修改自建
            Case conGroupId_xg
                Return XxkAccessQx.修改
            Case conGroupId_wq
                Return XxkAccessQx.完全
            Case Else
                Return XxkAccessQx.自定义
        End Select
    End Function

    Public Shared Function z_GroupIdToXmQx(ByVal cGroupId As String) As Enums.XmAccessQx
        Dim enXxkQx As Enums.XxkAccessQx = z_GroupIdToXxkQx(cGroupId)
        Return z_XxkqxToXmQx(enXxkQx)

    End Function
    ''' <summary>
    ''' Each named level maps to the same-named XmAccessQx member.
    ''' </summary>
    Public Shared Function z_XxkqxToXmQx(ByVal enXxkQx As Enums.XxkAccessQx) As Enums.XmAccessQx
        If enXxkQx = XxkAccessQx.无 Then
            Return XmAccessQx.无
        ElseIf enXxkQx = XxkAccessQx.只读 Then
            Return XmAccessQx.只读
        ElseIf enXxkQx = XxkAccessQx.新建 Then
            Return XmAccessQx.新建
        ElseIf enXxkQx = XxkAccessQx.修改自建 Then
            Return XmAccessQx.修改自建
        ElseIf enXxkQx = XxkAccessQx.修改 Then
            Return XmAccessQx.修改
        ElseIf enXxkQx = XxkAccessQx.完全 Then
            Return XmAccessQx.完全
        End If

        ' 自定义 and any other value reach this line. The -1 is refused by z_IsOk2 (at or below 1),
        ' by z_AccessOk2 (at or below 0) and by the file operations, which require 1 or 3.
        Return -1
    End Function
#End Region

#End Region

#End Region

#Region "表名的处理"

    ''' <summary>
    ''' The checks run in a fixed order and the first match wins, so a statement is tried as a path
    ''' first, then as a wj1_ statement, then by its bmc value. Any exception, such as a Substring
    ''' past the end, is swallowed and yields "".
    ''' </summary>
    Public Shared Function z_GetBmc(ByVal cCommandStr As String) As String
        If cCommandStr = "" Then Return ""
        ' A bare three-character alphanumeric code is returned as it is.
        If z_IsBmc(cCommandStr) Then Return cCommandStr

        Try
            ' Example: "D:/x/Slwl_fj/Ljwj_A01/f.txt" becomes "D:\x\Slwl_fj\Ljwj_A01\f.txt"; the
            ' part after the last marker is "A01\f.txt", and the part before its first backslash,
            ' "A01", is returned.
            Dim cUrl As String = cCommandStr.Replace("/", "\")
            Dim cField As String = "\Slwl_fj\Ljwj_"
            Dim cFile As String = GetLastFgfRight(cUrl, cField)
            If cFile.Length > 0 Then
                If cFile.IndexOf("\") > 0 Then
                    Return GetFgfLeft(cFile, "\")
                End If
                Return cFile
            End If

            ' Each of these four prefixes must start at position 0, and the code is the three
            ' characters after "wj1_". For example, "Update wj1_001c Set ..." gives "001".
            cField = "Alter Table wj1_"
            Dim nIndex As Integer = cCommandStr.IndexOf(cField, StringComparison.CurrentCultureIgnoreCase)
            If nIndex = 0 Then
                Return cCommandStr.Substring(nIndex + cField.Length, 3)
            End If

            cField = "Update wj1_"
            nIndex = cCommandStr.IndexOf(cField, StringComparison.CurrentCultureIgnoreCase)
            If nIndex = 0 Then
                Return cCommandStr.Substring(nIndex + cField.Length, 3)
            End If

            cField = "Insert Into wj1_"
            nIndex = cCommandStr.IndexOf(cField, StringComparison.CurrentCultureIgnoreCase)
            If nIndex = 0 Then
                Return cCommandStr.Substring(nIndex + cField.Length, 3)
            End If

            cField = "Delete From wj1_"
            nIndex = cCommandStr.IndexOf(cField, StringComparison.CurrentCultureIgnoreCase)
            If nIndex = 0 Then
                Return cCommandStr.Substring(nIndex + cField.Length, 3)
            End If

            'Select  * From wj1_001 Where uniquekey='9919B5267AEE4E9695CEC1C301769FB9'

            cField = " From wj1_"
            ' Here " From wj1_" may occur anywhere after position 0, but only in a statement that
            ' starts with "Select ".
            nIndex = cCommandStr.IndexOf(cField, StringComparison.CurrentCultureIgnoreCase)
            If nIndex > 0 And cCommandStr.IndexOf("Select ", StringComparison.CurrentCultureIgnoreCase) = 0 Then
                Return cCommandStr.Substring(nIndex + cField.Length, 3)
            End If

            '如:Insert Into wj1_${bmc}(${bmc_zds},LFTIME,NwFdA,NwFdB,NwFdC,txt_bmc,Clsj) Values(${bmc_vals},'NWTIME','InA','InB','InC','002','ServerTime')
            cField = "Insert Into "
            ' This branch is reached only by inserts not caught by the "Insert Into wj1_" test
            ' above.
            If cCommandStr.IndexOf(cField, StringComparison.CurrentCultureIgnoreCase) = 0 Then
                nIndex = cCommandStr.IndexOf(") ", StringComparison.CurrentCultureIgnoreCase)
                cField = "002')"
                ' Example: "Insert Into wj2(wjfl,bmc) Values('x','A01')". The first ") " follows
                ' "bmc", so the code is the three characters that start five from the end, "A01",
                ' and the statement must end with that quoted code and "')".
                If nIndex > 3 And cCommandStr.Substring(nIndex - 3, 3).ToUpper = "BMC" Then
                    Return cCommandStr.Substring(cCommandStr.Length - cField.Length, 3)
                End If
            End If

            ' Example: "Delete From wj2 Where bmc='A01'" gives "A01". Only Update, Delete and
            ' Select statements qualify.
            cField = " Where bmc='"
            nIndex = cCommandStr.IndexOf(cField, StringComparison.CurrentCultureIgnoreCase)
            If nIndex > 0 Then
                If cCommandStr.IndexOf("Update ", StringComparison.CurrentCultureIgnoreCase) = 0 Or cCommandStr.IndexOf("Delete ", StringComparison.CurrentCultureIgnoreCase) = 0 Or cCommandStr.IndexOf("Select ", StringComparison.CurrentCultureIgnoreCase) = 0 Then
                    Return cCommandStr.Substring(nIndex + cField.Length, 3)
                End If
            End If

        Catch ex As Exception

        End Try


        ' Reached when nothing matched or an exception was caught; callers get "" in both cases.
        Return ""
    End Function

    ''' <summary>
    ''' 是否为查询wj1_语句
    ''' </summary>
    ''' <param name="selCommandStr">使用者应保证是查询语句</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function z_IsWj1Select(ByVal selCommandStr As String) As Boolean
        ' A statement that passes reads a base wj1_ table whose code is exactly three characters,
        ' so "From wj1_001c" is rejected because a 'c' follows the code.
        If selCommandStr.StartsWith("Select ", StringComparison.CurrentCultureIgnoreCase) = False Then Return False


        ''查询条件不能为:" Where 1=2",即不能为查询一空表
        Dim cFlag As String = conWhereFalse
        Dim nIndex As Integer = selCommandStr.IndexOf(cFlag, StringComparison.CurrentCultureIgnoreCase)
        If nIndex > 0 Then Return False

        cFlag = " From wj1_"

        nIndex = selCommandStr.IndexOf(cFlag, StringComparison.CurrentCultureIgnoreCase)
        If nIndex < 0 Then Return False

        ' Example: "Select * From wj1_001 Where x=1" has a space right after "001", so it passes;
        ' a statement that ends exactly at "001" also passes.
        If selCommandStr.Length <> nIndex + cFlag.Length + 3 AndAlso selCommandStr.Substring(nIndex + cFlag.Length + 3, 1) <> " " Then Return False

        Return True
    End Function
    ''' <summary>
    ''' Only the 修改自建 level is ever answered True; every other level returns False whatever the
    ''' statement is.
    ''' </summary>
    Public Shared Function z_IsWj1Change(ByVal enXmqx As Enums.XmAccessQx, ByVal selCommandStr As String) As Boolean
        If enXmqx <> Enums.XmAccessQx.修改自建 Then Return False

        Dim cFlag1 As String = "Update wj1_"
        Dim cFlag2 As String = "Delete From wj1_"
        ' The prefix lengths are 11 and 16, so the character after a three-character code sits at
        ' index 14 or 19. "Update wj1_001 Set" passes, and "Update wj1_001c Set" does not.
        Dim nLen1 As Integer = cFlag1.Length + 3
        Dim nLen2 As Integer = cFlag2.Length + 3
        Dim by_return As Boolean = False
        If selCommandStr.StartsWith(cFlag1, StringComparison.CurrentCultureIgnoreCase) AndAlso (selCommandStr.Length = nLen1 OrElse selCommandStr(nLen1) = " ") Then
            by_return = True
        ElseIf selCommandStr.StartsWith(cFlag2, StringComparison.CurrentCultureIgnoreCase) AndAlso (selCommandStr.Length = nLen2 OrElse selCommandStr(nLen2) = " ") Then
            by_return = True
        End If


        Return by_return
    End Function
    ''' <summary>
    ''' Returns the first token after the first " From " in a Select, with extra spaces skipped.
    ''' Example: "Select a From  wj1_001 Where x" gives "wj1_001".
    ''' </summary>
    Public Shared Function z_GetTbName(ByVal cCommandStr As String) As String
        If cCommandStr Is Nothing Then Return ""
        If cCommandStr.StartsWith("Select ", StringComparison.CurrentCultureIgnoreCase) = False Then Return ""
        Dim cFlag As String = " From "
        Dim nIndex As Integer = cCommandStr.IndexOf(cFlag, StringComparison.CurrentCultureIgnoreCase)
        If nIndex > 0 Then
            Dim cRem As String = cCommandStr.Substring(nIndex + cFlag.Length).TrimStart
            Dim nSpaceIndex As Integer = cRem.IndexOf(" ")
            ' A name with no following space, as in "Select * From T", gives "", because there is
            ' no space to end the token.
            If nSpaceIndex > 0 Then Return cRem.Substring(0, nSpaceIndex)
        End If
        Return ""
    End Function

#End Region

#Region "信息块相关"

    ''' <summary>
    ''' 本地时,新建信息块时在不具刚好相同名称时,会替为目录名,
    ''' 替换时,wj2中的bmc也得更新
    ''' </summary>
    ''' <param name="oWj1Table"></param>
    ''' <param name="cBmc"></param>
    ''' <remarks></remarks>
    Public Shared Sub UpdateBmc(ByVal oWj1Table As DataTable, ByVal cBmc As String)
        ' Tables without a bmc column are left untouched.
        If oWj1Table.Columns.Contains("bmc") = False Then Return

        Dim cWhere As String = "bmc<>'" & cBmc & "'"
        ' Only rows whose bmc differs are selected, so a second call with the same code changes
        ' nothing.
        Dim oRows() As DataRow = oWj1Table.Select(cWhere)
        If oRows Is Nothing OrElse oRows.Length = 0 Then Return

        For nRowNo As Integer = 0 To oRows.Length - 1
            oRows(nRowNo).Item("bmc") = cBmc
        Next
        ' AcceptChanges marks the rewritten rows as unchanged, so the new bmc values are not left
        ' as pending edits.
        oWj1Table.AcceptChanges()

    End Sub
#End Region

#Region "wj1_的条件设置"
    ''' <summary>
    ''' Returns False only when nJstj1 is 0 or less. A setting that produces no clause still returns
    ''' True and leaves cSelComm_tj as it was.
    ''' </summary>
    Public Shared Function GetWj1SqlComm_tj(ByRef cSelComm_tj As String, ByVal oWj1bView As DataView, ByVal cBmc As String, ByVal nJstj1 As Integer, ByVal cJszd1 As String, ByVal nJsgx1 As Integer, ByVal cJsnr1 As String, ByVal cJsnr2 As String) As Boolean
        If nJstj1 <= 0 Then Return False
        Dim cSelComm_1 As String = GetWj1SqlComm_1(oWj1bView, cBmc, cJszd1, nJsgx1, cJsnr1, cJsnr2)
        If cSelComm_1 = "" Then Return True
        ' The first clause starts the accumulator. After that, 1 appends with OR and 2 appends
        ' with AND. 3 wraps the old and new clauses in one group, for example "((A) OR (B))", so
        ' that a later AND applies to both. Any other value keeps the accumulator unchanged.
        If cSelComm_tj = "" Then
            cSelComm_tj = cSelComm_1
        Else
            If nJstj1 = 1 Then
                cSelComm_tj &= " OR " & cSelComm_1
            ElseIf nJstj1 = 2 Then
                cSelComm_tj &= " AND " & cSelComm_1
            ElseIf nJstj1 = 3 Then
                ' AND binds tighter than OR in SQL, so without this grouping "(A) OR (B) AND (C)"
                ' would read as A OR (B AND C).
                cSelComm_tj = "(" & cSelComm_tj & " OR " & cSelComm_1 & ")"
            End If
        End If

        Return True
    End Function


    ''' <summary>
    ''' 输入一项设置,返回表达的sql语句,如:cJszd1="WJ1_I1",nJsgx1=11,cJsnr1="1"
    ''' </summary>
    ''' <param name="cJszd1">输入条件设置汇总到它中,调用者可只写带相对值的部分</param>
    ''' <param name="cJsnr1"></param>
    ''' <param name="cJsnr2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetWj1SqlComm_1(ByVal oWj1bView As DataView, ByVal cBmc As String, ByVal cJszd1 As String, ByVal nJsgx1 As Integer, ByVal cJsnr1 As String, ByVal cJsnr2 As String) As String
        ' Turns one search setting into one bracketed SQL condition. An empty field name means a
        ' free-text search across several columns; otherwise the field-name prefix chooses between
        ' text, number, level and date handling.
        Dim retu_s As String = ""

        Dim cTbName As String
        cTbName = "wj1_" & cBmc & "c"

        ' Values that contain a single quote are emptied instead of escaped, so the search then
        ' behaves as if no text was given.
        If cJsnr1.IndexOf("'") >= 0 Then cJsnr1 = ""
        If cJsnr2.IndexOf("'") >= 0 Then cJsnr2 = ""
        ' A field name or code with characters other than letters, digits and underscores gives
        ' "", which GetWj1SqlComm_tj then skips.
        If Not IsFieldName(cJszd1) OrElse Not IsFieldName(cBmc) Then Return retu_s

        If cJszd1.Length = 0 Then
            ''cSelLen --搜索内容长度
            Dim cSelLen As String, cNot As String, cOr_And As String, cCond_sx As String
            Dim cBmc_zds As String = "" ''wj1b中信息条的合计
            cCond_sx = ""
            ' Every WJ1_C column listed in the view is joined with "+" into one expression, so a
            ' single Like tests their concatenated text, for example "WJ1_C1+WJ1_C2 Like '%ab%'".
            If Not oWj1bView Is Nothing AndAlso oWj1bView.Count > 0 Then
                For Each oRowView As DataRowView In oWj1bView
                    cCond_sx = oRowView("sx_zd").ToString.Trim
                    If cCond_sx.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                        If cBmc_zds = "" Then
                            cBmc_zds = cCond_sx
                        Else
                            cBmc_zds &= "+" & cCond_sx
                        End If
                    End If
                Next
            End If

            ' With no text, Like '_%' means "at least one character". When cJsnr2 is "True", an
            ' empty search keeps the match and a text search negates it, so "True" means
            ' "non-empty" in one case and "does not contain" in the other.
            If cJsnr1.Length = 0 Then
                cSelLen = " Like '_%'"
                If cJsnr2 = "True" Then
                    cNot = ""
                Else
                    cNot = " NOT"
                End If
            Else
                cSelLen = " Like '%" & cJsnr1 & "%'"
                If cJsnr2 = "True" Then
                    cNot = " NOT"
                Else
                    cNot = ""
                End If
            End If
            ' With NOT, every column must lack the text, so the parts are joined with AND;
            ' otherwise a match in any part is enough, so they are joined with OR.
            If cJsnr2 = "True" Then
                cOr_And = " AND"
            Else
                cOr_And = " OR"
            End If

            Dim selCont As String 'cSelLen--搜索内容长度
            Dim selCont_b As String 'cSelLen--搜索内容长度
            Dim selCont_i As String 'cSelLen--搜索rqsj

            If cBmc_zds = "" Then
                selCont = ""
            Else
                ''filenames Not Like '%.mp4%'
                selCont = cBmc_zds & cNot & cSelLen
            End If
            selCont_b = "wjzy" & cNot & cSelLen

            ' The subquery reads rqsj_1c from the companion table wj1_<code>c, so it matches rows
            ' whose linked records contain the text; filenames is added only when text is given.
            If cJsnr1.Length = 0 Then
                selCont_i = " rqsj" & cNot & " IN (Select Distinct rqsj_1c AS rqsj FROM " & cTbName & " WHERE wbnr_1c" & cSelLen & ")"
            Else
                selCont_i = "(filenames" & cNot & cSelLen & cOr_And & " rqsj" & cNot & " IN (SELECT Distinct rqsj_1c AS rqsj FROM " & cTbName & " WHERE wbnr_1c" & cSelLen & "))"
            End If

            ' nJsgx1 values 0 to 9 include the WJ1_C expression and 10 to 19 leave it out. The
            ' last digit then chooses: 0 adds wjzy and the subquery, 1 adds wjzy only, 2 adds the
            ' subquery only. Example: nJsgx1=11, cJsnr1="ab" and cJsnr2="" give "(wjzy Like
            ' '%ab%')".
            If nJsgx1 >= 0 AndAlso nJsgx1 < 10 Then
                retu_s = selCont
            End If

            If nJsgx1 = 0 OrElse nJsgx1 = 10 Then
                If retu_s.Length > 0 Then
                    retu_s = retu_s & cOr_And & " "
                End If
                retu_s = retu_s & selCont_b & cOr_And & " " & selCont_i
            ElseIf nJsgx1 = 1 OrElse nJsgx1 = 11 Then
                If retu_s.Length > 0 Then
                    retu_s = retu_s & cOr_And & " "
                End If
                retu_s = retu_s & selCont_b
            ElseIf nJsgx1 = 2 OrElse nJsgx1 = 12 Then
                If retu_s.Length > 0 Then
                    retu_s = retu_s & cOr_And & " "
                End If
                retu_s = retu_s & selCont_i
            End If

            ' When nothing is produced, "1=2" matches no row, so the search returns nothing
            ' instead of the setting being dropped.
            If retu_s = "" Then
                retu_s = "1=2"
            End If

        Else

            ' The last index of this operator array is treated as a range request and produces
            ' Between; any other index supplies the operator text that goes between the field and
            ' the value.
            Dim cJsgx1() As String = DataBase.JsgxArr2()

            If cJszd1.ToUpper = "RQSJ_P" Then
                retu_s = cJszd1 & "='" & cJsnr1 & "'"
            ElseIf cJszd1.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then
                Dim cNot As String
                If cJsnr2 = "True" Then
                    cNot = " NOT"
                Else
                    cNot = ""
                End If
                ' Code 121 gives an exact comparison. Otherwise empty text tests for an empty
                ' string and non-empty text uses Like with wildcards, each negated when cJsnr2 is
                ' "True".
                If nJsgx1 = 121 Then
                    If cNot = "" Then
                        retu_s = cJszd1 & "='" & cJsnr1 & "'"
                    Else
                        retu_s = cJszd1 & "<>'" & cJsnr1 & "'"
                    End If
                Else
                    If cJsnr1.Length = 0 Then
                        If cNot = "" Then
                            retu_s = cJszd1 & "=''"
                        Else
                            retu_s = cJszd1 & "<>''"
                        End If
                    Else
                        retu_s = cJszd1 & cNot & " Like '%" & cJsnr1 & "%'"
                    End If
                End If
            ElseIf cJszd1.ToUpper = "WJDJ" OrElse cJszd1.StartsWith("WJ1_I", StringComparison.CurrentCultureIgnoreCase) Then
                ' For WJDJ the value is the position of the name within the Wjdj enum names, and
                ' an unknown name gives -1. For WJ1_I columns Val is used, so non-numeric text
                ' becomes 0.
                Dim nJsnr1 As Integer, nJsnr2 As Integer
                If cJszd1.ToUpper = "WJDJ" Then
                    Dim cNames1() As String = System.Enum.GetNames(GetType(Enums.Wjdj))
                    nJsnr1 = Array.IndexOf(cNames1, cJsnr1)
                    nJsnr2 = Array.IndexOf(cNames1, cJsnr2)
                Else
                    nJsnr1 = Val(cJsnr1)
                    nJsnr2 = Val(cJsnr2)
                End If

                ' The bounds are sorted before use: nJsnr1=9 and nJsnr2=3 give "Between 3 and 9".
                If nJsgx1 = cJsgx1.Length - 1 Then
                    Dim cStartVal As String, cEndVal As String
                    If nJsnr1 <= nJsnr2 Then
                        cStartVal = nJsnr1.ToString
                        cEndVal = nJsnr2.ToString
                    Else
                        cStartVal = nJsnr2.ToString
                        cEndVal = nJsnr1.ToString
                    End If

                    retu_s = cJszd1 & " Between " & cStartVal & " and " & cEndVal
                Else
                    retu_s = cJszd1 & cJsgx1(nJsgx1) & nJsnr1.ToString
                End If

            ElseIf cJszd1.StartsWith("WJ1_T", StringComparison.CurrentCultureIgnoreCase) OrElse cJszd1.ToUpper = "WJ1MTIME" Then
                Dim cStartVal_T As String, cEndVal_T As String
                cStartVal_T = cJsnr1
                Dim nSpace As Integer = cJsnr1.IndexOf(" ")
                If nSpace > 0 Then cStartVal_T = cJsnr1.Substring(0, nSpace)

                ' CDate throws on a value it cannot parse, and nothing in this method catches it.
                If nJsgx1 = cJsgx1.Length - 1 Then
                    cEndVal_T = cJsnr2
                    nSpace = cJsnr2.IndexOf(" ")
                    If nSpace > 0 Then cEndVal_T = cJsnr2.Substring(0, nSpace)

                    Dim cStartVal_T1 As String, cEndVal_T1 As String
                    If CDate(cStartVal_T) <= CDate(cEndVal_T) Then
                        cStartVal_T1 = cStartVal_T
                        cEndVal_T1 = cEndVal_T
                    Else
                        cStartVal_T1 = cEndVal_T
                        cEndVal_T1 = cStartVal_T
                    End If

                    ' CONVERT style 102 (yyyy.mm.dd) followed by a cast back to DateTime removes
                    ' the time of day from the column, so the comparison works by whole days.
                    retu_s = "CAST(CONVERT(nvarchar(10), " & cJszd1 & ", 102) AS DateTime) Between '" & cStartVal_T1 & "' and '" & cEndVal_T1 & "'"
                Else
                    retu_s = "CAST(CONVERT(nvarchar(10), " & cJszd1 & ", 102) AS DateTime)" & cJsgx1(nJsgx1) & "'" & cStartVal_T & "'"
                End If
            End If
        End If


        ' Any other field name leaves retu_s empty. Each non-empty clause is bracketed unless it
        ' already starts with "(", so the joins made in GetWj1SqlComm_tj keep every clause
        ' grouped.
        If retu_s.Length > 0 Then
            If retu_s.Substring(0, 1) <> "(" Then
                retu_s = "(" & retu_s & ")"
            End If
        End If

        Return retu_s
    End Function

    ''' <summary>
    ''' 是否为表名代码：三个字母或数字
    ''' </summary>
    Private Shared Function z_IsBmc(ByVal cBmc As String) As Boolean
        ' Exactly three ASCII letters or digits: "A01" passes, while "A0" and "wj1_001" fail.
        Return cBmc Like "[A-Za-z0-9][A-Za-z0-9][A-Za-z0-9]"
    End Function

    ''' <summary>
    ''' 字段名或表名代码只能由字母、数字及下划线组成
    ''' </summary>
    Private Shared Function IsFieldName(ByVal cName As String) As Boolean
        ' Nothing and "" pass. Char.IsLetterOrDigit also accepts non-ASCII letters such as CJK
        ' characters.
        If cName Is Nothing Then Return True
        For Each c As Char In cName
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c) Then Return False
        Next
        Return True
    End Function
    Public Shared Function GetWj1SqlComm_2(ByVal cCurWjfl As String, ByVal cFlfw_m As String) As String
        Return GetWj1SqlComm_2(cCurWjfl, cFlfw_m, "")
    End Function
    ''' <summary>
    ''' 属于哪个文件类别的sql语句,如:",z0,"左联接group_a这样的ds.s_FlfwArr()结果
    ''' </summary>
    ''' <param name="cCurWjfl"></param>
    ''' <param name="cFlfw_m"></param>
    ''' <param name="cTbPre">joind表的前缀</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetWj1SqlComm_2(ByVal cCurWjfl As String, ByVal cFlfw_m As String, ByVal cTbPre As String) As String
        ' Prefixing a comma to wjfl turns "item begins with X" into a Like on ",X", so every
        ' comma-separated category in wjfl is tested, not only the first one.
        Dim retu_s As String = ""
        Dim cFlfw_A() As String = StrToArr(cFlfw_m, False)


        Dim cWjfl As String = cTbPre & "wjfl" ''有无表前缀,均只是表的别名,别名为wjfl,否则冲突了

        Dim cFlfw As String, j_loop As Integer
        ' With no current category, the conFzlWjfl category and every excluded code in cFlfw_m are
        ' filtered out.
        If cCurWjfl = "" Then
            retu_s = cWjfl & "<>'" & conFzlWjfl & "'"
            If Not cFlfw_A Is Nothing AndAlso cFlfw_A.Length > 0 Then
                For j_loop = 0 To cFlfw_A.Length - 1
                    cFlfw = "," & SqlQuote(cFlfw_A(j_loop))
                    retu_s &= " AND ','+" & cWjfl & " Not Like '%" & cFlfw & "%'"
                Next
            End If

            Return retu_s
        End If

        cFlfw = "," & SqlQuote(cCurWjfl) ''--若是如:"Z0",代码按一致处理
        ' Example: with cCurWjfl="A" and the excluded codes "A1" and "B", the result is "','+wjfl
        ' Like '%,A%' AND ','+wjfl Not Like '%,A1%'".
        retu_s = "','+" & cWjfl & " Like '%" & cFlfw & "%'"

        ''cFlfw_m为空时,不参与查询
        If Not cFlfw_A Is Nothing AndAlso cFlfw_A.Length > 0 Then
            For i_loop As Integer = 0 To cFlfw_A.Length - 1
                ' Only excluded codes that begin with the current category are applied; the others
                ' cannot overlap it and are skipped.
                If cFlfw_A(i_loop).IndexOf(cCurWjfl) <> 0 Then Continue For
                ''cFlfw_A--代码如"A"
                cFlfw = "," & SqlQuote(cFlfw_A(i_loop))
                retu_s &= " AND ','+" & cWjfl & " Not Like '%" & cFlfw & "%'"
            Next
        End If

        Return retu_s
    End Function
#End Region

#Region "共用数据库处理"
    ''' <summary>
    ''' Gives every row the new bmc and a freshly generated key, then accepts the changes so the
    ''' rows read as unchanged.
    ''' </summary>
    Public Shared Sub ModiTableKey(ByVal cTbName As String, ByVal oTable As DataTable, ByVal cBmc_new As String, ByRef nUniqueNum As Long)
        ' A zero seed is replaced from UniqueLong. Because the counter is ByRef and is increased
        ' before each use, the first row gets the seed plus 1, and the next call continues from
        ' the last number used.
        If nUniqueNum = 0 Then nUniqueNum = UniqueLong()
        Dim cUniqueKey As String = ""
        ' The table name is compared in lower case: wj1b and wj1d use uniquekey, and wj2 uses
        ' bkey.
        If cTbName.ToLower = "wj1b" OrElse cTbName.ToLower = "wj1d" Then
            cUniqueKey = "uniquekey"
        ElseIf cTbName.ToLower = "wj2" Then
            cUniqueKey = "bkey"
        End If

        Dim cNewKeyVal As String
        For Each oRow As DataRow In oTable.Rows
            nUniqueNum += 1
            cNewKeyVal = UniqueStr2(nUniqueNum)
            oRow.Item("bmc") = cBmc_new
            oRow.Item(cUniqueKey) = cNewKeyVal
        Next

        oTable.AcceptChanges()

    End Sub
#End Region

#Region "各sql语句的生成"
    ''' <summary>
    ''' Builds one page of rows from nStart to nEnd, both inclusive and counted from 1, ordered by
    ''' the requested sort or by a default.
    ''' </summary>
    Public Shared Function GetWj1SqlComm_00(ByVal enSjkType As Enums.SjkTYpe, ByVal cWj1Name1 As String, ByVal cFieldList1 As String, ByVal cWher_sql As String, ByVal cSortFd_jh As String, ByVal nStart As Integer, ByVal nEnd As Integer) As String
        Dim oSort As struGridSort = BpxzdToSort(cSortFd_jh)

        ' The sort column is kept only if " col," occurs in " list,". That works for a list such
        ' as "rqsj, wjzy" but not for "rqsj,wjzy", where no space comes before the second name.
        If oSort.cColName <> "" AndAlso cFieldList1.Trim <> "*" Then
            Dim cColWith1 As String = " " & oSort.cColName & ","
            Dim cColWith2 As String = " " & cFieldList1.Trim & ","
            If cColWith2.IndexOf(cColWith1, StringComparison.CurrentCultureIgnoreCase) < 0 Then
                oSort.cColName = ""
            End If
        End If


        Dim cOrderBy As String
        ' Tables whose name ends in C default to uniquekey DESC and use UniqueKey to skip rows;
        ' all other tables use rqsj.
        If oSort.cColName = "" Then
            If cWj1Name1.Substring(cWj1Name1.Length - 1).ToUpper = "C" Then
                cOrderBy = "uniquekey DESC"
            Else
                cOrderBy = "rqsj DESC"
            End If
        ElseIf oSort.nSortDirection = ListSortDirection.Ascending Then
            cOrderBy = oSort.cColName & " ASC"
        Else
            cOrderBy = oSort.cColName & " DESC"
        End If


        Dim cIdxFd As String
        If cWj1Name1.Substring(cWj1Name1.Length - 1).ToUpper = "C" Then
            cIdxFd = "UniqueKey"
        Else
            cIdxFd = "RQSJ"
        End If

        ' Example: nStart=21 and nEnd=40 give a Top 20 query whose rows are NOT IN the first 20
        ' index values taken in the same order. Any row that shares an index value with a skipped
        ' row is also left out.
        Dim nLimitLen As Integer = nEnd - nStart + 1
        Dim cTopSql As String = GetTopSqlComm(enSjkType, nLimitLen)

        ' The first page needs no subquery. cWher_sql is pasted without brackets, so a condition
        ' with a top-level OR must bring its own brackets.
        If nStart = 1 Then
            Return "Select " & cTopSql & " " & cFieldList1 & " From " & cWj1Name1 & " Where " & cWher_sql & " ORDER BY " & cOrderBy
        End If

        Dim cTopIdSql As String = GetTopSqlComm(enSjkType, nStart - 1)
        Dim cPaixuSql As String = "Select " & cTopIdSql & " " & cIdxFd & " From " & cWj1Name1 & " Where " & cWher_sql & " ORDER BY " & cOrderBy
        Return "Select " & cTopSql & " " & cFieldList1 & " From " & cWj1Name1 & " Where " & cWher_sql & " AND (" & cIdxFd & " NOT IN (" & cPaixuSql & ")) ORDER BY " & cOrderBy

    End Function
    ''' <summary>
    ''' 返回数据条的权限:0--只读,1--允许编辑标题内容,2--允许编辑所有
    ''' </summary>
    ''' <param name="cRqsj1"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function z_GetWjnrQx(ByVal cRqsj1 As String) As Integer
        ' Reads the digit after a final "_". "...ABC_2" gives 2, and the fallback form "...__2"
        ' from z_RqsjEncry also gives 2. Nothing, strings shorter than 2, a non-digit suffix, or a
        ' two-digit level such as "_12" all give 0.
        Dim qx_wjnr As Integer = 2
        If cRqsj1 Is Nothing OrElse cRqsj1.Length < 2 Then Return 0
        If cRqsj1.Substring(cRqsj1.Length - 2, 1) = "_" Then
            qx_wjnr = Val(cRqsj1.Substring(cRqsj1.Length - 1))
        Else
            qx_wjnr = 0
        End If

        Return qx_wjnr
    End Function

    ''' <summary>
    ''' 返回加密后的rqsj,由于不存储客户端的帐号,所以不支持密码加密
    ''' </summary>
    ''' <param name="cRqsj"></param>
    ''' <param name="nWjnrQx">返回数据条的权限:0--只读,1--允许编辑标题内容,2--允许编辑所有</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function z_RqsjEncry(ByVal cRqsj As String, ByVal nWjnrQx As Integer) As String
        ' Example: "abcde10" leads to the hex string "D10", which is 3344. Dividing by 9 gives 371
        ' with remainder 5; "3715" in hex is "E83", so the result is "abcdeE83_" followed by
        ' nWjnrQx.
        Dim cRqsj_retu As String
        Try
            Dim nDivisor As Long = 9
            Dim cFlagChar As Char = "D"c
            ' The leading D keeps leading zeros in the tail significant ("D0A" and "DA" are
            ' different values) and gives a parsable value even when the tail is empty.
            Dim cHexStr As String = cFlagChar & cRqsj.Substring(5)

            Dim nHexVal As Long = Convert.ToInt64(cHexStr, 16)
            Dim nQuotient As Long, nRemainder As Long
            nQuotient = Math.DivRem(nHexVal, nDivisor, nRemainder)
            Dim cDecStr As String = nQuotient.ToString & nRemainder.ToString

            Dim str16 As String = Hex(Val(cDecStr))

            ' The first five characters are kept unchanged, and only the converted tail is
            ' replaced.
            cRqsj_retu = cRqsj.Substring(0, 5) & str16 & "_" & nWjnrQx.ToString

        Catch ex As Exception
            ' A string shorter than five characters, a non-hex tail or an overflow falls back to
            ' the original text plus "__", which z_GetWjnrQx still reads correctly.
            cRqsj_retu = cRqsj & "__" & nWjnrQx.ToString
        End Try

        Return cRqsj_retu

    End Function

    ''' <summary>
    ''' The String parameter is converted to a number for each comparison, and text that is not a
    ''' number throws. For a limit of 1000: 899 gives NoFull, 950 NearFull, 1500 IsFull and 2200
    ''' OverFull.
    ''' </summary>
    Public Shared Function z_XxkIsFull(ByVal nXxkDataCount As String) As Enums.XxkIsFull

        If nXxkDataCount < conMaxRecCount * 0.9 Then
            Return Enums.XxkIsFull.NoFull
        ElseIf nXxkDataCount < conMaxRecCount Then
            Return Enums.XxkIsFull.NearFull
        ElseIf nXxkDataCount < conMaxRecCount * 2.2 Then
            Return Enums.XxkIsFull.IsFull
        Else
            Return Enums.XxkIsFull.OverFull
        End If

    End Function

    ''' <summary>
    ''' 对wj1数据行的相关字段进行增度检验
    ''' </summary>
    ''' <param name="oWj1Row"></param>
    ''' <param name="oWj1bTable"></param>
    ''' <remarks></remarks>
    Public Shared Function z_ChecFdLen_wj1(ByVal oWj1Row As DataRow, ByVal oWj1bTable As DataTable) As Boolean
        ' Each WJ1_C setting whose column exists in the row's table limits that column to sx_cd
        ' characters. The return value tells whether any column was shortened.
        Dim IsCutCount As Boolean = False
        Dim cSx_zd As String
        For Each oRow As DataRow In oWj1bTable.Rows
            cSx_zd = oRow.Item("sx_zd").Trim
            If Not cSx_zd.StartsWith("WJ1_C", StringComparison.CurrentCultureIgnoreCase) Then Continue For
            If oWj1Row.Table.Columns.Contains(cSx_zd) = False Then Continue For

            Dim cVal As String = oWj1Row.Item(cSx_zd).ToString.Trim
            ' The length test uses the trimmed value, and the trimmed value is written back only
            ' when it is cut. Values within the limit keep any surrounding spaces.
            If cVal.Length > oRow.Item("sx_cd") Then
                oWj1Row.Item(cSx_zd) = cVal.Substring(0, oRow.Item("sx_cd"))
                IsCutCount = True
            End If
        Next
        Return IsCutCount
    End Function

    ''' <summary>
    ''' 用于查询表中记录是否已达指定的同步次数
    ''' </summary>
    ''' <param name="cJstj_jh">查询条件的jh</param>
    ''' <param name="nJstj1">0--不作设置,1--超过时</param>
    ''' <param name="cJszd1">不能为空,i型字段用数字字符串表示,t型字段时用2006-06-22 20:34:56.366传递</param>
    ''' <param name="nJsgx1"></param>
    ''' <param name="cJsnr1"></param>
    ''' <param name="cJsnr2">两个条件间的关系</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function z_GetJstjVal(ByVal cJstj_jh As String, ByRef nJstj1 As Integer, ByRef cJszd1 As String, ByRef nJsgx1 As Integer, ByRef cJsnr1 As String, ByRef cJsnr2 As String) As Boolean
        ' Expects the fields nJstj1, cJszd1, nJsgx1 and cJsnr1 in that order, separated by confgf.
        ' Everything after the fourth field becomes cJsnr2. For example, 2, WJ1_I1, 1, 5 and 9
        ' joined by confgf give a "greater"-style numeric condition with 5 as the value.
        Dim by_return As Boolean = True
        Try
            Dim cRem As String = cJstj_jh
            nJstj1 = Val(GetFgfLeft(cRem, confgf))
            cRem = GetFgfRight(cRem, confgf)
            cJszd1 = GetFgfLeft(cRem, confgf)

            cRem = GetFgfRight(cRem, confgf)
            nJsgx1 = Val(GetFgfLeft(cRem, confgf))
            cRem = GetFgfRight(cRem, confgf)
            cJsnr1 = GetFgfLeft(cRem, confgf)

            ' Without a fourth separator cJsnr2 is "". If more separators follow, they stay inside
            ' cJsnr2.
            If cRem.IndexOf(confgf) >= 0 Then
                cJsnr2 = GetFgfRight(cRem, confgf)
            Else
                cJsnr2 = ""
            End If
        Catch ex As Exception
            ' Any ByRef values assigned before the exception stay set even though False is
            ' returned.
            by_return = False
        End Try
        Return by_return

    End Function
    Public Shared Function GetWj1SqlComm_rqsj(ByVal cBmc As String, ByVal cRqsj_jh As String, ByVal oWj1bView As DataView) As String
        Dim cFieldList As String = DataBase.Wj1FieldList(oWj1bView)

        Dim cTbName As String
        cTbName = "wj1_" & cBmc

        ' cRqsj_jh is pasted into IN as it stands, so the caller must supply already-quoted,
        ' comma-separated values.
        Return "Select " & cFieldList & " From " & cTbName & " Where rqsj IN (" & cRqsj_jh & ")"
    End Function
    ''' <summary>
    ''' 获取sql语句的where后部分
    ''' </summary>
    ''' <param name="cSqlCommand"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetWherRight(ByVal cSqlCommand As String) As String
        ' Only the first " Where " counts, so for "Select * From t Where a=1" the result is "a=1",
        ' and any Where inside a later subquery stays part of that text.
        Dim cFlag As String = " Where "
        Dim nIndex As Integer = cSqlCommand.IndexOf(cFlag, StringComparison.CurrentCultureIgnoreCase)
        If nIndex < 0 Then Return ""
        Return cSqlCommand.Substring(nIndex + cFlag.Length)

    End Function
#End Region

#Region "外链文件"
    ''' <summary>
    ''' 返回一个接口的所有子级文件,nFlag=1时,时间取较大的:文件的创建时间,文件的更新时间
    ''' </summary>
    ''' <param name="cSourcePath"></param>
    ''' <param name="nFlag"></param>
    ''' <returns>多个文件名以vbCrLf分隔</returns>
    ''' <remarks></remarks>
    Public Shared Function GetRelaFiles(ByVal cSourcePath As String, ByVal nFlag As Integer) As String
        ' Lists every file under cSourcePath, subfolders included, one per line with a trailing
        ' vbCrLf. The result is "" when the folder is missing or empty.
        Dim cFiles_ejml As String = ""
        If Not Directory.Exists(cSourcePath) Then Return cFiles_ejml

        Dim cFiles() As String = Directory.GetFiles(cSourcePath, "*.*", SearchOption.AllDirectories)
        If cFiles Is Nothing OrElse cFiles.Length = 0 Then Return cFiles_ejml

        ' The relative name starts after cSourcePath plus one backslash, so the path is expected
        ' without a trailing backslash; otherwise the first character of each name is lost.
        Dim nIndex_file As Integer = (cSourcePath & "\").Length
        Dim cFile As String
        ' nFlag 0 lists only the names; any other value adds confgf and a timestamp.
        If nFlag = 0 Then
            For i_loop As Integer = 0 To cFiles.Length - 1
                cFile = cFiles(i_loop)
                cFiles_ejml &= cFile.Substring(nIndex_file) & vbCrLf
            Next
        Else
            Dim dCreate As Date, dWrite As Date, dLater As Date
            For i_loop As Integer = 0 To cFiles.Length - 1
                cFile = cFiles(i_loop)
                dCreate = File.GetCreationTime(cFile)
                dWrite = File.GetLastWriteTime(cFile)
                ' The later of the creation time and the last-write time is used, so a copied
                ' file, whose creation time can be newer, reports its copy time.
                dLater = If(dCreate > dWrite, dCreate, dWrite)
                cFiles_ejml &= cFile.Substring(nIndex_file) & confgf & DateToStr_s(dLater) & vbCrLf
            Next
        End If

        Return cFiles_ejml
    End Function
    Public Shared Function GetFileSize(ByVal cFile As String) As Long
        Dim oFile As New FileInfo(cFile)
        If Not oFile Is Nothing AndAlso oFile.Exists Then
            Return oFile.Length
        End If

        ' -1 marks a missing file; an existing empty file returns 0.
        Return -1
    End Function
#End Region

    ''' <summary>
    ''' The inner join drops users whose group has no YhzCode row, and IsForbid_i=0 drops forbidden
    ''' users, so either case returns no row.
    ''' </summary>
    Public Shared Function GetGroupId_CommStr(ByVal cYhName1 As String, ByVal cAccessMm1 As String) As String
        Dim cCommStr As String = "Select a.GroupId From YhCode a Inner Join YhzCode b On a.GroupId=b.GroupId  Where a.Yhname='" & SqlQuote(cYhName1) & "' and a.AccessMm='" & SqlQuote(cAccessMm1) & "' and a.IsForbid_i=0"
        Return cCommStr
    End Function
    ''' <summary>
    ''' The sdf type gets "Top (n)"; every other database type gets "Top n".
    ''' </summary>
    Public Shared Function GetTopSqlComm(ByVal nSjkType As Enums.SjkTYpe, ByVal nTopVal As Integer) As String
        Dim cLeft As String, cRight As String
        If nSjkType = Enums.SjkTYpe.sdf Then
            cLeft = "("
            cRight = ")"
        Else
            cLeft = ""
            cRight = ""
        End If
        Return "Top " & cLeft & nTopVal.ToString & cRight
    End Function
    ''' <summary>
    ''' An empty name counts all tables; otherwise the count is 0 when the named table is absent.
    ''' </summary>
    Public Shared Function TbExist_CommStr(ByVal cTbName As String) As String
        Dim cCommStr As String
        If cTbName = "" Then
            cCommStr = "SELECT Count(*) FROM INFORMATION_SCHEMA.Tables"
        Else
            cCommStr = "SELECT Count(*) FROM INFORMATION_SCHEMA.Tables WHERE (Table_name = '" & SqlQuote(cTbName) & "') "
        End If
        Return cCommStr
    End Function

    ''' <summary>
    ''' SqlCommand转为Mdf的可执行语句,将"= @t1"！！！
    ''' </summary>
    ''' <param name="cSqlCommand"></param>
    ''' <param name="cPar_Zdmc">返回字段名,如@t1</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SqlCommVfpToMdf(ByVal cSqlCommand As String, ByRef cPar_Zdmc As String) As String
        ' Replaces the first "?" placeholder with a named parameter taken from the first Set
        ' field. Example: "Update t Set Memo= ? Where k=1" becomes "Update t Set Memo=@Memo Where
        ' k=1", and cPar_Zdmc is set to "@Memo".
        Dim cFlag As String
        Dim nIndex As Integer
        Dim cRem As String
        cFlag = " Set "
        nIndex = cSqlCommand.IndexOf(cFlag, StringComparison.CurrentCultureIgnoreCase)
        If nIndex < 0 Then Return cSqlCommand

        cRem = cSqlCommand.Substring(nIndex + cFlag.Length)
        Dim nEIndex As Integer = cRem.IndexOf("=")
        If nEIndex < 0 Then Return cSqlCommand
        ' The name is everything between " Set " and the first "=", so a space before "=" becomes
        ' part of the parameter name.
        Dim cZdmc As String = cRem.Substring(0, nEIndex)

        cPar_Zdmc = "@" & cZdmc
        ' "= ?" is tried first, then "=?". If neither is found, the statement comes back
        ' unchanged, but cPar_Zdmc has already been set.
        cFlag = "= ?"
        nIndex = cSqlCommand.IndexOf(cFlag)
        If nIndex < 0 Then
            cFlag = "=?"
            nIndex = cSqlCommand.IndexOf(cFlag)
        End If

        If nIndex < 0 Then Return cSqlCommand
        ' The "=" is kept and only the placeholder text, including any space, is replaced.
        Return cSqlCommand.Substring(0, nIndex + 1) & cPar_Zdmc & cSqlCommand.Substring(nIndex + cFlag.Length)


    End Function
    ''' <summary>
    ''' Removes from the wj2 table every row whose wjfl contains an item that starts with one of the
    ''' excluded codes, the same comma test that GetWj1SqlComm_2 uses in SQL.
    ''' </summary>
    Public Shared Sub GetWj2_flfw(ByVal oWj2Table As DataTable, ByVal cFlfw_m As String)
        Dim cFlfw_A() As String = StrToArr(cFlfw_m, False)
        If cFlfw_A Is Nothing OrElse cFlfw_A.Length = 0 Then Exit Sub


        Dim cFlfw As String, cWhere As String, oRows() As DataRow, j_loop1 As Integer

        For i_loop As Integer = 0 To cFlfw_A.Length - 1
            ''cFlfw_m为空时,不参与查询
            ''cFlfw_A--代码如"A"
            cFlfw = "," & cFlfw_A(i_loop)
            ' Example: for the code "A", a wjfl of "B,A2" becomes ",B,A2", which matches "%,A%",
            ' so the row is removed.
            cWhere = "','+wjfl Like '%" & cFlfw & "%'"
            oRows = oWj2Table.Select(cWhere)
            If oRows Is Nothing OrElse oRows.Length = 0 Then Continue For

            For j_loop1 = 0 To oRows.Length - 1
                oRows(j_loop1).Delete()
            Next
        Next

        ' AcceptChanges turns the deleted rows into real removals, so they no longer appear in the
        ' table at all.
        oWj2Table.AcceptChanges()
    End Sub
    ''' <summary>
    ''' 操作文件及到文件夹
    ''' </summary>
    ''' <param name="enXmQx"></param>
    ''' <param name="cFjOper_jh"></param>
    ''' <param name="nDetail">(21 :(文件)删除到回收站,22 :(文件)剪切到回收站,23 :(文件)复制
    ''' 24:(文件)粘贴,25 :文件夹复制,26 :文件夹粘贴,27 :文件夹删除到回收站,28 :文件夹剪切到回收站)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function z_FjOperat1(ByVal enXmQx As Enums.XmAccessQx, ByVal cFjOper_jh As String, ByVal nDetail As Enums.DatumOperDetail) As String
        ' Handles only deleting or cutting files and folders (codes 21, 22, 27 and 28). AndAlso
        ' binds tighter than OrElse, so the test reads as two ranges. Other codes, and refused
        ' requests, return Nothing, while empty input returns "".
        If cFjOper_jh Is Nothing OrElse cFjOper_jh = "" Then Return ""
        Dim cFileAdmin As String = Nothing

        ''(21 :(文件)删除到回收站,22 :(文件)剪切到回收站,27 :文件夹删除到回收站,28 :文件夹剪切到回收站)
        If nDetail >= 21 AndAlso nDetail <= 22 OrElse nDetail >= 27 AndAlso nDetail <= 28 Then
            ' When a confgf separator is present, the file path is on its left and the time text
            ' on its right; otherwise the whole string is the path and the time is "".
            Dim nIndex As Integer = cFjOper_jh.IndexOf(confgf)
            ''待操作文件
            Dim cFile As String, cDataTime As String

            If nIndex >= 0 Then
                cFile = GetFgfLeft(cFjOper_jh, confgf)
                cDataTime = GetFgfRight(cFjOper_jh, confgf)
            Else
                cFile = cFjOper_jh
                cDataTime = ""
            End If

            Dim bCanOper As Boolean = False

            If enXmQx = XmAccessQx.完全 Then
                bCanOper = True
            ElseIf enXmQx >= 3 Then
                ' GetFullPath resolves relative segments before the test, so
                ' "C:\d\Slwl_fj\..\x.txt" becomes "C:\d\x.txt" and is refused. Levels 3 and up may
                ' act only below a Slwl_fj folder.
                If Path.GetFullPath(cFile).Replace("/", "\").IndexOf("\Slwl_fj\", StringComparison.CurrentCultureIgnoreCase) > 0 Then bCanOper = True
            End If

            If bCanOper Then
                cFileAdmin = FileSysOperation(cFile, cDataTime, nDetail, True)
            End If
        End If

        Return cFileAdmin
    End Function
    Public Shared Function z_FjOperat2(ByVal enXmQx1 As Enums.XmAccessQx, ByVal enXmQx2 As Enums.XmAccessQx, ByVal cSourceF As String, ByVal cTargetF As String, ByVal nDetail As Enums.DatumOperDetail) As String

        Dim cFileAdmin As String = Nothing


        ''(23 :(文件)复制,24:(文件)粘贴,25 :文件夹复制,26 :文件夹粘贴)
        If nDetail >= 23 AndAlso nDetail <= 26 AndAlso enXmQx2 >= 3 Then
            ' The target always needs level 3 or higher. The source needs level 3, except for file
            ' copy or paste (codes 23 and 24), where level 1 is enough; folder copy and paste
            ' always need level 3 on the source.
            If enXmQx1 >= 3 OrElse (enXmQx1 >= 1 AndAlso nDetail <= 24) Then
                cFileAdmin = FileSysOperation(cSourceF, cTargetF, nDetail, True)
            End If
        End If

        Return cFileAdmin
    End Function

End Class
