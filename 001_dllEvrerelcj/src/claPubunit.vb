Option Explicit On

''' <summary>
''' 基础设置：字体。存于 shaDataConllPath\Pubunit.xml（根节点 BootNode，每个字段一个元素）。
''' </summary>
Public Class claPubunit
    ''' <summary>
    ''' These defaults stay in force whenever the file, or either of its two nodes, is missing.
    ''' </summary>
    Public Shared cjFontType As String = "宋体"
    Public Shared cjFontSize As Single = 9

    Public Shared Sub InitPropValue()
        Dim cPubunitFile As String = shaDataConllPath & "\Pubunit.xml"
        ' Loading never creates the file; only SavePubunit does.
        If System.IO.File.Exists(cPubunitFile) = False Then Return

        Dim xo1 As New fenveNo.claXmlOper(cPubunitFile)
        Dim str1 As String = xo1.GetNodeVal("/BootNode/cjFontType")
        If str1 IsNot Nothing Then cjFontType = str1
        str1 = xo1.GetNodeVal("/BootNode/cjFontSize")
        ' Val turns a non-numeric value into 0 instead of failing, so a bad entry gives font size
        ' 0.
        If str1 IsNot Nothing Then cjFontSize = Val(str1)
    End Sub

    Public Shared Function SavePubunit() As Boolean
        Dim cPubunitFile As String = shaDataConllPath & "\Pubunit.xml"
        If System.IO.File.Exists(cPubunitFile) = False Then
            System.IO.Directory.CreateDirectory(shaDataConllPath)
            ' A new file holds only the empty root, so z_SetNodeVal adds both nodes on the first
            ' save.
            System.IO.File.WriteAllText(cPubunitFile, "<?xml version=""1.0"" encoding=""utf-8""?><BootNode />")
        End If

        Dim xo1 As New fenveNo.claXmlOper(cPubunitFile)
        z_SetNodeVal(xo1, "/BootNode/cjFontType", cjFontType)
        ' The invariant culture writes a dot decimal, for example 10.5, which Val reads back the
        ' same way in any locale.
        z_SetNodeVal(xo1, "/BootNode/cjFontSize", cjFontSize.ToString(Globalization.CultureInfo.InvariantCulture))
        ' UpdateXmlFile returning "" counts as success; any other text counts as failure.
        Return xo1.UpdateXmlFile() = ""
    End Function

    Private Shared Sub z_SetNodeVal(ByVal xo1 As fenveNo.claXmlOper, ByVal cXPath As String, ByVal cVal As String)
        If xo1.GetNodeVal(cXPath) Is Nothing Then
            xo1.AddNewNode(cXPath, cVal, False)
        Else
            xo1.ChangeNodeVal(cXPath, cVal, False)
        End If
    End Sub
End Class
