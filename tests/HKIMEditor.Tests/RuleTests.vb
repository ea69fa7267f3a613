''' <summary>The rules and error paths that the jobs rest on, grouped by part.</summary>
Public Class ToneRuleTests

    <Fact>
    Public Sub ToneDigitsConvertThroughEachTabsOwnTonesAndSortByDigit()
        Ui.Run(Sub()
                   Ui.StartProgram()
                   ' 四縣腔 (tab 0): digit 1 is tone 24, shown as ˊ; digit 8 is tone 5, with no mark.
                   Assert.Equal("ga24", Tone_Single2Multi(0, "ga1"))
                   Assert.Equal("gaˊ", Tone_Single2Shape(0, "ga1"))
                   Assert.Equal("hag", Tone_Single2Shape(0, "hag8"))
                   ' Multi2Single reverses the mapping, turning tone 5 back into digit 8.
                   Assert.Equal("hag8", Tone_Multi2Single(0, "hag5"))
                   ' 海陸腔 (tab 1): the same digit is another tone, and digit 7 exists.
                   Assert.Equal("ga53", Tone_Single2Multi(1, "ga1"))
                   Assert.Equal("sii＋", Tone_Single2Shape(1, "sii7"))
                   Assert.Equal("sii7", Tone_Multi2Single(1, "sii33"))
                   ' A syllable with no digit passes through unchanged.
                   Assert.Equal("ga", Tone_Single2Multi(1, "ga"))

                   Assert.True(Tone_Validate(0, "ga24"))
                   ' Validity depends on the tab: 33 is no tone of tab 0 but is digit 7 on tab 1,
                   ' and a syllable with no tone is accepted.
                   Assert.False(Tone_Validate(0, "ga33"))
                   Assert.True(Tone_Validate(1, "ga33"))
                   Assert.True(Tone_Validate(0, "ga"))

                   ' Tone 11 is digit 5 on tab 0, so it sorts after tone 24 (digit 1).
                   Assert.Equal(1, Tone_Compare(0, "ga11", "ga24"))
                   Assert.Equal(0, Tone_Compare(0, "ga24", "ga24"))
                   ' Letters compare before tones, so ga sorts before hag whatever the digits.
                   Assert.Equal(-1, Tone_Compare(0, "ga24", "hag5"))
               End Sub)
    End Sub
End Class

Public Class TableFormatTests

    <Fact>
    Public Sub TablesReadAHexCountAndEscapesAndJoinPhraseGroupsThenWriteThemBack()
        Ui.Run(Sub()
                   ' Starting and closing once puts the default tables in the user folder, and
                   ' WriteTable then overwrites the tab 4 files.
                   Ui.StartProgram().Close()
                   ' The count field is hex: 10 means sixteen rows, although seventeen rows are
                   ' written below.
                   Dim rows As New System.Text.StringBuilder("00000001 10" & vbLf)
                   rows.Append("ba1" & vbTab & "一" & vbTab & "0" & vbTab & "上\n下\\左" & vbTab & "N" & vbLf)
                   For k As Integer = 1 To 14
                       rows.Append("ba1" & vbTab & ChrW(&H4E00 + k) & vbTab & "0" & vbTab & " " & vbTab & "N" & vbLf)
                   Next
                   ' This row has no flag field.
                   rows.Append("ba2" & vbTab & "把" & vbTab & "0" & vbTab & " " & vbLf)
                   rows.Append("ba3" & vbTab & "壩" & vbTab & "0" & vbTab & " " & vbTab & "N" & vbLf)
                   Ui.WriteTable("hkim_word_4.tab", rows.ToString())
                   Ui.WriteTable("hkim_phrase_4.tab", "00000001 4" & vbLf & "一" & vbTab & "一下" & vbTab & "1" & vbTab & "N" & vbLf & "一" & vbTab & "一定" & vbTab & "5" & vbTab & "Y" & vbLf &
                                 "人" & vbTab & "人客" & vbTab & "0" & vbTab & "N" & vbLf & "人" & vbTab & "人家" & vbTab & "2" & vbTab & "N" & vbLf)

                   Dim main As frmMain = Ui.StartProgram(False)
                   ' Only the sixteen rows the count names are read; ba3 壩, beyond them, is
                   ' dropped.
                   Assert.Equal(16, main.lvWord4.Items.Count)
                   ' When shown, \n becomes CRLF and \\ becomes a single backslash.
                   Assert.Equal("上" & vbCrLf & "下\左", main.lvWord4.Items(0).SubItems(3).Text)
                   ' Item 15 is ba2 把, whose missing flag reads as Y.
                   Assert.Equal("Y", main.lvWordItems(3).Items(15).SubItems(5).Text)
                   ' Rows with one prefix join into one group, with words ordered by the third
                   ' field, larger first: 一定 (5) comes before 一下 (1).
                   Assert.Equal({"一定　一下", "人家　人客"}, Ui.Texts(main.lvPP4, 1))
                   Assert.Equal({"5　1", "2　0"}, Ui.Texts(main.lvPP4, 2))

                   main.TabControl.SelectedIndex = 3
                   ' Row 15 is 把, flag Y, so it can be deleted before saving.
                   Ui.ClickRow(main.lvWord4, 15)
                   main.btnDelete.PerformClick()
                   main.btnSave.PerformClick()
                   Dim saved() As String = Ui.ReadTable(Ui.UserDir, "hkim_word_4.tab").Split(ChrW(10))
                   ' Fifteen rows give count f; the 17 pieces are the header, fifteen rows, and
                   ' the empty string after the last LF, and the escapes are written back as they
                   ' were read.
                   Assert.Equal("00000001 f", saved(0))
                   Assert.Equal("ba1" & vbTab & "一" & vbTab & "0" & vbTab & "上\n下\\左" & vbTab & "N", saved(1))
                   Assert.Equal(17, saved.Length)
                   ' The phrase table is rewritten in its grouped order, not in the order it was
                   ' read.
                   Assert.Equal("00000001 4" & vbLf & "一" & vbTab & "一定" & vbTab & "5" & vbTab & "Y" & vbLf & "一" & vbTab & "一下" & vbTab & "1" & vbTab & "N" & vbLf &
                                "人" & vbTab & "人家" & vbTab & "2" & vbTab & "N" & vbLf & "人" & vbTab & "人客" & vbTab & "0" & vbTab & "N" & vbLf, Ui.ReadTable(Ui.UserDir, "hkim_phrase_4.tab"))
               End Sub)
    End Sub
End Class

Public Class ErrorPathTests

    <Fact>
    Public Sub ADamagedUserTableIsRestoredFromTheDefault()
        Ui.Run(Sub()
                   Ui.StartProgram().Close()
                   Ui.WriteTable("hkim_word_2.tab", "damaged")
                   Dim seen As New List(Of String)
                   Ui.AnswerMsgBox("OK", seen)
                   Dim main As frmMain = Ui.StartProgram(False)
                   ' One 資料庫毀損 box appears; the default table is then copied over and loaded, so
                   ' tab 2 shows its ten rows.
                   Assert.Equal({"資料庫毀損"}, seen)
                   Assert.Equal(Ui.ReadTable(Ui.SystemDir, "hkim_word_2.tab"), Ui.ReadTable(Ui.UserDir, "hkim_word_2.tab"))
                   Assert.Equal(10, main.lvWord2.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub ANewerDefaultTableAsksOnceYesTakesTheDefaultsNoStampsTheVersion()
        Ui.Run(Sub()
                   Ui.StartProgram().Close()
                   Dim defaultWords As String = Ui.ReadTable(Ui.SystemDir, "hkim_word_1.tab")
                   Dim defaultPhrases As String = Ui.ReadTable(Ui.SystemDir, "hkim_phrase_1.tab")
                   ' An older table is made by lowering the version field to 00000000 and removing
                   ' 嘉, with the count 8 left for the remaining rows.
                   Dim oldWords As String = defaultWords.Replace("00000001 9", "00000000 8").Replace("ga1" & vbTab & "嘉" & vbTab & "0" & vbTab & " " & vbTab & "Y" & vbLf, "")
                   Ui.WriteTable("hkim_word_1.tab", oldWords)
                   Dim seen As New List(Of String)
                   Ui.AnswerMsgBox("Yes", seen)
                   Dim main As frmMain = Ui.StartProgram(False)
                   Assert.Equal({"偵測到新版預設表格"}, seen)
                   ' Yes replaces the user table with the default, 嘉 included.
                   Assert.Equal(defaultWords, Ui.ReadTable(Ui.UserDir, "hkim_word_1.tab"))
                   Assert.Equal(9, main.lvWord1.Items.Count)
                   main.Close()

                   Ui.WriteTable("hkim_word_1.tab", oldWords)
                   ' This time both word_1 and phrase_1 are older, yet a single box covers them.
                   Ui.WriteTable("hkim_phrase_1.tab", defaultPhrases.Replace("00000001 6", "00000000 6"))
                   seen.Clear()
                   Ui.AnswerMsgBox("No", seen)
                   main = Ui.StartProgram(False)
                   Assert.Equal({"偵測到新版預設表格"}, seen)
                   ' No keeps the eight rows and only raises the version field to 00000001; the
                   ' phrase file differed only in that field, so it now equals the default.
                   Assert.Equal(oldWords.Replace("00000000 8", "00000001 8"), Ui.ReadTable(Ui.UserDir, "hkim_word_1.tab"))
                   Assert.Equal(defaultPhrases, Ui.ReadTable(Ui.UserDir, "hkim_phrase_1.tab"))
                   Assert.Equal(8, main.lvWord1.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheWordDialogKeepsOKOffForAnEmptyFieldAndAsksOnADuplicate()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Dim seen As New List(Of String)
                   Ui.Answer("frmEdit", Sub(f)
                                            Dim dlg As frmEdit = CType(f, frmEdit)
                                            dlg.txtPinyin.Text = "ga24"
                                            ' OK stays off while the character field is empty.
                                            Assert.False(dlg.btnOK.Enabled)
                                            dlg.txtCand.Text = "家"
                                            Assert.True(dlg.btnOK.Enabled)
                                            Ui.Press(dlg, "確定")
                                        End Sub)
                   ' After No on the duplicate box, the edit dialog comes back and the second
                   ' answer cancels it, so nothing is added and Save stays off.
                   Ui.AnswerMsgBox("No", seen)
                   Ui.Answer("frmEdit", Sub(f) Ui.Press(f, "取消"))
                   main.btnAdd.PerformClick()
                   Assert.Equal({"重覆的字詞條目"}, seen)
                   Assert.Equal(9, main.lvWord1.Items.Count)
                   Assert.False(main.btnSave.Enabled)

                   ' Edited into another entry it asks; edited in its comment alone it is no duplicate of itself.
                   Ui.ClickRow(main.lvWord1, 3)
                   Ui.Answer("frmEdit", Sub(f)
                                            Dim dlg As frmEdit = CType(f, frmEdit)
                                            ' The edit dialog starts with OK off because nothing
                                            ' has changed yet.
                                            Assert.False(dlg.btnOK.Enabled)
                                            dlg.txtCand.Text = "加"
                                            ' ga24 加 already exists, so this raises the duplicate
                                            ' box, and No leaves the dialog open for further
                                            ' editing in the same answer.
                                            Ui.Press(dlg, "確定")
                                            dlg.txtCand.Text = "嘉"
                                            dlg.txtComment.Text = "嘉義"
                                            Assert.True(dlg.btnOK.Enabled)
                                            ' Keeping the row's own pinyin and character and
                                            ' changing only the comment is no duplicate, so this
                                            ' OK goes through.
                                            Ui.Press(dlg, "確定")
                                        End Sub)
                   Ui.AnswerMsgBox("No", seen)
                   main.btnModify.PerformClick()
                   Assert.Equal({"重覆的字詞條目", "重覆的字詞條目"}, seen)
                   Assert.Equal("嘉義", main.lvWord1.Items(3).SubItems(3).Text)
                   Assert.True(main.btnSave.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub RelatedWordsForACharacterThatHasAnEntryMergeIntoIt()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   main.TabControl.SelectedIndex = 6
                   Dim seen As New List(Of String)
                   Ui.Answer("frmPPEdit", Sub(f)
                                              Dim dlg As frmPPEdit = CType(f, frmPPEdit)
                                              dlg.txtPrefix.Text = "天"
                                              dlg.txtPP.Text = "天地"
                                              dlg.btnAdd.PerformClick()
                                              Ui.Press(dlg, "確定")
                                          End Sub)
                   Ui.AnswerMsgBox("Yes", seen)
                   Ui.Answer("frmPPEdit", Sub(f)
                                              Dim dlg As frmPPEdit = CType(f, frmPPEdit)
                                              Assert.Equal("編輯相關字詞", dlg.Text)
                                              ' Yes on 匯入現有項目 opens the existing 天 group in edit
                                              ' mode, with the new word 天地 ahead of 天光.
                                              Assert.Equal({"天地", "天光"}, dlg.listPP.Items.Cast(Of String).ToArray())
                                              Ui.Press(dlg, "確定")
                                          End Sub)
                   main.btnAdd.PerformClick()
                   Assert.Equal({"匯入現有項目"}, seen)
                   ' The merged entry is the tab's last; it stays in place and is the selected row.
                   Assert.Equal({"一", "人", "大", "天"}, Ui.Texts(main.lvPP1))
                   Assert.Equal("天地　天光", main.lvPPItems(0).Items(3).SubItems(1).Text)
                   Assert.Equal({"天"}, main.lvPP1.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())

                   ' A character beyond U+FFFF takes two code units and sorts after every other one.
                   Ui.Answer("frmPPEdit", Sub(f)
                                              Dim dlg As frmPPEdit = CType(f, frmPPEdit)
                                              dlg.txtPrefix.Text = "𠊎"
                                              dlg.txtPP.Text = "𠊎兜"
                                              dlg.btnAdd.PerformClick()
                                              Ui.Press(dlg, "確定")
                                          End Sub)
                   main.btnAdd.PerformClick()
                   Assert.Equal({"一", "人", "大", "天", "𠊎"}, Ui.Texts(main.lvPP1))
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportWritesNoTableForAFileThatIsNoZipOrAnEntryThatNamesNoTabOrAddsNoRow()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Dim zipPath As String = Path.Combine(Ui.UserProfile, "other.zip")
                   ' This file is plain text under a .zip name, not a zip archive.
                   File.WriteAllText(zipPath, "ga31,假")
                   Dim seen As New List(Of String)
                   Ui.AnswerMsgBox("Yes")
                   Ui.Answer("DialogForm", Sub(f) Ui.ChooseFile(f, zipPath, "Open"))
                   Ui.AnswerMsgBox("OK", seen)
                   main.menuImportTable.PerformClick()
                   ' Only the box answered OK is recorded: the import reports once and loads
                   ' nothing.
                   Assert.Equal({"匯入表格"}, seen)
                   Using zip As New Ionic.Zip.ZipFile()
                       ' other.csv names a tab that does not exist, and same.csv names tab 1 but
                       ' brings a row that adds nothing, so neither entry leads to a written
                       ' table.
                       zip.AddEntry("other.csv", """不存在"",""1""" & vbCrLf & """ga31"",""gaˋ"",""假"",""""" & vbCrLf, System.Text.Encoding.UTF8)
                       zip.AddEntry("same.csv", """海陸腔"",""1""" & vbCrLf & """ga53"",""gaˋ"",""家"",""""" & vbCrLf, System.Text.Encoding.UTF8)
                       zip.Save(zipPath)
                   End Using
                   Ui.AnswerMsgBox("Yes")
                   Ui.Answer("DialogForm", Sub(f) Ui.ChooseFile(f, zipPath, "Open"))
                   Ui.AnswerMsgBox("OK")
                   main.menuImportTable.PerformClick()
                   Ui.WaitLoaded(main)
                   For n As Integer = 1 To 6
                       ' All six word tables still equal the defaults, so no file was written.
                       Assert.Equal(Ui.ReadTable(Ui.SystemDir, "hkim_word_" & n & ".tab"), Ui.ReadTable(Ui.UserDir, "hkim_word_" & n & ".tab"))
                   Next
                   Assert.Equal(9, main.lvWord1.Items.Count)
               End Sub)
    End Sub
End Class
