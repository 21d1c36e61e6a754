''' <summary>
''' Tests the DatumDea_ helpers that parse user strings, map group ids to rights, decide whether a
''' command is allowed, find table numbers, and build where clauses and paged selects. Most asserts
''' compare an exact expected SQL text or value. zo_Wj1b is built once and shared; it describes
''' three fields by name and caption, and its last number is the text length z_ChecFdLen_wj1
''' enforces. The where-clause and select builders read their field list from it.
''' ServerParametersWithTheRegistrationCheckInForce swaps shaDefaultPath for a temp folder and
''' restores it in Finally.
''' </summary>
Public Class SqlTests

    Private Shared ReadOnly zo_Wj1b As DataView = TempDirTest.Wj1bView(
        New Object() {"WJ1_C1", "标题", 100, 0, 4},
        New Object() {"WJ1_C2", "作者", 60, 0, 10},
        New Object() {"WJ1_I1", "数量", 60, 0, 4})

    <Fact>
    Public Sub EnumMemberByNameOrValue()
        ' Names must match exactly: "修改" gives 4, and the same name with a space inside gives the
        ' fallback -1.
        Assert.Equal(4, z_GetValue(GetType(XmAccessQx), "修改", -1))
        Assert.Equal(-1, z_GetValue(GetType(XmAccessQx), "修 改", -1))
        ' CopyFolder is 24: DeleteFile's 21 plus three.
        Assert.Equal(24, z_GetValue(GetType(DatumOperDetail), "CopyFolder", 0))
        Assert.Equal("完全", z_GetName(GetType(XmAccessQx), 5, ""))
        ' An undefined value returns the supplied default.
        Assert.Equal("?", z_GetName(GetType(XmAccessQx), 99, "?"))
    End Sub

    <Fact>
    Public Sub UserNamePasswordAndRights()
        Dim cYhName As String = "", cAccessMm As String = ""
        ' The two-output form ignores the third part after the password.
        DatumDea_.z_SplitXxkMm("zhang~,~pw~,~3", cYhName, cAccessMm)
        Assert.Equal({"zhang", "pw"}, {cYhName, cAccessMm})
        DatumDea_.z_SplitXxkMm("li~,~mm", cYhName, cAccessMm)
        Assert.Equal({"li", "mm"}, {cYhName, cAccessMm})
        ' The index form counts from 1: name, password, then the third part.
        Assert.Equal("zhang", DatumDea_.z_SplitXxkMm("zhang~,~pw~,~3", 1))
        Assert.Equal("pw", DatumDea_.z_SplitXxkMm("zhang~,~pw~,~3", 2))
        Assert.Equal("3", DatumDea_.z_SplitXxkMm("zhang~,~pw~,~3", 3))

        ' Nothing maps to 无, conGroupId_zd to 只读, and "_x" to 自定义.
        Assert.Equal(XxkAccessQx.无, DatumDea_.z_GroupIdToXxkQx(Nothing))
        Assert.Equal(XxkAccessQx.只读, DatumDea_.z_GroupIdToXxkQx(conGroupId_zd))
        Assert.Equal(XxkAccessQx.自定义, DatumDea_.z_GroupIdToXxkQx("_x"))
        Assert.Equal(XmAccessQx.新建, DatumDea_.z_GroupIdToXmQx(conGroupId_xj))
        Assert.Equal(XmAccessQx.修改自建, DatumDea_.z_GroupIdToXmQx(conGroupId_zj))
        Assert.Equal(XmAccessQx.修改, DatumDea_.z_GroupIdToXmQx(conGroupId_xg))
        Assert.Equal(XmAccessQx.完全, DatumDea_.z_GroupIdToXmQx(conGroupId_wq))
        ' 自定义 has no XmAccessQx counterpart and converts to -1.
        Assert.Equal(-1, CInt(DatumDea_.z_XxkqxToXmQx(XxkAccessQx.自定义)))

        Dim cSel As String = "Select * From YhCode Where Yhname='zhang' and AccessMm='pw' and IsForbid_i=0"
        ' With 无 nothing may be read, not even wj2.
        Assert.False(DatumDea_.z_AccessOk2("zhang~,~pw", XmAccessQx.无, "Select * From wj2"))
        Assert.True(DatumDea_.z_AccessOk2("zhang~,~pw", XmAccessQx.只读, "Select * From wj2"))
        ' With 只读, YhCode may be read only through the exact select of the caller's own row.
        ' Another user's row needs 完全, and YhCodeB does not count as YhCode.
        Assert.True(DatumDea_.z_AccessOk2("zhang~,~pw", XmAccessQx.只读, cSel))
        Assert.False(DatumDea_.z_AccessOk2("li~,~pw", XmAccessQx.只读, cSel))
        Assert.True(DatumDea_.z_AccessOk2("li~,~pw", XmAccessQx.完全, cSel))
        Assert.True(DatumDea_.z_AccessOk2("li~,~pw", XmAccessQx.只读, "Select * From YhCodeB"))
        ' Only the user's own row: nothing may follow the where clause, and a quote in the name is doubled as SQL needs.
        Assert.False(DatumDea_.z_AccessOk2("zhang~,~pw", XmAccessQx.只读, cSel & " Or 1=1"))
        Assert.True(DatumDea_.z_AccessOk2("o'neil~,~pw", XmAccessQx.只读, "Select * From YhCode Where Yhname='o''neil' and AccessMm='pw' and IsForbid_i=0"))

        ' Insert needs 新建, Update is refused at 新建, Delete passes at 修改, and Drop needs 完全.
        Assert.False(DatumDea_.z_IsOk2(XmAccessQx.只读, "Insert Into wj1_001(a) Values(1)"))
        Assert.True(DatumDea_.z_IsOk2(XmAccessQx.新建, "Insert Into wj1_001(a) Values(1)"))
        Assert.False(DatumDea_.z_IsOk2(XmAccessQx.新建, "Update wj1_001 Set a=1"))
        Assert.True(DatumDea_.z_IsOk2(XmAccessQx.修改, "Delete From wj1_001 Where a=1"))
        Assert.False(DatumDea_.z_IsOk2(XmAccessQx.修改自建, "Drop Table wj1_001"))
        Assert.True(DatumDea_.z_IsOk2(XmAccessQx.完全, "Drop Table wj1_001"))

        ' True for 修改自建 with an Update or Delete on wj1_001, with or without Where. A longer name
        ' such as wj1_0012, or the right 修改, gives False.
        Assert.True(DatumDea_.z_IsWj1Change(XmAccessQx.修改自建, "Update wj1_001 Set a=1"))
        Assert.True(DatumDea_.z_IsWj1Change(XmAccessQx.修改自建, "Delete From wj1_001 Where a=1"))
        Assert.False(DatumDea_.z_IsWj1Change(XmAccessQx.修改自建, "Update wj1_0012 Set a=1"))
        Assert.False(DatumDea_.z_IsWj1Change(XmAccessQx.修改, "Update wj1_001 Set a=1"))
        Assert.True(DatumDea_.z_IsWj1Change(XmAccessQx.修改自建, "Delete From wj1_001"))

        ' The quote in "o'k" is doubled to "o''k" inside the select.
        Assert.Equal("Select a.GroupId From YhCode a Inner Join YhzCode b On a.GroupId=b.GroupId  Where a.Yhname='o''k' and a.AccessMm='p' and a.IsForbid_i=0",
                     DatumDea_.GetGroupId_CommStr("o'k", "p"))
        ' The quote in the new password is doubled; the old name and password come from the ~,~
        ' string.
        Assert.Equal("Update YhCode Set AccessMm='n''w' Where Yhname='zhang' and AccessMm='pw' and Yhcan_i=1",
                     DatumDea_.z_XxkMmCahnge("zhang~,~pw", "n'w"))
        Assert.Null(DatumDea_.z_XxkMmCahnge("zhang", "pw", Nothing))
    End Sub

    <Fact>
    Public Sub ServerParametersWithTheRegistrationCheckInForce()
        Dim cOldPath As String = shaDefaultPath
        ' A new empty folder means no registration file exists at first.
        shaDefaultPath = Path.Combine(Path.GetTempPath(), "dllEvrerelReg_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(shaDefaultPath)
        Try
            Dim dTime As Date = CDate(DatumDea_.ServerPara(ServerPara.ServerTime, ""))
            Assert.InRange((Now - dTime).TotalSeconds, -1, 5)
            Assert.Equal("False", DatumDea_.ServerPara(ServerPara.IsRegist, ""))
            ' ServerId is the registration number ("" while there is no file), then ~,~, then the
            ' IsRegist answer.
            Assert.Equal("~,~False", DatumDea_.ServerPara(ServerPara.ServerId, ""))
            File.WriteAllText(shaDefaultPath & "\" & conRegFile, "A1B2-C3" & vbCrLf & "x")
            ' Only the file's first line is used; the "x" on the second line is ignored.
            Assert.Equal("A1B2-C3~,~False", DatumDea_.ServerPara(ServerPara.ServerId, ""))
            Assert.Equal("False", DatumDea_.ServerPara(ServerPara.IsRegist, ""))
            ' GetFileSize takes its path as the second argument: seven characters, CRLF and one
            ' more character make 10 bytes.
            Assert.Equal(10L, DatumDea_.ServerPara(ServerPara.GetFileSize, shaDefaultPath & "\" & conRegFile))
        Finally
            Directory.Delete(shaDefaultPath, True)
            shaDefaultPath = cOldPath
        End Try
    End Sub

    <Fact>
    Public Sub TableNamesAndPartsOfCommands()
        ' z_GetBmc finds the table number in a bare number, in an attachment path with either
        ' slash, after wj1_ in Alter, Update, Insert, Delete and Select, and in the bmc value of
        ' wj2 commands.
        Assert.Equal("001", DatumDea_.z_GetBmc("001"))
        Assert.Equal("", DatumDea_.z_GetBmc(""))
        Assert.Equal("002", DatumDea_.z_GetBmc("D:\data\Slwl_fj\Ljwj_002\a.txt"))
        Assert.Equal("003", DatumDea_.z_GetBmc("http://h/Slwl_fj/Ljwj_003"))
        Assert.Equal("004", DatumDea_.z_GetBmc("Alter Table wj1_004 Add x int"))
        Assert.Equal("005", DatumDea_.z_GetBmc("Update wj1_005 Set a=1"))
        Assert.Equal("006", DatumDea_.z_GetBmc("Insert Into wj1_006(a) Values(1)"))
        Assert.Equal("007", DatumDea_.z_GetBmc("Delete From wj1_007 Where a=1"))
        Assert.Equal("008", DatumDea_.z_GetBmc("Select * From wj1_008 Where a=1"))
        Assert.Equal("009", DatumDea_.z_GetBmc("Insert Into wj2(wjfl,bmc) Values('A','009')"))
        Assert.Equal("010", DatumDea_.z_GetBmc("Update wj2 Set a=1 Where bmc='010'"))
        ' A wj2 command without bmc gives "", and so does "wj_1".
        Assert.Equal("", DatumDea_.z_GetBmc("Select a From wj2"))
        Assert.Equal("", DatumDea_.z_GetBmc("wj_1"))

        ' True only for a select from a wj1 table with no letter suffix, and not when the where
        ' clause is 1=2.
        Assert.True(DatumDea_.z_IsWj1Select("Select * From wj1_001 Where a=1"))
        Assert.False(DatumDea_.z_IsWj1Select("Select * From wj1_001 Where 1=2"))
        Assert.False(DatumDea_.z_IsWj1Select("Select * From wj1_001c Where a=1"))
        Assert.False(DatumDea_.z_IsWj1Select("Delete From wj1_001 Where a=1"))
        Assert.True(DatumDea_.z_IsWj1Select("Select * From wj1_001"))
        ' The table name survives a doubled space; only a Select … From command yields a name.
        Assert.Equal("wj2", DatumDea_.z_GetTbName("Select a From  wj2 Where a=1"))
        Assert.Equal("", DatumDea_.z_GetTbName(Nothing))
        Assert.Equal("", DatumDea_.z_GetTbName("Update wj2 Set a=1"))
        ' Everything after Where is returned, or "" when there is no Where.
        Assert.Equal("a=1 and b=2", DatumDea_.GetWherRight("Select * From t Where a=1 and b=2"))
        Assert.Equal("", DatumDea_.GetWherRight("Select * From t"))
        Assert.Equal("SELECT Count(*) FROM INFORMATION_SCHEMA.Tables", DatumDea_.TbExist_CommStr(""))
        ' With a name, a Where on Table_name is added, keeping a trailing space.
        Assert.Equal("SELECT Count(*) FROM INFORMATION_SCHEMA.Tables WHERE (Table_name = 'wj1_001') ", DatumDea_.TbExist_CommStr("wj1_001"))

        Dim cPara As String = ""
        ' A "?" after "name=" becomes "@name", and the space before the "?" is dropped; the
        ' parameter name comes back ByRef.
        Assert.Equal("Update wj1_001 Set wbnr=@wbnr Where a=1", DatumDea_.SqlCommVfpToMdf("Update wj1_001 Set wbnr= ? Where a=1", cPara))
        Assert.Equal("@wbnr", cPara)
        Assert.Equal("Update t Set zy=@zy", DatumDea_.SqlCommVfpToMdf("Update t Set zy=?", cPara))
        ' Text without a "?" comes back unchanged.
        Assert.Equal("Select 1", DatumDea_.SqlCommVfpToMdf("Select 1", cPara))
    End Sub

    <Fact>
    Public Sub SearchConditionsToAWhereClause()
        Dim cWhere As String = ""
        ' nJstj 0 adds nothing, returns False and leaves cWhere "".
        Assert.False(DatumDea_.GetWj1SqlComm_tj(cWhere, zo_Wj1b, "001", 0, "WJ1_C1", 0, "a", "False"))
        Assert.True(DatumDea_.GetWj1SqlComm_tj(cWhere, zo_Wj1b, "001", 1, "WJ1_C1", 0, "a", "False"))
        ' With a clause already present, nJstj 1 joins with OR and 2 with AND. No parentheses
        ' group them, so SQL gives the AND precedence.
        Assert.True(DatumDea_.GetWj1SqlComm_tj(cWhere, zo_Wj1b, "001", 1, "WJ1_I1", 2, "5", ""))
        Assert.True(DatumDea_.GetWj1SqlComm_tj(cWhere, zo_Wj1b, "001", 2, "WJ1_C2", 121, "li", "True"))
        Assert.Equal("(WJ1_C1 Like '%a%') OR (WJ1_I1>5) AND (WJ1_C2<>'li')", cWhere)
        ' nJstj 3 joins with OR and wraps the whole clause in one pair of parentheses.
        Assert.True(DatumDea_.GetWj1SqlComm_tj(cWhere, zo_Wj1b, "001", 3, "RQSJ_P", 0, "r1", ""))
        Assert.Equal("((WJ1_C1 Like '%a%') OR (WJ1_I1>5) AND (WJ1_C2<>'li') OR (RQSJ_P='r1'))", cWhere)
        ' A field such as "bad name" leaves cWhere unchanged, although the call returns True.
        Assert.True(DatumDea_.GetWj1SqlComm_tj(cWhere, zo_Wj1b, "001", 1, "bad name", 0, "x", ""))
        Assert.Equal("((WJ1_C1 Like '%a%') OR (WJ1_I1>5) AND (WJ1_C2<>'li') OR (RQSJ_P='r1'))", cWhere)

        Dim nJstj, nJsgx As Integer, cJszd As String = "", cJsnr1 As String = "", cJsnr2 As String = ""
        ' The five parts come in the order nJstj, field, relation, first text and second text; a
        ' missing fifth part gives "".
        Assert.True(DatumDea_.z_GetJstjVal("2~,~WJ1_C1~,~121~,~ab~,~True", nJstj, cJszd, nJsgx, cJsnr1, cJsnr2))
        Assert.Equal({"2", "WJ1_C1", "121", "ab", "True"}, {nJstj.ToString, cJszd, nJsgx.ToString, cJsnr1, cJsnr2})
        DatumDea_.z_GetJstjVal("1~,~~,~0~,~ab", nJstj, cJszd, nJsgx, cJsnr1, cJsnr2)
        Assert.Equal({"1", "", "0", "ab", ""}, {nJstj.ToString, cJszd, nJsgx.ToString, cJsnr1, cJsnr2})
    End Sub

    <Fact>
    Public Sub WhereClauseOfEachFieldKind()
        ' A search over all fields also reaches text in the wj1_001c table through rqsj_1c.
        Dim cIn As String = " rqsj IN (SELECT Distinct rqsj_1c AS rqsj FROM wj1_001c WHERE wbnr_1c Like '%ab%'))"
        ' The text fields from zo_Wj1b are joined with "+" (the number field WJ1_I1 is left out)
        ' and searched together with wjzy and filenames.
        Assert.Equal("(WJ1_C1+WJ1_C2 Like '%ab%' OR wjzy Like '%ab%' OR (filenames Like '%ab%' OR" & cIn & ")",
                     DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "", 0, "ab", "False"))
        ' Negated, the search drops filenames and joins with AND, so a record must lack the text
        ' in every field.
        Assert.Equal("(WJ1_C1+WJ1_C2 NOT Like '%ab%' AND wjzy NOT Like '%ab%')",
                     DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "", 1, "ab", "True"))
        ' Code 12 searches only file names and the wj1_001c text.
        Assert.Equal("(filenames Like '%ab%' OR" & cIn, DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "", 12, "ab", ""))
        ' An empty negated search with a Nothing field list tests wjzy for emptiness: NOT Like
        ' '_%' means no character at all.
        Assert.Equal("(wjzy NOT Like '_%')", DatumDea_.GetWj1SqlComm_1(Nothing, "001", "", 1, "", "False"))
        ' An unknown code such as 15 gives (1=2), which matches nothing.
        Assert.Equal("(1=2)", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "", 15, "ab", ""))

        Assert.Equal("(WJ1_C1 Like '%ab%')", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "WJ1_C1", 0, "ab", "False"))
        Assert.Equal("(WJ1_C1 NOT Like '%ab%')", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "WJ1_C1", 0, "ab", "True"))
        ' Relation 121 is exact equality for text.
        Assert.Equal("(WJ1_C1='ab')", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "WJ1_C1", 121, "ab", "False"))
        ' Empty text with "True" tests for a non-empty value.
        Assert.Equal("(WJ1_C1<>'')", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "WJ1_C1", 0, "", "True"))
        ' Text holding a quote becomes "", so the condition compares with an empty value.
        Assert.Equal("(WJ1_C1='')", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "WJ1_C1", 0, "a'b", "False"))

        Assert.Equal("(WJ1_I1<=7)", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "WJ1_I1", 5, "7", ""))
        ' For Between, cJsnr2 is the lower bound and cJsnr1 the upper: "9" and "3" give 3 and 9.
        Assert.Equal("(WJ1_I1 Between 3 and 9)", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "WJ1_I1", 6, "9", "3"))
        ' WJDJ takes a level name and uses its Wjdj value: 秘密 is 2.
        Assert.Equal("(WJDJ<>2)", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "WJDJ", 1, "秘密", ""))
        ' 重要 and 绝密 map to 1 and 4.
        Assert.Equal("(wjdj Between 1 and 4)", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "wjdj", 6, "绝密", "重要"))

        ' CONVERT style 102 turns the value into a yyyy.mm.dd string, so comparisons are by day
        ' and the bound's time is dropped too.
        Dim cDay As String = "CAST(CONVERT(nvarchar(10), WJ1_T1, 102) AS DateTime)"
        Assert.Equal("(" & cDay & ">='2023-01-02')", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "WJ1_T1", 3, "2023-01-02 10:00", ""))
        Assert.Equal("(" & cDay & " Between '2023-01-02' and '2023-03-04')",
                     DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "WJ1_T1", 6, "2023-03-04 08:00", "2023-01-02"))
        ' RQSJ_P compares with "=" under relation 0, not with Like.
        Assert.Equal("(RQSJ_P='r1')", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "001", "RQSJ_P", 0, "r1", ""))
        ' A table number containing ";" yields "", with no clause.
        Assert.Equal("", DatumDea_.GetWj1SqlComm_1(zo_Wj1b, "0;1", "WJ1_C1", 0, "a", ""))
    End Sub

    <Fact>
    Public Sub CategoryFilters()
        ' With no category, "zzzzzz" is always excluded and each listed code removes itself and
        ' its sub-codes. Prefixing "," lets '%,z0%' match only at the start of wjfl.
        Assert.Equal("wjfl<>'zzzzzz' AND ','+wjfl Not Like '%,z0%' AND ','+wjfl Not Like '%,A%'", DatumDea_.GetWj1SqlComm_2("", ",z0,A,"))
        Assert.Equal("wjfl<>'zzzzzz'", DatumDea_.GetWj1SqlComm_2("", ""))
        ' A category keeps itself and its sub-codes, and the prefix qualifies the column. Only A01
        ' is excluded, because B is not under A.
        Assert.Equal("','+a.wjfl Like '%,A%' AND ','+a.wjfl Not Like '%,A01%'", DatumDea_.GetWj1SqlComm_2("A", ",A01,B,", "a."))

        Dim oWj2 As New DataTable()
        oWj2.Columns.Add("wjfl", GetType(String))
        For Each cWjfl As String In {"A", "B", "B01", "C"}
            oWj2.Rows.Add(cWjfl)
        Next
        ' Rows whose code starts with a listed code are removed: B and B01 go, A and C stay.
        DatumDea_.GetWj2_flfw(oWj2, ",B,")
        Assert.Equal({"A", "C"}, oWj2.Rows.Cast(Of DataRow).Select(Function(r) r("wjfl").ToString).ToArray())
    End Sub

    <Fact>
    Public Sub PageOfRecords()
        ' sdf puts the count in brackets, and "WJ1_I1~,~1" becomes WJ1_I1 DESC.
        Assert.Equal("Select Top (20) WJ1_C1, WJ1_I1 From wj1_001 Where 1=1 ORDER BY WJ1_I1 DESC",
                     DatumDea_.GetWj1SqlComm_00(SjkTYpe.sdf, "wj1_001", "WJ1_C1, WJ1_I1", "1=1", "WJ1_I1~,~1", 1, 20))
        ' Here the order falls back to rqsj DESC.
        Assert.Equal("Select Top 10 WJ1_C1 From wj1_001 Where 1=1 ORDER BY rqsj DESC",
                     DatumDea_.GetWj1SqlComm_00(SjkTYpe.mdf, "wj1_001", "WJ1_C1", "1=1", "WJ1_I1~,~1", 1, 10))
        ' An empty sort on wj1_001c orders by uniquekey DESC.
        Assert.Equal("Select Top 10 * From wj1_001c Where 1=1 ORDER BY uniquekey DESC",
                     DatumDea_.GetWj1SqlComm_00(SjkTYpe.mdf, "wj1_001c", "*", "1=1", "", 1, 10))
        ' Rows 21 to 40 take Top 20 (40 - 21 + 1) after excluding the first 20 RQSJ values in the
        ' same order.
        Assert.Equal("Select Top 20 WJ1_C1, WJ1_I1 From wj1_001 Where a=1 AND (RQSJ NOT IN (Select Top 20 RQSJ From wj1_001 Where a=1 ORDER BY WJ1_C1 ASC)) ORDER BY WJ1_C1 ASC",
                     DatumDea_.GetWj1SqlComm_00(SjkTYpe.mdf, "wj1_001", "WJ1_C1, WJ1_I1", "a=1", "WJ1_C1~,~0", 21, 40))
        Assert.Equal("Top (5)", DatumDea_.GetTopSqlComm(SjkTYpe.sdf, 5))
        ' With a field list the names from zo_Wj1b are selected; Nothing selects *.
        Assert.Equal("Select WJ1_C1, WJ1_C2, WJ1_I1 From wj1_001 Where rqsj IN ('a','b')", DatumDea_.GetWj1SqlComm_rqsj("001", "'a','b'", zo_Wj1b))
        Assert.Equal("Select * From wj1_002 Where rqsj IN ('a')", DatumDea_.GetWj1SqlComm_rqsj("002", "'a'", Nothing))
    End Sub

    <Fact>
    Public Sub RecordRightsInItsRqsj()
        ' The result ends in "_" and the level, which z_GetWjnrQx reads back. A value without that
        ' ending, or Nothing, gives level 0.
        Assert.Equal("20231F309_2", DatumDea_.z_RqsjEncry("20231ABC", 2))
        Assert.Equal(2, DatumDea_.z_GetWjnrQx("20231F309_2"))
        Assert.Equal("ab__1", DatumDea_.z_RqsjEncry("ab", 1))
        Assert.Equal(0, DatumDea_.z_GetWjnrQx("ABCDEFG"))
        Assert.Equal(0, DatumDea_.z_GetWjnrQx(Nothing))
    End Sub

    <Fact>
    Public Sub TableContents()
        ' 899 is below NearFull, 950 reaches it, 1000 is IsFull and 2200 is OverFull.
        Assert.Equal(XxkIsFull.NoFull, DatumDea_.z_XxkIsFull("899"))
        Assert.Equal(XxkIsFull.NearFull, DatumDea_.z_XxkIsFull("950"))
        Assert.Equal(XxkIsFull.IsFull, DatumDea_.z_XxkIsFull("1000"))
        Assert.Equal(XxkIsFull.OverFull, DatumDea_.z_XxkIsFull("2200"))

        Dim oWj1 As New DataTable()
        oWj1.Columns.Add("WJ1_C1", GetType(String))
        oWj1.Columns.Add("WJ1_I1", GetType(Integer))
        oWj1.Rows.Add("abcdef", 123456)
        ' True means a value was cut: WJ1_C1 is trimmed to its length of 4. The integer 123456 is
        ' not cut, so the second call returns False.
        Assert.True(DatumDea_.z_ChecFdLen_wj1(oWj1.Rows(0), zo_Wj1b.Table))
        Assert.Equal("abcd", oWj1.Rows(0)("WJ1_C1"))
        Assert.False(DatumDea_.z_ChecFdLen_wj1(oWj1.Rows(0), zo_Wj1b.Table))

        Dim oWj2 As New DataTable()
        oWj2.Columns.Add("bmc", GetType(String))
        oWj2.Columns.Add("bkey", GetType(String))
        oWj2.Rows.Add("001", "k1")
        oWj2.Rows.Add("001", "k2")
        Dim nUnique As Long = 100
        ' The counter rises by one per row, from 100 to 102, so the two keys differ, and bmc is
        ' set to the new table number.
        DatumDea_.ModiTableKey("WJ2", oWj2, "002", nUnique)
        Assert.Equal(102L, nUnique)
        Assert.Equal("65", oWj2.Rows(0)("bkey").ToString.Substring(0, 2))
        Assert.StartsWith("66", oWj2.Rows(1)("bkey").ToString)
        Assert.Equal("002", oWj2.Rows(1)("bmc"))

        oWj2.Rows(0)("bmc") = "009"
        ' Every row's bmc is set, and the rows end up Unchanged.
        DatumDea_.UpdateBmc(oWj2, "003")
        Assert.Equal({"003", "003"}, {oWj2.Rows(0)("bmc"), oWj2.Rows(1)("bmc")})
        Assert.Equal(DataRowState.Unchanged, oWj2.Rows(0).RowState)
    End Sub
End Class
