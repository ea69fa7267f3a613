' Converts syllable spellings between a letters-plus-single-digit form and table-driven forms: a
' multi-digit numeric tone or a tone-mark shape. Tone_Split cuts a syllable at its first digit,
' and that digit indexes, or is searched for in, the shared ValidMultiTone and ValidMultiShape
' tables row by tune mode; the pieces are then rejoined. Those tables must be filled before any
' conversion, validation or comparison. Helpers also detect UTF-16 surrogate pairs and order
' tab-separated lines by a leading number.
Imports System
Imports System.Text.RegularExpressions
Imports System.Collections.Generic

Module mdlMain

#Region "Win32 API 宣告"

  Declare Auto Function CreateMutex Lib "Kernel32.dll" (ByVal lpMutexAttributes As System.IntPtr, ByVal bInitialOwner As Boolean, ByVal lpName As String) As System.IntPtr
  Declare Auto Function WaitForSingleObject Lib "Kernel32.dll" (ByVal hHandle As System.IntPtr, ByVal dwMilliseconds As Integer) As Integer
  Declare Auto Function ReleaseMutex Lib "Kernel32.dll" (ByVal hHandle As System.IntPtr) As Boolean

#End Region

#Region "常數宣告"
  Public Const PROJECT_NAME As String = "MOE_HKIM"

  Public Const WORDTABLE_FILENAME As String = "hkim_word_XX.tab"
  Public Const PHRASETABLE_FILENAME As String = "hkim_phrase_XX.tab"
  Public Const PP_SPLIT_CHAR As String = "　"
  Public Const TUNE_COUNT As Integer = 11

#End Region

#Region "正規表示式變數宣告"

  Public Regex_Pinyin As New Regex("^[A-Za-z]+[1-9]*$")
  ''' <summary>
  ''' No end anchor: matches letters followed by a tone mark, whatever comes after.
  ''' </summary>
  Public Regex_Shape As New Regex("^[A-Za-z]+[ˇˋˊ＋^]")
  Public Regex_Filter As New Regex("^[A-Za-z]+[1-9]*$")

#End Region

#Region "陣列宣告"

  ''' <summary>
  ''' Row is the tune mode (0–5), column the single-digit tone (0–8); the reverse lookups below scan
  ''' only columns 1 to 8.
  ''' </summary>
  Public ValidMultiTone(5, 8) As Integer
  Public ValidMultiShape(5, 8) As String
  ''' <summary>
  ''' Upper bound TUNE_COUNT gives 12 slots, 0 to 11.
  ''' </summary>
  Public TabName(TUNE_COUNT) As String
  Public FixData(TUNE_COUNT) As List(Of String)

#End Region

#Region "詞範本處理"

  Public Function IsExtB(ByRef Text As String) As Boolean
    Dim n As Integer
    If Text.Length Then
      n = AscW(Text)
      ' True when the first code unit is a high surrogate; empty text leaves the default False.
      IsExtB = ((n >= &HD800) And (n <= &HDBFF))
    End If
  End Function

  Public Function UTF16Value(ByRef Text As String) As Long
    If Text.Length Then
      UTF16Value = AscW(Text)
      If UTF16Value < 0 Then UTF16Value = UTF16Value + 65536
      If IsExtB(Text) Then
        Dim sPoint As Long = AscW(Text(1))
        If sPoint < 0 Then sPoint = sPoint + 65536
        ' Packs the high surrogate into the low 16 bits and the low surrogate into the high 16
        ' bits, e.g. D840 DC00 gives &HDC00D840, which is not the code point. A lone high
        ' surrogate has no Text(1) and throws.
        UTF16Value = UTF16Value + (sPoint << 16)
      End If
    End If
  End Function

