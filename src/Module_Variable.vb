' Reads and rewrites the text input file of a fitting run and reads values back from its fit
' output file, using one shared Shift_JIS encoding for every read and write. ReadFile_Inp scans
' the input file line by line and matches label text on each line to fill FileInformation and
' FromToDtart. ReadFile_FIT then relies on the DataCnt and DataTitle that ReadFile_Inp stored to
' find the per-series values in the fit file, so it must run after ReadFile_Inp. WriteFile puts
' new leading values from BatchInformation and BatchFixingInformation into the same labelled lines
' and replaces the input file with the result. Numbers in these files use a "d" exponent, which
' Get_Character_To_Number parses and Get_Number_To_Character produces.
Option Explicit On

Imports System.IO
Imports DotEsl.Core

Public Module Module_Variable

#Region "--- 定　数 ---"

    ''' <summary>
    ''' Used by ReadFile_Inp, ReadFile_FIT and WriteFile for both reading and writing, so a
    ''' rewritten file keeps the byte encoding it was read with.
    ''' </summary>
    Public _Encode As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

#End Region

#Region "--- 変 数 ---"

    Public _PathInp As String

#End Region

#Region "--- 構　造　体 ---"

    ''' <summary>
    ''' Filled by ReadFile_Inp. DataCnt must be set before Initialization is called, because the two
    ''' arrays are sized from it.
    ''' </summary>
    Structure FileInformation
        Public Logistic As Boolean
        Public Fox As Boolean
        Public B1KFlg As Integer
        Public MSYFlg As Integer
        Public KFlg As Integer
        Public DataCnt As Integer
        Public DataFlg() As Integer
        Public DataTitle() As String

        ''' <summary>
        ''' Reallocates both arrays to DataCnt slots and drops their old contents. ReadFile_Inp
        ''' calls this only when DataCnt is above zero.
        ''' </summary>
        Public Sub Initialization()
            ReDim DataFlg(0 To DataCnt - 1)
            ReDim DataTitle(0 To DataCnt - 1)
        End Sub

    End Structure

    ''' <summary>
    ''' Holds the mode and start values, with one Data_dStart slot per data series once
    ''' Initialization(cnt) has run.
    ''' </summary>
    Structure WriteFromToDtart
        Public Mode As Integer
        Public Data_dStart() As Double
        Public B1k_dStart As Double
        Public KK_dMin As Double
        Public KK_dMax As Double
        Public KK_dStart As Double
        Public MSY_dMin As Double
        Public MSY_dMax As Double
        Public MSY_dStart As Double
        Public Sub Initialization(ByVal cnt As Integer)
            ReDim Data_dStart(0 To cnt - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' ReadFile_Inp fills each parameter from the same field twice: as text in the MinMaxStrinf
    ''' members and as a number through Get_Character_To_Number in the MinMaxValue members.
    ''' </summary>
    Structure FromToDtart
        Public Fox As Boolean
        Public Logistic As Boolean

        Public Data() As MinMaxValue
        Public B1k As MinMaxValue
        Public KK As MinMaxValue
        Public MSY As MinMaxValue

        Public sData() As MinMaxStrinf
        Public sB1k As MinMaxStrinf
        Public sKK As MinMaxStrinf
        Public sMSY As MinMaxStrinf

        ''' <summary>
        ''' Sizes the numeric and text arrays in parallel. ReadFile_Inp stops storing q values at
        ''' sData.Length, so this must run before the q line is read or no q value is kept.
        ''' </summary>
        Public Sub Initialization(ByVal cnt As Integer)
            ReDim sData(0 To cnt - 1)
            ReDim Data(0 To cnt - 1)
        End Sub
       
    End Structure

    ''' <summary>
    ''' Text form of a range (minimum, start, maximum, step) plus a Long count. MinMaxValue below is
    ''' its numeric counterpart with an Integer count.
    ''' </summary>
    Structure MinMaxStrinf
        Public sMin As String
        Public sStart As String
        Public sMax As String
        Public sStep As String

        Public lCount As Long
    End Structure
    Structure MinMaxValue
        Public dMin As Double
        Public dStart As Double
        Public dMax As Double
        Public dStep As Double

        Public iCount As Integer
    End Structure

    Structure BatchCntInformation
        Public Cnt As Integer
        Public MaxCnt As Integer
        Public Max As Integer
    End Structure

    ''' <summary>
    ''' Text that WriteFile places into the MSY and K lines. The _st value becomes the first field
    ''' of a start line, and the _Min and _Max values become the first and third fields of a
    ''' constraint line.
    ''' </summary>
    Structure BatchFixingInformation
        Public Logistic As Boolean
        Public Fox As Boolean
        Public MSY_st As String
        Public MSY_Min As String
        Public MSY_Max As String

        Public KK_st As String
        Public KK_Min As String
        Public KK_Max As String

    End Structure

    ''' <summary>
    ''' mod_LogFOX replaces the first field of the notes line, B1K_Start replaces the first field of
    ''' the B1/K line, and Data_Start supplies the leading fields of the q line in order.
    ''' </summary>
    Structure BatchInformation
        Public mod_LogFOX As String
        Public B1K_Start As String
        Public Data_Start() As String
    End Structure

    ''' <summary>
    ''' Every value is kept as the text found in the fit file. R2 and qq are indexed by data series
    ''' in DataTitle order, and TB holds the last two trajectory values.
    ''' </summary>
    Structure FitFileInfomation
        Public R2() As String
        Public qq() As String
        Public RMS As String
        Public KK As String

        Public MSY As String
        Public Bmsy As String
        Public Fmsy As String
        Public BBmsy As String
        Public FFmsy As String
        Public TB() As String
    End Structure

#End Region

#Region "--- 関　数 ---"
    ''' <summary>
    ''' Appends a backslash only when the string does not already end in one, so "C:\work" becomes
    ''' "C:\work\" and "C:\work\" is returned unchanged.
    ''' </summary>
    Function RootExist(ByVal Str As String) As String
        If Right(Str, 1) <> "\" Then
            Str = Str & "\"
        End If
        RootExist = Str
    End Function
    ''' <summary>
    ''' Both arguments are Object, so Length, indexing and Equals are resolved late at run time.
    ''' Equals compares the sender with each element of the array.
    ''' </summary>
    Public Function GetIndexNoOfArrayControl(ByRef ArrayControlName As Object, ByRef sender As Object) As Integer
        ' 配列コントロールのクリックイベントから呼び出す関数
        ' 第１引数：配列コントロール名（ ControlArray1 など）
        ' 第２引数：イベントの引数( sender )
        ' 戻 り 値： 配列コントロールのインデックス番号
        '　　　　　　( ControlArray1(n) の、  n に相当）
        Dim I As Integer

        ' 存在しないインデックス。
        GetIndexNoOfArrayControl = 0

        ' 第１引数のコントロール配列のインデックス番号は、
        ' 0 から ubound まで存在する。
        ' そこをループして SENDER と一致するインデックス番号を検出する。
        For I = 0 To ArrayControlName.Length - 1

            '　コントロール配列の＝インデックス番号
            ' ＆　SENDER　が一致するインデックスがあれば
            If ArrayControlName(I).Equals(sender) Then

                ' 戻り値に、コントロール配列のインデックス番号を代入。
                GetIndexNoOfArrayControl = I
                ' Leaves at the first element that matches, so if the same control appears twice
                ' the lower index is returned.
                Exit Function

            End If
        Next

        ' A sender that matches no element returns -1, not the 0 assigned at the start.
        Return -1
    End Function
    ''' <summary>
    ''' Parses numbers written with a d, D, e or E exponent. Digits, "-" and "." go into tbl(0)
    ''' until the first exponent letter, then into tbl(1), and every other character is dropped. The
    ''' result is Val(mantissa) times 10 to the power Val(exponent). For example, "1.5d3" gives 1.5
    ''' × 1000 = 1500, and "1.0e+2" keeps "2" as the exponent and gives 100. Nothing returns 0, and
    ''' any exception is logged and also returns 0.
    ''' </summary>
    Public Function Get_Character_To_Number(ByVal moji As String) As Double
        '　機能　：　文字から数値に　変換
        Dim MojiCode As Char
        Get_Character_To_Number = 0
        Dim tbl() As String = New String(1) {} 'keeps parts of the strings containing numbers only
        Dim increment As Long = 0

        Try
            If (moji Is Nothing) Then
                Get_Character_To_Number = 0
                Exit Function
            End If

            For Each MojiCode In moji
                If (MojiCode >= "0" And MojiCode <= "9") Or _
                MojiCode = "-" Or _
                MojiCode = "." Then
                    ' Dropped characters do not split a part, so "1 5d2" reads as "15" and "2" and
                    ' gives 1500.
                    tbl(increment) &= MojiCode
                ElseIf (MojiCode = "d" Or MojiCode = "D" Or MojiCode = "e" Or MojiCode = "E") Then
                    ' A second exponent letter raises increment to 2, which equals tbl.Length, so
                    ' the scan stops and anything after it is ignored.
                    increment += 1
                    If (increment >= tbl.Length) Then
                        Exit For
                    End If
                End If
            Next

            Dim exp_val As Double = 1.0
            ' An exponent that evaluates to zero leaves the multiplier at 1. For example, "3.2d0"
            ' gives 3.2.
            If Val(tbl(1)) <> 0 Then
                exp_val = 10 ^ Val(tbl(1))
            End If

            ' The product goes through Decimal before it is returned. A product outside Decimal's
            ' range throws, which the Catch turns into a return value of 0.
            Dim perc As Decimal = CDec(Val(tbl(0)) * exp_val)
            Get_Character_To_Number = CType(perc, Double)

        Catch ex As Exception
            ELog.Error(ex, "")
            Exit Function
        Finally

            tbl = Nothing

        End Try
    End Function
    ''' <summary>
    ''' Formats a positive value as mantissa, "d", then exponent, which Get_Character_To_Number
    ''' reads back. The exponent is the floor of log10(value), and the value is scaled by ten to
    ''' that power so that one digit stays before the point. Zero or a negative value makes the log
    ''' infinite or NaN, CInt throws, and the empty strRtn1 is returned after logging.
    ''' </summary>
    Public Function Get_Number_To_Character(ByVal value As Decimal) As String
        '　機能　：　数値から文字に　変換

        Dim strRtn As String = CStr(0)
        Dim dig As Integer = 0
        Dim tbl() As String = New String(1) {}
        Dim strRtn1 As String = ""

        Try
            ' For example, 0.25 has log10 of about -0.602, so dig is -1, and 2500 has log10 of
            ' about 3.398, so dig is 3.
            dig = CInt(Math.Floor(Math.Log(CType(value, Double), 10)))

            If dig > 0 Then
                ' The mantissa keeps every digit and at least one decimal: 2000 gives "2.0d3" and
                ' 2500 gives "2.5d3".
                strRtn = (value / CDec(10 ^ dig)).ToString("0.0###############")
                tbl(1) = dig.ToString
            ElseIf dig = 0 Then
                strRtn = value.ToString
                tbl(1) = "0"
            Else
                ' For example, 0.5 gives dig -1 and "5.0d-1", and 0.25 gives "2.5d-1".
                strRtn = (value * CDec(10 ^ Math.Abs(dig))).ToString("0.0###############")
                tbl(1) = dig.ToString
            End If
            ' The exponent marker is always a lowercase "d".
            strRtn1 = strRtn & "d" & tbl(1)

        Catch ex As Exception
            ELog.Error(ex, "")
        Finally
            tbl = Nothing
        End Try

        ' If an exception occurred, strRtn1 is still "" at this point, so the caller receives an
        ' empty string rather than "0".
        Get_Number_To_Character = strRtn1

    End Function
    ''' <summary>
    ''' Splits the trimmed text into fields separated by runs of two or more spaces, while a single
    ''' space stays inside a field. It returns the index of the last field, which is the field count
    ''' minus one, or -1 for Nothing, blank text or an exception before the end. For example, "ab c
    ''' 12" gives Moji(0) = "ab c " (ending in one space) and Moji(1) = "12", and returns 1.
    ''' </summary>
    Public Function Get_Character_Division(ByVal cwrk As String, ByRef Moji() As String) As Integer
        '　機能　：　文字分割
        ' [in ] cwrk : 文字列
        '　out ] Moji : 分割　文字列
        Dim MojiCode As Char
        Dim Space As Integer
        Dim MojiCnt As Integer

        Get_Character_Division = -1
        ' Starts with six slots, grows by six whenever the current field index reaches the array
        ' length, and is trimmed to MojiCnt + 1 slots at the end.
        ReDim Moji(0 To 5)
        Try
            If cwrk Is Nothing OrElse cwrk.Trim.Length = 0 Then
                Get_Character_Division = -1
                Exit Function
            End If
            cwrk = cwrk.Trim
            MojiCnt = 0
            Space = 0
            For Each MojiCode In cwrk
                ' Space counts consecutive blanks. The first blank of a run is still appended, so
                ' a field followed by a multi-space gap keeps one trailing space.
                If MojiCode = " " Then
                    Space += 1
                Else
                    ' A new field starts only at the first non-blank character after two or more
                    ' blanks.
                    If Space > 1 Then MojiCnt += 1
                    Space = 0
                End If
                ' Blanks from the second one of a run onward are not stored anywhere.
                If Space < 2 Then
                    If Moji.Length <= MojiCnt Then
                        ReDim Preserve Moji(0 To MojiCnt + 5)
                    End If
                    Moji(MojiCnt) &= MojiCode
                End If
            Next
            ReDim Preserve Moji(0 To MojiCnt)
            Get_Character_Division = MojiCnt
        Catch ex As Exception
            ELog.Error(ex, "")
        End Try
    End Function
    ''' <summary>
    ''' Reads the input file into the ByRef structures in place. Each line is tested against the
    ''' labels in a fixed order and the first match wins, with values taken from the leading fields.
    ''' Members whose label is not found keep the values they had before the call. It returns False
    ''' for a missing file or after an exception, which is logged and shown in a message box, and
    ''' True otherwise.
    ''' </summary>
    Public Function ReadFile_Inp(ByVal FileName As String, ByRef FileInfo As FileInformation, ByRef MinMax As FromToDtart, ByRef inData() As MinMaxStrinf) As Boolean
        '　inpファイルを読込む
        If Not File.Exists(FileName) Then
            Return False
        End If
        Dim inpStr As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim i, k, Cnt As Integer
        ReadFile_Inp = False                        '戻り値

        Dim RecordNo As Long
        Dim enc As System.Text.Encoding
        Dim strwork As String
        Dim Moji() As String
        Try
            '--- ファイル読込　準備
            RecordNo = 1
            enc = _Encode
            ' ファイルを開く
            i = 0 : Cnt = 0
            sr = New System.IO.StreamReader(FileName, enc)
            ' ファイルを 1 行ずつ読み込む
            While sr.Peek() <> -1
                inpStr = sr.ReadLine()
                ' The split uses single spaces, so a line with leading spaces gives an empty
                ' Moji(0). Values must therefore start in the first column.
                Moji = Split(inpStr, " ")
                strwork = "See notes at end of this file"
                If inpStr.IndexOf(strwork, StringComparison.OrdinalIgnoreCase) > -1 Then
                    Moji = Split(inpStr, " ")
                    ' A first field of "FOX" in any letter case sets Fox, and any other first
                    ' field sets Logistic. Neither flag is cleared here, so a reused
                    ' FileInformation keeps any True it already had.
                    If Moji(0).ToUpper = "FOX" Then
                        FileInfo.Fox = True
                    Else
                        FileInfo.Logistic = True
                    End If
                Else
                    strwork = "Number of fisheries (data series)"
                    If inpStr.IndexOf(strwork, StringComparison.OrdinalIgnoreCase) > -1 Then
                        Moji = Split(inpStr, " ")
                        ' Val reads only the leading number of the field. A count of zero or less
                        ' leaves all the arrays as they were.
                        FileInfo.DataCnt = CInt(Val(Moji(0))) ' データ数
                        If FileInfo.DataCnt > 0 Then
                            FileInfo.Initialization()
                            MinMax.Initialization(FileInfo.DataCnt)
                            ReDim inData(0 To FileInfo.DataCnt - 1)
                        End If
                    Else
                        strwork = "MSY (starting guess)"
                        If inpStr.IndexOf(strwork, StringComparison.OrdinalIgnoreCase) > -1 Then
                            MinMax.sMSY.sStart = Moji(0).Trim
                            MinMax.MSY.dStart = Get_Character_To_Number(Moji(0).Trim)
                        Else
                            strwork = "Min and max constraints -- MSY"
                            If inpStr.IndexOf(strwork, StringComparison.OrdinalIgnoreCase) > -1 Then
                                ' Min and max are split on exactly two spaces, so "1.0d2  5.0d4
                                ' Min and max constraints -- MSY" gives min "1.0d2" and max
                                ' "5.0d4". The text members keep any stray spaces because they are
                                ' not trimmed here.
                                Moji = Split(inpStr, "  ")
                                For k = 0 To Moji.Length - 1
                                    If k = 0 Then
                                        MinMax.sMSY.sMin = Moji(0)
                                        MinMax.MSY.dMin = Get_Character_To_Number(Moji(0))
                                    Else
                                        MinMax.sMSY.sMax = Moji(1)
                                        MinMax.MSY.dMax = Get_Character_To_Number(Moji(1))
                                        Exit For
                                    End If
                                Next k
                            Else
                                strwork = "B1/K (starting guess, usually 0 to 1)"
                                If inpStr.IndexOf(strwork, StringComparison.OrdinalIgnoreCase) > -1 Then
                                    MinMax.sB1k.sStart = Moji(0).Trim
                                    MinMax.B1k.dStart = Get_Character_To_Number(Moji(0).Trim)
                                Else
                                    strwork = "K (carrying capacity) (starting guess)"
                                    If inpStr.IndexOf(strwork, StringComparison.OrdinalIgnoreCase) > -1 Then
                                        MinMax.sKK.sStart = Moji(0).Trim
                                        MinMax.KK.dStart = Get_Character_To_Number(Moji(0).Trim)
                                    Else
                                        strwork = "Min and max constraints -- K"
                                        If inpStr.IndexOf(strwork, StringComparison.OrdinalIgnoreCase) > -1 Then
                                            Moji = Split(inpStr, "  ")
                                            For k = 0 To Moji.Length - 1
                                                If k = 0 Then
                                                    MinMax.sKK.sMin = Moji(0)
                                                    MinMax.KK.dMin = Get_Character_To_Number(Moji(0))
                                                Else
                                                    MinMax.sKK.sMax = Moji(1)
                                                    MinMax.KK.dMax = Get_Character_To_Number(Moji(1))
                                                    Exit For
                                                End If
                                            Next k
                                        Else
                                            strwork = "q (starting guesses -- 1 per data series)"
                                            If inpStr.IndexOf(strwork, StringComparison.OrdinalIgnoreCase) > -1 Then
                                                ' Fields are taken in order until sData is full, so
                                                ' the line must start with one value per data
                                                ' series, separated by single spaces. If this line
                                                ' comes before the count line, sData is Nothing, and
                                                ' the resulting exception makes the function return
                                                ' False.
                                                For k = 0 To Moji.Length - 1
                                                    If k >= MinMax.sData.Length Then
                                                        Exit For
                                                    End If
                                                    MinMax.sData(k).sStart = Moji(k)
                                                    MinMax.Data(k).dStart = Get_Character_To_Number(Moji(k))
                                                Next k
                                            Else
                                                strwork = "Estimate flags"
                                                If inpStr.IndexOf(strwork, StringComparison.OrdinalIgnoreCase) > -1 Then
                                                    ' The first three fields go to B1KFlg, MSYFlg and
                                                    ' KFlg, and the remaining fields go to DataFlg
                                                    ' through i. Because i is set to zero only once, a
                                                    ' second flags line continues filling DataFlg where
                                                    ' the first one stopped.
                                                    For k = 0 To Moji.Length - 1
                                                        If k = 0 Then
                                                            FileInfo.B1KFlg = CInt(Val(Moji(k)))
                                                        ElseIf k = 1 Then
                                                            FileInfo.MSYFlg = CInt(Val(Moji(k)))
                                                        ElseIf k = 2 Then
                                                            FileInfo.KFlg = CInt(Val(Moji(k)))
                                                        Else
                                                            If i >= FileInfo.DataFlg.Length Then
                                                                Exit For
                                                            End If
                                                            FileInfo.DataFlg(i) = CInt(Val(Moji(k)))
                                                            i += 1
                                                        End If
                                                    Next k
                                                End If


                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' This check runs for every line, whether or not a label matched. Text between the
                ' first pair of double quotes becomes the next DataTitle until DataCnt titles are
                ' stored, and ReadFile_FIT later searches its lines for these titles.
                If Mid(inpStr, 1, 1) = """" Then
                    Moji = Split(inpStr, """")
                    If Cnt < FileInfo.DataCnt AndAlso Moji.Length > 2 Then
                        FileInfo.DataTitle(Cnt) = Moji(1)
                        Cnt += 1
                    End If
                End If

                RecordNo += 1
            End While

            ReadFile_Inp = True
        Catch ex As Exception
            ELog.Error(ex, "")
            MessageBox.Show(ex.Message & vbCrLf & " Inpファイル読み込みエラー[ReadFile] ", "エラー", _
                    MessageBoxButtons.OK)
        Finally
            If Not IsNothing(sr) Then
                sr.Close()
                sr = Nothing
            End If
            Moji = Nothing
        End Try
    End Function
    ''' <summary>
    ''' FileInfo is passed by value, but its arrays are still the ones ReadFile_Inp filled, and
    ''' DataCnt and DataTitle must be set. FitInfo is overwritten by whatever labels are found, and
    ''' the function returns True once the file has been read through.
    ''' </summary>
    Public Function ReadFile_FIT(ByVal FileName As String, ByVal FileInfo As FileInformation, ByRef FitInfo As FitFileInfomation) As Boolean
        '　Fitファイルを読込む
        ' [in ] FileName   : ファイル
        ' [out] FitInfo

        ReDim FitInfo.R2(0 To FileInfo.DataCnt - 1)
        ReDim FitInfo.qq(0 To FileInfo.DataCnt - 1)
        ' TB always has two slots, which the trajectory section fills as a rolling pair.
        ReDim FitInfo.TB(0 To 2 - 1)

        ' A missing file returns False after R2, qq and TB have already been reallocated, so the
        ' caller sees them emptied.
        If Not File.Exists(FileName) Then Exit Function

        Dim inpStr As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim workMoji() As String = Nothing

        Dim wFlg1 As Boolean
        Dim i As Integer
        Dim wFlg2 As Boolean
        Dim workWord As String
        Dim iret As Integer
        Dim recordNo As Long

        ReadFile_FIT = False
        Try
            recordNo = 0

            ReDim FitInfo.R2(0 To FileInfo.DataCnt - 1)
            ReDim FitInfo.qq(0 To FileInfo.DataCnt - 1)
            ReDim FitInfo.TB(0 To 2 - 1)
            ' ファイルを開く
            wFlg1 = False
            wFlg2 = False
            sr = New System.IO.StreamReader(FileName, _Encode)
            ' ファイルを 1 行ずつ読み込む
            While sr.Peek() <> -1
                inpStr = sr.ReadLine()
                ' This single-space split is used only to test the first field of a line, so the
                ' labels q(, B./Bmsy and F./Fmsy must appear at the very start of the line.
                Dim Moji() As String = Split(inpStr, " ")

                workWord = "Loss("
                ' The series is found by its title anywhere on the line, and its value is the last
                ' field of the multi-space split. Titles are tried in DataTitle order, so a title
                ' that is contained in another title can match first.
                If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                    For i = 0 To FileInfo.DataCnt - 1
                        'データ数分繰返し
                        If inpStr.IndexOf(FileInfo.DataTitle(i), StringComparison.OrdinalIgnoreCase) > -1 Then
                            iret = Get_Character_Division(inpStr, workMoji)
                            ' At least four fields are needed. For example, a line with fields
                            ' "Loss(1)", "Series A", "0.5", "0.93" stores "0.93" in R2.
                            If iret > 2 Then
                                FitInfo.R2(i) = workMoji(iret)
                                Exit For
                            End If
                        End If
                    Next
                Else
                    workWord = "TOTAL OBJECTIVE FUNCTION"
                    If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                        ' The last field is stored, as long as the line has at least two fields.
                        iret = Get_Character_Division(inpStr, workMoji)
                        If iret > 0 Then
                            FitInfo.RMS = workMoji(iret)
                        End If
                    Else
                        workWord = "Maximum population size"
                        If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                            iret = Get_Character_Division(inpStr, workMoji)
                            ' The third field (index 2) is stored when the line has at least three
                            ' fields. The labels below that use workMoji(2) follow the same rule.
                            If iret >= 2 Then FitInfo.KK = workMoji(2)
                        Else
                            workWord = "q("
                            If Moji(0).IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                For i = 0 To FileInfo.DataCnt - 1
                                    If inpStr.IndexOf(FileInfo.DataTitle(i), StringComparison.OrdinalIgnoreCase) > -1 Then
                                        iret = Get_Character_Division(inpStr, workMoji)
                                        If iret >= 2 Then
                                            FitInfo.qq(i) = workMoji(2)
                                            Exit For
                                        End If
                                    End If
                                Next
                            Else
                                workWord = "MANAGEMENT and DERIVED PARAMETER ESTIMATES"
                                ' Once this header has been seen, wFlg1 stays True for the rest of
                                ' the file, and only then are the labels below it looked for.
                                If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                    wFlg1 = True
                                Else
                                    If wFlg1 Then
                                        workWord = "Maximum sustainable yield"
                                        If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                            iret = Get_Character_Division(inpStr, workMoji)
                                            If iret >= 2 Then FitInfo.MSY = workMoji(2)
                                        Else
                                            workWord = "Stock biomass giving MSY"
                                            If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                                iret = Get_Character_Division(inpStr, workMoji)
                                                If iret >= 2 Then FitInfo.Bmsy = workMoji(2)
                                            Else
                                                workWord = "Fishing mortality rate at MSY"
                                                If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                                    iret = Get_Character_Division(inpStr, workMoji)
                                                    If iret >= 2 Then FitInfo.Fmsy = workMoji(2)
                                                Else
                                                    workWord = "B./Bmsy"
                                                    If Moji(0).IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                                        iret = Get_Character_Division(inpStr, workMoji)
                                                        If iret >= 2 Then FitInfo.BBmsy = workMoji(2)
                                                    Else
                                                        workWord = "F./Fmsy"
                                                        If Moji(0).IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                                            iret = Get_Character_Division(inpStr, workMoji)
                                                            If iret >= 2 Then FitInfo.FFmsy = workMoji(2)
                                                        Else
                                                            workWord = "ESTIMATED POPULATION TRAJECTORY"
                                                            ' Marks the start of the trajectory rows. Each later
                                                            ' line with at least four fields then feeds TB.
                                                            If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                                                wFlg2 = True
                                                            Else
                                                                workWord = "RESULTS FOR DATA SERIES"
                                                                ' Reading stops at this marker, and the function
                                                                ' still returns True.
                                                                If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                                                    Exit While
                                                                ElseIf wFlg2 Then
                                                                    ' Every other line after the trajectory header with
                                                                    ' at least four fields shifts TB. TB(0) takes the
                                                                    ' previous TB(1), and TB(1) takes the fourth field,
                                                                    ' so TB ends with the last two rows before the stop
                                                                    ' marker.
                                                                    iret = Get_Character_Division(inpStr, workMoji)
                                                                    If iret >= 3 Then
                                                                        FitInfo.TB(0) = FitInfo.TB(1)
                                                                        FitInfo.TB(1) = workMoji(3)
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If
                recordNo += 1
            End While

            ReadFile_FIT = True
        Catch ex As Exception
            ELog.Error(ex, "")
            MessageBox.Show(ex.Message & vbCrLf & " Fitファイル読み込みエラー[ReadFile_Fit] ", "エラー", _
                MessageBoxButtons.OK)
        Finally
            If Not IsNothing(sr) Then
                sr.Close()
                sr = Nothing
            End If
            workMoji = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Copies InFileName line by line to OutFileName, replacing leading fields on the recognised
    ''' labelled lines, then deletes the input and moves the output into its place. Each line is
    ''' split on single spaces, so every extra space becomes an empty piece. For example, "1.0d2
    ''' 5.0d4  Min..." splits into "1.0d2", "", "5.0d4", and so on, which is why a maximum goes into
    ''' Moji(2). Rejoining the pieces with single spaces restores the original spacing, except at
    ''' the ends of the line.
    ''' </summary>
    Public Function WriteFile(ByVal InFileName As String, ByVal OutFileName As String, ByVal BatchInfo As BatchInformation, ByVal BatchInfo_Fixing As BatchFixingInformation) As Boolean
        '　InPファイルを書き込み用の並び順に変更する
        ' [in ] InFileName   : ファイル
        '       OutFileName  : 書込み用のファイル
        If Not File.Exists(InFileName) Then Exit Function

        Dim inpStr As String
        Dim sr As System.IO.StreamReader = Nothing
        Dim sw As System.IO.StreamWriter = Nothing
        Dim i As Integer
        Dim wFlg As Boolean
        Dim workWord As String
        Dim recordNo As Long

        WriteFile = False
        Dim Moji() As String
        Try
            recordNo = 0
            ' ファイルを開く

            If File.Exists(OutFileName) Then File.Delete(OutFileName)
            recordNo = 1
            sr = New System.IO.StreamReader(InFileName, _Encode)
            sw = New System.IO.StreamWriter(OutFileName, False, _Encode)

            ' ファイルを 1 行ずつ読み込む
            While sr.Peek() <> -1
                inpStr = sr.ReadLine()
                wFlg = False
                Moji = Split(inpStr, " ")
                workWord = "See notes at end of this file"
                If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                    wFlg = True
                    Moji(0) = BatchInfo.mod_LogFOX

                Else
                    workWord = "B1/K (starting guess, usually 0 to 1)"
                    If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                        wFlg = True
                        Moji(0) = BatchInfo.B1K_Start
                    Else
                        workWord = "MSY (starting guess)"
                        If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                            wFlg = True
                            Moji(0) = BatchInfo_Fixing.MSY_st
                        Else
                            workWord = "K (carrying capacity) (starting guess)"
                            If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                wFlg = True
                                Moji(0) = BatchInfo_Fixing.KK_st
                            Else
                                workWord = "q (starting guesses -- 1 per data series)"
                                If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                    wFlg = True
                                    ' Data_Start must not have more entries than the line has
                                    ' fields. Otherwise the index error is caught, a message is
                                    ' shown, and the input file is left in place.
                                    For i = 0 To BatchInfo.Data_Start.Length - 1
                                        Moji(i) = BatchInfo.Data_Start(i)
                                    Next
                                Else
                                    workWord = "Min and max constraints -- MSY"
                                    If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                        wFlg = True
                                        Moji(0) = BatchInfo_Fixing.MSY_Min
                                        Moji(2) = BatchInfo_Fixing.MSY_Max
                                    Else
                                        workWord = "Min and max constraints -- K"
                                        If inpStr.IndexOf(workWord, StringComparison.OrdinalIgnoreCase) > -1 Then
                                            wFlg = True
                                            Moji(0) = BatchInfo_Fixing.KK_Min
                                            Moji(2) = BatchInfo_Fixing.KK_Max
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Only changed lines are rebuilt. The rebuilt line is trimmed, so leading or
                ' trailing spaces on it are lost.
                If wFlg Then
                    inpStr = ""
                    For i = 0 To Moji.Length - 1
                        inpStr = inpStr & Moji(i) & Space(1)
                    Next
                    inpStr = inpStr.Trim
                End If

                ' Lines that match no label are copied unchanged.
                sw.WriteLine(inpStr)
                recordNo += 1
            End While
            WriteFile = True

        Catch ex As Exception
            ELog.Error(ex, "")
            MessageBox.Show(ex.Message & vbCrLf & " ファイル書込みエラー[WriteFile] ", "エラー", _
                MessageBoxButtons.OK)
            ' Leaving here skips the delete and move below, so after a failure the input keeps its
            ' old content and a partial output file may remain.
            Exit Function
        Finally
            If Not IsNothing(sr) Then
                sr.Close()
                sr = Nothing
            End If

            If Not IsNothing(sw) Then
                sw.Close()
                sw = Nothing
            End If

            Moji = Nothing

        End Try

        ' This runs only after the Finally block has closed both streams. Exceptions thrown by the
        ' delete or the move are not caught in this function and go to the caller.
        If File.Exists(InFileName) Then File.Delete(InFileName)
        File.Move(OutFileName, InFileName)

    End Function
#End Region

End Module
