''' <summary>
''' Dialog that adds or edits one entry of frmMain's related-word tables: a prefix character and an
''' ordered list of words, each with a counter and an editable flag. The word, its counter and its
''' flag sit at the same index in three parallel list boxes, and every handler that adds, deletes or
''' moves a word changes all three together. frmMain.DialogParam selects the mode: a negative value
''' means add, otherwise it is the entry's index in the current tab's lvPPItems array. Activated
''' loads the lists, the edit handlers call CheckModify to enable OK, and btnOK_Click joins each
''' list with PP_SPLIT_CHAR into the entry's sub-items 1 to 3.
''' </summary>
Public Class frmPPEdit
    ''' <summary>
    ''' Activated fires each time the form regains focus, so this flag limits loading to once per
    ''' showing; FormClosed clears it so the next showing reloads.
    ''' </summary>
    Private isInit As Boolean = False
    ''' <summary>
    ''' Hidden lists of counter text and "Y"/other editable flags, index-aligned with listPP.
    ''' </summary>
    Private listCounter As New ListBox
    Private listEditable As New ListBox
    Public ModifyMode As Boolean = False
    ''' <summary>
    ''' Enables OK only when there is at least one word and, in add mode, a non-blank prefix, or, in
    ''' edit mode, a joined word string that differs from the stored one.
    ''' </summary>
    Private Sub CheckModify()
        If listPP.Items.Count = 0 Then
            btnOK.Enabled = False
            Exit Sub
        End If
        If frmMain.DialogParam < 0 Then
            btnOK.Enabled = (txtPrefix.Text.Trim.Length > 0)
        Else
            ' Only the joined words are compared, so a move also counts as a change because it
            ' reorders the words.
            Dim sOriText As String = frmMain.lvPPItems(frmMain.TabControl.SelectedIndex - 6).Items(frmMain.DialogParam).SubItems.Item(1).Text
            Dim ssb As New System.Text.StringBuilder
            For i As Integer = 0 To listPP.Items.Count - 1
                If i = 0 Then ssb.Append(listPP.Items.Item(i)) Else ssb.Append(PP_SPLIT_CHAR & listPP.Items.Item(i))
            Next
            btnOK.Enabled = If(sOriText = ssb.ToString, False, True)
        End If
    End Sub

    Private Sub frmPPEdit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not isInit Then
            listPP.Items.Clear()
            listCounter.Items.Clear()
            listEditable.Items.Clear()
            txtPP.Text = ""
            If frmMain.DialogParam < 0 Then ' 新增模式
                ModifyMode = False
                txtPrefix.Text = ""
                txtPrefix.ReadOnly = False
                txtPrefix.Focus()
                Me.Text = "新增相關字詞"
            Else
                Dim itm As ListViewItem = frmMain.lvPPItems(frmMain.TabControl.SelectedIndex - 6).Items(frmMain.DialogParam)
                Dim sCounterAll As String = itm.SubItems(2).Text
                ' Counters and flags are split in parallel with the words, so each sub-item must
                ' hold as many PP_SPLIT_CHAR-separated parts as sub-item 1, or splitCounter(ctr)
                ' goes out of range.
                Dim splitCounter As String() = sCounterAll.Split(PP_SPLIT_CHAR)
                Dim sEditableAll As String = itm.SubItems(3).Text
                Dim splitEditable As String() = sEditableAll.Split(PP_SPLIT_CHAR)
                Dim ctr As Integer = 0
                ModifyMode = True
                txtPrefix.Text = itm.Text
                txtPrefix.ReadOnly = True
                For Each p As String In itm.SubItems(1).Text.Split(PP_SPLIT_CHAR)
                    listPP.Items.Add(p)
                    listCounter.Items.Add(splitCounter(ctr))
                    listEditable.Items.Add(splitEditable(ctr))
                    ctr += 1
                Next
                txtPP.Focus()
                Me.Text = "編輯相關字詞"
            End If
            ' No word is selected after loading, so both handlers are called directly to set the
            ' Add, Up, Down and Delete button states.
            txtPP_TextChanged(sender, e)
            listPP_SelectedIndexChanged(sender, e)
            isInit = True
        End If
    End Sub

    Private Sub frmPPEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        isInit = False
    End Sub
    ''' <summary>
    ''' Writes the three lists back to frmMain and closes with OK, except when a merge happens or
    ''' the user declines it.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        With frmMain
            Dim ssbPP As New System.Text.StringBuilder
            Dim ssbCounter As New System.Text.StringBuilder
            Dim ssbEditable As New System.Text.StringBuilder
            For i As Integer = 0 To listPP.Items.Count - 1
                If i = 0 Then
                    ssbPP.Append(listPP.Items.Item(i))
                    ssbCounter.Append(listCounter.Items.Item(i))
                    ssbEditable.Append(listEditable.Items.Item(i))
                Else
                    ssbPP.Append(PP_SPLIT_CHAR & listPP.Items.Item(i))
                    ssbCounter.Append(PP_SPLIT_CHAR & listCounter.Items.Item(i))
                    ssbEditable.Append(PP_SPLIT_CHAR & listEditable.Items.Item(i))
                End If
            Next
            If frmMain.DialogParam < 0 Then ' 新增模式
                Dim sKey As String = txtPrefix.Text
                Dim itm As ListViewItem = Nothing
                ' In add mode, a linear search looks for an existing entry whose text equals the
                ' new prefix.
                For i As Integer = 0 To .lvPPItems(.TabControl.SelectedIndex - 6).Items.Length - 1
                    If .lvPPItems(frmMain.TabControl.SelectedIndex - 6).Items(i).Text = sKey Then
                        itm = .lvPPItems(frmMain.TabControl.SelectedIndex - 6).Items(i)
                        Exit For
                    End If
                Next
                If Not IsNothing(itm) Then
                    ' Choosing No jumps past the DialogResult assignment, so nothing is written
                    ' and the dialog stays open with the prefix still editable.
                    If MsgBox("您所指定的漢字已有相關字詞條目，您是否要將原有相關字詞合併至您目前新增的項目後再繼續編輯？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "匯入現有項目") = MsgBoxResult.Yes Then
                        Dim oriSplitPP As String() = itm.SubItems(1).Text.Split(PP_SPLIT_CHAR)
                        Dim oriSplitCounter As String() = itm.SubItems(2).Text.Split(PP_SPLIT_CHAR)
                        Dim oriSplitEditable As String() = itm.SubItems(3).Text.Split(PP_SPLIT_CHAR)
                        Dim iOriCtr As Integer = 0


                        ' The VB upper bound is the count minus one, so each array holds exactly
                        ' the new words followed by the original ones.
                        Dim newPP(oriSplitPP.Length + listPP.Items.Count - 1) As String
                        Dim newEditable(oriSplitPP.Length + listPP.Items.Count - 1) As String

                        Dim newCtr(oriSplitPP.Length + listPP.Items.Count - 1) As Integer

                        For i As Integer = 0 To listPP.Items.Count() - 1
                            newPP(i) = listPP.Items.Item(i)
                            newEditable(i) = listEditable.Items.Item(i)
                            ' Counters must be integer text here, or Convert.ToInt32 throws.
                            newCtr(i) = Convert.ToInt32(listCounter.Items.Item(i))
                        Next

                        For j As Integer = 0 To oriSplitPP.Length - 1
                            newPP(listPP.Items.Count() + j) = oriSplitPP(j)
                            newEditable(listPP.Items.Count() + j) = oriSplitEditable(j)
                            newCtr(listPP.Items.Count() + j) = Convert.ToInt32(oriSplitCounter(j))
                        Next

                        ' Bubble sort by counter, descending, that swaps words and flags with
                        ' their counters. Because it only swaps on strictly less, words with equal
                        ' counters keep their order. Example: new A(0), B(0) plus original C(5),
                        ' D(0) ends as C, A, B, D.
                        Dim exchanged As Boolean = True

                        While exchanged
                            exchanged = False
                            For k As Integer = 0 To newCtr.Length - 2
                                If newCtr(k) < newCtr(k + 1) Then
                                    Dim tmp As Integer = newCtr(k + 1)
                                    newCtr(k + 1) = newCtr(k)
                                    newCtr(k) = tmp

                                    Dim tmp2 As String = newPP(k + 1)
                                    newPP(k + 1) = newPP(k)
                                    newPP(k) = tmp2

                                    tmp2 = newEditable(k + 1)
                                    newEditable(k + 1) = newEditable(k)
                                    newEditable(k) = tmp2

                                    exchanged = True
                                End If
                            Next
                        End While

                        listPP.Items.Clear()
                        listCounter.Items.Clear()
                        listEditable.Items.Clear()

                        For n As Integer = 0 To newPP.Length - 1
                            listPP.Items.Add(newPP(n))
                            listCounter.Items.Add(newCtr(n).ToString)
                            listEditable.Items.Add(newEditable(n))
                        Next

                        ' From here the dialog edits the existing entry: Tag holds the entry's
                        ' array index, and the next OK click takes the edit branch because
                        ' DialogParam is no longer negative.
                        .DialogParam = itm.Tag
                        txtPrefix.ReadOnly = True
                        listPP_SelectedIndexChanged(sender, e)
                        txtPP.Focus()

                        ' When IsMatchFilter rejects the entry, the table's filter is cleared and
                        ' the table is redrawn, with this entry's tag recorded for reselection.
                        If Not .IsMatchFilter(itm) Then
                            ' Reset Filter
                            .setFilterHint(True)
                            .Timer2.Enabled = False
                            .prePPFilter(frmMain.TabControl.SelectedIndex - 6) = ""
                            .prePPSelectedTag(frmMain.TabControl.SelectedIndex - 6) = itm.Tag
                            .ShowPPTable(-1)
                        End If
                        itm.Selected = True
                        itm.Focused = True
                        itm.EnsureVisible()
                        .DialogReturn = itm.Tag
                        ModifyMode = True
                        Me.Text = "編輯相關字詞"
                        ' The dialog returns without a DialogResult, so it stays open and the user
                        ' can keep editing the merged list.
                        Exit Sub
                    Else
                        GoTo Jump
                    End If
                End If
                ' The insert below assumes the Items array is already in ascending order of
                ' UTF16Value of each entry's text.
                Dim lKey As Long = UTF16Value(txtPrefix.Text)
                Dim iNewIndex As Integer = 0
                ' ReDim Preserve with the old Length as the upper bound adds one empty slot at the
                ' end, which the shifting loop then fills.
                ReDim Preserve .lvPPItems(.TabControl.SelectedIndex - 6).Items(.lvPPItems(.TabControl.SelectedIndex - 6).Items.Length)
                ' Walks down from the old last entry, moving each entry up one slot and updating
                ' its Tag to its new index, so Tag keeps matching the array position. Example:
                ' keys 10, 20, 30 with new key 25 moves 30 to slot 3 and inserts at 2.
                For i As Integer = .lvPPItems(.TabControl.SelectedIndex - 6).Items.Length - 2 To 0 Step -1
                    If lKey > UTF16Value(.lvPPItems(.TabControl.SelectedIndex - 6).Items(i).Text) Then
                        ' The comparison is strict, so an item with an equal key is shifted as
                        ' well. If no smaller key exists, iNewIndex stays 0 and the new item goes
                        ' first.
                        iNewIndex = i + 1
                        Exit For
                    Else
                        .lvPPItems(.TabControl.SelectedIndex - 6).Items(i + 1) = .lvPPItems(.TabControl.SelectedIndex - 6).Items(i)
                        .lvPPItems(.TabControl.SelectedIndex - 6).Items(i + 1).Tag = i + 1
                    End If
                Next
                .lvPPItems(.TabControl.SelectedIndex - 6).Items(iNewIndex) = New ListViewItem(txtPrefix.Text)
                .lvPPItems(.TabControl.SelectedIndex - 6).Items(iNewIndex).SubItems.Add(ssbPP.ToString)
                .lvPPItems(.TabControl.SelectedIndex - 6).Items(iNewIndex).SubItems.Add(ssbCounter.ToString)
                .lvPPItems(.TabControl.SelectedIndex - 6).Items(iNewIndex).SubItems.Add(ssbEditable.ToString)
                .lvPPItems(.TabControl.SelectedIndex - 6).Items(iNewIndex).Tag = iNewIndex
                .DialogReturn = iNewIndex
            Else ' 修改模式
                ' Edit mode replaces only the three joined sub-items. The prefix is read-only here
                ' and keeps its array position.
                With .lvPPItems(.TabControl.SelectedIndex - 6).Items(.DialogParam)
                    .SubItems(1).Text = ssbPP.ToString
                    .SubItems(2).Text = ssbCounter.ToString
                    .SubItems(3).Text = ssbEditable.ToString
                End With
            End If
        End With
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
Jump:
    End Sub
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' PP_SPLIT_CHAR is removed from the word so the joined sub-item strings still split back
        ' into the same number of parts.
        Dim str As String = txtPP.Text.Trim.Replace(PP_SPLIT_CHAR, "")
        Dim idx As Integer = listPP.FindStringExact(str)
        If idx >= 0 Then
            MsgBox("已有相同之項目！！", MsgBoxStyle.Information, "新增相關字詞")
            listPP.SelectedIndex = idx
        Else
            ' The counter and flag are added before listPP. Setting SelectedIndex fires
            ' listPP_SelectedIndexChanged, which reads listEditable at the new index, so that
            ' entry must already exist.
            listCounter.Items.Add("0")
            listEditable.Items.Add("Y")
            listPP.SelectedIndex = listPP.Items.Add(str)
        End If
        txtPP.Text = ""
        txtPP.Focus()
        CheckModify()

    End Sub

    Private Sub txtPP_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPP.KeyPress
        If txtPP.Text.Trim.Length > 0 Then
            ' Enter adds the word. Marking the key handled stops the text box from processing it
            ' further.
            If e.KeyChar = vbCr Then ' Enter
                e.Handled = True
                btnAdd_Click(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected word into the input box with the caret at the end, so it can be changed
    ''' and added again.
    ''' </summary>
    Private Sub listPP_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listPP.DoubleClick
        txtPP.Text = listPP.SelectedItem
        txtPP.Focus()
        txtPP.SelectionStart = txtPP.Text.Length
    End Sub

    Private Sub txtPP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPP.TextChanged
        btnAdd.Enabled = (txtPP.Text.Trim.Length > 0)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim idx As Integer = listPP.SelectedIndex
        ' Only words flagged "Y" can be removed, which matches the Delete button state set in
        ' listPP_SelectedIndexChanged.
        If Not listEditable.Items(idx).Equals("Y") Then Exit Sub
        listPP.Items.RemoveAt(idx)
        listCounter.Items.RemoveAt(idx)
        listEditable.Items.RemoveAt(idx)
        If listPP.Items.Count > 0 Then
            ' The selection stays at the same position, or moves to the new last word when the
            ' last one was removed. Example: deleting index 2 of 3 selects index 1.
            If idx >= listPP.Items.Count Then
                idx -= 1
            End If
            listPP.SelectedIndex = idx
        End If
        ' Called explicitly so the buttons are disabled even when the list is now empty and no
        ' selection was set.
        listPP_SelectedIndexChanged(sender, e)
        listPP.Focus()
        CheckModify()

    End Sub

    ''' <summary>
    ''' Moves the selected word one step up or down. It relies on Up being disabled at the first
    ''' index and Down at the last, since the insert position is not range-checked.
    ''' </summary>
    Private Sub btnUpDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click, btnDown.Click
        Dim iSelectedIndex As Integer = listPP.SelectedIndex
        Dim iStep As Integer
        Dim sTmp As String = listPP.SelectedItem
        ' The word's counter and editable flag move with it.
        Dim sTmpCounter As String = listCounter.Items(iSelectedIndex), sTmpEditable As String = listEditable.Items(iSelectedIndex)
        If CType(sender, Button).Name = "btnUp" Then
            iStep = -1
        Else
            iStep = 1
        End If
        listPP.Items.RemoveAt(iSelectedIndex)
        listPP.Items.Insert(iSelectedIndex + iStep, sTmp)
        listCounter.Items.RemoveAt(iSelectedIndex)
        listCounter.Items.Insert(iSelectedIndex + iStep, sTmpCounter)
        listEditable.Items.RemoveAt(iSelectedIndex)
        listEditable.Items.Insert(iSelectedIndex + iStep, sTmpEditable)
        ' The selection is set only after all three lists are updated, so the selection handler
        ' reads a flag that belongs to the moved word.
        listPP.SelectedIndex = iSelectedIndex + iStep
        listPP.Focus()
        CheckModify()

    End Sub

    ''' <summary>
    ''' Delete with no modifiers, and Shift+Up or Shift+Down, reach the same handlers as the buttons
    ''' and obey the same enabled and visible states. Plain arrow keys keep normal list navigation.
    ''' </summary>
    Private Sub listPP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listPP.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                If Not btnDelete.Enabled Then Exit Sub
                If e.Modifiers = Keys.None Then
                    btnDelete_Click(sender, e)
                    e.Handled = True
                End If
            Case Keys.Up
                If Not btnUp.Enabled Then Exit Sub
                If Not btnUp.Visible Then Exit Sub
                If e.Modifiers = Keys.Shift Then
                    btnUpDown_Click(btnUp, e)
                    e.Handled = True
                End If
            Case Keys.Down
                If Not btnDown.Enabled Then Exit Sub
                If Not btnDown.Visible Then Exit Sub
                If e.Modifiers = Keys.Shift Then
                    btnUpDown_Click(btnDown, e)
                    e.Handled = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Up is disabled at the first word, Down at the last, and Delete unless the selected word's
    ''' flag is "Y". With no selection, all three are disabled.
    ''' </summary>
    Private Sub listPP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listPP.SelectedIndexChanged
        If listPP.SelectedIndex < 0 Then
            btnUp.Enabled = False
            btnDown.Enabled = False
            btnDelete.Enabled = False
        Else
            btnUp.Enabled = Not listPP.SelectedIndex = 0
            btnDown.Enabled = Not listPP.SelectedIndex = listPP.Items.Count - 1
            If Not listEditable.Items(listPP.SelectedIndex).Equals("Y") Then
                btnDelete.Enabled = False
                Exit Sub
            End If
            btnDelete.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' In add mode the prefix is cut to its first character, or to its first two characters when
    ''' IsExtB returns true for the trimmed text. Example: "ab" becomes "a".
    ''' </summary>
    Private Sub txtPrefix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefix.LostFocus
        If Not txtPrefix.ReadOnly Then ' Only handle in "Add" mode
            If txtPrefix.Text.Trim.Length > 0 Then
                If IsExtB(txtPrefix.Text.Trim) Then
                    txtPrefix.Text = txtPrefix.Text.Trim.Substring(0, 2)
                Else
                    txtPrefix.Text = txtPrefix.Text.Trim.Substring(0, 1)
                End If
            End If
        End If
    End Sub

    Private Sub txtPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged
        CheckModify()
    End Sub

    ''' <summary>
    ''' Trimming here matches the Trim that btnAdd_Click and the Add button state already apply.
    ''' </summary>
    Private Sub txtPP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPP.LostFocus
        txtPP.Text = txtPP.Text.Trim
    End Sub
End Class
