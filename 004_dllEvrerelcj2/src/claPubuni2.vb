Option Strict Off
Option Explicit On

Imports fenveNo
Imports System.Xml
Imports dllEvrerel_cj

''' <summary>
''' Holds program-wide settings as Shared fields, persisted in Pubuni2.xml under the data folder.
''' The initial values below apply until InitPropValue loads the file, and SavePubunit writes them
''' back.
''' </summary>
Public Class claPubuni2

    ''' <summary>
    ''' Kept in plain form in memory. It is encrypted only when written to the XML, and decrypted
    ''' when read back.
    ''' </summary>
    Public Shared PassWord As String = ""
    '
    Public Shared MainCaption As String = "利和信息管理系统"
    Public Shared MainWidth As Integer = 780
    Public Shared MainHeight As Integer = 560
    Public Shared MainWindowState As Integer = 2
    Public Shared MainToolStrip As Integer = 1
    Public Shared XxkLinkShow As Integer = 1
    Public Shared XxkLinkFontSize As Integer = 11
    Public Shared XxkLinkFontArgb As Integer = -1
    Public Shared CurXxkbh As Integer = 0
    Public Shared CurBmc As String = "001"
    Public Shared Curwjfl As String = ""
    Public Shared cXxkPackTime As String = ""
    Public Shared UserName As String = ""
    Public Shared MainPicFile As String = ""
    ''' <summary>
    ''' Declared as String, so the numeric result of Val in InitPropValue is stored as text
    ''' (Val("1") becomes "1"), and ToString when saving returns that text.
    ''' </summary>
    Public Shared nXxkFlCMStrip As String = 0
    Public Shared nFlExpand As String = 0
    ''' <summary>
    ''' The three display names start with these values. InitPropValue replaces them from the file,
    ''' or adds the nodes when they are absent.
    ''' </summary>
    Public Shared cMc_Xxk As String = "信息库"
    Public Shared cMc_Xm As String = "数据表"
    Public Shared cMc_Fl As String = "数据分类"

    ''' <summary>
    ''' Builds a complete Pubuni2.xml from the current field values, creating the folder if needed.
    ''' It returns "" on success or the exception message on failure, and callers treat any
    ''' non-empty result as failure.
    ''' </summary>
    Private Shared Function z_CreaPubunitFile(ByVal cPubuni2File As String) As String
        Dim cErr As String = ""

        Try
            Dim cDir As String = System.IO.Path.GetDirectoryName(cPubuni2File)
            If System.IO.Directory.Exists(cDir) = False Then
                System.IO.Directory.CreateDirectory(cDir)
            End If

            Dim xmd As XmlDocument
            Dim newDec As XmlDeclaration
            xmd = New XmlDocument()
            newDec = xmd.CreateXmlDeclaration("1.0", "utf-8", "")
            xmd.AppendChild(newDec)

            Dim rNode As XmlElement
            Dim nodeItem As XmlElement
            ' Every XPath used elsewhere is /BootNode/<name>, so the element names here must match
            ' those in InitPropValue and SavePubunit exactly.
            rNode = xmd.CreateElement("BootNode")
            xmd.AppendChild(rNode)

            nodeItem = xmd.CreateElement("PassWord")
            ' Goes through z_EncrStri, so an empty password is stored as an empty element rather
            ' than an encrypted value.
            nodeItem.InnerText = z_EncrStri(PassWord)
            rNode.AppendChild(nodeItem)

            '-----------------------
            nodeItem = xmd.CreateElement("MainCaption")
            nodeItem.InnerText = MainCaption
            rNode.AppendChild(nodeItem)

            nodeItem = xmd.CreateElement("MainWidth")
            nodeItem.InnerText = MainWidth.ToString
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("MainHeight")
            nodeItem.InnerText = MainHeight.ToString
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("MainWindowState")
            nodeItem.InnerText = MainWindowState.ToString
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("MainToolStrip")
            nodeItem.InnerText = MainToolStrip.ToString
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("XxkLinkShow")
            nodeItem.InnerText = XxkLinkShow.ToString
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("XxkLinkFontSize")
            nodeItem.InnerText = XxkLinkFontSize.ToString
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("XxkLinkFontArgb")
            nodeItem.InnerText = XxkLinkFontArgb.ToString
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("CurXxkbh")
            nodeItem.InnerText = CurXxkbh.ToString
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("CurBmc")
            nodeItem.InnerText = CurBmc
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("Curwjfl")
            nodeItem.InnerText = Curwjfl
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("cXxkPackTime")
            nodeItem.InnerText = cXxkPackTime
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("UserName")
            nodeItem.InnerText = UserName
            rNode.AppendChild(nodeItem)
            nodeItem = xmd.CreateElement("MainPicFile")
            nodeItem.InnerText = MainPicFile
            rNode.AppendChild(nodeItem)
            '=====================
            '主窗体的基础库分类树是否split显示
            nodeItem = xmd.CreateElement("nXxkFlCMStrip")
            nodeItem.InnerText = nXxkFlCMStrip.ToString
            rNode.AppendChild(nodeItem)
            '--基础库分类-选择分类时,当前分类是否自动展开
            nodeItem = xmd.CreateElement("nFlExpand")
            nodeItem.InnerText = nFlExpand.ToString
            rNode.AppendChild(nodeItem)
            '--显示名称
            nodeItem = xmd.CreateElement("cMc_Xxk")
            nodeItem.InnerText = cMc_Xxk
            rNode.AppendChild(nodeItem)

            nodeItem = xmd.CreateElement("cMc_Xm")
            nodeItem.InnerText = cMc_Xm
            rNode.AppendChild(nodeItem)

            nodeItem = xmd.CreateElement("cMc_Fl")
            nodeItem.InnerText = cMc_Fl
            rNode.AppendChild(nodeItem)

            '----------------------------------------

            xmd.Save(cPubuni2File)

        Catch ex As Exception
            ' Any failure, from creating the directory through saving, is turned into the returned
            ' message instead of propagating.
            cErr = ex.Message
        End Try

        Return cErr
    End Function
    ''' <summary>
    ''' An empty input returns "" without encryption. The readers skip decryption on empty text,
    ''' which keeps the round trip consistent.
    ''' </summary>
    Private Shared Function z_EncrStri(ByVal cStri As String) As String
        If cStri.Length > 0 Then
            Return (New claDESCrypt("DES_KEY_PLACEHOLDER")).EncryptData(cStri)
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Works on the folder passed in cSjjlj rather than shaDataConllPath. If the file is missing,
    ''' it is first created from all the current Shared fields. Returns False only when that
    ''' creation fails.
    ''' </summary>
    Public Shared Function PutPassWord(ByVal cPassWord As String, ByVal cSjjlj As String) As Boolean
        Dim cPubuni2File As String = cSjjlj & "\Pubuni2.xml"
        If System.IO.File.Exists(cPubuni2File) = False Then
            If z_CreaPubunitFile(cPubuni2File) <> "" Then Return False
        End If

        Dim xo1 As New fenveNo.claXmlOper(cPubuni2File)

        Dim cPass As String = ""
        If cPassWord.Length > 0 Then
            ' The key string must be identical in z_EncrStri, GetPassWord and InitPropValue, or
            ' decryption of the stored value will not match.
            cPass = New claDESCrypt("DES_KEY_PLACEHOLDER").EncryptData(cPassWord)
        End If
        ' Passes True as the third argument, whereas SavePubunit passes False for each node and
        ' then calls UpdateXmlFile itself.
        xo1.ChangeNodeVal("/BootNode/PassWord", cPass, True)

        Return True
    End Function

    ''' <summary>
    ''' Returns "" when the file is missing, and passes an empty or missing node through without
    ''' decrypting.
    ''' </summary>
    Public Shared Function GetPassWord(ByVal cSjjLj As String) As String

        Dim cPassWord As String = ""

        Dim cPubuni2File As String = cSjjLj & "\Pubuni2.xml"
        If System.IO.File.Exists(cPubuni2File) = False Then
            Return cPassWord
        End If

        Dim xo1 As New fenveNo.claXmlOper(cPubuni2File)
        cPassWord = xo1.GetNodeVal("/BootNode/PassWord")
        If cPassWord IsNot Nothing AndAlso cPassWord.Length > 0 Then
            cPassWord = New claDESCrypt("DES_KEY_PLACEHOLDER").DecryptData(cPassWord)
        End If

        Return cPassWord
    End Function


    Public Shared Sub InitPropValue()
        ' The base settings in claPubunit are initialised first, then this file's values are
        ' layered on top.
        Call dllEvrerel_cj.claPubunit.InitPropValue() '先初始化claPubunit 中的基础活置


        Dim cPubuni2File As String = dllEvrerel_cj.modGlobal.shaDataConllPath & "\Pubuni2.xml"
        ' With no data path set, the user is warned and every field keeps its initial value.
        If shaDataConllPath = "" Then
            System.Windows.Forms.MessageBox.Show("程序错误！，尚未给 .shaDataConllPath 赋值。", "claPubuni2.InitPropValue --提示", _
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Return
        End If
        ' A missing file is not created here; the defaults stay in memory until SavePubunit writes
        ' the file.
        If System.IO.File.Exists(cPubuni2File) = False Then
            Return
        End If

        Try
            Dim xo1 As New fenveNo.claXmlOper(cPubuni2File)
            PassWord = xo1.GetNodeVal("/BootNode/PassWord")
            If PassWord.Length > 0 Then
                PassWord = New claDESCrypt("DES_KEY_PLACEHOLDER").DecryptData(PassWord)
            End If

            MainCaption = xo1.GetNodeVal("/BootNode/MainCaption")
            ' Val turns non-numeric text into 0, so a bad MainWidth or MainHeight yields 0, which
            ' z_GetFormSize rejects by returning False.
            MainWidth = Val(xo1.GetNodeVal("/BootNode/MainWidth"))
            MainHeight = Val(xo1.GetNodeVal("/BootNode/MainHeight"))
            MainWindowState = Val(xo1.GetNodeVal("/BootNode/MainWindowState"))
            MainToolStrip = Val(xo1.GetNodeVal("/BootNode/MainToolStrip"))
            XxkLinkShow = Val(xo1.GetNodeVal("/BootNode/XxkLinkShow"))
            XxkLinkFontSize = Val(xo1.GetNodeVal("/BootNode/XxkLinkFontSize"))
            XxkLinkFontArgb = Val(xo1.GetNodeVal("/BootNode/XxkLinkFontArgb"))
            CurXxkbh = Val(xo1.GetNodeVal("/BootNode/CurXxkbh"))
            CurBmc = xo1.GetNodeVal("/BootNode/CurBmc")
            Curwjfl = xo1.GetNodeVal("/BootNode/Curwjfl")
            cXxkPackTime = xo1.GetNodeVal("/BootNode/cXxkPackTime")
            UserName = xo1.GetNodeVal("/BootNode/UserName")
            MainPicFile = xo1.GetNodeVal("/BootNode/MainPicFile")

            '-----------------------
            Dim str1 As String = xo1.GetNodeVal("/BootNode/nXxkFlCMStrip")
            ' Nothing here means the node is absent from the file. Both nodes are added with "0",
            ' while the fields keep their in-memory values for this run.
            If str1 Is Nothing Then
                xo1.AddNewNode("/BootNode/nXxkFlCMStrip", "0", True)
                xo1.AddNewNode("/BootNode/nFlExpand", "0", True)
            Else
                nXxkFlCMStrip = Val(str1)
                nFlExpand = Val(xo1.GetNodeVal("/BootNode/nFlExpand"))
            End If
            '--
            str1 = xo1.GetNodeVal("/BootNode/cMc_Xxk")
            ' Same upgrade step for the display names: the nodes are added and later runs read the
            ' added values, while this run keeps the field defaults.
            If str1 Is Nothing Then
                xo1.AddNewNode("/BootNode/cMc_Xxk", "信息库", True)
                xo1.AddNewNode("/BootNode/cMc_Xm", "数据表", True)
                xo1.AddNewNode("/BootNode/cMc_Fl", "分类", True)
            Else
                cMc_Xxk = str1
                cMc_Xm = xo1.GetNodeVal("/BootNode/cMc_Xm")
                cMc_Fl = xo1.GetNodeVal("/BootNode/cMc_Fl")
            End If

            '----------------------------------------


        Catch ex As Exception
            ' Fields assigned before the exception keep their new values; the rest keep their
            ' defaults.
            System.Windows.Forms.MessageBox.Show(cPubuni2File & vbCrLf & ex.Message, "claPubuni2.InitPropValue --提示", _
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the base claPubunit settings first. It then either creates the whole file or updates
    ''' each existing node and writes once.
    ''' </summary>
    Public Shared Function SavePubunit() As Boolean

        Call dllEvrerel_cj.claPubunit.SavePubunit()

        Dim cPubuni2File As String = dllEvrerel_cj.modGlobal.shaDataConllPath & "\Pubuni2.xml"
        If System.IO.File.Exists(cPubuni2File) = False Then
            Dim cErr As String = z_CreaPubunitFile(cPubuni2File)
            If cErr <> "" Then
                Return False
            End If
        Else
            Dim xo1 As New fenveNo.claXmlOper(cPubuni2File)

            ' Each change passes False, and all edits are committed together by the UpdateXmlFile
            ' call below.
            xo1.ChangeNodeVal("/BootNode/PassWord", z_EncrStri(PassWord), False)

            xo1.ChangeNodeVal("/BootNode/MainCaption", MainCaption, False)
            xo1.ChangeNodeVal("/BootNode/MainWidth", MainWidth.ToString, False)
            xo1.ChangeNodeVal("/BootNode/MainHeight", MainHeight.ToString, False)
            xo1.ChangeNodeVal("/BootNode/MainWindowState", MainWindowState.ToString, False)
            xo1.ChangeNodeVal("/BootNode/MainToolStrip", MainToolStrip.ToString, False)
            xo1.ChangeNodeVal("/BootNode/XxkLinkShow", XxkLinkShow.ToString, False)
            xo1.ChangeNodeVal("/BootNode/XxkLinkFontSize", XxkLinkFontSize.ToString, False)
            xo1.ChangeNodeVal("/BootNode/XxkLinkFontArgb", XxkLinkFontArgb.ToString, False)
            xo1.ChangeNodeVal("/BootNode/CurXxkbh", CurXxkbh.ToString, False)
            xo1.ChangeNodeVal("/BootNode/CurBmc", CurBmc, False)
            xo1.ChangeNodeVal("/BootNode/Curwjfl", Curwjfl, False)
            xo1.ChangeNodeVal("/BootNode/cXxkPackTime", cXxkPackTime, False)
            xo1.ChangeNodeVal("/BootNode/UserName", UserName, False)
            xo1.ChangeNodeVal("/BootNode/MainPicFile", MainPicFile, False)
            '-----------------------
            '主窗体的基础库分类树是否split显示
            xo1.ChangeNodeVal("/BootNode/nXxkFlCMStrip", nXxkFlCMStrip.ToString, False)
            '--基础库分类-选择分类时,当前分类是否自动展开
            xo1.ChangeNodeVal("/BootNode/nFlExpand", nFlExpand.ToString, False)
            '--显示名称
            xo1.ChangeNodeVal("/BootNode/cMc_Xxk", cMc_Xxk, False)
            xo1.ChangeNodeVal("/BootNode/cMc_Xm", cMc_Xm, False)
            xo1.ChangeNodeVal("/BootNode/cMc_Fl", cMc_Fl, False)

            '----------------------------------------

            Dim cErr As String = xo1.UpdateXmlFile()
            ' A non-empty message from UpdateXmlFile means the write failed, so False is returned;
            ' the in-memory fields are unchanged.
            If cErr <> "" Then
                Return False
            End If
        End If

        Return True

    End Function

End Class
