Imports dllEvrerel_cj.DatumDealProxy

''' <summary>Starts the data service stand-in on a free loopback port, and stops it at the end.</summary>
Public Class ServiceFixture
    Implements IDisposable

    ''' <summary>
    ''' A new GUID-named folder under the temp path gives each fixture its own data; the service
    ''' runs on it and Dispose deletes it.
    ''' </summary>
    Public ReadOnly DataPath As String = Path.Combine(Path.GetTempPath(), "WebDatumDealTest_" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Url As String
    Private ReadOnly zo_Process As Process

    Public Sub New()
        ' Port 0 lets the system choose a free port. The listener stops right away so the service
        ' can bind that number.
        Dim oPort As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oPort.Start()
        Dim nPort As Integer = CType(oPort.LocalEndpoint, Net.IPEndPoint).Port
        oPort.Stop()
        Directory.CreateDirectory(DataPath)
        Url = "http://127.0.0.1:" & nPort & "/" & conWebSerFN
        Dim cHost As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WebDatumDeal.dll")
        ' WebDatumDeal.dll runs under mono, with the port and the data folder passed as arguments.
        zo_Process = Process.Start(New ProcessStartInfo("mono", """" & cHost & """ " & nPort & " """ & DataPath & """") With {.UseShellExecute = False})
        Dim oProxy As New WebDatumDeal(Url)
        ' Polls up to 120 times, 500 ms apart (about a minute), until a call answers. If none
        ' does, the loop just ends.
        For nTry As Integer = 1 To 120
            Try
                oProxy.ServerPara(ServerPara.IsRegist, "")
                Return
            Catch ex As Net.WebException
                Threading.Thread.Sleep(500)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' WaitForExit comes before the delete, so the process has ended before its folder is
        ' removed.
        zo_Process.Kill()
        zo_Process.WaitForExit()
        Directory.Delete(DataPath, True)
    End Sub
End Class

''' <summary>
''' xUnit creates one ServiceFixture for the class, so every test shares a single running service
''' and data folder; that is why the tests use different table numbers.
''' </summary>
Public Class ServiceTests
    Implements IClassFixture(Of ServiceFixture)

    Private ReadOnly zo_Fixture As ServiceFixture
    Private ReadOnly zo_Proxy As WebDatumDeal
    ''' <summary>
    ''' A user name and a password joined by ~,~, the form that z_SplitXxkMm splits.
    ''' </summary>
    Private Const zc_Mm As String = "zhang~,~pw"

    Public Sub New(ByVal oFixture As ServiceFixture)
        zo_Fixture = oFixture
        zo_Proxy = New WebDatumDeal(oFixture.Url)
    End Sub

    <Fact>
    Public Sub TheTwelveOperations()
        Dim p As WebDatumDeal = zo_Proxy
        ' DatumOpera2 runs a batch of commands and returns "" when all of them succeed.
        Assert.Equal("", p.DatumOpera2(zc_Mm, "", {"Create Table wj1_001 (rqsj Text, WJ1_C1 Text, WJ1_I1 Integer)",
            "Insert Into wj1_001 Values('r1','ab',1)", "Insert Into wj1_001 Values('r2','cd',2)", "Insert Into wj1_001 Values('r3','abc',3)",
            "Create Table wj1_002 (rqsj Text)", "Create Table wj1_001c (rqsj_1c Text)"}, 0))
        ' A failing batch returns an error text naming the bad table. Its valid first insert does
        ' not persist, as the count of 3 next shows.
        Assert.Contains("nosuch", p.DatumOpera2(zc_Mm, "", {"Insert Into wj1_001 Values('r4','x',4)", "Insert Into nosuch Values(1)"}, 0))
        ' The argument is a table and a where clause joined by ~,~; an empty where counts every
        ' row.
        Assert.Equal(3, p.GetHbjsCount(zc_Mm, "", "wj1_001~,~"))
        ' Two rows contain "ab": "ab" and "abc".
        Assert.Equal(2, p.GetHbjsCount(zc_Mm, "", "wj1_001~,~" & DatumDea_.GetWj1SqlComm_1(Nothing, "001", "WJ1_C1", 0, "ab", "False")))
        ' A missing table gives conDataOperErr instead of a count.
        Assert.Equal(conDataOperErr, p.GetHbjsCount(zc_Mm, "", "nosuch~,~"))

        ' Values bind to the "?" marks by position, so the quote in "o'k" needs no doubling.
        Assert.Equal("", p.DatumOpera3(zc_Mm, "", {"Update wj1_001 Set WJ1_C1= ? Where rqsj='r2'"}, {"o'k"}, 0))
        ' Returns the number of rows affected, 1 here.
        Assert.Equal(1, p.DatumParaExecute(zc_Mm, "", "Update wj1_001 Set WJ1_C1=? Where rqsj='r3'", "xy", 0))
        Assert.Equal(conDataOperErr, p.DatumParaExecute(zc_Mm, "", "Update nosuch Set a=? Where 1=1", "xy", 0))
        ' The last argument becomes the returned table's name.
        Dim oTable As DataTable = p.DatumAccess(zc_Mm, "", "Select rqsj, WJ1_C1 From wj1_001 Order By rqsj", "wj1_001")
        Assert.Equal("wj1_001", oTable.TableName)
        Assert.Equal({"ab", "o'k", "xy"}, oTable.Rows.Cast(Of DataRow).Select(Function(r) r("WJ1_C1").ToString).ToArray())

        Assert.Equal(1, p.DatumOperate(zc_Mm, "", "Delete From wj1_001 Where rqsj='r3'", 0))
        Assert.Equal(conDataOperErr, p.DatumOperate(zc_Mm, "", "Delete From nosuch", 0))
        ' ServerOper returns the rows affected across all its commands, 2 here.
        Assert.Equal(2, p.ServerOper(zc_Mm, "", {"Insert Into wj1_001 Values('r5','ef',5)", "Insert Into wj1_001 Values('r6','gh',6)"}, 0))
        Assert.Equal(conDataOperErr, p.ServerOper(zc_Mm, "", {"Bad command"}, 0))

        ' With WJ1_I1>1 sorted descending the matches run r6, r5, r2, and the last two arguments
        ' bring back r5 and r2.
        oTable = p.GetWj1Table(zc_Mm, "", "wj1_001", "rqsj, WJ1_I1", "WJ1_I1>1", "WJ1_I1~,~1", 2, 2)
        Assert.Equal({"r5", "r2"}, oTable.Rows.Cast(Of DataRow).Select(Function(r) r("rqsj").ToString).ToArray())

        ' Each command fills one table of the set, in order; Count(*) comes back as a Long.
        Dim oDs As DataSet = p.GetDataSet(zc_Mm, "", {"Select * From wj1_001", "Select Count(*) AS n From wj1_002"}, 0)
        Assert.Equal(4, oDs.Tables(0).Rows.Count)
        Assert.Equal(0L, oDs.Tables(1).Rows(0)("n"))
        oDs = p.GetXmDataSet(zc_Mm, "", "002,003", 0)
        Assert.Equal({"wj1_001"}, oDs.Tables.Cast(Of DataTable).Select(Function(t) t.TableName).ToArray())

        Assert.Equal("False", p.ServerPara(ServerPara.IsRegist, ""))
        ' The server time must parse with CDate and fall within 30 seconds of local time.
        Assert.InRange((Now - CDate(p.ServerPara(ServerPara.ServerTime, ""))).TotalSeconds, -1, 30)

        ' Attachments live under Slwl_fj/Ljwj_ plus the table number in the service's data folder;
        ' the paths in the call are relative to Slwl_fj.
        Dim cFjDir As String = zo_Fixture.DataPath & "/Slwl_fj/Ljwj_001"
        Directory.CreateDirectory(cFjDir)
        File.WriteAllText(cFjDir & "/a.txt", "fj")
        ' The target folder Ljwj_002 does not exist beforehand; the copy creates it.
        Assert.Equal("", p.DatumFjToFj(zc_Mm, "", "Ljwj_001\a.txt", zc_Mm, "", "Ljwj_002\b.txt", DatumOperDetail.CopyFile))
        Assert.Equal("fj", File.ReadAllText(zo_Fixture.DataPath & "/Slwl_fj/Ljwj_002/b.txt"))
        ' A missing source returns an error text.
        Assert.NotEqual("", p.DatumFjToFj(zc_Mm, "", "Ljwj_001\none.txt", zc_Mm, "", "Ljwj_002\c.txt", DatumOperDetail.CopyFile))
    End Sub

    <Fact>
    Public Sub WhereClausesRunOnTheService()
        Dim p As WebDatumDeal = zo_Proxy
        Assert.Equal("", p.DatumOpera2(zc_Mm, "", {"Create Table wj1_003 (rqsj Text, WJ1_C1 Text, WJ1_C2 Text, WJ1_T1 Text, wjzy Text, filenames Text, wjfl Text)",
            "Insert Into wj1_003 Values('r1','年度总结','张三','2024-2-5 9:3:0','','','01')",
            "Insert Into wj1_003 Values('r2','合同','总结组','2024-3-1 23:0:0','','','0101')",
            "Insert Into wj1_003 Values('r3','办法','李四','2024-10-1 0:0:0','','','02')",
            "Insert Into wj1_003 Values('r4','制度','王五','2023-12-31 8:0:0','','','0102')"}, 0))
        ' Only WJ1_C1 and WJ1_C2 are described, so a search over all fields joins those two.
        Dim oWj1b As DataView = TempDirTest.Wj1bView({"WJ1_C1", "标题", 100, 0, 50}, {"WJ1_C2", "作者", 80, 0, 20})
        Dim GetWhere = Function(cJszd As String, nJsgx As Integer, cJsnr1 As String, cJsnr2 As String) As String
                           Dim cWhere As String = ""
                           ' cWhere starts empty and is filled ByRef, so no joining word is added
                           ' before the condition.
                           DatumDea_.GetWj1SqlComm_tj(cWhere, oWj1b, "003", 1, cJszd, nJsgx, cJsnr1, cJsnr2)
                           Return cWhere
                       End Function
        Dim GetRqsj = Function(cWhere As String) p.GetWj1Table(zc_Mm, "", "wj1_003", "rqsj", cWhere, "rqsj~,~0", 1, 20).Rows.Cast(Of DataRow).Select(Function(r) r("rqsj").ToString).ToArray()
        ' "总结" is in r1's WJ1_C1 and in r2's WJ1_C2, so both rows match.
        Assert.Equal({"r1", "r2"}, GetRqsj(GetWhere("", 1, "总结", "False")))
        ' cJsnr2 is the lower bound and cJsnr1 the upper. Times are cut to the day, so r2, late on
        ' the upper bound's day, still falls inside.
        Assert.Equal({"r1", "r2"}, GetRqsj(GetWhere("WJ1_T1", 6, "2024-3-1", "2024-1-1")))
        ' Relation 2 compares days with ">", so the bound's time is dropped and r2, on that same
        ' day, is not after it.
        Assert.Equal({"r3"}, GetRqsj(GetWhere("WJ1_T1", 2, "2024-3-1 10:0:0", "")))
        ' Category "01" with ",0101," excluded keeps r1 and r4 (0102) and drops r2 (0101).
        Assert.Equal({"r1", "r4"}, GetRqsj(DatumDea_.GetWj1SqlComm_2("01", ",0101,")))
    End Sub

    <Fact>
    Public Sub BeginEndAsyncAndCancel()
        Dim p As WebDatumDeal = zo_Proxy
        ' The Begin/End pair makes the same call as ServerPara.
        Dim oResult As IAsyncResult = p.BeginServerPara(ServerPara.IsRegist, "", Nothing, Nothing)
        Assert.Equal("False", p.EndServerPara(oResult))

        Dim oDone As New Threading.ManualResetEvent(False)
        Dim oArgs As ServerParaCompletedEventArgs = Nothing
        ' The handler stores the arguments before signalling, so the test thread reads them only
        ' after WaitOne returns.
        AddHandler p.ServerParaCompleted, Sub(sender As Object, e As ServerParaCompletedEventArgs)
                                              oArgs = e
                                              oDone.Set()
                                          End Sub
        ' The third argument comes back as UserState.
        p.ServerParaAsync(ServerPara.IsRegist, "", "first")
        Assert.True(oDone.WaitOne(30000))
        Assert.Equal({"first", "False"}, {oArgs.UserState, oArgs.Result})

        ' A request whose body never comes holds the stand-in, so the call is still waiting when it is cancelled.
        Dim oUri As New Uri(zo_Fixture.Url)
        Using oHold As New Net.Sockets.TcpClient(oUri.Host, oUri.Port)
            Dim bHead As Byte() = Text.Encoding.ASCII.GetBytes("POST " & oUri.AbsolutePath & " HTTP/1.1" & vbCrLf & "Host: " & oUri.Authority & vbCrLf & "Content-Length: 9" & vbCrLf & vbCrLf)
            oHold.GetStream().Write(bHead, 0, bHead.Length)
            oDone.Reset()
            p.ServerParaAsync(ServerPara.ServerId, "", "cancelled")
            ' Cancelling with the same user state ends that pending call; the completed event
            ' still fires, with Cancelled set to True.
            p.CancelAsync("cancelled")
            Assert.True(oDone.WaitOne(30000))
        End Using
        Assert.Equal("cancelled", oArgs.UserState)
        Assert.True(oArgs.Cancelled)
        ' Once the held connection closes, ordinary calls work again.
        Assert.Equal("False", p.ServerPara(ServerPara.IsRegist, ""))
    End Sub
End Class
