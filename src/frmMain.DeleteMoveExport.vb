' Handles the main form's edit buttons and menu items for the word and phrase tables: deleting a
' row, moving a row past a neighbour with the same Text, switching tabs, resetting the table files
' and exporting them as CSV inside a zip. Tab indices 0 to 5 address lvWord and lvWordItems, and
' higher indices address lvPPWord and lvPPItems at index minus 6. Each table keeps a backing array
' whose entries carry a Tag equal to their own array index, while the ListView may show only a
' filtered subset. Edits change the array first and then either patch the ListView or rebuild it
' through ShowWordTable or ShowPPTable. btnSave.Enabled doubles as the unsaved-changes flag that
' export checks.
Imports System.IO
Imports System.Text
Imports Ionic.Zip

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "中文詞組表"


#Region "   - 按鈕事件處理 -"

    ''' <summary>
    ''' Deletes the selected row from the active tab's backing array and its ListView. The ListView
    ''' index idx and the array index sidx, read from the row's Tag, differ whenever a filter hides
    ''' rows.
    ''' </summary>
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click

        Dim i As Integer = TabControl.SelectedIndex
        Dim j As Integer
        Dim idx As Integer
        Dim lv As ListView
        Dim tidx As Integer = -1
        Dim sidx As Integer

        Select Case i
            Case 0 To 5
                With lvWordItems(i)
                    lv = lvWord(i)
                    ' Rows are deleted only while the table holds more than one, so it keeps at
                    ' least one row.
                    If .Items.Length > 1 Then
                        idx = lv.SelectedItems(0).Index
                        sidx = lv.Items(idx).Tag
                        lv.Items(idx).Remove()

                        ' Entries after sidx shift down one slot and their Tags are renumbered to
                        ' match. tidx records the first shifted slot that qualifies as the
                        ' fallback selection. On tab 0 that is a Text ending in a digit, on tab 1
                        ' a Text not ending in one, and on tabs 2 to 5 nothing, so tidx stays -1.
                        ' Example: deleting sidx 3 from 6 entries moves entries 4 and 5 to slots 3
                        ' and 4.
                        For j = sidx To .Items.Length - 2
                            .Items(j) = .Items(j + 1)
                            .Items(j).Tag = j
                            If tidx < 0 Then
                                If IsNumeric(.Items(j).Text.Substring(.Items(j).Text.Length - 1, 1)) Then
                                    If TabControl.SelectedIndex = 0 Then tidx = j
                                ElseIf TabControl.SelectedIndex = 1 Then
                                    tidx = j
                                End If
                            End If
                        Next
                        ' Drops the now-duplicated last slot. If the deleted entry was last, the
                        ' loop did not run and tidx stays -1.
                        ReDim Preserve .Items(.Items.Length - 2)
                    End If
                End With

            Case Else
                lv = lvPPWord(i - 6)
                If lvPPItems(i - 6).Items.Length > 1 Then
                    idx = lv.SelectedItems(0).Index
                    sidx = lv.Items(idx).Tag
                    lv.Items(idx).Remove()

                    For j = sidx To lvPPItems(i - 6).Items.Length - 2
                        lvPPItems(i - 6).Items(j) = lvPPItems(i - 6).Items(j + 1)
                        lvPPItems(i - 6).Items(j).Tag = j
                        If tidx < 0 Then tidx = j
                    Next
                    ReDim Preserve lvPPItems(i - 6).Items(lvPPItems(i - 6).Items.Length - 2)
                End If

        End Select

        ' While the filtered view still has rows, the same visual position stays selected, clamped
        ' to the new last row. Its Tag is stored so the selection can be restored later.
        If lv.Items.Count > 0 Then
            ' set list selected item
            If idx >= lv.Items.Count Then
                idx = lv.Items.Count - 1
            End If
            lv.Items(idx).Selected = True
            lv.Items(idx).Focused = True
            lv.Items(idx).EnsureVisible()

            Select Case i
                Case 0 To 5
                    preWordSelectedTag(i) = lv.Items(idx).Tag
                Case Else
                    prePPSelectedTag(i - 6) = lv.Items(idx).Tag
            End Select

        Else
            ' The filtered view is empty, so the filter is cleared and the full table is rebuilt,
            ' selecting the entry at tidx.
            setFilterHint(True)
            Timer2.Enabled = False
            Select Case i
                Case 0 To 5
                    preWordFilter(i) = ""
                    preWordSelectedTag(i) = tidx
                    ShowWordTable(i)
                Case Else
                    prePPFilter(i - 6) = ""
                    prePPSelectedTag(i - 6) = tidx
                    ShowPPTable(i - 6)
            End Select
        End If

        ' This count is taken after any rebuild above, so it reflects the rebuilt list.
        If lv.Items.Count > 0 Then
            ToolStripStatusLabel.Text = "共 " & lv.Items.Count & " 筆資料"
        Else
            ToolStripStatusLabel.Text = "查無資料"
        End If

        btnSave.Enabled = True
        lv.Focus()
    End Sub

    ''' <summary>
    ''' Swaps the selected word-table row with its neighbour above or below. The swap is allowed
    ''' only inside a run of array entries with equal Text, so rows never leave their group. Phrase
    ''' tabs are ignored.
    ''' </summary>
    Private Sub btnUpDown_Click(sender As System.Object, e As System.EventArgs) Handles btnUp.Click, btnDown.Click
        Dim idx, moveTo, j As Integer
        Dim lvi As ListViewItem
        Dim filter As String

        Dim tcIndex As Integer = TabControl.SelectedIndex
        If tcIndex >= 6 Then Return
        Dim lv As ListView = lvWord(tcIndex)
        With lvWordItems(tcIndex)
            idx = lv.SelectedItems(0).Index
            j = lv.Items(idx).Tag
            moveTo = IIf(CType(sender, ToolStripButton).Name = "btnUp", -1, 1)
            If moveTo < 0 Then
                If idx = 0 OrElse j = 0 OrElse Not .Items(j + moveTo).Text = .Items(j).Text Then
                    MsgBox("上方已無相同拼音的項目！", MsgBoxStyle.Information, "上移")
                    Return
                End If
            Else
                If idx = lv.Items.Count - 1 OrElse j = .Items.Length - 1 OrElse Not .Items(j + moveTo).Text = .Items(j).Text Then
                    MsgBox("下方已無相同拼音的項目！", MsgBoxStyle.Information, "下移")
                    Return
                End If
            End If

            ' Swaps the two array entries and renumbers their Tags. Example: j = 4 moving up gives
            ' the entry slot 3 with Tag 3, its neighbour slot 4 with Tag 4, and the remembered
            ' selection becomes 3.
            lvi = .Items(j)
            .Items(j) = .Items(j + moveTo)
            .Items(j).Tag = j
            .Items(j + moveTo) = lvi
            .Items(j + moveTo).Tag = j + moveTo

            preWordSelectedTag(tcIndex) = j + moveTo

            filter = ""
            ' An italic filter box is treated as showing hint text, so the filter counts as empty.
            If Not txtFilter.Font.Italic Then
                filter = txtFilter.Text
            End If

            ' The ListView is patched in place by removing and reinserting the item one position
            ' over only when there is no filter or the filter matches Regex_Filter. Otherwise the
            ' filter is cleared and the whole table is redrawn from the reordered array.
            If filter.Length = 0 OrElse Regex_Filter.IsMatch(filter) Then
                lv.BeginUpdate()
                lv.Items(idx).Remove()
                lv.Items.Insert(idx + moveTo, lvi)
                lv.Items(idx + moveTo).Selected = True
                lv.Items(idx + moveTo).Focused = True
                lv.Items(idx + moveTo).EnsureVisible()
                lv.EndUpdate()

            Else
                setFilterHint(True)
                Timer2.Enabled = False
                preWordFilter(tcIndex) = ""
                ShowWordTable(tcIndex)
            End If
        End With

        btnSave.Enabled = True
        lv.Focus()

    End Sub

