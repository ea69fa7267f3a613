' Imports table data from a zip archive, rewrites the on-disk word and phrase tables, and keeps
' the list's move, edit and delete buttons in step with the current selection. The import handler
' decodes each archive entry and uses its first line to find which table it belongs to. It merges
' the entry's rows with the built-in FixData rows for that table, skips duplicates, sorts the
' result and writes a UTF-16 table file with a hex header, then reloads everything through
' btnLoad_Click. Tab indices 0 to 5 are word tables and higher indices are phrase tables, a split
' used by both handlers.
Imports System.IO, System.Text, Ionic.Zip

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backing rows for a word tab; the selection handler indexes Items by the Tag of the selected
    ''' ListView item and reads SubItems(5) as the editable flag.
    ''' </summary>
    Public Class ClvWordItems
        Public Items() As System.Windows.Forms.ListViewItem ''//符號在欄0的Listview Item
    End Class
    ''' <summary>
    ''' Backing rows for a phrase tab; the selection handler reads SubItems(3) of the row found
    ''' through the selected item's Tag.
    ''' </summary>
    Public Class ClvPPItems
        Public Items() As System.Windows.Forms.ListViewItem ''//片語在欄0的Listview Item
    End Class

    ''' <summary>
    ''' Each archive entry yields at most one table file. Any exception stops the remaining entries,
    ''' while files already written for earlier entries stay on disk.
    ''' </summary>
    Private Sub menuImportTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuImportTable.Click
        Dim szTitle As String = "匯入表格"
        If MsgBox("這個動作將完全覆寫掉您的現有表格，也就是說您從以前到現在執行過的所有變更（包含每個字的使用頻率）將會被放棄。" & vbCrLf & vbCrLf & "您是否要繼續執行匯入？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, szTitle) = MsgBoxResult.No Then
            Exit Sub
        End If
        OpenFileDialog.FileName = ""
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        Dim ms As MemoryStream = Nothing
        Dim UTF8Encoding As New UTF8Encoding
        Dim Utf16Encoding As New UnicodeEncoding()
        Dim Records As Integer
        Dim TableLine As String
        Dim TableBuf As New StringBuilder()
        Dim TableFile As String
        Dim Key As String
        Dim ImportTMP As New List(Of String)
        Dim TableItems() As String
        Dim blIsWordData As Boolean, blIsRead As Boolean
        Dim szHex As String = ""
        Dim i As Integer
        Dim items() As String
        Dim szComment As String
        Dim szSeparator As String
        Dim CutLinePos As Integer
        Dim fs As FileStream
        Dim bw As BinaryWriter
        Dim ImportFile As String
        Dim IsTXT As Boolean

        Dim zip1 As ZipFile = Nothing

        Try
            ' Opened inside the Try, so a file that is not a zip archive is reported below.
            zip1 = ZipFile.Read(OpenFileDialog.FileName)
            For Each entry As ZipEntry In zip1.Entries
                ms = New MemoryStream()
                entry.Extract(ms)
                ms.Position = 0
                Records = 0
                blIsWordData = False
                IsTXT = False
                ' Comma-separated UTF-8 is the default; entries ending in .txt switch to
                ' tab-separated UTF-16 below.
                szSeparator = ","
                ''//判斷是否是UTF-16檔案
                If IO.Path.GetExtension(entry.FileName).ToLower().Equals(".txt") Then
                    IsTXT = True
                    szSeparator = vbTab
                End If
                ToolStripStatusLabel.Text = "匯入:" & entry.FileName
                Application.DoEvents()
                ImportTMP.Clear()
                ms.Position = ms.Length
                ms.WriteByte(10)
                ms.Position = 0
                If IsTXT Then
                    ' Code point 65279 is the byte order mark character; removing it keeps it out
                    ' of the first field, which must match a TabName entry exactly.
                    TableLine = Utf16Encoding.GetString(ms.GetBuffer()).Replace(Convert.ToChar(65279), "")
                Else
                    TableLine = UTF8Encoding.GetString(ms.GetBuffer()).Replace(Convert.ToChar(65279), "")
                End If
                ' Everything up to and including the first "?" is dropped when that "?" is on the
                ' first line.
                CutLinePos = TableLine.IndexOf("?"c) ''//移除第一行的"?"號
                If CutLinePos >= 0 AndAlso CutLinePos < TableLine.IndexOf(ControlChars.Lf) Then
                    TableLine = TableLine.Substring(CutLinePos + 1)
                End If

                ''//逐行進行資料處理
                For Each Line As String In TableLine.Replace(ControlChars.Quote, "").Replace(vbCr, "").Split(ControlChars.Lf)
                    If Line.Length = 0 Then ''前1行是table標頭（這一行的內容不重要），所以忽略它，同時也避免空白行被匯入
                        Continue For
                    End If
                    items = Line.Split(szSeparator)
                    If Not blIsWordData Then ''//判斷是否是適用的檔案
                        ' The first non-empty line is the header: its first field must name a
                        ' table in TabName, and the index found becomes the table number for the
                        ' rest of the entry. CutLinePos is reused here after holding the "?"
                        ' position.
                        CutLinePos = Array.IndexOf(TabName, items(0)) ''//是否是第一行
                        If CutLinePos < 0 Then
                            Exit For
                        Else
                            ' The second header field is a decimal number rewritten as eight
                            ' lowercase hex digits for the output header, e.g. "255" gives
                            ' "000000ff"; a non-numeric value throws and aborts the import.
                            szHex = String.Format("{0:X08}", Convert.ToInt32(items(1).Trim())).ToLower()
                            blIsWordData = True
                        End If
                    Else ''//處理內容
                        ' Word rows need four fields: reading, an unused second field, text and
                        ' comment.
                        If CutLinePos <= 5 Then
                            If items.Length <> 4 Then
                                Continue For
                            ElseIf items(0).Length = 0 Or items(2).Length = 0 Then
                                Continue For
                            End If
                            ' Built-in rows are seeded only when the first accepted row arrives,
                            ' so an entry with a header but no valid rows leaves Records at 0 and
                            ' is never written.
                            If ImportTMP.Count = 0 Then ''//首次匯入，把空白母表的固定資料加進來
                                For i = 0 To FixData(CutLinePos).Count - 1
                                    TableItems = FixData(CutLinePos)(i).Replace(vbLf, "").Split(vbTab)
                                    ImportTMP.Add(Tone_Multi2Single(CutLinePos, TableItems(0)) & vbTab & _
                                                  TableItems(1) & vbTab & _
                                                  TableItems(2) & vbTab & _
                                                  TableItems(3) & vbTab & _
                                                  TableItems(4) & vbLf)
                                    Records += 1
                                Next
                            End If
                            blIsRead = False
                            ' The key is the tone-converted reading and the text joined by a tab,
                            ' which is also how stored rows begin.
                            Key = Tone_Multi2Single(CutLinePos, items(0).Trim()) & vbTab & items(2).Trim() ''//標音+文字 = KEY
                            For Each tmpLine As String In ImportTMP ''檢查符號是否已存在？
                                ' Contains is only a quick filter; the field checks below require
                                ' the reading and the text to match whole fields, so a key found
                                ' inside a longer field is not treated as a duplicate.
                                If tmpLine.Contains(Key) Then
                                    If tmpLine.Split(vbTab)(0).Equals(Tone_Multi2Single(CutLinePos, items(0).Trim())) Then ''//確定KEY序列是完全符合的
                                        TableItems = tmpLine.Split(vbTab)
                                        If TableItems(0).Equals(Tone_Multi2Single(CutLinePos, items(0).Trim())) AndAlso _
                                           TableItems(1).Equals(items(2).Trim()) Then ''//確定頻率與文字是完全符合的
                                            TableItems = Nothing
                                            blIsRead = True '' //符號已存在，不必再加入了
                                            Exit For
                                        End If
                                        TableItems = Nothing
                                    End If
                                End If
                            Next
                            If blIsRead Then Continue For
                            ' An empty comment is stored as a single space so the comment field is
                            ' never blank.
                            szComment = items(3).Replace(vbCrLf, "\n").Trim
                            If szComment.Length = 0 Then
                                szComment = " "
                            End If
                            ' New word rows get "0" in the third field and the "Y" flag, which the
                            ' selection handler treats as editable; seeded rows keep their FixData
                            ' values.
                            ImportTMP.Add(Key & vbTab & "0" & vbTab & szComment & vbTab & "Y" & vbLf)
                            Records += 1
                        Else
                            ' Phrase rows need exactly two non-empty fields: the phrase and a
                            ' second value.
                            If items.Length <> 2 Then
                                Continue For
                            ElseIf items(0).Length = 0 Or items(1).Length = 0 Then
                                Continue For
                            End If
                            If ImportTMP.Count = 0 Then ''//首次匯入，把空白母表的固定資料加進來
                                For i = 0 To FixData(CutLinePos).Count - 1
                                    ' Built-in phrase rows go in unchanged, so each must already
                                    ' hold at least five tab-separated fields, because the writer
                                    ' splits every row that way.
                                    ImportTMP.Add(FixData(CutLinePos)(i) & vbLf)
                                    Records += 1
                                Next
                            End If
                            blIsRead = False
                            ' The phrase key starts with the decimal code point of the first
                            ' character, e.g. "一" -> 19968. A row that begins with the whole key,
                            ' words included, is a duplicate.
                            Key = Char.ConvertToUtf32(items(0).Trim(), 0) & vbTab & items(0).Trim() & vbTab & items(1).Trim() ''//符號 = KEY
                            For Each tmpLine As String In ImportTMP ''檢查符號是否已存在？
                                If tmpLine.StartsWith(Key & vbTab, StringComparison.Ordinal) Then
                                    blIsRead = True '' //符號已存在，不必再加入了
                                    Exit For
                                End If
                            Next
                            If blIsRead Then Continue For
                            ' Stored layout is code point, phrase, second value, "0", "Y"; the
                            ' code-point column is dropped when the file is written.
                            ImportTMP.Add(Char.ConvertToUtf32(items(0).Trim(), 0) & vbTab & items(0).Trim() & vbTab & items(1).Trim & vbTab & _
                                     "0" & vbTab & "Y" & vbLf)
                            Records += 1
                        End If
                    End If
                    items = Nothing
                Next
                TableItems = Nothing
                If CutLinePos <= 5 Then
                    ' Word rows sort by default string comparison of the whole line, which starts
                    ' with the reading; phrase rows use MyComparison.
                    ImportTMP.Sort()
                Else
                    ImportTMP.Sort(AddressOf MyComparison)
                End If
                ' Records counts seeded rows plus new ones, e.g. 40 built-in rows and 3 imported
                ' ones give 43 > 40. AndAlso also keeps FixData from being indexed when no header
                ' matched and CutLinePos is not a table index.
                If blIsWordData AndAlso Records > FixData(CutLinePos).Count Then '' 可匯入的資料必需大於內建的資料數！這樣才是有意義的合併。相等也不准！
                    TableBuf.Length = 0
                    ' Header is the converted header number, a space and the row count in
                    ' lowercase hex, e.g. "000000ff 2b" for 43 rows.
                    TableBuf.Append(szHex & " " & Hex(Records).ToLower() & vbLf) ''''//文件第一行的處理
                    If CutLinePos <= 5 Then
                        For i = 0 To ImportTMP.Count - 1
                            TableBuf.Append(ImportTMP.Item(i))
                        Next
                        ' Word tab n writes file number n+1, so tab 0 replaces "XX" with 1; phrase
                        ' tab 6 likewise maps to file 1.
                        TableFile = Replace(WORDTABLE_FILENAME, "XX", CutLinePos + 1)
                    Else
                        For i = 0 To ImportTMP.Count - 1
                            items = ImportTMP(i).Split(vbTab)
                            ' Field 0 is left out; field 4 still ends with its LF, so each row
                            ' stays on its own line.
                            TableBuf.Append(items(1) & vbTab & items(2) & vbTab & items(3) & vbTab & items(4))
                            items = Nothing
                        Next
                        TableFile = Replace(PHRASETABLE_FILENAME, "XX", CutLinePos - 6 + 1)
                    End If
                    ImportFile = szAppPath & TableFile
                    fs = New FileStream(ImportFile, FileMode.Create, FileAccess.Write)
                    bw = New BinaryWriter(fs, Encoding.Unicode)
                    ' Writing a byte array bypasses the writer's encoding: the file receives the
                    ' raw UTF-16 little-endian bytes from GetBytes, with no byte order mark.
                    bw.Write(Utf16Encoding.GetBytes(TableBuf.ToString()))
                    bw.Close()
                    fs.Close()
                End If
                ms.Close()
            Next
        Catch ex As Exception
            ' Closes what this entry opened; tables written for earlier entries remain replaced.
            ms?.Close()
            zip1?.Dispose()
            TableBuf = Nothing
            MsgBox("匯入檔案時發生錯誤！", MsgBoxStyle.Exclamation, szTitle)
            Exit Sub
        End Try
        zip1.Dispose()
        TableBuf = Nothing
        ' Save is disabled before the tables are reloaded from the newly written files through
        ' btnLoad_Click.
        btnSave.Enabled = False
        btnLoad_Click(sender, e)
        MsgBox("表格已成功匯入！！", MsgBoxStyle.Information, szTitle)
    End Sub

    Private Sub btnInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfo.Click
        frmInfo.ShowDialog()
    End Sub

    Private Sub lv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvWord1.SelectedIndexChanged, lvWord6.SelectedIndexChanged, lvWord5.SelectedIndexChanged, lvWord4.SelectedIndexChanged, lvWord3.SelectedIndexChanged, lvWord2.SelectedIndexChanged, lvPP6.SelectedIndexChanged, lvPP5.SelectedIndexChanged, lvPP4.SelectedIndexChanged, lvPP3.SelectedIndexChanged, lvPP2.SelectedIndexChanged, lvPP1.SelectedIndexChanged
        Dim blEditable As Boolean
        Dim selPos As Integer
        Dim lvw As ListView
        ' Tabs above 5 are phrase tabs, whose list index is the tab index minus 6; phrase rows are
        ' never moved, so Up and Down are turned off.
        If TabControl.SelectedIndex > 5 Then ''//片語處理
            btnUp.Enabled = False
            btnDown.Enabled = False
            If lvPPWord(TabControl.SelectedIndex - 6).SelectedItems.Count > 0 Then
                ' The selected item's Tag indexes the backing items; a row whose fourth column
                ' contains "N" cannot be deleted but can still be modified.
                If lvPPItems(TabControl.SelectedIndex - 6).Items(lvPPWord(TabControl.SelectedIndex - 6).SelectedItems(0).Tag).SubItems(3).Text.IndexOf("N") >= 0 Then
                    btnDelete.Enabled = False
                Else
                    btnDelete.Enabled = True
                End If
                btnModify.Enabled = True
            Else
                btnDelete.Enabled = False
                btnModify.Enabled = False
            End If
        Else ''//單詞處理
            lvw = lvWord(TabControl.SelectedIndex)
            ' With nothing selected only Up and Down are reset; Delete and Modify keep their
            ' previous state.
            If lvw.SelectedItems.Count = 0 Then
                btnUp.Enabled = False
                btnDown.Enabled = False
                Exit Sub
            End If
            selPos = lvw.SelectedItems(0).Index
            ' Only rows whose sixth column is exactly "Y" may be deleted or modified.
            blEditable = lvWordItems(TabControl.SelectedIndex).Items(lvWord(TabControl.SelectedIndex).SelectedItems(0).Tag).SubItems(5).Text.Equals("Y")
            btnDelete.Enabled = blEditable
            btnModify.Enabled = blEditable
            ' Moves stay within a run of items sharing the same column-0 text; e.g. if the
            ' selection is at index 4 and item 3 has a different text, Up is disabled.
            If selPos = 0 Then
                btnUp.Enabled = False
            Else
                If lvw.Items(selPos - 1).Text <> lvw.Items(selPos).Text Then ''選上一項與選這項不屬於同一個group，則不允許上移
                    btnUp.Enabled = False
                Else
                    btnUp.Enabled = True
                End If
            End If
            If selPos = lvw.Items.Count - 1 Then
                btnDown.Enabled = False
            Else
                If lvw.Items(selPos + 1).Text <> lvw.Items(selPos).Text Then ''選這項與選下一項不屬於同一個group，則不允許下移
                    btnDown.Enabled = False
                Else
                    btnDown.Enabled = True
                End If
            End If

        End If

    End Sub

End Class
