''' <summary>
''' A dialog that adds a word entry to, or edits one in, the list on frmMain's selected tab, talking
''' to frmMain through its shared DialogMode, DialogParam and DialogReturn. Activated fills the
''' boxes once per showing, and txt_TextChanged enables OK only when the input is usable.
''' btnOK_Click validates the spelling and asks about duplicates. It then inserts or moves the entry
''' so the tab's Items array stays ordered by Tone_Compare, rewrites each moved item's Tag to its
''' new index, and reports the final index in DialogReturn.
''' </summary>
Public Class frmEdit

    Public Enum dlgMode
        WordAdd
        WordModify
    End Enum

    ''' <summary>
    ''' Activated fires every time the form regains focus, so this flag keeps a later activation
    ''' from reloading the boxes and wiping the user's edits; FormClosed clears it for the next
    ''' showing.
    ''' </summary>
    Private isInit As Boolean = False

    Private Sub frmEdit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not isInit Then
            Select Case frmMain.DialogMode
                Case dlgMode.WordAdd
                    ' Add
                    txtPinyin.Text = ""
                    txtCand.Text = ""
                    txtComment.Text = ""
                    Me.Text = "新增漢字項目"
                Case dlgMode.WordModify
                    ' Modify
                    With frmMain.lvWordItems(frmMain.TabControl.SelectedIndex).Items(frmMain.DialogParam)
                        txtPinyin.Text = .Text
                        txtCand.Text = .SubItems(2).Text
                        txtComment.Text = .SubItems(3).Text
                    End With
                    Me.Text = "編輯漢字項目"
            End Select
            txtPinyin.SelectAll()
            txtPinyin.Focus()
            ' Filling the boxes above fires txt_TextChanged, so OK is disabled afterwards and only
            ' re-enabled by a later edit.
            btnOK.Enabled = False
            isInit = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        With frmMain
            Dim idx As Integer = .TabControl.SelectedIndex

            ' The spelling must pass both the pattern and the tab-specific tone check for idx.
            If Not Regex_Pinyin.IsMatch(txtPinyin.Text) OrElse Not Tone_Validate(idx, txtPinyin.Text) Then
                MsgBox("您所輸入的羅馬字拼音格式不正確！", MsgBoxStyle.Information, "提示")
                txtPinyin.SelectAll()
                txtPinyin.Focus()
                Exit Sub
            End If
            ' Check for duplicated word/phrase entry
            Dim i As Integer
            ' A match needs both the same spelling and the same characters; one Yes ends the scan.
            ' In modify mode the entry being edited is no duplicate of itself.
            For i = 0 To .lvWordItems(idx).Items.Length - 1
                If .lvWordItems(idx).Items(i).Text = txtPinyin.Text AndAlso .lvWordItems(idx).Items(i).SubItems(2).Text = txtCand.Text AndAlso Not (.DialogMode = dlgMode.WordModify AndAlso i = .DialogParam) Then
                    Dim strMsg As String = ""
                    Select Case .DialogMode
                        Case dlgMode.WordAdd
                            strMsg = "您所指定的漢字已有相關項目，您是否要繼續新增？"
                        Case dlgMode.WordModify
                            strMsg = "您所指定的漢字已有相關項目，您是否要繼續修改？"
                    End Select
                    ' Any answer but Yes leaves the list untouched and the dialog open, since
                    ' DialogResult is not set.
                    If MsgBox(strMsg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "重覆的字詞條目") <> MsgBoxResult.Yes Then
                        Exit Sub
                    Else
                        Exit For
                    End If
                End If
            Next i

            Select Case .DialogMode
                Case dlgMode.WordAdd
                    ' Add
                    Dim cvw As frmMain.ClvWordItems = .lvWordItems(idx)
                    ' In add mode DialogParam serves as a position hint: lvi is the entry
                    ' currently at that index.
                    Dim j As Integer, iReturn As Integer, lvi As ListViewItem = cvw.Items(.DialogParam), s As String
                    ' Grows the array by one; the new last slot stays Nothing until the shifting
                    ' below fills it.
                    ReDim Preserve cvw.Items(cvw.Items.Length)
                    s = txtPinyin.Text
                    ' When the new spelling compares equal to the hinted entry, it goes exactly at
                    ' DialogParam. For example, with DialogParam 3 and a new length of 6, j runs 4
                    ' then 3, moving items 4→5 and 3→4, and the new entry lands at 3.
                    If Tone_Compare(idx, s, lvi.Text) = 0 Then
                        iReturn = .DialogParam
                        For j = cvw.Items.Length - 2 To iReturn Step -1
                            cvw.Items(j + 1) = cvw.Items(j)
                            ' Tag mirrors the array index, so every shifted item gets its new
                            ' position.
                            cvw.Items(j + 1).Tag = j + 1
                        Next j
                    Else
                        ' Otherwise this is an insertion-sort step from the end: greater entries
                        ' move up, and the first entry not greater stops the scan, placing the new
                        ' one after it. Equal spellings therefore end up after existing ones, and
                        ' iReturn stays 0 if all are greater.
                        iReturn = 0
                        For j = cvw.Items.Length - 2 To 0 Step -1
                            If Tone_Compare(idx, s, cvw.Items(j).Text) < 0 Then
                                cvw.Items(j + 1) = cvw.Items(j)
                                cvw.Items(j + 1).Tag = j + 1
                            Else
                                iReturn = j + 1
                                Exit For
                            End If
                        Next j
                    End If
                    Dim lvi2 As New ListViewItem(s)
                    lvi2.SubItems.Add(Tone_Single2Shape(idx, Tone_Multi2Single(idx, s)))
                    lvi2.SubItems.Add(txtCand.Text)
                    lvi2.SubItems.Add(txtComment.Text.Trim)
                    lvi2.SubItems.Add("0")
                    lvi2.SubItems.Add("Y")
                    lvi2.Tag = iReturn
                    cvw.Items(iReturn) = lvi2
                    .DialogReturn = iReturn
                Case dlgMode.WordModify
                    ' Modify
                    Dim cvwMod As frmMain.ClvWordItems = .lvWordItems(.TabControl.SelectedIndex)
                    Dim lviMod As ListViewItem = cvwMod.Items(.DialogParam)
                    Dim src As String = lviMod.Text, dst As String = txtPinyin.Text
                    ' Characters and comment are updated in place whether or not the spelling
                    ' moves the entry.
                    lviMod.SubItems(2).Text = txtCand.Text
                    lviMod.SubItems(3).Text = txtComment.Text.Trim
                    ' A spelling that sorts later slides the following entries down one slot while
                    ' they are not greater than dst, then drops the edited entry into the freed
                    ' slot; i reaching Length marks the end. For example, editing index 2 of 5
                    ' past items 3 and 4 moves them to 2 and 3, and the edit lands at 4.
                    If Tone_Compare(idx, dst, src) > 0 Then
                        lviMod.Text = dst
                        lviMod.SubItems(1).Text = Tone_Single2Shape(idx, Tone_Multi2Single(idx, dst))
                        For i = .DialogParam + 1 To cvwMod.Items.Length
                            If i <> cvwMod.Items.Length AndAlso Tone_Compare(idx, dst, cvwMod.Items(i).Text) >= 0 Then
                                cvwMod.Items(i - 1) = cvwMod.Items(i)
                                cvwMod.Items(i - 1).Tag = i - 1
                            Else
                                cvwMod.Items(i - 1) = lviMod
                                cvwMod.Items(i - 1).Tag = i - 1
                                .DialogReturn = i - 1
                                Exit For
                            End If
                        Next i
                    ElseIf Tone_Compare(idx, dst, src) < 0 Then
                        lviMod.Text = dst
                        lviMod.SubItems(1).Text = Tone_Single2Shape(idx, Tone_Multi2Single(idx, dst))
                        For i = .DialogParam - 1 To -1 Step -1
                            If i <> -1 AndAlso Tone_Compare(idx, dst, cvwMod.Items(i).Text) < 0 Then
                                cvwMod.Items(i + 1) = cvwMod.Items(i)
                                cvwMod.Items(i + 1).Tag = i + 1
                            Else
                                cvwMod.Items(i + 1) = lviMod
                                cvwMod.Items(i + 1).Tag = i + 1
                                .DialogReturn = i + 1
                                Exit For
                            End If
                        Next i
                    End If
            End Select
        End With
        ' Setting DialogResult closes the modal dialog and reports OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub txtPinyin_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPinyin.LostFocus
        ' Normalising the spelling re-fires txt_TextChanged, so the OK state follows the cleaned
        ' text.
        txtPinyin.Text = txtPinyin.Text.ToLowerInvariant.Trim
    End Sub

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPinyin.TextChanged, txtCand.TextChanged, txtComment.TextChanged
        ' Whitespace-only input counts as empty.
        If txtPinyin.Text.Trim.Length = 0 OrElse txtCand.Text.Trim.Length = 0 Then
            btnOK.Enabled = False
            Exit Sub
        End If
        Select Case frmMain.DialogMode
            Case dlgMode.WordAdd
                btnOK.Enabled = True
                Exit Sub
            Case dlgMode.WordModify
                With frmMain.lvWordItems(frmMain.TabControl.SelectedIndex).Items(frmMain.DialogParam)
                    ' The comparison uses the raw box text, while the comment is stored trimmed,
                    ' so added surrounding spaces alone enable OK.
                    btnOK.Enabled = txtPinyin.Text <> .Text OrElse txtCand.Text <> .SubItems(2).Text OrElse txtComment.Text <> .SubItems(3).Text
                End With
                Exit Sub
        End Select
    End Sub

    Private Sub txtCand_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCand.LostFocus
        ' Trimming on leave means stored characters carry no surrounding spaces.
        If txtCand.Text.Length = 0 Then Exit Sub
        txtCand.Text = txtCand.Text.Trim
    End Sub

    Private Sub frmEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        isInit = False
    End Sub

End Class