#End Region
  
  Private Function IsPronounce(ByVal Expression As Object) As Boolean
    Dim SeparateChar() As Char = New Char() {"ˊ", "ˇ", "ˋ", "＋", "^"}
    ' The array holds Char, so Expression must be a Char, as Shape_Split passes, to match.
    If Array.IndexOf(SeparateChar, Expression) >= 0 Then
      IsPronounce = True
    Else
      IsPronounce = False
    End If
  End Function

  Public Function Tone_Split(ByRef pinyin As String) As String()
    Dim Tone(1) As String
    Dim X As Integer

    ' Cuts at the first digit: "ma3" gives {"ma","3"}, "ma12" gives {"ma","12"}, and no digit
    ' gives {pinyin,""}.
    For X = 0 To Len(pinyin) - 1
      If IsNumeric(pinyin.Chars(X)) Then
        Tone(0) = pinyin.Substring(0, X)
        Tone(1) = pinyin.Substring(X)
        Return Tone
      End If
    Next
    Tone(0) = pinyin
    Tone(1) = ""
    Return Tone
  End Function

  Public Function Shape_Split(ByRef pinyin As String) As String()
    Dim Tone(1) As String
    Dim X As Integer

    For X = 0 To Len(pinyin) - 1
      ' Same as Tone_Split but cuts at the first tone mark; the mark and everything after it form
      ' the second part.
      If IsPronounce(pinyin.Chars(X)) Then
        Tone(0) = pinyin.Substring(0, X)
        Tone(1) = pinyin.Substring(X)
        Return Tone
      End If
    Next
    Tone(0) = pinyin
    Tone(1) = ""
    Return Tone
  End Function

  Public Function Tone_Single2Multi(ByVal TuneMode As Integer, ByRef Pinyin As String) As String
    Dim strOutPinyin() As String

    strOutPinyin = Tone_Split(Pinyin)
    ' The tone digit becomes a column index, so it must be 0–8 and TuneMode 0–5; "ma3" becomes
    ' "ma" plus ValidMultiTone(TuneMode,3).
    If strOutPinyin(1).Length > 0 Then strOutPinyin(1) = ValidMultiTone(TuneMode, CInt(strOutPinyin(1)))
    Tone_Single2Multi = Join(strOutPinyin, "")
  End Function

  Public Function Tone_Single2Shape(ByVal TuneMode As Integer, ByRef Pinyin As String) As String
    Dim strOutPinyin() As String

    strOutPinyin = Tone_Split(Pinyin)
    If strOutPinyin(1).Length > 0 Then strOutPinyin(1) = ValidMultiShape(TuneMode, CInt(strOutPinyin(1)))
    Tone_Single2Shape = Join(strOutPinyin, "")
  End Function

  Public Function Tone_Multi2Single(ByVal TuneMode As Integer, ByRef Pinyin As String) As String
    Dim strOutPinyin() As String
    Dim X As Integer

    'Pinyin -> {基本拼音, 聲調}
    strOutPinyin = Tone_Split(Pinyin)
    If strOutPinyin(1) = "" Then
      Return strOutPinyin(0)
    Else
      ' The first column from 1 whose value equals the numeric tone replaces it with that column
      ' number; with no match the tone text is kept.
      For X = 1 To UBound(ValidMultiTone, 2)
        If CDbl(strOutPinyin(1)) = ValidMultiTone(TuneMode, X) Then
          strOutPinyin(1) = X
          Exit For
        End If
      Next
      Tone_Multi2Single = Join(strOutPinyin, "")
    End If
  End Function
  
  Public Function Tone_Validate(ByVal TuneMode As Integer, ByRef Pinyin As String) As Boolean
    Dim strOutPinyin() As String
    Dim X As Integer

    'Pinyin -> {基本拼音, 聲調}
    strOutPinyin = Tone_Split(Pinyin)
    If strOutPinyin(1) = "" Then
      Return True
    Else
      For X = 1 To UBound(ValidMultiTone, 2)
        ' Column 0 is never accepted.
        If CDbl(strOutPinyin(1)) = ValidMultiTone(TuneMode, X) Then
          Return True
        End If
      Next
      Return False
    End If
  End Function

  Public Function Tone_Compare(ByVal TuneMode As Integer, ByRef pinyin1 As String, ByRef pinyin2 As String) As Integer
    Dim s1 As String, s2 As String

    s1 = Tone_Multi2Single(TuneMode, pinyin1)
    s2 = Tone_Multi2Single(TuneMode, pinyin2)
    ' Both sides are normalized to single-digit tones first, so different spellings of one tone
    ' compare equal.
    If s1 = s2 Then
      Return 0
    ElseIf s1 < s2 Then
      Return -1
    Else
      Return 1
    End If
  End Function

  Public Function MyComparison(ByVal strOne As String, ByVal strTwo As String) As Integer
    Dim a1, a2 As Integer

    ' Orders by the integer in the first tab-separated field, with an unparsable field counting as
    ' 0; the signature fits Comparison(Of String) for List.Sort.
    Int32.TryParse(strOne.Split(vbTab)(0), a1)
    Int32.TryParse(strTwo.Split(vbTab)(0), a2)

    Return a1.CompareTo(a2)
  End Function
End Module