#End Region


    ''' <summary>
    ''' Restores the new tab's saved filter text and sets Delete and Modify from the selected
    ''' record. For word tabs both require column 5 of the selected array entry to read "Y".
    ''' </summary>
    Private Sub TabControl_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl.SelectedIndexChanged

        Dim tcIndex As Integer = TabControl.SelectedIndex
        Dim totalItems As Integer
        Dim enabledDelete As Boolean
        Dim enabledModify As Boolean

        ' Tabs below 11 reuse the list-selection handler to refresh the button state. Tab 11 only
        ' has Up and Down turned off.
        If tcIndex < 11 Then
            Me.lv_SelectedIndexChanged(sender, e)
        Else
            btnUp.Enabled = False
            btnDown.Enabled = False
        End If

        Select Case tcIndex
            Case 0 To 5
                If preWordFilter(tcIndex).Length > 0 Then
                    setFilterHint(False)
                    txtFilter.Text = preWordFilter(tcIndex)
                Else
                    setFilterHint(True)
                End If

                totalItems = lvWord(tcIndex).Items.Count
                enabledDelete = False
                enabledModify = False
                If totalItems > 0 AndAlso lvWord(tcIndex).SelectedItems.Count > 0 Then
                    enabledDelete = lvWordItems(tcIndex).Items(lvWord(tcIndex).SelectedItems(0).Tag).SubItems(5).Text.Equals("Y")
                    enabledModify = enabledDelete
                End If
            Case Else
                If prePPFilter(tcIndex - 6).Length > 0 Then
                    setFilterHint(False)
                    txtFilter.Text = prePPFilter(tcIndex - 6)
                Else
                    setFilterHint(True)
                End If

                totalItems = lvPPWord(tcIndex - 6).Items.Count
                enabledDelete = False
                enabledModify = False
                If totalItems > 0 AndAlso lvPPWord(tcIndex - 6).SelectedItems.Count > 0 Then
                    ' A phrase entry can be deleted only when column 3 contains no N, as on
                    ' selection, and can always be modified once selected.
                    enabledDelete = lvPPItems(tcIndex - 6).Items(lvPPWord(tcIndex - 6).SelectedItems(0).Tag).SubItems(3).Text.IndexOf("N") < 0
                    enabledModify = True
                End If
        End Select

        If totalItems > 0 Then
            ToolStripStatusLabel.Text = "共 " & totalItems & " 筆資料"
            btnDelete.Enabled = enabledDelete
            btnModify.Enabled = enabledModify
        Else
            ToolStripStatusLabel.Text = "查無資料"
            btnDelete.Enabled = False
            btnModify.Enabled = False
        End If

    End Sub


    ''' <summary>
    ''' After a confirmation that defaults to No, deletes word table files 1 to 11 and phrase table
    ''' files 1 to 6. Each name is built by putting the number in place of "XX" in the filename
    ''' template.
    ''' </summary>
    Private Sub menuResetTables_Click(sender As System.Object, e As System.EventArgs) Handles menuResetTables.Click
        Dim fName As String

        If MsgBox("這個動作將會移除您在所有表格上曾做過的編輯、清除每個字的使用頻率，並將資料庫還原為本輸入法剛安裝好時的狀態。" & vbCrLf & vbCrLf & _
                  "您是否確定要執行這個動作？（注意：這個動作將無法復原！）", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, _
                  "重設所有表格") = MsgBoxResult.Yes Then
            ' One Try covers both loops, so the first failed delete stops all later deletes. The
            ' reload below still runs afterwards.
            Try
                For i As Integer = 1 To 11
                    fName = Replace(WORDTABLE_FILENAME, "XX", i)
                    File.Delete(szAppPath & fName)
                Next
                For i As Integer = 1 To 6
                    fName = Replace(PHRASETABLE_FILENAME, "XX", i)
                    File.Delete(szAppPath & fName)
                Next
            Catch ex As Exception
                MsgBox("指定的檔案正在使用中，重設動作尚未完成！", MsgBoxStyle.Exclamation, "重設所有表格")
            End Try
            btnSave.Enabled = False
            ' Clears the unsaved flag first, then reloads through the Load handler.
            btnLoad_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Writes each of the six word tables and six phrase tables as a quoted, CRLF-terminated UTF-8
    ''' CSV entry in a zip file the user chooses. Pending edits must be saved first so the exported
    ''' files match the screen.
    ''' </summary>
    Private Sub menuExportTable_Click(sender As System.Object, e As System.EventArgs) Handles menuExportTable.Click

        Dim bytes() As Byte
        Dim w, strText As String
        Dim fName, pName As String
        Dim values(), lines() As String
        Dim sb As StringBuilder

        Dim fNameOrig As String
        Dim tab As Integer
        Dim utf8 As UTF8Encoding
        Dim unicode As UnicodeEncoding
        Dim fs As FileStream
        Dim j As Integer
        Dim ms1, ms2 As MemoryStream
        Dim br As BinaryReader
        Dim sTitle As String = "匯出表格"

        ' Declining the save cancels the export. Accepting runs the normal save handler before
        ' continuing.
        If btnSave.Enabled Then
            If MsgBox("您必需先儲存目前的變更後，才能匯出表格！" & vbCrLf & vbCrLf & "您是否要現在儲存？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, sTitle) = MsgBoxResult.No Then
                Exit Sub
            End If
            btnSave_Click(sender, e)
        End If

        ' ask user for location and filename
        SaveFileDialog.FileName = "tables-" & String.Format("{0:yyyyMMdd}", Date.Now)
        If SaveFileDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        fNameOrig = SaveFileDialog.FileName

        ' Removes an existing target first; if the file is locked, the export is abandoned before
        ' any work is done.
        If File.Exists(fNameOrig) Then
            Try
                File.Delete(fNameOrig)
            Catch ex As Exception
                MsgBox("指定的檔案正在使用中，無法覆寫！", MsgBoxStyle.Exclamation, sTitle)
                Exit Sub
            End Try
        End If

        unicode = New UnicodeEncoding()
        utf8 = New UTF8Encoding(True)
        sb = New StringBuilder

        Dim zip As ZipFile = New ZipFile

        For tab = 0 To 5

            ' Read and load table file
            w = Replace(WORDTABLE_FILENAME, "XX", tab + 1)
            fs = New FileStream(szAppPath & w, FileMode.Open, FileAccess.Read)
            br = New BinaryReader(fs)
            bytes = br.ReadBytes(fs.Length)
            br.Close()
            fs.Close()
            br = Nothing
            fs = Nothing

            ms1 = New MemoryStream()
            ms2 = New MemoryStream()
            Try
                ' parse table 1: byte() --> string --> array
                strText = unicode.GetString(bytes)
                lines = strText.Split(vbLf)
                values = lines(0).Split(" "c)
                Dim recCount As Integer = Convert.ToInt32(values(1), 16)

                ' The CSV's first row pairs the tab's caption with the header's first number
                ' converted to decimal.
                bytes = utf8.GetBytes("""" & TabControl.TabPages(tab).Text & """,""" & Convert.ToInt32(values(0), 16) & """" & vbCrLf)
                ms1.Write(bytes, 0, bytes.Length)
                Erase bytes

                For j = 0 To recCount - 1
                    values = lines(j + 1).Split(vbTab)
                    bytes = utf8.GetBytes("""" & Tone_Single2Multi(tab, values(0)) & """,""" & Tone_Single2Shape(tab, values(0)) & """,""" & values(1) & """,""" & values(3) & """" & vbCrLf)
                    ms1.Write(bytes, 0, bytes.Length)
                    Erase bytes
                Next
                ms1.Position = 0

                ' Read and load table file 2
                w = Replace(PHRASETABLE_FILENAME, "XX", tab + 1)
                fs = New FileStream(szAppPath & w, FileMode.Open, FileAccess.Read)
                br = New BinaryReader(fs)
                bytes = br.ReadBytes(fs.Length)
                br.Close()
                fs.Close()
                br = Nothing
                fs = Nothing

                ' parse table 2: byte() --> string --> array
                strText = unicode.GetString(bytes)
                lines = strText.Split(vbLf)
                values = lines(0).Split(" "c)
                recCount = Convert.ToInt32(values(1), 16)

                ' Phrase tables use the caption of tab + 6 and write only fields 0 and 1 of each
                ' record.
                bytes = utf8.GetBytes("""" & TabControl.TabPages(tab + 6).Text & """,""" & Convert.ToInt32(values(0), 16) & """" & vbCrLf)
                ms2.Write(bytes, 0, bytes.Length)
                Erase bytes

                For j = 0 To recCount - 1
                    values = lines(j + 1).Split(vbTab)
                    bytes = utf8.GetBytes("""" & values(0) & """,""" & values(1) & """" & vbCrLf)
                    ms2.Write(bytes, 0, bytes.Length)
                Next
                ms2.Position = 0

                ' Save to output file
                fName = Replace(WORDTABLE_FILENAME, "XX", tab + 1).Replace("tab", "csv")
                pName = Replace(PHRASETABLE_FILENAME, "XX", tab + 1).Replace("tab", "csv")
                zip.AddEntry(fName, ms1)
                zip.AddEntry(pName, ms2)
                ' Save runs once per loop pass, always to the chosen path. The memory streams are
                ' emptied afterwards for the next pass.
                zip.Save(fNameOrig)

                ms1.SetLength(0)
                ms2.SetLength(0)

            Catch ex As Exception
                ' Any parse or write error closes both streams and disposes the archive, then
                ' reports the failure and stops the export.
                ms1.Close()
                ms2.Close()
                zip.Dispose()
                MsgBox("建立匯出檔案時發生錯誤！", MsgBoxStyle.Exclamation, sTitle)
                Exit Sub
            End Try
            ms1.Close()
            ms2.Close()
        Next
        zip.Dispose()
        MsgBox("表格已成功匯出！", MsgBoxStyle.Information, sTitle)
    End Sub

#End Region

End Class
