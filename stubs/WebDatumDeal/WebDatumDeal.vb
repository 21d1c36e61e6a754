' Stand-in for the program's data service (WebDatumDeal.asmx), which is not in this project.
' Its data is one SQLite file in the data folder given to the host, and that folder's Slwl_fj\
' holds the attachments. It has no users: cXxkMm and cConnPara_jh are taken and not checked.
' The commands are written for SQL Server; z_ToSqlite turns the forms that DatumDea_ builds into SQLite's.
Imports System.Text.RegularExpressions
Imports System.Web.Services
Imports Mono.Data.Sqlite

<WebService(Namespace:="http://EvrerelWebSiteMdf.net/")>
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)>
Public Class WebDatumDeal
    Inherits WebService

    Public Shared zc_DataPath As String = ""

    Private Shared Function z_Open() As SqliteConnection
        Dim oConn As New SqliteConnection("Data Source=" & Path.Combine(zc_DataPath, "WebDatumDeal.db3"))
        oConn.Open()
        Return oConn
    End Function

    ''' <summary>
    ''' SQL Server's forms as SQLite takes them: a + of values outside quoted text joins text and adds numbers
    ''' (z_Plus), and CAST(CONVERT(nvarchar(10), field, 102) AS DateTime) compared with typed dates compares
    ''' the days of both (z_Date). Mono.Data.Sqlite finds both functions by their attribute and gives them to every connection.
    ''' </summary>
    Private Shared Function z_ToSqlite(ByVal cSql As String) As String
        cSql = Regex.Replace(cSql, "CAST\(CONVERT\(nvarchar\(10\), (\w+), 102\) AS DateTime\)((?: Between |[<>=]+)'[^']*'(?: and '[^']*')?)",
            Function(m) "z_Date(" & m.Groups(1).Value & ")" & Regex.Replace(m.Groups(2).Value, "'[^']*'", "z_Date($0)"), RegexOptions.IgnoreCase)
        Return Regex.Replace(cSql, "('(?:[^']|'')*'|[\w.]+)(?:\+('(?:[^']|'')*'|[\w.]+))*",
            Function(m)
                Dim cPlus As String = m.Groups(1).Value
                For Each oCapture As Capture In m.Groups(2).Captures
                    cPlus = "z_Plus(" & cPlus & ", " & oCapture.Value & ")"
                Next
                Return cPlus
            End Function)
    End Function

    Private Shared Function z_Select(ByVal cSql As String, ByVal cTbName As String) As DataTable
        Using oConn As SqliteConnection = z_Open(), oAdapter As New SqliteDataAdapter(z_ToSqlite(cSql), oConn)
            Dim oTable As New DataTable(cTbName)
            oAdapter.Fill(oTable)
            Return oTable
        End Using
    End Function

    ''' <summary>Runs the commands in one transaction, each with its parameter value where one is given; the rows changed.</summary>
    Private Shared Function z_Execute(ByVal arrCommandStr() As String, ByVal arrParaStri() As String) As Integer
        Dim nRows As Integer = 0
        Using oConn As SqliteConnection = z_Open(), oTrans As SqliteTransaction = oConn.BeginTransaction()
            For nIndex As Integer = 0 To arrCommandStr.Length - 1
                Using oComm As New SqliteCommand(arrCommandStr(nIndex), oConn, oTrans)
                    If arrParaStri IsNot Nothing Then
                        Dim cPar As String = ""
                        oComm.CommandText = DatumDea_.SqlCommVfpToMdf(arrCommandStr(nIndex), cPar)
                        oComm.Parameters.Add(New SqliteParameter(cPar, arrParaStri(nIndex)))
                    End If
                    oComm.CommandText = z_ToSqlite(oComm.CommandText)
                    nRows += oComm.ExecuteNonQuery()
                End Using
            Next
            oTrans.Commit()
        End Using
        Return nRows
    End Function

    <WebMethod()>
    Public Function ServerOper(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrPara() As String, ByVal nServOper As Integer) As Integer
        Try
            Return z_Execute(arrPara, Nothing)
        Catch ex As Exception
            Return conDataOperErr
        End Try
    End Function

    <WebMethod()>
    Public Function ServerPara(ByVal enServerPara As Integer, ByVal cPara1 As String) As Object
        Return DatumDea_.ServerPara(CType(enServerPara, Enums.ServerPara), cPara1)
    End Function

    <WebMethod()>
    Public Function GetDataSet(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal aSqlComma() As String, ByVal nFlag As Integer) As DataSet
        Dim oDs As New DataSet()
        For nIndex As Integer = 0 To aSqlComma.Length - 1
            oDs.Tables.Add(z_Select(aSqlComma(nIndex), "Table" & nIndex))
        Next
        Return oDs
    End Function

    <WebMethod()>
    Public Function GetXmDataSet(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cNoBmc_jh As String, ByVal nFlag As Integer) As DataSet
        Dim arrNoBmc() As String = fenveNo.namArrays.StrToArr(cNoBmc_jh, False)
        Dim oDs As New DataSet()
        For Each oRow As DataRow In z_Select("Select name From sqlite_master Where type='table' And name Like 'wj1\____' Escape '\' Order By name", "t").Rows
            Dim cTbName As String = oRow("name").ToString
            If Array.IndexOf(arrNoBmc, cTbName.Substring(4)) < 0 Then
                oDs.Tables.Add(z_Select("Select * From " & cTbName, cTbName))
            End If
        Next
        Return oDs
    End Function

    <WebMethod()>
    Public Function DatumAccess(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal dsTbName As String) As DataTable
        Return z_Select(selCommandStr, dsTbName)
    End Function

    <WebMethod()>
    Public Function GetWj1Table(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWj1Name As String, ByVal cFieldList As String, ByVal cWhere As String, ByVal cSortFD_jh As String, ByVal nStartNu As Integer, ByVal nRecCount As Integer) As DataTable
        Dim oSort As struGridSort = BpxzdToSort(cSortFD_jh)
        Dim cSql As String = "Select " & cFieldList & " From " & cWj1Name & " Where " & cWhere
        If oSort.cColName <> "" Then
            cSql &= " ORDER BY " & oSort.cColName & If(oSort.nSortDirection = ComponentModel.ListSortDirection.Descending, " DESC", " ASC")
        End If
        Return z_Select(cSql & " LIMIT " & nRecCount & " OFFSET " & (nStartNu - 1), cWj1Name)
    End Function

    <WebMethod()>
    Public Function GetHbjsCount(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal cWher_jh As String) As Integer
        Try
            Dim cWhere As String = fenveNo.namStrings.GetFgfRight(cWher_jh, confgf)
            Dim cSql As String = "Select Count(*) From " & fenveNo.namStrings.GetFgfLeft(cWher_jh, confgf)
            If cWhere <> "" Then cSql &= " Where " & cWhere
            Return CInt(z_Select(cSql, "t").Rows(0)(0))
        Catch ex As Exception
            Return conDataOperErr
        End Try
    End Function

    <WebMethod()>
    Public Function DatumOperate(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal nDetail As Integer) As Object
        Return ServerOper(cXxkMm, cConnPara_jh, New String() {selCommandStr}, nDetail)
    End Function

    <WebMethod()>
    Public Function DatumOpera2(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrCommandStr() As String, ByVal nDetail As Integer) As String
        Return DatumOpera3(cXxkMm, cConnPara_jh, arrCommandStr, Nothing, nDetail)
    End Function

    <WebMethod()>
    Public Function DatumOpera3(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal arrCommandStr() As String, ByVal arrParaStri() As String, ByVal nDetail As Integer) As String
        Try
            z_Execute(arrCommandStr, arrParaStri)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    <WebMethod()>
    Public Function DatumParaExecute(ByVal cXxkMm As String, ByVal cConnPara_jh As String, ByVal selCommandStr As String, ByVal cPara1 As String, ByVal nBh As Integer) As Integer
        Try
            Return z_Execute(New String() {selCommandStr}, New String() {cPara1})
        Catch ex As Exception
            Return conDataOperErr
        End Try
    End Function

    <WebMethod()>
    Public Function DatumFjToFj(ByVal cSourceMm As String, ByVal cConnPara_jh1 As String, ByVal cRelaPath_sou As String, ByVal cTargetMm As String, ByVal cConnPara_jh2 As String, ByVal cRelaPath_tar As String, ByVal nDetail As Integer) As String
        Dim cFjPath As String = Path.Combine(zc_DataPath, "Slwl_fj") & "\"
        Return FileSysOperation(cFjPath & cRelaPath_sou, cFjPath & cRelaPath_tar, nDetail, True)
    End Function
End Class

''' <summary>SQL Server's +: joins two texts, adds numbers; Null with anything is Null.</summary>
<SqliteFunction(Name:="z_Plus", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class z_Plus
    Inherits SqliteFunction

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
        If TypeOf args(0) Is String AndAlso TypeOf args(1) Is String Then Return String.Concat(args)
        If TypeOf args(0) Is Long AndAlso TypeOf args(1) Is Long Then Return CLng(args(0)) + CLng(args(1))
        Return CDbl(args(0)) + CDbl(args(1))
    End Function
End Class

''' <summary>The day of a date as the program writes it (2024-2-5 9:3:0) or types it (2024-2-5), as yyyy-MM-dd; Null for no date.</summary>
<SqliteFunction(Name:="z_Date", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class z_Date
    Inherits SqliteFunction

    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim dDay As Date
        If Not Date.TryParse(args(0).ToString, dDay) Then Return DBNull.Value
        Return dDay.ToString("yyyy-MM-dd")
    End Function
End Class
