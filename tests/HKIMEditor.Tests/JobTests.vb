''' <summary>One test for each job of the program, driven through its own window and dialogs.</summary>
Public Class JobTests

    ''' <summary>
    ''' The first tab's word table and phrase table, which the tests compare between the system
    ''' folder and the user folder.
    ''' </summary>
    Private Const Word1 As String = "hkim_word_1.tab"
    Private Const Phrase1 As String = "hkim_phrase_1.tab"

    <Fact>
    Public Sub J01_StartCopiesTheDefaultTablesAndFillsTheTwelveLists()
        ' Tabs 0 to 5 show the six word lists and tabs 6 to 11 the six phrase lists, which is why
        ' later tests select index 6 to reach lvPP1 and index 3 to reach lvWord4.
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   ' StartProgram returns the same object as the My.Forms default instance, so
                   ' code that reaches frmMain either way gets one window.
                   Assert.Same(main, HKIMEditor.My.MyProject.Forms.frmMain)
                   For n As Integer = 1 To 6
                       Assert.Equal(Ui.ReadTable(Ui.SystemDir, "hkim_word_" & n & ".tab"), Ui.ReadTable(Ui.UserDir, "hkim_word_" & n & ".tab"))
                       Assert.Equal(Ui.ReadTable(Ui.SystemDir, "hkim_phrase_" & n & ".tab"), Ui.ReadTable(Ui.UserDir, "hkim_phrase_" & n & ".tab"))
                       ' Word tabs 2 and 3 (n = 2 or 3) ship ten rows and the other word tabs
                       ' nine; every phrase tab ships four groups.
                       Assert.Equal(If(n = 2 OrElse n = 3, 10, 9), main.lvWord(n - 1).Items.Count)
                       Assert.Equal(4, main.lvPPWord(n - 1).Items.Count)
                   Next
                   ' Rows sort by pinyin letters first and tone second: ngai11 follows hag5
                   ' because "ngai" comes after "hag", even though tone 11 is digit 5 and hag5 is
                   ' digit 8.
                   Assert.Equal({"a24", "ga24", "ga24", "ga24", "hag5", "ngai11", "ngin11", "tien24", "vug2"}, Ui.Texts(main.lvWord1))
                   ' The words of one group are joined in column 1 by the ideographic space
                   ' U+3000.
                   Assert.Equal("一下　一定　一屋人", main.lvPP1.Items(0).SubItems(1).Text)
                   ' The status bar counts the rows of the list on the selected tab.
                   Assert.Equal("共 9 筆資料", main.ToolStripStatusLabel.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub J02_ReloadAsksFirstWhenChangedThenReadsTheTablesAgain()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   ' Row 3 is 嘉 (ga24, flag Y in the default table); J05 and J06 show that row 1
                   ' enables neither modify nor delete, while row 3 enables both.
                   Ui.ClickRow(main.lvWord1, 3)
                   main.btnDelete.PerformClick()
                   Dim seen As New List(Of String)
                   ' The answer is queued before the key press because the message box is modal
                   ' and F5 returns only once it has closed; seen collects the caption of each box
                   ' answered.
                   Ui.AnswerMsgBox("No", seen)
                   Ui.SendKey(main.lvWord1, Keys.F5)
                   Assert.Equal({"重新載入資料庫"}, seen)
                   ' After No nothing is reloaded, so the deletion survives: 8 rows remain and
                   ' Save stays enabled.
                   Assert.Equal(8, main.lvWord1.Items.Count)
                   Assert.True(main.btnSave.Enabled)

                   ' btnLoad asks the same question; Yes rereads the files, which drops the
                   ' unsaved deletion and clears the changed state. WaitLoaded lets the load
                   ' finish before the list is read.
                   Ui.AnswerMsgBox("Yes")
                   main.btnLoad.PerformClick()
                   Ui.WaitLoaded(main)
                   Assert.Equal(9, main.lvWord1.Items.Count)
                   Assert.False(main.btnSave.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub J03_FilterByPinyinPrefixOrToneShapeOrCharactersKeepsOneFilterPerTab()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   ' The filter box starts in its hint state, shown in italics; Ctrl+F on a list
                   ' leaves that state so that typed text acts as a filter.
                   Assert.True(main.txtFilter.Font.Italic)
                   Ui.SendKey(main.lvWord1, Keys.Control Or Keys.F)
                   Assert.False(main.txtFilter.Font.Italic)
                   main.txtFilter.Text = "ga"
                   ' Pump(600) lets the window work through its queued messages, so the filtered
                   ' list is in place before it is read.
                   Ui.Pump(600)
                   ' "ga" matches as a pinyin prefix, so it keeps the three ga24 rows and leaves
                   ' out a24.
                   Assert.Equal({"家", "加", "嘉"}, Ui.Texts(main.lvWord1, 2))
                   ' Other text is looked for in the tone shape and in the characters, not in the comment (屋下\屋家).
                   main.txtFilter.Text = "ngaiˇ"
                   Ui.Pump(600)
                   ' "ngaiˇ" is the tone-shape form of ngai11 on tab 0, and only that row carries
                   ' it.
                   Assert.Equal({"ngai11"}, Ui.Texts(main.lvWord1))
                   main.txtFilter.Text = "家"
                   Ui.Pump(600)
                   Assert.Equal({"ga24"}, Ui.Texts(main.lvWord1))
                   ' The status count follows the filter, not the full table.
                   Assert.Equal("共 1 筆資料", main.ToolStripStatusLabel.Text)

                   ' Each tab keeps its own filter: the phrase tab opens in the hint state and
                   ' shows all four groups, although tab 0 is filtered.
                   main.TabControl.SelectedIndex = 6
                   Assert.True(main.txtFilter.Font.Italic)
                   Assert.Equal(4, main.lvPP1.Items.Count)
                   ' Calling setFilterHint(False) directly leaves the hint state, the same effect
                   ' Ctrl+F had on tab 0.
                   main.setFilterHint(False)
                   main.txtFilter.Text = "光"
                   Ui.Pump(600)
                   ' 光 is not a prefix here; it occurs only in the 天 group's word 天光, so the
                   ' phrase filter searches the words as well.
                   Assert.Equal({"天"}, Ui.Texts(main.lvPP1))

                   main.TabControl.SelectedIndex = 0
                   ' Going back to tab 0 restores its own text 家 and its one-row result.
                   Assert.Equal("家", main.txtFilter.Text)
                   Assert.Equal(1, main.lvWord1.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub J04_AddAWordRefusesAWrongToneAndInsertsInToneOrder()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Dim seen As New List(Of String)
                   ' The first answer enters ga33, a tone that tab 0 lacks; the 提示 box is
                   ' acknowledged, and the second answer corrects only the pinyin to ga31. The 假
                   ' typed before it is kept, as the resulting list shows.
                   Ui.Answer("frmEdit", Sub(f)
                                            Dim dlg As frmEdit = CType(f, frmEdit)
                                            dlg.txtPinyin.Text = "ga33"
                                            dlg.txtCand.Text = "假"
                                            Ui.Press(dlg, "確定")
                                        End Sub)
                   Ui.AnswerMsgBox("OK", seen)
                   Ui.Answer("frmEdit", Sub(f)
                                            Dim dlg As frmEdit = CType(f, frmEdit)
                                            dlg.txtPinyin.Text = "ga31"
                                            Ui.Press(dlg, "確定")
                                        End Sub)
                   ' Space on the list opens the add dialog, as btnAdd does in J10.
                   Ui.SendKey(main.lvWord1, Keys.Space)
                   Assert.Equal({"提示"}, seen)
                   ' 假 (ga31, tone digit 2) lands after the three ga24 rows (digit 1) and before
                   ' hag5, at index 4.
                   Assert.Equal({"阿", "家", "加", "嘉", "假", "學", "𠊎", "人", "天", "屋"}, Ui.Texts(main.lvWord1, 2))
                   ' Column 1 shows the tone shape, so ga31 appears as gaˋ.
                   Assert.Equal("gaˋ", main.lvWord1.Items(4).SubItems(1).Text)
                   Assert.True(main.lvWord1.Items(4).Selected)
                   Assert.True(main.btnSave.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub J05_EditAWordFlaggedYMovesItToItsSortedPlace()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   ' Clicking row 1 leaves modify disabled, while row 3 enables it.
                   Ui.ClickRow(main.lvWord1, 1)
                   Assert.False(main.btnModify.Enabled)
                   Ui.ClickRow(main.lvWord1, 3)
                   Assert.True(main.btnModify.Enabled)
                   Ui.Answer("frmEdit", Sub(f)
                                            Dim dlg As frmEdit = CType(f, frmEdit)
                                            Assert.Equal("編輯漢字項目", dlg.Text)
                                            Assert.Equal("ga24", dlg.txtPinyin.Text)
                                            dlg.txtPinyin.Text = "vug2"
                                            Ui.Press(dlg, "確定")
                                        End Sub)
                   ' Enter on the list opens the edit dialog for the selected row.
                   Ui.SendKey(main.lvWord1, Keys.Enter)
                   ' Changing ga24 to vug2 moves 嘉 from index 3 to the end, behind the existing
                   ' vug2 row 屋, so a row with an equal key is placed after the rows already
                   ' there.
                   Assert.Equal({"阿", "家", "加", "學", "𠊎", "人", "天", "屋", "嘉"}, Ui.Texts(main.lvWord1, 2))
                   Assert.Equal("vug2", main.lvWord1.Items(8).Text)
                   Assert.True(main.lvWord1.Items(8).Selected)
                   Assert.True(main.btnSave.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub J06_DeleteKeepsTheListAndTheOrderTagsInStep()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Ui.ClickRow(main.lvWord1, 1)
                   Assert.False(main.btnDelete.Enabled)
                   Ui.ClickRow(main.lvWord1, 3)
                   ' The Delete key acts like btnDelete.
                   Ui.SendKey(main.lvWord1, Keys.Delete)
                   Assert.Equal({"阿", "家", "加", "學", "𠊎", "人", "天", "屋"}, Ui.Texts(main.lvWord1, 2))
                   ' After the delete, each item's Tag is renumbered to its index in
                   ' lvWordItems(0), and the shown list holds those same item objects, so Tag
                   ' tracks the position in the full, unfiltered list.
                   For i As Integer = 0 To 7
                       Assert.Equal(i, CInt(main.lvWordItems(0).Items(i).Tag))
                       Assert.Same(main.lvWordItems(0).Items(i), main.lvWord1.Items(i))
                   Next

                   ' The only row that a filter shows is deleted too, and the filter is then cleared.
                   main.setFilterHint(False)
                   main.txtFilter.Text = "𠊎"
                   Ui.Pump(600)
                   Ui.ClickRow(main.lvWord1, 0)
                   main.btnDelete.PerformClick()
                   Assert.Equal({"阿", "家", "加", "學", "人", "天", "屋"}, Ui.Texts(main.lvWord1, 2))
                   ' After deleting the filter's only row, the box is back in its italic hint
                   ' state and all seven remaining rows show.
                   Assert.True(main.txtFilter.Font.Italic)

                   ' 一 holds built-in words (flag N), so it is not deletable, whether shown by the tab or clicked.
                   main.TabControl.SelectedIndex = 6
                   ' Selecting the tab also selects its first row, and delete stays off for that
                   ' row whether it was reached this way or by a click.
                   Assert.True(main.lvPP1.Items(0).Selected)
                   Assert.False(main.btnDelete.Enabled)
                   Ui.ClickRow(main.lvPP1, 0)
                   Assert.False(main.btnDelete.Enabled)
                   main.setFilterHint(False)
                   main.txtFilter.Text = "光"
                   Ui.Pump(600)
                   ' With 光 filtered, the one row shown is 天, and deleting it removes it from the
                   ' full list.
                   Ui.ClickRow(main.lvPP1, 0)
                   main.btnDelete.PerformClick()
                   Assert.Equal({"一", "人", "大"}, Ui.Texts(main.lvPP1))
                   ' The rows left are retagged, so 大, now third, holds Tag 2.
                   Assert.Equal(2, CInt(main.lvPPItems(0).Items(2).Tag))
                   Assert.True(main.btnSave.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub J07_MoveStaysInsideAGroupOfTheSamePinyin()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Ui.ClickRow(main.lvWord1, 3)
                   ' 嘉 is the last row of the ga24 group, because the next row is hag5, so Down is
                   ' disabled.
                   Assert.False(main.btnDown.Enabled)
                   ' Shift+Up moves the selected row one place up; two moves take 嘉 from index 3
                   ' to index 1.
                   Ui.SendKey(main.lvWord1, Keys.Shift Or Keys.Up)
                   Ui.SendKey(main.lvWord1, Keys.Shift Or Keys.Up)
                   Assert.Equal({"阿", "嘉", "家", "加", "學"}, Ui.Texts(main.lvWord1, 2).Take(5).ToArray())
                   ' The move also reorders the full list and renumbers its Tags.
                   Assert.Equal(1, CInt(main.lvWordItems(0).Items(1).Tag))
                   Assert.Equal("嘉", main.lvWordItems(0).Items(1).SubItems(2).Text)
                   Dim seen As New List(Of String)
                   Ui.AnswerMsgBox("OK", seen)
                   ' At the top of its group, a third move would cross into a24, so a 上移 box
                   ' appears and the order stays as it is.
                   Ui.SendKey(main.lvWord1, Keys.Shift Or Keys.Up)
                   Assert.Equal({"上移"}, seen)
                   Assert.Equal("嘉", main.lvWord1.Items(1).SubItems(2).Text)
                   Assert.True(main.btnSave.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub J08_AddRelatedWordsLandsInCodePointOrder()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   main.TabControl.SelectedIndex = 6
                   Ui.Answer("frmPPEdit", Sub(f)
                                              Dim dlg As frmPPEdit = CType(f, frmPPEdit)
                                              Assert.Equal("新增相關字詞", dlg.Text)
                                              ' Two words are added under the prefix 丁, and
                                              ' btnDelete then removes 丁字, leaving only 丁香.
                                              dlg.txtPrefix.Text = "丁"
                                              dlg.txtPP.Text = "丁香"
                                              dlg.btnAdd.PerformClick()
                                              dlg.txtPP.Text = "丁字"
                                              dlg.btnAdd.PerformClick()
                                              dlg.btnDelete.PerformClick()
                                              Assert.Equal({"丁香"}, dlg.listPP.Items.Cast(Of String).ToArray())
                                              Ui.Press(dlg, "確定")
                                          End Sub)
                   main.btnAdd.PerformClick()
                   ' 丁 (U+4E01) falls between 一 (U+4E00) and 人 (U+4EBA), so a new group is
                   ' inserted by code point, and Tags 0 to 4 are renumbered to match.
                   Assert.Equal({"一", "丁", "人", "大", "天"}, Ui.Texts(main.lvPP1))
                   Assert.Equal("丁香", main.lvPP1.Items(1).SubItems(1).Text)
                   For i As Integer = 0 To 4
                       Assert.Equal(i, CInt(main.lvPPItems(0).Items(i).Tag))
                   Next
                   Assert.True(main.btnSave.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub J09_EditRelatedWordsEnablesOKOnlyWhenTheListChanged()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   main.TabControl.SelectedIndex = 6
                   Ui.ClickRow(main.lvPP1, 0)
                   Ui.Answer("frmPPEdit", Sub(f)
                                              Dim dlg As frmPPEdit = CType(f, frmPPEdit)
                                              Assert.Equal("編輯相關字詞", dlg.Text)
                                              Assert.True(dlg.txtPrefix.ReadOnly)
                                              ' In edit mode the prefix is read-only, and OK stays
                                              ' off until the word list differs from the one that
                                              ' was loaded.
                                              Assert.False(dlg.btnOK.Enabled)
                                              dlg.txtPP.Text = "一半"
                                              dlg.btnAdd.PerformClick()
                                              Assert.True(dlg.btnOK.Enabled)
                                              Ui.Press(dlg, "確定")
                                          End Sub)
                   Ui.SendKey(main.lvPP1, Keys.Enter)
                   Assert.Equal("一下　一定　一屋人　一半", main.lvPP1.Items(0).SubItems(1).Text)
                   ' Column 2 holds each word's number in the same joined form; the appended word
                   ' 一半 gets 0 and comes last.
                   Assert.Equal("3　1　0　0", main.lvPP1.Items(0).SubItems(2).Text)
                   Assert.True(main.btnSave.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub J10_SaveWritesTheTablesThatLoadBackTheSame()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Ui.Answer("frmEdit", Sub(f)
                                            Dim dlg As frmEdit = CType(f, frmEdit)
                                            dlg.txtPinyin.Text = "ga31"
                                            dlg.txtCand.Text = "假"
                                            Ui.Press(dlg, "確定")
                                        End Sub)
                   main.btnAdd.PerformClick()
                   ' Ctrl+S saves, which clears the changed state and disables Save.
                   Ui.SendKey(main.lvWord1, Keys.Control Or Keys.S)
                   Assert.False(main.btnSave.Enabled)

                   Dim bytes() As Byte = File.ReadAllBytes(Path.Combine(Ui.UserDir, Word1))
                   ' The file starts with the bytes 0x30, 0x00: "0" in UTF-16 little-endian, with
                   ' no byte-order mark before it.
                   Assert.Equal({AscW("0"), 0}, {CInt(bytes(0)), CInt(bytes(1))})
                   ' The expected file is the default with the hex count raised from 9 to a (ten
                   ' rows) and the new row inserted just before hag8, written in digit form ga2,
                   ' with its empty comment stored as a single space and flag Y.
                   Dim expected As String = Ui.ReadTable(Ui.SystemDir, Word1).Replace("00000001 9" & vbLf, "00000001 a" & vbLf).Replace(vbLf & "hag8", vbLf & "ga2" & vbTab & "假" & vbTab & "0" & vbTab & " " & vbTab & "Y" & vbLf & "hag8")
                   Assert.Equal(expected, Ui.ReadTable(Ui.UserDir, Word1))
                   For n As Integer = 1 To 6
                       Assert.Equal(Ui.ReadTable(Ui.SystemDir, "hkim_phrase_" & n & ".tab"), Ui.ReadTable(Ui.UserDir, "hkim_phrase_" & n & ".tab"))
                   Next

                   Dim shown() As String = Ui.Texts(main.lvWord1, 3)
                   main.btnLoad.PerformClick()
                   Ui.WaitLoaded(main)
                   Assert.Equal(shown, Ui.Texts(main.lvWord1, 3))
                   ' Reloading gives back the same comment column; the stored \n escape shows as
                   ' CRLF, as in 家庭 and 家人.
                   Assert.Equal("家庭" & vbCrLf & "家人", shown(1))
               End Sub)
    End Sub

    <Fact>
    Public Sub J11_CloseWithUnsavedChangesAsksYesNoOrCancel()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Ui.ClickRow(main.lvWord1, 3)
                   main.btnDelete.PerformClick()
                   Dim seen As New List(Of String)
                   ' Cancel keeps the window open; No closes it without writing anything; Yes, in
                   ' the second round, writes the tables before closing.
                   Ui.AnswerMsgBox("Cancel", seen)
                   main.Close()
                   Assert.Equal({"資料庫變更"}, seen)
                   Assert.True(main.Visible)
                   Ui.AnswerMsgBox("No")
                   main.Close()
                   Assert.True(main.IsDisposed)
                   Assert.Equal(Ui.ReadTable(Ui.SystemDir, Word1), Ui.ReadTable(Ui.UserDir, Word1))

                   main = Ui.StartProgram(False)
                   Ui.ClickRow(main.lvWord1, 3)
                   main.btnDelete.PerformClick()
                   Ui.AnswerMsgBox("Yes")
                   main.Close()
                   Assert.True(main.IsDisposed)
                   ' The table was saved on close: its count is 8 after deleting one of nine rows.
                   Assert.StartsWith("00000001 8" & vbLf, Ui.ReadTable(Ui.UserDir, Word1))
               End Sub)
    End Sub

    <Fact>
    Public Sub J12_ResetBringsTheWordAndPhraseTablesBackToTheDefaults()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Ui.ClickRow(main.lvWord1, 3)
                   main.btnDelete.PerformClick()
                   main.TabControl.SelectedIndex = 6
                   Ui.ClickRow(main.lvPP1, 0)
                   Ui.Answer("frmPPEdit", Sub(f)
                                              Dim dlg As frmPPEdit = CType(f, frmPPEdit)
                                              dlg.txtPP.Text = "一半"
                                              dlg.btnAdd.PerformClick()
                                              Ui.Press(dlg, "確定")
                                          End Sub)
                   ' btnModify opens the selected 一 group to add 一半, and the save then writes
                   ' phrase_1, which makes it differ from the default.
                   main.btnModify.PerformClick()
                   main.btnSave.PerformClick()
                   Assert.NotEqual(Ui.ReadTable(Ui.SystemDir, Phrase1), Ui.ReadTable(Ui.UserDir, Phrase1))

                   Dim seen As New List(Of String)
                   Ui.AnswerMsgBox("Yes", seen)
                   ' The reset menu, confirmed with Yes, copies both default tables back and
                   ' reloads, so the saved edits are gone from the disk and from the lists.
                   main.menuResetTables.PerformClick()
                   Ui.WaitLoaded(main)
                   Assert.Equal({"重設所有表格"}, seen)
                   Assert.Equal(Ui.ReadTable(Ui.SystemDir, Word1), Ui.ReadTable(Ui.UserDir, Word1))
                   Assert.Equal(Ui.ReadTable(Ui.SystemDir, Phrase1), Ui.ReadTable(Ui.UserDir, Phrase1))
                   Assert.Equal("一下　一定　一屋人", main.lvPP1.Items(0).SubItems(1).Text)
                   Assert.Equal(9, main.lvWord1.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub J13_ExportSavesFirstThenWritesAZipOfTwelveCsvFiles()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Ui.ClickRow(main.lvWord1, 3)
                   main.btnDelete.PerformClick()
                   Dim zipPath As String = Path.Combine(Ui.UserProfile, "tables.zip")
                   Dim seen As New List(Of String)
                   ' Answers are queued in the order they are used: Yes to save the pending
                   ' change, the file to save to, then OK on the closing box. Both boxes carry the
                   ' same caption.
                   Ui.AnswerMsgBox("Yes", seen)
                   Ui.Answer("DialogForm", Sub(f) Ui.ChooseFile(f, zipPath, "Save"))
                   Ui.AnswerMsgBox("OK", seen)
                   main.menuExportTable.PerformClick()
                   Assert.Equal({"匯出表格", "匯出表格"}, seen)
                   ' Export wrote the deletion to the user table before producing the zip.
                   Assert.StartsWith("00000001 8" & vbLf, Ui.ReadTable(Ui.UserDir, Word1))

                   Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(zipPath)
                       Assert.Equal(12, zip.Entries.Count)
                       For n As Integer = 1 To 6
                           Assert.True(zip.ContainsEntry("hkim_word_" & n & ".csv"))
                           Assert.True(zip.ContainsEntry("hkim_phrase_" & n & ".csv"))
                       Next
                       ' Each entry is CSV with CRLF line ends: a header line with the tab name
                       ' and version, then one line per row with pinyin, tone shape, characters
                       ' and comment, where comments keep the \n escape.
                       Dim lines() As String = Ui.ZipText(zip, "hkim_word_1.csv").Split({vbCrLf}, StringSplitOptions.None)
                       Assert.Equal("""四縣腔"",""1""", lines(0))
                       Assert.Equal("""ga24"",""gaˊ"",""家"",""家庭\n家人""", lines(2))
                       ' The 10 lines are the header, the 8 rows left after the delete, and the
                       ' empty string after the final CRLF.
                       Assert.Equal(10, lines.Length)
                       ' The phrase CSV holds one line per word: the prefix, then the word.
                       Assert.StartsWith("""四縣腔關聯詞"",""1""" & vbCrLf & """一"",""一下""" & vbCrLf, Ui.ZipText(zip, "hkim_phrase_1.csv"))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub J14_ImportMergesTheZipsRowsWithTheBuiltInRowsAndReloads()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   ' An edit of the user table is given up: the built-in rows are the defaults.
                   Ui.ClickRow(main.lvWord1, 3)
                   main.btnDelete.PerformClick()
                   main.btnSave.PerformClick()
                   main.Close()
                   main = Ui.StartProgram(False)
                   Dim zipPath As String = Path.Combine(Ui.UserProfile, "import.zip")
                   Using zip As New Ionic.Zip.ZipFile()
                       ' The CSV row ga31 假 brings the comment 借, and ga24 家 repeats a row the
                       ' built-in table already holds.
                       zip.AddEntry("hkim_word_1.csv", """四縣腔"",""1""" & vbCrLf & """ga31"",""gaˋ"",""假"",""借""" & vbCrLf & """ga24"",""gaˊ"",""家"",""""" & vbCrLf, System.Text.Encoding.UTF8)
                       ' This entry is tab-separated UTF-16 under an unrelated name; it still
                       ' reaches phrase_1 through its header line.
                       zip.AddEntry("phrase.txt", "四縣腔關聯詞" & vbTab & "1" & vbLf & "一" & vbTab & "一半" & vbLf & "一" & vbTab & "一屋" & vbLf, System.Text.Encoding.Unicode)
                       zip.Save(zipPath)
                   End Using
                   Dim seen As New List(Of String)
                   Ui.AnswerMsgBox("Yes", seen)
                   Ui.Answer("DialogForm", Sub(f) Ui.ChooseFile(f, zipPath, "Open"))
                   Ui.AnswerMsgBox("OK", seen)
                   main.menuImportTable.PerformClick()
                   Ui.WaitLoaded(main)
                   Assert.Equal({"匯入表格", "匯入表格"}, seen)

                   Dim table As String = Ui.ReadTable(Ui.UserDir, Word1)
                   ' The count a (10) is the nine default rows, 嘉 included although its deletion
                   ' had been saved, plus 假, stored as ga2; 家 is not doubled.
                   Assert.StartsWith("00000001 a" & vbLf, table)
                   Assert.Contains(vbLf & "ga2" & vbTab & "假" & vbTab & "0" & vbTab & "借" & vbTab & "Y" & vbLf, table)
                   Assert.Equal(10, main.lvWord1.Items.Count)
                   Assert.Single(Ui.Texts(main.lvWord1, 2).Where(Function(c) c = "家"))
                   Assert.Contains("嘉", Ui.Texts(main.lvWord1, 2))
                   ' 一屋 is its own word, though 一屋人 begins with it.
                   Dim words() As String = main.lvPP1.Items(0).SubItems(1).Text.Split(ChrW(&H3000))
                   ' The 一 group holds its three defaults plus 一半 and 一屋, five words in all.
                   Assert.Equal(5, words.Length)
                   Assert.Contains("一半", words)
                   Assert.Contains("一屋", words)
               End Sub)
    End Sub

    <Fact>
    Public Sub J15_AboutOpensAndCloses()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Dim shown As Boolean = False
                   Ui.Answer("frmInfo", Sub(f)
                                            Dim dlg As frmInfo = CType(f, frmInfo)
                                            Assert.Equal(main.Text, dlg.lblName.Text)
                                            ' The name label copies the window title, and the
                                            ' version label is 版本 followed by the assembly
                                            ' version.
                                            Assert.Equal("版本 " & HKIMEditor.My.MyProject.Application.Info.Version.ToString, dlg.lblVersion.Text)
                                            shown = True
                                            Ui.Press(dlg, "確定")
                                        End Sub)
                   main.btnInfo.PerformClick()
                   Assert.True(shown)
                   ' After OK, the default frmInfo instance is hidden.
                   Assert.False(HKIMEditor.My.MyProject.Forms.frmInfo.Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub J16_SaveWhileAnotherThreadHoldsTheTablesMutexWritesNothing()
        Ui.Run(Sub()
                   Dim main As frmMain = Ui.StartProgram()
                   Ui.ClickRow(main.lvWord1, 3)
                   main.btnDelete.PerformClick()
                   main.TabControl.SelectedIndex = 6
                   Ui.ClickRow(main.lvPP1, 3)
                   main.btnDelete.PerformClick()
                   ' held and release let the other thread take the mutex, signal that it has it,
                   ' and keep it until the save attempt has returned.
                   Dim held As New System.Threading.ManualResetEventSlim(), release As New System.Threading.ManualResetEventSlim()
                   Dim holder As New System.Threading.Thread(Sub()
                                                                 ' The mutex is owned by a separate thread because a
                                                                 ' Win32 mutex can be acquired again by the thread
                                                                 ' that already owns it, so holding it on the UI
                                                                 ' thread would not block the program.
                                                                 Dim h As IntPtr = CreateMutex(IntPtr.Zero, False, "FE316B3A-74A3-43A4-99F8-4E8B2D7E02E9")
                                                                 ' A timeout of 0 takes the mutex if it is free,
                                                                 ' without waiting.
                                                                 WaitForSingleObject(h, 0)
                                                                 held.Set()
                                                                 release.Wait()
                                                                 ReleaseMutex(h)
                                                             End Sub)
                   holder.Start()
                   held.Wait()
                   Dim seen As New List(Of String)
                   Ui.AnswerMsgBox("OK", seen)
                   ' The save meets the held mutex: one 無法寫入資料庫 box appears, neither the word
                   ' table nor the phrase table is written, and Save stays enabled for a later
                   ' try.
                   Ui.SendKey(main.lvPP1, Keys.Control Or Keys.S)
                   release.Set()
                   ' The holder is released only after the key press returns, then joined, so the
                   ' mutex is free before the files are checked.
                   holder.Join()
                   Assert.Equal({"無法寫入資料庫"}, seen)
                   Assert.Equal(Ui.ReadTable(Ui.SystemDir, Word1), Ui.ReadTable(Ui.UserDir, Word1))
                   Assert.Equal(Ui.ReadTable(Ui.SystemDir, Phrase1), Ui.ReadTable(Ui.UserDir, Phrase1))
                   Assert.True(main.btnSave.Enabled)
               End Sub)
    End Sub
End Class
