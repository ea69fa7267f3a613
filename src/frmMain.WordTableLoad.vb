' Sets up the folder paths and loads six word tables into the form's list-view item arrays.
' InitPath must run first, because LoadWordTable reads from szAppPath (the per-user copy) and
' szSysPath (the installed default copy). A named mutex is held for the whole load, and it is
' released on every exit path except the final one. Each table is restored from the default copy
' if it is missing or cannot be parsed. If the default copy's version is newer, the user is asked
' once whether to replace all six tables.
Imports System.IO
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the per-user folder path and the default-table folder path, each ending with a
    ''' backslash so file names can be appended directly.
    ''' </summary>
    Private Sub InitPath()
        Dim nOSMajor As Integer = [Environment].OSVersion.Version.Major
        ' Version 6 and later use the LocalLow folder under the user profile, and older systems
        ' use the roaming application data folder.
        If nOSMajor >= 6 Then
            szAppPath = [Environment].GetEnvironmentVariable("USERPROFILE") & "\AppData\LocalLow"
        Else
            szAppPath = [Environment].GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
        End If
        szAppPath &= "\ELLATEC_HKIM\"
        szSysPath = [Environment].SystemDirectory
        If [Environment].GetEnvironmentVariable("PROCESSOR_ARCHITECTURE") = "AMD64" Then
            ' The replace is case-sensitive, so it only changes the path when it contains exactly
            ' "system32".
            szSysPath = szSysPath.Replace("system32", "SysWOW64")
        End If

        szSysPath = szSysPath & "\IME\ELLATEC_HKIM\"
    End Sub

    Private Sub LoadWordTable()
        Dim bTabDamaged As Boolean = False
        Dim bTabDamageCount As Integer
        Dim nTab As Integer
        Dim lvWordItems As ClvWordItems
        Dim hMutex As IntPtr

        ' The mutex is named, so any other process creating the same name shares it and the table
        ' files are loaded by one holder at a time.
        hMutex = CreateMutex(Nothing, False, "FE316B3A-74A3-43A4-99F8-4E8B2D7E02E9")

        ' WaitForSingleObject returns nonzero on a timeout or an abandoned mutex, so waiting
        ' longer than five seconds ends the program.
        If WaitForSingleObject(hMutex, 5000) Then
            MsgBox("資料庫忙碌中，請稍後再試。", MsgBoxStyle.Exclamation, "無法載入資料庫")
            End
        End If

        For nTab = 0 To 5 Step 1
            bTabDamageCount = 0
            Do
                Dim szWordTabName As String, hMFile As FileStream, mBinReader As BinaryReader, DBytes() As Byte
                ' Table numbers are one-based in file names, so nTab 0 fills the "XX" placeholder
                ' with 1.
                szWordTabName = Replace(WORDTABLE_FILENAME, "XX", nTab + 1)
                lvWordItems = Me.lvWordItems(nTab)
                ' A missing user copy is recreated from the default copy, and the program ends if
                ' neither file exists.
                If Not System.IO.File.Exists(szAppPath & szWordTabName) Then
                    If Not System.IO.File.Exists(szSysPath & szWordTabName) Then
                        MsgBox("您的系統中找不到「教育部臺灣客語拼音輸入法」的主要資料庫！！", MsgBoxStyle.Exclamation, "無法載入資料庫")
                        ReleaseMutex(hMutex)
                        End
                    Else
                        Try
                            If Not Directory.Exists(szAppPath) Then Directory.CreateDirectory(szAppPath)
                            System.IO.File.Copy(szSysPath & szWordTabName, szAppPath & szWordTabName)
                        Catch ex As Exception
                            MsgBox("無法存取「教育部臺灣客語拼音輸入法」的主要資料庫！！", MsgBoxStyle.Exclamation, "無法載入資料庫")
                            ReleaseMutex(hMutex)
                            End
                        End Try
                    End If
                End If
                'Read the table and show.'
                Try
                    If System.IO.File.Exists(szSysPath & szWordTabName) Then
                        Dim mSysReader As New StreamReader(szSysPath & szWordTabName, System.Text.Encoding.Unicode)
                        ' Only the first space-separated word of the default file's first line is
                        ' kept, as its version. Read failures are ignored, so the previous value
                        ' stays.
                        SysWordTabVersion = mSysReader.ReadLine.Split(" ").GetValue(0)
                        mSysReader.Close()
                    End If
                Catch ex As Exception
                    'NOP'
                End Try
                hMFile = New System.IO.FileStream(szAppPath & szWordTabName, System.IO.FileMode.Open, IO.FileAccess.Read)
                mBinReader = New System.IO.BinaryReader(hMFile)
                DBytes = mBinReader.ReadBytes(hMFile.Length)
                mBinReader.Close()
                hMFile.Close()
                Try
                    Dim nLinIndex As Integer, nItemCount As Integer
                    Dim szTabText As String

                    Dim mEncoding As New System.Text.UnicodeEncoding
                    szTabText = mEncoding.GetString(DBytes)
                    Dim mLines() As String = szTabText.Split(vbLf)
                    Dim maStr() As String = mLines(0).Split(" ")
                    WordTabVersion = maStr(0)
                    nItemCount = Convert.ToInt32(maStr(1), 16)
                    ReDim lvWordItems.Items(nItemCount - 1)
                    For nLinIndex = 0 To nItemCount - 1 Step 1
                        Dim maStr2() As String = mLines(nLinIndex + 1).Split(vbTab)
                        ' Escapes in the fourth field are undone in place. "\n" becomes CR LF and
                        ' the search resumes after the CR. "\\" loses one backslash and the search
                        ' skips the kept one. Other sequences are left as they are.
                        Dim nPos As Integer = maStr2(3).IndexOf("\")
                        While nPos >= 0
                            Select Case maStr2(3)(nPos + 1)
                                Case "n"
                                    maStr2(3) = maStr2(3).Remove(nPos, 2)
                                    maStr2(3) = maStr2(3).Insert(nPos, vbCrLf)
                                    nPos += 1
                                Case "\"
                                    maStr2(3) = maStr2(3).Remove(nPos, 1)
                            End Select
                            nPos = maStr2(3).IndexOf("\", nPos + 1)
                        End While
                        ' The columns are the multi-tone reading, the shape form, field 1, the
                        ' trimmed field 3, field 2, and field 4, which defaults to "Y" when
                        ' absent.
                        Dim lvWordItem As New ListViewItem(Tone_Single2Multi(nTab, maStr2(0)))
                        lvWordItem.SubItems.Add(Tone_Single2Shape(nTab, maStr2(0)))
                        lvWordItem.SubItems.Add(maStr2(1))
                        lvWordItem.SubItems.Add(maStr2(3).Trim)
                        lvWordItem.SubItems.Add(maStr2(2))
                        If maStr2.Length > 4 Then
                            lvWordItem.SubItems.Add(maStr2(4))
                        Else
                            lvWordItem.SubItems.Add("Y")
                        End If
                        ' Tag keeps the item's original line position in the file.
                        lvWordItem.Tag = nLinIndex
                        lvWordItems.Items(nLinIndex) = lvWordItem
                    Next
                    Exit Do
                Catch ex As Exception
                    ' Any parse error deletes the user copy and retries, so the copy is rebuilt
                    ' from the default file. A second failure on the same table ends the program.
                    ' The restore notice is shown only once across all tables.
                    If bTabDamageCount = 1 Then
                        MsgBox("「教育部臺灣客語拼音輸入法」主要資料庫因不明原因毀損且無法還原，建議您重新安裝一次本輸入法！", MsgBoxStyle.Exclamation, "資料庫毀損")
                        ReleaseMutex(hMutex)
                        End
                    End If
                    If Not bTabDamaged Then MsgBox("「教育部臺灣客語拼音輸入法」主要資料庫因不明原因毀損，將為您還原預設資料庫！", MsgBoxStyle.Exclamation, "資料庫毀損")
                    System.IO.File.Delete(szAppPath & szWordTabName)
                    bTabDamaged = True
                    bTabDamageCount += 1
                End Try
            Loop
            ' The user is asked at most once; later tables reuse the stored answer.
            If SysWordTabVersion > WordTabVersion Then
                If Not UpdateTablePrompt Then
                    UpdateTableResult = MsgBox("程式偵測到您系統中的預設表格版本比您正在編輯的這份表格要來得新，這通常是因為您最近更新輸入法版本時，連同輸入法資料表格一併更新了。" & vbCrLf & vbCrLf & _
                        "為了維持最佳的輸入環境，我們建議您應該要匯入新版的預設表格來做輸入，但這表示您到目前為止所做的一切編輯將會被放棄，重新開始。" & vbCrLf & vbCrLf & _
                        "請問您是否要現在匯入新版的預設表格？（如果您從未編輯過這份使用者資料庫，建議您直接點選「是」即可）" & vbCrLf & vbCrLf & _
                        "（若您選擇「否」，不要現在匯入表格，您也可以稍候自行點選「選項 → 重設所有表格」來進行匯入預設表格的動作，或者依您需要先行「匯出」現行表格做備份）", _
                        MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "偵測到新版預設表格")
                    UpdateTablePrompt = True
                End If
                If UpdateTableResult = MsgBoxResult.Yes Then
                    Try
                        Dim nTabNo As Integer
                        ' On "yes", all six user copies are deleted and the load restarts
                        ' recursively, so every table is recopied from the defaults. The mutex is
                        ' released first because the recursive call creates and waits on it again.
                        For nTabNo = 0 To 5
                            Dim szWordTabName As String
                            szWordTabName = Replace(WORDTABLE_FILENAME, "XX", nTabNo + 1)
                            System.IO.File.Delete(szAppPath & szWordTabName)
                        Next
                        ReleaseMutex(hMutex)
                        LoadWordTable()
                        Exit Sub
                    Catch ex As Exception
                    End Try
                Else
                    ' On "no", the table's version is set to the default version before
                    ' SaveWordTable is called for it.
                    WordTabVersion = SysWordTabVersion
                    SaveWordTable(nTab)
                End If
            End If
        Next
        ReleaseMutex(hMutex)
    End Sub
End Class
