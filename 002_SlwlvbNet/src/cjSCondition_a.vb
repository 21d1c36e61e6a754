' Builds a condition panel of up to five condition controls joined by relation combo boxes, and
' moves its contents to and from a condition DataView. z_FrashJsnr loads a view into the controls;
' z_FrashSCondiView reads them back into one. In that view, row 0 has jstj 1 and row k has the
' relation index chosen in the k-th relation combo, and a 0 ends the chain. Both methods pair rows
' with controls by their order in Me.Controls. z_CtrlVisible and the relation combo handlers show
' one more condition each time a relation is chosen, and set the panel height to match.
Imports dllEvrerel_cj2
Imports dllEvrerel_cj
Public Class cjSCondition_a
    ''' <summary>
    ''' Capacity of z_GetSxmc_a's result array, one slot per condition control.
    ''' </summary>
    Const zn_CondiNu As Integer = 5
    ''' <summary>
    ''' Passes nFlag to every condition control and refills every relation combo.
    ''' </summary>
    Public Sub z_Int(ByVal nFlag As Integer)
        Dim oCtrl As Object
        Dim oCombo As cjComboBox
        For Each oCtrl In Me.Controls
            If oCtrl.GetType.ToString = GetType(cjSCondition).ToString Then
                CType(oCtrl, cjSCondition).z_New(nFlag)
            ElseIf oCtrl.GetType.ToString = GetType(cjComboBox).ToString Then
                oCombo = CType(oCtrl, cjComboBox)
                ' Index 0 is the blank entry, which the rest of the class reads as "no further
                ' condition"; indexes 1 and 2 are the two relation words stored in jstj.
                oCombo.Items.Clear()
                oCombo.Items.Add("")
                oCombo.Items.Add("或")
                oCombo.Items.Add("和")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loads condition rows into the controls. The n-th condition control gets row n, and the n-th
    ''' relation combo (counted from 1) gets row n's jstj.
    ''' </summary>
    Public Sub z_FrashJsnr(ByVal oSCondiView As DataView, ByVal nXxkbh As Integer, _
                             ByVal cBmc As String, ByVal cWjfl As String)
        Dim oCtrl As Object
        Dim oRow As DataRowView
        Dim nTblRows As Integer
        Dim nSconCom As Integer
        Dim nSconRe As Integer
        Dim nCountSCondiCom As Integer
        ' A Nothing or empty view gives zero rows, so no control is loaded and only the visibility
        ' step runs.
        If oSCondiView Is Nothing OrElse oSCondiView.Count <= 0 Then
            nTblRows = 0
        Else
            nTblRows = oSCondiView.Count
        End If
        ' The condition index starts at -1 so the first condition maps to row 0, while the combo
        ' index starts at 0 so the first combo maps to row 1.
        nSconCom = -1
        nSconRe = 0
        nCountSCondiCom = 0
        For Each oCtrl In Me.Controls
            If oCtrl.GetType.ToString = GetType(cjSCondition).ToString Then
                nSconCom += 1
                If nSconCom <= nTblRows - 1 Then
                    oRow = oSCondiView(nSconCom)
                    ' Counts the loaded rows that are part of the chain. For example, jstj values
                    ' 1, 2, 0 give 2, so z_CtrlVisible(3) is called.
                    If oRow("jstj") > 0 Then
                        nCountSCondiCom += 1
                    End If
                    CType(oCtrl, cjSCondition).z_LoadVal(oRow, Nothing, nXxkbh, cBmc, cWjfl)
                End If
            ElseIf oCtrl.GetType.ToString = GetType(cjComboBox).ToString Then
                nSconRe += 1
                If nSconRe <= nTblRows - 1 Then
                    ' A row with jstj 0 ends the chain, so the loop stops before it changes later
                    ' combos.
                    If oSCondiView(nSconRe)("jstj") > 0 Then
                        CType(oCtrl, cjComboBox).SelectedIndex = oSCondiView(nSconRe)("jstj")
                    Else
                        Exit For
                    End If
                End If
            End If
            ' Both counters have passed the last row, so no remaining control can receive data.
            If nSconCom >= nTblRows AndAlso nSconRe >= nTblRows Then
                Exit For
            End If
        Next
        z_CtrlVisible(nCountSCondiCom + 1)
    End Sub
    Public Sub z_FrashWjSx(ByVal oWj1bView As DataView, ByVal cBmc As String, ByVal nWjdjAllow As Integer, _
                                ByVal nWjdjCount As Integer, ByVal nXxkbh As Integer, ByVal cWjfl As String)
        ' Uses 0 as the default for the flag passed to each condition control.
        z_FrashWjSx(oWj1bView, cBmc, nWjdjAllow, nWjdjCount, nXxkbh, cWjfl, 0)
    End Sub
    Public Sub z_FrashWjSx(ByVal oWj1bView As DataView, ByVal cBmc As String, ByVal nWjdjAllow As Integer, _
                                ByVal nWjdjCount As Integer, ByVal nXxkbh As Integer, ByVal cWjfl As String, _
                                  ByVal nFlag As Integer)
        Dim oCtrl As Object
        ' Calls the same method on every condition control with the same arguments.
        For Each oCtrl In Me.Controls
            If oCtrl.GetType.ToString = GetType(cjSCondition).ToString Then
                CType(oCtrl, cjSCondition).z_FrashWjSx(oWj1bView, cBmc, nWjdjAllow, nWjdjCount, nXxkbh, cWjfl, nFlag)
            End If
        Next
    End Sub
    Public Sub z_FrashWjfl(ByVal cWjfl As String)
        Dim oCtrl As Object
        For Each oCtrl In Me.Controls
            If oCtrl.GetType.ToString = GetType(cjSCondition).ToString Then
                CType(oCtrl, cjSCondition).z_FrashWjfl(cWjfl)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds a condition view from the controls, or returns Nothing when IsJstj is False.
    ''' </summary>
    Public Function z_FrashSCondiView(ByVal IsJstj As Boolean) As DataView
        Dim oSCondiView As DataView = Nothing
        Dim oCtrl As Object
        Dim oRow As DataRowView
        Dim nSconCom As Integer
        Dim nSconRe As Integer
        Dim nCondiRows As Integer
        If Not IsJstj Then
            Return oSCondiView
        End If
        oSCondiView = CreaSCondiView()
        AddSCondiTable(oSCondiView.Table)
        ' The first condition has no relation before it, so its row is marked 1 to start the
        ' chain.
        oSCondiView(0)("jstj") = 1
        nCondiRows = oSCondiView.Count
        nSconCom = -1
        nSconRe = 0
        For Each oCtrl In Me.Controls
            If oCtrl.GetType.ToString = GetType(cjSCondition).ToString Then
                nSconCom += 1
                ' The view grows by one row only when the next condition's index reaches the
                ' current row count, so each condition control gets its own row.
                If nSconCom = nCondiRows Then
                    nCondiRows += 1
                    AddSCondiTable(oSCondiView.Table)
                End If
                oRow = oSCondiView(nSconCom)
                CType(oCtrl, cjSCondition).z_FrashSCondiRow(oRow)
            ElseIf oCtrl.GetType.ToString = GetType(cjComboBox).ToString Then
                nSconRe += 1
                ' A blank relation ends the chain. The matching row is set to 0 if it exists, and
                ' the loop stops, so later conditions are not written.
                If CType(oCtrl, cjComboBox).SelectedIndex = 0 Then
                    If nSconRe > nCondiRows - 1 Then
                        Exit For
                    End If
                    oSCondiView(nSconRe)("jstj") = 0
                    Exit For
                Else
                    ' A chosen relation always gets a row, adding one if needed, because its index
                    ' is stored in that row's jstj.
                    If nSconRe = nCondiRows Then
                        nCondiRows += 1
                        AddSCondiTable(oSCondiView.Table)
                    End If
                    oSCondiView(nSconRe)("jstj") = CType(oCtrl, cjComboBox).SelectedIndex
                End If
            End If
        Next
        Return oSCondiView
    End Function
    ''' <summary>
    ''' Returns the trimmed text of each condition control's CjComboBox1, in control order. Any slot
    ''' not filled stays Nothing.
    ''' </summary>
    Public Function z_GetSxmc_a() As String()
        Dim cSxmc(zn_CondiNu - 1) As String
        Dim nCount As Integer = -1
        Dim oCtrl As Object
        For Each oCtrl In Me.Controls
            If oCtrl.GetType.ToString = GetType(cjSCondition).ToString Then
                nCount += 1
                ' A Nothing text is stored as an empty string so that Trim is never called on it.
                If CType(oCtrl, cjSCondition).CjComboBox1.Text Is Nothing Then
                    cSxmc(nCount) = ""
                Else
                    cSxmc(nCount) = CType(oCtrl, cjSCondition).CjComboBox1.Text.Trim
                End If
            End If
        Next
        Return cSxmc
    End Function
    ''' <summary>
    ''' nCondiNum is the number of active conditions plus one. Values 2 to 5 show the matching
    ''' relation combo as blank, hide the later combos and end the panel just below that combo. A
    ''' value of 6 ends the panel below CjSCondition5, and any other value changes nothing.
    ''' </summary>
    Private Sub z_CtrlVisible(ByVal nCondiNum As Integer)
        Select Case nCondiNum
            Case 2
                ' If the index was not already 0, setting it raises the handler, which hides this
                ' condition and calls back into this same case. There the index is already 0, so
                ' no further event is raised.
                combCondiRela2.SelectedIndex = 0
                combCondiRela2.Visible = True
                combCondiRela3.Visible = False
                combCondiRela4.Visible = False
                combCondiRela5.Visible = False
                Me.Height = combCondiRela2.Top + combCondiRela2.Height + 9
            Case 3
                combCondiRela3.SelectedIndex = 0
                combCondiRela3.Visible = True
                combCondiRela4.Visible = False
                combCondiRela5.Visible = False
                Me.Height = combCondiRela3.Top + combCondiRela3.Height + 9
            Case 4
                combCondiRela4.SelectedIndex = 0
                combCondiRela4.Visible = True
                combCondiRela5.Visible = False
                Me.Height = combCondiRela4.Top + combCondiRela4.Height + 9
            Case 5
                combCondiRela5.SelectedIndex = 0
                combCondiRela5.Visible = True
                Me.Height = combCondiRela5.Top + combCondiRela5.Height + 9
            Case 6
                Me.Height = CjSCondition5.Top + CjSCondition5.Height + 12
        End Select
    End Sub
    ''' <summary>
    ''' A blank relation hides the condition it would join and shrinks the panel. A chosen relation
    ''' shows that condition and reveals the next blank combo. For example, choosing a relation here
    ''' shows CjSCondition2 and calls z_CtrlVisible(3).
    ''' </summary>
    Private Sub combCondiRela2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles combCondiRela2.SelectedIndexChanged
        If combCondiRela2.SelectedIndex = 0 Then
            CjSCondition2.Visible = False
            z_CtrlVisible(2)
        Else
            CjSCondition2.Visible = True
            z_CtrlVisible(3)
        End If
    End Sub
    Private Sub combCondiRela3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles combCondiRela3.SelectedIndexChanged
        If combCondiRela3.SelectedIndex = 0 Then
            CjSCondition3.Visible = False
            z_CtrlVisible(3)
        Else
            CjSCondition3.Visible = True
            z_CtrlVisible(4)
        End If
    End Sub
    Private Sub combCondiRela4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles combCondiRela4.SelectedIndexChanged
        If combCondiRela4.SelectedIndex = 0 Then
            CjSCondition4.Visible = False
            z_CtrlVisible(4)
        Else
            CjSCondition4.Visible = True
            z_CtrlVisible(5)
        End If
    End Sub
    ''' <summary>
    ''' The last relation combo leads to case 6, which sizes the panel to include CjSCondition5.
    ''' </summary>
    Private Sub combCondiRela5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles combCondiRela5.SelectedIndexChanged
        If combCondiRela5.SelectedIndex = 0 Then
            CjSCondition5.Visible = False
            z_CtrlVisible(5)
        Else
            CjSCondition5.Visible = True
            z_CtrlVisible(6)
        End If
    End Sub
End Class
