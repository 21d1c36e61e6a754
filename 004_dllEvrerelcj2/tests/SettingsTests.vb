<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These tests set the shared modGlobal.shaDataConllPath and static claPubuni2 and claPubunit
''' properties, which is why the assembly turns off parallel test runs.
''' </summary>
Public Class SettingsTests
    ' claPriPara takes its folder from shaDataConllPath once, when it is first used.
    Private Shared ReadOnly zc_PriDir As String = Path.Combine(Path.GetTempPath(), "dllEvrerel2Pri_" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The folder is only named here; saving creates its files, and each test that uses it deletes
    ''' it at the end.
    ''' </summary>
    Private Shared Function NewDataDir() As String
        Dim cDir As String = Path.Combine(Path.GetTempPath(), "dllEvrerel2Test_" & Guid.NewGuid().ToString("N"))
        modGlobal.shaDataConllPath = cDir
        Return cDir
    End Function

    <Fact>
    Public Sub PerScreenSettingsLists()
        ' Each test that touches claPriPara sets the same folder first, so the result does not
        ' depend on which test runs first.
        modGlobal.shaDataConllPath = zc_PriDir
        ' A list that was never saved reads as Nothing.
        Assert.Null(claPriPara.z_GetFlBrows1())
        claPriPara.z_PutFlBrows1(New String() {"a~,~1", " b ", "中文"})
        ' Entries come back trimmed, with separators and Chinese text kept as they were.
        Assert.Equal(New String() {"a~,~1", "b", "中文"}, claPriPara.z_GetFlBrows1())
        Assert.True(File.Exists(zc_PriDir & "/PriPara/ParaFlBrows1.ini"))
        claPriPara.z_Put_XxkWzRegi(New String() {"x"})
        Assert.Equal(New String() {"x"}, claPriPara.z_Get_XxkWzRegi())
        ' Each list has its own file, so saving two others leaves FlBrows2 empty.
        Assert.Null(claPriPara.z_GetFlBrows2())
    End Sub

    <Fact>
    Public Sub WindowSizeAndPlaceWithinTheScreen()
        modGlobal.shaDataConllPath = zc_PriDir
        Dim oArea As Drawing.Rectangle = Screen.GetWorkingArea(New Drawing.Point(0, 0))
        Dim nWidth, nHeight As Integer
        ' A size larger than the screen is cut down to the working area of the screen holding
        ' point (0, 0).
        Assert.True(claPriPara.z_GetFormSize(New String() {"99999", "99999"}, nWidth, nHeight))
        Assert.Equal({oArea.Width, oArea.Height}, {nWidth, nHeight})
        Assert.True(claPriPara.z_GetFormSize(New String() {"30", "20"}, nWidth, nHeight))
        Assert.Equal({30, 20}, {nWidth, nHeight})
        ' Fewer than two values and a zero width both count as no size.
        Assert.False(claPriPara.z_GetFormSize(New String() {"30"}, nWidth, nHeight))
        nWidth = 0
        Assert.False(claPriPara.z_GetFormSize(nWidth, nHeight))

        Dim nX As Integer = 99999, nY As Integer = 5
        ' Worked example: x 99999 would put a 100-wide window off screen, so it moves to the
        ' working area's width minus 100, while y 5 already fits and stays.
        claPriPara.z_GetFormLocation(100, 50, nX, nY)
        Assert.Equal({oArea.Width - 100, 5}, {nX, nY})
    End Sub

    <Fact>
    Public Sub ProgramSettings()
        Dim cDir As String = NewDataDir()
        claPubuni2.MainCaption = "测试"
        claPubuni2.MainWidth = 900
        claPubuni2.CurBmc = "007"
        claPubuni2.cMc_Fl = "类"
        claPubunit.cjFontType = "黑体"
        claPubunit.cjFontSize = 11
        ' Saving and reloading must bring back every property, including those held by claPubunit.
        Assert.True(claPubuni2.SavePubunit())

        claPubuni2.MainCaption = "" : claPubuni2.MainWidth = 0 : claPubuni2.CurBmc = "" : claPubuni2.cMc_Fl = ""
        claPubunit.cjFontType = "" : claPubunit.cjFontSize = 0
        claPubuni2.InitPropValue()
        Assert.Equal({"测试", "900", "007", "类"}, {claPubuni2.MainCaption, claPubuni2.MainWidth.ToString, claPubuni2.CurBmc, claPubuni2.cMc_Fl})
        Assert.Equal("黑体", claPubunit.cjFontType)
        Assert.Equal(11.0F, claPubunit.cjFontSize)

        ' Saving over the existing files changes their values in place, the same in a comma-decimal culture.
        Dim oCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE writes 10.5 as 10,5; the values must still come back unchanged, and the culture is
        ' restored before the asserts so a failed assert cannot leave the thread in de-DE.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        claPubuni2.MainHeight = 321
        claPubunit.cjFontSize = 10.5F
        Dim lSaved As Boolean = claPubuni2.SavePubunit()
        claPubuni2.MainHeight = 0
        claPubuni2.InitPropValue()
        Threading.Thread.CurrentThread.CurrentCulture = oCulture
        Assert.True(lSaved)
        Assert.Equal(321, claPubuni2.MainHeight)
        Assert.Equal(10.5F, claPubunit.cjFontSize)

        ' An older file without the later nodes gets them added.
        Dim cFile As String = cDir & "/Pubuni2.xml"
        Dim oXml As New Xml.XmlDocument()
        oXml.Load(cFile)
        ' Removing these nodes makes the file look older; loading must add them back with
        ' defaults, so cMc_Fl reads 分类 and not the 类 saved earlier.
        For Each cNode As String In {"nXxkFlCMStrip", "nFlExpand", "cMc_Xxk", "cMc_Xm", "cMc_Fl"}
            oXml.DocumentElement.RemoveChild(oXml.DocumentElement(cNode))
        Next
        oXml.Save(cFile)
        claPubuni2.InitPropValue()
        Dim oXo As New fenveNo.claXmlOper(cFile)
        Assert.Equal("0", oXo.GetNodeVal("/BootNode/nXxkFlCMStrip"))
        Assert.Equal("分类", oXo.GetNodeVal("/BootNode/cMc_Fl"))
        Directory.Delete(cDir, True)
    End Sub

    <Fact>
    Public Sub StartPassword()
        Dim cDir As String = NewDataDir()
        ' The password is written under the given folder and read back from it.
        Assert.True(claPubuni2.PutPassWord("secret", cDir))
        Assert.Equal("secret", claPubuni2.GetPassWord(cDir))

        claPubuni2.PassWord = ""
        Assert.True(claPubuni2.SavePubunit())
        Assert.True(claPubuni2.PutPassWord("密码secret", cDir))
        Assert.Equal("密码secret", claPubuni2.GetPassWord(cDir))
        Dim cXml As String = File.ReadAllText(cDir & "/Pubuni2.xml")
        ' The file must never hold the password as plain text; its node decrypts with claDESCrypt
        ' to the original, Chinese characters included.
        Assert.DoesNotContain("secret", cXml)
        Assert.Equal("密码secret", New fenveNo.claDESCrypt("DES_KEY_PLACEHOLDER").DecryptData(New fenveNo.claXmlOper(cDir & "/Pubuni2.xml").GetNodeVal("/BootNode/PassWord")))

        claPubuni2.InitPropValue()
        Assert.Equal("密码secret", claPubuni2.PassWord)
        ' An empty password is also accepted and reads back empty.
        Assert.True(claPubuni2.PutPassWord("", cDir))
        Assert.Equal("", claPubuni2.GetPassWord(cDir))
        Directory.Delete(cDir, True)
    End Sub
End Class
