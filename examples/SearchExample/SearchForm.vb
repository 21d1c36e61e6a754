' An example that plays the part of the program these libraries were made for: it loads the
' settings, shows a category tree, a set of search conditions and a grid, and on 检索 fetches the
' matching records from the data service.
' Usage: SearchExample.exe <data folder> <service url, e.g. http://127.0.0.1:8080/WebDatumDeal.asmx>
Public Class SearchForm
    Inherits Form

    Public ReadOnly oTree As New cjTreeEdit With {.Dock = DockStyle.Left, .Width = 150}
    Public ReadOnly oSCondi As New cjSCondition_a With {.Location = New Point(155, 0)}
    Public ReadOnly oSearch As New Button With {.Text = "检索"}
    Public ReadOnly oGrid As New cjGridView With {.Size = New Size(600, 220)}
    Private ReadOnly zo_Wj1b As DataView = Wj1bView()
    Private ReadOnly zo_Proxy As DatumDealProxy.WebDatumDeal

    Public Shared Sub Main(ByVal args() As String)
        modGlobal.shaDataConllPath = args(0)
        IO.Directory.CreateDirectory(args(0))
        claPubuni2.InitPropValue()
        Application.Run(New SearchForm(args(1)))
    End Sub

    Public Sub New(ByVal cUrl As String)
        Text = claPubuni2.MainCaption
        Size = New Size(claPubuni2.MainWidth, claPubuni2.MainHeight)
        Controls.AddRange(New Control() {oSCondi, oSearch, oGrid, oTree})
        ' 检索 and the grid go under the room of all five conditions, at the size they scale to; the form grows to hold them.
        oSearch.Location = New Point(155, oSCondi.Bottom + 4)
        oGrid.Location = New Point(155, oSearch.Bottom + 8)
        AutoSize = True
        zo_Proxy = New DatumDealProxy.WebDatumDeal(cUrl)
        z_PutRecords()

        oTree.z_New(Wj2View(), 0, 1)
        oSCondi.z_Int(0)
        oSCondi.z_FrashWjSx(zo_Wj1b, "001", 1, 3, 1, "")
        Dim oSCondiView As DataView = CreaSCondiView()
        AddSCondiTable(oSCondiView.Table)
        oSCondiView(0)("jstj") = 1
        oSCondi.z_FrashJsnr(oSCondiView, 1, "001", "")
        oGrid.FrashGridView(zo_Wj1b)
        AddHandler oSearch.Click, AddressOf oSearch_Click
    End Sub

    ''' <summary>The data table's fields as the program's wj1b lists them.</summary>
    Private Shared Function Wj1bView() As DataView
        Dim oTable As New DataTable("wj1b")
        oTable.Columns.Add("sx_zd") : oTable.Columns.Add("sx_mc") : oTable.Columns.Add("sx_kd", GetType(Integer))
        oTable.Rows.Add("WJ1_C1", "标题", 260)
        oTable.Rows.Add("WJ1_C2", "作者", 120)
        oTable.Rows.Add("WJ1_I1", "页数", 80)
        Return oTable.DefaultView
    End Function

    Private Shared Function Wj2View() As DataView
        Dim oTable As New DataTable("wj2")
        oTable.Columns.Add("wjfl") : oTable.Columns.Add("flsm")
        oTable.Rows.Add("", "全部")
        oTable.Rows.Add("01", "制度")
        oTable.Rows.Add("0101", "合同")
        oTable.Rows.Add("02", "总结")
        Return oTable.DefaultView
    End Function

    ''' <summary>Puts the few records it searches into the data service.</summary>
    Private Sub z_PutRecords()
        Dim cErr As String = zo_Proxy.DatumOpera2("", conRegiConnPara_jh, New String() {
            "Drop Table If Exists wj1_001", "Drop Table If Exists wj1_001c",
            "Create Table wj1_001 (rqsj Text, WJ1_C1 Text, WJ1_C2 Text, WJ1_I1 Integer, wjzy Text, filenames Text, wjfl Text)",
            "Create Table wj1_001c (rqsj_1c Text, wbnr_1c Text)",
            "Insert Into wj1_001 Values ('r1', '合同管理办法', '张三', 12, '', '', '0101')",
            "Insert Into wj1_001 Values ('r2', '采购合同', '李四', 30, '', '', '0101')",
            "Insert Into wj1_001 Values ('r3', '年度总结', '张三', 8, '', '', '02')",
            "Insert Into wj1_001 Values ('r4', '报销制度', '王五', 5, '', '', '01')"}, 0)
        If cErr <> "" Then Throw New InvalidOperationException(cErr)
    End Sub

    Public Sub oSearch_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim cWhere As String = ""
        For Each oRow As DataRowView In oSCondi.z_FrashSCondiView(True)
            DatumDea_.GetWj1SqlComm_tj(cWhere, zo_Wj1b, "001", oRow("jstj"), oRow("jszd"), oRow("jsgx"), oRow("jsnr1"), oRow("jsnr2"))
        Next
        If cWhere = "" Then cWhere = "1=1"
        Dim oTable As DataTable = zo_Proxy.GetWj1Table("", conRegiConnPara_jh, "wj1_001", DataBase.Wj1FieldList(zo_Wj1b), cWhere, "WJ1_I1~,~0", 1, 20)
        oGrid.FrashData(oTable.DefaultView, "WJ1_I1~,~0")
    End Sub
End Class
