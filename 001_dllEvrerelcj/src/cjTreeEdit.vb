''' <summary>
''' A tree of file categories built from rows whose wjfl code gets longer by two characters per
''' level, with node names formed as "FL" plus the code. z_New puts an empty code, and the
''' conFzlWjfl code, at the top level, and places every other row under its parent by walking code
''' prefixes down from the "FL" node. Rows must therefore come after their ancestors; a row whose
''' ancestor is missing is dropped. z_GetNode uses the same prefix walk to find a node for
''' z_SetSeleNode. The AfterSelect handler keeps the selected code in zc_wjfl.
''' </summary>
Public Class cjTreeEdit

    ''' <summary>
    ''' Selected category code without the "FL" prefix; it is reset to "" on each rebuild.
    ''' </summary>
    Public zc_wjfl As String = ""
    ''' <summary>
    ''' Number of code characters per tree level.
    ''' </summary>
    Dim zn_fcLen As Integer = 2
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' With nFlag = 1 the conFzlWjfl node is skipped. An empty or Nothing view leaves the tree
    ''' empty. nExpaChi = 0 expands the whole first root; any other value expands only that many
    ''' levels.
    ''' </summary>
    Public Sub z_New(ByVal oWj2View As DataView, ByVal nExpaChi As Integer, ByVal nFlag As Integer)
        zc_wjfl = ""
        '文件分类
        Me.Nodes.Clear()

        If Not oWj2View Is Nothing Then
            If oWj2View.Count = 0 Then Exit Sub

            Dim xNode As TreeNode = Nothing
            Dim cwjflmc As String
            Dim cwjfl As String
            Dim cNodeName As String
            Dim oRowV As DataRowView
            Dim BNode As TreeNode
            For Each oRowV In oWj2View
                cwjflmc = oRowV("flsm").Trim
                cwjfl = oRowV("wjfl").Trim
                cNodeName = "FL" & cwjfl
                If cwjfl.Length = 0 OrElse cwjfl = conFzlWjfl Then
                    If nFlag = 1 AndAlso cwjfl = conFzlWjfl Then Continue For
                    Me.Nodes.Add(cNodeName, cwjflmc)
                Else
                    ' For example, code 0102 gives FL0102; from FL the walk finds FL01, and FL0102
                    ' is added under FL01.
                    BNode = Me.z_GetPareNode(cNodeName)
                    If Not BNode Is Nothing Then
                        BNode.Nodes.Add(cNodeName, cwjflmc)
                    End If
                End If
            Next

            If Me.Nodes.Count > 0 Then
                If nExpaChi = 0 Then
                    Me.Nodes(0).ExpandAll()
                Else
                    z_ExpanChi(Me.Nodes(0), nExpaChi)
                End If
                Me.Nodes(0).EnsureVisible()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False and leaves the selection unchanged when no node matches.
    ''' </summary>
    Public Function z_SetSeleNode(ByVal cNodeName As String) As Boolean
        Dim BFind As Boolean = False
        Dim BNode As TreeNode = z_GetNode(cNodeName)
        If Not BNode Is Nothing Then
            Me.SelectedNode = BNode
            BNode.EnsureVisible()
            BFind = True
        End If
        Return BFind
    End Function

    ''' <summary>
    ''' Applies the level-limited expansion to every top-level node, not just the first.
    ''' </summary>
    Private Sub z_ExpanChi(ByVal nExpaChi As Integer)
        If Me.Nodes.Count <= 0 Then Exit Sub
        Dim BNode As TreeNode
        For Each BNode In Me.Nodes
            z_ExpanChi(BNode, nExpaChi)
        Next
    End Sub
    Private Sub z_ExpanChi(ByVal oNod0 As TreeNode, ByVal nExpaChi As Integer)
        ' A node is expanded while nExpaChi*2 exceeds its code length: with nExpaChi = 1, FL
        ' (length 0) expands but FL01 (length 2) does not, so one level of children shows.
        Dim nCodeLen As Integer = oNod0.Name.Length - 2
        If nExpaChi * zn_fcLen > nCodeLen Then
            oNod0.Expand()
            If Not oNod0.Nodes Is Nothing AndAlso oNod0.Nodes.Count > 0 Then
                Dim BNode As TreeNode
                For Each BNode In oNod0.Nodes
                    z_ExpanChi(BNode, nExpaChi)
                Next
            End If
        End If
    End Sub
    Private Function z_GetPareNode(ByVal cNodName As String) As TreeNode
        Dim oBNode As TreeNode = Me.Nodes("FL")
        If oBNode Is Nothing Then Return Nothing
        Return z_GetPareNode(oBNode, cNodName)
    End Function
    Private Function z_GetPareNode(ByVal oPareNode As TreeNode, ByVal cNodName As String) As TreeNode
        If oPareNode Is Nothing Then Return Nothing
        Dim nLen As Integer = oPareNode.Name.Length
        ' Once the remaining name is at most one level longer than this node, this node is the
        ' parent.
        If cNodName.Length <= nLen + zn_fcLen Then Return oPareNode
        Dim cName As String = cNodName.Substring(0, nLen + zn_fcLen)
        Dim oBNod0 As TreeNode = oPareNode.Nodes(cName)
        Return z_GetPareNode(oBNod0, cNodName)
    End Function
    Private Function z_GetNode(ByVal cNodName As String) As TreeNode
        ' These two names are top-level keys that have no place in the prefix walk, so they are
        ' looked up directly.
        If cNodName.ToUpper = "FL" OrElse cNodName.ToUpper = ("FL" & conFzlWjfl).ToUpper Then
            Return Me.Nodes(cNodName)
        End If
        Dim oBNode As TreeNode = Me.Nodes("FL")
        Return z_GetNode(oBNode, cNodName)
    End Function
    Private Function z_GetNode(ByVal oPareNode As TreeNode, ByVal cNodName As String) As TreeNode
        ' Any exception during the descent, such as a missing intermediate node, makes the result
        ' Nothing.
        Try
            Dim nLen As Integer = oPareNode.Name.Length
            Dim cName As String = cNodName.Substring(0, nLen + zn_fcLen)
            Dim oBNod0 As TreeNode = oPareNode.Nodes(cName)
            If cNodName.Length <= nLen + zn_fcLen Then
                Return oBNod0
            Else
                Return z_GetNode(oBNod0, cNodName)
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    Private Sub cjTreeEdit_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterSelect
        ' Removes the two-character "FL" prefix, so the FL root yields an empty code.
        zc_wjfl = e.Node.Name.Substring(2)
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pe)
    End Sub

End Class
