' Loads, filters, shows and saves the word tables and related-phrase tables behind the form's six
' tabs. LoadPhraseTable reads six UTF-16 text files, copying a default from szSysPath when the
' per-user copy in szAppPath is missing. It groups the file's rows by target into one ListViewItem
' per target, and SavePhraseTable later flattens those items back into rows. ShowWordTable and
' ShowPPTable rebuild the visible lists from the lvWordItems and lvPPItems arrays using txtFilter,
' whose italic font marks the hint text set by setFilterHint, and restore the previous selection
' by Tag. SaveWordTable writes word tables while holding a named mutex, and closing the form
' offers to save while btnSave is enabled.
Imports System.IO
Imports System.Text

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'lvWordItems(index).Text 漢字
    'lvWordItems(index).SubItems(1) 標音台羅
    'lvWordItems(index).SubItems(2) 標音數字
    'lvWordItems(index).SubItems(3) 詞性
    'lvWordItems(index).SubItems(4) 類別
    'lvWordItems(index).SubItems(5) 語者
    'lvWordItems(index).Tag 資料庫原始順序編號

    Private Sub LoadPhraseTable()
        Dim iPPTabIndex As Integer

        ' Each of the six tabs has its own file; "XX" in PHRASETABLE_FILENAME is replaced by the
        ' tab number counted from 1, so tab index 2 uses "3".
        For iPPTabIndex = 0 To 5
            Dim szFilename As String
            Dim objPPList As ClvPPItems

            szFilename = Replace(PHRASETABLE_FILENAME, "XX", iPPTabIndex + 1)

            objPPList = lvPPItems(iPPTabIndex)

            ' If neither copy exists, or copying the default fails, the program shows a message
            ' and stops with End.
            If Not File.Exists(szAppPath & szFilename) Then
                If File.Exists(szSysPath & szFilename) Then
                    Try
                        If Not Directory.Exists(szAppPath) Then
                            Directory.CreateDirectory(szAppPath)
                        End If
                        File.Copy(szSysPath & szFilename, szAppPath & szFilename)
                    Catch ex As Exception
                        MsgBox("無法存取「教育部臺灣客語拼音輸入法」的關聯詞資料庫！！", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "無法載入資料庫")
                        End
                    End Try
                Else
                    MsgBox("您的系統中找不到「教育部臺灣客語拼音輸入法」的關聯詞資料庫！！", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "無法載入資料庫")
                    End
                End If
            End If

            Try
                Dim ItemReader As StreamReader

                '先讀取內定表格以便取得他的表格版本資料
                If File.Exists(szSysPath & szFilename) Then
                    ItemReader = New StreamReader(szSysPath & szFilename, Encoding.Unicode)
                    SysPPTabVersion = ItemReader.ReadLine.Split(" ").GetValue(0)
                    ItemReader.Close()
                End If
            Catch ex As Exception
                'pass
            End Try

            Dim FileStream As New FileStream(szAppPath & szFilename, FileMode.Open, FileAccess.Read)
            Dim FileReader As New BinaryReader(FileStream)
            Dim FileBuf() As Byte = FileReader.ReadBytes(FileStream.Length)
            FileReader.Close()
            FileStream.Close()

            Dim UniEncode As New UnicodeEncoding()
            Dim bufstr As String
            Dim i, j, k, ii, stridx As Integer
            Dim szTmpTarget As String = ""
            Dim buf() As String, words() As String
            Dim llvItem As ListViewItem = Nothing
            Dim Arrstr As New List(Of String)
            Dim ArrInt As New List(Of Integer)
            Dim ArrEditable As New List(Of String)
            Dim FileText As String
            Dim Version() As String

            FileText = UniEncode.GetString(FileBuf)
            ' The first line is "version countHex", and the count is read in base 16, so "1a"
            ' means 26 data rows; rows are separated by LF.
            buf = FileText.Split(vbLf)
            Version = buf(0).Split(" "c)
            PPTabVersion = Version(0)
            i = Convert.ToInt32(Version(1), 16)

            ' Sized to the row count as an upper bound, because rows sharing a target collapse
            ' into one item; the array is trimmed after the loop.
            ReDim objPPList.Items(i - 1)

            ii = 0
            ' The loop runs count+1 times. The extra pass reads the piece after the last row's LF,
            ' whose differing first field flushes the final group.
            For j = 0 To i
                words = buf(j + 1).Split(ControlChars.Tab)
                ' Seeds the current target from the first row so that no empty group is flushed
                ' before any row is collected.
                If j = 0 Then
                    szTmpTarget = words(0)
                End If
                ' A new target flushes the collected group. The passes repeat while any swap
                ' happens and order entries by counter in descending order, moving words and flags
                ' in step; counters 3,7,5 become 7,5,3.
                If words(0) <> szTmpTarget Then
                    Dim IsSorted As Boolean = True
                    While (IsSorted)
                        IsSorted = False
                        For k = 0 To Arrstr.Count - 2
                            If ArrInt(k) < ArrInt(k + 1) Then
                                stridx = ArrInt(k + 1)
                                ArrInt(k + 1) = ArrInt(k)
                                ArrInt(k) = stridx
                                bufstr = Arrstr(k + 1)
                                Arrstr(k + 1) = Arrstr(k)
                                Arrstr(k) = bufstr
                                bufstr = ArrEditable(k + 1)
                                ArrEditable(k + 1) = ArrEditable(k)
                                ArrEditable(k) = bufstr
                                IsSorted = True
                            End If
                        Next
                    End While
                    ' One item per target: SubItems 1–3 hold words, counters and flags joined by
                    ' PP_SPLIT_CHAR, and Tag is the item's slot in Items. For example, rows
                    ' A/x/3/Y and A/y/7/N give "y", sep, "x", then "7", sep, "3", then "N", sep,
                    ' "Y".
                    llvItem = New ListViewItem(szTmpTarget)

                    For k = 0 To Arrstr.Count - 1
                        If k = 0 Then
                            llvItem.SubItems.Add(Arrstr(k))     'related word
                            llvItem.SubItems.Add(ArrInt(k))     'counter
                            llvItem.SubItems.Add(ArrEditable(k))     'editable flag
                            llvItem.Tag = ii                    'database index
                            objPPList.Items(ii) = llvItem
                            ii += 1
                        Else
                            objPPList.Items(ii - 1).SubItems(1).Text &= PP_SPLIT_CHAR & Arrstr(k)
                            objPPList.Items(ii - 1).SubItems(2).Text &= PP_SPLIT_CHAR & ArrInt(k)
                            objPPList.Items(ii - 1).SubItems(3).Text &= PP_SPLIT_CHAR & ArrEditable(k)
                        End If
                    Next
                    szTmpTarget = words(0)
                    Arrstr.Clear()
                    ArrInt.Clear()
                    ArrEditable.Clear()
                End If
                ' A two-field row gets counter 0 and flag "Y"; rows with four or more fields take
                ' the counter and flag from the file.
                If words.Length > 1 Then Arrstr.Add(words(1))
                If words.Length > 2 Then
                    ArrInt.Add(Convert.ToInt32(words(2)))
                ElseIf words.Length = 2 Then
                    ArrInt.Add(0)
                    ArrEditable.Add("Y")
                End If
                If words.Length > 3 Then ArrEditable.Add(words(3))
            Next

            Arrstr = Nothing
            ArrInt = Nothing
            ArrEditable = Nothing
            ReDim Preserve objPPList.Items(ii - 1)

            ' The user is asked once per run (UpdateTablePrompt), and the stored answer is reused
            ' for the remaining tabs.
            If SysPPTabVersion > PPTabVersion Then
                If Not Me.UpdateTablePrompt Then
                    Me.UpdateTableResult = MsgBox("程式偵測到您系統中的預設表格版本比您正在編輯的這份表格要來得新，這通常是因為您最近更新輸入法版本時，連同輸入法資料表格一併更新了。" & vbCrLf & vbCrLf & "為了維持最佳的輸入環境，我們建議您應該要匯入新版的預設表格來做輸入，但這表示您到目前為止所做的一切編輯將會被放棄，重新開始。" & vbCrLf & vbCrLf & "請問您是否要現在匯入新版的預設表格？（如果您從未編輯過這份使用者資料庫，建議您直接點選「是」即可）" & vbCrLf & vbCrLf & "（若您選擇「否」，不要現在匯入表格，您也可以稍候自行點選「選項 → 重設所有表格」來進行匯入預設表格的動作，或者依您需要先行「匯出」現行表格做備份）", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, "偵測到新版預設表格")
                    Me.UpdateTablePrompt = True
                End If

                ' Yes deletes the user file and calls LoadPhraseTable again, which re-copies the
                ' default and reloads all six tabs before this loop continues.
                If Me.UpdateTableResult = MsgBoxResult.Yes Then
                    Try
                        File.Delete(szAppPath & szFilename)
                        LoadPhraseTable()
                    Catch ex As Exception
                        'nothing
                    End Try
                Else
                    ' No keeps the user's edits but stamps the default's version on them and
                    ' saves, so this table is not flagged again.
                    PPTabVersion = SysPPTabVersion
                    SavePhraseTable(iPPTabIndex)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hint text always matches. On tabs 0–5, text that Regex_Filter accepts must be a prefix of
    ''' item.Text; other text may appear anywhere in SubItems 1 or 2. Other tabs search Text or
    ''' SubItems(1).
    ''' </summary>
    Public Function IsMatchFilter(ByRef item As ListViewItem) As Boolean
        Dim szFilter As String
        Dim IsMatch As Boolean = False

        If txtFilter.Font.Italic = True Then Return True

        szFilter = txtFilter.Text

        Select Case TabControl.SelectedIndex
            Case 0 To 5
                If Regex_Filter.IsMatch(szFilter) Then
                    If item.Text.IndexOf(szFilter) <> 0 Then Return False
                    IsMatch = True
                ElseIf (item.SubItems.Item(1).Text.IndexOf(szFilter) >= 0 OrElse item.SubItems.Item(2).Text.IndexOf(szFilter) >= 0) Then
                    IsMatch = True
                End If
            Case Else
                ' 一般篩選
                If (item.Text.IndexOf(szFilter) >= 0 OrElse item.SubItems.Item(1).Text.IndexOf(szFilter) >= 0) Then
                    IsMatch = True
                End If
        End Select

        Return IsMatch

    End Function

    ''' <summary>
    ''' Index -1 redraws all six tabs through recursion. The matching items are collected in an
    ''' array as large as the full table, trimmed to totalcnt, and added in one AddRange between
    ''' BeginUpdate and EndUpdate.
    ''' </summary>
    Private Sub ShowWordTable(Optional ByVal Index As Integer = -1)
        Dim totalcnt As Integer
        Dim llvwItems() As ListViewItem
        Dim llvwItem As ListViewItem = Nothing
        Dim lvw As ListView
        Dim iOldPosition As Integer = -1
        Dim iNewPosition As Integer = -1
        Dim szFilter As String
        Dim iFilterMode As Integer

        ' iFilterMode
        ' 0: no filter
        ' 1: filter by Regex_Filter
        ' 2: Normal Filter

        If Index = -1 Then
            For i As Integer = 0 To 5
                ShowWordTable(i)
            Next
            Exit Sub
        End If

        lvw = lvWord(Index)

        ReDim llvwItems(0 To lvWordItems(Index).Items.Length - 1)

        If txtFilter.Font.Italic Then
            szFilter = ""
        Else
            szFilter = txtFilter.Text
        End If

        If Regex_Filter.IsMatch(szFilter) Then
            iFilterMode = 1
        ElseIf szFilter.Length > 0 Then
            iFilterMode = 2
        Else
            iFilterMode = 0
        End If

        totalcnt = 0

        ' Mode 1 keeps items whose Text starts with the filter, mode 2 keeps items with the filter
        ' in SubItems 1 or 2, and mode 0 keeps every item.
        For Each llvwItem In lvWordItems(Index).Items
            If iFilterMode = 1 Then
                ' 開頭篩選
                If Not (llvwItem.Text.IndexOf(szFilter) = 0) Then Continue For
            ElseIf iFilterMode = 2 Then
                ' 一般篩選
                If llvwItem.SubItems.Item(1).Text.IndexOf(szFilter) < 0 AndAlso llvwItem.SubItems.Item(2).Text.IndexOf(szFilter) < 0 Then
                    Continue For
                End If
            End If

            llvwItems(totalcnt) = llvwItem

            ' Tag is the item's original database order, so the selection survives filtering; if
            ' remembered tag 12 is the fifth surviving item, iOldPosition becomes 4.
            If preWordSelectedTag(Index) >= 0 AndAlso llvwItem.Tag = preWordSelectedTag(Index) Then
                iOldPosition = totalcnt
            End If

            totalcnt = totalcnt + 1
        Next

        ' The view is cleared before the count check, so a filter that matches nothing leaves the
        ' list empty.
        lvw.Items.Clear()

        If totalcnt > 0 Then
            ReDim Preserve llvwItems(0 To totalcnt - 1)
            lvw.BeginUpdate()
            lvw.Items.AddRange(llvwItems)
            lvw.EndUpdate()

            ' If the remembered item was filtered out, the first row is selected and the memory is
            ' reset to -1.
            If iOldPosition < 0 Then
                iOldPosition = 0
                preWordSelectedTag(Index) = -1
            End If
            lvw.Items(iOldPosition).Selected = True
            lvw.Items(iOldPosition).Focused = True
            lvw.EnsureVisible(iOldPosition)
        Else
            preWordSelectedTag(Index) = -1
        End If
    End Sub

    ''' <summary>
    ''' Works like ShowWordTable on the phrase lists, but with one plain substring filter over the
    ''' target (Text) and its joined related words (SubItems 1).
    ''' </summary>
    Public Sub ShowPPTable(Optional ByVal Index As Integer = -1)
        Dim totalcnt As Integer
        Dim llvwItems() As ListViewItem = Nothing
        Dim llvwItem As ListViewItem = Nothing
        Dim lvw As ListView
        Dim iOldPosition As Integer = -1
        Dim szFilter As String

        If Not Index = -1 Then
            ReDim llvwItems(0 To lvPPItems(Index).Items.Length - 1)
        End If

        If Index = -1 Then
            For i As Integer = 0 To 5
                ShowPPTable(i)
            Next
            Exit Sub
        End If

        lvw = lvPPWord(Index)

        If txtFilter.Font.Italic Then
            szFilter = ""
        Else
            szFilter = txtFilter.Text
        End If

        totalcnt = 0

        For Each llvwItem In lvPPItems(Index).Items
            If szFilter.Length <= 0 OrElse llvwItem.Text.IndexOf(szFilter) >= 0 OrElse llvwItem.SubItems.Item(1).Text.IndexOf(szFilter) >= 0 Then
                llvwItems(totalcnt) = llvwItem

                If prePPSelectedTag(Index) >= 0 AndAlso llvwItem.Tag = prePPSelectedTag(Index) Then
                    iOldPosition = totalcnt
                End If

                totalcnt = totalcnt + 1
            End If
        Next

        lvw.Items.Clear()

        If totalcnt > 0 Then
            ReDim Preserve llvwItems(0 To totalcnt - 1)
            lvw.BeginUpdate()
            lvw.Items.AddRange(llvwItems)
            lvw.EndUpdate()

            If iOldPosition < 0 Then
                iOldPosition = 0
                prePPSelectedTag(Index) = -1
            End If
            lvw.Items(iOldPosition).Selected = True
            lvw.Items(iOldPosition).Focused = True
            lvw.EnsureVisible(iOldPosition)
        Else
            prePPSelectedTag(Index) = -1
        End If
    End Sub

    ''' <summary>
    ''' If the mutex is not owned within 5 seconds, the function exits without setting a result, so
    ''' it returns False; after a full write it returns True.
    ''' </summary>
    Private Function SaveWordTable(Optional ByVal Index As Integer = -1) As Boolean
        Dim SaveFileBuf() As Byte
        Dim TextFileEncoder As UnicodeEncoding
        Dim FileStream As FileStream
        Dim objList As ClvWordItems
        Dim szDatabaseFile As String
        Dim IterateFrom, IterateTo As Integer
        Dim iTabIndex As Integer
        Dim sb As StringBuilder
        Dim szTmp As String
        Dim FileWriter As BinaryWriter
        Dim objItem As ListViewItem

        ' first thing first, check mutex object created already.
        Dim hMutex As IntPtr
        ' The named mutex is shared by any process that uses the same name, which serializes
        ' writes; WaitForSingleObject returns 0 once this thread owns it.
        hMutex = CreateMutex(0, False, "FE316B3A-74A3-43A4-99F8-4E8B2D7E02E9")
        If Not WaitForSingleObject(hMutex, 5000) = 0 Then
            ' Stop function because multiple instance have runs.
            MsgBox("資料庫忙碌中，請稍後再試。", MsgBoxStyle.Exclamation, "無法寫入資料庫")
            Exit Function
        End If

        IterateFrom = 0
        IterateTo = 5
        If Not Index = -1 Then
            IterateFrom = Index
            IterateTo = Index
        End If

        For iTabIndex = IterateFrom To IterateTo
            objList = lvWordItems(iTabIndex)
            sb = New StringBuilder(objList.Items.Length * 20)
            TextFileEncoder = New UnicodeEncoding()
            ' The header line holds the version, a space, the item count in lowercase hex and LF;
            ' 300 items give "12c".
            sb.Append(String.Concat(WordTabVersion, " ", Hex(objList.Items.Length).ToLower(), vbLf))
            For Each objItem In objList.Items
                ' Backslashes are doubled before CRLF becomes "\n", so a literal "\n" typed by the
                ' user is stored as "\\n" and stays distinct. An empty note becomes one space so
                ' the field is never blank.
                szTmp = objItem.SubItems(3).Text.Replace("\", "\\").Replace(vbCrLf, "\n").Trim()
                If szTmp.Length = 0 Then szTmp = " "
                ' The file's column order (Text, SubItems 2, 4, 3, 5) differs from the list-view
                ' order; the Text goes through Tone_Multi2Single for this tab first.
                sb.Append(String.Concat(Tone_Multi2Single(iTabIndex, objItem.Text), vbTab, objItem.SubItems(2).Text, vbTab, objItem.SubItems(4).Text, vbTab, szTmp, vbTab, objItem.SubItems(5).Text, vbLf))
            Next
            SaveFileBuf = TextFileEncoder.GetBytes(sb.ToString())
            szDatabaseFile = Replace(WORDTABLE_FILENAME, "XX", iTabIndex + 1)
            ' FileMode.Create truncates an existing file; the encoded bytes are written as is, and
            ' UnicodeEncoding.GetBytes adds no byte-order mark.
            FileStream = New FileStream(szAppPath & szDatabaseFile, FileMode.Create, FileAccess.Write)
            FileWriter = New BinaryWriter(FileStream, Encoding.Unicode)
            FileWriter.Write(SaveFileBuf)
            FileWriter.Close()
            FileStream.Close()
        Next

        ' The mutex is released only after all requested tabs are written.
        ReleaseMutex(hMutex)
        Return True
    End Function

    ''' <summary>
    ''' Turns each grouped item back into one row per related word, pairing the counter and flag at
    ''' the same position in their PP_SPLIT_CHAR lists. An item holding three words writes three
    ''' rows.
    ''' </summary>
    Private Sub SavePhraseTable(Optional ByVal Index As Integer = -1)
        Dim SaveFileBuf() As Byte
        Dim TextFileEncoder As UnicodeEncoding
        Dim FileStream As FileStream
        Dim objList As ClvPPItems
        Dim szDatabaseFile As String
        Dim IterateFrom, IterateTo As Integer
        Dim iTabIndex As Integer
        Dim sb As StringBuilder
        Dim FileWriter As BinaryWriter
        Dim objItem As ListViewItem
        Dim splitCounter, splitEditable As String()
        Dim unique_count As Integer
        Dim stridx As Integer
        Dim vocab As String

        IterateFrom = 0
        IterateTo = 5
        If Not Index = -1 Then
            IterateFrom = Index
            IterateTo = Index
        End If

        For iTabIndex = IterateFrom To IterateTo
            objList = lvPPItems(iTabIndex)
            sb = New StringBuilder(objList.Items.Length * 100)
            TextFileEncoder = New UnicodeEncoding()
            unique_count = 0
            For Each objItem In objList.Items
                splitCounter = objItem.SubItems(2).Text.Split(PP_SPLIT_CHAR)
                splitEditable = objItem.SubItems(3).Text.Split(PP_SPLIT_CHAR)
                stridx = 0
                For Each vocab In objItem.SubItems(1).Text.Split(PP_SPLIT_CHAR)
                    sb.Append(String.Concat(objItem.Text, ControlChars.Tab, vocab, ControlChars.Tab, splitCounter(stridx), ControlChars.Tab, splitEditable(stridx), vbLf))
                    stridx = stridx + 1
                    unique_count = unique_count + 1
                Next
            Next
            ' The header is inserted at the front after the loop because the row count is only
            ' known then; it uses the same "version hexcount" format that LoadPhraseTable parses.
            sb.Insert(0, String.Concat(PPTabVersion, " ", Hex(unique_count).ToLower(), vbLf))
            SaveFileBuf = TextFileEncoder.GetBytes(sb.ToString())
            szDatabaseFile = Replace(PHRASETABLE_FILENAME, "XX", iTabIndex + 1)
            FileStream = New FileStream(szAppPath & szDatabaseFile, FileMode.Create, FileAccess.Write)
            FileWriter = New BinaryWriter(FileStream, Encoding.Unicode)
            FileWriter.Write(SaveFileBuf)
            FileWriter.Close()
            FileStream.Close()
        Next
    End Sub

    ''' <summary>
    ''' The hint is shown in grey italic, and the filter code reads the italic style to tell the
    ''' hint apart from a real filter; hiding it restores the regular style and empties the box.
    ''' </summary>
    Public Sub setFilterHint(ByVal IsShow As Boolean)
        If IsShow Then
            txtFilter.Font = New Font(txtFilter.Font, FontStyle.Italic)
            txtFilter.ForeColor = SystemColors.ControlDark
            txtFilter.Text = "請在此輸入篩選字串"
        Else
            txtFilter.Font = New Font(txtFilter.Font, FontStyle.Regular)
            txtFilter.ForeColor = SystemColors.WindowText
            txtFilter.Text = ""
        End If
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' btnSave being enabled serves as the unsaved-changes flag: Yes saves through
        ' btnSave_Click, Cancel keeps the form open, and No closes without saving.
        If btnSave.Enabled = True Then
            Select Case MsgBox("資料庫已變更，您是否儲存本次變更？", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "資料庫變更")
                Case MsgBoxResult.Yes
                    btnSave_Click(sender, e)
                Case MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub
End Class
