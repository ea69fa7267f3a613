' Runs the main form's startup, data loading, list filtering, keyboard and mouse shortcuts, and
' the add and modify flows for six word tabs and six phrase tabs. Tab indexes 0 to 5 select the
' lvWord and lvWordItems slot with the same number, and any higher index selects the phrase slot
' at index minus 6; every handler here depends on that mapping. Load sets up the control arrays
' and tone tables, calls btnLoad_Click, which clears the views and starts Timer, and then builds
' FixData from per-tab files. Timer_Tick does the actual table loading and re-enables the window.
' Filter typing is debounced through Timer2. Edits go through frmEdit or frmPPEdit using the
' shared DialogMode, DialogParam and DialogReturn fields, and the result row is then placed among
' the visible rows in ascending Tag order.
Imports System.Text
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of steps matters: the control arrays and tab names must be filled before
    ''' btnLoad_Click, because that handler clears lvWord and lvPPWord by index. FixData is built in
    ''' the same call, after the reload has only been scheduled. The database tables themselves are
    ''' read later, in Timer_Tick.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ===== 初始化 =====

        Dim intCount As Integer = 0

        ' 設定單詞排序陣列
        lvWord(0) = lvWord1
        lvWord(1) = lvWord2
        lvWord(2) = lvWord3
        lvWord(3) = lvWord4
        lvWord(4) = lvWord5
        lvWord(5) = lvWord6

        ' 設定片語排序陣列
        lvPPWord(0) = lvPP1
        lvPPWord(1) = lvPP2
        lvPPWord(2) = lvPP3
        lvPPWord(3) = lvPP4
        lvPPWord(4) = lvPP5
        lvPPWord(5) = lvPP6

        ' (外注) 可用異音字音調樣式陣列
        ValidMultiTone(0, 1) = 24 : ValidMultiTone(0, 5) = 11 : ValidMultiTone(0, 2) = 31
        ValidMultiTone(0, 3) = 55 : ValidMultiTone(0, 4) = 2 : ValidMultiTone(0, 8) = 5
        ValidMultiShape(0, 1) = "ˊ" : ValidMultiShape(0, 5) = "ˇ" : ValidMultiShape(0, 2) = "ˋ"
        ValidMultiShape(0, 3) = "" : ValidMultiShape(0, 4) = "ˋ" : ValidMultiShape(0, 8) = ""
        ValidMultiTone(1, 1) = 53 : ValidMultiTone(1, 5) = 55 : ValidMultiTone(1, 2) = 24
        ValidMultiTone(1, 3) = 11 : ValidMultiTone(1, 7) = 33 : ValidMultiTone(1, 4) = 5
        ValidMultiTone(1, 8) = 2
        ValidMultiShape(1, 1) = "ˋ" : ValidMultiShape(1, 5) = "" : ValidMultiShape(1, 2) = "ˊ"
        ValidMultiShape(1, 3) = "ˇ" : ValidMultiShape(1, 7) = "＋" : ValidMultiShape(1, 4) = ""
        ValidMultiShape(1, 8) = "ˋ"
        ValidMultiTone(2, 1) = 33 : ValidMultiTone(2, 7) = 35 : ValidMultiTone(2, 5) = 113
        ValidMultiTone(2, 2) = 31 : ValidMultiTone(2, 3) = 53 : ValidMultiTone(2, 4) = 21
        ValidMultiTone(2, 8) = 54
        ValidMultiShape(2, 1) = "＋" : ValidMultiShape(2, 7) = "ˊ" : ValidMultiShape(2, 5) = "ˇ"
        ValidMultiShape(2, 2) = "^" : ValidMultiShape(2, 3) = "ˋ" : ValidMultiShape(2, 4) = "^"
        ValidMultiShape(2, 8) = "ˋ"
        ValidMultiTone(3, 1) = 11 : ValidMultiTone(3, 5) = 55 : ValidMultiTone(3, 2) = 53
        ValidMultiTone(3, 3) = 24 : ValidMultiTone(3, 4) = 2 : ValidMultiTone(3, 8) = 5
        ValidMultiShape(3, 1) = "ˇ" : ValidMultiShape(3, 5) = "" : ValidMultiShape(3, 2) = "ˋ"
        ValidMultiShape(3, 3) = "ˊ" : ValidMultiShape(3, 4) = "ˋ" : ValidMultiShape(3, 8) = ""
        ValidMultiTone(4, 1) = 11 : ValidMultiTone(4, 5) = 53 : ValidMultiTone(4, 2) = 31
        ValidMultiTone(4, 3) = 55 : ValidMultiTone(4, 4) = 24 : ValidMultiTone(4, 8) = 43
        ValidMultiShape(4, 1) = "ˇ" : ValidMultiShape(4, 5) = "ˋ" : ValidMultiShape(4, 2) = "^"
        ValidMultiShape(4, 3) = "" : ValidMultiShape(4, 4) = "ˊ" : ValidMultiShape(4, 8) = "ˋ"
        ValidMultiTone(5, 1) = 24 : ValidMultiTone(5, 5) = 11 : ValidMultiTone(5, 2) = 31
        ValidMultiTone(5, 3) = 55 : ValidMultiTone(5, 4) = 2 : ValidMultiTone(5, 8) = 5
        ValidMultiShape(5, 1) = "ˊ" : ValidMultiShape(5, 5) = "ˇ" : ValidMultiShape(5, 2) = "ˋ"
        ValidMultiShape(5, 3) = "" : ValidMultiShape(5, 4) = "ˋ" : ValidMultiShape(5, 8) = ""

        ' 設定頁籤名稱
        For Each page As TabPage In TabControl.TabPages
            ' TabName is filled in TabPages order, so its index matches TabControl.SelectedIndex.
            ' intCount is reused afterwards as the loop counter of the For below, which restarts
            ' it at 0.
            TabName(intCount) = page.Text
            intCount += 1
        Next

        ' 建立資料分頁表的位置常數
        Call InitPath()

        ' 載入資料
        btnLoad_Click(sender, e)

        ' ===== 建立 FixData 資料集：單詞 - 分頁 XX =====

        Dim ByteData() As Byte, DataTotal As Integer
        Dim objFileStream As System.IO.FileStream, objBinaryReader As System.IO.BinaryReader
        Dim strTemp As String, UnicodeEncode As New System.Text.UnicodeEncoding, blnFound As Boolean
        Dim strFileName As String, strContent() As String, strLine() As String, sbrTemp As New StringBuilder

        ' Each pass handles one table number. The word list goes to FixData(intCount) and the
        ' phrase list to FixData(intCount + 6), which mirrors the tab layout.
        For intCount = 0 To 5

            ' 先建立集合物件
            FixData(intCount) = New List(Of String)
            ' Both lists are created before any file check. When a file is missing, its FixData
            ' entry is empty rather than Nothing.
            FixData(intCount + 6) = New List(Of String)

            ' 第一次詢問，先嘗試應用程式所在目錄進行檢查
            blnFound = False
            ' The file name gets a 1-based number in place of XX, so intCount = 2 fills in "3".
            ' StartupPath is joined with an explicit backslash, while szSysPath below is joined
            ' directly and must carry its own trailing separator.
            strFileName = Application.StartupPath & "\" & Replace(WORDTABLE_FILENAME, "XX", intCount + 1)
            If File.Exists(strFileName) Then
                blnFound = True
            End If

            ' 第二次詢問，如果不存在，則系統組態位置
            If blnFound = False Then
                ' Fallback location, checked only when the application folder has no copy. The
                ' application folder always wins when both copies exist.
                strFileName = szSysPath & Replace(WORDTABLE_FILENAME, "XX", intCount + 1)
                If File.Exists(strFileName) Then
                    blnFound = True
                End If
            End If

            If blnFound = True Then

                ' 開啟檔案
                objFileStream = New IO.FileStream(strFileName, FileMode.Open, FileAccess.Read)
                objBinaryReader = New IO.BinaryReader(objFileStream)
                ' The whole file is read in one call and the reader and stream are closed at once,
                ' so the file is not held open while the records are parsed.
                ByteData = objBinaryReader.ReadBytes(objFileStream.Length)

                ' 釋放資源
                objBinaryReader.Close()
                objFileStream.Close()
                objBinaryReader = Nothing
                objFileStream = Nothing

                ' 設定編碼
                strContent = UnicodeEncode.GetString(ByteData).Split(vbLf)

                ' 讀取資料筆數
                strTemp = strContent(0)
                DataTotal = Convert.ToInt32(strTemp.Split(" ")(1), 16)

                ' 轉換單詞資料
                Dim intIndex As Integer
                For intIndex = 0 To (DataTotal - 1)
                    ' One StringBuilder serves every record, so it is cleared before each row is
                    ' built.
                    sbrTemp.Length = 0
                    strTemp = strContent(intIndex + 1)
                    strLine = strTemp.Split(vbTab)
                    ' A word record needs at least four tab-separated fields. The first field goes
                    ' through Tone_Single2Multi with this table number, and fields 1 to 3 are
                    ' copied unchanged.
                    sbrTemp.Append(Tone_Single2Multi(intCount, strLine(0)) & vbTab & strLine(1) & vbTab & strLine(2) & vbTab & strLine(3) & vbTab)
                    ' A fifth field is kept when present, and otherwise "N" is stored, so every
                    ' FixData word entry has exactly five fields. For example, "a|b|c|d" (tabs
                    ' shown as bars) becomes "Tone_Single2Multi(n, a)|b|c|d|N".
                    If strLine.Length > 4 Then
                        ' 有自訂音調
                        sbrTemp.Append(strLine(4))

                    Else
                        ' 無自訂音調
                        sbrTemp.Append("N")

                    End If
                    FixData(intCount).Add(sbrTemp.ToString)
                Next intIndex

                ' 釋放資源
                ByteData = Nothing

                strContent = Nothing

            End If

            ' ===== 建立 FixData 資料集：片語 - 分頁 XX =====

            ' 第一次詢問，先嘗試應用程式所在目錄進行檢查
            blnFound = False
            ' Phrase tables are located in the same two places, with the application folder
            ' checked first.
            strFileName = Application.StartupPath & "\" & Replace(PHRASETABLE_FILENAME, "XX", intCount + 1)
            If File.Exists(strFileName) Then
                blnFound = True
            End If

            ' 第二次詢問，如果不存在，則系統組態位置
            If blnFound = False Then
                strFileName = szSysPath & Replace(PHRASETABLE_FILENAME, "XX", intCount + 1)
                If File.Exists(strFileName) Then
                    blnFound = True
                End If
            End If

            ' This checks whichever candidate path was tried last. When neither location has the
            ' file, FixData(intCount + 6) stays empty.
            If File.Exists(strFileName) Then

                ' 開啟檔案
                objFileStream = New IO.FileStream(strFileName, FileMode.Open, FileAccess.Read)
                objBinaryReader = New IO.BinaryReader(objFileStream)
                ByteData = objBinaryReader.ReadBytes(objFileStream.Length)

                ' 釋放資源
                objBinaryReader.Close()
                objFileStream.Close()
                objBinaryReader = Nothing
                objFileStream = Nothing

                ' 設定編碼
                strContent = UnicodeEncode.GetString(ByteData).Split(vbLf)

                ' 讀取資料筆數
                strTemp = strContent(0)
                ' The header uses the same format as the word table: the hexadecimal count is
                ' taken from the second space-separated token.
                DataTotal = Convert.ToInt32(strTemp.Split(" ")(1), 16)

                ' 轉換片語資料
                For intIndex = 0 To (DataTotal - 1)
                    strTemp = strContent(intIndex + 1)
                    strLine = strTemp.Split(vbTab)
                    sbrTemp.Length = 0
                    ' A phrase entry starts with the code point of the first character of field 0.
                    ' ConvertToUtf32 joins a surrogate pair at index 0, so characters outside the
                    ' Basic Multilingual Plane give one number. Field 0 therefore must not be
                    ' empty.
                    sbrTemp.Append(Char.ConvertToUtf32(strLine(0), 0) & vbTab & strLine(0) & vbTab & strLine(1) & vbTab)
                    ' A missing third field becomes "0" and a missing fourth becomes "N". For
                    ' example, "X|Y" (tabs shown as bars) is stored as "codepoint(X)|X|Y|0|N", so
                    ' every phrase entry has five fields.
                    If strLine.Length > 2 Then
                        sbrTemp.Append(strLine(2) & vbTab)
                    Else
                        sbrTemp.Append("0" & vbTab)
                    End If
                    If strLine.Length > 3 Then
                        sbrTemp.Append(strLine(3))
                    Else
                        sbrTemp.Append("N")
                    End If
                    FixData(intCount + 6).Add(sbrTemp.ToString)
                Next intIndex

                ' 釋放資源
                ByteData = Nothing
                strContent = Nothing

            End If

        Next intCount

    End Sub

    ' 定時器 Tick 引發的事件
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick

        ' ===== 載入資料 =====

        Dim CurrentView As ListView

        ' 停用定時器
        Timer.Enabled = False

        ' 載入單詞資料庫
        Call LoadWordTable()

        ' 載入片語資料庫
        Call LoadPhraseTable()

        ' 顯示單詞總表
        Call ShowWordTable(-1)

        ' 顯示片語總表
        Call ShowPPTable(-1)

        ' The timer was turned off first, so this body runs once for each btnLoad_Click. By this
        ' point both tables are loaded and displayed, so the current tab's item count is final.
        Select Case TabControl.SelectedIndex
            Case 0 To 5
                CurrentView = lvWord(TabControl.SelectedIndex)
            Case Else
                CurrentView = lvPPWord(TabControl.SelectedIndex - 6)
        End Select

        ' 顯示資料筆數
        If CurrentView.Items.Count > 0 Then
            ToolStripStatusLabel.Text = "共 " & CurrentView.Items.Count & " 筆資料"

        Else
            ToolStripStatusLabel.Text = "查無資料"

        End If

        ' 設定視窗已可用
        ToolStrip.Enabled = True
        ' This undoes the disabling done in btnLoad_Click. The toolbar and tabs stay unusable for
        ' the whole time the tables are loading.
        TabControl.Enabled = True

        ' 設定焦點
        CurrentView.Focus()

    End Sub

    ' 過濾器獲得焦點引發的事件
    Private Sub txtFilter_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.GotFocus

        ' Italic text is the only marker that the box holds the hint rather than user text.
        ' Timer2_Tick uses the same test to treat the hint as an empty filter.
        If txtFilter.Font.Italic = True Then

            ' 第一次獲得焦點，先清空初始提示文字
            Call setFilterHint(False)

        End If

    End Sub

    ' 過濾器失去焦點引發的事件
    Private Sub txtFilter_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.LostFocus

        ' Leaving the box empty counts as giving up on filtering, so the italic hint is restored.
        ' Any text the user typed is kept.
        If txtFilter.Text.Length = 0 Then

            ' 如果過濾器清空視為放棄，再顯示初始文字
            Call setFilterHint(True)

        End If

    End Sub

    ''' <summary>
    ''' One handler serves all twelve lists. It uses the selected tab rather than the sender to pick
    ''' the array slot.
    ''' </summary>
    Private Sub ListView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvWord1.Click, lvWord2.Click, lvWord3.Click, lvPP1.Click, lvWord4.Click, lvWord5.Click, lvWord6.Click, lvPP2.Click, lvPP3.Click, lvPP4.Click, lvPP5.Click, lvPP6.Click

        Dim CurrentPage As Integer = TabControl.SelectedIndex

        Select Case CurrentPage
            Case 0 To 5
                ' 單詞
                With lvWord(CurrentPage)
                    ' When nothing is selected, the previously remembered Tag for this tab is
                    ' kept. btnLoad_Click sets these values to -1 to mean "nothing remembered".
                    If .Items.Count > 0 AndAlso .SelectedItems.Count > 0 Then
                        preWordSelectedTag(CurrentPage) = .SelectedItems(0).Tag
                    End If
                End With

            Case Else
                ' 片語
                With lvPPWord(CurrentPage - 6)
                    If .Items.Count > 0 AndAlso .SelectedItems.Count > 0 Then
                        prePPSelectedTag(CurrentPage - 6) = .SelectedItems(0).Tag
                    End If
                End With

        End Select
    End Sub

    ''' <summary>
    ''' Only a left double-click opens the editor, and only while Modify is enabled. This reuses the
    ''' same handler as the toolbar button.
    ''' </summary>
    Private Sub ListView_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvWord1.MouseDoubleClick, lvWord2.MouseDoubleClick, lvWord3.MouseDoubleClick, lvPP1.MouseDoubleClick, lvWord4.MouseDoubleClick, lvWord5.MouseDoubleClick, lvWord6.MouseDoubleClick, lvPP2.MouseDoubleClick, lvPP3.MouseDoubleClick, lvPP4.MouseDoubleClick, lvPP5.MouseDoubleClick, lvPP6.MouseDoubleClick

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If btnModify.Enabled = True Then
                btnModify_Click(sender, e)
            End If
        End If

    End Sub

    Private Sub ListView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvWord1.KeyDown, lvWord2.KeyDown, lvWord3.KeyDown, lvPP1.KeyDown, lvWord4.KeyDown, lvWord5.KeyDown, lvWord6.KeyDown, lvPP2.KeyDown, lvPP3.KeyDown, lvPP4.KeyDown, lvPP5.KeyDown, lvPP6.KeyDown

        ' Space adds, Enter modifies, Delete removes, Shift+Up and Shift+Down move, F5 reloads,
        ' Ctrl+S saves, Ctrl+O opens the options menu and Ctrl+F focuses the filter. Most of these
        ' keys are marked handled even when their button is disabled, so the list never receives
        ' them.
        Select Case e.KeyCode

            Case Keys.Space
                If e.Modifiers = Keys.None Then
                    If btnAdd.Enabled = True Then
                        btnAdd_Click(sender, e)
                    End If
                    e.Handled = True
                End If

            Case Keys.Enter
                If e.Modifiers = Keys.None Then
                    If btnModify.Enabled = True Then
                        btnModify_Click(sender, e)
                    End If
                    e.Handled = True
                End If

            Case Keys.Delete
                If e.Modifiers = Keys.None Then
                    If btnDelete.Enabled = True Then
                        btnDelete_Click(sender, e)
                    End If
                    e.Handled = True
                End If

            Case Keys.Up
                If e.Modifiers = Keys.Shift Then
                    If btnUp.Enabled = True Then
                        ' The button itself is passed as the sender, so btnUpDown_Click can tell
                        ' the direction from it, as with a real button click.
                        btnUpDown_Click(btnUp, e)
                    End If
                    e.Handled = True
                End If

            Case Keys.Down
                If e.Modifiers = Keys.Shift Then
                    If btnDown.Enabled = True Then
                        btnUpDown_Click(btnDown, e)
                    End If
                    e.Handled = True
                End If

            Case Keys.F5
                If e.Modifiers = Keys.None Then
                    If btnLoad.Enabled = True Then
                        btnLoad_Click(sender, e)
                    End If
                    e.Handled = True
                End If

            Case Keys.S
                If e.Modifiers = Keys.Control Then
                    If btnSave.Enabled = True Then
                        btnSave_Click(sender, e)
                        e.Handled = True
                    Else
                        ' When there is nothing to save, Ctrl+S beeps and the key is left
                        ' unhandled, unlike the other shortcuts.
                        Beep()
                    End If
                End If

            Case Keys.O
                If e.Modifiers = Keys.Control Then
                    btnOptions.ShowDropDown()
                    e.Handled = True
                End If

            Case Keys.F
                If e.Modifiers = Keys.Control Then
                    ' Focus moves to the filter without setting Handled. If the hint is showing,
                    ' the GotFocus handler clears it.
                    txtFilter.Focus()

                End If

        End Select

    End Sub

    Private Sub txtFilter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged

        ' 過濾器文字變更引發的事件
        Timer2.Enabled = False
        ' Switching the timer off and on again restarts its interval at each keystroke. The filter
        ' is applied only after typing pauses for one full interval.
        Timer2.Enabled = True

    End Sub

    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        Dim TabIndex As Integer = TabControl.SelectedIndex, CurrentFilter As String

        ' The timer is stopped at once, so each pause in typing triggers exactly one filter pass.
        Timer2.Enabled = False

        ' While the hint is showing, the filter is treated as empty, so the hint text is never
        ' used for matching.
        If txtFilter.Font.Italic = True Then
            ' 顯示初始提示文字
            CurrentFilter = ""

        Else
            ' 顯示正常文字
            CurrentFilter = txtFilter.Text

        End If

        Select Case TabIndex
            Case 0 To 5

                ' Each tab remembers the last filter it applied. Typing "ab", then deleting and
                ' retyping "b" within one interval, lands on "ab" again, and the list is not
                ' rebuilt. Exiting here also leaves the status text unchanged.
                If CurrentFilter = preWordFilter(TabIndex) Then
                    ' 文字有實質變更才顯示清單
                    Exit Sub

                Else
                    ' 顯示符合過濾文字的清單
                    Call ShowWordTable(TabIndex)
                    preWordFilter(TabIndex) = CurrentFilter

                End If

                If lvWord(TabIndex).Items.Count > 0 Then
                    ToolStripStatusLabel.Text = "共 " & lvWord(TabIndex).Items.Count & " 筆資料"

                Else
                    ToolStripStatusLabel.Text = "查無資料"

                End If

            Case Else

                ' This is the phrase version of the same check, using the per-tab prePPFilter at
                ' index TabIndex - 6.
                If CurrentFilter = prePPFilter(TabIndex - 6) Then
                    ' 文字有實質變更才顯示清單
                    Exit Sub

                Else
                    ' 顯示符合過濾文字的清單
                    Call ShowPPTable(TabIndex - 6)
                    prePPFilter(TabIndex - 6) = CurrentFilter

                End If

                If lvPPWord(TabIndex - 6).Items.Count > 0 Then
                    ToolStripStatusLabel.Text = "共 " & lvPPWord(TabIndex - 6).Items.Count & " 筆資料"

                Else
                    ToolStripStatusLabel.Text = "查無資料"

                End If

        End Select

    End Sub

    ''' <summary>
    ''' An enabled Save button is the sign of unsaved changes, so the user is asked before they are
    ''' discarded. The handler only resets the state, empties the views and starts Timer; Timer_Tick
    ''' does the actual reading, which lets the "loading" status appear first.
    ''' </summary>
    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click

        Dim intFilter As Integer

        ' 確定未儲存的資料要載入？
        If btnSave.Enabled = True Then
            If MsgBox("您是否要放棄到目前為止未儲存的所有變更？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "重新載入資料庫") = MsgBoxResult.No Then
                Exit Sub

            End If

        End If

        ' 停用按鈕
        btnLoad.Enabled = False

        ' 啟用按鈕
        btnLoad.Enabled = True
        ' If restoring the hint changes the box text, TextChanged restarts Timer2. Turning Timer2
        ' off afterwards stops a filter pass from running against half-reset state.
        Call setFilterHint(True)
        Timer2.Enabled = False

        For intFilter = 0 To 5
            preWordFilter(intFilter) = ""
            preWordSelectedTag(intFilter) = -1
            prePPSelectedTag(intFilter) = -1
            prePPFilter(intFilter) = ""
        Next intFilter

        ' 設定視窗不可用
        ToolStrip.Enabled = False
        TabControl.Enabled = False
        ' Save is disabled here because nothing has been edited yet in the newly loaded data.
        btnSave.Enabled = False

        ' 清除顯示資料
        For intFilter = 0 To 5
            lvWord(intFilter).Items.Clear()
            lvPPWord(intFilter).Items.Clear()
        Next intFilter

        ' 狀態列顯示載入中
        ToolStripStatusLabel.Text = "資料庫載入中，請稍候..."

        ' 載入資料
        Timer.Enabled = True

    End Sub

    ''' <summary>
    ''' The phrase table is saved only when the word save reports success. If the word save fails,
    ''' Save stays enabled, so the changes are still flagged. The phrase save result is not checked.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' 儲存單詞
        If Not SaveWordTable(-1) Then Exit Sub

        ' 儲存片語
        Call SavePhraseTable(-1)

        ' 停用儲存
        btnSave.Enabled = False

        ' 重新設定焦點
        Select Case TabControl.SelectedIndex
            Case 0 To 5
                lvWord(TabControl.SelectedIndex).Focus()

            Case Else
                lvPPWord(TabControl.SelectedIndex - 6).Focus()

        End Select

    End Sub

    ''' <summary>
    ''' A new row is added with frmEdit or frmPPEdit, and the handler then places that row in the
    ''' visible list without rebuilding it. The dialog reads DialogParam and must return the new
    ''' row's index in lvWordItems or lvPPItems through DialogReturn.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim CurrentPage As Integer = TabControl.SelectedIndex, ListOrder As Integer = -1
        Dim ListItem As Integer

        Select Case CurrentPage
            Case 0 To 5

                With lvWord(CurrentPage)

                    DialogMode = frmEdit.dlgMode.WordAdd
                    If .SelectedItems.Count > 0 Then
                        ' The selected row's Tag tells the dialog where the user is. When nothing
                        ' is selected, 0 is passed.
                        DialogParam = .SelectedItems(0).Tag

                    Else
                        DialogParam = 0

                    End If
                    DialogReturn = 0

                    If frmEdit.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        btnDelete.Enabled = True
                        btnModify.Enabled = True
                        btnSave.Enabled = True

                        preWordSelectedTag(CurrentPage) = DialogReturn

                        ' If the new entry passes the current filter, it is inserted directly.
                        ' Otherwise the filter is cleared and the tab rebuilt, so the new entry
                        ' still shows.
                        If IsMatchFilter(lvWordItems(CurrentPage).Items(DialogReturn)) = True Then

                            ' 可見
                            For ListItem = 0 To .Items.Count - 1

                                If .Items(ListItem).Tag > DialogReturn Then
                                    ListOrder = ListItem
                                    Exit For

                                End If

                            Next ListItem

                            If ListOrder = -1 Then
                                ListOrder = .Items.Count

                            End If

                            ' 新增項目
                            .Items.Insert(ListOrder, lvWordItems(CurrentPage).Items(DialogReturn))

                            ' 設定選取
                            .Items(ListOrder).Selected = True
                            .Items(ListOrder).Focused = True
                            .Items(ListOrder).EnsureVisible()

                        Else

                            ' 不可見
                            Call setFilterHint(True)
                            Timer2.Enabled = False
                            preWordFilter(CurrentPage) = ""
                            Call ShowWordTable(CurrentPage)

                        End If

                    End If

                    ' The count is refreshed whether or not the dialog was confirmed.
                    ToolStripStatusLabel.Text = "共 " & .Items.Count & " 筆資料"

                    ' 重新設定焦點
                    .Focus()

                End With

            Case Else

                ' 片語
                DialogParam = -1
                DialogReturn = -1

                ' 顯示輸入對話框
                With lvPPWord(CurrentPage - 6)
                    If frmPPEdit.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        btnDelete.Enabled = True
                        btnModify.Enabled = True
                        btnSave.Enabled = True

                        prePPSelectedTag(CurrentPage - 6) = DialogReturn

                        ' 加入項目
                        If IsMatchFilter(lvPPItems(CurrentPage - 6).Items(DialogReturn)) = True Then
                            ' 可見
                            For ListItem = 0 To .Items.Count - 1

                                If .Items(ListItem).Tag > DialogReturn Then
                                    ListOrder = ListItem
                                    Exit For

                                End If

                            Next ListItem

                            If ListOrder = -1 Then
                                ListOrder = .Items.Count

                            End If

                            ' In modify mode the row is already in the list, one place before the
                            ' position found above, so it is selected there and nothing is inserted.
                            If frmPPEdit.ModifyMode = False Then
                                ' 修改模式時不需在清單插入項目
                                .Items.Insert(ListOrder, lvPPItems(CurrentPage - 6).Items(DialogReturn))
                            Else
                                ListOrder -= 1

                            End If

                            ' 設定選取
                            .Items(ListOrder).Selected = True
                            .Items(ListOrder).Focused = True
                            .Items(ListOrder).EnsureVisible()

                        Else
                            ' 不可見
                            Call setFilterHint(True)
                            Timer2.Enabled = False
                            prePPFilter(CurrentPage - 6) = ""
                            Call ShowPPTable(-1)

                        End If

                        ' On the phrase side, the count is refreshed only when the dialog was
                        ' confirmed.
                        ToolStripStatusLabel.Text = "共 " & .Items.Count & " 筆資料"

                    End If

                    ' 重新設定焦點
                    .Focus()

                End With

        End Select

    End Sub

    ''' <summary>
    ''' For words, frmEdit gets the selected row's Tag and starts with DialogReturn = -1. A value of
    ''' 0 or more after OK means the row's index changed, so the row is moved. If DialogReturn stays
    ''' -1, the row stays where it is and only Save is enabled.
    ''' </summary>
    Private Sub btnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click

        Dim CurrentPage As Integer = TabControl.SelectedIndex, OrgIndex As Integer, ListOrder As Integer
        Dim ListItem As Integer

        Select Case CurrentPage
            Case 0 To 5

                ' 單詞
                With lvWord(CurrentPage)

                    Dim WordItems As ClvWordItems = lvWordItems(CurrentPage)
                    DialogMode = frmEdit.dlgMode.WordModify

                    If .Items.Count > 0 Then
                        DialogParam = .SelectedItems(0).Tag
                        DialogReturn = -1

                        ' 顯示輸入對話方塊
                        If frmEdit.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                            btnSave.Enabled = True

                            If DialogReturn >= 0 Then

                                ' 刪除項目
                                OrgIndex = .SelectedItems(0).Index
                                ListOrder = -1
                                ' The old row is removed before the Tag scan, so it cannot be
                                ' taken as the insertion point, and ListOrder is reset to -1 to
                                ' mark that nothing has been found yet.
                                .Items.Item(OrgIndex).Remove()

                                ' 儲存目前焦點所在ListItem
                                preWordSelectedTag(CurrentPage) = DialogReturn

                                ' 加入項目
                                If IsMatchFilter(WordItems.Items(DialogReturn)) Then
                                    ' 可見
                                    For ListItem = 0 To .Items.Count - 1

                                        ' This uses the same ascending-Tag placement as in
                                        ' btnAdd_Click. The first row with a larger Tag gets the
                                        ' moved row in front of it; if there is none, the row goes
                                        ' at the end.
                                        If .Items(ListItem).Tag > DialogReturn Then
                                            ListOrder = ListItem
                                            Exit For

                                        End If

                                    Next ListItem

                                    If ListOrder = -1 Then
                                        ListOrder = .Items.Count

                                    End If

                                    .Items.Insert(ListOrder, WordItems.Items(DialogReturn))

                                    ' 設定選取
                                    .Items(ListOrder).Selected = True
                                    .Items(ListOrder).Focused = True
                                    .Items(ListOrder).EnsureVisible()

                                Else
                                    ' 不可見
                                    Call setFilterHint(True)
                                    Timer2.Enabled = False
                                    preWordFilter(CurrentPage) = ""
                                    Call ShowWordTable(CurrentPage)

                                End If

                            End If

                        End If
                    End If

                    ' 重新設定焦點
                    .Focus()

                End With

            Case Else

                ' 片語編輯模組
                With lvPPWord(CurrentPage - 6)
                    ' For phrases, only the selected Tag is handed to frmPPEdit. Nothing in the
                    ' list is repositioned here, and a confirmed edit only marks the data as
                    ' unsaved.
                    If .Items.Count > 0 Then
                        DialogParam = .SelectedItems(0).Tag

                        ' 顯示輸入對話方塊
                        If frmPPEdit.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                            btnSave.Enabled = True

                        End If

                    End If

                End With

        End Select

    End Sub

End Class
