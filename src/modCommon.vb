' Startup module that builds the paths of aspm.exe and its input files next to the application,
' checks that they exist and that control.inp and index.inp hold readable header values, and then
' opens the main form. Each reader scans its file for the first line that starts with # and
' contains a keyword, then parses the line after it (or the two lines after it) as integers.
' Readers and CheckStart return True on failure, so callers abort on True. Main must fill the
' shared path fields before CheckStart runs, because the checks and the readers read those fields.
Imports DotEsl.Core

Module modCommon

    ''' <summary>
    ''' Returns True when control.inp is missing or when reading or parsing throws, and False
    ''' otherwise. If no matching header is found, or the header is the last line, it still returns
    ''' False and Steepness keeps its incoming value.
    ''' </summary>
    Public Function GetSteepnessValByFile(ByRef Steepness As Integer) As Boolean

        Dim strLine As String
        Dim flgNext As Boolean
        Dim flgNext2 As Boolean
        Dim flg1 As Boolean
        Dim flgError As Boolean

        Dim swRead As System.IO.StreamReader = Nothing

        If System.IO.File.Exists(_ControlFile) = False Then Return True

        flgNext = False
        flgNext2 = False
        flg1 = True

        Try
            swRead = New System.IO.StreamReader(_ControlFile, Module_Variable._Encode)
            While swRead.Peek() <> -1
                strLine = swRead.ReadLine()
                ' flg1 limits matching to the first such header. flgNext2 delays by one pass so
                ' the header line itself is never parsed. For example, '# estimation of steepness'
                ' followed by ' 1 ' sets Steepness to 1.
                If flg1 AndAlso Mid(strLine, 1, 1) = "#" AndAlso InStr(strLine, "steepness") > 0 Then
                    flg1 = False
                    flgNext2 = True
                End If

                If flgNext Then
                    ' A line that is not a plain integer after trimming, such as '1 0', makes
                    ' Integer.Parse throw, and the Catch turns that into a True result.
                    Steepness = Integer.Parse(Trim(strLine))
                    flgNext = False
                    Exit While
                End If

                ' This runs after the flgNext test, so the parse happens on the line that follows
                ' the header rather than on the header.
                If flgNext2 Then flgNext = True : flgNext2 = False
            End While
        Catch ex As Exception
            ELog.Error(ex, "")
            flgError = True
        Finally
            ' Closes the reader whether the loop finished, exited early or threw.
            If (Not IsNothing(swRead)) Then
                swRead.Close()
                swRead = Nothing
            End If
        End Try

        If flgError Then Return True

        Return False

    End Function


    ''' <summary>
    ''' Uses the same scan as GetSteepnessValByFile, keyed on 'fleets': the first # line containing
    ''' that text wins and the next line is parsed.
    ''' </summary>
    Public Function GetNfleetsValByFile(ByRef Nfleets As Integer) As Boolean

        'Nfleets 

        Dim strLine As String
        Dim flgNext As Boolean
        Dim flgNext2 As Boolean
        Dim flg1 As Boolean
        Dim flgError As Boolean

        Dim swRead As System.IO.StreamReader = Nothing

        If System.IO.File.Exists(_ControlFile) = False Then Return True

        flgNext = False
        flgNext2 = False
        flg1 = True

        Try
            swRead = New System.IO.StreamReader(_ControlFile, Module_Variable._Encode)
            While swRead.Peek() <> -1
                strLine = swRead.ReadLine()
                If flg1 AndAlso Mid(strLine, 1, 1) = "#" AndAlso InStr(strLine, "fleets") > 0 Then
                    flg1 = False
                    flgNext2 = True
                End If

                If flgNext Then
                    Nfleets = Integer.Parse(Trim(strLine))
                    flgNext = False
                    Exit While
                End If

                If flgNext2 Then flgNext = True : flgNext2 = False
            End While
        Catch ex As Exception
            ELog.Error(ex, "")
            flgError = True
        Finally
            If (Not IsNothing(swRead)) Then
                swRead.Close()
                swRead = Nothing
            End If
        End Try

        If flgError Then Return True

        Return False

    End Function


    ''' <summary>
    ''' Set only by GetCountryValByFile. It stays 0 when index.inp has no '#' line containing
    ''' 'indices', and CheckStart treats 0 as an error.
    ''' </summary>
    Public _CountryCount As Integer

    Private Function GetCountryValByFile() As Boolean

        'index読込

        Dim strLine As String
        Dim flgNext As Boolean
        Dim flgNext2 As Boolean
        Dim flg1 As Boolean
        Dim flgError As Boolean

        Dim swRead As System.IO.StreamReader = Nothing

        ' Reads _IndexFile rather than the control file, and stores its result in the shared
        ' _CountryCount field instead of a ByRef argument.
        If System.IO.File.Exists(_IndexFile) = False Then Return True

        flgNext = False
        flgNext2 = False
        flg1 = True

        Try
            swRead = New System.IO.StreamReader(_IndexFile, Module_Variable._Encode)
            While swRead.Peek() <> -1
                strLine = swRead.ReadLine()
                If flg1 AndAlso Mid(strLine, 1, 1) = "#" AndAlso InStr(strLine, "indices") > 0 Then
                    flg1 = False
                    flgNext2 = True
                End If

                If flgNext Then
                    _CountryCount = Integer.Parse(Trim(strLine))
                    flgNext = False
                    Exit While
                End If

                If flgNext2 Then flgNext = True : flgNext2 = False
            End While
        Catch ex As Exception
            ELog.Error(ex, "")
            flgError = True
        Finally
            If (Not IsNothing(swRead)) Then
                swRead.Close()
                swRead = Nothing
            End If
        End Try

        If flgError Then Return True

        Return False

    End Function


    ''' <summary>
    ''' After the first # line containing 'First', the next line becomes FromYY and the one after it
    ''' becomes ToYY. For example, '# First and last year', '1990', '2015' gives 1990 and 2015. If
    ''' the file ends after one value, ToYY is left unchanged and False is still returned.
    ''' </summary>
    Public Function GetYearRangeValByFile(ByRef FromYY As Integer, ByRef ToYY As Integer) As Boolean

        'コントロールﾌｧｲﾙ読込 開始終了年 

        Dim strLine As String
        Dim flgNext As Boolean
        Dim flgNext2 As Boolean
        Dim flg1 As Boolean
        Dim flgError As Boolean
        ' cnt starts at 0 by VB's default for locals and counts the values read after the header.
        Dim cnt As Integer
        Dim swRead As System.IO.StreamReader = Nothing

        If System.IO.File.Exists(_ControlFile) = False Then Return True

        flgNext = False
        flgNext2 = False
        flg1 = True

        Try
            swRead = New System.IO.StreamReader(_ControlFile, Module_Variable._Encode)
            While swRead.Peek() <> -1
                strLine = swRead.ReadLine()
                If flg1 AndAlso Mid(strLine, 1, 1) = "#" AndAlso InStr(strLine, "First") > 0 Then
                    flg1 = False
                    flgNext2 = True
                End If

                If flgNext Then
                    If cnt = 0 Then
                        FromYY = Integer.Parse(Trim(strLine))

                    ElseIf cnt = 1 Then
                        ToYY = Integer.Parse(Trim(strLine))
                    End If
                    cnt += 1
                    ' The loop stops once cnt reaches 2, meaning both years have been read.
                    If 1 < cnt Then
                        flgNext = False
                        Exit While
                    End If
                End If

                If flgNext2 Then flgNext = True : flgNext2 = False
            End While
        Catch ex As Exception
            ELog.Error(ex, "")
            flgError = True
        Finally
            If (Not IsNothing(swRead)) Then
                swRead.Close()
                swRead = Nothing
            End If
        End Try

        If flgError Then Return True

        Return False

    End Function

    Public _AspmExe As String = ""
    Public _AspmFile As String = ""
    Public _ControlFile As String = ""
    Public _FisheryFile As String = ""
    Public _IndexFile As String = ""
    ''' <summary>
    ''' Ends with a backslash so that Main can append file names directly.
    ''' </summary>
    Public _AppPath As String = System.IO.Path.GetDirectoryName( _
        System.Reflection.Assembly.GetExecutingAssembly().Location) & "\"


    Public _OutputCsv As String
    Public _Steepness As Integer

    ''' <summary>
    ''' Returns True when startup must stop, after showing a critical message box for the first
    ''' problem found. It checks file existence first, then the control.inp values, then the
    ''' index.inp count.
    ''' </summary>
    Private Function CheckStart() As Boolean

        Dim Title As String = "起動ｴﾗｰ"
        Dim FromYY As Integer

        If System.IO.File.Exists(_AspmExe) = False Then MsgBox("aspm.exeﾌｧｲﾙが同じﾌｫﾙﾀﾞに存在しません。", MsgBoxStyle.Critical, Title) : Return True
        If System.IO.File.Exists(_AspmFile) = False Then MsgBox("Aspm.pinﾌｧｲﾙが同じﾌｫﾙﾀﾞに存在しません。", MsgBoxStyle.Critical, Title) : Return True
        If System.IO.File.Exists(_ControlFile) = False Then MsgBox("control.inpﾌｧｲﾙが同じﾌｫﾙﾀﾞに存在しません。", MsgBoxStyle.Critical, Title) : Return True
        If System.IO.File.Exists(_FisheryFile) = False Then MsgBox("fishery.inpﾌｧｲﾙが同じﾌｫﾙﾀﾞに存在しません。", MsgBoxStyle.Critical, Title) : Return True
        If System.IO.File.Exists(_IndexFile) = False Then MsgBox("index.inpﾌｧｲﾙが同じﾌｫﾙﾀﾞに存在しません。", MsgBoxStyle.Critical, Title) : Return True

        Dim Nfleets As Integer
        ' Nfleets, FromYY and ToYY are only checked for readability and are then discarded. Only
        ' _Steepness and _CountryCount persist in module fields.
        If GetNfleetsValByFile(Nfleets) Then MsgBox("control.inp内からNfleets(# Number of fleets)が読み取れません。", MsgBoxStyle.Critical, Title) : Return True
        If GetSteepnessValByFile(_Steepness) Then MsgBox("control.inp内からsteepness(# estimation of steepness)が読み取れません。", MsgBoxStyle.Critical, Title) : Return True

        Dim ToYY As Integer
        If GetYearRangeValByFile(FromYY, ToYY) Then MsgBox("control.inp内から年範囲情報(# First and last year)が読み取れません。", MsgBoxStyle.Critical, Title) : Return True
        If GetCountryValByFile() Then MsgBox("index.inp内から国別CPUE数情報(# Number of indices)が読み取れません。", MsgBoxStyle.Critical, Title) : Return True

        ' Catches a missing indices header, because GetCountryValByFile returns False in that case
        ' and leaves the count at 0. The next check rejects counts above 3.
        If _CountryCount = 0 Then MsgBox("index.inp内から国別CPUE数情報(# Number of indices)が読み取れません。", MsgBoxStyle.Critical, Title) : Return True
        If 3 < _CountryCount Then MsgBox("国別CPUE数は3候補しか対応していません。", MsgBoxStyle.Critical, Title) : Return True

        Return False

    End Function

    ''' <summary>
    ''' 起動: ログ出力先とファイル名を設定し、起動チェックに通ればメイン画面を開く
    ''' </summary>
    <STAThread()>
    Public Sub Main()

        Dim oEnv As New Env     'ログ出力先 (ASPIC フォルダ)

        ' These assignments must happen before CheckStart, because its existence checks and
        ' readers use these fields. An empty path makes File.Exists return False.
        _AspmExe = _AppPath & "aspm.exe"
        _AspmFile = _AppPath & "Aspm.pin"
        _ControlFile = _AppPath & "control.inp"
        _FisheryFile = _AppPath & "fishery.inp"
        _IndexFile = _AppPath & "index.inp"
        _OutputCsv = _AppPath & "BatchASPM.csv"

        '起動チェック (問題があればメッセージを表示して終了)
        If CheckStart() Then Exit Sub

        ' Runs the message loop until Form1 closes. It is reached only when every startup check
        ' passed.
        Application.Run(New Form1)

    End Sub

End Module
